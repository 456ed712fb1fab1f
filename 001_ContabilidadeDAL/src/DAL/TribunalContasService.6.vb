' Produces a flat list of report rows for one school and economic year, each tagged with a section
' code ("s…"), a column code ("c…"), a description and an amount. The method first resolves the
' school's management account and reads its dates, which set the month window for one SQL
' aggregate over cash-sheet entries. It then loads the full account through
' ContaGerenciaService.GetContaGerencia and reads its record collections by Tipo_Registo or
' Codigo_Registo. The rows are appended in a fixed order into one shared list, and that list is
' returned.
Imports ContabilidadeDAL.DAL
Imports System.Linq
Imports ContabilidadeDAL.DALContab
Imports ContabilidadeDAL.DALDTOs
Imports System.Web
Imports MilaLia.Core
Imports MilaLia.Core.SQL
Imports MilaLia.Core.Extensions.Linq
Imports MilaLia.Core.Extensions.Data
Imports ContabilidadeDAL.DAL.Helpers
Imports CH = ContabilidadeDAL.XMLRelatorios.CH

Namespace DAL
Partial Public Class TribunalContasService

    ''' <summary>
    ''' Rows are filled only when PKTribunalContas is 0. Any other value returns an empty list.
    ''' Every amount passes through UtilService.Arredonda with 2 as its second argument before it is
    ''' stored.
    ''' </summary>
    Function GetTribunalContas_Recebimento(PKTribunalContas As Integer, IDEscola As Integer, FKAnoEconomico As Integer, UsaSase As Boolean) As List(Of DTOTribunalContasRecebPagam)

        Dim res As New List(Of DTOTribunalContasRecebPagam)

        ' A nonzero PKTribunalContas skips all work and falls through to the Else branch, which
        ' returns the empty list.
        If PKTribunalContas = 0 Then

            Dim anos As New AnoEconomicoConfService
            Dim anoSelecionado As DALContab.D_AnoEconomico = New DALContab.D_AnoEconomico(FKAnoEconomico)


            ' The default of 12 is the last month the cash-sheet query accepts. It is replaced
            ' only when the management account has an end date.
            Dim _Mes As Integer = 12
            Dim ImpressoesServ As New ImpressoesService

            Dim ContaGerServ As New ContaGerenciaService
            Dim FolhaCofreServ As New FolhaCofreService
            ' Both dates stay at 1900-01-01 when the management account has no start or end date,
            ' and the cash-book query below filters on the start date and the end month.
            Dim dataini = New Date(1900, 1, 1)
            Dim datafim = New Date(1900, 1, 1)

            'Query para obter o PK da conta de gerência
            Dim PK_ContaGerencia As Integer = ContaGerServ.GetPKContaGerencia(IDEscola, FKAnoEconomico)
            ' A school with no management account for the year gets an empty list, before any
            ' record collection is read.
            If PK_ContaGerencia <> 0 Then
                Dim contaGerM As New M_ContaGerencia(PK_ContaGerencia)

                ' With DataTermo at 2023-06-30, _Mes becomes 6, so only cash sheets up to June
                ' enter the aggregate below.
                If contaGerM.DataTermoHasValue Then
                    _Mes = contaGerM.DataTermo.Month
                    datafim = contaGerM.DataTermo.Date
                End If

                If contaGerM.DataInicioHasValue Then
                    dataini = contaGerM.DataInicio.Date
                End If

            Else
                Return res
            End If


            ' The first two arguments are passed as 0 and the account is looked up by
            ' PK_ContaGerencia. UsaSase is passed through unchanged.
            Dim cont = ContaGerServ.GetContaGerencia(0, 0, PK_ContaGerencia, False, UsaSase)
            If Not cont.SaldoAnterior_Registos Is Nothing Then

                ' The debit balance is reduced by the debits of record types 7 and 8. For example,
                ' 1000 - 150 - 50 gives 800 in section s4229, column c2041.
                Dim s4229c2041 As Double = cont.Saldo_AnteriorDebito - cont.SaldoAnterior_Registos.Find(Function(x) x.Tipo_Registo = "7").Valor_Debito - cont.SaldoAnterior_Registos.Find(Function(x) x.Tipo_Registo = "8").Valor_Debito

                res.Add(New DALDTOs.DTOTribunalContasRecebPagam(PKTribunalContas, "", "s4229", "c2041", "Saldo da gerência Anterior", UtilService.Arredonda(s4229c2041, 2), ""))

                ' Type 1 goes to c86 and the sum of types 2, 4 and 5 goes to c87. Column c2040 is
                ' their total, so 300 plus (100 + 50 + 25) gives 475.
                Dim OEFP As Double = cont.SaldoAnterior_Registos.Find(Function(x) x.Tipo_Registo = "1").Valor_Debito
                Dim ReceitasProprias As Double = cont.SaldoAnterior_Registos.Where(Function(x) {"2", "4", "5"}.Contains(x.Tipo_Registo)).Sum(Function(x) x.Valor_Debito)

                res.Add(New DALDTOs.DTOTribunalContasRecebPagam(PKTribunalContas, "", "s4229", "c2040", "Execução Orçamental - Fundos Próprios", UtilService.Arredonda(OEFP + ReceitasProprias, 2), ""))

                res.Add(New DALDTOs.DTOTribunalContasRecebPagam(PKTribunalContas, "", "s4229", "c86", "     De dotações orçamentais (OE)", UtilService.Arredonda(OEFP, 2), ""))
                res.Add(New DALDTOs.DTOTribunalContasRecebPagam(PKTribunalContas, "", "s4229", "c87", "     De receitas próprias - Na posse do serviço", UtilService.Arredonda(ReceitasProprias, 2), ""))

                ' Within s4229 these rows take Saldo_AnoAnterior, while the s4232 and s4233 rows
                ' further down take Valor_Debito from the same types.
                Dim TesouroNaPosse As Double = cont.ImportanciasEstado_Registos.Find(Function(x) x.Tipo_Registo = "1").Saldo_AnoAnterior
                res.Add(New DALDTOs.DTOTribunalContasRecebPagam(PKTribunalContas, "", "s4229", "c88", "     De receitas próprias - Na posse do Tesouro", UtilService.Arredonda(TesouroNaPosse, 2), ""))

                Dim ReceitaEstado As Double = cont.ImportanciasEstado_Registos.Find(Function(x) x.Tipo_Registo = "4").Saldo_AnoAnterior
                res.Add(New DALDTOs.DTOTribunalContasRecebPagam(PKTribunalContas, "", "s4229", "c174", "De receita do Estado", UtilService.Arredonda(ReceitaEstado, 2), ""))

                Dim OperacoesTesouraria As Double = cont.ImportanciasEstado_Registos.Find(Function(x) x.Tipo_Registo = "5").Saldo_AnoAnterior
                res.Add(New DALDTOs.DTOTribunalContasRecebPagam(PKTribunalContas, "", "s4229", "c175", "De operações de tesouraria", UtilService.Arredonda(OperacoesTesouraria, 2), ""))

                Dim DescontosVencimentosSales As Double = cont.ImportanciasEstado_Registos.Find(Function(x) x.Tipo_Registo = "2").Saldo_AnoAnterior
                res.Add(New DALDTOs.DTOTribunalContasRecebPagam(PKTribunalContas, "", "s4229", "c176", "Descontos em vencimentos e salários - Receita do Estado", UtilService.Arredonda(DescontosVencimentosSales, 2), ""))

            End If

            If Not cont.OrcamEstado_Registos Is Nothing Then

                ' Both sums use types 1 and 2, split on code 11.02.00. For example, records (1,
                ' "06.03.01", 500), (2, "11.02.00", 200) and (2, "04.01.00", 100) give 600 for
                ' code 06.03.01 and 200 for code 10.03.01. Both rows go in column c89.
                Dim OrcamEstMovs As Double = cont.OrcamEstado_Registos.Where(Function(x) {"1", "2"}.Contains(x.Tipo_Registo) And x.Codigo_Registo <> "11.02.00").Sum(Function(x) x.Valor_Debito)
                Dim DotacoesOE_OFC As Double = cont.OrcamEstado_Registos.Where(Function(x) x.Tipo_Registo = "2" And x.Codigo_Registo = "11.02.00").Sum(Function(x) x.Valor_Debito)

                res.Add(New DALDTOs.DTOTribunalContasRecebPagam(PKTribunalContas, "06.03.01", "s4230", "c89", "Dotações Orçamentais (OE) - Funcionamento", UtilService.Arredonda(OrcamEstMovs, 2), ""))
                res.Add(New DALDTOs.DTOTribunalContasRecebPagam(PKTribunalContas, "10.03.01", "s4230", "c89", "Dotações Orçamentais (OE) - Funcionamento", UtilService.Arredonda(DotacoesOE_OFC, 2), ""))

                ' The query sums ValorColuna5 of cash-sheet entries whose cash column is 'D5',
                ' grouped and ordered by revenue rubric and designation. It follows each entry to
                ' its revenue through its budget line.
                Dim c2040 As String = ""

                'BUSCAR FOLHACOFRE Entrados na coluna 5 
                c2040 = "SELECT " &
                            D_ReceitasEstado.RubricaColumn.QualifiedName & ", " &
                            D_ReceitasEstado.DesignacaoColumn.QualifiedName & ", " &
                            "SUM(" & M_FolhaCofreEntrada.ValorColuna5Column.QualifiedName & ") AS " & "Total "

                c2040 &= "FROM " & Tables.M_FolhaCofre & " INNER JOIN "
                c2040 &= Tables.M_FolhaCofreEntrada & " ON " & M_FolhaCofre.PK_FolhaCofreColumn.QualifiedName & " = " & M_FolhaCofreEntrada.FK_FolhaCofreColumn.QualifiedName & " INNER JOIN "
                c2040 &= Tables.D_RubricasOrcamentais & " ON " & M_FolhaCofreEntrada.FK_RubricaOrcamentalColumn.QualifiedName & " = " & D_RubricasOrcamentais.PK_RubricaOrcamentalColumn.QualifiedName & " INNER JOIN "
                c2040 &= Tables.D_ReceitasEstado & " ON " & D_RubricasOrcamentais.FK_ReceitaEstadoColumn.QualifiedName & " = " & D_ReceitasEstado.PK_ReceitaEstadoColumn.QualifiedName & " "

                ' The school is bound as a parameter, while the year and months are concatenated
                ' as integers. Only the start date's year is matched, with months running from the
                ' start month to _Mes.
                c2040 &= "WHERE (" & M_FolhaCofre.FK_EscolaColumn.QualifiedName & " = @IDEscola) AND (" &
                            M_FolhaCofre.ColunaCaixaColumn.QualifiedName & " = 'D5') AND (YEAR(" & M_FolhaCofre.DataColumn.QualifiedName & ") = " & dataini.Year & ") AND (MONTH(" &
                            M_FolhaCofre.DataColumn.QualifiedName & ") >= " & dataini.Month & ") AND "

                ' With a start date of 2023-01-01 and an end date of 2023-12-31, the filter
                ' becomes year 2023 with months 1 to 12.
                c2040 &= "(MONTH(" & M_FolhaCofre.DataColumn.QualifiedName & ") <= " & _Mes & ") "

                c2040 &= "GROUP BY " & D_ReceitasEstado.RubricaColumn.QualifiedName & ", " & D_ReceitasEstado.DesignacaoColumn.QualifiedName & " "
                c2040 &= "ORDER BY " & D_ReceitasEstado.RubricaColumn.QualifiedName

                ' The result has one row per rubric and designation pair, with columns Rubrica,
                ' Designacao and Total.
                Dim tbcoll As DataTable = SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, c2040, SQL.Parameter("IDEscola", IDEscola))

                For Each dr As DataRow In tbcoll.Rows
                    Dim rub As String = Strings.Mid(dr.Try("Rubrica", ""), 1, 8)

                    ' Rubric 17.03.01 is reported under 17.03.00. No other rubric is remapped.
                    If rub = "17.03.01" Then
                        rub = "17.03.00"
                    End If

                    ' Each grouped rubric becomes its own s4230/c178 row. The second arguments of
                    ' dr.Try act as the fallbacks for the designation and the total.
                    res.Add(New DALDTOs.DTOTribunalContasRecebPagam(PKTribunalContas, rub, "s4230", "c178", dr.Try(Of String)("Designacao", ""), UtilService.Arredonda(dr.Try("Total", 0.0), 2), ""))
                Next

            End If

            ' These three sums read OrcamDespesas_Registos and place the results in s4230/c178
            ' under fixed codes. For example, the sum for code 07.09.00 is reported under
            ' 06.06.04.
            Dim Execucao_Capital As Double = cont.OrcamDespesas_Registos.Where(Function(x) x.Codigo_Registo = "07.09.00").Sum(Function(x) x.Valor_Debito)
            Dim Execucao_Correntes As Double = cont.OrcamDespesas_Registos.Where(Function(x) x.Codigo_Registo = "06.03.00").Sum(Function(x) x.Valor_Debito)
            ' This sum matches on Descricao_Registo using a case-sensitive Contains, independently
            ' of the two code filters above. A record with code 07.09.00 whose description
            ' contains "Capital" therefore counts in both sums.
            Dim Execucao_Investimentos As Double = cont.OrcamDespesas_Registos.Where(Function(x) x.Descricao_Registo.Contains("Capital")).Sum(Function(x) x.Valor_Debito)
            ' These rows are added only when their sum is nonzero, so a zero amount leaves no row
            ' at all.
            If Execucao_Capital <> 0 Then res.Add(New DALDTOs.DTOTribunalContasRecebPagam(PKTribunalContas, "06.06.04", "s4230", "c178", "Outras transferências", UtilService.Arredonda(Execucao_Capital, 2), ""))
            If Execucao_Correntes <> 0 Then res.Add(New DALDTOs.DTOTribunalContasRecebPagam(PKTribunalContas, "06.06.03", "s4230", "c178", "Financiamento comunitário em projectos co-financiados", UtilService.Arredonda(Execucao_Correntes, 2), ""))
            If Execucao_Investimentos <> 0 Then res.Add(New DALDTOs.DTOTribunalContasRecebPagam(PKTribunalContas, "10.03.01", "s4230", "c178", "Transferências de capital", UtilService.Arredonda(Execucao_Investimentos, 2), ""))

            Dim NaPosseService As Double = cont.ReceitasProprias_Registos.Find(Function(x) x.Tipo_Registo = "2").Valor_Debito
            ' The type 2 own-revenue row appears only when nonzero. The type 3 row that follows is
            ' always added, even when it is 0.
            If NaPosseService <> 0 Then res.Add(New DALDTOs.DTOTribunalContasRecebPagam(PKTribunalContas, "16.01.03", "s4230", "c178", "Na posse do serviço Consignado", UtilService.Arredonda(NaPosseService, 2), ""))

            Dim NaPosseTesouro As Double = cont.ReceitasProprias_Registos.Find(Function(x) x.Tipo_Registo = "3").Valor_Debito
            ' Type 3 of ReceitasProprias_Registos gives the single s4231 value.
            res.Add(New DALDTOs.DTOTribunalContasRecebPagam(PKTribunalContas, "", "s4231", "c2042", "Total Recebido do Tesouro em conta de receitas próprias", UtilService.Arredonda(NaPosseTesouro, 2), ""))

            If Not cont.ImportanciasEstado_Registos Is Nothing Then
                Dim ImportReceEstado As Double = cont.ImportanciasEstado_Registos.Find(Function(x) x.Tipo_Registo = "4").Valor_Debito
                Dim ImportOpTes As Double = cont.ImportanciasEstado_Registos.Find(Function(x) x.Tipo_Registo = "5").Valor_Debito
                res.Add(New DALDTOs.DTOTribunalContasRecebPagam(PKTribunalContas, "", "s4232", "c91", "Importâncias Retidas P/ Entrega ao Estado - Receitas do Estado", UtilService.Arredonda(ImportReceEstado, 2), ""))
                res.Add(New DALDTOs.DTOTribunalContasRecebPagam(PKTribunalContas, "", "s4232", "c92", "Importâncias Retidas P/ Entrega ao Estado - Operações de Tesouraria", UtilService.Arredonda(ImportOpTes, 2), ""))
            End If

            ' The s4233 block reads the same type 4 and 5 debits as the s4232 block above. The two
            ' sections therefore carry equal amounts in columns c91 and c92.
            If Not cont.ImportanciasEstado_Registos Is Nothing Then
                Dim DescontosVencimentosSales_Estado As Double = cont.ImportanciasEstado_Registos.Find(Function(x) x.Tipo_Registo = "4").Valor_Debito
                Dim DescontosVencimentosSales_OTesou As Double = cont.ImportanciasEstado_Registos.Find(Function(x) x.Tipo_Registo = "5").Valor_Debito

                res.Add(New DALDTOs.DTOTribunalContasRecebPagam(PKTribunalContas, "", "s4233", "c91", "Descontos em Vencimentos e Salários - Receitas do Estado", UtilService.Arredonda(DescontosVencimentosSales_Estado, 2), ""))
                res.Add(New DALDTOs.DTOTribunalContasRecebPagam(PKTribunalContas, "", "s4233", "c92", "Descontos em Vencimentos e Salários - Operações de Tesouraria", UtilService.Arredonda(DescontosVencimentosSales_OTesou, 2), ""))
            End If

            ' ASE type 1 becomes c1000128 and type 2 becomes c1000130, both in section s271000015.
            If Not cont.ASE_Registos Is Nothing Then

                Dim ASE_A_1 As Double = cont.ASE_Registos.Find(Function(x) x.Tipo_Registo = "1").Valor_Debito
                Dim ASE_A_2 As Double = cont.ASE_Registos.Find(Function(x) x.Tipo_Registo = "2").Valor_Debito

                res.Add(New DALDTOs.DTOTribunalContasRecebPagam(PKTribunalContas, "", "s271000015", "c1000128", "SASE - Saldo da Gerência Anterior", UtilService.Arredonda(ASE_A_1, 2), ""))
                res.Add(New DALDTOs.DTOTribunalContasRecebPagam(PKTribunalContas, "", "s271000015", "c1000130", "SASE - Recebimentos", UtilService.Arredonda(ASE_A_2, 2), ""))

            End If

            Return res

        Else
            ' This is reached only when PKTribunalContas is nonzero, so the returned list is still
            ' empty.
            Return res
        End If

    End Function

End Class
End Namespace
