''' <summary>
''' Adds two VARCHAR(100) columns, Classificacao and ClassificacaoAA, to D_ContasPOC through the
''' inherited CriaCampo, passing '' as the last argument to both calls. Version names the step, and
''' Run hands control to the inherited MotherRun.
''' </summary>
Friend Class Cont_2012257
    Inherits AtualizacaoHelper
    Implements IUpdateBD

    Private _LogVersao As String = "Atualizacao 2012.257"

#Region "IUpdateBD"

    Public ReadOnly Property CreatedOn As Date Implements IUpdateBD.CreatedOn
        Get
            Return New Date(2017, 6, 29, 9, 15, 0)
        End Get
    End Property

    Public Overrides Sub ChildRun(pkEscola As Integer)
        CriaCampo("Classificacao", "D_ContasPOC", "VARCHAR(100)", "''")
        CriaCampo("ClassificacaoAA", "D_ContasPOC", "VARCHAR(100)", "''")

    End Sub

    Public Overrides Function Version() As String
        Return "2012.257"
    End Function


    Public Sub Run(pkEscola As Integer) Implements IUpdateBD.Run
        MotherRun(pkEscola)
    End Sub

#End Region
End Class
