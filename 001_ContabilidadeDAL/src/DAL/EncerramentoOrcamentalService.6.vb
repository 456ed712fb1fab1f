' Supports the budgetary year-end closing. Two queries group one economic year's value lines by
' their parent id, one reading the accounting database and one reading the ASE database. The
' balancete-based methods pick trial-balance accounts by code prefix and build closing lines from
' their debit and credit balances. The two Encerra methods report progress in three steps:
' generate entries through ContasEncerramentoOrcamentalService, annul the earlier closing entries
' for the same period, then save the new ones through ContasService.
Imports System.Data.SqlClient
Imports ContabilidadeDAL.ContasService
Imports ContabilidadeDAL.DALContab
Imports ContabilidadeDAL.DALDTOs
Imports ContabilidadeDAL.DALDTOs.AberturaEncerramento
Imports ContabilidadeDAL.SubSonicHelper.ConnString
Imports InovarDal.DALSASE
Imports MilaLia
Imports MilaLia.Core
Imports MilaLia.Core.Extensions.Data
Imports MilaLia.Core.Extensions.Collections
Imports SubSonic


Namespace DAL

    Partial Public Class EncerramentoOrcamentalService

        ''' <summary>
        ''' Returns one list of ValoresCabimento per needs-list id for the given year. The left
        ''' joins let a value line survive without a folio, funding source, activity or
        ''' classification; those columns then come back empty.
        ''' </summary>
        Public Function GetDcIdRelacaoNecListaValores(AnoEconomico As Integer) As Dictionary(Of Integer, List(Of ValoresCabimento))

            Dim Result = New Dictionary(Of Integer, List(Of ValoresCabimento))


            ' The WHERE clause is appended to the built SQL text instead of going through the
            ' query builder. The year value travels only as the @AnoEconomico parameter bound in
            ' the next call.
            Dim cSql As String = DALContab.DB.Select(M_RelacaoNecessidadesValores.Columns.FK_RelacaoNecessidades, D_ClassificacaoEconomica.ClassificacaoColumn.QualifiedName,
                                           D_Folio.Columns.TipoFolio,
                                           D_FonteFinanciamento.DescricaoColumn.QualifiedName & " AS FF",
                                           D_Atividade.NumAtividadeColumn.QualifiedName & " AS Atividade",
                                           M_RelacaoNecessidadesValores.Columns.ValorTotalComIva) _
            .From(M_RelacaoNecessidades.Schema).InnerJoin(M_RelacaoNecessidadesValores.FK_RelacaoNecessidadesColumn,
                                                          M_RelacaoNecessidades.PK_RelacaoNecessidadesColumn) _
            .LeftOuterJoin(D_Folio.PK_FolioColumn, M_RelacaoNecessidadesValores.FK_FolioColumn) _
            .LeftOuterJoin(D_FonteFinanciamento.PK_FonteFinanciamentoColumn, D_Folio.FK_FonteFinanciamentoColumn) _
            .LeftOuterJoin(D_Atividade.PK_AtividadeColumn, D_Folio.FK_AtividadeColumn) _
            .LeftOuterJoin(D_ClassificacaoEconomica.PK_ClassificacaoEconomicaColumn,
                           M_RelacaoNecessidadesValores.FK_ClassificacaoEconomicaColumn).BuildSqlStatement() & " WHERE " & M_RelacaoNecessidades.AnoEconomicoColumn.QualifiedName & " = @AnoEconomico "

            ' The query runs against the Contabilidade provider. The ASE variant below runs
            ' against InovarAse.
            Dim dtRelacaoNecessidades As DataTable = Core.SQL.Q(SubsonicProviderHelpers.Contabilidade, cSql, Core.SQL.Parameter(Of Integer)("AnoEconomico", AnoEconomico))

            For Each dr As DataRow In dtRelacaoNecessidades.Rows

                ' The second argument of each Try call is the fallback value used for the column.
                Dim IdRelacaoNecessidades As Integer = dr.Try(M_RelacaoNecessidadesValores.Columns.FK_RelacaoNecessidades, 0)
                Dim Classificacao As String = dr.Try(Of String)(D_ClassificacaoEconomica.Columns.Classificacao, "")
                Dim TipoFolio As String = dr.Try(Of String)(D_Folio.Columns.TipoFolio, "")
                Dim DescFF As String = dr.Try(Of String)("FF", "")
                Dim Atividade As String = dr.Try(Of String)("Atividade", "")

                Dim ValorTotalComIva As Double = dr.Try(Of Double)(M_RelacaoNecessidadesValores.Columns.ValorTotalComIva, 0)

                ' The first row seen for an id creates its list, and later rows append to it.
                ' Lines within a list therefore keep the order in which the query returned them.
                If Not Result.ContainsKey(IdRelacaoNecessidades) Then
                    Result.Add(IdRelacaoNecessidades, New List(Of ValoresCabimento))
                End If

                ' Funding source and activity are joined into one key. For example, "RG" and "12"
                ' give "RG/12". When both joins miss, the key is just "/".
                Dim FFAtividade = DescFF & "/" & Atividade

                Result(IdRelacaoNecessidades).Add(New ValoresCabimento(IdRelacaoNecessidades, FFAtividade, Classificacao, ValorTotalComIva))

            Next

            Return Result

        End Function

        ''' <summary>
        ''' Same grouping as the previous method, read from the ASE database. Here funding source,
        ''' activity and economic classification are columns of the parent RelacaoNecessidade row,
        ''' so the only join is to the product value lines. The two methods return separate
        ''' dictionaries, and ids from the two databases are never merged.
        ''' </summary>
        Public Function GetDcIdRelacaoNecListaValoresASE(AnoEconomico As Integer) As Dictionary(Of Integer, List(Of ValoresCabimento))

            Dim Result = New Dictionary(Of Integer, List(Of ValoresCabimento))

            Dim cSql As String = InovarDal.DALSASE.DB.Select(RelacaoNecessidadesProduto.Columns.Fk_RelacaoNecessidade,
                                           RelacaoNecessidade.ClEconomicaColumn.QualifiedName,
                                                   RelacaoNecessidade.FfColumn.QualifiedName & " AS FF",
                                           RelacaoNecessidade.AtividadeColumn.QualifiedName & " AS Atividade",
                                           RelacaoNecessidadesProduto.Columns.ValorTotalComIva) _
            .From(RelacaoNecessidade.Schema).InnerJoin(RelacaoNecessidadesProduto.Fk_RelacaoNecessidadeColumn,
                                                          RelacaoNecessidade.Pk_RelacaoNecessidadeColumn) _
            .BuildSqlStatement() & " WHERE " & RelacaoNecessidade.AnoEconomicoColumn.QualifiedName & " = @AnoEconomico "

            Dim dtRelacaoNecessidades As DataTable = Core.SQL.Q(SubsonicProviderHelpers.InovarAse, cSql, Core.SQL.Parameter(Of Integer)("AnoEconomico", AnoEconomico))

            For Each dr As DataRow In dtRelacaoNecessidades.Rows

                Dim IdRelacaoNecessidades As Integer = dr.Try(RelacaoNecessidadesProduto.Columns.Fk_RelacaoNecessidade, 0)
                Dim Classificacao As String = dr.Try(Of String)(RelacaoNecessidade.Columns.ClEconomica, "")
                Dim DescFF As String = dr.Try(Of String)("FF", "")
                Dim Atividade As String = dr.Try(Of String)("Atividade", "")

                Dim ValorTotalComIva As Double = dr.Try(Of Double)(RelacaoNecessidadesProduto.Columns.ValorTotalComIva, 0)

                If Not Result.ContainsKey(IdRelacaoNecessidades) Then
                    Result.Add(IdRelacaoNecessidades, New List(Of ValoresCabimento))
                End If

                Dim FFAtividade = DescFF & "/" & Atividade

                Result(IdRelacaoNecessidades).Add(New ValoresCabimento(IdRelacaoNecessidades, FFAtividade, Classificacao, ValorTotalComIva))

            Next

            Return Result

        End Function

        ''' <summary>
        ''' Selects the balance lines whose account code starts with InicialConta, using a plain
        ''' prefix match, so "015" also takes "0150" and "01599". The result keeps LstBal order.
        ''' Each line passes its balance pair twice, the second time reversed as credit then debit.
        ''' </summary>
        Private Function GetContasBalancete(LstBal As List(Of DTOBalancetePOC), InicialConta As String) As List(Of AberturaEncerramento.ContasSaldam)

            Dim Rlist As New List(Of AberturaEncerramento.ContasSaldam)
            Dim lstConta = LstBal.FindAll(Function(x) (x._ContaPoc.StartsWith(InicialConta)))

            For Each la In lstConta

                Rlist.Add(New AberturaEncerramento.ContasSaldam(la._ContaPoc, la._SaldoDebito,
                               la._SaldoCredito, la._SaldoCredito, la._SaldoDebito))

            Next
            Return Rlist
        End Function

        ''' <summary>
        ''' Builds the closing lines for the accounts that settle each other. It finds the year's
        ''' trial balance for the period, keeps class 01 and 02 accounts that have a balance, and
        ''' collects them prefix by prefix. No prefix in the list starts another prefix, so an
        ''' account appears at most once. Output order follows the prefix order below.
        ''' </summary>
        Public Function GetContasSaldamEntreSi(IdEscola As Integer, AnoEncerramento As Integer,
                                               DataInicio As Date, DataFim As Date) As List(Of AberturaEncerramento.ContasSaldam)

            Dim ResultList As New List(Of AberturaEncerramento.ContasSaldam)
            Dim BalService As New MapaBalanceteService

            Dim AnoEconService As New AnoEconomicoConfService
            Dim AnoEconomico As Integer = AnoEconService.GetPKAnoEconomico(IdEscola, AnoEncerramento)

            ' The month derived from DataInicio is passed with the period dates to locate the
            ' matching trial balance.
            Dim MesAberturaEncerramento As Integer = DTOContaGerenciaDados.DaMes13ParaBalancete(DataInicio)

            Dim IdBalancete As Integer = BalService.GetPKBalancete(IdEscola, AnoEconomico, MesAberturaEncerramento, DataInicio, DataFim)
            ' An id of 0 means no trial balance exists for this school, year, month and range. The
            ' caller then gets an empty list instead of an error.
            If IdBalancete = 0 Then
                Return ResultList
            End If

            'contas do balancete
            Dim ListBal = BalService.GetBalancetePOC(IdBalancete, AnoEncerramento, True)

            ' For example, "0132001" with debit 0 and credit 150 is kept. "0312" is dropped by its
            ' first two characters, and an 01 account with both balances at zero is dropped as
            ' well.
            Dim OrdLstBal = ListBal.FindAll(Function(x) (Left(x._ContaPoc, 2).IsIn("01", "02") And
                                                        (x._SaldoCredito <> 0 Or x._SaldoDebito <> 0)))

            ResultList.AddRange(GetContasBalancete(OrdLstBal, "0131"))
            ResultList.AddRange(GetContasBalancete(OrdLstBal, "0132"))
            ResultList.AddRange(GetContasBalancete(OrdLstBal, "0133"))
            ResultList.AddRange(GetContasBalancete(OrdLstBal, "015"))
            ResultList.AddRange(GetContasBalancete(OrdLstBal, "016"))
            ResultList.AddRange(GetContasBalancete(OrdLstBal, "018"))



            ResultList.AddRange(GetContasBalancete(OrdLstBal, "0231"))
            ResultList.AddRange(GetContasBalancete(OrdLstBal, "0232"))
            ResultList.AddRange(GetContasBalancete(OrdLstBal, "0233"))
            ResultList.AddRange(GetContasBalancete(OrdLstBal, "025"))
            ResultList.AddRange(GetContasBalancete(OrdLstBal, "026"))
            ResultList.AddRange(GetContasBalancete(OrdLstBal, "027"))
            ResultList.AddRange(GetContasBalancete(OrdLstBal, "029"))
            Return ResultList
        End Function

        ''' <summary>
        ''' Generates, checks and saves the closing entries for the accounts that settle each other.
        ''' It returns error messages, and an empty list means the entries were written. Both checks
        ''' run before anything is annulled or saved.
        ''' </summary>
        Public Function EncerraContasSaldamEntreSi(IdEscola As Integer, AnoEncerramento As Integer,
                                               DataMovimento As Date, PBar As Core.Shared.ProgressReporter,
                                               DataInicio As Date, DataFim As Date) As List(Of String)

            Dim Result As New List(Of String)


            ' PBar is optional. When it is Nothing, every progress call is skipped.
            If Not PBar Is Nothing Then
                PBar.SetMinMaxProgressBar(1, 3)
            End If


            Dim Cservice As New ContasEncerramentoOrcamentalService

            If Not PBar Is Nothing Then
                PBar.ReportProgress(1, "", "A processar lançamentos...")
            End If

            Dim LstLancamentosPOC = Cservice.ProcessaLancamentosContaSaldam(IdEscola, AnoEncerramento,
                                                                            DataMovimento, DataInicio, DataFim)

            ' Both totals are rounded to two decimals before comparing. This way, sums such as
            ' 1000.0000001 and 999.9999999 both become 1000.00 and pass.
            Dim SomaDebito = UtilService.Arredonda(LstLancamentosPOC.Sum(Function(x) x._ValorDebito), 2)
            Dim SomaCredito = UtilService.Arredonda(LstLancamentosPOC.Sum(Function(x) x._ValorCredito), 2)

            ' On an imbalance, nothing is annulled or saved. Progress is still driven to 3 so the
            ' bar completes.
            If SomaDebito <> SomaCredito Then

                Result.Add($"O total débito {SomaDebito} está diferente do total crédito {SomaCredito} ")
                If Not PBar Is Nothing Then
                    PBar.ReportProgress(3, "", "")
                End If
                Return Result

            End If

            Dim ServVal = New ValidacaoService
            ' Each account code used in the entries is checked once against the closing year. Any
            ' codes returned are reported one per line, and the save is abandoned.
            Dim contasPoc = ServVal.CheckContasPocValidas(AnoEncerramento,
                                            LstLancamentosPOC.Select(Function(x) x._ContaPOC).Distinct().ToList)

            If contasPoc.Count > 0 Then
                Result.Add("Contas inválidas: " & String.Join(vbNewLine, contasPoc))

                If Not PBar Is Nothing Then
                    PBar.ReportProgress(3, "", "")
                End If
                Return Result

            End If
            Dim ContasPOCService As New ContasService
            If Not PBar Is Nothing Then
                PBar.ReportProgress(2, "", "A gravar lançamentos...")
            End If

            ' The earlier entries for the same school, year, movement date and period are annulled
            ' before the new list is saved. NomeParaLOG is passed to both calls.
            Cservice.AnulaLancamentosContasSaldam(IdEscola, AnoEncerramento,
                                                         DataMovimento, NomeParaLOG, DataInicio, DataFim)

            ContasPOCService.SaveLancamentoContasPOC(IdEscola, AnoEncerramento,
                                                 LstLancamentosPOC, True, NomeParaLOG, Nothing, Nothing)

            If Not PBar Is Nothing Then
                PBar.ReportProgress(3, "", "")
            End If

            Return Result

        End Function

        ''' <summary>
        ''' Builds the budget closing lines from accounts 014, 012, 022 and 024. It then adds a
        ''' single "081" line that offsets their net balance, so the returned lines balance.
        ''' </summary>
        Public Function GetContasOrcamento(IdEscola As Integer, AnoEncerramento As Integer,
                                               DataInicio As Date, DataFim As Date) As List(Of AberturaEncerramento.ContasSaldam)

            Dim ResultList As New List(Of AberturaEncerramento.ContasSaldam)

            Dim BalService As New MapaBalanceteService

            Dim AnoEconService As New AnoEconomicoConfService
            Dim AnoEconomico As Integer = AnoEconService.GetPKAnoEconomico(IdEscola, AnoEncerramento)
            Dim MesAberturaEncerramento As Integer = DTOContaGerenciaDados.DaMes13ParaBalancete(DataInicio)
            Dim IdBalancete As Integer = BalService.GetPKBalancete(IdEscola, AnoEconomico, MesAberturaEncerramento, DataInicio, DataFim)
            ' As in GetContasSaldamEntreSi, a missing trial balance returns an empty list, and no
            ' "081" line is added.
            If IdBalancete = 0 Then
                Return ResultList
            End If

            'contas do balancete
            Dim ListBal = BalService.GetBalancetePOC(IdBalancete, AnoEncerramento, True)

            Dim OrdLstBal = ListBal.FindAll(Function(x) (Left(x._ContaPoc, 2).IsIn("01", "02") And
                                                        (x._SaldoCredito <> 0 Or x._SaldoDebito <> 0)))

            ResultList.AddRange(GetContasBalancete(OrdLstBal, "014"))
            ResultList.AddRange(GetContasBalancete(OrdLstBal, "012"))

            ResultList.AddRange(GetContasBalancete(OrdLstBal, "022"))
            ResultList.AddRange(GetContasBalancete(OrdLstBal, "024"))


            ' Net is total closing debit minus total closing credit, rounded to two decimals.
            Dim SaldoOrc As Double = UtilService.Arredonda(ResultList.Sum(Function(x) x.Encerr_Deb - x.Encerr_Cred), 2)

            Dim LancSaldo As New AberturaEncerramento.ContasSaldam("081", 0, 0, 0, 0)
            ' For example, closing debits of 500 and credits of 300 give a net of 200, which goes
            ' to credit and leaves 500 against 500. A net of -50 puts 50 on debit. A net of
            ' exactly 0 falls to the Else branch and adds an "081" line of zeros.
            If SaldoOrc > 0 Then
                LancSaldo.Encerr_Cred = Math.Abs(SaldoOrc)
            Else
                LancSaldo.Encerr_Deb = Math.Abs(SaldoOrc)
            End If

            ResultList.Add(LancSaldo)

            Return ResultList
        End Function

        ''' <summary>
        ''' Follows the same progress and annul-then-save sequence as EncerraContasSaldamEntreSi. It
        ''' does no balance or account validation and returns nothing, so the entries from
        ''' ProcessaLancamentosOrcamento are saved as produced.
        ''' </summary>
        Public Sub EncerraOrcamento(IdEscola As Integer, AnoEncerramento As Integer,
                                               DataMovimento As Date, PBar As Core.Shared.ProgressReporter,
                                                    DataInicio As Date, DataFim As Date)


            If Not PBar Is Nothing Then
                PBar.SetMinMaxProgressBar(1, 3)
            End If


            Dim Cservice As New ContasEncerramentoOrcamentalService

            If Not PBar Is Nothing Then
                PBar.ReportProgress(1, "", "A processar lançamentos...")
            End If

            Dim LstLancamentosPOC = Cservice.ProcessaLancamentosOrcamento(IdEscola, AnoEncerramento,
                                                                          DataMovimento, DataInicio, DataFim)

            Dim ContasPOCService As New ContasService
            If Not PBar Is Nothing Then
                PBar.ReportProgress(2, "", "A gravar lançamentos...")
            End If

            ' The annulment runs before the save, so the new entries are written after the earlier
            ' closing entries for this period are annulled.
            Cservice.AnulaLancamentosOrcamentoEncerramento(IdEscola, AnoEncerramento,
                                                         DataMovimento, NomeParaLOG, DataInicio, DataFim)
            ContasPOCService.SaveLancamentoContasPOC(IdEscola, AnoEncerramento,
                                                 LstLancamentosPOC, True, NomeParaLOG, Nothing, Nothing)
            If Not PBar Is Nothing Then
                PBar.ReportProgress(3, "", "")
            End If

        End Sub


    End Class
End Namespace
