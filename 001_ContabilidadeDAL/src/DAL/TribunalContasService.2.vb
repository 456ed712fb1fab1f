' Builds the revenue lines for a Tribunal de Contas transfer for one school and economic year. A
' nonzero transfer key loads nothing and returns an empty list. Otherwise a SQL query sums
' cash-sheet debits per budget heading, and each sum is topped up with that heading's total from
' AnoEconomicoConfService. When the school has a management account (Conta de Gerência) for the
' year, fixed-code lines taken from its map are then appended. Every line repeats the same value,
' rounded to two decimals, in several amount positions.
Imports ContabilidadeDAL.DALContab
Imports ContabilidadeDAL.DALDTOs
Imports MilaLia.Core
Imports MilaLia.Core.Extensions.Data

Namespace DAL
    Partial Public Class TribunalContasService


        ''' <summary>
        ''' Returns SQL-derived lines first, then any nonzero lines in the order 06.03.01, 06.06.04,
        ''' 06.06.03, 10.03.01, 16.01.03. Codes are not merged, so a SQL row with one of these codes
        ''' and a fixed line can both appear.
        ''' </summary>
        Public Function GetTribunalContas_Receitas(PKTribunalContas As Integer, IDEscola As Integer, FKAnoEconomico As Integer, UsaSase As Boolean) As List(Of DTOTribunalContasReceita)
            '*************************************************************************************************************************
            ' Retorna as linhas de receita para a transferência (Tribunal de Contas)
            '-----------------------------------------------------------------------------------------------------------------------------
            Dim Ret As New List(Of DTOTribunalContasReceita)
            ' Working values for one result row, reassigned on each pass of the loop below.
            Dim Valor As Double
            Dim CodRubrica As String
            Dim Descricao As String
            Dim FK_RubricaOrcamental As Integer

            ' With a nonzero PKTribunalContas this branch does nothing, so the caller gets an
            ' empty list.
            If PKTribunalContas <> 0 Then
                ' *******************************************************************************************
                ' De acordo com o parâmetro 'PKTribunalContas' carregar os dados de um M_TribunalContas
                ' Como ainda não foram definidas as tabelas para as transferências (Tribunal de Contas)
                ' Não está a ser possível exportar o ficheiro XML
                ' *******************************************************************************************
            Else
                ' *******************************************************************************************
                ' De acordo com os parâmetros, carrega os registos necessários para a transferência
                ' *******************************************************************************************
                ' Carregar duas folhas de despesa, que são necessárias para manter a consistência com a folha de caixa.
                ' Assim não causa problemas ao introduzir os dados das transferências
                Dim Serv As New AnoEconomicoConfService
                ' The economic year's Ano drives both the funding-source codes and the YEAR filter
                ' of the query below.
                Dim AnoEco As New DALContab.D_AnoEconomico(FKAnoEconomico)
                Dim SQLSomasEntradas As String = ""
                ' Per-heading totals for this school and year, restricted to the FF_123 and FF_129
                ' codes plus "242" and "280". They are matched to query rows by
                ' PK_RubricaOrcamental further down.
                Dim ListaRubricas As List(Of DTOColunas) = Serv.GetListaRubricas(AnoEco.Ano, IDEscola, 5,
                                                New String() {FFService.GetFF_123(AnoEco.Ano, ""),
                                                              FFService.GetFF_129(AnoEco.Ano, ""), "242", "280"}.ToList())

                ' Sums EscolaDebito per budget heading and carries the heading's description and
                ' its state revenue code (Rubrica), which becomes the output code.
                SQLSomasEntradas = "SELECT SUM(" & M_FolhaCofre.Columns.EscolaDebito & ") AS Total, " &
                                D_RubricasOrcamentais.Columns.PK_RubricaOrcamental & ", " &
                                D_RubricasOrcamentais.DescricaoColumn.QualifiedName & ", " &
                                D_RubricasOrcamentais.Columns.FK_ReceitaEstado & ", " &
                                D_ReceitasEstado.Columns.Rubrica & " "

                SQLSomasEntradas += "FROM " & Tables.D_RubricasOrcamentais & " INNER JOIN "
                SQLSomasEntradas += Tables.M_FolhaCofreEntrada & " ON " &
                                    Tables.D_RubricasOrcamentais & "." & D_RubricasOrcamentais.Columns.PK_RubricaOrcamental & " = " &
                                    Tables.M_FolhaCofreEntrada & "." & M_FolhaCofreEntrada.Columns.FK_RubricaOrcamental & " INNER JOIN "
                SQLSomasEntradas += Tables.M_FolhaCofre & " ON " &
                                    Tables.M_FolhaCofreEntrada & "." & M_FolhaCofreEntrada.Columns.FK_FolhaCofre & " = " &
                                    Tables.M_FolhaCofre & "." & M_FolhaCofre.Columns.PK_FolhaCofre & " INNER JOIN "
                SQLSomasEntradas += Tables.D_ReceitasEstado & " ON " &
                                    D_RubricasOrcamentais.FK_ReceitaEstadoColumn.QualifiedName & " = " &
                                    D_ReceitasEstado.PK_ReceitaEstadoColumn.QualifiedName & " "

                ' The school is passed as the @IDEscola parameter, while the year is concatenated
                ' into the text as a number. Only cash-column 'D5' movements are counted.
                SQLSomasEntradas += "WHERE (" & M_FolhaCofre.FK_EscolaColumn.QualifiedName & " = @IDEscola) AND " &
                                    "(" & M_FolhaCofre.Columns.ColunaCaixa & " = 'D5') AND " &
                                    "(YEAR(" & M_FolhaCofre.Columns.Data & ") = " & AnoEco.Ano & ") "

                ' Must list exactly the non-aggregated SELECT columns. If one is added to the
                ' SELECT and not here, the query fails.
                SQLSomasEntradas += "GROUP BY " &
                                D_RubricasOrcamentais.Columns.PK_RubricaOrcamental & ", " &
                                D_RubricasOrcamentais.DescricaoColumn.QualifiedName & ", " &
                                D_RubricasOrcamentais.Columns.FK_ReceitaEstado & ", " &
                                D_ReceitasEstado.Columns.Rubrica & " "

                ' Runs on the Contabilidade connection, giving one row per heading that had
                ' entries.
                Dim Dt As DataTable = MilaLia.Core.SQL.Q(SubSonicHelper.ConnString.Contabilidade, SQLSomasEntradas, MilaLia.Core.SQL.Parameter("IDEscola", IDEscola))
                For Each dr As DataRow In Dt.Rows
                    CodRubrica = Mid(dr.Try(Of String)("Rubrica", ""), 1, 8)
                    ' Reports 17.03.01 under the code 17.03.00.
                    If CodRubrica = "17.03.01" Then CodRubrica = "17.03.00"
                    Descricao = dr.Try(Of String)("Descricao", "")
                    Valor = dr.Try(Of Double)("Total", 0)
                    ' Falls back to 0 when the key column is missing, and then no heading in
                    ' ListaRubricas should match.
                    FK_RubricaOrcamental = dr.Try("PK_RubricaOrcamental", 0)

                    ' Aos ValoresSaidas adicionar os ValoresDespesa
                    Dim DTORubrica As DTOColunas = ListaRubricas.Find(Function(x) x.PK_RubricaOrcamental = FK_RubricaOrcamental)
                    ' Example: a query Total of 1000.50 and a matching heading Valor of 200 give
                    ' 1200.50. Headings in ListaRubricas with no query row are never added.
                    If Not DTORubrica Is Nothing Then Valor += DTORubrica.Valor

                    ' The one rounded value fills five amount positions. The constant 100 and the
                    ' zeros are fixed for every row.
                    Ret.Add(New DTOTribunalContasReceita(0, CodRubrica, Descricao, Arredonda(Valor, 2), 0, Arredonda(Valor, 2), 0, Arredonda(Valor, 2), 0, Arredonda(Valor, 2), 0, 0, Arredonda(Valor, 2), 0, 100, ""))
                Next


                ' Carregar dados do MapaIV
                Dim ctaSrv As New ContaGerenciaService
                Dim dtini, dtfim As Date

                ' 1 January 1900 remains the value of each date unless the management account has
                ' that date set.
                dtini = New Date(1900, 1, 1)
                dtfim = New Date(1900, 1, 1)

                ' Returns 0 when no management account exists for this school and year, and then
                ' the whole map section is skipped.
                Dim FKCtaGerencia As Integer = ctaSrv.GetPKContaGerencia(IDEscola, FKAnoEconomico)
                If FKCtaGerencia <> 0 Then
                    Dim CtaGerencia As New M_ContaGerencia(FKCtaGerencia)

                    ' .Date drops any time part.
                    If CtaGerencia.DataTermoHasValue Then dtfim = CtaGerencia.DataTermo.Date
                    If CtaGerencia.DataInicioHasValue Then dtini = CtaGerencia.DataInicio.Date

                    ' Loads the account's map records. UsaSase is passed through to that service.
                    Dim ctq As DTOContaGerencia = ctaSrv.GetContaGerencia(0, 0, FKCtaGerencia, False, UsaSase)

                    'correspondência MapaIV->transferências parte Receita
                    ' Receita
                    '-------------------------------------------------------------------------------------------
                    ' 06.03.01(MapIV)->10.03.01	(Linhas 1, 2, 5, 6: Valor Débito)

                    Dim vReceita_MapaIV_0603_01Orc_Estado As Double = 0			' 1, 2, 5 Valor Débito
                    Dim vReceita_MapaIV_0603_01Cof_Estado As Double = 0			' 6 Valor Débito
                    ' Type "1" records all go to 06.03.01. Type "2" records go to the capital
                    ' amount (reported as 10.03.01) only when their code is 11.02.00, and
                    ' otherwise to 06.03.01. Example: type 1 debit 500, type 2 "11.02.00" debit
                    ' 300 and type 2 other debit 200 give 700 and 300.
                    For Each DTOreg As DTOContGerenciaRegisto In ctq.OrcamEstado_Registos.Where(Function(x) {"1", "2"}.Contains(x.Tipo_Registo))
                        If DTOreg.Tipo_Registo = "1" Then
                            vReceita_MapaIV_0603_01Orc_Estado += DTOreg.Valor_Debito
                        Else
                            If DTOreg.Codigo_Registo = "11.02.00" Then
                                vReceita_MapaIV_0603_01Cof_Estado += DTOreg.Valor_Debito
                            Else
                                vReceita_MapaIV_0603_01Orc_Estado += DTOreg.Valor_Debito
                            End If
                        End If
                    Next

                    ' 06.06.04 - Outras transferências
                    Dim vReceita_MapaIV_0606_04 As Double = ctq.OrcamDespesas_Registos.Where(Function(x) x.Rubrica = FFService.GetFF_123(AnoEco.Ano, "")).Sum(Function(x) x.Valor_Debito)

                    ' 06.06.03 - Financiamento comunitário em projectos co-financiados
                    Dim vReceita_MapaIV_FEDER As Double = ctq.OrcamDespesas_Registos.Where(Function(x) x.Rubrica = FFService.GetFF_129(AnoEco.Ano, "")).Sum(Function(x) x.Valor_Debito)

                    ' Despesas de capital, que contam para a Rubrica "10.03.01 - Estado"
                    Dim vReceita_MapaIV_Capital As Double = ctq.OrcamDespesas_Registos.Where(Function(x) x.Descricao_Registo.Contains("Capital")).Sum(Function(x) x.Valor_Debito)

                    ' Receita
                    '-------------------------------------------------------------------------------------------
                    '" 06.03.01 - Estado"
                    If vReceita_MapaIV_0603_01Orc_Estado <> 0 Then
                        ' A line is added only when its total is nonzero. A negative total is
                        ' therefore still reported.
                        Ret.Add(New DTOTribunalContasReceita(0, "06.03.01", "Estado", Arredonda(vReceita_MapaIV_0603_01Orc_Estado, 2), 0, Arredonda(vReceita_MapaIV_0603_01Orc_Estado, 2), 0, Arredonda(vReceita_MapaIV_0603_01Orc_Estado, 2), 0, Arredonda(vReceita_MapaIV_0603_01Orc_Estado, 2), 0, 0, Arredonda(vReceita_MapaIV_0603_01Orc_Estado, 2), 0, 100, ""))
                    End If

                    '" 06.06.04 - Outras transferências"
                    If vReceita_MapaIV_0606_04 <> 0 Then
                        ' Sums the debits of expense records whose Rubrica equals the FF_123 code
                        ' for the year, the same code already passed to GetListaRubricas above.
                        Ret.Add(New DTOTribunalContasReceita(0, "06.06.04", "Outras transferências", Arredonda(vReceita_MapaIV_0606_04, 2), 0, Arredonda(vReceita_MapaIV_0606_04, 2), 0, Arredonda(vReceita_MapaIV_0606_04, 2), 0, Arredonda(vReceita_MapaIV_0606_04, 2), 0, 0, Arredonda(vReceita_MapaIV_0606_04, 2), 0, 100, ""))
                    End If

                    '" 06.06.03 - Financiamento comunitário em projectos co-financiados"
                    If vReceita_MapaIV_FEDER <> 0 Then
                        ' Sums the debits of expense records whose Rubrica equals the FF_129 code
                        ' for the year.
                        Ret.Add(New DTOTribunalContasReceita(0, "06.06.03", "Financiamento comunitário em projectos co-financiados", Arredonda(vReceita_MapaIV_FEDER, 2), 0, Arredonda(vReceita_MapaIV_FEDER, 2), 0, Arredonda(vReceita_MapaIV_FEDER, 2), 0, Arredonda(vReceita_MapaIV_FEDER, 2), 0, 0, Arredonda(vReceita_MapaIV_FEDER, 2), 0, 100, ""))
                    End If

                    '" 10.03.01 - Estado"
                    If (vReceita_MapaIV_0603_01Cof_Estado + vReceita_MapaIV_Capital) <> 0 Then
                        ' Adds the 11.02.00 amount to the debits of expense records whose
                        ' description contains "Capital". That test is case-sensitive. Example:
                        ' 300 + 1200 gives a single 10.03.01 line of 1500.
                        Ret.Add(New DTOTribunalContasReceita(0, "10.03.01", "Estado", Arredonda(vReceita_MapaIV_0603_01Cof_Estado + vReceita_MapaIV_Capital, 2), 0, Arredonda(vReceita_MapaIV_0603_01Cof_Estado + vReceita_MapaIV_Capital, 2), 0, Arredonda(vReceita_MapaIV_0603_01Cof_Estado + vReceita_MapaIV_Capital, 2), 0, Arredonda(vReceita_MapaIV_0603_01Cof_Estado + vReceita_MapaIV_Capital, 2), 0, 0, Arredonda(vReceita_MapaIV_0603_01Cof_Estado + vReceita_MapaIV_Capital, 2), 0, 100, ""))
                    End If

                    ' 16.01.03 -> 16.01.03	(Linhas 10 - Valor Débito)
                    Dim vReceita_MapaIV_160103 As Double = ctq.ReceitasProprias_Registos.Where(Function(x) x.Tipo_Registo = "2").Sum(Function(x) x.Valor_Debito)

                    ' "16.01.03 - Na posse do serviço Consignado"
                    If vReceita_MapaIV_160103 <> 0 Then
                        ' The value is the sum of debits of own-revenue records of type "2".
                        Ret.Add(New DTOTribunalContasReceita(0, "16.01.03", "Na posse do serviço Consignado", Arredonda(vReceita_MapaIV_160103, 2), 0, Arredonda(vReceita_MapaIV_160103, 2), 0, Arredonda(vReceita_MapaIV_160103, 2), 0, Arredonda(vReceita_MapaIV_160103, 2), 0, 0, Arredonda(vReceita_MapaIV_160103, 2), 0, 100, ""))
                    End If

                Else

                    'Sem sessão de Contas de gerencia para este Ano económico


                End If

            End If

            ' Returns an empty list when a transfer key was given. Without one, the list may still
            ' lack the map lines, because the query rows are kept even when no management account
            ' is found.
            Return Ret

        End Function


    End Class
End Namespace
