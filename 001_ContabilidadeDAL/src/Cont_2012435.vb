''' <summary>
''' Adds a VARCHAR(100) column RefEscolaTransfBanco to D_Escola through the inherited CriaCampo,
''' with an empty-string default. It identifies itself through Version and CreatedOn and runs via
''' the inherited MotherRun.
''' </summary>
Friend Class Cont_2012435
    Inherits AtualizacaoHelper
    Implements IUpdateBD

    Private _LogVersao As String = "Atualizacao 2012.435"
    Public Overrides Sub ChildRun(ByVal pkEscola As Integer)
        CriaCampo("RefEscolaTransfBanco", "D_Escola", "VARCHAR(100)", "''")
    End Sub

#Region "Metodos de Update"
    Public Overrides Function Version() As String
        Return "2012.435"
    End Function

    Public ReadOnly Property CreatedOn As Date Implements IUpdateBD.CreatedOn
        Get
            Return New DateTime(2019, 12, 27, 12, 30, 0)
        End Get
    End Property

    Public Sub Run(ByVal pkEscola As Integer) Implements IUpdateBD.Run
        MotherRun(pkEscola)
    End Sub
#End Region
End Class
