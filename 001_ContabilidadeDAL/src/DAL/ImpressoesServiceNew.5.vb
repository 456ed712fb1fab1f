' Builds the personnel-expense development report rows for a school, year and payroll month, with
' the current month and earlier months split between docente and non-docente columns. For years
' from 2018 the work is handed to ImprimirPOCE021_SNC_V2; otherwise the payroll sheets of months 1
' to MesFolhaVenc are looked up first, and their keys drive the query of POC postings. The
' postings are regrouped, each is classified into one of four value fields by account-code rules,
' and then the amounts are rolled up by code prefix into the rows of the class-63 account chart
' returned for that year.
Imports System.Text.RegularExpressions
Imports SubSonic.Sugar
Imports ICSharpCode.SharpZipLib.Zip
Imports ContabilidadeDAL.ContabDTOs
Imports ICSharpCode.SharpZipLib.Core
Imports SubSonic
Imports ContabilidadeDAL.DALContab
Imports System.Data.SqlClient
Imports MilaLia.Core
Imports MilaLia.Core.Extensions.Data
Imports MilaLia.Core.Extensions.Collections
Imports TribunalContasModels

Namespace DAL
Partial Public Class ImpressoesServiceNew
    ''' <summary>
    ''' Returns one DTO per chart account kept by the second query, with Designacao from the chart
    ''' and the four value fields plus TotalLinha filled only for accounts not flagged
    ''' NaoMostrarValores.
    ''' </summary>
    Public Function ImprimirPOCE021_SNC(IDEscola As Integer, AnoEconomico As Integer, MesFolhaVenc As Integer, IncluirFormacao As Boolean) As List(Of DALDTOs.DTODesenvolvimentoDespPessoal)
        ' Only years before 2018 reach the code below; IncluirFormacao is only passed on to V2.
        If AnoEconomico >= 2018 Then
            Return ImprimirPOCE021_SNC_V2(IDEscola, AnoEconomico, MesFolhaVenc, IncluirFormacao)
        End If

        'a. Na coluna 1 do mapa consta o valor por rubrica, verificado nas contas do POC de Despesas no mês. é retirado o valor (débito menos credito) do mês para os movimentos com FolhaVenc de Salarios de Setembro + FSRH Setembro
        'b. Na coluna 2 do mapa consta o valor acumulado até ao mês reportado(Setembro), com FolhaVenc até ao mês de emissão
        Dim DTOLancma As TabMLancPoc = UtilsSNCService.GetTableNameLancamentosPOC(AnoEconomico)
        Dim lstLancmaDOC As New List(Of DALDTOs.DTODesenvolvimentoDespPessoal)
        Dim lstLancmaNDOC As New List(Of DALDTOs.DTODesenvolvimentoDespPessoal)
        ' Payroll sheets are searched under each of these two codes, so a month can contribute up
        ' to two sheet keys.
        Dim fSV As List(Of String) = {FFService.GetFF_111(AnoEconomico, ""), VencimentosService.GetFF242(AnoEconomico)}.ToList
        ' Maps each payroll-sheet key to the month it belongs to, so postings are later dated by
        ' their sheet rather than by DataLancamento. Add throws if the same key came back for two
        ' months or codes.
        Dim ListPKFolhaVencMesFolhaVenc As New Dictionary(Of Integer, Integer)
        For i As Integer = 0 To fSV.Count - 1
            For mes As Integer = 1 To MesFolhaVenc
                Dim FolhaVenc = (New VencimentosService).GetPkFolhaVencimentos(IDEscola, AnoEconomico, mes, fSV(i))
                ' A result of 0 means no sheet exists for that month and code, so nothing is
                ' recorded.
                If FolhaVenc = 0 Then Continue For
                ListPKFolhaVencMesFolhaVenc.Add(FolhaVenc, mes)
            Next
        Next
        ' With no sheet found, key -1 keeps the IN list below non-empty; its month -1 would also
        ' fail the 1 to 12 check later.
        If ListPKFolhaVencMesFolhaVenc.Count = 0 Then
            ListPKFolhaVencMesFolhaVenc.Add(-1, -1)
        End If
        ' First branch: FOLHASV postings on accounts starting 63 or 64, limited to the collected
        ' sheet keys, excluding annulment postings. TotalDebito already nets credit against debit,
        ' so the result has no credit column.
        Dim strSQL As String = "SELECT " & DTOLancma._NomeTabelaPCampos & "NumeroLancamento, " & DTOLancma._NomeTabelaPCampos & "ContaPOC, " & DTOLancma._NomeTabelaPCampos & "CodigoTipoLancamento, SUM(" & DTOLancma._NomeTabelaPCampos & "ValorDebito - " & DTOLancma._NomeTabelaPCampos & "ValorCredito) AS TotalDebito, "
        strSQL &= "MONTH(" & DTOLancma._NomeTabelaPCampos & "DataLancamento) AS Mes, " & DTOLancma._NomeTabelaPCampos & "FK_FolhaVencimentos "
        strSQL &= "FROM " & DTOLancma._NomeTabela & " "
        strSQL &= "WHERE " & DTOLancma._NomeTabelaPCampos & "FK_Escola = @IDEscola "
        strSQL &= "AND LEFT(" & DTOLancma._NomeTabelaPCampos & "ContaPOC,2) IN ('63', '64') "
        strSQL &= "AND " & DTOLancma._NomeTabelaPCampos & "AnoEconomico = @AnoEconomico "
        strSQL &= "AND " & DTOLancma._NomeTabelaPCampos & "AnulacaoDePK_LancamentoPOC IS NULL AND " & DTOLancma._NomeTabelaPCampos & "CodigoTipoLancamento = '" & OrigemLancamento.FOLHASV.NomeReduzido & "' "
        strSQL &= "AND (" & DTOLancma._NomeTabelaPCampos & "FK_FolhaVencimentos IN " & UtilService.BuildIN(ListPKFolhaVencMesFolhaVenc.Keys.ToList, "") & ") "
        strSQL &= "GROUP BY " & DTOLancma._NomeTabelaPCampos & "NumeroLancamento, " & DTOLancma._NomeTabelaPCampos & "ContaPOC , " & DTOLancma._NomeTabelaPCampos & "CodigoTipoLancamento, MONTH(" & DTOLancma._NomeTabelaPCampos & "DataLancamento), " & DTOLancma._NomeTabelaPCampos & "FK_FolhaVencimentos "
        ' Plain UNION drops identical rows from the two branches.
        strSQL &= "UNION "
        strSQL &= "SELECT " & DTOLancma._NomeTabelaPCampos & "NumeroLancamento , " & DTOLancma._NomeTabelaPCampos & "ContaPOC, " & DTOLancma._NomeTabelaPCampos & "CodigoTipoLancamento, SUM(" & DTOLancma._NomeTabelaPCampos & "ValorDebito  - " & DTOLancma._NomeTabelaPCampos & "ValorCredito) AS TotalDebito, "
        ' RDF postings have no payroll sheet, so FK 0 marks them and their month stays the posting
        ' month.
        strSQL &= "MONTH(" & DTOLancma._NomeTabelaPCampos & "DataLancamento) AS Mes, 0 AS FK_FolhaVencimentos "
        strSQL &= "FROM " & DTOLancma._NomeTabela & " "
        strSQL &= "WHERE " & DTOLancma._NomeTabelaPCampos & "FK_Escola = @IDEscola "
        strSQL &= "AND " & DTOLancma._NomeTabelaPCampos & "ContaPOC LIKE '63%' "
        strSQL &= "AND " & DTOLancma._NomeTabelaPCampos & "AnoEconomico = @AnoEconomico "
        strSQL &= "AND " & DTOLancma._NomeTabelaPCampos & "AnulacaoDePK_LancamentoPOC IS NULL AND " & DTOLancma._NomeTabelaPCampos & "CodigoTipoLancamento = '" & OrigemLancamento.RDF.NomeReduzido & "' "
        ' RDF postings are limited by posting date to months up to the report month, matching the
        ' sheet-month limit of the first branch.
        strSQL &= "AND MONTH(" & DTOLancma._NomeTabelaPCampos & "DataLancamento) <= " & MesFolhaVenc & " "
        strSQL &= "GROUP BY " & DTOLancma._NomeTabelaPCampos & "NumeroLancamento, " & DTOLancma._NomeTabelaPCampos & "ContaPOC, " & DTOLancma._NomeTabelaPCampos & "CodigoTipoLancamento, MONTH(" & DTOLancma._NomeTabelaPCampos & "DataLancamento) "

        Dim dt As DataTable = SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, strSQL, SQL.Parameter("IDEscola", IDEscola), SQL.Parameter("AnoEconomico", AnoEconomico))

        ' Both calls filter dt in place through the shared helper, one for payroll-sheet records
        ' and one for the RDF code, before any regrouping.
        UtilsSNCService.RemoveNumeroLancAnulacoesFromDataTable(dt, AnoEconomico, UtilsSNCService.TiposRegistosParaAnulacao.tipoReg_FolhaVencimento, "", "")
        UtilsSNCService.RemoveNumeroLancAnulacoesFromDataTable(dt, AnoEconomico, UtilsSNCService.TiposRegistosParaAnulacao.tipoReg_CodigoLancamento, OrigemLancamento.RDF.NomeReduzido, "")

        Dim dtOld = dt

        ' The new table drops NumeroLancamento, so postings that differ only by number merge into
        ' one row.
        dt = New DataTable()
        dt.Columns.Add("ContaPOC", GetType(String))
        dt.Columns.Add("CodigoTipoLancamento", GetType(String))
        dt.Columns.Add("TotalCredito", GetType(Double))
        dt.Columns.Add("Mes", GetType(Integer))
        dt.Columns.Add("TotalDebito", GetType(Double))
        dt.Columns.Add("FK_FolhaVencimentos", GetType(Integer))
        dt.AcceptChanges()
        Dim RepetidosVerify As New List(Of String)
        For Each row In dtOld.Rows
            Dim ContaPOC As String = DataRows.Try(row, "ContaPOC", "")
            Dim CodigoTipoLancamento As String = DataRows.Try(row, "CodigoTipoLancamento", "")
            Dim Mes As Integer = DataRows.Try(row, "Mes", 0)
            Dim FK_FolhaVencimentos As Integer = DataRows.Try(row, "FK_FolhaVencimentos", 0)
            ' Key of the regrouping. For example, rows 63211.11 FOLHASV month 3 sheet 57 with
            ' totals 100.004 and 50 become one row with 150.00.
            Dim chaine As String = ContaPOC & "&&" & CodigoTipoLancamento & "&&" & Mes & "&&" & FK_FolhaVencimentos
            If RepetidosVerify.Contains(chaine) Then Continue For
            Dim Debito As Double = 0
            Dim Credito As Double = 0
            ' Sums every row of the old table with the same four key values; the first row with a
            ' key does the work and later rows are skipped through RepetidosVerify.
            For Each rowes In dtOld.Select("ContaPOC = '" & ContaPOC & "' AND CodigoTipoLancamento = '" & CodigoTipoLancamento & "' AND Mes = " & Mes & " AND FK_FolhaVencimentos = " & FK_FolhaVencimentos & "")
                Debito += DataRows.Try(rowes, "TotalDebito", 0.0)
                ' The query returns no TotalCredito column, so Credito only ever takes the
                ' DataRows.Try default.
                Credito += DataRows.Try(rowes, "TotalCredito", 0.0)
            Next
            dt.Rows.Add(ContaPOC, CodigoTipoLancamento, UtilService.Arredonda(Credito, 2), Mes, UtilService.Arredonda(Debito, 2), FK_FolhaVencimentos)
            RepetidosVerify.Add(chaine)
        Next
        dt.AcceptChanges()
        'Valores em falta/Lancamtos em atraso para passar
        Dim ContasAdicionaisMandar = {"010205B000",
                                       "010205B009",
                                        "010210B000",
                                        "010210B009",
                                        "010211A0A0",
                                        "010211A0B0",
                                        "010211A0B9",
                                        "010211A0A9"}.ToList()

        ' Accounts in this list always go to the docente columns, whatever their digits.
        Dim lstEuro As New List(Of String)({"64228312", "6322993",
                                           "632111111", "632111112", "632111113", "632111121",
                            "632111122", "632111123", "632114121", "632114122", "632114123", "63229111",
                            "63229112", "63229113", "632299141", "63229912"})
        ' Accounts in this list always go to the non-docente columns, overriding the digit rule
        ' below.
        Dim lstDolar As New List(Of String)({"6322061", "6322994",
                                             "632111211", "632111212", "632111213", "632111221",
                                             "632111222", "632111223", "632114221", "632114222", "632114223", "632299241", "6321112311", "632114211"})
        ' Chart accounts in this list are left out of the returned rows entirely.
        Dim lstExlcuir = {"630", "6301", "6302", "631",
                          "6311", "6312", "6321111", "63211111",
                          "6321112", "63211121", "6321141", "6321142",
                          "6322031", "6342"}.ToList()
        lstExlcuir.AddRange({"632111112", "632111113", "632111212", "632111213", "63211", "63229924", "6322992"}.ToList)
        ' Chart accounts in this list are returned with NaoMostrarValores set and get no summed
        ' values.
        Dim naoMostrarValores = {"632", "6321", "6322", "63219", "634", "635", "6351", "636", "638", "639", "6393", "6399", "632111", "632114", "632119", "63212", "63213", "63215", "63216", "63217", "632203", "632204", "632299", "63421", "63422", "63511", "63512", "6352", "6361", "6362", "6391", "6392", "63931", "6394", "6396", "6397", "6398", "63991",
                                 "63211113", "63211123", "632123", "632133", "632192", "63211111", "63211121", "63229914"}

        For Each row In dt.Rows
            Dim ContaPOC As String = DataRows.Try(row, "ContaPOC", "")
            Dim ContaData As String = ContaPOC
            ' Only a '#' after the first character splits the code; the part before it is the
            ' account, and the part from '#' on is split by '_'. Exactly three pieces give the
            ' third piece as the extra code, for example "63211.11#a_b_010205B000" gives
            ' 010205B000.
            Dim indOf = ContaData.IndexOf("#")
            Dim DOcente_Nao_Docente As String = ""
            If indOf > 0 Then
                ContaData = ContaData.Substring(0, indOf)
                Dim VerifiyIfVlBeforHash() As String = Split(ContaPOC.Substring(indOf, ContaPOC.Length - indOf), "_")
                If UBound(VerifiyIfVlBeforHash) = 2 Then
                    DOcente_Nao_Docente = VerifiyIfVlBeforHash(2)
                End If
            End If
            Dim TotalDebito As Double = DataRows.Try(row, "TotalDebito", 0.0)
            Dim Mes As Integer = DataRows.Try(row, "Mes", 0)
            Dim FK_FolhaVencimentos As Integer = DataRows.Try(row, "FK_FolhaVencimentos", 0)
            ' Sheet postings take the month of their payroll sheet from the dictionary; FK 0 rows
            ' keep the posting month.
            If FK_FolhaVencimentos <> 0 Then
                If ListPKFolhaVencMesFolhaVenc.ContainsKey(FK_FolhaVencimentos) Then
                    Mes = ListPKFolhaVencMesFolhaVenc(FK_FolhaVencimentos)
                End If
            End If
            ' Drops rows whose month is outside 1 to 12, including the -1 month of the empty-sheet
            ' case.
            If Mes < 1 Or Mes > 12 Then Continue For
            Dim objDTOPrec As New DALDTOs.DTODesenvolvimentoDespPessoal
            ' Dots are removed so the code compares against the dot-free lists and chart codes.
            objDTOPrec.CodigoContas = ContaData.Replace(".", "")
            Dim VerifiyIfPassReturnTest = False
            If lstEuro.Contains(objDTOPrec.CodigoContas) Then
                If Mes = MesFolhaVenc Then
                    objDTOPrec.PessoalDocenteMes = TotalDebito
                    VerifiyIfPassReturnTest = True
                End If
            Else
                ' Outside lstEuro the next-to-last digit decides: 1 means docente, 2 means
                ' non-docente, and lstDolar forces non-docente. For example 63211121 ends in "21"
                ' and goes to non-docente, 6321212 ends in "12" and goes to docente.
                If Right(objDTOPrec.CodigoContas, 2).StartsWith("1") And Mes = MesFolhaVenc And Not lstDolar.Contains(objDTOPrec.CodigoContas) Then
                    objDTOPrec.PessoalDocenteMes = TotalDebito
                    VerifiyIfPassReturnTest = True
                End If
                If (Right(objDTOPrec.CodigoContas, 2).StartsWith("2") OrElse lstDolar.Contains(objDTOPrec.CodigoContas)) And Mes = MesFolhaVenc Then
                    objDTOPrec.PessoalNdocenteMes = TotalDebito
                    VerifiyIfPassReturnTest = True
                End If
            End If
            ' Accumulated fields only receive months strictly before the report month, so a row
            ' fills either a month field or an accumulated field, never both; in January there is
            ' nothing to accumulate.
            If MesFolhaVenc > 1 Then
                If lstEuro.Contains(objDTOPrec.CodigoContas) Then
                    If Mes < MesFolhaVenc Then
                        objDTOPrec.PessoalDocenteAcumulado = TotalDebito
                        VerifiyIfPassReturnTest = True
                    End If
                Else
                    If Right(objDTOPrec.CodigoContas, 2).StartsWith("1") And Mes < MesFolhaVenc And Not lstDolar.Contains(objDTOPrec.CodigoContas) Then
                        objDTOPrec.PessoalDocenteAcumulado = TotalDebito
                        VerifiyIfPassReturnTest = True
                    End If
                    If (Right(objDTOPrec.CodigoContas, 2).StartsWith("2") OrElse lstDolar.Contains(objDTOPrec.CodigoContas)) And Mes < MesFolhaVenc Then
                        objDTOPrec.PessoalNdocenteAcumulado = TotalDebito
                        VerifiyIfPassReturnTest = True
                    End If
                End If
            End If
            ' Rows left unclassified by the account rules fall back to the code after '#', and if
            ' it is in ContasAdicionaisMandar they count as non-docente.
            If Not VerifiyIfPassReturnTest Then
                If ContasAdicionaisMandar.Contains(Replace(DOcente_Nao_Docente, ".", "")) Then
                    If Mes = MesFolhaVenc Then
                        objDTOPrec.PessoalNdocenteMes = TotalDebito
                    End If
                    If MesFolhaVenc > 1 Then
                        If Mes < MesFolhaVenc Then
                            objDTOPrec.PessoalNdocenteAcumulado = TotalDebito
                        End If
                    End If
                End If
            End If
            ' Every row is kept even with all four values at zero; zeros do not change the prefix
            ' sums below.
            lstLancmaNDOC.Add(objDTOPrec)
        Next

        ' These codes are brought from the chart even when Ativa is not 0.
        Dim contasIncluir As String = "'632206', '632207', '642251', '642252', '63421', '632299', '632192', '63229111', '63229112', '63229113', '632111111', '632111211', '632299141', '632299241'"
        strSQL = DB.Select(D_ContasPOC.Columns.CodigoConta, D_ContasPOC.Columns.Descricao).From(D_ContasPOC.Schema).BuildSqlStatement()
        ' Chart accounts of class 63 for the year, longer than two characters, with Ativa = 0 or
        ' listed in contasIncluir.
        strSQL &= "WHERE (LEFT(" & D_ContasPOC.Columns.CodigoConta & ",2) IN ('63')) AND (" & D_ContasPOC.AnoCivilColumn.QualifiedName & " = @AnoEconomico) "
        strSQL &= "AND (" & D_ContasPOC.Columns.Ativa & "=0 OR " & D_ContasPOC.Columns.CodigoConta & " IN (" & contasIncluir & ")) "
        strSQL &= "AND LEN(" & D_ContasPOC.Columns.CodigoConta & ")>2"
        Dim ContasPOC_ As DataTable = SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, strSQL, SQL.Parameter("AnoEconomico", AnoEconomico))

        Dim lstAllContas As New Dictionary(Of String, DALDTOs.DTODesenvolvimentoDespPessoal)
        For Each dtRow In ContasPOC_.Rows
            Dim CodigoConta As String = DataRows.Try(dtRow, D_ContasPOC.Columns.CodigoConta, "")
            If lstExlcuir.Contains(CodigoConta) Then Continue For
            Dim Descricao As String = DataRows.Try(dtRow, D_ContasPOC.Columns.Descricao, "")
            ' For a code returned more than once, the first description is kept.
            If Not lstAllContas.ContainsKey(CodigoConta) Then
                Dim objDTOPrec As New DALDTOs.DTODesenvolvimentoDespPessoal
                objDTOPrec.CodigoContas = CodigoConta
                objDTOPrec.Designacao = Descricao

                If CodigoConta.IsIn(naoMostrarValores) Then
                    objDTOPrec.NaoMostrarValores = True
                End If
                lstAllContas.Add(CodigoConta, objDTOPrec)
            End If
        Next

        For Each fun In lstAllContas.Keys
            Dim contaDTO = lstAllContas(fun)
            If contaDTO.NaoMostrarValores Then Continue For
            ' Prefix roll-up: a chart account sums every posting whose code starts with it, so
            ' parent and child accounts can both count the same posting. For example a 200
            ' non-docente month posting on 6322061 adds 200 to 632206 and to 6322061 if both are
            ' in the chart.
            Dim grp = lstLancmaNDOC.FindAll(Function(x) x.CodigoContas.StartsWith(fun))
            ' Accounts with no matching postings stay in the result with default values.
            If grp.Count = 0 Then Continue For

            contaDTO.PessoalDocenteMes = grp.Sum(Function(x) x.PessoalDocenteMes)
            contaDTO.PessoalNdocenteMes = grp.Sum(Function(x) x.PessoalNdocenteMes)
            contaDTO.PessoalDocenteAcumulado = grp.Sum(Function(x) x.PessoalDocenteAcumulado)
            contaDTO.PessoalNdocenteAcumulado = grp.Sum(Function(x) x.PessoalNdocenteAcumulado)
            ' TotalLinha adds the month and accumulated fields of both staff groups.
            contaDTO.TotalLinha = contaDTO.PessoalDocenteMes + contaDTO.PessoalNdocenteMes + contaDTO.PessoalDocenteAcumulado + contaDTO.PessoalNdocenteAcumulado
        Next

        ' Returns the rows of every kept chart account, including those with NaoMostrarValores set
        ' and those without postings.
        Return lstAllContas.Select(Function(x) x.Value).ToList()

    End Function


End Class
End Namespace
