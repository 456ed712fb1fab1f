' Cancels the initial expense budget of one budget record, and provides single-row setters for
' budgeted revenue and expense amounts. The cancel routine first collects the record's value rows.
' It annuls each ORCDESPINIC entry package in the year's POC entry table that points at those
' rows, then sets every one of the rows to zero. It then finds entries of other types that still
' reference those rows, recomputes each row's amount from rebuilt budget lines, and writes it back
' when it is not zero. The two setters load a row by key and return 0 when none exists.
Imports MilaLia.Core
Imports ContabilidadeDAL.DALContab
Imports ContabilidadeDAL.DALDTOs
Imports SubSonic
Imports MilaLia.Core.Extensions.Data


Namespace DAL
    Partial Public Class OrcamentoService

        ''' <summary>
        ''' The POC table and its column prefix follow the year of DataPOC, while every filter uses
        ''' the budget's AnoEconomico, so the two should name the same year for the lookups to
        ''' match. UsaSase is passed on only when non-staff lines are rebuilt.
        ''' </summary>
        Public Sub AnulaOrcamentoDespesaOrcamentoInicial(ByVal IDOrcamento As Integer, ByVal UsaSase As Boolean, ByVal UTilizadorLOG As String, ByVal DataPOC As Date)
            Dim UTils As New UtilService
            Dim SnCOrcService As New SNCOrcamentoService

            Dim Orcamento As New E_Orcamento(IDOrcamento)

            ' TabPOC supplies the table name and the prefix placed before each column name in the
            ' hand-built SQL below.
            Dim TabPOC As TabMLancPoc = UtilsSNCService.GetTableNameLancamentosPOC(DataPOC.Year)

            Dim CamposPOC As String = TabPOC._NomeTabelaPCampos


            ' The log entry is written before any check, so it is recorded even when the budget
            ' has no value rows and nothing else changes.
            UTils.SaveRegistoLOG(Orcamento.AnoEconomico, "ANULOU ORÇAMENTO INICIAL ORÇAMENTO DESPESA - IMP ORÇ.", "Anulou o Registo PK:" & IDOrcamento & " FF:" & Orcamento.FK_FonteFinanciamento & " Activ:" & Orcamento.FK_Atividade, Nothing, UTilizadorLOG)

            ' Distinct on the key column leaves one entry per value row, and these keys feed every
            ' later IN clause.
            Dim ListPKs As List(Of Integer) = DB.Select(E_OrcamentoValores.Columns.PK_OrcamentoValor).From(E_OrcamentoValores.Schema).Where(E_OrcamentoValores.Columns.FK_Orcamento).IsEqualTo(IDOrcamento).ExecuteDataSet.Tables(0).Distinct("PK_OrcamentoValor").ToList

            ' With no value rows, nothing is annulled or zeroed, so BuildIN is never given an
            ' empty list here.
            If ListPKs.Count > 0 Then
                Dim ContService As New ContasService
                Dim soql As String = DB.Select(CamposPOC & "PK_LancamentoPOC", CamposPOC & "AnulacaoDePK_LancamentoPOC", CamposPOC & "NumeroLancamento").From(TabPOC._NomeTabela).BuildSqlStatement

                ' The entry type is passed as a parameter holding the short name of ORCDESPINIC,
                ' while the year is concatenated as a number.
                soql &= "WHERE " & CamposPOC & "AnoEconomico = " & Orcamento.AnoEconomico & " AND " & CamposPOC & "codigoTipoLancamento=@OrigemLancamento "

                soql &= "AND " & CamposPOC & "FK_OrcamentoDespesaValor IN " & UtilService.BuildIN(ListPKs, "")
                Dim dt As DataTable = SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, _
                                            soql, _
                                            SQL.Parameter("OrigemLancamento", OrigemLancamento.ORCDESPINIC.NomeReduzido))


                Dim ListLancamentos As List(Of DALDTOs.DTOLancamentoContaPOC) = ContService.BuildDTOLancamentoPOC_v2(New Dictionary(Of String, String), dt)

                ' Entry numbers are taken only from the entries that remain after
                ' GetLancamentosSemAnulacoes.
                ListLancamentos = ContasService.GetLancamentosSemAnulacoes(ListLancamentos)
                ' Several entry lines share one NumeroLancamento, so taking distinct numbers
                ' annuls each package once; for example, lines numbered 7, 7 and 9 give two calls,
                ' one for 7 and one for 9.
                Dim ListNumerosLancamento As List(Of Integer) = ListLancamentos.Select(Function(x) x._NumeroLancamento).Distinct.ToList
                For Each nLanc As Integer In ListNumerosLancamento
                    ' Each package is annulled with DataPOC as its date and with the budget's year
                    ' and school.
                    ContService.AnularPacoteLancamentos(DataPOC, Orcamento.AnoEconomico, Orcamento.FK_Escola, nLanc, UTilizadorLOG, Nothing)
                Next


                '1.Zera Valor e noutra tabela monta os lançamentos para ver se existe diferença
                soql = "UPDATE " & Tables.E_OrcamentoValores & " SET " & E_OrcamentoValores.Columns.Valor & "=0, "
                ' ModifiedBy is set from the user string passed as a parameter, and ModifiedOn
                ' takes the database server's clock.
                soql &= E_OrcamentoValores.Columns.ModifiedOn & "=GETDATE(), " & E_OrcamentoValores.Columns.ModifiedBy & "=@UTilizadorLOG "
                ' The update covers every value row of the budget, including rows that had no
                ' initial entry.
                soql &= "WHERE " & E_OrcamentoValores.Columns.PK_OrcamentoValor & " IN " & UtilService.BuildIN(ListPKs, "")

                SQL.X(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, _
                                            soql, _
                                            SQL.Parameter("UTilizadorLOG", UTilizadorLOG))


                ' This query lists value rows still referenced by entries of any type other than
                ' ORCDESPINIC. It writes the type as a literal, unlike the parameter used in the
                ' first query.
                soql = "SELECT DISTINCT " & TabPOC._NomeTabelaPCampos & "FK_OrcamentoDespesaValor "
                soql &= "FROM " & TabPOC._NomeTabela & " "
                soql &= "WHERE (" & TabPOC._NomeTabelaPCampos & "AnoEconomico = " & Orcamento.AnoEconomico & ") AND "
                soql &= "(" & TabPOC._NomeTabelaPCampos & "CodigoTipoLancamento <> 'ORCDESPINIC') AND (" & TabPOC._NomeTabelaPCampos & "FK_OrcamentoDespesaValor IN "
                soql &= UtilService.BuildIN(ListPKs, "") & ") "

                dt = SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, _
                                          soql, _
                                          SQL.EmptyParam)

                ' When no other entry references these rows, they stay at zero.
                If dt.Rows.Count > 0 Then
                    ' Lines are rebuilt over the span from 1 January of the budget year to today,
                    ' so they reflect entries dated up to the current day.
                    Dim DataInicio As Date = New Date(Orcamento.AnoEconomico, 1, 1).Date
                    Dim DataFim As Date = Date.Now.Date

                    Dim OrcDespViewOLD As DTOOrcamento = GetOrcamentosDespesa(IDOrcamento)
                    Dim DictPlanoContas As Dictionary(Of String, DTOContas) = New ContasService().GetContas(1, False, Orcamento.AnoEconomico)
                    Dim ListPlanoContas As List(Of DTOContas) = DictPlanoContas.Values.ToList()
                    Dim DictContasDescricao As Dictionary(Of String, String) = DictPlanoContas.ToDictionary(Function(x) x.Key, Function(y) y.Value._DescricaoConta)

                    Dim dictOrcLinhas As New Dictionary(Of String, List(Of DTOOrcamentoLinha))

                    ' Staff budgets (Pessoal set and true) go to the staff line builder, and a
                    ' null Pessoal falls to the general builder.
                    If (Orcamento.PessoalHasValue) AndAlso (Orcamento.Pessoal = True) Then
                        dictOrcLinhas = GetOrcamentosDespesaLinhasPessoal(Orcamento.FK_Escola, OrcDespViewOLD, Orcamento.AnoEconomico, DataInicio, DataFim, "", True, ListPlanoContas, DictContasDescricao, Nothing)
                    Else
                        dictOrcLinhas = GetOrcamentosDespesaLinhas(Orcamento.FK_Escola, OrcDespViewOLD, _
                                                                   Orcamento.AnoEconomico, DataInicio, DataFim, _
                                                                   False, UsaSase, 0, Nothing, Nothing, Nothing, True)
                    End If

                    For Each dr As DataRow In dt.Rows

                        ' A missing or unreadable key becomes 0 through Try, which then matches
                        ' only a line whose PK or PKQuadro is 0.
                        Dim FKOrcDespValor As Integer = dr.Try("FK_OrcamentoDespesaValor", 0)
                        Dim OrcDespLinha As DTOOrcamentoLinha = Nothing
                        ' Tabs are scanned in dictionary order, and the first tab holding a line
                        ' whose PK or PKQuadro equals the key wins. Within that tab, the first
                        ' matching line is used.
                        For Each AbaName As String In dictOrcLinhas.Keys
                            Dim LinhasList As List(Of DTOOrcamentoLinha) = dictOrcLinhas.Item(AbaName)
                            If LinhasList.Exists(Function(x) x.PK = FKOrcDespValor Or x.PKQuadro = FKOrcDespValor) Then
                                OrcDespLinha = dictOrcLinhas.Item(AbaName).FirstOrDefault(Function(x) x.PK = FKOrcDespValor Or x.PKQuadro = FKOrcDespValor)
                                Exit For
                            End If
                        Next

                        If OrcDespLinha IsNot Nothing Then
                            Dim ValorOrcamento As Double = SnCOrcService.GetValorOrcamentoDespesaParaGravar_2018(OrcDespLinha, Orcamento.AnoEconomico)

                            ' A computed zero is not written, which leaves the row at the zero set
                            ' earlier. A non-zero amount is saved only if the row loads as
                            ' existing.
                            If ValorOrcamento <> 0 Then
                                Dim ValorQuery As New E_OrcamentoValores(FKOrcDespValor)
                                If (Not ValorQuery.IsNew) Then
                                    ValorQuery.Valor = ValorOrcamento
                                    ValorQuery.Save(UTilizadorLOG)
                                End If
                            End If
                        End If

                    Next
                End If
            End If

        End Sub

#Region "Grava Valor Orçamentada"
        ''' <summary>
        ''' "Grava Valor Orçamentada" de uma Linha especifica, usada no Assistente POC dos SNC
        ''' </summary>
        ''' <param name="pkOrcamentoReceitaValor"></param>
        ''' <param name="valorOrcamentado"></param>
        ''' <param name="logUtilizadorIP"></param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Function SaveOrcamentoReceitaValorOrcamentado(ByVal pkOrcamentoReceitaValor As Integer, ByVal valorOrcamentado As Double, ByVal logUtilizadorIP As String) As Integer
            ' Loading by key gives IsNew when no row has that key, and then nothing is saved and 0
            ' is returned, so callers read 0 as not found.
            Dim OrcamentoReceitaValor As New DALContab.E_OrcamentoReceitaValores(pkOrcamentoReceitaValor)
            If OrcamentoReceitaValor.IsNew Then
                Return 0
            Else
                OrcamentoReceitaValor.ValorOrcamentado = valorOrcamentado
                OrcamentoReceitaValor.Save(logUtilizadorIP)
                ' On success, the loaded row's key is returned, which equals the key passed in.
                Return OrcamentoReceitaValor.PK_OrcamentoReceitaValor
            End If
        End Function

        ''' <summary>
        ''' "Grava Valor Orçamentada" de uma Linha especifica
        ''' </summary>
        ''' <param name="pkOrcamentoDespesaValor"></param>
        ''' <param name="valorOrcamentado"></param>
        ''' <param name="logUtilizadorIP"></param>
        ''' <returns></returns>
        ''' <remarks>Usada Em Novembro ja para o ORC com Equilibrio: "Orçamento com Equilíbrio (C/ Saldo Transitado)"</remarks>
        Public Function SaveOrcamentoDespesaValorOrcamentado(ByVal pkOrcamentoDespesaValor As Integer, ByVal valorOrcamentado As Double, ByVal logUtilizadorIP As String) As Integer
            ' Same pattern as the revenue setter, but it writes the Valor column of an expense
            ' value row, the column the cancel routine zeroes and refills.
            Dim OrcamentoDespesaValor As New DALContab.E_OrcamentoValores(pkOrcamentoDespesaValor)
            If OrcamentoDespesaValor.IsNew Then
                Return 0
            Else
                OrcamentoDespesaValor.Valor = valorOrcamentado
                OrcamentoDespesaValor.Save(logUtilizadorIP)
                Return OrcamentoDespesaValor.PK_OrcamentoValor
            End If
        End Function

#End Region

    End Class
End Namespace
