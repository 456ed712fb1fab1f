' Builds the rows of a conta de gerência that track four revenue rubrics (06.02.03, 04.03.01,
' 04.05.01 and 11.02.00) for each funding source (FF), or reloads rows already stored for a saved
' gerência. Years from 2023 are handed to a separate routine. For an unsaved gerência (key 0) it
' picks the FF list by year and fills personnel rubrics through a helper. It then sums debits from
' the requisitions list and credits from the availability list and the guide balances, and takes
' opening balances from an earlier gerência or the January balancete. A gerência that starts after
' 1 January calls this method again for the earlier one.
Imports InovarDal
Imports SubSonic
Imports System.Data.SqlClient
Imports ContabilidadeDAL.DALDTOs
Imports ContabilidadeDAL.DALContab
Imports COLS = ContabilidadeDAL.DALContab
Imports System.Linq
Imports InovarServices
Imports MilaLia.Core.Extensions.Data

Namespace DAL
Partial Public Class ContaGerenciaService

    ''' <summary>
    ''' Returns one DTOContGerenciaRegisto per FF and rubric with any activity; the last four list
    ''' arguments are read only when PKContaGerencia is 0.
    ''' </summary>
    Function GetContaGerenciaDespesaCompReceita(PKContaGerencia As Integer, DTOGerencia As DTOContaGerencia,
                                               IDEscola As Integer, Ano As Integer, MesInicio As Integer, MesFim As Integer,
                                               DataInicioGerencia As Date,
                                               LReqMesContab As List(Of DTORequisicaoFundosRubrica),
                                               LDispMesContab As List(Of DTORequisicaoFundosRubrica),
                                               LBalanceteJaneiro As List(Of DTOBalancete),
                                               GuiasRepSaldos As List(Of DTOGuiaDescSaldos)) As List(Of DTOContGerenciaRegisto)

        ' The whole calculation for these years is done by the 2023 routine, so nothing below runs
        ' for them.
        If Ano >= 2023 Then Return GetContaGerenciaDespesaCompReceita2023(PKContaGerencia, DTOGerencia,
                                               IDEscola, Ano, MesInicio, MesFim,
                                               DataInicioGerencia, LReqMesContab, LDispMesContab,
                                               LBalanceteJaneiro, GuiasRepSaldos)


        Dim l_return As New List(Of DTOContGerenciaRegisto)

        ' Key 0 means the gerência is not saved yet and must be computed from the supplied lists;
        ' any other key reloads its stored rows in the Else branch.
        If PKContaGerencia = 0 Then

            ' The four base FFs are the full list up to 2015; 2016 appends more, and from 2017 the
            ' list is replaced entirely.
            Dim lista_FF As New List(Of String)
            lista_FF.Add(FFService.GetFF_123(Ano))
            lista_FF.Add("242")
            lista_FF.Add("280")
            lista_FF.Add(FFService.GetFF_129(Ano))


            If Ano = 2016 Then 'OS VALORES DOS CABAZES OCORRERAM EM 2015 E OS DA FF STE CCAA EM 2016
                lista_FF.Add(FFService.GetFF_121(Ano))
                lista_FF.Add(FFService.GetFF_119(Ano))
                lista_FF.Add(FFService.GetFF_113(Ano))
                lista_FF.Add(FFService.GetFF_123(Ano, "019"))
                lista_FF.Add(FFService.GetFF_129(Ano, "019"))
                lista_FF.Add("242019")
                lista_FF.Add("280019")
                lista_FF.Add(FFService.GetFF_243(Ano, "019"))
            End If

            If Ano >= 2017 Then
                Dim lFFVinculadas As List(Of String) = {FFService.GetFF_111(Ano), FFService.GetFF_111(Ano, "095"), FFService.GetFF_111(Ano, "096")}.ToList
                ' Discards every entry added above; from 2017 the list comes only from
                ' TabelasService, built from the three variants of FF 111.
                lista_FF = New TabelasService().GetListaFontesFinanciamento(Ano, lFFVinculadas)
            End If

            Dim l_queryRegistos As New List(Of DTOContGerenciaRegisto)

            'SE FOR UMA GERENCIA COM MAIS DE UM ANO, PRECISA DE BUSCAR ÀS DIVIDAS DO ANO 
            'ANTERIOR DA GERENCIA ANTERIOR ASSOCIADA
            Dim agrupa_regisos_divida As Boolean = Date.Compare(DataInicioGerencia.Date, (New Date(DataInicioGerencia.Year, 1, 1)).Date) > 0
            If agrupa_regisos_divida Then
                Dim GerenciaService As New AnoEconomicoConfService
                Dim PKGerenciaAnterior As Integer = Me.GetPKContaGerencia(IDEscola, GerenciaService.GetPKAnoEconomico(IDEscola, DataInicioGerencia.Year), DataInicioGerencia)
                ' Because this key is nonzero, the recursive call takes the stored-row branch, so
                ' the Nothing arguments passed for the lists are never read there.
                If PKGerenciaAnterior <> 0 Then l_queryRegistos = GetContaGerenciaDespesaCompReceita(PKGerenciaAnterior, DTOGerencia, IDEscola, Ano, MesInicio, MesFim, Nothing, Nothing, Nothing, Nothing, Nothing)
            End If

            ' Personnel rubrics go into l_return before the per-FF loop; 2014 passes True as the
            ' flag and later years False, from 2017 the filter string is built from FF 243 (plus
            ' 486096 from 2021), and start years before 2014 add no personnel rows.
            Select Case DataInicioGerencia.Year
                Case 2014
                    GetContaGerenciaDespCompReceita_RubricasPessoal(l_return, DTOGerencia, "242", IDEscola, Ano, MesInicio, MesFim, "(242)", True, LBalanceteJaneiro, GuiasRepSaldos)
                Case 2015, 2016
                    GetContaGerenciaDespCompReceita_RubricasPessoal(l_return, DTOGerencia, "242", IDEscola, Ano, MesInicio, MesFim, "(242)", False, LBalanceteJaneiro, GuiasRepSaldos)
                Case Is >= 2017
                    If DataInicioGerencia.Year >= 2021 Then
                        GetContaGerenciaDespCompReceita_RubricasPessoal(l_return, DTOGerencia, "242", IDEscola, Ano, MesInicio, MesFim, "(" & FFService.GetFF_243(Ano) & ",486096)", False, LBalanceteJaneiro, GuiasRepSaldos)
                    Else
                        GetContaGerenciaDespCompReceita_RubricasPessoal(l_return, DTOGerencia, "242", IDEscola, Ano, MesInicio, MesFim, "(" & FFService.GetFF_243(Ano) & ")", False, LBalanceteJaneiro, GuiasRepSaldos)
                    End If
            End Select

            ' GuiasRepSaldos, like LReqMesContab, LDispMesContab and LBalanceteJaneiro, is
            ' dereferenced in this branch, so callers with key 0 must supply all four.
            Dim PK_GuiasDsc = GuiasRepSaldos.Select(Function(x) x.PK_NGuiaDescriminiada).Distinct.ToList
            'MT-1692
            'já n sei como fiz isto, deu muito trabalho
            Dim hash_TodosPK_RAP As New HashSet(Of Integer)

            If PK_GuiasDsc.Count > 0 Then
                Dim GuiasSrv As New GuiasService
                hash_TodosPK_RAP = GuiasSrv.GetHashPK_GuiaRepSaldosDesc_TipoRAP(PK_GuiasDsc)
            End If


            ' Each FF gets its own set of twelve accumulators, reset to zero on every pass.
            For i = 0 To lista_FF.Count - 1

                Dim FF As String = lista_FF.Item(i)

                'rubricas da execução pelo exterior
                Dim SaldoMesAnterior_069060203 As Double = 0
                Dim Debitos_069060203 As Double = 0
                Dim Creditos_069060203 As Double = 0

                Dim SaldoMesAnterior_04030100 As Double = 0
                Dim Debitos_04030100 As Double = 0
                Dim Creditos_04030100 As Double = 0

                Dim SaldoMesAnterior_04050100 As Double = 0
                Dim Debitos_04050100 As Double = 0
                Dim Creditos_04050100 As Double = 0

                Dim SaldoMesAnterior_11020000 As Double = 0
                Dim Debitos_11020000 As Double = 0
                Dim Creditos_11020000 As Double = 0

                For Each item In LReqMesContab

                    If item.Nome_FF = FF Then

                        Select Case Mid(item.Nome_Rubrica, 1, 8)
                            Case "06.02.03"
                                Debitos_069060203 += item.Valor_Rubrica
                            Case "04.03.01"
                                Debitos_04030100 += item.Valor_Rubrica
                            Case "04.05.01"
                                Debitos_04050100 += item.Valor_Rubrica
                            Case "11.02.00"
                                Debitos_11020000 += item.Valor_Rubrica
                        End Select

                    End If

                Next

                ' Availabilities feed the credit side with the same eight-character prefix match.
                For Each item In LDispMesContab

                    If item.Nome_FF = FF Then

                        Select Case Mid(item.Nome_Rubrica, 1, 8)
                            Case "06.02.03"
                                Creditos_069060203 += item.Valor_Rubrica
                            Case "04.03.01"
                                Creditos_04030100 += item.Valor_Rubrica
                            Case "04.05.01"
                                Creditos_04050100 += item.Valor_Rubrica
                            Case "11.02.00"
                                Creditos_11020000 += item.Valor_Rubrica
                        End Select

                    End If

                Next

                ' With an earlier gerência, the opening balances for 06.02.03 and 11.02.02 are
                ' that gerência's closing Valor_Saldo. The lookup uses "06.02.00" because that is
                ' the code this method writes for the 06.02.03 row.
                If l_queryRegistos.Count > 0 Then
                    Dim regUJ_069060203 As DTOContGerenciaRegisto
                    regUJ_069060203 = l_queryRegistos.Find(Function(x) x.TipoRegisto = FF And x.CodigoRegisto = "06.02.00")
                    If Not regUJ_069060203 Is Nothing Then SaldoMesAnterior_069060203 = regUJ_069060203.Valor_Saldo

                    Dim regUJ_11020000 As DTOContGerenciaRegisto
                    regUJ_11020000 = l_queryRegistos.Find(Function(x) x.TipoRegisto = FF And x.CodigoRegisto = "11.02.00")
                    If Not regUJ_11020000 Is Nothing Then SaldoMesAnterior_11020000 = regUJ_11020000.Valor_Saldo
                Else
                    ' Without an earlier gerência, opening balances are summed from the January
                    ' balancete lines whose Referencia equals the FF.
                    For Each linha In LBalanceteJaneiro.Where(Function(x) x.Referencia = FF)

                        If Mid(linha.Nome_Rubrica, 1, 8) = "06.02.03" Then SaldoMesAnterior_069060203 += linha.Saldo_AnoAnterior
                        If Mid(linha.Nome_Rubrica, 1, 8) = "04.03.01" Then SaldoMesAnterior_04030100 += linha.Saldo_AnoAnterior
                        If Mid(linha.Nome_Rubrica, 1, 8) = "04.05.01" Then SaldoMesAnterior_04050100 += linha.Saldo_AnoAnterior
                        If Mid(linha.Nome_Rubrica, 1, 8) = "11.02.00" Then SaldoMesAnterior_11020000 += linha.Saldo_AnoAnterior

                    Next
                End If

                ' Guide balances for this FF only; the filters below split them between rubrics.
                Dim l_valRAP = GuiasRepSaldos.FindAll(Function(x) x.FF = FF)

                ' RAP guides passing either the current or the capital filter are credited to
                ' 06.02.03. The two loops are separate, so a guide passing both filters is added
                ' twice.
                For Each REC As DTOGuiaDescSaldos In l_valRAP.FindAll(Function(x) hash_TodosPK_RAP.Contains(x.PK_NGuiaDescriminiada) AndAlso NotFilter_DespRec_Outras(x))
                    Creditos_069060203 += REC.Saldo
                Next

                For Each REC As DTOGuiaDescSaldos In l_valRAP.FindAll(Function(x) hash_TodosPK_RAP.Contains(x.PK_NGuiaDescriminiada) AndAlso NotFilter_DespRec_Capital(x))
                    Creditos_069060203 += REC.Saldo
                Next

                ' Guides on 04.03.01 and 04.05.01 are credited by rubric prefix alone, whether or
                ' not they are RAP.
                For Each REC As DTOGuiaDescSaldos In l_valRAP.FindAll(Function(x) Mid(x.Rubrica, 1, 8) = "04.03.01") ' DGEST
                    Creditos_04030100 += REC.Saldo
                Next

                For Each REC As DTOGuiaDescSaldos In l_valRAP.FindAll(Function(x) Mid(x.Rubrica, 1, 8) = "04.05.01")
                    Creditos_04050100 += REC.Saldo
                Next

                ' Non-RAP guides passing either filter go to 11.02.00 credits instead.
                For Each REC As DTOGuiaDescSaldos In l_valRAP.FindAll(Function(x) Not hash_TodosPK_RAP.Contains(x.PK_NGuiaDescriminiada) AndAlso NotFilter_DespRec_Outras(x))
                    Creditos_11020000 += REC.Saldo
                Next

                For Each REC As DTOGuiaDescSaldos In l_valRAP.FindAll(Function(x) Not hash_TodosPK_RAP.Contains(x.PK_NGuiaDescriminiada) AndAlso NotFilter_DespRec_Capital(x))
                    Creditos_11020000 += REC.Saldo
                Next

                ' A row is added only when at least one of opening, debit or credit is nonzero.
                ' The closing balance is computed from unrounded values and then rounded to two
                ' places, e.g. 100.004 + 50.003 − 30.001 gives 120.006, stored as 120.01.
                If SaldoMesAnterior_069060203 <> 0 Or Debitos_069060203 <> 0 Or Creditos_069060203 <> 0 Then
                    l_return.Add(New DTOContGerenciaRegisto(0, lista_FF.Item(i), "06.02.00", "Outras Receitas Correntes",
                                                        UtilService.Arredonda(SaldoMesAnterior_069060203, 2),
                                                        UtilService.Arredonda(Debitos_069060203, 2),
                                                        UtilService.Arredonda(Creditos_069060203, 2),
                                                        UtilService.Arredonda(SaldoMesAnterior_069060203 + Debitos_069060203 - Creditos_069060203, 2),
                                                        True, True))
                End If

                ' Same rule and formula for 04.03.01. This opening balance comes only from the
                ' January balancete, since the earlier-gerência lookup sets just the 06.02.03 and
                ' 11.02.00 openings.
                If SaldoMesAnterior_04030100 <> 0 Or Debitos_04030100 <> 0 Or Creditos_04030100 <> 0 Then
                    l_return.Add(New DTOContGerenciaRegisto(0, lista_FF.Item(i), "04.03.01", "DGEST",
                                                        UtilService.Arredonda(SaldoMesAnterior_04030100, 2),
                                                        UtilService.Arredonda(Debitos_04030100, 2),
                                                        UtilService.Arredonda(Creditos_04030100, 2),
                                                        UtilService.Arredonda(SaldoMesAnterior_04030100 + Debitos_04030100 - Creditos_04030100, 2),
                                                        True, True))
                End If

                ' Same rule for 04.05.01, whose opening balance is also filled only from the
                ' January balancete.
                If SaldoMesAnterior_04050100 <> 0 Or Debitos_04050100 <> 0 Or Creditos_04050100 <> 0 Then
                    l_return.Add(New DTOContGerenciaRegisto(0, lista_FF.Item(i), "04.05.01", "Descentralização",
                                                        UtilService.Arredonda(SaldoMesAnterior_04050100, 2),
                                                        UtilService.Arredonda(Debitos_04050100, 2),
                                                        UtilService.Arredonda(Creditos_04050100, 2),
                                                        UtilService.Arredonda(SaldoMesAnterior_04050100 + Debitos_04050100 - Creditos_04050100, 2),
                                                        True, True))
                End If

                ' Same rule for 11.02.00, stored under its own code, so a later gerência can find
                ' it by that code.
                If SaldoMesAnterior_11020000 <> 0 Or Debitos_11020000 <> 0 Or Creditos_11020000 <> 0 Then
                    l_return.Add(New DTOContGerenciaRegisto(0, lista_FF.Item(i), "11.02.00", "Outras Receitas de Capital - Diversas",
                                                        UtilService.Arredonda(SaldoMesAnterior_11020000, 2),
                                                        UtilService.Arredonda(Debitos_11020000, 2),
                                                        UtilService.Arredonda(Creditos_11020000, 2),
                                                        UtilService.Arredonda(SaldoMesAnterior_11020000 + Debitos_11020000 - Creditos_11020000, 2),
                                                        True, True))
                End If
            Next

        Else

            ' Stored rows are loaded straight from M_ContaGerenciaDespCompReceita by the gerência
            ' key; no recalculation happens on this path.
            Dim l_queryRegistos As DataSet = DB.Select.From(COLS.M_ContaGerenciaDespCompReceita.Schema) _
                                        .Where(COLS.M_ContaGerenciaDespCompReceita.Columns.FK_ContaGerencia).IsEqualTo(PKContaGerencia) _
                                        .ExecuteDataSet

            For Each item As DataRow In l_queryRegistos.Tables(0).Rows
                Dim SaldoMesAnterior As Double = 0
                ' A NULL SaldoAnoAnterior becomes an opening balance of 0.
                If Not item("SaldoAnoAnterior") Is DBNull.Value Then SaldoMesAnterior = item("SaldoAnoAnterior")

                ' The row keeps its database key, and missing columns fall back to the defaults
                ' shown: "0" for the type, empty text for the code and description, and 0.0 for
                ' the amounts.
                l_return.Add(New DTOContGerenciaRegisto(item("PK_ContaGerenciaDespCompReceita"),
                                                        DataRows.Try(item, "TipoRegisto", "0"),
                                                        DataRows.Try(item, "CodigoRegisto", ""),
                                                        DataRows.Try(item, "DescricaoRegisto", ""),
                                                        SaldoMesAnterior,
                                                        DataRows.Try(item, "ValorDebito", 0.0),
                                                        DataRows.Try(item, "ValorCredito", 0.0),
                                                        DataRows.Try(item, "ValorSaldo", 0.0),
                                                        True, True))
            Next

        End If

        ' Holds the personnel rows first, then the rubric rows in FF-list order; on the stored
        ' path it holds the rows in the order the query returned them.
        Return l_return

    End Function

End Class
End Namespace
