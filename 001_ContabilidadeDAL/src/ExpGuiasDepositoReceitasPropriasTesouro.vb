' Stands in for ExpGuiasDepositoReceitasPropriasTesouro: the deposit slips of own revenue paid to the treasury, as the JS_GuiasDepositoReceitasPropriasTesouro export model.
Imports ContabilidadeDAL.DAL
Imports MilaLia.Core
Imports MilaLia.Core.Extensions

Public Class ExpGuiasDepositoReceitasPropriasTesouro

    ''' <summary>
    ''' The slips of the period. The query is the embedded Q_GuiasDepositoReceitasPropriasTesouro.sql,
    ''' formatted with ano and periodo, with M_LPOC replaced by the year's ledger table, run on CnnContab.
    ''' </summary>
    Public Function CarregaDados(dt_ext As String, sw_ver As String, uo As String, ano As Integer, periodo As Integer, LogUtilizadorIP As String, CnnContab As String, CnnPessoal As String) As JS_GuiasDepositoReceitasPropriasTesouro
        Return Build("Q_GuiasDepositoReceitasPropriasTesouro.sql", dt_ext, sw_ver, uo, ano, periodo, CnnContab)
    End Function

    ''' <summary>
    ''' The same for the prepayment slips, from the embedded
    ''' Q_GuiasDepositoReceitasPropriasTesouro_PrePagamento.sql.
    ''' </summary>
    Public Function CarregaDados_PrePagamento(dt_ext As String, sw_ver As String, uo As String, ano As Integer, periodo As Integer, LogUtilizadorIP As String, CnnContab As String, CnnPessoal As String) As JS_GuiasDepositoReceitasPropriasTesouro
        Return Build("Q_GuiasDepositoReceitasPropriasTesouro_PrePagamento.sql", dt_ext, sw_ver, uo, ano, periodo, CnnContab)
    End Function

    ''' <summary>
    ''' Rows with the same NGuia become one Guia; each row is one PGuia of it, in query order.
    ''' </summary>
    Private Function Build(ficheiroSQL As String, dt_ext As String, sw_ver As String, uo As String, ano As Integer, periodo As Integer, CnnContab As String) As JS_GuiasDepositoReceitasPropriasTesouro
        Dim res As New JS_GuiasDepositoReceitasPropriasTesouro(dt_ext, sw_ver, uo, ano, periodo)

        Dim sqlQuery = EmbededResourceLoader.LoadEmbeddedText(ficheiroSQL,
                                                        System.Text.Encoding.Default) _
                                             .FormatWith(ano, periodo)
        Dim tablePOCE As DAL.TabMLancPoc = UtilsSNCService.GetTableNameLancamentosPOC(ano)
        sqlQuery = Replace(sqlQuery, "M_LPOC", tablePOCE._NomeTabela)
        Dim dtGuias = SQL.Q(CnnContab, sqlQuery, SQL.EmptyParam)

        Dim dicGuias As New Dictionary(Of String, JS_GuiasDepositoReceitasPropriasTesouro.Guia)
        For Each row As DataRow In dtGuias.Rows
            Dim n_guia As String = Data.DataRows.Try(Of String)(row, "NGuia", "")
            If Not dicGuias.ContainsKey(n_guia) Then
                Dim n_req As Integer = Data.DataRows.Try(Of Integer)(row, "NRequisicaoFundos", 0)
                Dim dt_pag As Date = Data.DataRows.Try(Of Date)(row, "DataPagamento")
                Dim guia As New JS_GuiasDepositoReceitasPropriasTesouro.Guia(If(n_req = 0, CType(Nothing, Integer?), n_req), n_guia, dt_pag.To_ddmmyyyy_ZeroPadded,
                                                                           New List(Of JS_GuiasDepositoReceitasPropriasTesouro.PGuia),
                                                                           New List(Of JS_GuiasDepositoReceitasPropriasTesouro.AAplicar))
                dicGuias.Add(n_guia, guia)
                res.guias.Add(guia)
            End If

            ' Dots are stripped, so "04.01" becomes "0401".
            Dim rub As String = Data.DataRows.Try(Of String)(row, "Classificacao", "").Replace(".", "")
            Dim ali As String = Data.DataRows.Try(Of String)(row, "Alinea", "").Replace(".", "")
            Dim sali As String = Data.DataRows.Try(Of String)(row, "SubAlinea", "").Replace(".", "")
            Dim eco As New JS_GuiasDepositoReceitasPropriasTesouro.Eco(Data.DataRows.Try(Of String)(row, "Programa", ""),
                                                                      Data.DataRows.Try(Of String)(row, "Medida", ""),
                                                                      Data.DataRows.Try(Of String)(row, "Funcao", ""),
                                                                      "R", New JS_GuiasDepositoReceitasPropriasTesouro.ClEco(rub, ali, sali))
            Dim fnt As String = Data.DataRows.Try(Of String)(row, "NumFonteFinanciamento", "0")
            Dim vlr As Double = Data.DataRows.Try(Of Double)(row, "Valor", 0)
            dicGuias(n_guia).p_guia.Add(New JS_GuiasDepositoReceitasPropriasTesouro.PGuia(Data.DataRows.Try(Of Integer)(row, "CodMeioPagamento", 0), eco, fnt, vlr,
                                                                                        Data.DataRows.Try(Of String)(row, "ASE", ""),
                                                                                        Data.DataRows.Try(Of String)(row, "POCH", ""),
                                                                                        Data.DataRows.Try(Of String)(row, "DUC", ""),
                                                                                        ano, New List(Of JS_GuiasDepositoReceitasPropriasTesouro.PReposicao)))
        Next

        Return res
    End Function
End Class
