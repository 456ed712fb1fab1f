' Computes inputs for a budget-execution report for one school and economic year. One method
' totals opening-balance ledger movements on accounts starting 0719 or 0729. Another totals
' balance-return guides per funding source. A third loads the latest saved trial balance, and two
' more map report row codes to RubricaDDORC values. The trial balance rows and the guide totals
' are both keyed by the first three characters of the funding source. The small Saldo helpers
' filter either source by a list of such three-character codes and return a rounded sum.
Imports ContabilidadeDAL.DAL.BalanceteService
Imports ContabilidadeDAL.DAL.Reports.DesempenhoOrcamentalGlobalService
Imports ContabilidadeDAL.DALContab
Imports ContabilidadeDAL.DALDTOs
Imports ContabilidadeDAL.DALModels
Imports ContabilidadeDAL.DAL.Reports
Imports InovarDal.InovarDAL.UtilsDAL
Imports TribunalContasModels.Ano2018
Imports ContabilidadeDAL.DAL.ReconciliacaoBancariaService
Imports ContabilidadeDAL.DALModels.TiposDeConta
Imports Galmelio.Services
Imports MilaLia.Core
Imports MilaLia.Core.Extensions
Imports MilaLia.Core.Extensions.Data
Imports TribunalContasModels.Modelos2017_2018

Namespace DAL
Partial Public Class DesempenhoOrcamentalService

    ''' <summary>
    ''' Returns the net debit-minus-credit of SALDOSINICIASV2 entries on accounts 0719/0729 dated
    ''' inside the range, summed over entry numbers. Before summing, the grouped table is passed to
    ''' RemoveNumeroLancAnulacoesFromDataTable with the same year and origin code, so any rows it
    ''' drops are left out of the total.
    ''' </summary>
    Private Function GetTotalFundosAlheiosOperacoesTesouraria(IdEscola As Integer, AnoEconomico As Integer, DataInicio As Date, DataFim As Date) As Double
        ' The ledger table is chosen by year; _NomeTabelaPCampos is the prefix put before every
        ' column name in the query.
        Dim TabLancamento = UtilsSNCService.GetTableNameLancamentosPOC(AnoEconomico)
        Dim strSql = "SELECT " & TabLancamento._NomeTabelaPCampos & "NumeroLancamento, "
        ' Grouping by entry number gives one row per entry, so a row can be removed for its entry
        ' number; an entry with debit 100 and credit 30 on these accounts contributes 70.
        strSql &= "SUM(" & TabLancamento._NomeTabelaPCampos & "ValorDebito - " & TabLancamento._NomeTabelaPCampos & "ValorCredito) AS Total "
        strSql &= "FROM " & TabLancamento._NomeTabela & " "
        strSql &= "WHERE " & TabLancamento._NomeTabelaPCampos & "AnoEconomico =@AnoEconomico AND " & TabLancamento._NomeTabelaPCampos & "FK_Escola=@IdEscola "
        ' Leaves out rows that are themselves the annulment of another entry.
        strSql &= "AND " & TabLancamento._NomeTabelaPCampos & "AnulacaoDePK_LancamentoPOC IS NULL "
        ' Matches on the first four characters of the account, so every sub-account of 0719 or
        ' 0729 is included.
        strSql &= "AND LEFT(" & TabLancamento._NomeTabelaPCampos & "ContaPOC,4) IN ('0719','0729') "
        strSql &= "AND " & TabLancamento._NomeTabelaPCampos & "CodigoTipoLancamento =@OrigemLancamento "
        ' BETWEEN includes both boundary dates; the dates are sent as strings produced by
        ' ToSqlDate.
        strSql &= "AND " & TabLancamento._NomeTabelaPCampos & "DataLancamento BETWEEN @DataInicio AND @DataFim "
        strSql &= "GROUP BY " & TabLancamento._NomeTabelaPCampos & "NumeroLancamento "


        ' OrigemLancamento is passed as the first parameter and the rest go in the array; each is
        ' bound by the name used in the SQL text.
        Dim dtLanc = MilaLia.Core.SQL.Q(ContabilidadeDAL.SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, strSql, MilaLia.Core.SQL.Parameter(Of String)("OrigemLancamento", OrigemLancamento.SALDOSINICIASV2.NomeReduzido),
                                           {MilaLia.Core.SQL.Parameter(Of Integer)("AnoEconomico", AnoEconomico),
                                             MilaLia.Core.SQL.Parameter(Of Integer)("IdEscola", IdEscola),
                                             MilaLia.Core.SQL.Parameter(Of String)("DataInicio", DataInicio.ToSqlDate),
                                             MilaLia.Core.SQL.Parameter(Of String)("DataFim", DataFim.ToSqlDate)})
        ' With no rows the removal step is skipped and the total is zero.
        If dtLanc.Rows.Count = 0 Then Return 0
        UtilsSNCService.RemoveNumeroLancAnulacoesFromDataTable(dtLanc, AnoEconomico, UtilsSNCService.TiposRegistosParaAnulacao.tipoReg_CodigoLancamento, OrigemLancamento.SALDOSINICIASV2.NomeReduzido, "")
        Dim ValorTotal As Double = 0
        For Each dr As DataRow In dtLanc.Rows
            ValorTotal += dr.Try("Total", 0.0)
        Next
        ' Rounding happens once on the full sum, not per entry: 10.004 + 10.004 = 20.008 becomes
        ' 20.01, whereas rounding each entry first would give 20.00.
        Return UtilService.Arredonda(ValorTotal, 2)
    End Function

    ''' <summary>
    ''' Reads the last month saved for the year, then loads the trial balance for that month,
    ''' passing UsaASE through.
    ''' </summary>
    Private Function GetDadosUltimoBalancete(IdEscola As Integer, AnoEconomico As Integer, UsaASE As Boolean) As List(Of ContabilidadeDAL.DALDTOs.DTOBalancete)
        Dim BalanceteService As New BalanceteService
        Dim UltimoMesGravdo = BalanceteService.GetUltimoMesGravadoBalancete(IdEscola, AnoEconomico)
        Dim LstBal = BalanceteService.GetBalancete(IdEscola, AnoEconomico, UltimoMesGravdo, False, UsaASE)
        For Each BalItem In LstBal
            ' Cuts each funding source name down to its first three characters in place. The Saldo
            ' helpers compare LstFF against these short codes, and the guide totals use the same
            ' LEFT(...,3) key, so both sources can be filtered with one list.
            BalItem.Nome_FonteFinanc = Left(BalItem.Nome_FonteFinanc, 3)
        Next
        Return LstBal
    End Function

    ''' <summary>
    ''' Sums guide values per three-character funding source. Only guides linked to a fund
    ''' requisition and to a vault sheet row flagged GuiaRepSaldo=1 count, and only those whose
    ''' requisition number is above zero.
    ''' </summary>
    Private Function GetGuiasRepSaldoRequisicaoFundosPaga(AnoEconomico As Integer, IdEscola As Integer) As Dictionary(Of String, Double)
        Dim DcRes As New Dictionary(Of String, Double)
        '1. Get Guias de Reposição de Saldo
        Dim strSql As String = "SELECT SUM(" & G_GuiaRepSaldos.ValorColumn.QualifiedName & ") AS Valor,LEFT(" & D_FonteFinanciamento.NumFonteFinanciamentoColumn.QualifiedName & ",3) AS FF "
        strSql &= "FROM " & Tables.G_GuiaRepSaldos & " INNER JOIN " & Tables.M_RequisicaoFundosGuias & " "
        strSql &= "ON " & M_RequisicaoFundosGuias.FK_GuiaRepSaldosColumn.QualifiedName & "=" & G_GuiaRepSaldos.PK_GuiaRepSaldosColumn.QualifiedName & " "
        strSql &= "INNER JOIN " & Tables.M_FolhaCofreGuia & " ON " & M_FolhaCofreGuia.FK_GuiaColumn.QualifiedName & "=" & G_GuiaRepSaldos.PK_GuiaRepSaldosColumn.QualifiedName & " "
        strSql &= "INNER JOIN " & Tables.D_FonteFinanciamento & " ON " & D_FonteFinanciamento.PK_FonteFinanciamentoColumn.QualifiedName & "=" & G_GuiaRepSaldos.FK_FonteFinanciamentoColumn.QualifiedName & " "
        strSql &= "WHERE " & M_FolhaCofreGuia.GuiaRepSaldoColumn.QualifiedName & "=1 "
        strSql &= "AND " & G_GuiaRepSaldos.AnoEconomicoColumn.QualifiedName & "=@AnoEconomico AND " & G_GuiaRepSaldos.FK_EscolaColumn.QualifiedName & "=@IdEscola "
        ' ISNULL turns a missing requisition number into 0, so guides without one fail the > 0
        ' test.
        strSql &= "AND ISNULL(" & G_GuiaRepSaldos.NReqFundosColumn.QualifiedName & ",0)>0 "
        strSql &= "GROUP BY LEFT(" & D_FonteFinanciamento.NumFonteFinanciamentoColumn.QualifiedName & ",3) "
        Dim dtFF = MilaLia.Core.SQL.Q(ContabilidadeDAL.SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, strSql, MilaLia.Core.SQL.Parameter(Of Integer)("AnoEconomico", AnoEconomico), {MilaLia.Core.SQL.Parameter(Of Integer)("IdEscola", IdEscola)})
        For Each dr As DataRow In dtFF.Rows
            Dim _FonteFinanc As String = dr.Try("FF", "")
            ' Each funding source total is rounded to two decimals before it is stored.
            Dim _Valor As Double = UtilService.Arredonda(dr.Try("Valor", 0.0), 2)
            ' If a key comes back twice, the first value is kept instead of Add throwing.
            If Not DcRes.ContainsKey(_FonteFinanc) Then
                DcRes.Add(_FonteFinanc, _Valor)
            End If
        Next
        Return DcRes
    End Function

    Public Function GetDcEquivalenciaCodigosReceita() As Dictionary(Of String, RubricaDDORC)
        Dim DcRes As New Dictionary(Of String, RubricaDDORC)
        '1. Mapeamento com a 2018
        DcRes.Add("R1", RubricaDDORC.Cod4_R1)
        DcRes.Add("R1.1", RubricaDDORC.Cod5_R1_1)
        DcRes.Add("R1.2", RubricaDDORC.Cod6_R1_2)
        DcRes.Add("R2", RubricaDDORC.Cod7_R2)
        DcRes.Add("R3", RubricaDDORC.Cod8_R3)
        DcRes.Add("R4", RubricaDDORC.Cod9_R4)
        DcRes.Add("R5", RubricaDDORC.Cod10_R5)
        DcRes.Add("R5.1", RubricaDDORC.Cod11_R5_1)
        DcRes.Add("R5.1.1", RubricaDDORC.Cod12_R5_1_1)
        DcRes.Add("R5.1.2", RubricaDDORC.Cod13_R5_1_2)
        DcRes.Add("R5.1.3", RubricaDDORC.Cod14_R5_1_3)
        DcRes.Add("R5.1.4", RubricaDDORC.Cod15_R5_1_4)
        DcRes.Add("R5.1.5", RubricaDDORC.Cod16_R5_1_5)
        DcRes.Add("R5.1.1.1", RubricaDDORC.Cod82_R5_1_1_1)
        DcRes.Add("R5.1.1.2", RubricaDDORC.Cod83_R5_1_1_2)
        DcRes.Add("R5.1.1.3", RubricaDDORC.Cod84_R5_1_1_3)
        DcRes.Add("R5.1.1.4", RubricaDDORC.Cod85_R5_1_1_4)
        DcRes.Add("R5.1.1.5", RubricaDDORC.Cod86_R5_1_1_5)
        DcRes.Add("R5.2", RubricaDDORC.Cod17_R5_2)
        DcRes.Add("R5.3", RubricaDDORC.Cod18_R5_3)
        DcRes.Add("R6", RubricaDDORC.Cod19_R6)
        DcRes.Add("R7", RubricaDDORC.Cod20_R7)
        DcRes.Add("R8", RubricaDDORC.Cod21_R8)
        DcRes.Add("R9", RubricaDDORC.Cod22_R9)
        DcRes.Add("R9.1", RubricaDDORC.Cod23_R9_1)
        DcRes.Add("R9.1.1", RubricaDDORC.Cod24_R9_1_1)
        DcRes.Add("R9.1.2", RubricaDDORC.Cod25_R9_1_2)
        DcRes.Add("R9.1.3", RubricaDDORC.Cod26_R9_1_3)
        DcRes.Add("R9.1.4", RubricaDDORC.Cod27_R9_1_4)
        DcRes.Add("R9.1.5", RubricaDDORC.Cod28_R9_1_5)
        DcRes.Add("R9.1.1.1", RubricaDDORC.Cod96_R9_1_1_1)
        DcRes.Add("R9.1.1.2", RubricaDDORC.Cod97_R9_1_1_2)
        DcRes.Add("R9.1.1.3", RubricaDDORC.Cod98_R9_1_1_3)
        DcRes.Add("R9.1.1.4", RubricaDDORC.Cod99_R9_1_1_4)
        DcRes.Add("R9.1.1.5", RubricaDDORC.Cod100_R9_1_1_5)
        DcRes.Add("R9.2", RubricaDDORC.Cod29_R9_2)
        DcRes.Add("R9.3", RubricaDDORC.Cod30_R9_3)
        DcRes.Add("R10", RubricaDDORC.Cod31_R10)
        DcRes.Add("R11", RubricaDDORC.Cod32_R11)
        DcRes.Add("R12", RubricaDDORC.Cod33_R12)
        DcRes.Add("R13", RubricaDDORC.Cod34_R13)

        '2. Mapeamento dos códigos tópicos
        DcRes.Add(CodRubrica.OperacoesOrcamentais1.NomeReduzido, RubricaDDORC.Cod0_OperacoesOrcamentais1)
        DcRes.Add(CodRubrica.DevoluSaldoOperOrcamentais.NomeReduzido, RubricaDDORC.Cod1_DevoluSaldoOperOrcamentais)
        DcRes.Add(CodRubrica.RecebimentoSaldoDevolvidoEntidadesTerceiras.NomeReduzido, RubricaDDORC.Cod2_RecebimentoSaldoDevolvidoEntidadesTerceiras)
        DcRes.Add(CodRubrica.OperacoesTesourariaA.NomeReduzido, RubricaDDORC.Cod3_OperacoesTesourariaA)
        DcRes.Add(CodRubrica.OperacoesTesourariaB.NomeReduzido, RubricaDDORC.Cod35_OperacoesTesourariaB)

        Return DcRes
    End Function

    ''' <summary>
    ''' Expense counterpart of the revenue map, keyed by D codes, with the same duplicate-key rule.
    ''' D7.1 and its children map to Cod130-Cod140, out of sequence with the surrounding D7 and D8
    ''' values.
    ''' </summary>
    Public Function GetDcEquivalenciaCodigosDespesa() As Dictionary(Of String, RubricaDDORC)
        Dim DcRes As New Dictionary(Of String, RubricaDDORC)
        DcRes.Add("D1", RubricaDDORC.Cod36_D1)
        DcRes.Add("D1.1", RubricaDDORC.Cod37_D1_1)
        DcRes.Add("D1.2", RubricaDDORC.Cod38_D1_2)
        DcRes.Add("D1.3", RubricaDDORC.Cod39_D1_3)
        DcRes.Add("D2", RubricaDDORC.Cod40_D2)
        DcRes.Add("D3", RubricaDDORC.Cod41_D3)
        DcRes.Add("D4", RubricaDDORC.Cod42_D4)
        DcRes.Add("D4.1", RubricaDDORC.Cod43_D4_1)
        DcRes.Add("D4.1.1", RubricaDDORC.Cod44_D4_1_1)
        DcRes.Add("D4.1.2", RubricaDDORC.Cod45_D4_1_2)
        DcRes.Add("D4.1.3", RubricaDDORC.Cod46_D4_1_3)
        DcRes.Add("D4.1.4", RubricaDDORC.Cod47_D4_1_4)
        DcRes.Add("D4.1.5", RubricaDDORC.Cod48_D4_1_5)
        DcRes.Add("D4.1.1.1", RubricaDDORC.Cod118_D4_1_1_1)
        DcRes.Add("D4.1.1.2", RubricaDDORC.Cod119_D4_1_1_2)
        DcRes.Add("D4.1.1.3", RubricaDDORC.Cod120_D4_1_1_3)
        DcRes.Add("D4.1.1.4", RubricaDDORC.Cod121_D4_1_1_4)
        DcRes.Add("D4.1.1.5", RubricaDDORC.Cod122_D4_1_1_5)
        DcRes.Add("D4.2", RubricaDDORC.Cod49_D4_2)
        DcRes.Add("D4.3", RubricaDDORC.Cod50_D4_3)
        DcRes.Add("D4.4", RubricaDDORC.Cod51_D4_4)
        DcRes.Add("D5", RubricaDDORC.Cod52_D5)
        DcRes.Add("D6", RubricaDDORC.Cod53_D6)
        DcRes.Add("D7", RubricaDDORC.Cod54_D7)
        DcRes.Add("D7.1", RubricaDDORC.Cod130_D7_1)
        DcRes.Add("D7.1.1", RubricaDDORC.Cod131_D7_1_1)
        DcRes.Add("D7.1.1.1", RubricaDDORC.Cod132_D7_1_1_1)
        DcRes.Add("D7.1.1.2", RubricaDDORC.Cod133_D7_1_1_2)
        DcRes.Add("D7.1.1.3", RubricaDDORC.Cod134_D7_1_1_3)
        DcRes.Add("D7.1.1.4", RubricaDDORC.Cod135_D7_1_1_4)
        DcRes.Add("D7.1.1.5", RubricaDDORC.Cod136_D7_1_1_5)
        DcRes.Add("D7.1.2", RubricaDDORC.Cod137_D7_1_2)
        DcRes.Add("D7.1.3", RubricaDDORC.Cod138_D7_1_3)
        DcRes.Add("D7.1.4", RubricaDDORC.Cod139_D7_1_4)
        DcRes.Add("D7.2", RubricaDDORC.Cod140_D7_2)
        DcRes.Add("D8", RubricaDDORC.Cod55_D8)
        DcRes.Add("D8.1", RubricaDDORC.Cod56_D8_1)
        DcRes.Add("D8.1.1", RubricaDDORC.Cod57_D8_1_1)
        DcRes.Add("D8.1.2", RubricaDDORC.Cod58_D8_1_2)
        DcRes.Add("D8.1.3", RubricaDDORC.Cod59_D8_1_3)
        DcRes.Add("D8.1.4", RubricaDDORC.Cod60_D8_1_4)
        DcRes.Add("D8.1.5", RubricaDDORC.Cod61_D8_1_5)
        DcRes.Add("D8.2", RubricaDDORC.Cod62_D8_2)
        DcRes.Add("D8.3", RubricaDDORC.Cod63_D8_3)
        DcRes.Add("D8.4", RubricaDDORC.Cod64_D8_4)
        DcRes.Add("D9", RubricaDDORC.Cod65_D9)
        DcRes.Add("D10", RubricaDDORC.Cod66_D10)
        DcRes.Add("D11", RubricaDDORC.Cod67_D11)

        'Despesa: operações de tesouraria
        DcRes.Add(CodRubrica.OperacoesTesourariaC.NomeReduzido, RubricaDDORC.Cod68_OperacoesTesourariaC)

        Return DcRes
    End Function


    ''' <summary>
    ''' Sums Saldo_AnoAnterior over trial balance rows whose truncated funding source is in LstFF,
    ''' rounded to two decimals. Rows "311" = 100.123 and "312" = 50.5 with LstFF {"311"} give
    ''' 100.12. An empty list returns 0 without scanning.
    ''' </summary>
    Private Function GetSaldoAnteriorLstFF(LstBal As List(Of DTOBalancete), LstFF As List(Of String)) As Double
        If LstFF.Count = 0 Then Return 0
        Dim LstItensBalancete = LstBal.FindAll(Function(fx) LstFF.Contains(fx.Nome_FonteFinanc))
        Return UtilService.Arredonda((From c In LstItensBalancete Select c.Saldo_AnoAnterior).Sum, 2)
    End Function

    ''' <summary>
    ''' Computes the same filtered, rounded sum of Saldo_AnoAnterior as GetSaldoAnteriorLstFF.
    ''' </summary>
    Private Function GetSaldoAnteriorColuna6LstFF(LstBal As List(Of DTOBalancete), LstFF As List(Of String)) As Double
        If LstFF.Count = 0 Then Return 0
        Dim LstItensBalancete = LstBal.FindAll(Function(fx) LstFF.Contains(fx.Nome_FonteFinanc))
        Return UtilService.Arredonda((From c In LstItensBalancete Select c.Saldo_AnoAnterior).Sum, 2)
    End Function

    ''' <summary>
    ''' Same filtering as the previous-year helper, but sums Saldo_Transitar. Entries in LstFF must
    ''' be three-character codes to match the truncated names.
    ''' </summary>
    Private Function GetSaldoTansitarLstFF(LstBal As List(Of DTOBalancete), LstFF As List(Of String)) As Double
        If LstFF.Count = 0 Then Return 0
        Dim LstItensBalancete = LstBal.FindAll(Function(fx) LstFF.Contains(fx.Nome_FonteFinanc))
        Return UtilService.Arredonda((From c In LstItensBalancete Select c.Saldo_Transitar).Sum, 2)
    End Function

    ''' <summary>
    ''' Computes the same filtered, rounded sum of Saldo_Transitar as GetSaldoTansitarLstFF.
    ''' </summary>
    Private Function GetSaldoTransitarColuna6LstFF(LstBal As List(Of DTOBalancete), LstFF As List(Of String)) As Double
        If LstFF.Count = 0 Then Return 0
        Dim LstItensBalancete = LstBal.FindAll(Function(fx) LstFF.Contains(fx.Nome_FonteFinanc))
        Return UtilService.Arredonda((From c In LstItensBalancete Select c.Saldo_Transitar).Sum, 2)
    End Function

    ''' <summary>
    ''' Adds the guide totals whose funding source key is in LstFF; codes absent from the dictionary
    ''' contribute nothing, and an empty list yields 0. The already-rounded values are rounded again
    ''' after summing to drop floating-point residue.
    ''' </summary>
    Private Function GetSaldoGuiasRepSaldosLstFF(DcFFGuiasRepSaldos As Dictionary(Of String, Double), LstFF As List(Of String)) As Double
        Dim ValorTotal = (From y In DcFFGuiasRepSaldos Where LstFF.Contains(y.Key) Select y.Value).Sum
        Return UtilService.Arredonda(ValorTotal, 2)
    End Function

End Class
End Namespace
