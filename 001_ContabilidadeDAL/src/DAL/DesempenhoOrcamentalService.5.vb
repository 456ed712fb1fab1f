' Builds the figures for a budget-performance report. It rolls child-row totals up into parent
' rows. It reads RAP balance-reposition guide sums per budget heading and financing source. It
' also adds up ledger entries per account into debit and credit values. Both readers run
' parameterised SQL for one school and one economic year, limit the results to a date range, and
' return ValoresConta items whose account DTO carries the heading and financing source. The totals
' routine changes the report rows in place and relies on DTODesempenhoOrcamental.SomaTotaisLinha
' for the summing.
Imports TribunalContasModels
Imports MilaLia.Core
Imports MilaLia.Core.Extensions
Imports MilaLia.Core.Extensions.Collections
Imports MilaLia.Core.Extensions.Data
Imports ContabilidadeDAL.DALDTOs

Namespace DAL
    Partial Public Class DesempenhoOrcamentalService

        ''' <summary>
        ''' Adds child totals into each main row by changing the rows already in the list; no new
        ''' list is built.
        ''' </summary>
        Private Sub AtualizaTotaisLinhasPrincipais(ByRef ListaDados As List(Of DTODesempenhoOrcamental), AnoEconomico As Integer)
            ' A main row needs a code because that code is used as the prefix for its children;
            ' main rows with an empty code get nothing here.
            Dim ListaLinhasPrincipais = ListaDados.FindAll(Function(x) x.LinhaPrincipal And x.Codigo <> "")
            ' Only non-main rows that have both a heading and a code can be children, so this pass
            ' never adds one main row into another.
            Dim ListaLinhasAAtualizar = ListaDados.FindAll(Function(x) x.Rubrica <> "" And x.Codigo <> "" And Not x.LinhaPrincipal)
            For Each LinhaPrincipal As DTODesempenhoOrcamental In ListaLinhasPrincipais
                ' A child matches when its code begins with the main row's code and its heading is
                ' the same. For example, main "D1" with heading "X" collects "D1.1" and "D1.2"
                ' under "X", but not "D1.1" under "Y".
                Dim ListaLinhasSecundarias = ListaLinhasAAtualizar.FindAll(Function(x) x.Codigo.StartsWith(LinhaPrincipal.Codigo) AndAlso x.Rubrica = LinhaPrincipal.Rubrica)
                ' Main rows without matching children are skipped instead of being summed against
                ' an empty list.
                If ListaLinhasSecundarias.Count = 0 Then
                    Continue For
                End If
                DTODesempenhoOrcamental.SomaTotaisLinha(LinhaPrincipal, ListaLinhasSecundarias)
            Next

            'Exceção dos valores da linha R5.1.1.2.2 e R5.1.1.2.3, que têm de aparecer na linha principal  R5.1.1
            If AnoEconomico >= 2018 Then
                ' From 2018, rows with an empty heading are rolled up by fixed codes. Each
                ' subtotal (R5.1.1, R9.1.1, D4.1.1) is computed before its parent (R5.1, R9.1,
                ' D4.1), because the parent sums the subtotal row; reversing the order would give
                ' the parent the older value.
                Dim LinhaR511 = ListaDados.Find(Function(x) x.Rubrica = "" AndAlso x.Codigo = "R5.1.1")
                If LinhaR511 IsNot Nothing Then
                    ' The prefix match also returns the R5.1.1 row itself, since its own code
                    ' starts with "R5.1.1".
                    Dim ListaLinhasX = ListaDados.FindAll(Function(x) x.Rubrica = "" AndAlso x.Codigo.StartsWith("R5.1.1"))
                    DTODesempenhoOrcamental.SomaTotaisLinha(LinhaR511, ListaLinhasX)
                End If
                Dim LinhaR511Principal = ListaDados.Find(Function(x) x.Rubrica = "" AndAlso x.Codigo = "R5.1")
                If LinhaR511Principal IsNot Nothing Then
                    ' The parent sums only its listed direct subtotals, so deeper rows reach R5.1
                    ' only through R5.1.1.
                    Dim ListaLinhasX = ListaDados.FindAll(Function(x) x.Rubrica = "" AndAlso x.Codigo.IsIn("R5.1.1", "R5.1.2", "R5.1.3"))
                    DTODesempenhoOrcamental.SomaTotaisLinha(LinhaR511Principal, ListaLinhasX)
                End If
                ' Same two-step roll-up, applied to the R9.1 family.
                Dim LinhaR911 = ListaDados.Find(Function(x) x.Rubrica = "" AndAlso x.Codigo = "R9.1.1")
                If LinhaR911 IsNot Nothing Then
                    Dim ListaLinhasX = ListaDados.FindAll(Function(x) x.Rubrica = "" AndAlso x.Codigo.StartsWith("R9.1.1"))
                    DTODesempenhoOrcamental.SomaTotaisLinha(LinhaR911, ListaLinhasX)
                End If
                Dim LinhaR91Principal = ListaDados.Find(Function(x) x.Rubrica = "" AndAlso x.Codigo = "R9.1")
                If LinhaR91Principal IsNot Nothing Then
                    Dim ListaLinhasX = ListaDados.FindAll(Function(x) x.Rubrica = "" AndAlso x.Codigo.IsIn("R9.1.1", "R9.1.2", "R9.1.3"))
                    DTODesempenhoOrcamental.SomaTotaisLinha(LinhaR91Principal, ListaLinhasX)
                End If

                Dim LinhaD411 = ListaDados.Find(Function(x) x.Rubrica = "" AndAlso x.Codigo = "D4.1.1")
                If LinhaD411 IsNot Nothing Then
                    Dim ListaLinhasX = ListaDados.FindAll(Function(x) x.Rubrica = "" AndAlso x.Codigo.StartsWith("D4.1.1"))
                    DTODesempenhoOrcamental.SomaTotaisLinha(LinhaD411, ListaLinhasX)
                End If
                ' Same pattern again, but D4.1 takes four direct subtotals instead of three.
                Dim LinhaD41Principal = ListaDados.Find(Function(x) x.Rubrica = "" AndAlso x.Codigo = "D4.1")
                If LinhaD41Principal IsNot Nothing Then
                    Dim ListaLinhasX = ListaDados.FindAll(Function(x) x.Rubrica = "" AndAlso x.Codigo.IsIn("D4.1.1", "D4.1.2", "D4.1.3", "D4.1.4"))
                    DTODesempenhoOrcamental.SomaTotaisLinha(LinhaD41Principal, ListaLinhasX)
                End If
            End If

        End Sub

        ''' <summary>
        ''' Returns summed RAP guide balances per heading and three-character financing source. The
        ''' sum is the debit and the credit is zero. From 2019 it returns an empty list without
        ''' querying.
        ''' </summary>
        Private Function GetValoresRubricasGuias_RAP(IdEscola As Integer, AnoEconomico As Integer, DataInicio As Date, DataFim As Date) As List(Of DTODesempenhoOrcamental.ValoresConta)
            Dim Lista As New List(Of DTODesempenhoOrcamental.ValoresConta)
            If AnoEconomico >= 2019 Then
                Return Lista
            End If

            ' Grouping uses the first three characters of the financing-source number, so sources
            ' that share those characters merge into one row.
            Dim sqlDataT = DALContab.DB.Select(
                    DALContab.G_GuiaRepSaldosDiscriminada.RubricaColumn.QualifiedName,
                     "LEFT(" & DALContab.D_FonteFinanciamento.NumFonteFinanciamentoColumn.QualifiedName & ",3) AS FF",
                    "SUM(" & DALContab.G_GuiaRepSaldosDiscriminada.SaldoColumn.QualifiedName & ") AS Valor") _
                    .From(DALContab.G_GuiaRepSaldos.Schema) _
                    .InnerJoin(DALContab.G_GuiaRepSaldosDiscriminada.FK_GuiaRepSaldosColumn, DALContab.G_GuiaRepSaldos.PK_GuiaRepSaldosColumn) _
                    .InnerJoin(DALContab.D_FonteFinanciamento.PK_FonteFinanciamentoColumn, DALContab.G_GuiaRepSaldos.FK_FonteFinanciamentoColumn) _
                    .BuildSqlStatement()
            ' WHERE and GROUP BY are appended as text, while school, year and dates go in as
            ' parameters.
            sqlDataT &= "WHERE " & DALContab.G_GuiaRepSaldos.AnoEconomicoColumn.QualifiedName & "=@AnoEconomico "
            sqlDataT &= "AND " & DALContab.G_GuiaRepSaldos.FK_EscolaColumn.QualifiedName & "=@IdEscola "
            ' Guides whose funds-request number is null or zero are kept; guides tied to a funds
            ' request are left out.
            sqlDataT &= "AND ISNULL(" & DALContab.G_GuiaRepSaldos.NReqFundosColumn.QualifiedName & ",0)=0 "
            sqlDataT &= "AND (" & DALContab.G_GuiaRepSaldos.TipoDeGuiaColumn.QualifiedName & " = 'RAP') "
            ' BETWEEN includes both DataInicio and DataFim.
            sqlDataT &= "AND " & DALContab.G_GuiaRepSaldos.DataDaGuiaColumn.QualifiedName & " BETWEEN @DataInicio AND @DataFim "

            sqlDataT &= "GROUP BY " & DALContab.G_GuiaRepSaldosDiscriminada.RubricaColumn.QualifiedName & ",LEFT(" & DALContab.D_FonteFinanciamento.NumFonteFinanciamentoColumn.QualifiedName & ",3)"
            Dim DataT = SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, sqlDataT,
                                  SQL.Parameter("AnoEconomico", AnoEconomico),
                                  SQL.Parameter("IdEscola", IdEscola),
                                  SQL.Parameter("DataInicio", DataInicio.ToSqlDate),
                                  SQL.Parameter("DataFim", DataFim.ToSqlDate))
            For Each r As DataRow In DataT.Rows
                ' Normalises the heading by removing dots and spaces and padding it with zeros to
                ' ten characters. For example, "02.01.05" becomes "0201050000", and an empty
                ' heading becomes ten zeros.
                Dim k As String = r.Try(DALContab.G_GuiaRepSaldosDiscriminada.Columns.Rubrica, "") _
                    .Replace(".", "").Replace(" ", "").PadRight(10, "0"c)
                ' Because of the zero padding, only headings that had ten or more characters after
                ' normalising can end in "9" and be skipped.
                If Right(k, 1) = "9" Then
                    Continue For
                End If
                ' Rebuilds the key as two digits, a dot, two digits, a dot and six digits, so
                ' "0201050000" becomes "02.01.050000". Characters past the tenth are dropped.
                k = k.Substring(0, 2) & "." & k.Substring(2, 2) & "." & k.Substring(4, 2) & k.Substring(6, 2) & k.Substring(8, 2)

                Dim ff As String = r.Try("FF", "0")
                Dim Valor = r.Try("Valor", 0.0)
                Lista.Add(New DTODesempenhoOrcamental.ValoresConta(Valor, 0, New DTOContas(0, "", "", True, False, k, "", ff, "", 0, "", "", "", False, "", False)))
            Next
            Return Lista
        End Function

        ''' <summary>
        ''' Adds up ledger entries for accounts that start with IniciaisConta, giving one
        ''' ValoresConta per account number without dots. It uses either only opening-balance
        ''' entries, or entries linked to a cofre sheet or of the reimbursement type. Only entries
        ''' dated from DataInicio to DataFim inclusive count.
        ''' </summary>
        Private Function GetValoresDesempenhoOrcamental(IdEscola As Integer, AnoEconomico As Integer, IniciaisConta As String, _
                                        ApenasSaldosIniciais As Boolean, DataInicio As Date, DataFim As Date) As List(Of DTODesempenhoOrcamental.ValoresConta)
            ' Maps each system account, written without dots, to the list of its account records
            ' for the year; one account may have several records.
            Dim DicContaDadosContaSistema = MapeadorPOC_Oficial.GetDicContaDadosConta(AnoEconomico)

            ' For 2018 and 2019, four "07" accounts are added to the mapper's dictionary when
            ' missing. Each gets one record whose financing source is its last three digits, so
            ' "0715121" gets "121".
            If AnoEconomico.IsIn(2018, 2019) AndAlso IniciaisConta = "07" Then
                For Each ContaX In {"0715121", "0715288", "0725121", "0725288"}
                    If Not DicContaDadosContaSistema.ContainsKey(ContaX) Then
                        Dim ListaX As New List(Of DTOContas)
                        ListaX.Add(New DTOContas(0, ContaX, "", True, False, "", "", Right(ContaX, 3), "", 0, "", "", "", False, "", False))
                        DicContaDadosContaSistema.Add(ContaX, ListaX)
                    End If
                Next
            End If

            ' The ledger table and its column prefix depend on the economic year.
            Dim TabelaLancamentos = UtilsSNCService.GetTableNameLancamentosPOC(AnoEconomico)
            Dim Lancamentos As String
            Lancamentos = "SELECT " & TabelaLancamentos._NomeTabelaPCampos & "PK_LancamentoPOC, " & TabelaLancamentos._NomeTabelaPCampos & "ContaPOC,"
            Lancamentos &= TabelaLancamentos._NomeTabelaPCampos & "ValorDebito,"
            Lancamentos &= TabelaLancamentos._NomeTabelaPCampos & "ValorCredito, "
            Lancamentos &= TabelaLancamentos._NomeTabelaPCampos & "AnulacaoDePK_LancamentoPOC, "
            Lancamentos &= TabelaLancamentos._NomeTabelaPCampos & "DataLancamento "
            Lancamentos &= "FROM " & TabelaLancamentos._NomeTabela & " "
            Lancamentos &= "WHERE " & TabelaLancamentos._NomeTabelaPCampos & "AnoEconomico =@AnoEconomico AND " & TabelaLancamentos._NomeTabelaPCampos & "FK_Escola =@IdEscola "
            ' The prefix length comes from IniciaisConta, so "07" compares the first two
            ' characters of ContaPOC.
            Lancamentos &= "AND LEFT(" & TabelaLancamentos._NomeTabelaPCampos & "ContaPOC," & IniciaisConta.Length & ") = @IniciaisConta "
            ' Opening balances are picked by entry type code. Otherwise only movements tied to a
            ' cofre sheet (regular or SASE), or reimbursement entries, count.
            If ApenasSaldosIniciais Then
                Lancamentos &= "AND " & TabelaLancamentos._NomeTabelaPCampos & "CodigoTipoLancamento = '" & OrigemLancamento.SALDOSINICIASV2.NomeReduzido & "' "
            Else
                Lancamentos &= "AND (" & TabelaLancamentos._NomeTabelaPCampos & "FK_FolhaCofre >0 OR " & TabelaLancamentos._NomeTabelaPCampos & "FK_FolhaCofreSASE >0 OR " & TabelaLancamentos._NomeTabelaPCampos & "CodigoTipoLancamento = '" & TipoEncerramentoAbertura.REEMBOLSOSRESTITUICOES.Codigo & "') "
            End If

            Dim DataT = SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, Lancamentos, _
                             SQL.Parameter("AnoEconomico", AnoEconomico),
                             SQL.Parameter("IdEscola", IdEscola),
                             SQL.Parameter("IniciaisConta", IniciaisConta))

            Dim sc As New ContasService
            ' Dates are not filtered in SQL. The rows become DTOs, pass through
            ' GetLancamentosSemAnulacoes, and only then is the inclusive date range applied.
            Dim LancsPOC = sc.BuildDTOLancamentoPOC_v2(New Dictionary(Of String, String), DataT)
            LancsPOC = ContasService.GetLancamentosSemAnulacoes(LancsPOC)
            LancsPOC = LancsPOC.FindAll(Function(x) (x._DataLancamento >= DataInicio) AndAlso (x._DataLancamento <= DataFim))
            ' The first entry of each account fixes its account data; later entries only add to
            ' its debit and credit.
            Dim DicContaDadosConta = New Dictionary(Of String, DTODesempenhoOrcamental.ValoresConta)
            Dim Lista = New List(Of DTODesempenhoOrcamental.ValoresConta)
            For Each Lanc In LancsPOC
                Dim Conta As String = Lanc._ContaPOC 'O valor original de LancamentoPOC / _ContaPOC, ex:"06#06.03.01.00.00_2014" (exemplo para o código 06)
                ' The key is the part before "#". For "06#06.03.01.00.00_2014" that is "06", and
                ' the part after "#" splits on "_" into two pieces, so TipoConta stays empty.
                Dim ContaSplit = Conta.Split("#"c)
                Dim ContaSemPontos = ContaSplit(0).Replace(".", "")

                Dim DadosContaConta As DTOContas
                If DicContaDadosContaSistema.ContainsKey(ContaSemPontos) Then
                    Dim ListaX = DicContaDadosContaSistema(ContaSemPontos)
                    ' An empty record list gets a placeholder holding only the account number, so
                    ' reading ListaX(0) below cannot fail.
                    If ListaX.Count = 0 Then
                        'Não é possível. Não existia conta e foi criada. Não existia a conta nos dados da Escola.
                        ListaX.Add(New DTOContas(0, ContaSemPontos, "", True, False, "", "", "", "", 0, "", "", "", False, "", False))
                    End If
                    Dim TipoConta = ""
                    If ContaSplit.Length > 1 Then
                        Dim ConSplit = ContaSplit(1).Split("_"c)
                        If ConSplit.Length > 2 Then
                            TipoConta = ConSplit(2)
                        End If
                    End If
                    DadosContaConta = ListaX(0)
                    If ListaX.Count > 1 Then
                        ' Before 2014, the record is chosen by the original account type taken
                        ' from ContaPOC, except when the first classification starts with "06" or
                        ' "10" or is blank. From 2014 on, 2014 included, it is chosen by the
                        ' entry's financing source.
                        If AnoEconomico < 2014 Then
                            'Vai buscar a conta de bens cujo TipoConta Original é o correto
                            If Not Left(DadosContaConta._Classificacao, 2).IsIn("06", "10", "") Then
                                Dim CtaX = ListaX.Find(Function(x) x._TipoContaOriginal = TipoConta)
                                If CtaX IsNot Nothing Then
                                    DadosContaConta = CtaX
                                End If
                            End If
                        Else
                            'Até 2014, continua o tipo de conta original anterior, mas, a partir de 2014, começa a ir buscar pela FF,
                            '   por ser a forma segura de as organizar pelo rubrica OE que tem de ser únicas.
                            Dim CtaX = ListaX.Find(Function(x) x._FonteFinanc = Lanc._FonteFinanc)
                            If CtaX IsNot Nothing Then
                                DadosContaConta = CtaX
                            End If
                        End If
                    Else
                        'Só existe para uma rubrica, por isso tenho de usar essa mesmo. Mesmo que não seja a correta.
                        DadosContaConta = ListaX(0)
                    End If
                Else
                    'Não existia a conta nos dados da Escola.
                    DadosContaConta = New DTOContas(0, ContaSemPontos, "", True, False, "", "", "", "", 0, "", "", "", False, "", False)
                End If

                ' Only the first entry of an account builds the stored record, so a different
                ' record matched for a later entry of that account is not used.
                If Not DicContaDadosConta.ContainsKey(ContaSemPontos) Then
                    ' Deep cloning keeps the edits below from changing the record held in the
                    ' account mapping.
                    Dim Dt As DTOContas = DadosContaConta.DeepClone
                    'Adiciona a FF de toda a conta
                    If Dt._FonteFinanc = FFService.GetFF_111(AnoEconomico, "") Then
                        ' When the financing source equals the FF_111 value for the year, these
                        ' classifications are swapped for their report equivalents; any other
                        ' classification stays as it is.
                        If DadosContaConta._Classificacao = "06.03.01.OD.00" Then
                            Dt._Classificacao = "06.02.03 0000"
                        ElseIf DadosContaConta._Classificacao = "10.03.01.00.00" OrElse DadosContaConta._Classificacao = "10.03.01.OD.00" Then
                            Dt._Classificacao = "11.02.00 C000"
                        End If
                    End If
                    ' The source is cut to three characters only after the FF_111 comparison,
                    ' matching the three-character FF from the RAP reader.
                    If Dt._FonteFinanc.Length > 3 Then
                        Dt._FonteFinanc = Left(Dt._FonteFinanc, 3)
                    End If
                    DicContaDadosConta.Add(ContaSemPontos, New DTODesempenhoOrcamental.ValoresConta(Lanc._ValorDebito, Lanc._ValorCredito, Dt))
                Else
                    Dim Dt = DicContaDadosConta(ContaSemPontos)
                    ' Later entries are added with the sum rounded to two decimals after each
                    ' addition, while the first entry's values are stored unrounded.
                    Dt.ValorDebito = UtilService.Arredonda((Dt.ValorDebito + Lanc._ValorDebito), 2)
                    Dt.ValorCredito = UtilService.Arredonda((Dt.ValorCredito + Lanc._ValorCredito), 2)
                End If
            Next

            ' Returns one item per distinct account key, in no applied order.
            Return DicContaDadosConta.Values.ToList
        End Function

    End Class

End Namespace
