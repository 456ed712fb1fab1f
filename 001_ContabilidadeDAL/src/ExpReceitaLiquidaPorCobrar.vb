' Stands in for ExpReceitaLiquidaPorCobrar: the settled revenue still to collect, as the JS_ReceitaLiquidadaPorCobrar export model.
Imports ContabilidadeDAL.DAL
Imports ContabilidadeDAL.SubSonicHelper.ConnString
Imports MilaLia.Core
Imports MilaLia.Core.Extensions

Public Class ExpReceitaLiquidaPorCobrar

    ''' <summary>
    ''' Each row of the query becomes one PVrb. The query is the embedded Q_ReceitaLiquidaPorCobrar.sql,
    ''' formatted with ano and periodo, with M_LPOC replaced by the year's ledger table.
    ''' </summary>
    Public Function Build(dt_ext As String, sw_ver As String, uo As String, ano As Integer, periodo As Integer) As JS_ReceitaLiquidadaPorCobrar
        Dim res As New JS_ReceitaLiquidadaPorCobrar(dt_ext, sw_ver, uo, ano, periodo)

        Dim sqlQuery = EmbededResourceLoader.LoadEmbeddedText("Q_ReceitaLiquidaPorCobrar.sql",
                                                        System.Text.Encoding.Default) _
                                             .FormatWith(ano, periodo)
        Dim tablePOCE As DAL.TabMLancPoc = UtilsSNCService.GetTableNameLancamentosPOC(ano)
        sqlQuery = Replace(sqlQuery, "M_LPOC", tablePOCE._NomeTabela)
        Dim dtReceita = SQL.Q(SubsonicProviderHelpers.Contabilidade, sqlQuery, SQL.EmptyParam)

        For Each row As DataRow In dtReceita.Rows
            Dim n_vrb As String = Data.DataRows.Try(row, "NumeroLancamento")
            Dim dt_dr As Date = Data.DataRows.Try(Of Date)(row, "DataLancamento")
            Dim nif As String = Data.DataRows.Try(Of String)(row, "NIF", "")
            Dim cc As String = Data.DataRows.Try(row, "ContaPOC")
            Dim vlr As Double = Data.DataRows.Try(Of Double)(row, "ValorDebito", 0)
            Dim rub As String = Data.DataRows.Try(row, "Classificacao").Replace(".", "")
            Dim ali As String = Data.DataRows.Try(row, "Alinea").Replace(".", "")
            Dim sali As String = Data.DataRows.Try(row, "SubAlinea").Replace(".", "")
            Dim fnt As String = Data.DataRows.Try(Of String)(row, "NumFonteFinanciamento", "0")

            Dim eco As New JS_ReceitaLiquidadaPorCobrar.Eco("R", New JS_ReceitaLiquidadaPorCobrar.ClEco(rub, ali, sali))
            Dim nif_ As Integer = If(IsNumeric(nif) AndAlso CInt(nif) > 0, CInt(nif), 999999999)
            If cc.Contains("#") Then cc = cc.Split("#"c)(0)
            res.p_vrb.Add(New JS_ReceitaLiquidadaPorCobrar.PVrb(n_vrb, dt_dr.To_ddmmyyyy_ZeroPadded, nif_, cc.Replace(".", ""), 0, vlr, eco, fnt))
        Next

        Return res
    End Function
End Class
