' Builds, for a school, year and month, the per-FF lists of POC entries (DTOLancamentoContaPOC)
' for pay sheets, and offers lookups over pay sheets, payment guides, discounts and fund
' requisitions. GetValoresFolhasParaLancamentoPOC walks each FF and up to four month codes, either
' reusing entries already recorded for the sheet or building new ones from sheet data through
' ContasPessoalService, then folds repeated account/type pairs together. It shares the sheet-PK
' lookup GetPkFolhaVencimentos with callers of this class. Several helpers normalise the year with
' UtilService.GetAnoCivilCorreto before delegating; the others run SQL built from SubSonic column
' names against the Pessoal connection.
Imports ContabilidadeDAL.SubSonicHelper
Imports ContabilidadeDAL.DALDTOs
Imports InovarDal.DALPESSOAL
Imports InovarServices
Imports InovarServices.Pessoal
Imports InovarServices.DALDTOs
Imports MilaLia.Core
Imports MilaLia.Core.Extensions.Data
Imports MilaLia.Core.Extensions.Collections

Namespace DAL
Partial Public Class VencimentosService

#Region "CreatePoc"

    ''' <summary>
    ''' Returns a dictionary keyed by FF code whose values are the entries to post. With Recalcular
    ''' False, entries already recorded for a sheet are returned as they are; otherwise, and
    ''' whenever none exist, entries are rebuilt from the sheet dated DataPOC.
    ''' </summary>
    Public Function GetValoresFolhasParaLancamentoPOC(FKEscola As Integer, Ano As Integer, Mes As Integer, Recalcular As Boolean, DataPOC As Date) As Dictionary(Of String, List(Of DTOLancamentoContaPOC))

        ' Every later lookup, including GetPkFolhaVencimentos, receives this normalised year.
        Ano = UtilService.GetAnoCivilCorreto(Ano)

        'PSospenso #ANOSLECTIVOS
        '1) Será passada a POC com o AnoILetivoCivil

        Dim FT As New InovarServices.Pessoal.UtilVencimentosFolhas
        Dim CTSP As New ContasPessoalService
        Dim CTP As New ContasService
        Dim FV As DTOFolhaVencimentos = Nothing
        Dim dicRet As New Dictionary(Of String, List(Of DTOLancamentoContaPOC))
        Dim listaFFsComLancamentos As New List(Of String)

        ' Before 2020 only two FFs are processed; they are visited in list order.
        Dim listaFFs As List(Of String) = {FFService.GetFF_111(Ano, ""), GetFF242(Ano)}.ToList

        '#Ordem SubfuncionalEconomica
        '04/02/2021 alterado para ter o 242 associado o 123 do extra pessoal
        If Ano >= 2020 Then
            ' From 2020 onward four FFs are processed, the extra-pessoal one depending on Mes as
            ' well as Ano.
            listaFFs = {FFService.GetFF_111(Ano, ""), FFService.GetFF_123(Ano, ""), FFService.GetFF_123_ExtraPessoal(Ano, Mes, ""), GetFF242(Ano)}.ToList
        End If


        ' Caches the sheet PK per FF so the four month passes share one PK, and supplies
        ' _FKFolhaVencimento when entries are merged.
        Dim dicPKFVs As New Dictionary(Of String, Integer)

        For i As Integer = 0 To listaFFs.Count - 1

            ' Each FF is tried with the base month and with the month prefixed by 2, 3 and 4.
            For j As Integer = 1 To 4

                'Por causa das retroativos 2020
                Dim MesX As Integer = Mes
                ' A month above 12 loses its first digit: 25 becomes "5" and so 5, 210 becomes
                ' "10" and so 10.
                If MesX > 12 Then MesX = CInt(Mid(CStr(MesX), 2, Len(CStr(MesX))))

                ' Prefixes the pass number: with Mes 5, pass 2 gives 25, pass 3 gives 35, pass 4
                ' gives 45.
                If j > 1 Then MesX = CInt(CStr(j) & CStr(MesX))

                Dim ListaTemp As New List(Of DTOLancamentoContaPOC)

                'PStart usar PK da FV já existente
                If Recalcular = False Then
                    ' Runs only on the first pass of an FF, because the PK is cached right after;
                    ' later passes therefore skip the existing-entry lookup.
                    If dicPKFVs.ContainsKey(listaFFs(i)) = False Then
                        ' The PK is looked up with Mes rather than MesX, so every prefixed month
                        ' maps to the same sheet PK.
                        Dim PK As Integer = GetPkFolhaVencimentos(FKEscola, Ano, Mes, listaFFs(i))
                        ListaTemp = CTP.GetLancamentoContaPOC_FolhasVenc(PK, FKEscola, Ano, Mes, listaFFs(i))
                        dicPKFVs.Add(listaFFs(i), PK)
                    End If
                    ' Existing entries win: they are stored and the remaining month passes for
                    ' this FF are skipped.
                    If ListaTemp.Count > 0 Then
                        'Folha já existente em POC
                        If dicRet.ContainsKey(listaFFs(i)) = False Then
                            dicRet.Add(listaFFs(i), New List(Of DTOLancamentoContaPOC))
                        End If
                        ' The first pass replaces the list; later passes append, so entries from
                        ' months 5, 25, 35 and 45 end up in one list.
                        If j = 1 Then
                            dicRet(listaFFs(i)) = ListaTemp
                        Else
                            dicRet(listaFFs(i)).AddRange(ListaTemp)
                        End If
                        ' The FF is never added to listaFFsComLancamentos here, so its entries are
                        ' later kept without merging.
                        Exit For
                    End If
                End If


                'Folha_ainda_Nao_existente_em_POC
                If ListaTemp.Count = 0 Then
                    ' DTOFolhaVencimentos caso folha exista
                    FV = FT.DaDadosFolhaVencimentos(FKEscola, Ano, MesX, CInt(listaFFs(i)), True, False, False, False)

                    ' No sheet, or a sheet with no description lines, adds nothing for this pass.
                    If Not FV Is Nothing Then

                        'Se folha existir
                        If FV.FolhaVenc_Descricao.Count > 0 Then

                            ' Marks the FF as having freshly built entries, which turns on the
                            ' merge step below.
                            If listaFFsComLancamentos.Contains(listaFFs(i)) = False Then
                                listaFFsComLancamentos.Add(listaFFs(i))
                            End If

                            ' When Recalcular is False the PK was already cached on the first
                            ' pass, so only recalculation reaches the lookup here.
                            If dicPKFVs.ContainsKey(listaFFs(i)) = False Then
                                FV.PK_FolhaVencimentos = GetPkFolhaVencimentos(FKEscola, Ano, Mes, listaFFs(i))
                                dicPKFVs.Add(listaFFs(i), FV.PK_FolhaVencimentos)
                            Else
                                FV.PK_FolhaVencimentos = dicPKFVs(listaFFs(i))

                            End If


                            ' A PK of zero or less leaves the FF marked but without entries in
                            ' dicRet.
                            If FV.PK_FolhaVencimentos > 0 Then


                                ' lista com os dados a enviar para POC
                                ListaTemp = CTSP.CreateLancamentoPOC_FolhasVencimentos_Registo(FKEscola, FV, DataPOC)
                                If dicRet.ContainsKey(listaFFs(i)) = False Then
                                    dicRet.Add(listaFFs(i), New List(Of DTOLancamentoContaPOC))
                                End If
                                If j = 1 Then
                                    dicRet(listaFFs(i)) = ListaTemp
                                Else
                                    dicRet(listaFFs(i)).AddRange(ListaTemp)
                                End If
                            End If

                        End If

                    End If
                Else
                    If dicRet.ContainsKey(listaFFs(i)) = False Then
                        dicRet.Add(listaFFs(i), New List(Of DTOLancamentoContaPOC))
                    End If
                    If j = 1 Then
                        dicRet(listaFFs(i)) = ListaTemp
                    Else
                        dicRet(listaFFs(i)).AddRange(ListaTemp)
                    End If

                End If

            Next


        Next


        'LimparLancamentosSuperiores
        '  Dicionário con <FF, lista de lançamentos que n devem estar em POC>
        Dim dicLancamentosAApagarDoPOC As New Dictionary(Of String, List(Of DTOLancamentoContaPOC))
        ' If no FF produced new entries, dicRet is returned unchanged.
        If listaFFsComLancamentos.Count > 0 Then
            Dim dicContaTipoLacamentoPOC As New Dictionary(Of String, String)

            For Each ff As String In dicRet.Keys

                'Só as fontes não processadas poderiam ter duplicados
                If listaFFsComLancamentos.Contains(ff) = True Then
                    For Each L As DTOLancamentoContaPOC In dicRet(ff)
                        ' Grouping key of FF, account and entry type; the first entry seen with a
                        ' key carries the group's totals.
                        Dim ContaTipoLacamente As String = ff & "#" & L._ContaPOC & "#" & L._CodigoTipoLancamento
                        If dicContaTipoLacamentoPOC.ContainsKey(ContaTipoLacamente) = True Then
                        Else
                            ' Example: two entries on the same account and type with credits 100
                            ' and 50 leave one entry with credit 150; the second is skipped
                            ' because its key is already recorded.
                            Dim q As List(Of DTOLancamentoContaPOC) =
                              dicRet(ff).FindAll(Function(x) x._ContaPOC = L._ContaPOC And x._CodigoTipoLancamento = L._CodigoTipoLancamento)
                            Dim credito As Double = (From x In q Select (x._ValorCredito)).Sum
                            Dim debito As Double = (From x In q Select (x._ValorDebito)).Sum
                            dicContaTipoLacamentoPOC.Add(ContaTipoLacamente, "")
                            L._ValorCredito = credito
                            L._ValorDebito = debito
                            ' Falls back to 0 when no PK was cached for the FF.
                            L._FKFolhaVencimento = dicPKFVs.Try(ff, 0)
                            If dicLancamentosAApagarDoPOC.ContainsKey(ff) = False Then dicLancamentosAApagarDoPOC.Add(ff, New List(Of DTOLancamentoContaPOC))
                            dicLancamentosAApagarDoPOC(ff).Add(L)
                        End If
                    Next
                Else

                    'Lançamentos já existentes na POC manterão o seu valor
                    If dicLancamentosAApagarDoPOC.ContainsKey(ff) = False Then dicLancamentosAApagarDoPOC.Add(ff, New List(Of DTOLancamentoContaPOC))
                    ' Entries already recorded keep their values and are passed through without
                    ' merging.
                    dicLancamentosAApagarDoPOC(ff) = dicRet(ff)
                End If
            Next

            ' The merged entries are the same objects taken from dicRet, altered in place.
            dicRet = dicLancamentosAApagarDoPOC

        End If
        'End LimparLancamentosSuperiores

        Return dicRet

    End Function

#Region "Nova ficha de parques escolares"
    ''' <summary>
    ''' Groups the given guide PKs by the TipoDesconto of their discount, joining guides to
    ''' discounts.
    ''' </summary>
    Public Function GetListaTipoDescontosGuiasVencimentos(Lpks As List(Of Integer)) As Dictionary(Of Integer, List(Of Integer))
        Dim dic As New Dictionary(Of Integer, List(Of Integer))
        Dim Ssql As String = "SELECT " & Desconto.Columns.TipoDesconto & ", " & GuiasVencimento.Pk_GuiaVencimentoColumn.QualifiedName & " "
        Ssql &= "FROM " & Tables.GuiasVencimento & " INNER JOIN " & Tables.Desconto & " "
        Ssql &= "ON " & GuiasVencimento.Fk_DescontoColumn.QualifiedName & " = " & Desconto.Pk_DescontoColumn.QualifiedName & " "
        Ssql &= "WHERE (" & GuiasVencimento.Columns.Pk_GuiaVencimento & " IN " & UtilService.BuildIN(Lpks, "") & ") "
        Dim dt As DataTable = SQL.Q(ConnString.SubsonicProviderHelpers.Pessoal, Ssql, SQL.EmptyParam)

        ' One dictionary entry per distinct TipoDesconto returned by the query.
        Dim lista As List(Of Integer) = dt.Distinct("TipoDesconto").ToList
        For i As Integer = 0 To lista.Count - 1
            Dim lista2 As New List(Of Integer)
            Dim FKTipoDesconto As Integer = lista(i)
            ' Filters the fetched table in memory, so only one query runs; a missing PK reads as
            ' 0.
            For Each r As DataRow In dt.Select("TipoDesconto = " & FKTipoDesconto & "")
                lista2.Add(r.Try("Pk_GuiaVencimento", 0))
            Next

            dic.Add(FKTipoDesconto, lista2)
        Next

        Return dic
    End Function
#End Region

    ''' <summary>
    ''' Returns the month dictionary for which pay sheets can be made, after normalising the year.
    ''' </summary>
    Public Function GetMesesFolhasVencimentos(IDEscola As Integer, Ano As Integer) As Dictionary(Of Integer, String)
        'PSospenso #ANOSLECTIVOS
        '1) Será passada a POC com o AnoILetivoCivil
        Dim Service As New UtilVencimentosService
        Ano = UtilService.GetAnoCivilCorreto(Ano)
        Dim Dic As Dictionary(Of Integer, String) = Service.DaListaMesesParaFazerVencimento(IDEscola, Ano)
        Return Dic
    End Function

    ''' <summary>
    ''' Returns the months of the sheets owning the given description rows.
    ''' </summary>
    Public Function GetMesesFolhasVencimentos(LFKFolhaVencimentosDescricao As List(Of Integer)) As List(Of Integer)
        Dim Lista As New List(Of Integer)
        ' An empty list returns at once, so no SQL runs with an empty IN list.
        If LFKFolhaVencimentosDescricao.Count = 0 Then Return Lista

        ' DISTINCT and ORDER BY make the query yield each month once, in ascending order.
        Dim Ssql As String = "SELECT DISTINCT " & FolhasVencimento.MesColumn.QualifiedName & " "
        Ssql &= "FROM " & Tables.FolhasVencimento & " INNER JOIN "
        Ssql &= Tables.FolhasVencimentosDescricao & " ON "
        Ssql &= FolhasVencimento.Pk_FolhasVencimentosColumn.QualifiedName & " = "
        Ssql &= FolhasVencimentosDescricao.Fk_FolhaVencimentosColumn.QualifiedName & " "
        Ssql &= "WHERE (" & FolhasVencimentosDescricao.Pk_FolhasVencimentosDescricaoColumn.QualifiedName & ") IN " & UtilService.BuildIN(LFKFolhaVencimentosDescricao, "") & " "
        Ssql &= "ORDER BY " & FolhasVencimento.MesColumn.QualifiedName & " "
        Dim DT As DataTable = SQL.Q(ConnString.SubsonicProviderHelpers.Pessoal, Ssql, SQL.EmptyParam)
        Lista = DT.Distinct("Mes").ToList
        Return Lista
    End Function

    ''' <summary>
    ''' Resolves the sheet PK for school, year, month and FF; shared by the POC build above.
    ''' </summary>
    Public Function GetPkFolhaVencimentos(IDEscola As Integer, Ano As Integer, Mes As Integer, FF As String) As Integer
        'PSospenso #ANOSLECTIVOS
        '1) Será passada a POC com o AnoILetivoCivil
        Dim Service As New UtilVencimentosFolhas
        Ano = UtilService.GetAnoCivilCorreto(Ano)
        ' CInt throws if FF is not numeric text.
        Return Service.DaIDFolhaVencimentos(IDEscola, Ano, Mes, CInt(FF))
    End Function

    ''' <summary>
    ''' Builds a parenthesised SQL value list of every month up to Mes plus each month prefixed with
    ''' 2; for Mes 3 it yields "(-99, 1, 21, 2, 22, 3, 23)".
    ''' </summary>
    Private Function BuildListaMesesInferiores(Mes As Integer) As String
        Dim Str As String = "(-99, "
        Select Case Mes
            ' For months 10 and 11 the prefix gives 210 and 211, the same codes the main method
            ' reduces back to 10 and 11.
            Case 1 : Str &= "" & Mes & ", 2" & Mes & ""
            Case 2 : Str &= "1, 21, " & Mes & ", 2" & Mes & ""
            Case 3 : Str &= "1, 21, 2, 22, " & Mes & ", 2" & Mes & ""
            Case 4 : Str &= "1, 21, 2, 22, 3, 23, " & Mes & ", 2" & Mes & ""
            Case 5 : Str &= "1, 21, 2, 22, 3, 23, 4, 24, " & Mes & ", 2" & Mes & ""
            Case 6 : Str &= "1, 21, 2, 22, 3, 23, 4, 24, 5, 25, " & Mes & ", 2" & Mes & ""
            Case 7 : Str &= "1, 21, 2, 22, 3, 23, 4, 24, 5, 25, 6, 26, " & Mes & ", 2" & Mes & ""
            Case 8 : Str &= "1, 21, 2, 22, 3, 23, 4, 24, 5, 25, 6, 26, 7, 27, " & Mes & ", 2" & Mes & ""
            Case 9 : Str &= "1, 21, 2, 22, 3, 23, 4, 24, 5, 25, 6, 26, 7, 27, 8, 28, " & Mes & ", 2" & Mes & ""
            Case 10 : Str &= "1, 21, 2, 22, 3, 23, 4, 24, 5, 25, 6, 26, 7, 27, 8, 28, 9, 29, " & Mes & ", 2" & Mes & ""
            Case 11 : Str &= "1, 21, 2, 22, 3, 23, 4, 24, 5, 25, 6, 26, 7, 27, 8, 28, 9, 29, 10, 210, " & Mes & ", 2" & Mes & ""
            Case 12 : Str &= "1, 21, 2, 22, 3, 23, 4, 24, 5, 25, 6, 26, 7, 27, 8, 28, 9, 29, 10, 210, 11, 211, " & Mes & ", 2" & Mes & ""
            ' Any other value, such as 0 or 15, yields just "(-99, value)".
            Case Else : Str &= Mes
        End Select

        Str &= ")"

        Return Str
    End Function

    ''' <summary>
    ''' Loads the guide, then its discount, to read the discount type.
    ''' </summary>
    Public Function GetTipoDescontoGuia(IDGuia As Integer) As Integer
        Dim Guia As New GuiasVencimento(IDGuia)
        If Guia.Fk_DescontoHasValue Then
            Dim Desconto As New Desconto(Guia.Fk_Desconto)
            Return Desconto.TipoDesconto
        Else
            ' A guide without a discount reports type 0.
            Return 0
        End If

    End Function

    Public Function GetFolhasVencimentoDescricaoRubricas(IDFolhaVencDescricao As Integer) As List(Of DTOFolhaVencDescrRubricas)
        Dim Service As New UtilVencimentosFolhas
        Dim Lista As List(Of DTOFolhaVencDescrRubricas) = Service.GetFolhasVencimentosRubricasDoVinculo(IDFolhaVencDescricao)
        Return Lista
    End Function

    ''' <summary>
    ''' Follows a description row to its parent sheet and returns that sheet's FF.
    ''' </summary>
    Public Function GetFFFolhaVencimentos(IDFolhaVencDescricao As Integer) As Integer
        Dim FolhaVencDesc As New FolhasVencimentosDescricao(IDFolhaVencDescricao)
        Dim FolhaVenc As New FolhasVencimento(FolhaVencDesc.Fk_FolhaVencimentos)
        Return FolhaVenc.FonteFinanciamento
    End Function

    ''' <summary>
    ''' Returns the requisition's FF as text, or "0" when it has none.
    ''' </summary>
    Public Function GetFFRequisicaoFundos(FKReqFundos As Integer) As String
        Dim ReqFundos As New RequisicaoFundo(FKReqFundos)
        If ReqFundos.FonteFinanciamentoHasValue Then
            Return CStr(ReqFundos.FonteFinanciamento)
        Else
            Return "0"
        End If

    End Function

    ''' <summary>
    ''' True when the code's last character is 9; an empty string makes Last throw
    ''' InvalidOperationException.
    ''' </summary>
    Public Function IsRubricaAnosAnteirores(Rubrica As String) As Boolean
        Return Rubrica.Last = "9"
    End Function

#End Region

End Class
End Namespace
