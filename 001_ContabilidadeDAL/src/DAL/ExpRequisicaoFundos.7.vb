' Gathers data for a funds-requisition export: it sums extra pay-sheet amounts from the payroll
' database, and it builds the prefixed list of guide numbers tied to a requisition.
' GetGuiasDaRequisicao hands years from 2023 on to GetGuiasDaRequisicao_2023. Both list guides
' without a revenue-guide link first, then revenue guides. For years up to 2019 those revenue
' guides come from GetGuiasReceitaDaRequisicao; for later years they are re-read from the
' requisition's guides and converted by GuiasService. Where a connection string is empty, the
' payroll provider's connection is used instead.
Imports InovarDal
Imports SubSonic
Imports System.Data.SqlClient
Imports ContabilidadeDAL.DALContab
Imports ContabilidadeDAL.DALPessoal
Imports ContabilidadeDAL.DALDTOs
Imports System.ServiceModel
Imports Inovar.PortalBaseModels
Imports MilaLia.Core
Imports MilaLia.Core.Extensions.Data

Namespace DAL
    Partial Public Class ExpRequisicaoFundos

        ''' <summary>
        ''' Returns an empty list, without querying, when the extra-values table does not exist in
        ''' the payroll database, so callers need no separate check; otherwise sums ValorExtra per
        ''' person, month, economic classification and funding source.
        ''' </summary>
        Private Function GetDadosFolhasVencOutrasPensoes(Ano As Integer, Mes As Integer, LMesesAdic As List(Of Integer), Cnn As String) As List(Of Tuple(Of Integer, Integer, String, Double, String))
            Dim Ld As New List(Of Tuple(Of Integer, Integer, String, Double, String))
            If Not CheckExisteTabelaNoPessoal("FolhaVencDescRubVencExtra", Cnn) Then Return Ld
            Dim LMeses As New List(Of Integer)
            For Each itm In LMesesAdic
                ' The & joins both numbers as text before the implicit conversion to Integer, so
                ' each additional value becomes a prefix of Mes: itm 1 with Mes 3 gives 13, itm 12
                ' with Mes 5 gives 125.
                Dim M As Integer = itm & Mes
                LMeses.Add(M)
            Next
            Dim StrSQL As String = "SELECT FolhaVencDescRubVencExtra.FK_Pessoal, FolhasVencimentos.Mes, TabelaRubricas.ClassificacaoEconomica, FolhasVencimentos.FonteFinanciamento, sum(FolhaVencDescRubVencExtra.ValorExtra) AS Total "
            StrSQL &= "FROM FolhaVencDescRubVencExtra INNER JOIN "
            StrSQL &= "Pessoal ON FolhaVencDescRubVencExtra.FK_Pessoal = Pessoal.PK_Pessoal INNER JOIN "
            StrSQL &= "FolhasVencimentosDescricaoRubricas ON "
            StrSQL &= "FolhaVencDescRubVencExtra.FK_FolhaVencDescrRubr = FolhasVencimentosDescricaoRubricas.PK_FolhasVencimentosDescricaoRubricas INNER JOIN "
            StrSQL &= "FolhasVencimentosDescricao ON "
            StrSQL &= "FolhasVencimentosDescricaoRubricas.FK_FolhaVencimentosDescricao = FolhasVencimentosDescricao.PK_FolhasVencimentosDescricao INNER JOIN "
            StrSQL &= "FolhasVencimentos ON FolhasVencimentosDescricao.FK_FolhaVencimentos = FolhasVencimentos.PK_FolhasVencimentos INNER JOIN "
            StrSQL &= "TabelaRubricas ON FolhasVencimentosDescricaoRubricas.FK_Rubrica = TabelaRubricas.Pk_TabelaRubrica "
            ' The year is sent as a parameter, while the month codes are written into the IN list
            ' by UtilService.BuildIN; soft-deleted extra rows are excluded.
            StrSQL &= "WHERE (FolhasVencimentos.Ano = @Ano) AND (FolhasVencimentos.Mes IN " & UtilService.BuildIN(LMeses, "") & ") AND (FolhaVencDescRubVencExtra.DeletedOn IS NULL) "
            StrSQL &= "group by FolhaVencDescRubVencExtra.FK_Pessoal, FolhasVencimentos.Mes, TabelaRubricas.ClassificacaoEconomica, FolhasVencimentos.FonteFinanciamento "

            Dim Dt As New DataTable
            If Cnn <> "" Then
                Dt = SQL.Q(Cnn, StrSQL, SQL.Parameter("Ano", Ano))
            Else
                Dt = SQL.Q(ContabilidadeDAL.SubSonicHelper.ConnString.SubsonicProviderHelpers.Pessoal, StrSQL, SQL.Parameter("Ano", Ano))
            End If
            For Each row As DataRow In Dt.Rows
                ' Missing columns fall back to the defaults given to Try, and the summed total is
                ' rounded to two decimals.
                Ld.Add(Tuple.Create(row.Try("FK_Pessoal", 0), row.Try("Mes", 0), row.Try("ClassificacaoEconomica", ""), UtilService.Arredonda(row.Try("Total", 0.0), 2), row.Try("FonteFinanciamento", "0")))
            Next
            Return Ld
        End Function


        Public Function GetGuiasDaRequisicao(FKRequisicaoFundos As Integer, Ano As Integer) As List(Of EXP_POCE.JS_ReqFundos.PGuias)
            If Ano >= 2023 Then Return GetGuiasDaRequisicao_2023(FKRequisicaoFundos, Ano)

            Dim serv As New RequisicaoFundosService
            Dim Lg As New List(Of EXP_POCE.JS_ReqFundos.PGuias)
            Dim lnGuias As New List(Of String)
            ' Only guides with no revenue-guide link are taken here. A guide from a previous year
            ' gets "_" and that year appended, e.g. "15" of 2021 becomes "15_2021", and repeated
            ' numbers collapse to one entry.
            For Each g In serv.GetRequisicaoFundosGuias(FKRequisicaoFundos).Where(Function(x) x._FKGuiaReceita = 0)
                Dim snguia As String = g.Numero_Guia
                If g._GuiaAnosAnteriores_Ano > 0 Then snguia &= "_" & g._GuiaAnosAnteriores_Ano

                If Not lnGuias.Contains(snguia) Then lnGuias.Add(snguia)
            Next
            ' Sorting is by text, so "10" comes before "9".
            For Each n As String In lnGuias.OrderBy(Function(x) x)
                Dim p As New EXP_POCE.JS_ReqFundos.PGuias
                p.n_guia = "GRF" & n
                Lg.Add(p)
            Next

            ' For 2020 onwards the revenue guides are the requisition's own guides that carry a
            ' revenue link, each converted by GetNumGuiaReceitaParaIGEFE before getting the NRF
            ' prefix.
            If Ano <= 2019 Then
                Lg.AddRange(GetGuiasReceitaDaRequisicao(FKRequisicaoFundos, False, ContabilidadeDAL.SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, ""))
            Else
                lnGuias.Clear()
                For Each g In serv.GetRequisicaoFundosGuias(FKRequisicaoFundos).Where(Function(x) x._FKGuiaReceita > 0)
                    Dim snguia As String = g.Numero_Guia
                    If g._GuiaAnosAnteriores_Ano > 0 Then snguia &= "_" & g._GuiaAnosAnteriores_Ano

                    If Not lnGuias.Contains(snguia) Then lnGuias.Add(snguia)
                Next
                For Each n As String In lnGuias.OrderBy(Function(x) x)
                    Dim nguia As String = (New GuiasService).GetNumGuiaReceitaParaIGEFE(n)
                    Dim p As New EXP_POCE.JS_ReqFundos.PGuias
                    p.n_guia = "NRF" & nguia
                    Lg.Add(p)
                Next
            End If
            Return Lg
        End Function

        ''' <summary>
        ''' Unlike the older path, each guide gets its prefix before de-duplication, so the same
        ''' number under two prefixes yields two entries.
        ''' </summary>
        Public Function GetGuiasDaRequisicao_2023(FKRequisicaoFundos As Integer, Ano As Integer) As List(Of EXP_POCE.JS_ReqFundos.PGuias)
            Dim serv As New RequisicaoFundosService
            Dim Lg As New List(Of EXP_POCE.JS_ReqFundos.PGuias)
            Dim lnGuias As New List(Of String)
            For Each g In serv.GetRequisicaoFundosGuias(FKRequisicaoFundos).Where(Function(x) x._FKGuiaReceita = 0)
                Dim snguia As String = g.Numero_Guia
                If g._GuiaAnosAnteriores_Ano > 0 Then snguia &= "_" & g._GuiaAnosAnteriores_Ano

                Dim p As String
                ' GRF is the default; payroll guides get GRP. Compensation guides get RNF only
                ' when all of these hold: the guide is from a previous year, the year is 2024 or
                ' later, and the funding-source name starts with 522 or 488.
                p = "GRF" & snguia
                If g._GuiaDePessoal Then
                    p = "GRP" & snguia
                Else
                    If g.FK_GuiaCompRec > 0 Then
                        If g._GuiaAnosAnteriores_Ano > 0 AndAlso Ano >= 2024 AndAlso {"522", "488"}.Contains(Left(g.Nome_FF, 3)) Then
                            p = "RNF" & snguia
                        End If
                    End If
                End If

                ' A balance-transfer link overrides any prefix chosen above: RNF, or RAF when the
                ' RAP/NRAP type is "RAP" in any case. For payroll guides every F becomes P, so RNF
                ' becomes RNP and RAF becomes RAP.
                If g.FK_GuiaRepSaldos > 0 Then
                    Dim Rn As String = "RNF"
                    If UCase(g._TipoGuiaRAP_NRAP) = "RAP" Then
                        Rn = "RAF"
                    End If
                    If g._GuiaDePessoal Then Rn = Replace(Rn, "F", "P")
                    p = Rn & snguia
                End If

                If Not lnGuias.Contains(p) Then lnGuias.Add(p)
            Next
            ' The full prefixed strings are sorted, so entries group by prefix before number.
            For Each n As String In lnGuias.OrderBy(Function(x) x)
                Dim p As New EXP_POCE.JS_ReqFundos.PGuias
                p.n_guia = n
                Lg.Add(p)
            Next

            ' The revenue-guide part repeats GetGuiasDaRequisicao exactly.
            If Ano <= 2019 Then
                Lg.AddRange(GetGuiasReceitaDaRequisicao(FKRequisicaoFundos, False, ContabilidadeDAL.SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, ""))
            Else
                lnGuias.Clear()
                For Each g In serv.GetRequisicaoFundosGuias(FKRequisicaoFundos).Where(Function(x) x._FKGuiaReceita > 0)
                    Dim snguia As String = g.Numero_Guia
                    If g._GuiaAnosAnteriores_Ano > 0 Then snguia &= "_" & g._GuiaAnosAnteriores_Ano

                    If Not lnGuias.Contains(snguia) Then lnGuias.Add(snguia)
                Next
                For Each n As String In lnGuias.OrderBy(Function(x) x)
                    Dim nguia As String = (New GuiasService).GetNumGuiaReceitaParaIGEFE(n)
                    Dim p As New EXP_POCE.JS_ReqFundos.PGuias
                    p.n_guia = "NRF" & nguia
                    Lg.Add(p)
                Next
            End If
            Return Lg
        End Function

        ''' <summary>
        ''' In payroll mode the requisition's year and number are read from the payroll database
        ''' through CnnPessoal, and guides are fetched through cnnContab; from 2023 compensation
        ''' guides are added as well. Otherwise the requisition model is loaded. If the requisition
        ''' is not found, year and number stay 0 and are passed on as such.
        ''' </summary>
        Public Function GetGuiasReceitaDaRequisicao(FKRequisicaoFundos As Integer, Pessoal As Boolean, cnnContab As String, CnnPessoal As String) As List(Of EXP_POCE.JS_ReqFundos.PGuias)
            Dim serv As New RequisicaoFundosService
            Dim Lg As New List(Of EXP_POCE.JS_ReqFundos.PGuias)
            Dim ln As New List(Of String)

            Dim Ano As Integer = 0
            Dim NumRequis As Integer = 0

            Dim LgRec As New List(Of DTOGuiaReceita)

            Dim LnGuiasReemb As New List(Of String)
            Dim GuiaMaterial As Boolean = False
            If Pessoal Then
                Dim StrSQL As String = "SELECT Ano, NumeroRequisicao FROM RequisicaoFundos WHERE (PK_RequisicaoFundos = @FKRequisicaoFundos)"
                Dim Dt As DataTable = SQL.Q(CnnPessoal, StrSQL, SQL.Parameter("FKRequisicaoFundos", FKRequisicaoFundos))
                If Dt.Rows.Count > 0 Then
                    Ano = Dt.Rows(0).Try("Ano", 0)
                    NumRequis = Dt.Rows(0).Try("NumeroRequisicao", 0)
                End If
                LgRec = serv.GetGuiasReceitaDaRequisicaoParaPessoal(1, Ano, NumRequis, cnnContab)
                If Ano >= 2023 Then
                    LgRec.AddRange(serv.GetGuiasCompRecDaRequisicaoParaPessoal(1, Ano, NumRequis, cnnContab))
                End If
            Else
                Dim mrq As New M_RequisicaoFundos(FKRequisicaoFundos)
                If Not mrq.IsNew Then
                    Ano = mrq.AnoEconomico
                    NumRequis = mrq.NumeroRequisicao
                End If
                LgRec = serv.GetGuiasReceitaDaRequisicao(1, Ano, NumRequis)


            End If

            For Each gui In LgRec
                ' Material guides are dropped in payroll mode. In other mode, a single 2019
                ' material guide whose funding source matches FFService.GetFF_288 switches every
                ' entry in the result to GRF instead of NRF.
                If Pessoal And gui._GuiaMaterial Then Continue For
                If gui._GuiaMaterial Then
                    If Ano = 2019 AndAlso gui._FF = FFService.GetFF_288(Ano, "") Then
                        GuiaMaterial = True
                    End If
                End If
                If Not ln.Contains(gui._NumeroGuia) Then ln.Add(gui._NumeroGuia)

                ' Guides with a negative key are remembered by their raw number; in payroll mode
                ' they get GRP instead of NRP.
                If gui._PKGuia < 0 Then
                    LnGuiasReemb.Add(gui._NumeroGuia)
                End If
            Next
            For Each n As String In ln.OrderBy(Function(x) x)
                Dim p As New EXP_POCE.JS_ReqFundos.PGuias
                ' The number is converted once per distinct raw number, after de-duplication and
                ' sorting.
                Dim nguia As String = (New GuiasService).GetNumGuiaReceitaParaIGEFE(n)
                If Pessoal Then
                    ' The raw number is looked up among the raw numbers gathered above.
                    If LnGuiasReemb.Contains(n) Then
                        p.n_guia = "GRP" & nguia
                    Else
                        p.n_guia = "NRP" & nguia
                    End If
                Else
                    If GuiaMaterial Then
                        p.n_guia = "GRF" & nguia
                    Else
                        p.n_guia = "NRF" & nguia
                    End If
                End If
                Lg.Add(p)
            Next
            Return Lg
        End Function

        ''' <summary>
        ''' Counts only base tables, so a view with that name gives False; an empty connection
        ''' string falls back to the payroll provider.
        ''' </summary>
        Private Function CheckExisteTabelaNoPessoal(Tabela As String, cnn As String) As Boolean
            Dim StrSQL As String = "SELECT * FROM INFORMATION_SCHEMA.TABLES WHERE (TABLE_TYPE = 'BASE TABLE') AND (TABLE_NAME = @Tabela)"
            Dim Dt As New DataTable
            If cnn <> "" Then
                Dt = SQL.Q(cnn, StrSQL, SQL.Parameter("Tabela", Tabela))
            Else
                Dt = SQL.Q(ContabilidadeDAL.SubSonicHelper.ConnString.SubsonicProviderHelpers.Pessoal, StrSQL, SQL.Parameter("Tabela", Tabela))
            End If
            Return Dt.Rows.Count > 0
        End Function

    End Class
End Namespace
