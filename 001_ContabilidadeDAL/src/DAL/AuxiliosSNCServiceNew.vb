' Adds missing pairs of ledger lines on accounts beginning with 07, moves personnel budget values
' off a wrong classification, and copies cost-centre analytics from closed commitments onto their
' reopened ones. Each "Get...Acrecentar_07" function reads a year's entries, drops annulled and
' annulling rows, skips entry numbers that already have a line on the target 07 accounts, and
' returns a dictionary keyed by entry number. The matching "Update..." sub reads that dictionary's
' tuples by position and writes one debit and one credit line per entry through
' InsereRegistoLancamento. A Get must therefore run before its Update, with the same year and
' tuple layout. The budget check and the analytics recovery each stand alone, using other services
' for annulment, commitments and analytics.
Imports ContabilidadeDAL.DALDTOs
Imports ContabilidadeDAL.DAL
Imports MilaLia.Core.SQL
Imports MilaLia.Core.Extensions.Data
Imports ContabilidadeDAL.SubSonicHelper
Imports ContabilidadeDAL.SubSonicHelper.ConnString
Imports System.Data.SqlClient
Imports MilaLia.Core.Extensions

Namespace DAL
   ''' <summary>
   ''' Has no fields; each method creates the service objects it needs, so an instance carries no
   ''' state between calls.
   ''' </summary>
   Public Class AuxiliosSNCServiceNew

#Region "GuiaRepSaldos - 07 - SNC-AP"

      ''' <summary>
      ''' For each entry number reached through a G_GuiaRepSaldos guide flagged GuiaRepSaldo = 1,
      ''' whose funding source is one of the four values from FFService for the year, and which has
      ''' no line yet on 07923, 0725121 or 0725288, returns a tuple of funding source, date, type
      ''' code, description, rubric suffix, amount and cash-sheet key.
      ''' UpdateLancamentosGuiaRepSaldosAcrecentar_07 reads these items by position, so their order
      ''' must not change.
      ''' </summary>
      Public Function GetLancamentosGuiaRepSaldosAcrecentar_07(Ano As Integer) As Dictionary(Of Integer, Tuple(Of String, Date, String, String, String, Double, Integer))
         Dim resultado As New Dictionary(Of Integer, Tuple(Of String, Date, String, String, String, Double, Integer))

         ' Years 2019 and 2020 read their own copies of the entry table, and every other year
         ' reads M_LancamentoPOC. The name is concatenated into the SQL because a table name
         ' cannot be a parameter.
         Dim Tabela As String = "M_LancamentoPOC"
         If Ano = 2019 Then
            Tabela = "M_LancamentoPOC_2019"
         End If
         If Ano = 2020 Then
            Tabela = "M_LancamentoPOC_2020"
         End If


         ' Entries are joined to the guide through the cash sheet's FK_FolhaCofreInicial and the
         ' guide's economic year. ISNULL turns a missing annulment link into 0, so the later
         ' Select filters compare numbers and never meet DBNull.
         Dim Sql As String = "SELECT D_FonteFinanciamento.NumFonteFinanciamento, " & Tabela & ".DataLancamento, " & Tabela & ".CodigoTipoLancamento, "
         Sql += Tabela & ".NumeroLancamento, " & Tabela & ".DescricaoLancamento, " & Tabela & ".ContaPOC, "
         Sql += Tabela & ".ValorDebito, " & Tabela & ".ValorCredito, " & Tabela & ".PK_LancamentoPOC, "
         Sql += "ISNULL(" & Tabela & ".AnulacaoDePK_LancamentoPOC, 0) AS AnulacaoDePK_LancamentoPOC, " & Tabela & ".FK_FolhaCofre  "
         Sql += "FROM G_GuiaRepSaldos INNER JOIN "
         Sql += "D_FonteFinanciamento ON G_GuiaRepSaldos.FK_FonteFinanciamento = D_FonteFinanciamento.PK_FonteFinanciamento INNER JOIN "
         Sql += "M_FolhaCofreGuia ON G_GuiaRepSaldos.PK_GuiaRepSaldos = M_FolhaCofreGuia.FK_Guia INNER JOIN "
         Sql += "M_FolhaCofre ON M_FolhaCofreGuia.FK_FolhaCofre = M_FolhaCofre.PK_FolhaCofre INNER JOIN "
         Sql += Tabela & " ON M_FolhaCofre.FK_FolhaCofreInicial = " & Tabela & ".FK_FolhaCofre AND G_GuiaRepSaldos.AnoEconomico = " & Tabela & ".AnoEconomico "
         ' The four funding-source values are put straight into the IN list. They come from
         ' FFService for this year, with an empty suffix and with "019", and the Update sub
         ' compares against the same four.
         Sql += "WHERE (M_FolhaCofreGuia.GuiaRepSaldo = 1) AND (D_FonteFinanciamento.AnoEconomico = @Ano) AND (D_FonteFinanciamento.NumFonteFinanciamento IN (" & FFService.GetFF_121(Ano, "") & ", " & FFService.GetFF_121(Ano, "019") & ", " & FFService.GetFF_288(Ano, "") & ", " & FFService.GetFF_288(Ano, "019") & ")) "
         Dim Tabelita As DataTable = Q(SubsonicProviderHelpers.Contabilidade, Sql, Parameter(Of Integer)("Ano", Ano))

         'remover DESANULAÇÕES
         Dim ListDesanulados As New List(Of DataRow)
         ' A row is dropped when another row names its PK in AnulacaoDePK_LancamentoPOC, which
         ' means it was annulled. The next loop also drops every row that annuls another. For
         ' example, row 50 plus row 51 with AnulacaoDePK_LancamentoPOC = 50 removes both rows.
         For Each linha As DataRow In Tabelita.Rows
            Dim NumeroLanc As Integer = linha.Try("PK_LancamentoPOC", 0)
            If Tabelita.Select("AnulacaoDePK_LancamentoPOC = " & NumeroLanc & "").Length > 0 Then
               ListDesanulados.Add(linha)
            End If
         Next
         'Apagar tb quem tem filhos 
         For Each Linha As DataRow In Tabelita.Select("AnulacaoDePK_LancamentoPOC > 0")
            ' The Contains check keeps each row in the list only once when it is both annulled and
            ' annulling.
            If Not ListDesanulados.Contains(Linha) Then ListDesanulados.Add(Linha)
         Next

         ' Rows are removed only after both scans, because changing Rows while a For Each walks it
         ' throws an exception.
         For Each Linha In ListDesanulados
            Tabelita.Rows.Remove(Linha)
         Next
         Tabelita.AcceptChanges()

         ' The sorted copy only supplies the distinct entry numbers in order. The per-entry scan
         ' below still selects from the unsorted table.
         Dim Tabela_ordenada As DataTable = Tabelita.Sort("NumeroLancamento", True).ToTable

         Dim ListaNumeroLancamentos As List(Of Integer) = Tabela_ordenada.Distinct("NumeroLancamento").ToList

         ' Each pass scans all rows of one entry number. The fields end up holding the values of
         ' the last row scanned. A row on one of the three 07 account prefixes stops the scan and
         ' marks the entry as already posted.
         For Each NumeroLanc As Integer In ListaNumeroLancamentos
            ' pesquisar nas linhas de uma guia
            Dim OK As Boolean = True

            Dim FF As String = "0"
            Dim ContaPOC As String = ""
            Dim Descricao As String = ""
            Dim Data As Date = Nothing
            Dim Valor As Double = 0
            Dim FKFolhaCofre As Integer = 0
            Dim CodigoTipoLancamento As String = ""

            For Each linha As DataRow In Tabelita.Select("NumeroLancamento = " & NumeroLanc & "")
               ContaPOC = linha.Try("ContaPOC", "")
               Descricao = linha.Try("DescricaoLancamento", "")
               Data = linha.Try("DataLancamento", New Date(1900, 1, 1)).Date
               ' A row's amount is its debit, or its credit when the debit is 0, so the sign of
               ' the movement is not kept.
               Valor = linha.Try("ValorDebito", 0.0)
               If Valor = 0 Then
                  Valor = linha.Try("ValorCredito", 0.0)
               End If
               FKFolhaCofre = linha.Try("FK_FolhaCofre", 0)
               FF = linha.Try("NumFonteFinanciamento", "0")
               CodigoTipoLancamento = linha.Try("CodigoTipoLancamento", "")

               ' From 2020 an account matches only when "#" directly follows the prefix. Before
               ' 2020 any account that starts with the prefix matches, including longer codes.
               If Ano >= 2020 Then
                  If ContaPOC.StartsWith("07923#") OrElse ContaPOC.StartsWith("0725121#") OrElse ContaPOC.StartsWith("0725288#") Then
                     OK = False
                     Exit For
                  End If
               Else
                  If ContaPOC.StartsWith("07923") OrElse ContaPOC.StartsWith("0725121") OrElse ContaPOC.StartsWith("0725288") Then
                     OK = False
                     Exit For
                  End If
               End If

            Next

            If OK Then
               ' The rubric is "#" plus the text between the first and second "#" of the last
               ' row's account. For example, "A#B_C#D" gives "#B_C". An account without "#" gives
               ' an empty rubric, and the new lines then use the bare prefixes.
               Dim _Partes = Split(ContaPOC, "#")
               Dim Rubrica As String = ""
               If UBound(_Partes) >= 1 Then
                  Rubrica = "#" & _Partes(1)
               End If

               ' Entry numbers come from a distinct list, so each key is added once.
               If Not resultado.ContainsKey(NumeroLanc) Then
                  resultado.Add(NumeroLanc, Tuple.Create(FF, Data.Date, CodigoTipoLancamento, Descricao, Rubrica, Valor, FKFolhaCofre))
               End If

            End If
         Next

         Return resultado

      End Function


      ''' <summary>
      ''' For each entry whose funding source is still one of the four FFService values, writes a
      ''' debit of the amount on 07923 plus rubric and an equal credit on 0725121 or 0725288 plus
      ''' rubric. Both lines reuse the original entry number and cash-sheet key, so a later Get call
      ''' finds them and skips the entry. The target table comes from the caller and is not derived
      ''' from Ano here.
      ''' </summary>
      Public Sub UpdateLancamentosGuiaRepSaldosAcrecentar_07(Tabela As String, Ano As Integer, L As Dictionary(Of Integer, Tuple(Of String, Date, String, String, String, Double, Integer)), UtilizadorLOG As String)
         For Each Lanc As Integer In L.Keys
            Dim _Value1 As Tuple(Of String, Date, String, String, String, Double, Integer) = L.Item(Lanc)
            Dim FF As String = _Value1.Item1
            Dim Data As Date = _Value1.Item2.Date
            ' Item3 holds the entry type code despite this variable's name. It is passed into
            ' InsereRegistoLancamento's type-code parameter, while Item4 becomes the description.
            Dim DescricaoLancamento As String = _Value1.Item3
            Dim Descricao As String = _Value1.Item4
            Dim Rubrica As String = _Value1.Item5
            Dim Valor As Double = _Value1.Item6
            Dim FK_Folha As Integer = _Value1.Item7


            ' The Case list matches any one of the four values. An entry with any other funding
            ' source writes nothing.
            Select Case _Value1.Item1
               Case FFService.GetFF_121(Ano, ""), FFService.GetFF_121(Ano, "019"), FFService.GetFF_288(Ano, ""), FFService.GetFF_288(Ano, "019")
                  Dim Conta_7923_A As String = "07923" & Rubrica
                  InsereRegistoLancamento(Tabela, Ano, Lanc, DescricaoLancamento, Data, Descricao, Conta_7923_A, Valor, 0, FK_Folha, 0, UtilizadorLOG)

                  Dim Conta_0725_A_D As String = "0725121"
                  ' The 0725121 account is chosen only when the source starts with the no-suffix
                  ' 121 value. Every other matching source, including both "019" values, gets
                  ' 0725288 unless it shares that prefix.
                  If FF.StartsWith(FFService.GetFF_121(Ano, "")) Then
                     Conta_0725_A_D = "0725121"
                  Else
                     Conta_0725_A_D = "0725288"
                  End If
                  Conta_0725_A_D += Rubrica
                  InsereRegistoLancamento(Tabela, Ano, Lanc, DescricaoLancamento, Data, Descricao, Conta_0725_A_D, 0, Valor, FK_Folha, 0, UtilizadorLOG)

            End Select
         Next
      End Sub

#End Region

#Region "ReqFMaterial - 07 - SNC-AP"


      ''' <summary>
      ''' Picks FCREQMATE entries with non-zero cash-sheet and material-requisition keys and an
      ''' account containing ".160103". It returns the same tuple shape as the guide variant, except
      ''' that the amount is summed from "0152" lines and the last item is the text
      ''' "cashSheet##requisition".
      ''' </summary>
      Public Function GetLancamentosReqMaterialAcrecentar_07(Ano As Integer) As Dictionary(Of Integer, Tuple(Of String, Date, String, String, String, Double, String))
         Dim resultado As New Dictionary(Of Integer, Tuple(Of String, Date, String, String, String, Double, String))

         Dim Tabela As String = "M_LancamentoPOC"
         If Ano = 2019 Then
            Tabela = "M_LancamentoPOC_2019"
         End If
         If Ano = 2020 Then
            Tabela = "M_LancamentoPOC_2020"
         End If


         'Pesquisar Lancamentos de Requisição de Material
         Dim Sql As String = "SELECT " & Tabela & ".DataLancamento, " & Tabela & ".CodigoTipoLancamento, "
         Sql += Tabela & ".NumeroLancamento, " & Tabela & ".DescricaoLancamento, " & Tabela & ".ContaPOC, "
         Sql += Tabela & ".ValorDebito, " & Tabela & ".ValorCredito, " & Tabela & ".PK_LancamentoPOC, "
         Sql += "ISNULL(" & Tabela & ".AnulacaoDePK_LancamentoPOC, 0) AS AnulacaoDePK_LancamentoPOC, " & Tabela & ".FK_FolhaCofre, " & Tabela & ".FK_ReqFundosMaterial  "
         Sql += "FROM " & Tabela & " "
         Sql += "WHERE (" & Tabela & ".AnoEconomico = @Ano) AND (" & Tabela & ".CodigoTipoLancamento = 'FCREQMATE') AND (" & Tabela & ".FK_FolhaCofre <> 0) AND (" & Tabela & ".FK_ReqFundosMaterial <> 0) AND (" & Tabela & ".ContaPoc Like '%.160103%') "

         Dim Tabelita As DataTable = Q(SubsonicProviderHelpers.Contabilidade, Sql, Parameter(Of Integer)("Ano", Ano))

         ' Returning early keeps BuildIN from being called with an empty requisition list.
         If Tabelita.Rows.Count = 0 Then
            Return resultado
         End If

         ' The second query loads every row of those requisitions for the year, of any type. These
         ' rows are used only to check whether a 07 line already exists for the same requisition
         ' and entry.
         Dim _List As List(Of Integer) = Tabelita.Distinct("FK_ReqFundosMaterial").ToList

         'Pesquisar Lancamentos de Requisição de Material
         Sql = "SELECT " & Tabela & ".ContaPOC, " & Tabela & ".FK_ReqFundosMaterial, " & Tabela & ".NumeroLancamento "
         Sql += "FROM " & Tabela & " "
         Sql += "WHERE (" & Tabela & ".AnoEconomico = @Ano) AND (" & Tabela & ".FK_ReqFundosMaterial IN " & UtilService.BuildIN(_List, "") & ") "

         Dim allValues As DataTable = Q(SubsonicProviderHelpers.Contabilidade, Sql, Parameter(Of Integer)("Ano", Ano))

         'remover DESANULAÇÕES
         Dim ListDesanulados As New List(Of DataRow)
         For Each linha As DataRow In Tabelita.Rows
            Dim NumeroLanc As Integer = linha.Try("PK_LancamentoPOC", 0)
            If Tabelita.Select("AnulacaoDePK_LancamentoPOC = " & NumeroLanc & "").Length > 0 Then
               ListDesanulados.Add(linha)
            End If
         Next
         'Apagar tb quem tem filhos 
         For Each Linha As DataRow In Tabelita.Select("AnulacaoDePK_LancamentoPOC > 0")
            If Not ListDesanulados.Contains(Linha) Then ListDesanulados.Add(Linha)
         Next

         For Each Linha In ListDesanulados
            Tabelita.Rows.Remove(Linha)
         Next
         Tabelita.AcceptChanges()

         Dim Tabela_ordenada As DataTable = Tabelita.Sort("NumeroLancamento", True).ToTable

         Dim ListaNumeroLancamentos As List(Of Integer) = Tabela_ordenada.Distinct("NumeroLancamento").ToList

         For Each NumeroLanc As Integer In ListaNumeroLancamentos
            ' pesquisar nas linhas de uma guia
            Dim OK As Boolean = True

            Dim ContaPOC As String = ""
            Dim Descricao As String = ""
            Dim Data As Date = Nothing
            Dim CodigoTipoLancamento As String = ""
            Dim Valor As Double = 0
            Dim FKFolhaCofre As Integer = 0
            Dim FKReqFundosMaterial As Integer = 0

            For Each linha As DataRow In Tabelita.Select("NumeroLancamento = " & NumeroLanc & "")
               ContaPOC = linha.Try("ContaPOC", "")
               Descricao = linha.Try("DescricaoLancamento", "")
               Data = linha.Try("DataLancamento", New Date(1900, 1, 1)).Date
               Dim Valor_AUX As Double = 0
               ' The amount is summed over all "0152" lines of the whole entry, taking each line's
               ' debit or else its credit. For example, a debit of 100 and a credit of 40 on two
               ' "0152" lines give 140, not 60. The same sum is recomputed for every outer row.
               For Each LancRequisicao As DataRow In Tabelita.Select("NumeroLancamento = " & NumeroLanc & "")
                  Dim Conta As String = LancRequisicao.Try("ContaPOC", "")
                  If Conta.StartsWith("0152") Then
                     If LancRequisicao.Try("ValorDebito", 0.0) <> 0 Then
                        Valor_AUX += LancRequisicao.Try("ValorDebito", 0.0)
                     Else
                        Valor_AUX += LancRequisicao.Try("ValorCredito", 0.0)
                     End If
                  End If
               Next
               Valor = Valor_AUX
               FKFolhaCofre = linha.Try("FK_FolhaCofre", 0)
               FKReqFundosMaterial = linha.Try("FK_ReqFundosMaterial", 0)
               CodigoTipoLancamento = linha.Try("CodigoTipoLancamento", "")

               If Ano >= 2020 Then
                  If ContaPOC.StartsWith("07913#") OrElse ContaPOC.StartsWith("0715288#") OrElse ContaPOC.StartsWith("0715121#") Then
                     OK = False
                     Exit For
                  End If
               Else
                  If ContaPOC.StartsWith("07913") OrElse ContaPOC.StartsWith("0715288") OrElse ContaPOC.StartsWith("0715121") Then
                     OK = False
                     Exit For
                  End If

               End If

               ' Lines already written under the same requisition and entry number also count,
               ' even when they fall outside the first query's filters.
               For Each linhaReq As DataRow In allValues.Select("FK_ReqFundosMaterial = " & FKReqFundosMaterial & " AND NumeroLancamento=" & NumeroLanc)
                  Dim ContaPOCReq As String = linhaReq.Try("ContaPOC", "")
                  If Ano >= 2020 Then
                     If ContaPOCReq.StartsWith("07913#") OrElse ContaPOCReq.StartsWith("0715288#") OrElse ContaPOCReq.StartsWith("0715121#") Then
                        OK = False
                        Exit For
                     End If
                  Else
                     If ContaPOCReq.StartsWith("07913") OrElse ContaPOCReq.StartsWith("0715288") OrElse ContaPOCReq.StartsWith("0715121") Then
                        OK = False
                        Exit For
                     End If
                  End If
               Next

            Next

            If OK Then
               ' The funding source is read from the account itself: the rubric text up to its
               ' first "_". For example, "A#B_C" gives rubric "#B_C" and source "B". An account
               ' without "#" or without "_" after it skips the entry.
               Dim _Partes = Split(ContaPOC, "#")
               Dim Rubrica As String = ""
               Dim FF As String = "0"
               If UBound(_Partes) >= 1 Then
                  Rubrica = "#" & _Partes(1)

                  Dim _Partes2 = Split(_Partes(1), "_")
                  If UBound(_Partes2) >= 1 Then
                     FF = _Partes2(0)
                  Else
                     Continue For
                  End If
               Else
                  Continue For
               End If

               ' Only the four funding-source values accepted by the Update sub get through. Any
               ' other source leaves the entry out of the result.
               If Not {FFService.GetFF_121(Ano, ""), FFService.GetFF_121(Ano, "019"), FFService.GetFF_288(Ano, ""), FFService.GetFF_288(Ano, "019")}.Contains(FF) Then
                  Continue For
               End If

               ' Both keys share the tuple's single string slot, joined by "##".
               ' UpdateLancamentosReqMaterialAcrecentar_07 splits them back apart.
               Dim FK_Folha_ReqFMaterial As String = FKFolhaCofre & "##" & FKReqFundosMaterial

               If Not resultado.ContainsKey(NumeroLanc) Then
                  resultado.Add(NumeroLanc, Tuple.Create(FF, Data.Date, CodigoTipoLancamento, Descricao, Rubrica, Valor, FK_Folha_ReqFMaterial))
               End If

            End If
         Next

         Return resultado

      End Function

      ''' <summary>
      ''' Mirrors the guide pair with the sides swapped: it debits 0715121 or 0715288 plus rubric
      ''' and credits 07913 plus rubric with the same amount. Both lines carry the cash-sheet and
      ''' requisition keys unpacked from the tuple's last item.
      ''' </summary>
      Public Sub UpdateLancamentosReqMaterialAcrecentar_07(Tabela As String, Ano As Integer, L As Dictionary(Of Integer, Tuple(Of String, Date, String, String, String, Double, String)), UtilizadorLOG As String)
         For Each Lanc As Integer In L.Keys
            Dim _Value1 As Tuple(Of String, Date, String, String, String, Double, String) = L.Item(Lanc)
            Dim FF As String = _Value1.Item1
            Dim Data As Date = _Value1.Item2.Date
            Dim DescricaoLancamento As String = _Value1.Item3
            Dim Descricao As String = _Value1.Item4
            Dim Rubrica As String = _Value1.Item5
            Dim Valor As Double = _Value1.Item6 'DEB
            Dim FK_Folha_FK_Req As String = _Value1.Item7
            ' The last item must have the "number##number" form built by
            ' GetLancamentosReqMaterialAcrecentar_07, because both parts are read by index and
            ' converted to Integer.
            Dim _Partes = Split(FK_Folha_FK_Req, "##")
            Dim FK_Folha As Integer = _Partes(0)
            Dim FK_ReqFMaterial As Integer = _Partes(1)

            Select Case FF
               Case FFService.GetFF_121(Ano, ""), FFService.GetFF_121(Ano, "019"), FFService.GetFF_288(Ano, ""), FFService.GetFF_288(Ano, "019")
                  Dim Conta_0715_A_D As String = ""
                  If FF.StartsWith(FFService.GetFF_121(Ano, "")) Then
                     Conta_0715_A_D = "0715121"
                  Else
                     Conta_0715_A_D = "0715288"
                  End If
                  Conta_0715_A_D += Rubrica
                  InsereRegistoLancamento(Tabela, Ano, Lanc, DescricaoLancamento, Data, Descricao, Conta_0715_A_D, Valor, 0, FK_Folha, FK_ReqFMaterial, UtilizadorLOG)

                  Dim Conta_07913_A_A As String = "07913" & Rubrica
                  InsereRegistoLancamento(Tabela, Ano, Lanc, DescricaoLancamento, Data, Descricao, Conta_07913_A_A, 0, Valor, FK_Folha, FK_ReqFMaterial, UtilizadorLOG)

            End Select
         Next
      End Sub

#End Region

      ' ################################# AUXILIOS
      Private Sub InsereRegistoLancamento(Tabela As String, Ano As Integer, NumLancamento As Integer, CodigoTipoLancamento As String, Data As Date, Descricao As String, Conta As String, ValorDebito As Double, ValorCredito As Double, IDFolhaCofre As Integer, IDRequisicaoFMaterial As Double, UtilizadorLOG As String)

         ' Inserts one entry line. Every foreign key other than the cash sheet and the material
         ' requisition is written as 0, with FK_Escola 1, AnulacaoDePK_LancamentoPOC NULL,
         ' AlteracaoManual 0, and both timestamps taken from the server clock. The type code,
         ' account and user go in as parameters, and the description is escaped.
         Dim sqlInsert As String = "INSERT INTO " & Tabela & " (FK_Encargo, DataLancamento, CodigoTipoLancamento, NumeroLancamento, DescricaoLancamento, ContaPOC, ValorDebito, ValorCredito, "
         sqlInsert += "CreatedOn, CreatedBy, ModifiedOn, ModifiedBy, FK_Escola, AnoEconomico, AnulacaoDePK_LancamentoPOC, FK_FolhaCofre, AlteracaoManual, "
         sqlInsert += "FK_ReqFundosMaterial, FK_ReqFundosPessoal, FK_GuiaMaterial, FK_GuiaPessoal, FK_FolhaVencimentos, FK_OrcamentoReceitaValor, FK_OrcamentoDespesaValor, "
         sqlInsert += "FK_RelacaoNecessidade, FK_POCEAmortizacoes, FK_POCECargaHorVenc, FK_RelacaoNecessidadeSASE, FK_EncargoSASE, FK_ReceitaNaoCobrada, "
         sqlInsert += "FK_FolhaCofreSASE, FK_BalancoValorSASE, Fk_SaldosIniciais, Fk_BalancoExistencias, Fk_AquisicaoBens, Fk_AbateBens) "
         ' The amounts become text under the current culture, and replacing "," with "." gives a
         ' SQL numeric literal. For example, 12,5 becomes 12.5.
         sqlInsert += "VALUES (0, '" & Data.ToSqlDate & "', @CodigoTipoLancamento, " & NumLancamento & ", '" & Descricao.EscapeToSql & "', @Conta, " & Replace(ValorDebito, ",", ".") & ", " & Replace(ValorCredito, ",", ".") & ", "
         sqlInsert += " GETDATE(), @UtilizadorLOG, GETDATE(), @UtilizadorLOG, 1, " & Ano & ", NULL, " & IDFolhaCofre & ", 0, "
         sqlInsert += IDRequisicaoFMaterial & ", 0, 0, 0, 0, 0, 0, "
         sqlInsert += "0, 0, 0, 0, 0, 0, "
         sqlInsert += "0, 0, 0, 0, 0, 0) "

         ' If(x, "") sends empty text instead of Nothing for the type code and the account.
         X(SubsonicProviderHelpers.Contabilidade, sqlInsert, Parameter("UtilizadorLOG", UtilizadorLOG), New SqlParameter() {Parameter("CodigoTipoLancamento", If(CodigoTipoLancamento, "")), Parameter("Conta", If(Conta, ""))})


      End Sub

#Region "Check Orcamento Despesa Pessoal Rubricas AA"

      ''' <summary>
      ''' Runs only while the clock year is 2020. For personnel budgets of Ano, it moves value lines
      ''' classified under RubricaAA onto RubricaNormal and leaves at most one non-zero converted
      ''' line per budget. Every other line is collected, has its entries annulled, and gets its
      ''' FK_Orcamento sign flipped. In this method the RubAA and _tabAA arrays hold rows of the
      ''' normal classification.
      ''' </summary>
      Public Sub CheckOrcamentoDespesaPessoal_RubricasAA_Erradas(Ano As Integer, RubricaAA As String, RubricaNormal As String, DescricaoNormal As String, CodigoRubricaNormal As String, UtilizadorLOG As String)

         If Not Date.Now.Year = 2020 Then
            Return
         End If

         Dim Sql As String = "SELECT E_OrcamentoValores.PK_OrcamentoValor, E_OrcamentoValores.FK_Orcamento, E_OrcamentoValores.FK_ClassificacaoEconomica, "
         Sql += "E_OrcamentoValores.Bloco, E_OrcamentoValores.ClassificacaoEconomica, E_OrcamentoValores.Valor "
         Sql += "FROM E_OrcamentoValores INNER JOIN "
         Sql += "E_Orcamento ON E_OrcamentoValores.FK_Orcamento = E_Orcamento.PK_Orcamento "
         Sql += "WHERE (E_Orcamento.AnoEconomico = @Ano) AND (E_Orcamento.Pessoal <> 0) AND (E_OrcamentoValores.ClassificacaoEconomica = @RubricaAA) ORDER BY E_OrcamentoValores.FK_Orcamento"
         ' The first query loads the lines under the classification being removed, and the second
         ' loads the lines already under the normal one.
         Dim TabelaRubricasErradas As DataTable = Q(SubsonicProviderHelpers.Contabilidade, Sql, Parameter(Of Integer)("Ano", Ano), New SqlParameter() {Parameter(Of String)("RubricaAA", RubricaAA)})

         Dim _ListOrcamentos As List(Of Integer) = TabelaRubricasErradas.Distinct("FK_Orcamento").ToList

         If _ListOrcamentos.Count = 0 Then
            Return
         End If

         Sql = "SELECT E_OrcamentoValores.PK_OrcamentoValor, E_OrcamentoValores.FK_Orcamento, E_OrcamentoValores.FK_ClassificacaoEconomica, "
         Sql += "E_OrcamentoValores.Bloco, E_OrcamentoValores.ClassificacaoEconomica, E_OrcamentoValores.Valor "
         Sql += "FROM E_OrcamentoValores INNER JOIN "
         Sql += "E_Orcamento ON E_OrcamentoValores.FK_Orcamento = E_Orcamento.PK_Orcamento "
         Sql += "WHERE (E_Orcamento.AnoEconomico = @Ano) AND (E_Orcamento.Pessoal <> 0) AND (E_OrcamentoValores.ClassificacaoEconomica = @RubricaNormal) ORDER BY E_OrcamentoValores.FK_Orcamento"
         Dim TabelaRubricasCertas As DataTable = Q(SubsonicProviderHelpers.Contabilidade, Sql, Parameter(Of Integer)("Ano", Ano), New SqlParameter() {Parameter(Of String)("RubricaNormal", RubricaNormal)})

         Dim Id_TabelaRubricas_Certo As Integer = 0

         ' The normal classification's key is looked up on the Pessoal connection and stored
         ' negated. For example, Pk_TabelaRubrica 37 is written as -37. When no row is found the
         ' value stays 0 and the method changes nothing.
         Sql = "SELECT Pk_TabelaRubrica "
         Sql += "FROM TabelaRubricas "
         Sql += "WHERE (CodigoInterno = @CodigoRubricaNormal) AND (ClassificacaoEconomica = @RubricaNormal) "
         Sql += "GROUP BY Pk_TabelaRubrica"
         Dim tabela As DataTable = Q(SubsonicProviderHelpers.Pessoal, Sql, Parameter(Of String)("CodigoRubricaNormal", CodigoRubricaNormal), New SqlParameter() {Parameter(Of String)("RubricaNormal", RubricaNormal)})

         If tabela.Rows.Count > 0 Then
            Id_TabelaRubricas_Certo = -1 * tabela.Rows(0).Try("Pk_TabelaRubrica", 0)
         End If

         If Id_TabelaRubricas_Certo = 0 Then
            Return
         End If

         Dim ListIDOrcamentoValor_ErradasAntes As New List(Of Integer)
         For Each orcamento As Integer In _ListOrcamentos
            Dim TabelaOrca As DataRow() = TabelaRubricasErradas.Select("FK_Orcamento = " & orcamento & "")
            ' With a single line under RubricaAA: a zero value is retired, a budget that already
            ' has a normal line also retires it without adding its value, and otherwise the line
            ' is converted in place.
            If TabelaOrca.Count() = 1 Then
               Dim IDValor As Integer = TabelaOrca(0).Try("PK_OrcamentoValor", 0)
               Dim Valor As Double = TabelaOrca(0).Try("Valor", 0.0)

               If Valor = 0 Then
                  'o unico ja ta a zeros, mandar apagar
                  ListIDOrcamentoValor_ErradasAntes.Add(IDValor)
                  Continue For
               End If

               Dim RubAA As DataRow() = TabelaRubricasCertas.Select("FK_Orcamento = " & orcamento & "")
               If RubAA.Count > 0 Then
                  'Ja tem mandar apagar da AA
                  ListIDOrcamentoValor_ErradasAntes.Add(IDValor)
                  Continue For
               Else
                  'Nao tem como convertr no certo

                  Dim UPDATE As String = "UPDATE E_OrcamentoValores SET FK_ClassificacaoEconomica = " & Id_TabelaRubricas_Certo & ", ClassificacaoEconomica = @RubricaNormal, Descricao = @DescricaoNormal, "
                  UPDATE += "ModifiedON = GETDATE(), ModifiedBy = @UtilizadorLOG "
                  UPDATE += "WHERE (PK_OrcamentoValor = " & IDValor & ") "
                  X(SubsonicProviderHelpers.Contabilidade, UPDATE, Parameter("RubricaNormal", If(RubricaNormal, "")), New SqlParameter() {Parameter("DescricaoNormal", If(DescricaoNormal, "")), Parameter("UtilizadorLOG", UtilizadorLOG)})
               End If
            ElseIf TabelaOrca.Count() > 1 Then
               Dim RubAA As DataRow() = TabelaRubricasCertas.Select("FK_Orcamento = " & orcamento & "")
               If RubAA.Count > 0 Then
                  'Verificar se a errada tb ficou a zeros, apagar logo, se nao apagar logo as espera
                  Dim _tabAA As DataRow() = TabelaRubricasCertas.Select("FK_Orcamento = " & orcamento & "")

                  If _tabAA(0).Try("Valor", 0.0) = 0 Then
                     Dim IDValor As Integer = _tabAA(0).Try("PK_OrcamentoValor", 0)
                     Dim UPDATE As String = "UPDATE E_OrcamentoValores SET FK_Orcamento = -1 * FK_Orcamento, ModifiedON = GETDATE(), ModifiedBy = @UtilizadorLOG WHERE (PK_OrcamentoValor = " & IDValor & ") "
                     X(SubsonicProviderHelpers.Contabilidade, UPDATE, Parameter("UtilizadorLOG", UtilizadorLOG))
                     ListIDOrcamentoValor_ErradasAntes.Add(IDValor)

                     'Apagar todas as Rubricas ERRADAS e manter so a 1 que esta com valores
                     Dim SoJaUmComValor As Boolean = False
                     Dim CheckRubrica As DataRow() = TabelaRubricasErradas.Select("FK_Orcamento = " & orcamento & "")
                     For Each _row As DataRow In CheckRubrica
                        Dim IDValorRub As Integer = _row.Try("PK_OrcamentoValor", 0)
                        Dim ValorRub As Double = _row.Try("Valor", 0.0)
                        If Not ValorRub = 0 Then
                           If SoJaUmComValor Then
                              ListIDOrcamentoValor_ErradasAntes.Add(IDValorRub)
                           Else
                              SoJaUmComValor = True
                              'so uma com valor é o unico a manterse convertedor
                              Update = "UPDATE E_OrcamentoValores SET FK_ClassificacaoEconomica = " & Id_TabelaRubricas_Certo & ", ClassificacaoEconomica = @RubricaNormal, Descricao = @DescricaoNormal, "
                              Update += "ModifiedON = GETDATE(), ModifiedBy = @UtilizadorLOG "
                              Update += "WHERE (PK_OrcamentoValor = " & IDValorRub & ") "
                              X(SubsonicProviderHelpers.Contabilidade, Update, Parameter("RubricaNormal", If(RubricaNormal, "")), New SqlParameter() {Parameter("DescricaoNormal", If(DescricaoNormal, "")), Parameter("UtilizadorLOG", UtilizadorLOG)})
                           End If
                        Else
                           ListIDOrcamentoValor_ErradasAntes.Add(IDValorRub)
                        End If
                     Next

                  Else
                     'Nao apagar logo
                     Dim CheckRubrica As DataRow() = TabelaRubricasErradas.Select("FK_Orcamento = " & orcamento & "")
                     For Each _row As DataRow In CheckRubrica
                        Dim IDValorRub As Integer = _row.Try("PK_OrcamentoValor", 0)
                        ListIDOrcamentoValor_ErradasAntes.Add(IDValorRub)
                     Next

                  End If

               Else
                  'Ficam no mesmo orcamento e avrias linhas

                  'Nao tem como convertr no certo
                  Dim jaTransformado As Boolean = False
                  Dim CheckRubrica As DataRow() = TabelaRubricasErradas.Select("FK_Orcamento = " & orcamento & "")
                  For Each _row As DataRow In CheckRubrica
                     Dim IDValorRub As Integer = _row.Try("PK_OrcamentoValor", 0)
                     Dim ValorRub As Double = _row.Try("Valor", 0.0)
                     If Not ValorRub = 0 Then
                        If jaTransformado Then
                           'a verificaçao ja faz isto na funcao de baixo
                           ListIDOrcamentoValor_ErradasAntes.Add(IDValorRub)
                        Else
                           jaTransformado = True

                           'so uma com valor  é o unico a manterse convertedor
                           Dim Update As String = "UPDATE E_OrcamentoValores SET FK_ClassificacaoEconomica = " & Id_TabelaRubricas_Certo & ", ClassificacaoEconomica = @RubricaNormal, Descricao = @DescricaoNormal, "
                           Update += "ModifiedON = GETDATE(), ModifiedBy = @UtilizadorLOG "
                           Update += "WHERE (PK_OrcamentoValor = " & IDValorRub & ") "
                           X(SubsonicProviderHelpers.Contabilidade, Update, Parameter("RubricaNormal", If(RubricaNormal, "")), New SqlParameter() {Parameter("DescricaoNormal", If(DescricaoNormal, "")), Parameter("UtilizadorLOG", UtilizadorLOG)})
                        End If
                     Else
                        'Update no orcamento quando tem várias com valor 0
                        Dim Update As String = "UPDATE E_OrcamentoValores SET FK_Orcamento = -1 * FK_Orcamento, ModifiedON = GETDATE(), ModifiedBy = @UtilizadorLOG WHERE (PK_OrcamentoValor = " & IDValorRub & ") "
                        X(SubsonicProviderHelpers.Contabilidade, Update, Parameter("UtilizadorLOG", UtilizadorLOG))
                        ListIDOrcamentoValor_ErradasAntes.Add(IDValorRub)
                     End If
                  Next

               End If
            End If
         Next

         ' Each listed value line has its entries annulled through ContasService, dated today. The
         ' lookup always reads M_LancamentoPOC_2020, whatever Ano is.
         Dim _AnularLancamentos As New ContasService
         For Each OrcaID As Integer In ListIDOrcamentoValor_ErradasAntes

            Sql = "SELECT DISTINCT NumeroLancamento FROM M_LancamentoPOC_2020 WHERE (FK_OrcamentoDespesaValor = @pk)"
            Dim _Tabela As DataTable = Q(SubsonicProviderHelpers.Contabilidade, Sql, Parameter("pk", OrcaID))

            For Each linha As DataRow In _Tabela.Rows
               Dim NumeroLancamento As Integer = linha.Try("NumeroLancamento", 0)
               If NumeroLancamento = 0 Then
                  Continue For
               End If

               _AnularLancamentos.AnularPacoteLancamentos_V2(Ano, 1, NumeroLancamento, UtilizadorLOG, Date.Now.Date, Nothing, Nothing)
            Next

            ' The FK_Orcamento > 0 condition stops a second flip of lines already negated above,
            ' since negating twice would restore the original key.
            Dim UPDATE As String = "UPDATE E_OrcamentoValores SET FK_Orcamento = -1 * FK_Orcamento, ModifiedON = GETDATE(), ModifiedBy = @UtilizadorLOG WHERE (PK_OrcamentoValor = @pk) AND (FK_Orcamento > 0) "
            X(SubsonicProviderHelpers.Contabilidade, UPDATE, Parameter("UtilizadorLOG", UtilizadorLOG), New SqlParameter() {Parameter("pk", OrcaID)})

         Next

      End Sub

#End Region

#Region " Encerramentos Compromisso Gestão RDN "


      ''' <summary>
      ''' Maps each opening commitment to the commitment closed with obligation in
      ''' AnoEconomicoEncerramento (RegistoASE 0). It then copies the closed one's analytics onto
      ''' each opening commitment that has an RDF number, in the following year. A copy is made only
      ''' when that commitment has a non-annulled account-6 line and analytic entries but no
      ''' analytics yet. The returned list holds only messages, and it is empty when none were
      ''' added.
      ''' </summary>
      Public Function RecuperaCCustosGestaoRDF_Encerrados(IdEscola As Integer, AnoEconomicoEncerramento As Integer, UtilizadorLOG As String) As List(Of String)

         Dim Erros As New List(Of String)

         Dim tabela As DataTable = DALContab.DB.Select(DALContab.D_EncerramentoCompromisso.Columns.FK_Encargo, DALContab.D_EncerramentoCompromisso.Columns.FK_EncargoAbertura).
            From(DALContab.D_EncerramentoCompromisso.Schema).
            Where(DALContab.D_EncerramentoCompromisso.Columns.AnoEncerramento).IsEqualTo(AnoEconomicoEncerramento).
            And(DALContab.D_EncerramentoCompromisso.Columns.RegistoASE).IsEqualTo(0).
            And(DALContab.D_EncerramentoCompromisso.Columns.CompComObrigacao).IsEqualTo(1).
            ExecuteDataSet.Tables(0)


         If tabela.Rows.Count = 0 Then
            Erros.Add("Não foram encontrados compromissos encerrados com obrigação no ano " & AnoEconomicoEncerramento)
            Return Erros
         End If

         Dim ListaRDF_Encerrados As New Dictionary(Of Integer, Integer)
         For Each linha As DataRow In tabela.Rows
            Dim _FK_Encargo As Integer = linha.Try(DALContab.D_EncerramentoCompromisso.Columns.FK_Encargo, 0)
            Dim _FK_Encargo_Abertura As Integer = linha.Try(DALContab.D_EncerramentoCompromisso.Columns.FK_EncargoAbertura, 0)
            ' Assigning through Item overwrites, so when an opening commitment appears twice the
            ' last row wins and no duplicate-key error is raised.
            ListaRDF_Encerrados.Item(_FK_Encargo_Abertura) = _FK_Encargo
         Next

         Dim AnoEconomicoObrigacao As Integer = AnoEconomicoEncerramento + 1
         Dim CheckRDFAbertura As List(Of Integer) = ListaRDF_Encerrados.Keys.ToList()

         Dim _EncargosService As New EncargosService
         Dim listaCompromissos As List(Of DTOEncargo) = _EncargosService.GetEncargo(CheckRDFAbertura, False)

         'Apenas aqueles que tem RDF numerado
         listaCompromissos = listaCompromissos.FindAll(Function(x) x.Numero_RDF > 0)

         Dim _AnaliticaService As New ContabilidadeAnaliticaService()

         Dim _ContasService As New ContasService

         For Each _comp As DTOEncargo In listaCompromissos

            '1 Verificar se já foi feito o lancamento da anulaçto do compromisso devido a gestão da RDF
            'Procurar a anulação dos subsídios eventuais de RDF através do LancamentoContaPOC da conta 6 
            Dim ListaLancamentoContasPOC As List(Of DTOLancamentoContaPOC) = _ContasService.GetLancamentoContaPOC_Encargos(_comp.PK_Encargo, AnoEconomicoObrigacao)
            ListaLancamentoContasPOC = ContasService.GetLancamentosSemAnulacoes(ListaLancamentoContasPOC)
            ' Only lines whose account starts with "6" count as proof that the commitment's
            ' annulment was posted.
            Dim ListaSubEventuais As List(Of DTOLancamentoContaPOC) = ListaLancamentoContasPOC.FindAll(Function(x) Left(x._ContaPOC, 1) = "6")
            If ListaSubEventuais.Count = 0 Then
               'Ainda não se fez a anulação do compromisso para lançar a RDF
               Continue For
            End If
            'Apenas me interessa a primeira linha, visto que as linhas seguintes serao guardadads com os mesmos centros de custo.
            Dim FirstLinha As DTOLancamentoContaPOC = ListaSubEventuais.First
            '2 Verificar se já possui analitica, se nao tiver nao faz nada mais para este compromisso
            Dim CheckAnalitica As DTOAnalitica = _AnaliticaService.CarregaAnaliticaEncargo(AnoEconomicoObrigacao, _comp.PK_Encargo, True)
            If CheckAnalitica.GetLinhasInfoAnalitica.Count > 0 Then
               'Tem analitica na RDF nao passar a analitica
               Continue For
            End If
            '3 - Verificar se tem na tabela temporária 
            If Not ListaRDF_Encerrados.ContainsKey(_comp.PK_Encargo) Then
               Continue For
            End If
            '3 Recuperar centro de custos do compromisso encerrado com obrigação
            'CheckCompromisso é o compromisso encerrado de abertura de do encargo 2 (RDF)
            Dim CodigoCC As Integer = ListaRDF_Encerrados.Item(_comp.PK_Encargo)
            Dim AnaliticaCompromissoAbertura As DTOAnalitica = _AnaliticaService.CarregaAnaliticaEncargo(AnoEconomicoEncerramento, CodigoCC, True)
            If AnaliticaCompromissoAbertura.GetLinhasInfoAnalitica.Count = 0 Then
               Erros.Add("Não foi possivel recuperar os centro de custos para o RDN nº " & _comp.Numero_RDF & " de " & AnoEconomicoObrigacao & " através do compromisso que foi encerrado")
               Continue For
            End If
            ' The loaded analytics are re-pointed to the opening commitment, the obligation year,
            ' and the date and PK of the first account-6 line before saving.
            AnaliticaCompromissoAbertura.FkEncargo = _comp.PK_Encargo
            AnaliticaCompromissoAbertura.Ano = AnoEconomicoObrigacao
            AnaliticaCompromissoAbertura.Data = FirstLinha._DataLancamento
            AnaliticaCompromissoAbertura.IdLancamentoPOC = FirstLinha._PKLancamentoConta

            Dim CheckLancamentosGeradoAbertura As List(Of DTOLancamentoContaPOC) = _ContasService.GetLancamentoAnalitica_Encargos(_comp.PK_Encargo, AnoEconomicoObrigacao)
            Dim StructLancamentosAbertura As List(Of DTOAnalitica.Linha) = AnaliticaCompromissoAbertura.GetLinhasInfoAnalitica
            If CheckLancamentosGeradoAbertura.Count = 0 Then
               Continue For
            Else
               'Centro de Custos (CodCC) das linhas da analítica de abertura são os IDs de abertura do RDN, mas vamos ser trocados por causa dos ajustes,
               'logo vamos associar os centros de custos recuperados do compromisso encerrado, visto que os IDs são os da abertura
               Dim fistl As DTOLancamentoContaPOC = CheckLancamentosGeradoAbertura.First
               For Each _linhas As DTOAnalitica.Linha In StructLancamentosAbertura
                  'nova insert
                  _linhas.PkAnalitica = 0
                  _linhas.NumeroLancamento = fistl._NumeroLancamento
               Next
            End If

            _AnaliticaService.GravaAnaliticaV2(AnaliticaCompromissoAbertura, UtilizadorLOG)

         Next

         Return Erros

      End Function

#End Region

   End Class

End Namespace
