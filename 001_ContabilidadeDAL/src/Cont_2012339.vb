' Database update step that adds a covering index on the amortization values table. Run hands
' control to the inherited MotherRun, while ChildRun holds the schema change.
Imports ContabilidadeDAL.SubSonicHelper.ConnString.SubsonicProviderHelpers

Class Cont_2012339
    Inherits AtualizacaoHelper
    Implements IUpdateBD
    Private _LogVersao As String = "Atualizacao 2012.339"
    Public Overrides Sub ChildRun(pkEscola As Integer)
        ' The NOT EXISTS check on sysindexes makes reruns a no-op once an index with this name
        ' exists; pkEscola is unused here.
        Dim sqlString As String = "IF NOT EXISTS (SELECT name FROM sysindexes "
        sqlString += "WHERE name = 'Index_AmortMesCorrenteCodN5Perc') "
        sqlString += "CREATE NONCLUSTERED INDEX [Index_AmortMesCorrenteCodN5Perc] "
        sqlString += "ON [dbo].[D_POCEAmortizacoesValores] ([FK_POCEAmortizacoes]) "
        ' With the INCLUDE columns, lookups by FK_POCEAmortizacoes can read these three values
        ' from the index alone.
        sqlString += "INCLUDE ([AmortMesCorrente],[CodNivel5],[Percentagem])"
        MilaLia.Core.SQL.Q(Contabilidade, sqlString, MilaLia.Core.SQL.EmptyParam)
    End Sub

    Public Overrides Function Version() As String
        Return "2012.339"
    End Function

    Public ReadOnly Property CreatedOn() As DateTime Implements IUpdateBD.CreatedOn
        Get
            Return New DateTime(2018, 5, 14, 17, 0, 0)
        End Get
    End Property

    Public Sub Run(pkEscola As Integer) Implements IUpdateBD.Run
        MotherRun(pkEscola)
    End Sub

End Class
