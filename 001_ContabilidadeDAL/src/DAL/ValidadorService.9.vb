' Holds two data checks for a school and economic year, each returning a list of DTOs for display.
' The first loads guide rows linked to cash sheets, groups them by guide id plus the RepSaldo and
' CompRec flags, and returns every entry of any group with more than one row. The second adds up
' previous-year balances per financing source from the balancete rows named "Coluna 5". It
' compares each total with the receipts of revenue budget lines of one rubric code and reports
' each difference, with the guide numbers from earlier years for that source.
Imports MilaLia.Core.Extensions
Imports MilaLia.Core.Extensions.Data
Imports MilaLia.Core
Imports ContabilidadeDAL.DALContab

Namespace DAL
Partial Public Class ValidadorService

#Region "DadosGerais"

    ''' <summary>Check duplicadas: Guia numero igual na mesma folha de cofre</summary>
    Public Function Check_GuiasDuplicadasFolhaCofre(idescola As Integer, anoEconomico As Integer) As List(Of DALDTOs.DTOValidadorDadosGerais)

        Dim res As List(Of DALDTOs.DTOValidadorDadosGerais) = New List(Of DALDTOs.DTOValidadorDadosGerais)


        ' DISTINCT includes the sheet primary key, so repeated rows for one sheet and guide with
        ' the same flags collapse into one row. A group that later holds two entries therefore
        ' spans two different sheets.
        Dim strSql As String = DB.Select("DISTINCT " & M_FolhaCofre.Columns.PK_FolhaCofre,
                                      M_FolhaCofreGuia.Columns.FK_Guia,
                                      M_FolhaCofreGuia.Columns.GuiaRepSaldo,
                                      M_FolhaCofreGuia.Columns.GuiaCompRec,
                                      M_FolhaCofre.Columns.Descricao,
                                      M_FolhaCofre.Columns.Data,
                                      M_FolhaCofre.Columns.NumeroDocumento).From(M_FolhaCofre.Schema).InnerJoin(M_FolhaCofreGuia.FK_FolhaCofreColumn, M_FolhaCofre.PK_FolhaCofreColumn).BuildSqlStatement
        ' The filter is appended after the built statement. ISNULL keeps rows whose GuiaPessoal is
        ' null, and it drops rows where it is set to anything other than 0.
        strSql &= "WHERE " & M_FolhaCofre.Columns.AnoEconomico & "=@anoEconomico AND ISNULL(" & M_FolhaCofreGuia.Columns.GuiaPessoal & ",0)=0 AND " & M_FolhaCofre.Columns.FK_Escola & "=@idescola "

        Dim dt As DataTable = SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, strSql, SQL.Parameter(Of Integer)("anoEconomico", anoEconomico), SQL.Parameter(Of Integer)("idescola", idescola))

        'Agrupar por guia e por grupo ir verificando quais têm numeros iguais
        Dim dictTemp As New Dictionary(Of String, List(Of DALDTOs.DTOValidadorDadosGerais))
        For Each dr As DataRow In dt.Rows

            Dim idGuia As Integer = dr.[Try](M_FolhaCofreGuia.Columns.FK_Guia, 0)
            Dim repSaldo As Boolean = dr.[Try](Of Boolean)(M_FolhaCofreGuia.Columns.GuiaRepSaldo, False)
            Dim compRec As Boolean = dr.[Try](Of Boolean)(M_FolhaCofreGuia.Columns.GuiaCompRec, False)
            Dim idFolhaCofre As Integer = dr.[Try](M_FolhaCofre.Columns.PK_FolhaCofre, 0)
            Dim folhaCofreDescricao As String = dr.[Try](Of String)(M_FolhaCofre.Columns.Descricao, "")
            Dim folhaCofreData As Date = dr.[Try](Of Date)(M_FolhaCofre.Columns.Data, Date.MinValue)
            Dim folhaCofreNumeroDocumento As Integer = dr.[Try](M_FolhaCofre.Columns.NumeroDocumento, 0)

            ' The key joins the guide id with both flags, for example guide 12 with RepSaldo True
            ' and CompRec False gives "12#True#False". The same guide with different flags is
            ' therefore not counted as a duplicate.
            Dim hash As String = idGuia & "#" & repSaldo & "#" & compRec

            Dim campoExtra As String = "Data: {0}, descrição: {1}".FormatWith(folhaCofreData.To_ddmmyyyy_ZeroPadded, folhaCofreDescricao)

            If Not dictTemp.ContainsKey(hash) Then
                dictTemp.Add(hash, New List(Of DALDTOs.DTOValidadorDadosGerais))
            End If
            ' The label and extra text are the only details that identify the sheet in the result.
            dictTemp(hash).Add(New DALDTOs.DTOValidadorDadosGerais(idFolhaCofre, "Folha nº " & folhaCofreNumeroDocumento, campoExtra))
        Next

        'Verificar se para cada grupo temos valores duplicados.
        For Each key As String In dictTemp.Keys
            Dim lst As List(Of DALDTOs.DTOValidadorDadosGerais) = dictTemp(key)
            ' Single-entry groups are dropped. For a duplicate, all of its entries are added, so
            ' both sheets of a pair appear.
            If lst.Count > 1 Then
                res.AddRange(lst)
            End If
        Next

        Return res
    End Function


#End Region

#Region "Verificar inconsistencias Orçamento, Requisicao Fundos e Guias de Receita de acertos anteriores"


    Public Function CheckDiferencaEntregaReceitasDezembro(idEscola As Integer, ano As Integer, usaASE As Boolean) As List(Of DALDTOs.DTOValidadorDifEntregaReceitas)

        Dim res As New List(Of DALDTOs.DTOValidadorDifEntregaReceitas)


        Dim balService As New BalanceteService
        Dim lstBal As List(Of DALDTOs.DTOBalancete) = balService.GetBalancete(idEscola, ano, 1, False, usaASE)

        Dim dictFFSaldos As New Dictionary(Of String, Double)

        For Each B As DALDTOs.DTOBalancete In lstBal
            ' Rows with no previous-year balance add nothing, so they are skipped before the name
            ' test.
            If B.Saldo_AnoAnterior = 0 Then
                Continue For
            End If
            If B.Nome_Rubrica = "Coluna 5" Then
                If Not dictFFSaldos.ContainsKey(B.Nome_FonteFinanc) Then
                    dictFFSaldos.Add(B.Nome_FonteFinanc, B.Saldo_AnoAnterior)
                Else
                    ' The running total per source is rounded to 2 decimals at each addition,
                    ' which keeps later equality tests stable.
                    dictFFSaldos(B.Nome_FonteFinanc) = UtilService.Arredonda(dictFFSaldos(B.Nome_FonteFinanc) + B.Saldo_AnoAnterior, 2)
                End If
            End If
        Next

        Dim ffService As New TabelasService

        Dim lstFF As List(Of DALDTOs.DTOFonteFinanciamento) = ffService.GetListaFontesFinanciamento(ano, False)

        Dim rService As New RequisicaoFundosService
        Dim lstGuias As List(Of DALDTOs.DTORequisicaoFundosGuia) = rService.GetGuiasAssociarRequisicaoFundos(idEscola, ano)
        'Filtar pelos que são menor do que ano
        lstGuias = lstGuias.FindAll(Function(x) x._GuiaAnosAnteriores_Ano <> 0 AndAlso x._GuiaAnosAnteriores_Ano < ano)

        Dim dictFFGuias As New Dictionary(Of String, List(Of String))
        For Each g As DALDTOs.DTORequisicaoFundosGuia In lstGuias
            If Not dictFFGuias.ContainsKey(g.Nome_FF) Then
                dictFFGuias.Add(g.Nome_FF, New List(Of String))
            End If
            ' A source can collect several guide numbers, and these are passed along unchanged
            ' with any difference found for it.
            dictFFGuias(g.Nome_FF).Add(g.Numero_Guia)
        Next

        Dim oService As New OrcamentoService

        ' The budget lines are read for the whole calendar year of the check.
        Dim ini As New Date(ano, 1, 1)
        Dim fim As New Date(ano, 12, 31)

        For Each fc As DALDTOs.DTOFonteFinanciamento In lstFF
            Dim numFF As String = fc.Numero_FonteFianciamento

            Dim lstOrc As List(Of DALDTOs.DTOOrcamentoReceitaLinha) = oService.GetLinhasOrcamentoReceita(idEscola, fc.PK_FonteFinanciamento, ini, fim, False, ano)
            Dim saldoRubrica As Double = 0
            ' Both dictionaries are looked up by the source number. A missing key leaves the
            ' balance at 0 and the guide list empty, so the full receipts value shows as the
            ' difference.
            If dictFFSaldos.ContainsKey(numFF) Then
                saldoRubrica = dictFFSaldos(numFF)
            End If
            Dim guias As New List(Of String)
            If dictFFGuias.ContainsKey(numFF) Then
                guias = dictFFGuias(numFF)
            End If
            For Each OL As DALDTOs.DTOOrcamentoReceitaLinha In lstOrc

                ' Only budget lines whose state rubric equals this exact literal are compared. All
                ' other lines are ignored.
                If OL._RubricaReceitaEstado <> "16.01.03.CS.00" Then
                    Continue For
                End If

                ' Example: receipts of 1500.00 and a balance of 1200.50 give a difference of
                ' 299.50. A result that rounds to 0 is treated as a match.
                Dim diff As Double = UtilService.Arredonda(OL._ValorRecebimentos - saldoRubrica, 2)
                If diff = 0 Then
                    'Sem diferença apresentada
                    Continue For
                End If

                'Temos uma linha do orçamento de receita com 00 nas receitas
                'e com Saldo de fecho diferente do valor apresentado no orçamento.
                res.Add(New DALDTOs.DTOValidadorDifEntregaReceitas(numFF, saldoRubrica, OL._ValorRecebimentos, diff, guias))

            Next
        Next

        ' The list is empty when no compared line differs from its source balance.
        Return res
    End Function

#End Region

End Class
End Namespace
