' Renames revenue code 15.01.01.01.10 to 15.01.01.02.10 for each economic year from 2016 onward
' found in D_ReceitasEstado. The GROUP BY yields each year once. For each year, one batch of three
' UPDATEs changes the code in D_ReceitasEstado, in M_ReceitasNaoCobradas, and in the
' E_OrcamentoReceitaValores rows whose budget belongs to that year. Run forwards to MotherRun.
Imports MilaLia.Core
Imports MilaLia.Core.Extensions.Data

Friend Class Cont_2012147
    Inherits AtualizacaoHelper
    Implements IUpdateBD

    Public Overrides Function Version() As String
        Return "2012.147"
    End Function

    Public Overrides Sub ChildRun(pkEscola As Integer)
        Dim sql As String
        Dim anos As DataTable
        sql = "SELECT AnoEconomico FROM D_ReceitasEstado WHERE (AnoEconomico >= 2016) GROUP BY AnoEconomico"
        anos = MilaLia.Core.SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, sql, MilaLia.Core.SQL.EmptyParam)
        For Each dr As DataRow In anos.Rows
            ' A missing year falls back to 0, and the statements below are still built and run
            ' with that value.
            Dim ano As Integer = DataRows.Try(dr, "AnoEconomico", 0)
            sql = "UPDATE D_ReceitasEstado SET Rubrica = '15.01.01.02.10' WHERE (AnoEconomico = " & ano & ") AND (Rubrica = '15.01.01.01.10'); "
            sql = sql & "UPDATE M_ReceitasNaoCobradas SET ClassificacaoReceita = '15.01.01.02.10' WHERE (AnoEconomico = " & ano & ") AND (ClassificacaoReceita = '15.01.01.01.10'); "
            sql = sql & "UPDATE E_OrcamentoReceitaValores SET Rubrica = '15.01.01.02.10' WHERE (Rubrica = '15.01.01.01.10') AND "
            ' The year filter reaches these rows through their parent E_OrcamentoReceita rows via
            ' FK_OrcamentoReceita.
            sql = sql & "(FK_OrcamentoReceita IN (SELECT PK_OrcamentoReceita FROM E_OrcamentoReceita WHERE (AnoEconomico = " & ano & "))) "
            MilaLia.Core.SQL.X(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, sql, MilaLia.Core.SQL.EmptyParam)
        Next
    End Sub

    Public ReadOnly Property CreatedOn As DateTime Implements IUpdateBD.CreatedOn
        Get
            Return New DateTime(2016, 6, 14, 12, 10, 0)
        End Get
    End Property

    Public Sub Run(pkEscola As Integer) Implements IUpdateBD.Run
        MotherRun(pkEscola)
    End Sub
End Class
