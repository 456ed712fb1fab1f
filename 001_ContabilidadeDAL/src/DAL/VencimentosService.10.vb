' Gathers figures from the accounting and payroll databases and classifies salary classification
' codes. One query sums requisitioned and spent amounts per funding source, another sums the
' values of payroll guides into opening-balance entries, and a third routine totals the net value
' of one month's payroll sheet. Each query runs through the provider helper's Q call with
' SqlParameters, and its rows are regrouped in memory with Distinct/Select and rounded through
' Arredonda with two decimals. The CheckAbono_* functions share one normalisation step and match
' the result against fixed code lists. No state is kept between calls.
Imports System.Data.SqlClient
Imports System.Text.RegularExpressions
Imports ContabilidadeDAL.DALContab
Imports InovarServices.Pessoal
Imports MilaLia.Core
Imports MilaLia.Core.Extensions.Data
Imports InovarDal

Namespace DAL
    Partial Public Class VencimentosService

        ''' <summary>
        ''' Returns a map keyed by funding-source number whose tuple holds the spent total as Item1
        ''' and the requisitioned total as Item2, in that order. An empty map is returned when no
        ''' rows match.
        ''' </summary>
        Function GetValoresReqDispBalancete_Pessoal(IDEscola As Integer, Ano As Integer, Mes As Integer, ClassifComecadaPor As String, NumeroDigitosClassif As Integer) As Dictionary(Of Integer, Tuple(Of Double, Double))
            Dim dados As New Dictionary(Of Integer, Tuple(Of Double, Double))

            Dim SQL = "SELECT  " & D_FonteFinanciamento.NumFonteFinanciamentoColumn.QualifiedName & ", SUM(" & M_BalanceteDiscriminacao.RequisitadoMesAnteriorColumn.QualifiedName & ") AS ReqAcumulado, "
            SQL &= "SUM(" & M_BalanceteDiscriminacao.RequisitadoMesColumn.QualifiedName & ") AS ReqMes, SUM(" & M_BalanceteDiscriminacao.DispendidoMesAnteriorColumn.QualifiedName & ") AS DispAcumulado, "
            SQL &= "SUM(" & M_BalanceteDiscriminacao.DispendidoMesColumn.QualifiedName & ") AS DispMes "
            SQL &= "FROM " & Tables.M_BalanceteDiscriminacao & " INNER JOIN "
            SQL &= Tables.M_Balancete & " ON " & M_BalanceteDiscriminacao.FK_BalanceteColumn.QualifiedName & " = " & M_Balancete.PK_BalanceteColumn.QualifiedName & " INNER JOIN "
            SQL &= Tables.D_FonteFinanciamento & " ON " & M_BalanceteDiscriminacao.FK_FonteFinanciamentoColumn.QualifiedName & " = " & D_FonteFinanciamento.PK_FonteFinanciamentoColumn.QualifiedName & " "
            ' Only balance-sheet lines with TipoRubrica 1 for the given school, year and month are
            ' summed. IDEscola is an Integer appended into the text, while Ano and Mes are bound
            ' as parameters.
            SQL &= "WHERE (" & M_Balancete.AnoEconomicoColumn.QualifiedName & " = @Ano) AND (" & M_Balancete.MesColumn.QualifiedName & " = @Mes) AND (" & M_BalanceteDiscriminacao.TipoRubricaColumn.QualifiedName & " = 1) AND (" & M_Balancete.FK_EscolaColumn.QualifiedName & " = " & IDEscola & ") "

            Dim Params As New List(Of SqlParameter)
            Params.Add(MilaLia.Core.SQL.Parameter("Mes", Mes))

            ' An empty prefix means no classification filter. Otherwise LEFT takes
            ' NumeroDigitosClassif characters of the rubric, so the count should equal the prefix
            ' length. For example, "0101" with 4 compares the first four characters, but with 3 a
            ' three-character value is compared against a four-character one and never matches.
            If ClassifComecadaPor <> "" Then
                SQL &= "AND (LEFT(" & M_BalanceteDiscriminacao.RubricaColumn.QualifiedName & "," & NumeroDigitosClassif & ") = @ClassifComecadaPor) "
                Params.Add(MilaLia.Core.SQL.Parameter("ClassifComecadaPor", ClassifComecadaPor))
            End If


            ' The grouping gives one row per funding-source number, which the in-memory loop below
            ' relies on to avoid duplicate dictionary keys.
            SQL &= "GROUP BY " & D_FonteFinanciamento.NumFonteFinanciamentoColumn.QualifiedName & " "

            ' Ano is passed as its own parameter ahead of the collected Mes/prefix parameters.
            Dim dt = SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade.Q(SQL, MilaLia.Core.SQL.Parameter("Ano", Ano), Params.ToArray)

            If dt.Rows.Count = 0 Then Return dados

            ' The distinct funding-source numbers become the dictionary keys, so each key is added
            ' once and Add cannot collide.
            Dim ListFF = dt.Distinct("NumFonteFinanciamento").ToList

            For Each FF In ListFF
                Dim ReqAcumulado As Double = 0
                Dim DispAcumulado As Double = 0

                ' The filter expression is built from the numeric key. Because of the GROUP BY,
                ' this normally yields a single row.
                For Each dr In dt.Select("NumFonteFinanciamento = " & FF & "")
                    ' Each total is the previous-months cumulative plus the current month, with
                    ' null columns read as 0. For example, DispAcumulado 500 and DispMes 75.555
                    ' give 575.555, stored as 575.56.
                    DispAcumulado += dr.Try("DispAcumulado", CDbl(0)) + dr.Try("DispMes", CDbl(0))
                    ReqAcumulado += dr.Try("ReqAcumulado", CDbl(0)) + dr.Try("ReqMes", CDbl(0))
                Next

                dados.Add(FF, Tuple.Create(UtilService.Arredonda(DispAcumulado, 2), UtilService.Arredonda(ReqAcumulado, 2)))
            Next

            Return dados
        End Function

        ''' <summary>
        ''' Builds opening-balance entries from payroll guides dated in the year before the economic
        ''' year and paid within it, excluding soft-deleted guides (DeletedOn not null).
        ''' </summary>
        Function GetValorGuiasVencimentoParaSaldosInicial(IDEscola As Integer, AnoEconomico As Integer) As List(Of DALDTOs.DTOSaldosIniciais)
            Dim dados = New List(Of DALDTOs.DTOSaldosIniciais)
            ' The year is normalised first, so both query parameters and every DTO use the
            ' corrected value. With a corrected year N, guides dated in N-1 and paid in N are
            ' selected.
            AnoEconomico = UtilService.GetAnoCivilCorreto(AnoEconomico)

            Dim SQL = "SELECT " & DALPESSOAL.GuiasVencimento.Fk_DescontoColumn.QualifiedName & ", " & DALPESSOAL.GuiasVencimento.DescricaoColumn.QualifiedName & ", " & DALPESSOAL.GuiasVencimento.FF111Valor_DColumn.QualifiedName & ", " & DALPESSOAL.GuiasVencimento.FF242Valor_DColumn.QualifiedName & ", " & DALPESSOAL.GuiasVencimento.FF123Valor_DColumn.QualifiedName & ", " & DALPESSOAL.GuiasVencimento.FF153Valor_DColumn.QualifiedName & ", "
            SQL &= DALPESSOAL.GuiasVencimento.FF111Valor_NdColumn.QualifiedName & ", " & DALPESSOAL.GuiasVencimento.FF242Valor_NdColumn.QualifiedName & ", " & DALPESSOAL.GuiasVencimento.FF123Valor_NdColumn.QualifiedName & ", " & DALPESSOAL.GuiasVencimento.FF153Valor_NdColumn.QualifiedName & " "
            SQL &= "FROM GuiasVencimentos "
            SQL &= "WHERE (YEAR(" & DALPESSOAL.GuiasVencimento.DataGuiaColumn.QualifiedName & ") = @AnoEconomico1) AND (YEAR(" & DALPESSOAL.GuiasVencimento.DataPagamentoColumn.QualifiedName & ") = @AnoEconomico) AND (" & DALPESSOAL.GuiasVencimento.DeletedOnColumn.QualifiedName & " IS NULL) "

            ' Two parameters carry the two years: AnoEconomico1 is the guide-date year and
            ' AnoEconomico is the payment year.
            Dim dt = SubSonicHelper.ConnString.SubsonicProviderHelpers.Pessoal.Q(SQL, MilaLia.Core.SQL.Parameter("AnoEconomico1", AnoEconomico - 1), MilaLia.Core.SQL.Parameter("AnoEconomico", AnoEconomico))
            If dt.Rows.Count = 0 Then Return dados

            ' Guides are regrouped per discount key so that each discount produces its own set of
            ' balance lines.
            Dim ListDescontos = dt.Distinct("Fk_Desconto").ToList
            For Each Desc In ListDescontos

                Dim Valor_PD_Noed As Double = 0
                Dim Valor_PND_Noed As Double = 0

                Dim Valor_PD_D_242 As Double = 0
                Dim Valor_PND_D_242 As Double = 0

                Dim Valor_PD_D_123 As Double = 0
                Dim Valor_PND_D_123 As Double = 0

                ' Descricao ends up holding the description of the last matching row, and null
                ' columns add 0 to the sums.
                Dim Descricao = ""
                For Each dr In dt.Select("FK_Desconto = " & Desc & "")
                    Descricao = dr.Try("Descricao", "")

                    Valor_PD_Noed += dr.Try("FF111Valor_D", CDbl(0))
                    Valor_PND_Noed += dr.Try("FF111Valor_ND", CDbl(0))

                    Valor_PD_D_242 += dr.Try("FF242Valor_D", CDbl(0))
                    Valor_PND_D_242 += dr.Try("FF242Valor_ND", CDbl(0))

                    Valor_PD_D_123 += dr.Try("FF123Valor_D", CDbl(0))
                    Valor_PND_D_123 += dr.Try("FF123Valor_ND", CDbl(0))
                Next

                ' Only non-zero sums become entries, so one discount yields between zero and six
                ' DTOs, added in the order 111, 123, 242 and, within each, PD before PND. The
                ' "(PD)" or "(PND)" suffix separates the two columns of the same funding source.
                If Valor_PD_Noed <> 0 Then dados.Add(New DALDTOs.DTOSaldosIniciais(0, AnoEconomico, 0, UtilService.Arredonda(Valor_PD_Noed, 2), FFService.GetFF_111(AnoEconomico, ""), "000", Descricao & "(PD)", "", 0, ""))
                If Valor_PND_Noed <> 0 Then dados.Add(New DALDTOs.DTOSaldosIniciais(0, AnoEconomico, 0, UtilService.Arredonda(Valor_PND_Noed, 2), FFService.GetFF_111(AnoEconomico, ""), "000", Descricao & "(PND)", "", 0, ""))

                If Valor_PD_D_123 <> 0 Then dados.Add(New DALDTOs.DTOSaldosIniciais(0, AnoEconomico, 0, UtilService.Arredonda(Valor_PD_D_123, 2), FFService.GetFF_123(AnoEconomico, ""), "000", Descricao & "(PD)", "", 0, ""))
                If Valor_PND_D_123 <> 0 Then dados.Add(New DALDTOs.DTOSaldosIniciais(0, AnoEconomico, 0, UtilService.Arredonda(Valor_PND_D_123, 2), FFService.GetFF_123(AnoEconomico, ""), "000", Descricao & "(PND)", "", 0, ""))

                ' The 242 funding-source code comes from GetFF242 of this class, while 111 and 123
                ' come from FFService.
                If Valor_PD_D_242 <> 0 Then dados.Add(New DALDTOs.DTOSaldosIniciais(0, AnoEconomico, 0, UtilService.Arredonda(Valor_PD_D_242, 2), GetFF242(AnoEconomico), "000", Descricao & "(PD)", "", 0, ""))
                If Valor_PND_D_242 <> 0 Then dados.Add(New DALDTOs.DTOSaldosIniciais(0, AnoEconomico, 0, UtilService.Arredonda(Valor_PND_D_242, 2), GetFF242(AnoEconomico), "000", Descricao & "(PND)", "", 0, ""))
            Next

            Return dados
        End Function

        ''' <summary>
        ''' Loads the month's payroll sheet for one funding source and sums, per sheet line, the net
        ''' value of its matching discount record. Employer-contribution lines use the sheet value
        ''' instead. The total passes through Arredonda with two decimals.
        ''' </summary>
        Function GetTotalLiquidoFolhaVencimentos(IDEscola As Integer, Ano As Integer, Mes As Integer, FF As Integer, IgnoraEntPatronal_OutrasPensoes As Boolean) As Double
            Dim total As Double = 0
            Dim u As New UtilVencimentosFolhas

            Dim Folha As InovarServices.DALDTOs.DTOFolhaVencimentos = u.DaDadosFolhaVencimentos(IDEscola, Ano, Mes, FF, True, False, False, True)
            ' The loaded sheet is passed in so the discounts are calculated against the same data
            ' that the loop below walks.
            Dim DescontosFolha = u.CalculaFolhasVencimentosDescontos(IDEscola, Ano, Mes, FF, False, False, False, Folha)

            For Each rub In Folha.FolhaVenc_Descricao
                ' With the flag set, ADSE/CGA/SS employer-contribution lines and lines whose
                ' FK_Vinculo is -1 or 7 add nothing to the total.
                If IgnoraEntPatronal_OutrasPensoes AndAlso (rub.EntidadePatronal_ADSE OrElse rub.EntidadePatronal_CGA OrElse rub.EntidadePatronal_SS OrElse {-1, 7}.Contains(rub.FK_Vinculo)) Then Continue For

                ' Discounts are linked to sheet lines by description key. A line with no discount
                ' record contributes 0.
                Dim Desconto = DescontosFolha.Find(Function(Y) Y.FK_FolhaVencimentosDescricao = rub.PK_FolhaVencDescricao)
                Dim val As Double = 0

                If Desconto IsNot Nothing Then
                    val = Desconto.Valor_Liquido
                End If

                ' Employer-contribution lines take Valor_Folha even when a discount exists. This
                ' only happens when the ignore flag is false, because otherwise the line was
                ' already skipped.
                If rub.EntidadePatronal_ADSE Or rub.EntidadePatronal_CGA Or rub.EntidadePatronal_SS Then val = rub.Valor_Folha

                total += val
            Next

            Return UtilService.Arredonda(total, 2)
        End Function

#Region "Abono"
        ''' <summary>
        ''' Every checker removes dots and spaces and upper-cases the code before matching, so
        ''' "01.01.03 a0a0" becomes "010103A0A0" and returns True here. Anything not in the list
        ''' returns False.
        ''' </summary>
        Function CheckAbono_RubricaPrincipal(Classif As String) As Boolean
            Select Case UCase(Replace(Replace(Classif, ".", ""), " ", ""))
                Case "010103A0A0",
                     "010103A0B0",
                     "010104A0A0",
                     "010104A0B0",
                     "010104D0B0",
                     "010105A0A0",
                     "010105A0B0",
                     "010106A0A0",
                     "010106A0B0",
                     "010108A0A0",
                     "010108A0B0",
                     "010103D0A0",
                     "010104D0A0",
                     "010103D0B0"
                    Return True

                Case Else
                    Return False

            End Select
        End Function

        ''' <summary>
        ''' This list mixes an eight-character code with ten-character ones, and a match is only an
        ''' exact string match after normalisation.
        ''' </summary>
        Function CheckAbono_OutrasPensoes(Classif As String) As Boolean
            Select Case UCase(Replace(Replace(Classif, ".", ""), " ", ""))
                Case "01030800",
                     "010308B000",
                     "010308A000"

                    Return True

                Case Else
                    Return False
            End Select
        End Function

        ''' <summary>
        ''' Same normalise-then-match scheme, with a two-code list for this employer-contribution
        ''' group.
        ''' </summary>
        Function CheckAbono_EntPatronalSS(Classif As String) As Boolean
            Select Case UCase(Replace(Replace(Classif, ".", ""), " ", ""))
                Case "010305A0BB",
                     "010305A0BA"

                    Return True

                Case Else
                    Return False
            End Select
        End Function

        ''' <summary>
        ''' Same normalise-then-match scheme over its own two codes.
        ''' </summary>
        Function CheckAbono_EntPatronalCGA(Classif As String) As Boolean
            Select Case UCase(Replace(Replace(Classif, ".", ""), " ", ""))

                Case "010305A0AA",
                     "010305A0AB"

                    Return True

                Case Else
                    Return False
            End Select
        End Function

        ''' <summary>
        ''' Same normalise-then-match scheme over its own two codes.
        ''' </summary>
        Function CheckAbono_EntPatronalADSE(Classif As String) As Boolean
            Select Case UCase(Replace(Replace(Classif, ".", ""), " ", ""))
                Case "010301A0B0",
                     "010301A0A0"
                    Return True

                Case Else
                    Return False
            End Select
        End Function

        ''' <summary>
        ''' The _AA variants keep separate code lists from the functions without the suffix, and no
        ''' code appears in both.
        ''' </summary>
        Function CheckAbono_OutrasPensoes_AA(Classif As String) As Boolean
            Select Case UCase(Replace(Replace(Classif, ".", ""), " ", ""))
                Case "010308B009",
                     "010308A009"

                    Return True

                Case Else
                    Return False
            End Select
        End Function

        ''' <summary>
        ''' Same normalise-then-match scheme, with a two-code _AA list.
        ''' </summary>
        Function CheckAbono_EntPatronalSS_AA(Classif As String) As Boolean
            Select Case UCase(Replace(Replace(Classif, ".", ""), " ", ""))
                Case "010305A0E9",
                     "010305A0D9"

                    Return True

                Case Else
                    Return False
            End Select
        End Function

        ''' <summary>
        ''' Same normalise-then-match scheme, with a two-code _AA list.
        ''' </summary>
        Function CheckAbono_EntPatronalCGA_AA(Classif As String) As Boolean
            Select Case UCase(Replace(Replace(Classif, ".", ""), " ", ""))

                Case "010305A0F9",
                     "010305A0A9"

                    Return True

                Case Else
                    Return False
            End Select
        End Function

        ''' <summary>
        ''' Same normalise-then-match scheme, with a two-code _AA list.
        ''' </summary>
        Function CheckAbono_EntPatronalADSE_AA(Classif As String) As Boolean
            Select Case UCase(Replace(Replace(Classif, ".", ""), " ", ""))
                Case "010301A0B9",
                     "010301A0A9"

                    Return True

                Case Else
                    Return False
            End Select
        End Function

#End Region

    End Class
End Namespace
