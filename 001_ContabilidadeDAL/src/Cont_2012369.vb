''' <summary>
''' Runs the 2019 revenue rubric migration and then inserts the 2019 account plan through
''' MigracaoSNC_V1, but only when D_AnoEconomico already has year 2019.
''' </summary>
Class Cont_2012369
    Inherits AtualizacaoHelper
    Implements IUpdateBD

    ''' <summary>
    ''' Shared across all instances, so within one process only one thread at a time runs the
    ''' migration and plan insertion.
    ''' </summary>
    Private Shared _semaforo As New Object
    Dim _LogVersao As String = "Atualizacao 2012.369"
    Public Overrides Sub ChildRun(pkEscola As Integer)
        Dim sql As String = "SELECT PK_AnoEconomico FROM D_AnoEconomico WHERE (Ano = 2019) GROUP BY PK_AnoEconomico"
        Dim dt As DataTable = MilaLia.Core.SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, sql, MilaLia.Core.SQL.EmptyParam)
        ' With no 2019 year row, nothing is migrated.
        If dt.Rows.Count = 0 Then Return

        SyncLock _semaforo
            Dim SB As New DAL.AnoEconomicoConfService2
            SB.RunMigrationRubricasReceita2019(_LogVersao)
            Dim sb2 As New DAL.MigracaoSNC_V1
            sb2.InsereNovoPlano(2019, _LogVersao)

        End SyncLock
    End Sub


    Public Overrides Function Version() As String
        Return "2012.369"
    End Function
    ReadOnly Property CreatedOn As Date Implements IUpdateBD.CreatedOn
        Get
            Return New Date(2019, 1, 3, 15, 2, 0)
        End Get
    End Property

    Public Sub Run(pkEscola As Integer) Implements IUpdateBD.Run
        MotherRun(pkEscola)
    End Sub
End Class
