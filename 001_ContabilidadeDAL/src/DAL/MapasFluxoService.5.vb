' Builds the own-revenue section of a cash-flow map for one school and fiscal year, and reads
' rubric descriptions from the payroll database. The revenue function collects guide lines per
' funding source up to the end of the final month, plus lines from receipt guides with a nonzero
' _NReqFundos. It totals them per source-and-rubric key and adds keys that appear only in the
' receipt-guide list. It then emits a header, one line per rubric and a total for each funding
' source. The rubric lookup is a standalone query that returns a code-to-designation dictionary.
Imports ContabilidadeDAL.DALDTOs
Imports ContabilidadeDAL.DALDTOs.DTOFluxosCaixa
Imports ContabilidadeDAL.SubSonicHelper
Imports GalmelioDal
Imports MilaLia.Core
Imports MilaLia.Core.Extensions.Data

Namespace DAL
Partial Public Class MapasFluxoService

    ''' <summary>
    ''' Returns Linha rows in display order. The function only checks whether DictFFGuiasRP contains
    ''' a key and never reads its values. ReceitasComoOpTesouraria chooses which movement column
    ''' feeds the totals.
    ''' </summary>
    Private Function ProcessaReceitasPropriasFF_V2(ByVal IdEscola As Integer,
                                               ByVal AnoEconomico As Integer,
                                               ByVal MesFinal As Integer,
                                               ByVal ReceitasComoOpTesouraria As Boolean,
                                               ByVal DictFFGuiasRP As Dictionary(Of String, Double)) As List(Of Linha)

        Dim LstInfo As New List(Of Linha)
        Dim LstFF As List(Of DTOFonteFinanciamento) = New TabelasService().GetListaFontesFinanciamentoDaColuna(AnoEconomico, 5)
        ' Keeps only funding source numbers from 110 to 199 inclusive, so 110 and 199 stay while
        ' 109 and 200 are dropped.
        LstFF.RemoveAll(Function(x)
                            Return x.Numero_FonteFianciamento < 110 OrElse x.Numero_FonteFianciamento >= 200
                        End Function)
        Dim LstGuiasDescriminadas As New List(Of DTOGuiasDescriminadas)
        Dim LstGuiasDescriminadasCR As New List(Of DTOGuiasDescriminadas)
        Dim ServGuias As New GuiasService
        Dim LstGuiasReceita As List(Of DTOGuiaReceita) = ServGuias.GetListaGuiasReceita(IdEscola, AnoEconomico)

        ' Computes the last day of MesFinal as the first of that month, plus one month, minus one
        ' day. Month 2 of a leap year gives the 29th, and month 12 gives the 31st.
        Dim DataFinalPesquisa As Date = DateAdd(DateInterval.Day, -1, DateAdd(DateInterval.Month, 1, New Date(AnoEconomico, MesFinal, 1))).Date

#Region "Guias"
        For Each ffs In LstFF
            Dim NumFF As String = ffs.Numero_FonteFianciamento
            Dim LstGD = New GuiasService().GetListaGuiaDescriminada(0, AnoEconomico, IdEscola, ffs.PK_FonteFinanciamento, DataFinalPesquisa, Nothing)
            LstGD.ForEach(Function(x)
                              x.FF = NumFF
                              Return x
                          End Function)
            ' A line is dropped only when previous balance, outflows, inflows and balance add up
            ' to zero, so nonzero values that offset each other are also dropped.
            LstGuiasDescriminadas.AddRange(LstGD.Where(Function(x) Not (x.Saldo_Anterior + x.Valor_Saidas + x.Valor_Entradas + x.Saldo = 0)))
            For Each Guia As DTOGuiaReceita In LstGuiasReceita.Where(Function(x) x._FF = NumFF)
                ' Receipt guides with zero _NReqFundos are skipped, so only the others add lines
                ' to the second list.
                If Guia._NReqFundos = 0 Then Continue For
                Dim LstGDCR As List(Of DTOGuiasDescriminadas) = New GuiasService().GetListaGuiaReceitaDescriminada(Guia._PKGuia, AnoEconomico, IdEscola, NumFF, DataFinalPesquisa)
                LstGDCR.ForEach(Function(x)
                                    x.FF = NumFF
                                    Return x
                                End Function)
                ' Zero-valued lines are left out. Negative values stay, either netting against
                ' positives or forming refund lines later.
                LstGuiasDescriminadasCR.AddRange(LstGDCR.Where(Function(x) x.Valor <> 0))
            Next
        Next
#End Region
        ' The grouping key is Tag and ClassEc joined by '#', so Tag 121 and rubric 04.01.02 give
        ' "121#04.01.02". Every lookup below rebuilds the same format, so all of them must change
        ' together.
        Dim ListClassEcFF As List(Of String) = LstGuiasDescriminadas.Select(Function(x) CStr(x.Tag) & "#" & x.ClassEc).Distinct.ToList

#Region "FF de receita"
        Dim DadosGerais As New List(Of DadosGeraisRubrica)
        Dim LstFFReceitasPropias As New List(Of String)
        For Each ClassEc_ As String In ListClassEcFF
            Dim Guias As List(Of DTOGuiasDescriminadas) = LstGuiasDescriminadas.FindAll(Function(x) x.Tag & "#" & x.ClassEc = ClassEc_)
            If Guias.Count > 0 Then
                Dim Valor As Double = 0
                ' For one key, take outflows 100, inflows 80 and receipt-guide values 30 and -10.
                ' This branch counts only positive receipt-guide values, giving 100 + 30 = 130.
                ' The other branch uses inflows plus all receipt-guide values, giving 80 + 30 - 10
                ' = 100.
                If ReceitasComoOpTesouraria Then
                    Dim ValorSaidas As Double = Guias.Sum(Function(x) x.Valor_Saidas)
                    Dim ValorEntradas As Double = 0
                    Dim GuiasCr As List(Of DTOGuiasDescriminadas) = LstGuiasDescriminadasCR.FindAll(Function(x) x.Tag & "#" & x.ClassEc = ClassEc_ And x.Valor > 0)
                    If GuiasCr.Count > 0 Then ValorEntradas = GuiasCr.Sum(Function(x) x.Valor)
                    Valor = UtilService.Arredonda(ValorSaidas + ValorEntradas, 2)
                Else
                    Dim ValorSaidas As Double = Guias.Sum(Function(x) x.Valor_Entradas)
                    Dim ValorEntradas As Double = 0
                    Dim LstGuiasCr As List(Of DTOGuiasDescriminadas) = LstGuiasDescriminadasCR.FindAll(Function(x) x.Tag & "#" & x.ClassEc = ClassEc_)
                    If LstGuiasCr.Count > 0 Then ValorEntradas = LstGuiasCr.Sum(Function(x) x.Valor)
                    Valor = UtilService.Arredonda(ValorSaidas + ValorEntradas, 2)
                End If
                ' A zero total adds no line, but its key is still recorded: its refunds are
                ' already netted in that total and stay out of the refunds pass below.
                LstFFReceitasPropias.Add(ClassEc_)
                If Not Valor = 0 Then
                    ' Description and rubric come from the first line of the group. Tag is stored
                    ' as FF, and the output step matches it against the funding source number.
                    Dim Guias_Solo As DTOGuiasDescriminadas = Guias.FirstOrDefault
                    Dim x As New DadosGeraisRubrica
                    x.FF = Guias_Solo.Tag
                    x.DescricaoRubrica = Guias_Solo.Descricao
                    x.Rubrica = Guias_Solo.ClassEc
                    x.Valor = Valor
                    DadosGerais.Add(x)
                End If
            End If
        Next


#End Region
#Region "Devoluções"
        Dim ListClassEcFFDevo As List(Of String) = LstGuiasDescriminadasCR.Select(Function(x) CStr(x.Tag) & "#" & x.ClassEc).Distinct.ToList
        ' Keys already handled above are excluded so their receipt-guide values are not counted
        ' twice. The remaining keys exist only in the receipt-guide list, and each nonzero net
        ' value becomes its own line.
        For Each ClassEc_ As String In ListClassEcFFDevo.Where(Function(x) Not LstFFReceitasPropias.Contains(x))
            Dim Guias As List(Of DTOGuiasDescriminadas) = LstGuiasDescriminadasCR.FindAll(Function(x) x.Tag & "#" & x.ClassEc = ClassEc_)
            If Guias.Count > 0 Then
                Dim Valor As Double = Guias.Sum(Function(x) x.Valor)
                If Not Valor = 0 Then
                    Dim Guias_Solo As DTOGuiasDescriminadas = Guias.FirstOrDefault
                    Dim x As New DadosGeraisRubrica
                    x.FF = Guias_Solo.Tag
                    x.DescricaoRubrica = Guias_Solo.Descricao
                    x.Rubrica = Guias_Solo.ClassEc
                    x.Valor = Valor
                    DadosGerais.Add(x)
                End If
            End If
        Next

#End Region
#Region "Out"

#End Region
        For Each FFs As DTOFonteFinanciamento In LstFF
            ' A source is skipped when its lines net to zero, unless DictFFGuiasRP holds its
            ' number. In that case it still gets a header and a zero total.
            If DadosGerais.Where(Function(x) x.FF = FFs.Numero_FonteFianciamento).Sum(Function(x) x.Valor) = 0 AndAlso Not DictFFGuiasRP.ContainsKey(FFs.Numero_FonteFianciamento) Then

                Continue For
            End If
            Dim TotalRECP_C As Double = 0.0
            LstInfo.Add(New Linha("", "Receitas próprias (FF " & getDescricaoFF(FFs.Numero_FonteFianciamento) & ")", "", "", "", True, TipoRegisto.SemTipo, ""))
            LstInfo.Add(New Linha("", "    Correntes", "", "", "", False, TipoRegisto.SemTipo, ""))
            Dim DadosGeraisRubrica As List(Of DadosGeraisRubrica) = DadosGerais.FindAll(Function(x) x.FF = FFs.Numero_FonteFianciamento)
            For Each DadosGerais_ In DadosGeraisRubrica
                ' The output code is the first eight characters of the rubric, or the whole string
                ' if it is shorter. Code 17.03.01 is reported as 17.03.00.
                Dim OutCod As String = Mid(DadosGerais_.Rubrica, 1, 8)
                If OutCod = "17.03.01" Then
                    OutCod = "17.03.00"
                End If
                ' The total adds up the rounded per-line values, so it equals the sum of the
                ' printed amounts.
                Dim DifValor As Double = UtilService.Arredonda(DadosGerais_.Valor, 2)
                TotalRECP_C += DifValor
                LstInfo.Add(New Linha(OutCod, "        " & DadosGerais_.DescricaoRubrica, DifValor.ToString("0.00"), "", "", False, TipoRegisto.Rec_LstClassEcoFFReceitas, FFs.Numero_FonteFianciamento))
            Next
            ' The total goes in the fourth column, while rubric amounts use the third. Both rows
            ' carry the source number, each under its own TipoRegisto.
            LstInfo.Add(New Linha("", "        Total da Receita correntes - FF " & getDescricaoFF(FFs.Numero_FonteFianciamento), "", TotalRECP_C.ToString("0.00"), "", False, TipoRegisto.Rec_LstFFTotalReceitas, FFs.Numero_FonteFianciamento))
        Next
        Return LstInfo
    End Function

    ''' <summary>
    ''' Maps each ClassificacaoEconomica, with spaces removed, to its Designacao from TabelaRubricas
    ''' on the Pessoal connection. The default passed to Try for both columns is an empty string.
    ''' </summary>
    Private Function GetDcRubricasDescricaoPessoal() As Dictionary(Of String, String)
        Dim StrSql As String = "SELECT ClassificacaoEconomica,Designacao FROM TabelaRubricas"
        Dim Dt As DataTable = SQL.Q(ConnString.SubsonicProviderHelpers.Pessoal, StrSql, SQL.EmptyParam)
        Dim DcRubricas As New Dictionary(Of String, String)
        For Each Row As DataRow In Dt.Rows
            Dim ClassEc As String = Row.[Try](Of String)("ClassificacaoEconomica", "").Replace(" ", "")
            Dim Designacao As String = Row.[Try](Of String)("Designacao", "")
            ' When codes collide after spaces are removed, the first row read wins. For example,
            ' "01 02" and "0102" share the key "0102".
            If Not DcRubricas.ContainsKey(ClassEc) Then DcRubricas.Add(ClassEc, Designacao)
        Next
        Return DcRubricas
    End Function

End Class
End Namespace
