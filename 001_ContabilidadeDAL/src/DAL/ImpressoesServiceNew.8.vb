' Gathers data for accounting printouts in a partial service class. One function computes a
' budget's initial and current totals from three SQL sums over budget rows and the year's ledger
' table. Two overloads relabel rubric codes on table rows or DTOs by loading each rubric. Another
' merges revenue documents from three services into one sorted list, and the last groups itemized
' guide lines by funding source. The methods share no state; each creates the services it needs.
Imports ContabilidadeDAL.DALContab
Imports SubSonic
Imports ContabilidadeDAL.DALDTOs
Imports MilaLia.Core.Extensions.Data
Imports Utils = MilaLia.Core

Namespace DAL
    Partial Public Class ImpressoesServiceNew

#Region "Balancete Receita"
#Region "Helpers"

#Region "ENTIDADE RECEITA"

        ''' <summary>
        ''' Returns (initial, current) for one school, year and folio, where current is the initial
        ''' sum minus debits of type ORCDESPDOTCAT plus credits of type ORCDESPDOTDESCAT, each
        ''' rounded to two decimals.
        ''' </summary>
        Public Function GetValoresOrcamentoParaC044(IDEscola As Integer, AnoEconomico As Integer, IDFolio As Integer) As Tuple(Of Double, Double)
            'Declarar Tabela PoC
            Dim PoCTable As TabMLancPoc = UtilsSNCService.GetTableNameLancamentosPOC(AnoEconomico)

            'Declarar Valores 
            Dim valorOrcamentoInicial As Double = 0.0
            ' All totals start at 0, so a query that returns no row contributes zero to the
            ' result.
            Dim ValorDotacoesEfetuadas As Double = 0.0
            Dim ValorDotacoesCativas As Double = 0.0
            Dim ValorOrcamentoActual As Double = 0.0

            ' The first query sums every budget value row under the matching budget header. Filter
            ' values are bound through the @ parameters, not concatenated.
            Dim selectSql As String = "SELECT SUM(" + E_OrcamentoValores.ValorColumn.QualifiedName + ") AS Total "
            selectSql += "FROM " + Tables.E_Orcamento + " INNER JOIN "
            selectSql += Tables.E_OrcamentoValores + " ON " + E_Orcamento.PK_OrcamentoColumn.QualifiedName + _
                " = " + E_OrcamentoValores.FK_OrcamentoColumn.QualifiedName + " "
            selectSql += "WHERE (" + E_Orcamento.FK_EscolaColumn.QualifiedName + " = @IDEscola)" + _
                " AND (" + E_Orcamento.AnoEconomicoColumn.QualifiedName + " = @AnoEconomico) AND" + _
                " (" + E_Orcamento.Fk_FolioColumn.QualifiedName + " = @IDFolio) "

            Dim dt As DataTable = Utils.SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, selectSql, _
                                              Utils.SQL.Parameter(Of Integer)("IDEscola", IDEscola), _
                                              Utils.SQL.Parameter(Of Integer)("AnoEconomico", AnoEconomico), _
                                              Utils.SQL.Parameter(Of Integer)("IDFolio", IDFolio))

            ' A SUM without GROUP BY returns one row even when nothing matches. Try is given 0.0
            ' as its default for the Total column.
            If dt.Rows.Count > 0 Then
                valorOrcamentoInicial = UtilService.Arredonda(dt.Rows(0).Try("Total", 0.0), 2)
            End If

            ' The second query adds the ledger table, joined by FK_OrcamentoDespesaValor to each
            ' budget value, and sums its debit column.
            selectSql = "SELECT SUM(" + PoCTable._NomeTabelaPCampos + "ValorDebito) AS Total "
            selectSql += "FROM " + Tables.E_Orcamento + " INNER JOIN "
            selectSql += Tables.E_OrcamentoValores + " ON " + E_Orcamento.PK_OrcamentoColumn.QualifiedName + _
                " = " + E_OrcamentoValores.FK_OrcamentoColumn.QualifiedName + " INNER JOIN "
            selectSql += PoCTable._NomeTabela + " ON " + E_OrcamentoValores.PK_OrcamentoValorColumn.QualifiedName + _
                " = " + PoCTable._NomeTabelaPCampos + "FK_OrcamentoDespesaValor "
            selectSql += "WHERE (" + E_Orcamento.FK_EscolaColumn.QualifiedName + " = @IDEscola)" + _
                " AND (" + E_Orcamento.AnoEconomicoColumn.QualifiedName + " = @AnoEconomico) AND" + _
                " (" + E_Orcamento.Fk_FolioColumn.QualifiedName + " = @IDFolio) "
            ' The entry-type code is written into the SQL as a quoted literal, while school, year
            ' and folio stay parameters.
            selectSql += " AND (" + PoCTable._NomeTabelaPCampos + "CodigoTipoLancamento = '" + OrigemLancamento.ORCDESPDOTCAT.NomeReduzido + "') "

            dt = Utils.SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, selectSql, _
                            Utils.SQL.Parameter(Of Integer)("IDEscola", IDEscola), _
                            Utils.SQL.Parameter(Of Integer)("AnoEconomico", AnoEconomico), _
                            Utils.SQL.Parameter(Of Integer)("IDFolio", IDFolio))

            If dt.Rows.Count > 0 Then
                ValorDotacoesEfetuadas = UtilService.Arredonda(dt.Rows(0).Try("Total", 0.0), 2)
            End If

            ' The third query repeats the join but sums credits for the ORCDESPDOTDESCAT entry
            ' type.
            selectSql = "SELECT SUM(" + PoCTable._NomeTabelaPCampos + "ValorCredito) AS Total "
            selectSql += "FROM " + Tables.E_Orcamento + " INNER JOIN "
            selectSql += Tables.E_OrcamentoValores + " ON " + E_Orcamento.PK_OrcamentoColumn.QualifiedName + _
                " = " + E_OrcamentoValores.FK_OrcamentoColumn.QualifiedName + " INNER JOIN "
            selectSql += PoCTable._NomeTabela + " ON " + E_OrcamentoValores.PK_OrcamentoValorColumn.QualifiedName + _
                " = " + PoCTable._NomeTabelaPCampos + "FK_OrcamentoDespesaValor "
            selectSql += "WHERE (" + E_Orcamento.FK_EscolaColumn.QualifiedName + " = @IDEscola)" + _
                " AND (" + E_Orcamento.AnoEconomicoColumn.QualifiedName + " = @AnoEconomico) AND" + _
                " (" + E_Orcamento.Fk_FolioColumn.QualifiedName + " = @IDFolio) "
            selectSql += " AND (" + PoCTable._NomeTabelaPCampos + "CodigoTipoLancamento = '" + OrigemLancamento.ORCDESPDOTDESCAT.NomeReduzido + "') "

            dt = Utils.SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, selectSql, _
                            Utils.SQL.Parameter(Of Integer)("IDEscola", IDEscola), _
                            Utils.SQL.Parameter(Of Integer)("AnoEconomico", AnoEconomico), _
                            Utils.SQL.Parameter(Of Integer)("IDFolio", IDFolio))

            If dt.Rows.Count > 0 Then
                ValorDotacoesCativas = UtilService.Arredonda(dt.Rows(0).Try("Total", 0.0), 2)
            End If

            ' Example: initial 1000.00, dotation debits 200.00 and credits 50.00 give 1000 − 200 +
            ' 50 = 850.00.
            ValorOrcamentoActual = UtilService.Arredonda(valorOrcamentoInicial - ValorDotacoesEfetuadas + ValorDotacoesCativas, 2)

            ' The two dotation totals are only used here and are not returned.
            Return Tuple.Create(valorOrcamentoInicial, ValorOrcamentoActual)

        End Function

#End Region

#End Region

#Region "Receita"

#End Region

#End Region

#Region "C043 - Mapa Mês despesa"

#Region "ENTIDADE DESPESA"

        ''' <summary>
        ''' For each row, reads FKRubrica (0 when absent) and loads that rubric, one load per row.
        ''' Rows whose rubric comes back new keep their Rubrica text. The table must already have a
        ''' Rubrica column.
        ''' </summary>
        Public Sub UpdateRubricasParaDiscriminacaoSaldos(ByRef DTRubrica As DataTable)
            For Each row As DataRow In DTRubrica.Rows

                Dim IDRubrica As Integer = row.Try(Of Integer)("FKRubrica", 0)

                Dim rub As New D_RubricasContabilidade(IDRubrica)

                If rub.IsNew = True Then

                Else
                    ' The label is "Rubrica Alinea SubAlinea" with two swaps: alinea "00" prints
                    ' as "C0" and subalinea "D0" prints as "00". For example, 01/00/D0 becomes "01
                    ' C0 00".
                    row("Rubrica") = rub.Rubrica + " " + If(rub.RubricaAlinea = "00", "C0", rub.RubricaAlinea) + " " + If(rub.SubAlinea = "D0", "00", rub.SubAlinea)
                End If

            Next

        End Sub

        ''' <summary>
        ''' Applies the same labelling rule to DTOs, changing each item in place. Items whose rubric
        ''' loads as new are left unchanged.
        ''' </summary>
        Public Sub UpdateRubricasParaDiscriminacaoSaldos(ByRef lstRubrica As List(Of DTOdescriminacaoSaldosDetalhes))

            For Each row As DTOdescriminacaoSaldosDetalhes In lstRubrica

                Dim IDRubrica As Integer = row.Fk_Rubrica

                Dim rub As New D_RubricasContabilidade(IDRubrica)

                If rub.IsNew = True Then

                Else
                    row.Rubrica = rub.Rubrica + " " + If(rub.RubricaAlinea = "00", "C0", rub.RubricaAlinea) + " " + If(rub.SubAlinea = "D0", "00", rub.SubAlinea)
                End If

            Next

        End Sub

#End Region

#End Region

#Region "C088 - Relação de Documentos de Receita"

        ''' <summary>
        ''' Builds one list from four queries for the school and year: uncollected revenue, two fund
        ''' requisition sets and revenue notes.
        ''' </summary>
        Public Function ImprimeRelacaoDocumentosReceita(IdEscola As Integer, AnoEconomico As Integer) As List(Of DTODocumentosReceita)

            Dim requisicaoServices As New RequisicaoFundosService

            Dim receitaNaoCobradaService As New ReceitaNaoCobradaService
            Dim guiasService As New GuiasService

            ' The first service's list is the base, and each AddRange appends further results to
            ' it, so the first service must return a non-null list.
            Dim listaDocumentos As List(Of DTODocumentosReceita) = receitaNaoCobradaService.GetValoresPorFonteFinanciamento_RNC_FolhaCofre(IdEscola, AnoEconomico)
            listaDocumentos.AddRange(requisicaoServices.GetValoresPorFonteFinanciamento111_RF_Material(IdEscola, AnoEconomico))
            listaDocumentos.AddRange(requisicaoServices.GetValoresPorFonteFinanciamento111_RF_Pessoal(IdEscola, AnoEconomico))
            listaDocumentos.AddRange(guiasService.GetValoresPorFonteFinanciamento_NotaReceita(IdEscola, AnoEconomico))

            ' Sorts by funding-source number, then document number. OrderBy is stable, so ties
            ' keep the order in which the sources were appended.
            Return listaDocumentos.OrderBy(Function(x) x.NumFF).ThenBy(Function(y) y.NumDoc).ToList()

        End Function

#End Region

#Region "C090 - Relatório receitas"
        ''' <summary>
        ''' Returns a dictionary keyed by funding-source number, holding each source's guide lines
        ''' ordered by ClassEc. Sources with no lines get no entry.
        ''' </summary>
        Public Function ImprimeDicFonteFinanc_RelatorioReceitasC090(AnoEconomico As Integer, IdEscola As Integer, DataInicial As Date, DataFinal As Date, converteParaRubricaMenus As Boolean) As Dictionary(Of String, List(Of DTOGuiasDescriminadas))
            Dim dict As New Dictionary(Of String, List(Of DTOGuiasDescriminadas))
            Dim listaRubricas As List(Of DTORubricasReceita2019) = New AnoEconomicoConfService2().GetListaRubricasReceita2019(AnoEconomico)
            Dim utilSncServ As New UtilsSNCService
            Dim gService As New GuiasService
            Dim lstFF As List(Of DTOFonteFinanciamento) = New TabelasService().GetListaFontesFinanciamento(AnoEconomico, True)
            ' Drops the source whose key is 88888 before the loop, so it never gets an entry.
            lstFF.RemoveAll(Function(x) x.PK_FonteFinanciamento = 88888)
            For Each fonteCiclo In lstFF
                Dim lstGuias As New List(Of DTOGuiasDescriminadas)
                ' Fetches this source's itemized guides for the period. The end date is passed
                ' before the start date, following that call's parameter order.
                Dim listaGuiasDescriminadas As List(Of DTOGuiasDescriminadas) = gService.GetListaGuiaDescriminada(0, AnoEconomico, IdEscola, fonteCiclo.PK_FonteFinanciamento, DataFinal, DataInicial)
                For Each guiaD In listaGuiasDescriminadas
                    ' Classifications are converted for display only when the year is 2019 or
                    ' later and the caller asks for it. Otherwise ClassEc is kept as stored.
                    If AnoEconomico >= 2019 AndAlso converteParaRubricaMenus Then
                        guiaD.ClassEc = utilSncServ.GetRubricaReceitaParaVisualizacao(guiaD.ClassEc, listaRubricas, AnoEconomico, fonteCiclo.Numero_FonteFianciamento)
                    End If
                    ' Copies only classification, description and the four balance figures into a
                    ' new DTO. The other numeric fields are zero and the last argument is Nothing.
                    lstGuias.Add(New DTOGuiasDescriminadas(0, 0, 0, guiaD.ClassEc, guiaD.Descricao, 0.0, guiaD.Saldo_Anterior, guiaD.Valor_Entradas, guiaD.Valor_Saidas, guiaD.Saldo, Nothing))
                Next
                If lstGuias.Count > 0 Then
                    lstGuias = lstGuias.OrderBy(Function(y) y.ClassEc).ToList()
                    ' Dictionary.Add throws if two funding sources share the same number string.
                    dict.Add(fonteCiclo.Numero_FonteFianciamento, lstGuias)
                End If
            Next
            Return dict
        End Function

#End Region

    End Class
End Namespace
