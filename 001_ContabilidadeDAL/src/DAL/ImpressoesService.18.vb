' Builds two accounting report datasets from ledger postings. ImprimirAtivosNaoCorrentes reads the
' accounts and postings under prefixes 43 and 44 and totals them per account into initial balance,
' reinforcements and regularizations. It offsets those totals with the balances of the 438/448
' accounts and returns rows sorted by code, with parent header rows inserted. ImprimirPOCE_A08
' runs a grouped SQL query over the posting table for prefixes 91, 94, 95, 96 and 99. It spreads
' the totals into columns by the last digit of each account code. Amounts are rounded to two
' decimals with Arredonda, and the two methods share no state.
Imports ContabilidadeDAL.DAL
Imports ContabilidadeDAL.DAL.UtilService
Imports ContabilidadeDAL.DALDTOs
Imports CsvHelper
Imports DocumentFormat.OpenXml.Wordprocessing
Imports i9.Services.i9.SSS
Imports TribunalContasModels
Imports MilaLia.Core.SQL
Imports MilaLia.Core.Extensions.Data
Imports DocumentFormat.OpenXml.Spreadsheet
Imports MilaLia.Core.Extensions.Collections.Lists

Namespace DAL
Partial Public Class ImpressoesService

    ''' <summary>
    ''' Only postings whose month is at most Mes are counted; the year is fixed by AnoEconomico.
    ''' Each row keeps the rule SaldoFinal = SaldoInicial + Reforcos - Regularizacoes.
    ''' </summary>
    Public Function ImprimirAtivosNaoCorrentes(ByVal IDEscola As Integer, ByVal AnoEconomico As Integer, ByVal Mes As Integer) As List(Of DTOAmortizacoesProvisoes)
        Dim objContasNew As New ContasService()
        Dim Contas = objContasNew.GetContas(AnoEconomico, IDEscola, 1, "4", False).Values.ToList().FindAll(Function(x) (New List(Of String) From {"43", "44"}).Contains(Left(x._CodigoConta, 2)))
        ' Contas now holds only the main accounts under 43 and 44, so dicContas names only those.
        ' Each posting account that reaches the indexer further down must appear here, or the
        ' lookup throws.
        Contas.RemoveAll(Function(x) (New List(Of String) From {"438", "448", "439", "449"}).Contains(Left(x._CodigoConta, 3)))
        Dim dicContas As Dictionary(Of String, String) = Contas.ToDictionary(Function(x) x._CodigoConta, Function(y) y._DescricaoConta)
        Dim Lancamentos = objContasNew.GetLancamentoContaPOC(IDEscola, AnoEconomico, "4", 1)
        Dim LancamentosContas43 As List(Of DTOLancamentoContaPOC) = Lancamentos.FindAll(Function(x) (New List(Of String) From {"43", "44"}).Contains(Left(x._ContaPOC, 2)))
        LancamentosContas43 = ContasService.GetLancamentosSemAnulacoes(LancamentosContas43).FindAll(Function(x) x._DataLancamento.Month <= Mes)
        ' Drops any suffix after '#', so that "4321#7" becomes "4321". The per-account
        ' dictionaries below key on the bare code, so this has to run first. It changes the
        ' posting objects themselves.
        For Each item In LancamentosContas43
            Dim conta As String() = item._ContaPOC.Split("#"c)
            item._ContaPOC = conta(0)
        Next

        Dim LancamentosSemReav As List(Of DTOLancamentoContaPOC) = LancamentosContas43.FindAll(Function(x) Not (New List(Of String) From {"438", "448", "439", "449"}).Contains(Left(x._ContaPOC, 3)))
        Dim LancamentosReav As List(Of DTOLancamentoContaPOC) = LancamentosContas43.FindAll(Function(x) (New List(Of String) From {"438", "448"}).Contains(Left(x._ContaPOC, 3)))
        Dim LCPOC_Iniciais As List(Of DTOLancamentoContaPOC) = LancamentosReav.FindAll(Function(x) (New List(Of String) From {OrigemLancamento.SALDOSINICIASV2.NomeReduzido, OrigemLancamento.SALDOSINICIAS.NomeReduzido}).Contains(x._CodigoTipoLancamento))
        ' Takes ABATEBENS postings from all 43/44 accounts, main accounts included. This is why
        ' the loop further down looks up this dictionary under both the account's own code and its
        ' counterpart.
        Dim LancamentosReforcos As List(Of DTOLancamentoContaPOC) = LancamentosContas43.FindAll(Function(x) x._CodigoTipoLancamento = OrigemLancamento.ABATEBENS.NomeReduzido)
        Dim LancamentosAbates As List(Of DTOLancamentoContaPOC) = LancamentosReav.FindAll(Function(x) x._CodigoTipoLancamento = OrigemLancamento.REGMANUAL.NomeReduzido)

        ' Sums credit minus debit per account, which is the opposite sign to the debit minus
        ' credit used for main accounts. For example, credit 500 with debit 200 gives 300, and a
        ' second posting of credit 50 makes it 350.
        Dim DICSaldoIniciaisReav As New Dictionary(Of String, Double)
        For Each rec In LCPOC_Iniciais
            Dim valor = Arredonda(rec._ValorCredito - rec._ValorDebito, 2)
            If Not DICSaldoIniciaisReav.ContainsKey(rec._ContaPOC) Then
                DICSaldoIniciaisReav.Add(rec._ContaPOC, valor)
            Else
                DICSaldoIniciaisReav(rec._ContaPOC) = Arredonda(DICSaldoIniciaisReav(rec._ContaPOC) + valor, 2)
            End If
        Next

        Dim DICSaldosReforcosReav As New Dictionary(Of String, Double)
        For Each rec In LancamentosReforcos
            Dim valor = Arredonda(rec._ValorCredito - rec._ValorDebito, 2)
            If Not DICSaldosReforcosReav.ContainsKey(rec._ContaPOC) Then
                DICSaldosReforcosReav.Add(rec._ContaPOC, valor)
            Else
                DICSaldosReforcosReav(rec._ContaPOC) = Arredonda(DICSaldosReforcosReav(rec._ContaPOC) + valor, 2)
            End If
        Next

        Dim DICSaldosAbatesReav As New Dictionary(Of String, Double)
        For Each rec In LancamentosAbates
            Dim valor = Arredonda(rec._ValorCredito - rec._ValorDebito, 2)
            If Not DICSaldosAbatesReav.ContainsKey(rec._ContaPOC) Then
                DICSaldosAbatesReav.Add(rec._ContaPOC, valor)
            Else
                DICSaldosAbatesReav(rec._ContaPOC) = Arredonda(DICSaldosAbatesReav(rec._ContaPOC) + valor, 2)
            End If
        Next

        Dim dicRubricasConversao As Dictionary(Of String, String) = AtivosFixosService.GetDicConversaoContas43(False)
        Dim DICAtivosNaoCorrentes As New Dictionary(Of String, DTOAmortizacoesProvisoes)
        Dim objInvNew As New SNCInventarioService
        ' These period amounts are applied once per account, only when its row is first created.
        Dim DicRegulMenos As Dictionary(Of String, Double) = objInvNew.GetDicContaAmortizacoesPeriodo(AnoEconomico, 1, Mes)
        For Each rec In LancamentosSemReav
            Dim Conta As String = rec._ContaPOC
            ' The first posting of an account creates its row. Origin types other than opening
            ' balances and the three acquisition-like types add no value, but they still create
            ' the row.
            If Not DICAtivosNaoCorrentes.ContainsKey(Conta) Then
                Dim ativonc As New DTOAmortizacoesProvisoes()
                ativonc.CodigoConta = Conta
                ativonc.DescricaoRubrica = dicContas(Conta)
                If DicRegulMenos.ContainsKey(Conta) Then ativonc.Regularizacoes = Arredonda(DicRegulMenos(Conta), 2)

                If IsIn(rec._CodigoTipoLancamento, New String() {OrigemLancamento.SALDOSINICIASV2.NomeReduzido, OrigemLancamento.SALDOSINICIAS.NomeReduzido}) Then
                    ativonc.SaldoInicial = Arredonda(rec._ValorDebito - rec._ValorCredito, 2)
                ElseIf IsIn(rec._CodigoTipoLancamento, New String() {OrigemLancamento.AQUISICAOBENS.NomeReduzido, OrigemLancamento.RDF.NomeReduzido, OrigemLancamento.REGMANUAL.NomeReduzido}) Then
                    ativonc.Reforcos = Arredonda(rec._ValorDebito - rec._ValorCredito, 2)
                Else
                End If

                ' Recomputed after every posting, so the row stays consistent even if no later
                ' posting arrives.
                ativonc.SaldoFinal = Arredonda(ativonc.SaldoInicial + ativonc.Reforcos - ativonc.Regularizacoes, 2)
                DICAtivosNaoCorrentes.Add(Conta, ativonc)
            Else
                Dim ativonc As DTOAmortizacoesProvisoes = DICAtivosNaoCorrentes(Conta)

                If IsIn(rec._CodigoTipoLancamento, New String() {OrigemLancamento.SALDOSINICIASV2.NomeReduzido, OrigemLancamento.SALDOSINICIAS.NomeReduzido}) Then
                    ativonc.SaldoInicial += (rec._ValorDebito - rec._ValorCredito)
                    ativonc.SaldoInicial = Arredonda(ativonc.SaldoInicial, 2)
                ElseIf IsIn(rec._CodigoTipoLancamento, New String() {OrigemLancamento.AQUISICAOBENS.NomeReduzido, OrigemLancamento.RDF.NomeReduzido, OrigemLancamento.REGMANUAL.NomeReduzido}) Then
                    ativonc.Reforcos += (rec._ValorDebito - rec._ValorCredito)
                    ativonc.Reforcos = Arredonda(ativonc.Reforcos, 2)
                Else
                End If

                ativonc.SaldoFinal = Arredonda(ativonc.SaldoInicial + ativonc.Reforcos - ativonc.Regularizacoes, 2)
            End If
        Next

        Dim listaFinal As New List(Of DTOAmortizacoesProvisoes)
        Dim ContasReduzidas As List(Of DTOContas) = Contas
        ' ContasReduzidas refers to the same list as Contas. Removing the _ContaAtiva accounts
        ' here also removes them from the parent lookup further down.
        ContasReduzidas.RemoveAll(Function(x) x._ContaAtiva)
        Dim AtivosNC As List(Of DTOAmortizacoesProvisoes) = DICAtivosNaoCorrentes.Values.ToList()
        For Each ativo In AtivosNC
            Dim conta As String = ativo.CodigoConta
            Dim contaSearch As String = conta
            ' Finds the counterpart account. It uses the conversion map when that map has the
            ' code; otherwise it inserts "8" after the first two digits, so "4321" becomes
            ' "43821".
            If dicRubricasConversao.ContainsKey(conta) Then contaSearch = dicRubricasConversao(conta) Else contaSearch = conta.Insert(2, "8")
            Dim foiModificado As Boolean = False
            If DICSaldoIniciaisReav.ContainsKey(contaSearch) Then
                ativo.SaldoInicial = Arredonda(ativo.SaldoInicial - DICSaldoIniciaisReav(contaSearch), 2)
                foiModificado = True
            End If
            ' Counts reinforcement balances from the account itself and from its counterpart. With
            ' {"4321": 100, "43821": 20}, account "4321" gains 120 in Regularizacoes.
            If DICSaldosReforcosReav.ContainsKey(conta) Then
                ativo.Regularizacoes = Arredonda(ativo.Regularizacoes + DICSaldosReforcosReav(conta), 2)
                foiModificado = True
            End If
            If DICSaldosReforcosReav.ContainsKey(contaSearch) Then
                ativo.Regularizacoes = Arredonda(ativo.Regularizacoes + DICSaldosReforcosReav(contaSearch), 2)
                foiModificado = True
            End If
            If DICSaldosAbatesReav.ContainsKey(contaSearch) Then
                ativo.Regularizacoes = Arredonda(ativo.Regularizacoes + DICSaldosAbatesReav(contaSearch), 2)
                foiModificado = True
            End If
            ' The final balance is recomputed only when an adjustment applied; otherwise the value
            ' set in the earlier loop still holds.
            If foiModificado Then ativo.SaldoFinal = Arredonda(ativo.SaldoInicial + ativo.Reforcos - ativo.Regularizacoes, 2)
        Next

        ' Drops rows for which TemValores returns False.
        AtivosNC.RemoveAll(Function(x) Not x.TemValores())

        ' Records each code already emitted, so that each parent header appears once even when
        ' many accounts share it.
        Dim control As New Dictionary(Of String, String)
        For Each rec In AtivosNC
            Dim conta As String = rec.CodigoConta
            ' A parent is any remaining account whose code begins this code. For "4321",
            ' that includes "43" and "432".
            Dim contasMae As List(Of DTOContas) = Contas.FindAll(Function(x) conta.StartsWith(x._CodigoConta, StringComparison.Ordinal))
            For Each contaM In contasMae
                If Not control.ContainsKey(contaM._CodigoConta) Then
                    ' Header rows carry zero amounts and the False flag.
                    listaFinal.Add(New DTOAmortizacoesProvisoes(contaM._CodigoConta, contaM._DescricaoConta, 0.0, 0.0, 0.0, 0.0, False))
                    control.Add(contaM._CodigoConta, "")
                End If
            Next
            ' The row is skipped when a header with the same code was added first. This happens
            ' when the account's own code is still in Contas, because it matches itself in the
            ' search above.
            If Not control.ContainsKey(conta) Then
                listaFinal.Add(rec)
                control.Add(conta, "")
            End If
        Next
        control = Nothing
        ' Sorting codes as strings puts each parent just before the codes it begins, so "43", then
        ' "432", then "4321".
        Return listaFinal.OrderBy(Function(x) x.CodigoConta).ToList()
    End Function

    ''' <summary>
    ''' Returns one row per prefix, in the order the prefixes are added to ContasDescricao. A prefix
    ''' with no postings still gets a row of zeros.
    ''' </summary>
    Public Function ImprimirPOCE_A08(ByVal DataInicio As Date, ByVal DataFim As Date) As DataTable
        Dim objUtil As New UtilService
        Dim DTFinal As New DataTable
        DTFinal.Columns.Add("Descricao", GetType(String))
        DTFinal.Columns.Add("PessoalDocente", GetType(Double))
        DTFinal.Columns.Add("PessoalNaoDocente", GetType(Double))
        DTFinal.Columns.Add("Funcionamento", GetType(Double))
        DTFinal.Columns.Add("Amortizacaoes", GetType(Double))
        DTFinal.Columns.Add("Outros", GetType(Double))
        DTFinal.Columns.Add("Total", GetType(Double))
        DTFinal.AcceptChanges()
        ' The table is picked from the year of DataInicio only, so a range that spans two years
        ' reads that year's table alone.
        Dim POC As TabMLancPoc = UtilsSNCService.GetTableNameLancamentosPOC(DataInicio.Year)
        Dim ContasReq As String = "('91', '94', '95', '96', '99')"
        Dim ContasDescricao As New Dictionary(Of String, String)
        ContasDescricao.Add("91", "Ensino .............................................................................................")
        ContasDescricao.Add("94", "Atividades auxiliares e de apoio aos utentes ...................................")
        ContasDescricao.Add("95", "Ação social escolar ..........................................................................")
        ContasDescricao.Add("96", "Custos de projetos e outras atividades .............................................")
        ContasDescricao.Add("99", "Custos não imputados ......................................................................")
        ' Groups by full account code and by the cancellation reference. Cancelling postings are
        ' therefore totalled apart from ordinary ones.
        Dim Sel As String = "SELECT LEFT(" & POC._NomeTabelaPCampos & "ContaPOC, 2) AS Prefixo, " & POC._NomeTabelaPCampos & "ContaPOC, SUM(" & POC._NomeTabelaPCampos & "ValorDebito) AS TotalDebito, SUM(" & POC._NomeTabelaPCampos & "ValorCredito) AS TotalCredito, " & POC._NomeTabelaPCampos & "AnulacaoDePK_LancamentoPOC "
        Sel &= "FROM " & POC._NomeTabela & " "
        Sel &= "WHERE " & objUtil.SQLIsBetween(POC._NomeTabelaPCampos & "DataLancamento", DataInicio.Date, DataFim.Date) & " AND (LEFT(" & POC._NomeTabelaPCampos & "ContaPOC, 2) IN " & ContasReq & ") "
        Sel &= "GROUP BY " & POC._NomeTabelaPCampos & "ContaPOC, " & POC._NomeTabelaPCampos & "AnulacaoDePK_LancamentoPOC "
        Dim DT As DataTable = Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, Sel, EmptyParam)
        For Each s In ContasDescricao.Keys
            Dim PD As Double = 0.0
            Dim PND As Double = 0.0
            Dim F As Double = 0.0
            Dim A As Double = 0.0
            Dim O As Double = 0.0
            Dim T As Double = 0.0
            For Each reg As Data.DataRow In DT.Select("Prefixo = '" & s & "'")
                Dim Conta As String = reg.Try(Of String)("ContaPOC", "")
                Dim Debito As Double = reg.Try(Of Double)("TotalDebito", 0.0)
                Dim Credito As Double = reg.Try(Of Double)("TotalCredito", 0.0)
                Dim PKAnulado As Integer = reg.Try(Of Integer)("AnulacaoDePK_LancamentoPOC", 0)
                ' The last character of the account code chooses the column.
                Dim CodigoClassificador As String = Microsoft.VisualBasic.Right(Conta, 1)
                Dim ValorFinal As Double = Debito
                ' A group that carries a cancellation reference counts as its credit made
                ' negative, instead of its debit. For example, credit 150 with a non-zero
                ' reference contributes -150.
                If PKAnulado <> 0 Then
                    ValorFinal = Credito * -1.0
                End If
                ' Classifiers other than 1 to 5 fall through and are left out of every column and
                ' of the total.
                Select Case CodigoClassificador
                    Case "1" 'Pessoal Docente
                        PD += ValorFinal
                    Case "2" 'Pessoal Não Docente
                        PND += ValorFinal
                    Case "3" 'Funcionamento
                        F += ValorFinal
                    Case "4" 'Amortizações
                        A += ValorFinal
                    Case "5" 'Outros
                        O += ValorFinal
                End Select
                ' T is the sum of the five columns after each row, so it never includes ignored
                ' classifiers.
                T = PD + PND + F + A + O
            Next

            DTFinal.Rows.Add(ContasDescricao(s), Arredonda(PD, 2), Arredonda(PND, 2), Arredonda(F, 2), Arredonda(A, 2), Arredonda(O, 2), Arredonda(T, 2))
        Next

        Return DTFinal
    End Function

End Class
End Namespace
