''' <summary>
''' Asks the inherited CriaCampo for four columns on D_ContasPOC: AnoCivil as INT with default 2017,
''' PCC and PCL as VARCHAR(50), and AlteracaoEscola as BIT with default 0. Run goes through the
''' inherited MotherRun.
''' </summary>
Class Cont_2012288
    Inherits AtualizacaoHelper
    Implements IUpdateBD

    Private _LogVersao As String = "Atualizacao 2012.288"
    Public Overrides Sub ChildRun(pkEscola As Integer)
        CriaCampo("AnoCivil", "D_ContasPOC", "INT", "2017")
        CriaCampo("PCC", "D_ContasPOC", "VARCHAR(50)", "''")
        CriaCampo("PCL", "D_ContasPOC", "VARCHAR(50)", "''")
        CriaCampo("AlteracaoEscola", "D_ContasPOC", "BIT", "0")
    End Sub

    Public Overrides Function Version() As String
        Return "2012.288"
    End Function

    ReadOnly Property CreatedOn As Date Implements IUpdateBD.CreatedOn
        Get
            Return New DateTime(2017, 12, 19, 9, 0, 0)
        End Get
    End Property

    Public Sub Run(pkEscola As Integer) Implements IUpdateBD.Run
        Call MotherRun(pkEscola)
    End Sub
End Class
