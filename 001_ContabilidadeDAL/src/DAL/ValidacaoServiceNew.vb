' Runs data-consistency checks on a school's accounting ledger and returns lists of findings. One
' entry point loops over the validator types, passes each one to ValidacaoService, and turns
' flagged results or exceptions into message records. The other functions each query the
' year-specific POC entries table named by UtilsSNCService. They compare its rows against
' cofre-sheet balances, expected fund-source digits or encumbrance classifications. For economic
' years from 2018 on, the two fund-source checks hand the work to SNCValidacoesService, and no
' state is kept between calls.
Imports ContabilidadeDAL.DALDTOs
Imports System.Data.SqlClient
Imports MilaLia.Core
Imports MilaLia.Core.Extensions.Data
Imports InovarDal

Namespace DAL
    Partial Public Class ValidacaoServiceNew

        ''' <summary>
        ''' Runs every validator type in turn and adds one message per type whose results include a
        ''' flagged row. A closing "Final" entry is always appended, so the returned list is never
        ''' empty. A validator that throws does not stop the loop: its exception text becomes the
        ''' message for that type.
        ''' </summary>
        Public Function GetListaValidacaoDadosPOC(ByVal NifEscola As String, ByVal NomeEscola As String, ByVal Versao As String, ByVal IDEscola As Integer, ByVal Ano As Integer, ByVal LogUtilizador As String, ByVal EndPointCibe As String, ByVal UsaAse As Boolean, ByVal MesFinal As Integer, ByVal UtilizadorInovar As Boolean, ByVal TemInovarAlunos As Boolean, ByVal TemInovarProfissional As Boolean, ByVal TemInovarRecorrente As Boolean, ByVal TemEFA As Boolean, ByVal Data As DateTime, ByVal NomeUrl As String) As List(Of InfoErrosValidacao)
            Dim Errors As New List(Of DTOValidadorPOC)
            Dim NomeFinal As String = ""
            ' For a past year the whole year is validated, whatever end month was requested; for
            ' the current or a later year MesFinal is used as passed.
            If Ano < Date.Today.Year Then MesFinal = 12

            Dim ValidaSrv As New ValidacaoService
            ' Counts the enum members. The loop below casts each integer from 0 up to this count
            ' minus one to TipoErroValidacao and passes it to RunValidadorPOC.
            Dim qTiposErro As Integer = System.Enum.GetValues(GetType(TipoErroValidacao)).Length
            Dim LstMessages As New List(Of InfoErrosValidacao)

            For iErro As Integer = 0 To qTiposErro - 1
                ' Errors collects every row returned so far, flagged or not. A type is skipped
                ' when an earlier validator already returned rows of that type, so it does not run
                ' twice.
                If Errors.Exists(Function(x) x._TipoErro = CType(iErro, TipoErroValidacao)) Then Continue For
                NomeFinal = CType(iErro, TipoErroValidacao).ToString
                Dim MensagemErro As String = ""
                Try
                    Dim EnumProblema As TipoErroValidacao = CType(iErro, TipoErroValidacao)
                    Dim ValidacoesOK As List(Of DTOValidadorPOC) = ValidaSrv.RunValidadorPOC(IDEscola, Ano, LogUtilizador, EndPointCibe, UsaAse, EnumProblema, MesFinal, UtilizadorInovar, TemInovarAlunos, TemInovarProfissional, TemInovarRecorrente, TemEFA)
                    If ValidacoesOK.Count > 0 Then
                        Errors.AddRange(ValidacoesOK)
                        ' A message is added only when at least one returned row has _TemErro set.
                        ' Its text comes from the first returned row, which need not be the
                        ' flagged one.
                        If ValidacoesOK.Exists(Function(x) x._TemErro = True) Then
                            MensagemErro = ValidacoesOK.Item(0)._DescricaoErro
                            LstMessages.Add(New InfoErrosValidacao(NomeEscola, NifEscola, NomeFinal, MensagemErro, NomeUrl, Versao, Data))
                        End If

                    End If

                Catch ex As Exception
                    ' Catching here keeps the remaining validators running. The full exception
                    ' text, including the stack trace, is stored as the message under the current
                    ' type name.
                    LstMessages.Add(New InfoErrosValidacao(NomeEscola, NifEscola, NomeFinal, ex.ToString, NomeUrl, Versao, Data))
                End Try

            Next

            ' Appended after the loop, so the list ends with this entry even when no validator
            ' reported anything.
            LstMessages.Add(New InfoErrosValidacao(NomeEscola, NifEscola, "Final", "Todos os validadores foram corridos", NomeUrl, Versao, Data))

            Return LstMessages

        End Function

        Public Sub EnviarValidacaoDadosPOC(ByVal NifEscola As String, ByVal NomeEscola As String, ByVal Versao As String, ByVal IDEscola As Integer, ByVal Ano As Integer, ByVal LogUtilizador As String, ByVal EndPointCibe As String, ByVal UsaAse As Boolean, ByVal MesFinal As Integer, ByVal UtilizadorInovar As Boolean, ByVal TemInovarAlunos As Boolean, ByVal TemInovarProfissional As Boolean, ByVal TemInovarRecorrente As Boolean, ByVal TemEFA As Boolean, ByVal Data As DateTime, ByVal NomeUrl As String)

        End Sub


        ''' <summary>
        ''' For account group "11" or "12", compares the year-to-date ledger movement with the
        ''' cofre-sheet balance at each month end. It returns one row per month where the two do not
        ''' cancel out. Any other Conta value gives an empty list, although the query still runs.
        ''' </summary>
        Public Function Chek_DiferençasContaCorrenteConta_11_12(ByVal IDEscola As Integer, ByVal Conta As String, ByVal Ano As Integer) As List(Of DTOValidadorDifValorEncargosFolhaCofre)
            Dim ResultLst As New List(Of DTOValidadorDifValorEncargosFolhaCofre)

            Dim FCSrv As New FolhaCofreService
            Dim TabLancPOC As TabMLancPoc = UtilsSNCService.GetTableNameLancamentosPOC(Ano)

            ' Groups the year's entries by month of entry date and sums credit and debit, for
            ' accounts whose first two characters equal Conta. Annulment entries are excluded by
            ' the IS NULL test, together with the condition built by GetQuerySemAnulacoesLancPoc
            ' for the same account filter.
            Dim SQL As String = "SELECT MONTH(" & TabLancPOC._NomeTabelaPCampos & "DataLancamento) AS Mes, SUM(" & TabLancPOC._NomeTabelaPCampos & "ValorCredito) AS Credito, SUM(" & TabLancPOC._NomeTabelaPCampos & "ValorDebito) AS Debito  "
            SQL += "FROM " & TabLancPOC._NomeTabela & " "
            SQL += "WHERE  (" & TabLancPOC._NomeTabelaPCampos & "AnoEconomico = @Ano) AND (LEFT(" & TabLancPOC._NomeTabelaPCampos & "ContaPOC,2) = @Conta) "
            SQL += "AND (" & TabLancPOC._NomeTabelaPCampos & "AnulacaoDePK_LancamentoPOC IS NULL) AND " & UtilsSNCService.GetQuerySemAnulacoesLancPoc(Ano, "(LEFT(" & TabLancPOC._NomeTabelaPCampos & "ContaPOC,2) = @Conta)") & " "
            SQL += "GROUP BY MONTH(" & TabLancPOC._NomeTabelaPCampos & "DataLancamento) "

            Dim tbl As DataTable = MilaLia.Core.SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, SQL,
                    MilaLia.Core.SQL.Parameter("Ano", Ano),
                    MilaLia.Core.SQL.Parameter("Conta", Conta)
                )

            For i As Integer = 1 To 12 'cada mes
                ' Finds the last day of month i: the first day, plus one month, minus one day. For
                ' February 2024 this goes 1 Feb, then 1 Mar, then 29 Feb.
                Dim ultimoDia As Date = New DateTime(Ano, i, 1)
                ultimoDia = ultimoDia.AddMonths(1)
                ultimoDia = ultimoDia.AddDays(-1)
                ' The month-end date reaches GetSaldoAnteriorFolhaCofre as a short date string, so
                ' its format follows the current culture.
                Dim strdataInicio As String = ultimoDia.ToShortDateString
                Dim SaldosInicio As DTOFolhaCofre = FCSrv.GetSaldoAnteriorFolhaCofre(IDEscola, Ano, strdataInicio, True)
                Dim SomaContaCorrente As Double = 0
                Dim SomaContaConta As Double = 0
                ' The test Mes <= i makes both sums cumulative from January through month i. A
                ' month with no entries has no row and adds nothing, so it repeats the previous
                ' total.
                For Each row As DataRow In tbl.Select("Mes <= " & i.ToString & "")
                    SomaContaCorrente += row.Try("Credito", 0.0)
                    SomaContaConta += row.Try("Debito", 0.0)
                Next
                ' Debit minus credit, rounded to two decimals, is the net year-to-date movement
                ' checked against the cofre balance.
                Dim ValorDiferença As Double = UtilService.Arredonda(SomaContaConta - SomaContaCorrente, 2)

                Dim ValorViraDebito As Double = 0
                ' Both branches subtract the absolute difference from Escola_Debito. With balance
                ' 500, debits 800 and credits 300, the difference is 500 and the result is 0, so
                ' no row is added. With a difference of -200 the result is 300, and the month is
                ' reported.
                If Conta = "11" Then
                    'Diminuir o valor de DEBITO na Conta Corrente
                    If ValorDiferença < 0 Then ValorViraDebito = UtilService.Arredonda(SaldosInicio.Escola_Debito + ValorDiferença, 2) Else ValorViraDebito = UtilService.Arredonda(SaldosInicio.Escola_Debito - ValorDiferença, 2)
                    ' A zero result means balance and movement agree, so only nonzero months are
                    ' listed. The row carries the month name, the difference, the starting balance
                    ' and the computed value; the other fields are zero or empty.
                    If ValorViraDebito <> 0 Then
                        ResultLst.Add(New DTOValidadorDifValorEncargosFolhaCofre(0, 0, 0, UtilService.NomeDoMes(i), ValorDiferença, 0, "", 0, "", SaldosInicio.Escola_Debito, ValorViraDebito, ""))
                    End If
                ElseIf Conta = "12" Then
                    'Aumentar o valor de CREDITO na Conta Corrente
                    If ValorDiferença < 0 Then ValorViraDebito = UtilService.Arredonda(SaldosInicio.Caixa_Credito + ValorDiferença, 2) Else ValorViraDebito = UtilService.Arredonda(SaldosInicio.Caixa_Credito - ValorDiferença, 2)
                    If ValorViraDebito <> 0 Then
                        ResultLst.Add(New DTOValidadorDifValorEncargosFolhaCofre(0, 0, 0, UtilService.NomeDoMes(i), ValorDiferença, 0, "", 0, "", SaldosInicio.Caixa_Credito, ValorViraDebito, ""))
                    End If
                End If
            Next

            Return ResultLst

        End Function


        ''' <summary>
        ''' For years before 2018, lists RDFRELNEC entries on accounts starting 026 or 027 whose
        ''' fund-source code maps to an expected digit. An entry is listed when that digit differs
        ''' from the last digit of its account part. From 2018 on, SNCValidacoesService performs the
        ''' check.
        ''' </summary>
        Public Function Check_CompromissosComFFDiferenteContaPOC(ByVal IDEscola As Integer, ByVal AnoEconomico As Integer, ByVal DcContas As Dictionary(Of String, String)) As List(Of DTOLancamentoContaPOC)
            If AnoEconomico >= 2018 Then
                Return New SNCValidacoesService().Check_CompromissosComFFDiferenteConta(IDEscola, AnoEconomico, DcContas)
            Else
                Dim ResultLst As New List(Of DTOLancamentoContaPOC)

                Dim CSrvc As New ContasService
                Dim TabLancPOC As TabMLancPoc = UtilsSNCService.GetTableNameLancamentosPOC(AnoEconomico)
                ' Maps fund-source codes, bare or with the subclass suffix "019", to the expected
                ' digit. Dictionary.Add throws ArgumentException on a repeated key, so each
                ' FFService result for this year must differ from the others and from the literal
                ' keys.
                Dim DictExceções As New Dictionary(Of String, Integer) 'Chave: FF + SubClasse - Valor Esperado Terceiro Dígito Conta POC
                DictExceções.Add(FFService.GetFF_111(AnoEconomico, ""), 1)

                DictExceções.Add(FFService.GetFF_113(AnoEconomico, ""), 7)
                DictExceções.Add(FFService.GetFF_119(AnoEconomico, ""), 7)
                DictExceções.Add(FFService.GetFF_121(AnoEconomico, ""), 6)
                DictExceções.Add(FFService.GetFF_123(AnoEconomico, ""), 2)
                DictExceções.Add(FFService.GetFF_129(AnoEconomico, ""), 5)
                DictExceções.Add("242", 3)
                DictExceções.Add(FFService.GetFF_243(AnoEconomico, ""), 3)
                DictExceções.Add(FFService.GetFF_282(AnoEconomico, ""), 4)
                DictExceções.Add(FFService.GetFF_288(AnoEconomico, ""), 8)

                DictExceções.Add(FFService.GetFF_121(AnoEconomico, "019"), 6)
                DictExceções.Add(FFService.GetFF_123(AnoEconomico, "019"), 2)
                DictExceções.Add(FFService.GetFF_129(AnoEconomico, "019"), 5)
                DictExceções.Add("242019", 3)
                DictExceções.Add(FFService.GetFF_243(AnoEconomico, "019"), 3)
                DictExceções.Add(FFService.GetFF_288(AnoEconomico, "019"), 8)

                Dim SQL As String = "SELECT " & TabLancPOC._NomeTabela & ".*  "
                SQL += "FROM " & TabLancPOC._NomeTabela & "  "
                ' Only entries whose ContaPOC contains '#' are read, because the fund-source code
                ' is parsed from the text after it. Ordering by entry number keeps the result list
                ' in that order.
                SQL += "WHERE  (" & TabLancPOC._NomeTabelaPCampos & "AnoEconomico = @AnoEconomico) AND (" & TabLancPOC._NomeTabelaPCampos & "CodigoTipoLancamento = 'RDFRELNEC') AND (LEFT(" & TabLancPOC._NomeTabelaPCampos & "ContaPOC,3) IN ('026', '027')) AND (" & TabLancPOC._NomeTabelaPCampos & "ContaPOC LIKE '%#%') "
                SQL += "AND (" & TabLancPOC._NomeTabelaPCampos & "AnulacaoDePK_LancamentoPOC IS NULL)  "
                SQL += "ORDER BY " & TabLancPOC._NomeTabelaPCampos & "NumeroLancamento "

                Dim tbl As DataTable = MilaLia.Core.SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, SQL, MilaLia.Core.SQL.Parameter("AnoEconomico", AnoEconomico))

                tbl.UnNullify()
                UtilsSNCService.RemovePksAnulacoesFromDataTable(tbl, AnoEconomico, UtilsSNCService.TiposRegistosParaAnulacao.tipoReg_CodigoLancamento, "RDFRELNEC", "")

                For Each row As DataRow In tbl.Rows

                    Dim VersaoPoc As String
                    VersaoPoc = row.Try("ContaPOC", "")

                    'Verificar Contas que têm a que têm as FFs das DictExceções
                    Dim ArrayVersaoPoc As String() = Split(VersaoPoc.Replace(".", ""), "#")
                    ' An entry with nothing after '#' has fewer than two parts and is skipped.
                    If UBound(ArrayVersaoPoc) < 1 Then Continue For
                    ' Example: "026.1#242_5" loses its dots to become "0261#242_5" and splits into
                    ' "0261" and "242_5". The code is "242" and the found digit is "1"; the map
                    ' expects 3, so the entry is reported.
                    Dim TermoPesquisaFF As String = Split(ArrayVersaoPoc(1), "_")(0)
                    ' Empty or non-numeric codes are skipped before the map lookup.
                    If TermoPesquisaFF = "" OrElse Not IsNumeric(TermoPesquisaFF) Then Continue For
                    ' The value compared is the last character of the part before '#', not a fixed
                    ' position. It is the third digit only when that part has three characters
                    ' once the dots are removed.
                    Dim ValorEncontradoTerceiroDigitoContaPOC As String = Right(ArrayVersaoPoc(0), 1)
                    If ValorEncontradoTerceiroDigitoContaPOC = "" Then ValorEncontradoTerceiroDigitoContaPOC = "0"

                    ' Codes that are not in the map are not checked at all.
                    If Not DictExceções.ContainsKey(TermoPesquisaFF) Then Continue For
                    ' The expected digit is turned into text so it can be compared with the single
                    ' character taken from the account.
                    If CStr(DictExceções(TermoPesquisaFF)) <> ValorEncontradoTerceiroDigitoContaPOC Then

                        Dim newLinha As DTOLancamentoContaPOC
                        ' ContasService builds the reported row from the whole entry, using
                        ' DcContas.
                        newLinha = CSrvc.BuildDTOLancamentoPOC(DcContas, row)
                        ResultLst.Add(newLinha)

                        Continue For

                    End If
                    Continue For

                Next

                Return ResultLst
            End If
        End Function

        ''' <summary>
        ''' Performs the same check as Check_CompromissosComFFDiferenteContaPOC, with the same map
        ''' and the same parsing, but on RELNEC entries whose accounts start with 023 or 026. From
        ''' 2018 on, SNCValidacoesService performs it.
        ''' </summary>
        Public Function Check_RelNecessidadesComFFDiferenteContaPOC(ByVal IDEscola As Integer, ByVal AnoEconomico As Integer, ByVal DcContas As Dictionary(Of String, String)) As List(Of DTOLancamentoContaPOC)
            If AnoEconomico >= 2018 Then
                Return New SNCValidacoesService().Check_RelNecessidadesComFFDiferenteConta(IDEscola, AnoEconomico, DcContas)
            Else
                'TabLancPOC
                Dim TabLancPOC As TabMLancPoc = UtilsSNCService.GetTableNameLancamentosPOC(AnoEconomico)
                Dim ResultLst As New List(Of DTOLancamentoContaPOC)

                Dim CSrvc As New ContasService

                ' Keeping this map identical to the one in
                ' Check_CompromissosComFFDiferenteContaPOC keeps the two checks consistent. A
                ' repeated key makes Add throw.
                Dim DictExceções As New Dictionary(Of String, Integer) 'Chave: FF + SubClasse - Valor Esperado Terceiro Dígito Conta POC
                DictExceções.Add(FFService.GetFF_111(AnoEconomico, ""), 1)

                DictExceções.Add(FFService.GetFF_113(AnoEconomico, ""), 7)
                DictExceções.Add(FFService.GetFF_119(AnoEconomico, ""), 7)
                DictExceções.Add(FFService.GetFF_121(AnoEconomico, ""), 6)
                DictExceções.Add(FFService.GetFF_123(AnoEconomico, ""), 2)
                DictExceções.Add(FFService.GetFF_129(AnoEconomico, ""), 5)
                DictExceções.Add("242", 3)
                DictExceções.Add(FFService.GetFF_243(AnoEconomico, ""), 3)
                DictExceções.Add(FFService.GetFF_282(AnoEconomico, ""), 4)
                DictExceções.Add(FFService.GetFF_288(AnoEconomico, ""), 8)

                DictExceções.Add(FFService.GetFF_121(AnoEconomico, "019"), 6)
                DictExceções.Add(FFService.GetFF_123(AnoEconomico, "019"), 2)
                DictExceções.Add(FFService.GetFF_129(AnoEconomico, "019"), 5)
                DictExceções.Add("242019", 3)
                DictExceções.Add(FFService.GetFF_243(AnoEconomico, "019"), 3)
                DictExceções.Add(FFService.GetFF_288(AnoEconomico, "019"), 8)

                Dim SQL As String = "SELECT " & TabLancPOC._NomeTabela & ".*  "
                SQL += "FROM " & TabLancPOC._NomeTabela & "  "
                ' Only entries containing '#' are read, because the fund-source code follows it.
                SQL += "WHERE  (" & TabLancPOC._NomeTabelaPCampos & "AnoEconomico = @AnoEconomico) AND (" & TabLancPOC._NomeTabelaPCampos & "CodigoTipoLancamento = 'RELNEC') AND (LEFT(" & TabLancPOC._NomeTabelaPCampos & "ContaPOC,3) IN ('023', '026')) AND (" & TabLancPOC._NomeTabelaPCampos & "ContaPOC LIKE '%#%') "
                SQL += "AND (" & TabLancPOC._NomeTabelaPCampos & "AnulacaoDePK_LancamentoPOC IS NULL)  "
                SQL += "ORDER BY " & TabLancPOC._NomeTabelaPCampos & "NumeroLancamento "

                Dim tbl As DataTable = MilaLia.Core.SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, SQL, MilaLia.Core.SQL.Parameter("AnoEconomico", AnoEconomico))

                tbl.UnNullify()
                UtilsSNCService.RemovePksAnulacoesFromDataTable(tbl, AnoEconomico, UtilsSNCService.TiposRegistosParaAnulacao.tipoReg_CodigoLancamento, "RELNEC", "")

                For Each row As DataRow In tbl.Rows

                    Dim VersaoPoc As String
                    VersaoPoc = row.Try("ContaPOC", "")

                    'Verificar Contas que têm a que têm as FFs das DictExceções
                    Dim ArrayVersaoPoc As String() = Split(VersaoPoc.Replace(".", ""), "#")
                    ' Entries without text after '#' are skipped; the worked example in the
                    ' previous check applies here unchanged.
                    If UBound(ArrayVersaoPoc) < 1 Then Continue For
                    Dim TermoPesquisaFF As String = Split(ArrayVersaoPoc(1), "_")(0)
                    If TermoPesquisaFF = "" OrElse Not IsNumeric(TermoPesquisaFF) Then Continue For
                    Dim ValorEncontradoTerceiroDigitoContaPOC As String = Right(ArrayVersaoPoc(0), 1)
                    If ValorEncontradoTerceiroDigitoContaPOC = "" Then ValorEncontradoTerceiroDigitoContaPOC = "0"

                    If Not DictExceções.ContainsKey(TermoPesquisaFF) Then Continue For
                    If CStr(DictExceções(TermoPesquisaFF)) <> ValorEncontradoTerceiroDigitoContaPOC Then

                        Dim newLinha As DTOLancamentoContaPOC
                        newLinha = CSrvc.BuildDTOLancamentoPOC(DcContas, row)
                        ResultLst.Add(newLinha)

                        Continue For

                    End If
                    Continue For

                Next

                Return ResultLst
            End If

        End Function

        ''' <summary>
        ''' Lists RDF payment-authorisation entries whose economic classification, parsed from
        ''' ContaPOC, differs from the classification of the encumbrance they point to. The
        ''' encumbrance is looked up in the accounting database. When the entry has an ASE link and
        ''' UsaAse is set, the ASE database is used instead.
        ''' </summary>
        Public Function Check_EncargoAutorizPagamentoClassifEconDiferente(ByVal IdEscola As Integer, ByVal AnoEconomico As Integer, ByVal UsaAse As Boolean) As List(Of DTOValidadorDadosGerais)

            Dim Result As New List(Of DTOValidadorDadosGerais)

            Dim TabLancPOC As TabMLancPoc = UtilsSNCService.GetTableNameLancamentosPOC(AnoEconomico)
            ' Selects distinct RDFAUT credit entries of the year that are not themselves
            ' annulments. An entry is also left out when another RDFAUT entry of the same year
            ' names its primary key as annulled.
            Dim SQL As String = "SELECT DISTINCT " & TabLancPOC._NomeTabelaPCampos & "FK_Encargo, " & TabLancPOC._NomeTabelaPCampos & "FK_EncargoSASE, " & TabLancPOC._NomeTabelaPCampos & "ContaPOC, " & TabLancPOC._NomeTabelaPCampos & "NumeroLancamento "
            SQL += "FROM " & TabLancPOC._NomeTabela & " "
            SQL += "WHERE (" & TabLancPOC._NomeTabelaPCampos & "CodigoTipoLancamento = 'RDFAUT') AND (" & TabLancPOC._NomeTabelaPCampos & "ValorCredito <> 0) AND (" & TabLancPOC._NomeTabelaPCampos & "AnoEconomico = @AnoEconomico) AND (ISNULL(" & TabLancPOC._NomeTabelaPCampos & "AnulacaoDePK_LancamentoPOC, 0) = 0) "
            SQL += "AND (" & TabLancPOC._NomeTabelaPCampos & "PK_LancamentoPOC NOT IN (SELECT M1.AnulacaoDePK_LancamentoPOC "
            SQL += "FROM " & TabLancPOC._NomeTabela & " AS M1 "
            SQL += "WHERE (M1.CodigoTipoLancamento = 'RDFAUT') AND (M1.AnoEconomico = @AnoEconomico) AND (M1.AnulacaoDePK_LancamentoPOC > 0))) "

            Dim tbl As DataTable = MilaLia.Core.SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, SQL, MilaLia.Core.SQL.Parameter("AnoEconomico", AnoEconomico))

            ' Loads accounting encumbrances for this school and year that have a payment
            ' authorisation date, are not extra-budget, have an RDF number, a positive total and
            ' no ASE link. Each is joined to its classification, exposed as FKClassif and Classif
            ' for the lookups below.
            Dim ds As DataSet = DALContab.DB.Select(DALContab.M_Encargo.PK_EncargoColumn.QualifiedName, DALContab.M_Encargo.NumeroRDFColumn.QualifiedName, DALContab.M_Encargo.FK_ClassificacaoEconomicaColumn.QualifiedName & " AS FKClassif ", DALContab.D_ClassificacaoEconomica.ClassificacaoColumn.QualifiedName & " AS Classif ") _
                                        .From(DALContab.M_Encargo.Schema) _
                                        .InnerJoin(DALContab.D_ClassificacaoEconomica.PK_ClassificacaoEconomicaColumn, DALContab.M_Encargo.FK_ClassificacaoEconomicaColumn) _
                                        .Where(DALContab.M_Encargo.FK_EscolaColumn.QualifiedName).IsEqualTo(IdEscola) _
                                        .And(DALContab.M_Encargo.AnoEconomicoColumn.QualifiedName).IsEqualTo(AnoEconomico) _
                                        .And(DALContab.M_Encargo.Columns.DataAutorizacaoPagam).IsNotNull() _
                                        .And(DALContab.M_Encargo.ExtraOrcamentalColumn.QualifiedName).IsEqualTo(0) _
                                        .And(DALContab.M_Encargo.NumeroRDFColumn.QualifiedName).IsNotEqualTo(0) _
                                        .And(DALContab.M_Encargo.ValorTotalComIvaColumn.QualifiedName).IsGreaterThan(0) _
                                        .And(DALContab.M_Encargo.FK_EncargoSASEColumn.QualifiedName).IsEqualTo(0) _
                                        .OrderAsc(DALContab.M_Encargo.Columns.NumeroRDF) _
                                        .ExecuteDataSet()

            Dim dtSASE As New DataTable
            ' The ASE table is filled only when UsaAse is true; otherwise it stays empty. The ASE
            ' branch below also requires UsaAse, so it never searches the empty table.
            If UsaAse Then
                ' The SELECT and FROM come from the DALSASE query builder, while the WHERE and
                ' ORDER BY are appended as parameterised text. The query runs on the InovarAse
                ' connection.
                SQL = DALSASE.DB.Select(DALSASE.Encargo.Pk_EncargoColumn.QualifiedName, DALSASE.Encargo.NumeroRDFColumn.QualifiedName, DALSASE.Encargo.Fk_ClEconomicaColumn.QualifiedName & " AS FKClassif ", DALSASE.Encargo.ClEconomicaColumn.QualifiedName & " AS Classif") _
                                        .From(DALSASE.Encargo.Schema) _
                                        .BuildSqlStatement()
                SQL += "WHERE (" & DALSASE.Encargo.Columns.Fk_Escola & " = @IdEscola) AND (" & DALSASE.Encargo.Columns.AnoEconomico & " = @AnoEconomico) AND (" & DALSASE.Encargo.Columns.DataAutorizacaoPagam & " IS NOT NULL ) AND (ISNULL(" & DALSASE.Encargo.Columns.ExtraOrcamental & ",0) = 0) "
                SQL += "AND (" & DALSASE.Encargo.NumeroRDFColumn.QualifiedName & " <> 0) AND (" & DALSASE.Encargo.ValorTotalComIvaColumn.QualifiedName & " > 0) "
                SQL += "ORDER BY " & DALSASE.Encargo.NumeroRDFColumn.QualifiedName & " "

                dtSASE = MilaLia.Core.SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.InovarAse, SQL, MilaLia.Core.SQL.Parameter("IdEscola", IdEscola), MilaLia.Core.SQL.Parameter("AnoEconomico", AnoEconomico))

            End If

            ' Caches classification text by primary key for the whole call, so each
            ' D_ClassificacaoEconomica record is loaded at most once.
            Dim DcClEconomica As New Dictionary(Of Integer, String)
            For Each Row As DataRow In tbl.Rows

                Dim FkEncargoContab As Integer = Row.Try("FK_Encargo", 0)
                Dim FkEncargoSase As Integer = Row.Try("FK_EncargoSASE", 0)
                Dim ClassifEcon As String = ""
                Dim ContaPoc As String = Row.Try("ContaPOC", "")

                ' The entry's classification is the third '_'-separated token after '#', so
                ' "X#a_b_c" gives "c". With fewer tokens it stays "".
                Dim ArrayVersaoPoc As String() = Split(ContaPoc, "#")
                If UBound(ArrayVersaoPoc) >= 1 Then
                    Dim ArrayAux As String() = Split(ArrayVersaoPoc(1), "_")
                    If UBound(ArrayAux) >= 2 Then
                        ClassifEcon = ArrayAux(2)
                    End If
                End If

                'Escola Só
                If FkEncargoContab <> 0 And FkEncargoSase = 0 Then

                    ' An encumbrance missing from ds, for example one excluded by its filters,
                    ' produces no row.
                    Dim selectLstEnc As DataRow() = ds.Tables(0).Select("PK_Encargo = " & FkEncargoContab & "")
                    If selectLstEnc IsNot Nothing AndAlso Linq.Enumerable.Count(selectLstEnc) > 0 Then
                        Dim ClassifEconEnc As String = selectLstEnc(0).Try("Classif", "")
                        ' Eight-character classifications get a trailing "0" on both sides before
                        ' the nine-character comparison. For example, "02010201" becomes
                        ' "020102010" and then equals "020102010".
                        If Len(ClassifEconEnc) = 8 Then
                            ClassifEconEnc = ClassifEconEnc & "0"
                        End If
                        If Len(ClassifEcon) = 8 Then
                            ClassifEcon = ClassifEcon & "0"
                        End If

                        ' A mismatch on the first nine characters is confirmed against the
                        ' classification record before it is reported. When the encumbrance has no
                        ' classification key, the mismatch is reported directly.
                        If Left(ClassifEconEnc, 9) <> Left(ClassifEcon, 9) Then
                            Dim PkClassifEcon As Integer = selectLstEnc(0).Try("FKClassif", 0)
                            If PkClassifEcon <> 0 Then
                                If Not DcClEconomica.ContainsKey(PkClassifEcon) Then

                                    Dim dClEconomica As New DALContab.D_ClassificacaoEconomica(PkClassifEcon)
                                    ' The cached text joins Classificacao, Alinea and SubAlinea of
                                    ' the record.
                                    DcClEconomica.Add(PkClassifEcon, dClEconomica.Classificacao + dClEconomica.Alinea + dClEconomica.SubAlinea)

                                End If
                                ' Compares the full cached text, not only nine characters, with
                                ' the padded ClassifEcon.
                                If DcClEconomica(PkClassifEcon) <> ClassifEcon Then
                                    ' The row holds the accounting encumbrance key, the RDF number
                                    ' with its classification, and the source label together with
                                    ' the entry's ContaPOC.
                                    Dim newlinha As New DTOValidadorDadosGerais(FkEncargoContab, "RDF Nº " & selectLstEnc(0).Try("NumeroRDF", 0) & " (" & ClassifEconEnc & ")", "Contabilidade" & " (" & ContaPoc & ")")
                                    Result.Add(newlinha)
                                End If
                            Else
                                Dim newlinha As New DTOValidadorDadosGerais(FkEncargoContab, "RDF Nº " & selectLstEnc(0).Try("NumeroRDF", 0) & " (" & ClassifEconEnc & ")", "Contabilidade" & " (" & ContaPoc & ")")
                                Result.Add(newlinha)
                            End If

                        End If

                    End If

                ElseIf FkEncargoSase <> 0 AndAlso UsaAse Then

                    ' Same steps as the accounting branch, but the encumbrance comes from dtSASE
                    ' and the row is labelled "Sase". The classification record is still loaded
                    ' through DALContab and stored in the same cache, keyed by the ASE FKClassif
                    ' value.
                    Dim selectLstEnc As DataRow() = dtSASE.Select("PK_Encargo = " & FkEncargoSase & "")
                    If selectLstEnc IsNot Nothing AndAlso Linq.Enumerable.Count(selectLstEnc) > 0 Then
                        Dim ClassifEconEnc As String = selectLstEnc(0).Try("Classif", "")
                        If Len(ClassifEconEnc) = 8 Then
                            ClassifEconEnc = ClassifEconEnc & "0"
                        End If
                        If Len(ClassifEcon) = 8 Then
                            ClassifEcon = ClassifEcon & "0"
                        End If

                        If Left(ClassifEconEnc, 9) <> Left(ClassifEcon, 9) Then
                            Dim PkClassifEcon As Integer = selectLstEnc(0).Try("FKClassif", 0)
                            If PkClassifEcon <> 0 Then
                                If Not DcClEconomica.ContainsKey(PkClassifEcon) Then

                                    Dim dClEconomica As New DALContab.D_ClassificacaoEconomica(PkClassifEcon)
                                    DcClEconomica.Add(PkClassifEcon, dClEconomica.Classificacao + dClEconomica.Alinea + dClEconomica.SubAlinea)

                                End If
                                If DcClEconomica(PkClassifEcon) <> ClassifEcon Then
                                    ' Reports the ASE encumbrance key, so the caller can tell
                                    ' these rows apart from accounting ones only by the "Sase"
                                    ' label.
                                    Dim newlinha As New DTOValidadorDadosGerais(FkEncargoSase, "RDF Nº " & selectLstEnc(0).Try("NumeroRDF", 0) & " (" & ClassifEconEnc & ")", "Sase" & " (" & ContaPoc & ")")
                                    Result.Add(newlinha)
                                End If
                            Else
                                Dim newlinha As New DTOValidadorDadosGerais(FkEncargoSase, "RDF Nº " & selectLstEnc(0).Try("NumeroRDF", 0) & " (" & ClassifEconEnc & ")", "Sase" & " (" & ContaPoc & ")")
                                Result.Add(newlinha)
                            End If

                        End If

                    End If

                End If

            Next

            Return Result

        End Function


    End Class


End Namespace
