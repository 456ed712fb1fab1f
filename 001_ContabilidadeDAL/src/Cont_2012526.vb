''' <summary>
''' Update step 2012.526: its ChildRun asks the inherited CriaCampo for an INT field
''' FK_GuiaCompReceita on table G_GuiaReceitaASE, with "0" as the last argument, and Run hands the
''' school key to the inherited MotherRun.
''' </summary>
Friend Class Cont_2012526
    Inherits AtualizacaoHelper
    Implements IUpdateBD

    Private _LogVersao As String = "Atualizacao 2012.526"

#Region "Actualizações"
    Public Overrides Sub ChildRun(ByVal pkEscola As Integer)
        CriaCampo("FK_GuiaCompReceita", "G_GuiaReceitaASE", "INT", "0")
    End Sub

    Public Overrides Function Version() As String
        Return "2012.526"
    End Function
    Public ReadOnly Property CreatedOn() As Date Implements IUpdateBD.CreatedOn
        Get
            Return New Date(2022, 12, 27, 12, 50, 0)
        End Get
    End Property
    Public Sub Run(ByVal pkEscola As Integer) Implements IUpdateBD.Run
        MotherRun(pkEscola)
    End Sub
#End Region

End Class
