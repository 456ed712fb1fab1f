''' <summary>
''' Update step 2012.347. It adds a VARCHAR(50) column Conta to P_ProdutoSaida through the inherited
''' CriaCampo, passing Nothing as the last argument. Run passes the school key to MotherRun.
''' </summary>
Friend Class Cont_2012347
    Inherits AtualizacaoHelper
    Implements IUpdateBD

    Private _LogVersao As String = "Atualizacao 2012.347"
    Public Overrides Sub ChildRun(pkEscola As Integer)

        CriaCampo("Conta", "P_ProdutoSaida", "VARCHAR(50)", Nothing)

    End Sub

    Public Overrides Function Version() As String
        Return "2012.347"
    End Function

    Public ReadOnly Property CreatedOn() As Date Implements IUpdateBD.CreatedOn
        Get
            Dim d As New Date(2018, 6, 11, 14, 0, 0)
            Return d
        End Get
    End Property

    Public Sub Run(pkEscola As Integer) Implements IUpdateBD.Run
        MotherRun(pkEscola)
    End Sub

End Class
