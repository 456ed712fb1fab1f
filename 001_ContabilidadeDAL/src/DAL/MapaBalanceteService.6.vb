' Keeps the saved monthly balancete in step with the ledger and drives the year-end closing.
' Timestamp lookups on the balancete header and value tables feed a check on whether month 0 is
' out of date. Deletion removes headers and their value rows, either for one month or for a whole
' year. Recalculation repeats the same cycle: delete, rebuild with GetBalancetePOC, then save with
' SaveBalancetePOC. The closing routine chains the results, balance and month-final steps of other
' services and writes a growing list of step numbers to one ENCERRAMENTO-FINAL log entry; the two
' log readers judge completion by comparing the latest entry with the full list.
Imports System.Data.SqlClient
Imports ContabilidadeDAL.DALContab
Imports ContabilidadeDAL.DALDTOs
Imports ContabilidadeDAL.SubSonicHelper
Imports MilaLia.Core
Imports MilaLia.Core.Extensions
Imports MilaLia.Core.Extensions.Data
Imports MilaLia.Core.Shared
Imports QRCoder
Imports SubSonic
Imports TribunalContasModels
Imports TribunalContasModels.Enums

Namespace DAL
    Partial Public Class MapaBalanceteService


        ''' <summary>
        ''' Returns the most recent timestamp touching the balancete header that matches school,
        ''' year, month and period: the later of the earliest value-row CreatedOn and the latest
        ''' value-row ModifiedOn. When nothing matches, Nothing is returned, which for a Date is the
        ''' default value (the same as Date.MinValue), so callers test for both.
        ''' </summary>
        Public Function GetDataModificacaoBalancete(IDEscola As Integer, FKAnoEconomico As Integer, Mes As Integer, DataInicio As Date?, DataFim As Date?) As Date
            ' A period only counts if its start year is after 2020. For example, DataInicio of
            ' 2020-03-01 fails the test, so both dates are cleared and the query falls back to the
            ' header with no period. DataFim is cleared even though only DataInicio was checked.
            If Not DataInicio Is Nothing AndAlso Not DataInicio.Value.Year > 2020 Then
                DataInicio = Nothing
                DataFim = Nothing
            End If

            ' BuildSqlStatement yields only the SELECT, FROM and JOIN. The filter is appended as
            ' raw text, so it has to start with Where and keep its trailing spaces.
            Dim StrSql = DALContab.DB.Select("MIN(" & M_BalancetePOCValores.CreatedOnColumn.QualifiedName & ") AS Criacao ",
                                          "MAX(" & M_BalancetePOCValores.ModifiedOnColumn.QualifiedName & ") AS Modificacao ").From(M_BalancetePOC.Schema).InnerJoin(M_BalancetePOCValores.FK_BalancetePOCColumn, M_BalancetePOC.PK_BalancetePOCColumn).BuildSqlStatement
            StrSql += "Where " & M_BalancetePOC.Columns.FK_Escola & "=@IDEscola And " & M_BalancetePOC.Columns.FK_AnoEconomico & "=@FKAnoEconomico And " & M_BalancetePOC.Columns.Mes & "=@Mes "
            If Not DataInicio Is Nothing AndAlso Not DataFim Is Nothing Then
                ' Unlike the three SQL parameters, the period dates are formatted with ToSqlDate
                ' and placed inside quotes in the statement text.
                StrSql += "AND " & M_BalancetePOC.Columns.DataInicio & "= '" & DataInicio.Value.ToSqlDate & "' AND " & M_BalancetePOC.Columns.DataFim & "= '" & DataFim.Value.ToSqlDate & "' "
            Else
                ' Without a period, only headers whose two dates are both NULL match, so a period
                ' balancete never counts as the plain monthly one.
                StrSql += "AND " & M_BalancetePOC.Columns.DataInicio & " IS NULL AND " & M_BalancetePOC.Columns.DataFim & " IS NULL "
            End If

            Dim T1 As DataTable = SQL.Q(ConnString.SubsonicProviderHelpers.Contabilidade, StrSql, SQL.Parameter("IDEscola", IDEscola), SQL.Parameter("FKAnoEconomico", FKAnoEconomico), SQL.Parameter("Mes", Mes))

            If T1.Rows.Count > 0 Then
                ' An aggregate query without GROUP BY still returns one row; MIN gives NULL when
                ' no joined value rows matched, which is treated the same as no balancete.
                If T1.Rows(0)("Criacao") Is DBNull.Value Then
                    Return Nothing
                Else

                    Dim Data1 = T1.Rows(0).Try("Criacao", Date.MinValue)
                    Dim Data2 = T1.Rows(0).Try("Modificacao", Date.MinValue)

                    ' Example: Criacao 5 January and Modificacao 3 February give 3 February. A row
                    ' created but never modified still yields its creation date.
                    If Data1 > Data2 Then Return Data1 Else Return Data2

                End If
            Else
                Return Nothing
            End If
        End Function

        ''' <summary>
        ''' True when entries with the four listed origin codes in the year's POC entry table were
        ''' modified after the month 0 balancete (no period) was last written, or when there are
        ''' such entries but no month 0 balancete. False when the table is missing or no such
        ''' entries exist.
        ''' </summary>
        Public Function LancamentosMesZeroSuperiorGravacaoBalancete(IdEscola As Integer, AnoEconomico As Integer) As Boolean

            Dim FKAnoEconomico = New AnoEconomicoConfService().GetPKAnoEconomico(IdEscola, AnoEconomico)


            ' The entry table is split per economic year, so its name and column prefix come from
            ' AnoEconomico.
            Dim Ltable = UtilsSNCService.GetTableNameLancamentosPOC(AnoEconomico)

            If UtilService.VerificaExisteTabela(Ltable._NomeTabela) = False Then
                Return False
            End If

            ' Every column in the table is named with this prefix, so N is put in front of each
            ' column in the query text.
            Dim N As String = Ltable._NomeTabelaPCampos

            Dim Origens = {OrigemLancamento.ORCDESPINIC.NomeReduzido, OrigemLancamento.ORCRECINIC.NomeReduzido, OrigemLancamento.SALDOSINICIASV2.NomeReduzido, OrigemLancamento.SALDOSINICIASV2ANALITICA.NomeReduzido}

            Dim Sql1 = "SELECT MAX(" & N & "ModifiedOn) AS Data FROM " & Ltable._NomeTabela & " WHERE " & N & "FK_Escola=@IdEscola AND " & N & "CodigoTipoLancamento IN " & UtilService.BuildIN(Origens)

            Dim T1 = SQL.Q(ConnString.SubsonicProviderHelpers.Contabilidade, Sql1, SQL.Parameter("IdEscola", IdEscola))

            If T1.Rows.Count = 0 Then Return False

            Dim DataModificacao = T1.Rows(0).Try("Data", Date.MinValue)

            ' MAX returns NULL when no entry has these origins; Try then falls back to
            ' Date.MinValue and the method reports nothing to recalculate.
            If DataModificacao = Nothing OrElse DataModificacao = Date.MinValue Then Return False

            ' Month 0 with no period is the balancete compared against. The dates returned by the
            ' query above are compared only after this lookup.
            Dim DataCriacaoBalancete = GetDataModificacaoBalancete(IdEscola, FKAnoEconomico, 0, Nothing, Nothing)

            ' A missing month 0 balancete counts as out of date whenever opening entries exist.
            If DataCriacaoBalancete = Nothing OrElse DataCriacaoBalancete = Date.MinValue Then
                Return True
            Else
                If DataModificacao > DataCriacaoBalancete Then
                    Return True
                Else
                    Return False
                End If
            End If

        End Function
        ''' <summary>
        ''' Deletes the header of one month (optionally one period) and all its value rows, writing
        ''' the log entry before anything is removed.
        ''' </summary>
        Public Sub DeleteBalancetePOC(IDEscola As Integer, FKAnoEconomico As Integer, AnoEconomico As Integer,
                Mes As Integer, UtilizadorLOG As String, Optional DataInicio As Date? = Nothing, Optional DataFim As Date? = Nothing)

            Dim UtilS As New UtilService

            Dim PK = GetPKBalancete(IDEscola, FKAnoEconomico, Mes, DataInicio, DataFim)

            ' A key of zero makes the call a no-op: no log entry is written and nothing is
            ' deleted.
            If PK = 0 Then Exit Sub

            UtilS.SaveRegistoLOG(AnoEconomico, "APAGOU BALANCETE POC", "Apagou o Registo PK:" & PK & " Ano Economico:" & AnoEconomico & " Mes: " & Mes & "", Nothing, UtilizadorLOG)

            ' Value rows are removed before their header, so at no point do they reference a
            ' header that is already gone.
            ActiveRecord(Of M_BalancetePOCValores).Delete(M_BalancetePOCValores.Columns.FK_BalancetePOC, PK)
            ActiveRecord(Of M_BalancetePOC).Delete(PK)

        End Sub

        ''' <summary>
        ''' Deletes every balancete header of the year and school for the given period (or for no
        ''' period) together with their value rows. A zero FKAnoEconomico, which is what Nothing
        ''' means for an Integer, returns at once.
        ''' </summary>
        Public Sub DeleteBalancetePOC(IDEscola As Integer, FKAnoEconomico As Integer, AnoEconomico As Integer, UtilizadorLOG As String, DataInicio As Date?, DataFim As Date?)

            If FKAnoEconomico = Nothing Then Exit Sub

            Dim UtilS As New UtilService

            Dim StrSql = DALContab.DB.Select(M_BalancetePOC.Columns.PK_BalancetePOC).From(M_BalancetePOC.Schema).BuildSqlStatement

            StrSql += "Where " & M_BalancetePOC.Columns.FK_AnoEconomico & "=@FKAnoEconomico And " & M_BalancetePOC.Columns.FK_Escola & "=@IDEscola "
            If Not DataInicio Is Nothing AndAlso Not DataFim Is Nothing Then
                StrSql += "AND " & M_BalancetePOC.Columns.DataInicio & "= '" & DataInicio.Value.ToSqlDate & "' AND " & M_BalancetePOC.Columns.DataFim & "= '" & DataFim.Value.ToSqlDate & "' "
            Else
                StrSql += "AND " & M_BalancetePOC.Columns.DataInicio & " IS NULL AND " & M_BalancetePOC.Columns.DataFim & " IS NULL "
            End If

            Dim T1 As DataTable = SQL.Q(ConnString.SubsonicProviderHelpers.Contabilidade, StrSql, SQL.Parameter("FKAnoEconomico", FKAnoEconomico), SQL.Parameter("IDEscola", IDEscola))

            If T1.Rows.Count = 0 Then Exit Sub

            ' The header keys are captured before the headers are deleted. After that DELETE they
            ' could no longer be queried to find the value rows tied to them.
            Dim PKs As List(Of Integer) = T1.Distinct(M_BalancetePOC.Columns.PK_BalancetePOC).ToList

            ' This DELETE filters by year and period only, and uses the same period rule as the
            ' SELECT above.
            StrSql = "DELETE FROM " & Tables.M_BalancetePOC & " WHERE " & M_BalancetePOC.Columns.FK_AnoEconomico & " = @FKAnoEconomico "
            If Not DataInicio Is Nothing AndAlso Not DataFim Is Nothing Then
                StrSql += "AND " & M_BalancetePOC.Columns.DataInicio & "= '" & DataInicio.Value.ToSqlDate & "' AND " & M_BalancetePOC.Columns.DataFim & "= '" & DataFim.Value.ToSqlDate & "' "
            Else
                StrSql += "AND " & M_BalancetePOC.Columns.DataInicio & " IS NULL AND " & M_BalancetePOC.Columns.DataFim & " IS NULL "
            End If

            SQL.X(ConnString.SubsonicProviderHelpers.Contabilidade, StrSql, SQL.Parameter("FKAnoEconomico", FKAnoEconomico))

            ' Value rows are removed by the key list collected earlier, not by a join against the
            ' now-deleted headers.
            StrSql = "DELETE FROM " & Tables.M_BalancetePOCValores & " WHERE " & M_BalancetePOCValores.Columns.FK_BalancetePOC & " IN " & UtilService.BuildIN(PKs, "")
            SQL.X(ConnString.SubsonicProviderHelpers.Contabilidade, StrSql, SQL.EmptyParam)

            UtilS.SaveRegistoLOG(AnoEconomico, "APAGOU BALANCETE POC TODOS MESES", "", Nothing, UtilizadorLOG)

        End Sub

        ''' <summary>
        ''' Year-end closing. It needs a saved December balancete and otherwise throws before any
        ''' work or log entry. Results are saved with their approval date, and the results
        ''' month-final entries are annulled, rebuilt and saved. The balance is then computed,
        ''' saved, given its own month-final entries, and then balancete month 13 is rebuilt. The
        ''' balance and its month-final entries are then redone a second time. The order matters:
        ''' each balance or balancete read depends on the entries saved just before it.
        ''' </summary>
        Public Sub GravaProcedimentoFinal(IdEscola As Integer, AnoEconomico As Integer, TemAse As Boolean, TemAlunos As Boolean, TemProfissional As Boolean, TemEFA As Boolean, DataAprovacao As Date, UtilizadorLOG As String, PBar As ProgressReporter)

            'Verifica se está gravado mes de dezembro
            If Not ChekBalanceteGravado(IdEscola, AnoEconomico, 12, Nothing, Nothing) Then
                Throw New Exception("O Balancete de contas do mês de dezembro não está gravado")
            End If

            Dim SConta As New ContasService

            If Not PBar Is Nothing Then
                ' The bar runs from 1 to 2300 in steps of 100, one per step reported below.
                PBar.SetMinMaxProgressBar(1, 2300)
                PBar.ReportProgress(100, "", "")
            End If

            Dim UtilS As New UtilService

            Dim SDemoResultados As New MapaDemoResultadosService

            ' Starts the progress log entry with marker 0. The returned value is passed as the
            ' first argument to every later log call in this run, and the marker string grows by
            ' one step number each time. If a step throws, the entry keeps the last completed
            ' marker.
            Dim PKBotaoEncerramento = UtilS.SaveRegistoLOG(0, AnoEconomico, "ENCERRAMENTO-FINAL", "0", Nothing, UtilizadorLOG)

            Dim FkAnoEconomico = New AnoEconomicoConfService().GetPKAnoEconomico(IdEscola, AnoEconomico)

            If Not PBar Is Nothing Then PBar.ReportProgress(200, "", "A verificar Demonstração de resultados")

            'Vai carregar a lista de custos e proveitos
            Dim DTOEncerramentoResult = SDemoResultados.GetDemonstracaoResultados(IdEscola, FkAnoEconomico, AnoEconomico, True, TemAse, TemAlunos, TemProfissional, TemEFA)

            ' The results read just above are saved here. The returned key links the approval date
            ' in the next step.
            If Not PBar Is Nothing Then PBar.ReportProgress(300, "", "A gravar demonstração de resultados")
            'Guarda Custos e proveitos 
            Dim PK_Demo_Resultado = SDemoResultados.SaveDemonstracaoResultados(IdEscola, FkAnoEconomico, DTOEncerramentoResult._Custos, DTOEncerramentoResult._Proveitos, UtilizadorLOG)

            UtilS.SaveRegistoLOG(PKBotaoEncerramento, AnoEconomico, "ENCERRAMENTO-FINAL", "0;1", Nothing, UtilizadorLOG)

            If Not PBar Is Nothing Then PBar.ReportProgress(400, "", "Data de aprovação de contas")
            'Guarda Data aprovação contas
            SDemoResultados.GravaDataAprovacaoContas(PK_Demo_Resultado, DataAprovacao, UtilizadorLOG)

            UtilS.SaveRegistoLOG(PKBotaoEncerramento, AnoEconomico, "ENCERRAMENTO-FINAL", "0;1;2", Nothing, UtilizadorLOG)

            'analise ao mes final de encerramento

            If Not PBar Is Nothing Then PBar.ReportProgress(500, "", "Anular lançamentos do mês final")
            'Executa o Mes Final - Anula Lancamentos
            SDemoResultados.AnulaLancPOCE_MesFinal(AnoEconomico, IdEscola, UtilizadorLOG, New Date(AnoEconomico, 12, 31).Date)

            ' Markers 0 to 3 mean results saved, approval date set and results month-final entries
            ' annulled.
            UtilS.SaveRegistoLOG(PKBotaoEncerramento, AnoEconomico, "ENCERRAMENTO-FINAL", "0;1;2;3", Nothing, UtilizadorLOG)

            ' For the results, old month-final entries are annulled before the new ones are
            ' computed, so the computation does not see them.
            If Not PBar Is Nothing Then PBar.ReportProgress(600, "", "A processar novos lançamentos do mês final")
            'Vai buscar os novos Lancamentos
            Dim NovosLAN As List(Of DALDTOs.DTOLancamentoContaPOC) = SDemoResultados.ProcessaLancamentosMesFinal(IdEscola, FkAnoEconomico, AnoEconomico, TemAse, TemAlunos, TemProfissional, TemEFA)

            If Not PBar Is Nothing Then PBar.ReportProgress(700, "", "A gravar lançamentos do mês final")
            'Grava o mes final
            SConta.SaveLancamentoPOC(IdEscola, AnoEconomico, NovosLAN, True, UtilizadorLOG, Nothing)

            ' The balance is computed only after the new results month-final entries are saved,
            ' because those entries change the final month.
            UtilS.SaveRegistoLOG(PKBotaoEncerramento, AnoEconomico, "ENCERRAMENTO-FINAL", "0;1;2;3;4", Nothing, UtilizadorLOG)

            ' Pagina de Balanço  Nota: o mês final de encerramento de contas é alterado

            If Not PBar Is Nothing Then PBar.ReportProgress(800, "", "A recalcular balanço POC")
            ' The balance service is created once and reused for both balance passes.
            Dim MapaBalanco As New MapaBalancoService
            'vai buscxar os dados da demo de resultados
            Dim DtoBalanco = MapaBalanco.GetBalanco(IdEscola, FkAnoEconomico, AnoEconomico, True, TemAse, TemAlunos, TemProfissional, TemEFA, False)
            If Not PBar Is Nothing Then PBar.ReportProgress(900, "", "A gravar balanço")
            'Guarda Balanco 
            Dim PK_Balanco = MapaBalanco.SaveBalanco(IdEscola, FkAnoEconomico, DtoBalanco._Activos, DtoBalanco._FundosProprios, UtilizadorLOG)

            UtilS.SaveRegistoLOG(PKBotaoEncerramento, AnoEconomico, "ENCERRAMENTO-FINAL", "0;1;2;3;4;5", Nothing, UtilizadorLOG)

            If Not PBar Is Nothing Then PBar.ReportProgress(1000, "", "A gravar data de aprovação de contas do balanço")
            ' Data aprovação contas
            MapaBalanco.GravaDataAprovacao(PK_Balanco, DataAprovacao, UtilizadorLOG)

            UtilS.SaveRegistoLOG(PKBotaoEncerramento, AnoEconomico, "ENCERRAMENTO-FINAL", "0;1;2;3;4;5;6", Nothing, UtilizadorLOG)

            ' Processa mes final 
            If Not PBar Is Nothing Then PBar.ReportProgress(1100, "", "A processar o mês final do balanço")

            ' For the balance, the new month-final entries are computed before the existing ones
            ' are annulled, which is the reverse of the results order above.
            Dim NovosBLAN As List(Of DALDTOs.DTOLancamentoContaPOC) = MapaBalanco.ProcessaLancamentosMesFinal(IdEscola, AnoEconomico)

            If Not PBar Is Nothing Then PBar.ReportProgress(1200, "", "A anular os lançamentos do mes final do balanço")
            MapaBalanco.AnulaLancPOCE_MesFinal(AnoEconomico, IdEscola, UtilizadorLOG, New Date(AnoEconomico, 12, 31).Date)

            UtilS.SaveRegistoLOG(PKBotaoEncerramento, AnoEconomico, "ENCERRAMENTO-FINAL", "0;1;2;3;4;5;6;7", Nothing, UtilizadorLOG)

            If Not PBar Is Nothing Then PBar.ReportProgress(1300, "", "A gravar os lançamentos do mês final do balanço")

            SConta.SaveLancamentoPOC(IdEscola, AnoEconomico, NovosBLAN, True, UtilizadorLOG, Nothing)

            UtilS.SaveRegistoLOG(PKBotaoEncerramento, AnoEconomico, "ENCERRAMENTO-FINAL", "0;1;2;3;4;5;6;7;8", Nothing, UtilizadorLOG)

            'Recalcular balancete contas
            'Apaga
            If Not PBar Is Nothing Then PBar.ReportProgress(1400, "", "A recalcular o balancete POC(1)")
            ' Month 13 holds the closing balancete. It is deleted and rebuilt so that it reflects
            ' every month-final entry saved so far.
            DeleteBalancetePOC(IdEscola, FkAnoEconomico, AnoEconomico, 13, UtilizadorLOG, Nothing, Nothing)

            UtilS.SaveRegistoLOG(PKBotaoEncerramento, AnoEconomico, "ENCERRAMENTO-FINAL", "0;1;2;3;4;5;6;7;8;9", Nothing, UtilizadorLOG)

            If Not PBar Is Nothing Then PBar.ReportProgress(1500, "", "A recalcular o balancete POC(2)")
            'Recalcula
            Dim NovoListaBalancete = GetBalancetePOC(IdEscola, FkAnoEconomico, 13, TemAse, TemAlunos, TemProfissional, TemEFA, False, Nothing, Nothing)

            If Not PBar Is Nothing Then PBar.ReportProgress(1600, "", "A gravar o balancete POC")
            ' With no period passed, the rebuilt month 13 is the one that
            ' GetDataModificacaoBalancete and the delete overloads find through the NULL-date
            ' rule.
            SaveBalancetePOC(IdEscola, FkAnoEconomico, 13, NovoListaBalancete, UtilizadorLOG, Nothing, Nothing)

            UtilS.SaveRegistoLOG(PKBotaoEncerramento, AnoEconomico, "ENCERRAMENTO-FINAL", "0;1;2;3;4;5;6;7;8;9;10", Nothing, UtilizadorLOG)

            'Recalcular balanço
            If Not PBar Is Nothing Then PBar.ReportProgress(1700, "", "A recalcular balanço POC")
            'vai buscar os dados da demo de resultados
            DtoBalanco = MapaBalanco.GetBalanco(IdEscola, FkAnoEconomico, AnoEconomico, True, TemAse, TemAlunos, TemProfissional, TemEFA, False)
            'Guarda Balanco 
            If Not PBar Is Nothing Then PBar.ReportProgress(1800, "", "A gravar balanço")
            ' The second balance pass reads the month 13 balancete just saved and replaces the key
            ' used for the approval date below.
            PK_Balanco = MapaBalanco.SaveBalanco(IdEscola, FkAnoEconomico, DtoBalanco._Activos, DtoBalanco._FundosProprios, UtilizadorLOG)

            UtilS.SaveRegistoLOG(PKBotaoEncerramento, AnoEconomico, "ENCERRAMENTO-FINAL", "0;1;2;3;4;5;6;7;8;9;10;11", Nothing, UtilizadorLOG)

            If Not PBar Is Nothing Then PBar.ReportProgress(1900, "", "A gravar data de aprovação de contas do balanço")
            ' Data aprovação contas
            MapaBalanco.GravaDataAprovacao(PK_Balanco, DataAprovacao, UtilizadorLOG)

            ' The marker stays at step 11 through the approval date and the annulment. Only the
            ' final save below extends it to 12.
            UtilS.SaveRegistoLOG(PKBotaoEncerramento, AnoEconomico, "ENCERRAMENTO-FINAL", "0;1;2;3;4;5;6;7;8;9;10;11", Nothing, UtilizadorLOG)

            ' Processa mes final 
            If Not PBar Is Nothing Then PBar.ReportProgress(2000, "", "A processar o mês final do balanço")
            NovosBLAN = MapaBalanco.ProcessaLancamentosMesFinal(IdEscola, AnoEconomico)

            If Not PBar Is Nothing Then PBar.ReportProgress(2100, "", "A anular os lançamentos do mes final do balanço")
            MapaBalanco.AnulaLancPOCE_MesFinal(AnoEconomico, IdEscola, UtilizadorLOG, New Date(AnoEconomico, 12, 31).Date)

            UtilS.SaveRegistoLOG(PKBotaoEncerramento, AnoEconomico, "ENCERRAMENTO-FINAL", "0;1;2;3;4;5;6;7;8;9;10;11", Nothing, UtilizadorLOG)

            If Not PBar Is Nothing Then PBar.ReportProgress(2200, "", "A gravar os lançamentos do mês final do balanço")
            ' Grava o mes final
            SConta.SaveLancamentoPOC(IdEscola, AnoEconomico, NovosBLAN, True, UtilizadorLOG, Nothing)

            ' This full string is exactly what CheckEncerramentoFinalProcessadoCorrectamente and
            ' GetLOGEncerramentoFinal test for.
            UtilS.SaveRegistoLOG(PKBotaoEncerramento, AnoEconomico, "ENCERRAMENTO-FINAL", "0;1;2;3;4;5;6;7;8;9;10;11;12", Nothing, UtilizadorLOG)

            If Not PBar Is Nothing Then PBar.ReportProgress(2300, "", "")

        End Sub


        ''' <summary>
        ''' Reads only the newest ENCERRAMENTO-FINAL entry of the year, taken as the highest PK_LOG;
        ''' the query filters by year, not by school. No entry at all returns True. Otherwise the
        ''' run is complete only if the marker string equals the full list ending in 12.
        ''' </summary>
        Public Function CheckEncerramentoFinalProcessadoCorrectamente(AnoEconomico As Integer) As Boolean

            Dim result As DataTable = DALContab.DB.Select("TOP 1 " & D_LOG.Columns.RegistoLOG, D_LOG.Columns.PK_LOG, D_LOG.Columns.CreatedOn) _
                .From(D_LOG.Schema) _
                .Where(D_LOG.Columns.TipoLOG).IsEqualTo("ENCERRAMENTO-FINAL") _
                .And(D_LOG.Columns.AnoEconomico).IsEqualTo(AnoEconomico) _
                    .OrderDesc(D_LOG.Columns.PK_LOG).ExecuteDataSet().Tables(0)

            If result.Rows.Count = 0 Then Return True

            ' A NULL marker becomes an empty string and therefore counts as incomplete.
            Dim RegistoLOG As String = result.Rows(0).Try(D_LOG.Columns.RegistoLOG, "")

            Return RegistoLOG = "0;1;2;3;4;5;6;7;8;9;10;11;12"

        End Function

        ''' <summary>
        ''' Builds a status text from the newest closing entry of the year. An empty string means no
        ''' closing was ever started. Otherwise the text is "Encerr: " followed by the formatted
        ''' creation time and either success or incomplete in brackets.
        ''' </summary>
        Public Function GetLOGEncerramentoFinal(AnoEconomico As Integer) As String

            Dim result As DataTable = DALContab.DB.Select("TOP 1 " & D_LOG.Columns.RegistoLOG, D_LOG.Columns.PK_LOG, D_LOG.Columns.CreatedOn) _
                .From(D_LOG.Schema) _
                .Where(D_LOG.Columns.TipoLOG).IsEqualTo("ENCERRAMENTO-FINAL") _
                .And(D_LOG.Columns.AnoEconomico).IsEqualTo(AnoEconomico) _
                    .OrderDesc(D_LOG.Columns.PK_LOG).ExecuteDataSet().Tables(0)

            If result.Rows.Count = 0 Then Return ""

            Dim Row = result.Rows(0)

            Dim RegistoLOG As String = Row.Try(D_LOG.Columns.RegistoLOG, "")
            Dim DataLOG As Date = Row.Try(D_LOG.Columns.CreatedOn, Date.MinValue)

            Dim Msg = "Processado com sucesso"

            ' A missing CreatedOn falls back to Date.MinValue, which equals Nothing for a Date, so
            ' only the bare incomplete text is returned.
            If DataLOG = Nothing Then
                Return "Gravação incompleta"
            End If

            Dim Data_ddmmyyyyhhmmss = DataLOG.To_ddmmyyyyhhmmss

            If RegistoLOG <> "0;1;2;3;4;5;6;7;8;9;10;11;12" Then
                Msg = "Gravação incompleta"
            End If

            Return "Encerr: " & Data_ddmmyyyyhhmmss & " (" & Msg & ")"

        End Function


        ''' <summary>
        ''' Rebuilds the balancete of each month chosen by GetMesesParaRecalculoTodosMeses and logs
        ''' progress per month, then runs the full year-end closing. After that it calls
        ''' SaveLogAnaliticaVencimentoRecalculado. The closing still runs when the month list is
        ''' empty, and it throws if December has no saved balancete.
        ''' </summary>
        Public Sub RecalcularTodosMesesBalancete(IdEscola As Integer, AnoEconomico As Integer, TemAse As Boolean, TemAlunos As Boolean, TemProfissional As Boolean, TemEFA As Boolean, DataAprovacao As Date, UtilizadorLOG As String, VerificarArredondamentos As Boolean, PBar As ProgressReporter)

            Dim Meses As List(Of Integer) = GetMesesParaRecalculoTodosMeses(AnoEconomico, IdEscola)

            Dim TotalProgressBar = Meses.Count

            ' Progress is reported with the month number itself, so the maximum is set to Count +
            ' 1. GravaProcedimentoFinal later resets the range to 1 to 2300.
            If Not PBar Is Nothing Then PBar.SetMinMaxProgressBar(1, TotalProgressBar + 1)

            Dim UtilS As New UtilService

            Dim FKAnoEconomico = New AnoEconomicoConfService().GetPKAnoEconomico(IdEscola, AnoEconomico)

            ' Opens the log entry with "0;", and each pass of the loop rewrites that entry with
            ' the months done so far.
            Dim PK_Log = UtilS.SaveRegistoLOG(0, AnoEconomico, "BALANCETE-CONTAS-RECALCULO-TODOSMESES", "0;", Nothing, UtilizadorLOG)
            Dim Progresso As String = "0;"

            For Each Mes In Meses

                Progresso &= Mes

                ' Example: months 1 and 2 give "0;1;" and then "0;1;2;". Month 12 receives no
                ' trailing separator.
                If Mes < 12 Then Progresso &= ";"

                If Not PBar Is Nothing Then PBar.ReportProgress(Mes, "", "A processar o balancete POC do mês de " & UtilService.NomeDoMes(Mes))

                ' Delete comes before rebuilding so the save cannot collide with the old header of
                ' the same month and no-period key.
                DeleteBalancetePOC(IdEscola, FKAnoEconomico, AnoEconomico, Mes, UtilizadorLOG, Nothing, Nothing)

                Dim NovoListaBalancete = GetBalancetePOC(IdEscola, FKAnoEconomico, Mes, TemAse, TemAlunos, TemProfissional, TemEFA, False, Nothing, Nothing)

                SaveBalancetePOC(IdEscola, FKAnoEconomico, Mes, NovoListaBalancete, UtilizadorLOG, Nothing, Nothing)

                UtilS.SaveRegistoLOG(PK_Log, AnoEconomico, "BALANCETE-CONTAS-RECALCULO-TODOSMESES", Progresso, Nothing, UtilizadorLOG)

            Next

            ' Runs the closing only after the monthly balancetes have been rebuilt, because it
            ' requires a saved December balancete.
            GravaProcedimentoFinal(IdEscola, AnoEconomico, TemAse, TemAlunos, TemProfissional, TemEFA, DataAprovacao, UtilizadorLOG, PBar)

            SaveLogAnaliticaVencimentoRecalculado(AnoEconomico)

        End Sub


        ''' <summary>
        ''' Rebuilds one month with fixed flags: TemAlunos is True and the other three are False.
        ''' The rounding check argument is False and there is no period.
        ''' </summary>
        Public Sub RecalcularGravarMesBalancete(IdEscola As Integer, AnoEconomico As Integer, Mes As Integer, TemAse As Boolean, UtilizadorLOG As String)

            Dim FKAnoEconomico = New AnoEconomicoConfService().GetPKAnoEconomico(IdEscola, AnoEconomico)

            DeleteBalancetePOC(IdEscola, FKAnoEconomico, AnoEconomico, Mes, UtilizadorLOG, Nothing, Nothing)

            Dim NovoListaBalancete = GetBalancetePOC(IdEscola, FKAnoEconomico, Mes, TemAse, True, False, False, False, Nothing, Nothing)

            SaveBalancetePOC(IdEscola, FKAnoEconomico, Mes, NovoListaBalancete, UtilizadorLOG, Nothing, Nothing)

        End Sub

        ''' <summary>
        ''' Picks the months to rebuild. In month order, it finds the first month that is not
        ''' Bloqueado. It returns an empty list if there is none, or if any later month is already
        ''' Calculado. Otherwise it returns the distinct Calculado months before it, kept within 1
        ''' to 12. Example: months 0 to 5 are blocked and calculated, 6 is open, and 7 to 12 are not
        ''' calculated; this gives 1 to 5, since 0 is dropped by the range filter.
        ''' </summary>
        Public Function GetMesesParaRecalculoTodosMeses(AnoEconomico As Integer, IdEscola As Integer) As List(Of Integer)

            Dim SAnoEconomico As New AnoEconomicoConfService
            Dim MesesAnoEconomico As List(Of DTOMesAnoEconomico) = SAnoEconomico.GetListaMeses(AnoEconomico, IdEscola)
            Dim OrderedMesesAnoEconomico As List(Of DTOMesAnoEconomico) = MesesAnoEconomico.OrderBy(Function(x) x.Mes).ToList
            Dim UltimoMesFechado = OrderedMesesAnoEconomico.FirstOrDefault(Function(x) Not x.Bloqueado)

            If UltimoMesFechado Is Nothing Then Return New List(Of Integer)

            ' A calculated month after the first open one stops the whole recalculation, and the
            ' caller then rebuilds no month at all.
            Dim UltimoMesCalculado = OrderedMesesAnoEconomico.FirstOrDefault(Function(x) x.Calculado AndAlso x.Mes > UltimoMesFechado.Mes)

            If Not UltimoMesCalculado Is Nothing Then Return New List(Of Integer)


            Dim ListaMesesJaCalculados As List(Of DTOMesAnoEconomico) = OrderedMesesAnoEconomico.FindAll(Function(x) x.Calculado AndAlso x.Mes < UltimoMesFechado.Mes)

            Dim ListaMeses As List(Of Integer) = ListaMesesJaCalculados.Select(Function(y) y.Mes).Distinct().ToList
            ' Drops months such as 0 and 13, which are outside the regular months rebuilt by the
            ' loop.
            ListaMeses.RemoveAll(Function(x) x < 1 Or x > 12)

            Return ListaMeses

        End Function

    End Class

End Namespace
