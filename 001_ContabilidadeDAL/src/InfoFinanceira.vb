' Builds a monthly financial export as LINQ to XML. XMLPessoal_Financeira creates one Financeira
' element holding the year, month and NIF from the export DTO. It then adds a Funcionamento block
' and a ReceitaEstado block by calling the four private builders, each of which turns one DTO list
' into a list of XElements. Each builder loops over its outer records, builds the inner rubric
' elements first and then wraps them in the record's element, so the XML nesting mirrors the DTO
' nesting. The builders share no state; the only value passed from the caller beyond each list is
' the export month given to BalanceteRequisicao.
Imports ContabilidadeDAL.DALDTOs

Public Module InfoFinanceira

    ''' <summary>
    ''' Returns a list holding exactly one Financeira element, whose child order (Ano, Mes, NIF,
    ''' Funcionamento, ReceitaEstado) is fixed by the order of the Add calls.
    ''' </summary>
    Public Function XMLPessoal_Financeira(ByVal D As DTOExpContabilidadeMISI) As List(Of XElement)
        Dim objReturn As New List(Of XElement)

        Dim ListaFinanceira As New XElement("Financeira")
        Dim atributosListaFinanceira As New List(Of XAttribute)
        ListaFinanceira.Add(New XElement("Ano", D.AnoCivil_Exportacao))
        ListaFinanceira.Add(New XElement("Mes", D.Mes_Exportacao))
        ListaFinanceira.Add(New XElement("NIF", D.NIF_Escola))

        ' Each builder returns a List(Of XElement), which the XElement constructor adds as child
        ' elements. An empty DTO list therefore still yields the wrapper element, only with no
        ' children.
        ListaFinanceira.Add(
            New XElement("Funcionamento",
                         New XElement("RequisicoesFundosFuncionamento", RubricasRequisicao(D.Requisicao_Fundos)),
                         New XElement("PlanoAplicacaoFuncionamento", RubricasAplicacaoVerbas(D.Aplicacao_VerbasFuncionamento)),
                         New XElement("Balancetes", BalanceteRequisicao(D.Balancetes_Requisicao, D.Mes_Exportacao))))
        ListaFinanceira.Add(New XElement("ReceitaEstado", ReceitaEstado(D.Receitas_Estado)))

        ListaFinanceira.Add(atributosListaFinanceira)
        objReturn.Add(ListaFinanceira)

        Return objReturn
    End Function

    ''' <summary>
    ''' Produces one RequisicaoFundosFuncionamento element per requisition, with its rubrics nested
    ''' under RubricasOrcamentais.
    ''' </summary>
    Private Function RubricasRequisicao(ByVal LR As List(Of DTOExpContabilidadeMISIReqFundos)) As List(Of XElement)
        Dim objReturn As New List(Of XElement)

        For Each REQ As DTOExpContabilidadeMISIReqFundos In LR
            Dim lista_Rubricas As New List(Of XElement)
            Dim Rubrica As XElement
            For Each r As DTORequisicaoFundosRubrica In REQ.Rubricas_Requisicao
                ' A rubric with a zero amount gets no element at all, so a requisition whose
                ' rubrics are all zero still appears, but with an empty RubricasOrcamentais.
                If r.Valor_Rubrica = 0 Then
                    'do sample não
                Else
                    ' ClassEconomica drops every dot, so "02.01.21" becomes "020121". Only the
                    ' first three characters of the funding source are kept. The amount goes
                    ' through CStr, which follows the current culture; if the formatted string
                    ' comes back as "150,00", the final Replace turns it into "150.00".
                    Rubrica = New XElement("Rubrica", New XElement("ClassEconomica", Replace(r.Nome_Rubrica, ".", "")),
                                                       New XElement("Alinea", r.Alinea_Rubrica),
                                                       New XElement("SubAlinea", r.Sub_Alinea),
                                                       New XElement("Actividade", r.Nome_Atividade),
                                                       New XElement("FonteFinanciamento", Left(r.Nome_FF, 3)),
                                                       New XElement("Montante", Replace(ColocaZerosNasCasasDecimais(CStr(r.Valor_Rubrica)), ",", ".")))

                    lista_Rubricas.Add(Rubrica)
                End If
            Next

            ' TotalReq uses the same comma-to-dot conversion as the rubric amounts. Observacoes
            ' keeps at most the first 128 characters of the text.
            Dim Funcionamento As XElement = New XElement("RequisicaoFundosFuncionamento", New XElement("ReqID", REQ.Numero_Requisicao),
                                              New XElement("TotalReq", Replace(ColocaZerosNasCasasDecimais(CStr(REQ.Total_Requisicao)), ",", ".")),
                                              New XElement("Observacoes", Mid(REQ.Observacoes_Requisicao, 1, 128)),
                                              New XElement("RubricasOrcamentais", lista_Rubricas))

            objReturn.Add(Funcionamento)
        Next


        Return objReturn
    End Function

    ''' <summary>
    ''' Emits one porRubrica element per rubric with no zero filter, unlike RubricasRequisicao. Each
    ''' of the three accumulated amounts is first rounded to two places.
    ''' </summary>
    Private Function RubricasAplicacaoVerbas(ByVal LA As List(Of DTORequisicaoFundosRubrica)) As List(Of XElement)
        Dim objReturn As New List(Of XElement)

        For Each RA As DTORequisicaoFundosRubrica In LA
            Dim porRubrica = New XElement("porRubrica", New XElement("ClassEconomica", Replace(RA.Nome_Rubrica, ".", "")),
                                          New XElement("Alinea", RA.Alinea_Rubrica),
                                          New XElement("SubAlinea", RA.Sub_Alinea),
                                          New XElement("FonteFinanciamento", Left(RA.Nome_FF, 3)),
                                          New XElement("MontanteRequisitadoAcumulado", Replace(ColocaZerosNasCasasDecimais(CStr(Math.Round(RA.Requisitado_Acumulado, 2))), ",", ".")),
                                          New XElement("EncargosLiquidadosAcumulados", Replace(ColocaZerosNasCasasDecimais(CStr(Math.Round(RA.EncLiquidado_Acumulado, 2))), ",", ".")),
                                          New XElement("EncargosLiquidarMes", Replace(ColocaZerosNasCasasDecimais(CStr(Math.Round(RA.Encargos_Liquidar, 2))), ",", ".")))

            objReturn.Add(porRubrica)

        Next

        Return objReturn
    End Function

    ''' <summary>
    ''' Produces one Balancete element per balance sheet. Mes is written into every Balancete,
    ''' because the DTO entries do not carry their own month here.
    ''' </summary>
    Private Function BalanceteRequisicao(ByVal LB As List(Of DTOExpMISIBalancete), ByVal Mes As Integer) As List(Of XElement)
        Dim objReturn As New List(Of XElement)

        For Each bala As DTOExpMISIBalancete In LB
            Dim lista_Balancetes As New List(Of XElement)
            For Each Bala_Rubricas As DTOExpMISIBalanceteRubricas In bala.Rubricas_Balancete

                ' Each of the four classification elements starts as an xsi:nil="true" placeholder
                ' that declares the xsi namespace on itself. A placeholder is replaced below only
                ' when its source value is long enough, so a missing value still emits the
                ' element, marked nil.
                Dim parte_Alinea As New XElement("ClassEconomica",
                                                 New XAttribute(XName.Get("nil", "http://www.w3.org/2001/XMLSchema-instance"), "true"),
                                                 "",
                                                 New XAttribute(XNamespace.Xmlns + "xsi", "http://www.w3.org/2001/XMLSchema-instance"))
                Dim parte_Alinea2 As New XElement("Alinea",
                                                  New XAttribute(XName.Get("nil", "http://www.w3.org/2001/XMLSchema-instance"), "true"),
                                                  "",
                                                  New XAttribute(XNamespace.Xmlns + "xsi", "http://www.w3.org/2001/XMLSchema-instance"))
                Dim parte_Alinea3 As New XElement("SubAlinea",
                                                  New XAttribute(XName.Get("nil", "http://www.w3.org/2001/XMLSchema-instance"), "true"),
                                                  "",
                                                  New XAttribute(XNamespace.Xmlns + "xsi", "http://www.w3.org/2001/XMLSchema-instance"))
                Dim parte_Alinea4 As New XElement("Bloco",
                                                  New XAttribute(XName.Get("nil", "http://www.w3.org/2001/XMLSchema-instance"), "true"),
                                                  "",
                                                  New XAttribute(XNamespace.Xmlns + "xsi", "http://www.w3.org/2001/XMLSchema-instance"))
                ' The classification and alinea start from the DTO values; the Select Case below
                ' may override either one before they are written.
                Dim clasificacao As String = Bala_Rubricas.Classif_Economica
                Dim alinea As String = Bala_Rubricas.Classif_Alinea

                ' These three codes carry the alinea letter inside the classification, so they map
                ' to a fixed six-digit classification and an explicit alinea. For example,
                ' "02.02.10B" becomes ClassEconomica "020210" with Alinea "B0".
                Select Case Bala_Rubricas.Classif_Economica
                    Case "02.02.25A"
                        clasificacao = "020225"
                        alinea = "A0"
                    Case "02.02.10B"
                        clasificacao = "020210"
                        alinea = "B0"
                    Case "02.02.10A"
                        clasificacao = "020210"
                        alinea = "A0"
                    Case Else
                        ' Any other code longer than 8 characters is cut to its first 8 before the
                        ' dots are removed. For example, "02.01.21.A" becomes "02.01.21" and then
                        ' "020121".
                        If Len(Bala_Rubricas.Classif_Economica) > 8 Then
                            clasificacao = Mid(Bala_Rubricas.Classif_Economica, 1, 8)
                        End If
                End Select

                ' The length test looks at the original DTO code, while the written value comes
                ' from the possibly remapped clasificacao. After dots are removed, the result is
                ' capped at 6 characters. Len of Nothing is 0, so a missing code keeps the nil
                ' placeholder.
                If Len(Bala_Rubricas.Classif_Economica) > 1 Then
                    parte_Alinea = New XElement("ClassEconomica", Mid(Replace(clasificacao, ".", ""), 1, 6))
                End If
                ' This tests the local alinea, so the "A0" or "B0" set by the special cases always
                ' replaces the placeholder.
                If Len(alinea) > 1 Then
                    parte_Alinea2 = New XElement("Alinea", alinea)
                End If

                If Len(Bala_Rubricas.Classif_SubAlinea) > 1 Then
                    parte_Alinea3 = New XElement("SubAlinea", Bala_Rubricas.Classif_SubAlinea)
                End If

                ' Bloco uses a threshold of more than 0, not more than 1, so a one-character block
                ' name is still written, while a one-character subalinea stays nil.
                If Len(Bala_Rubricas.Nome_Bloco) > 0 Then
                    parte_Alinea4 = New XElement("Bloco", Bala_Rubricas.Nome_Bloco)
                End If

                ' The child order of Linha is fixed by the order of the constructor arguments:
                ' Parcela_ou_Total, Bloco, the three classification parts, then the six amounts,
                ' all converted from comma to dot.
                Dim Rubrica As New XElement("Linha",
                                                  New XElement("Parcela_ou_Total", Bala_Rubricas.Parcela_Total),
                                                         parte_Alinea4,
                                                         parte_Alinea,
                                                         parte_Alinea2,
                                                         parte_Alinea3,
                                                         New XElement("OrcamentoCorrigido", Replace(ColocaZerosNasCasasDecimais(CStr(Bala_Rubricas.Orcamento_Corrigido)), ",", ".")),
                                                         New XElement("RequisitadoAcumulado", Replace(ColocaZerosNasCasasDecimais(CStr(Bala_Rubricas.Requisitado_Acumulado)), ",", ".")),
                                                         New XElement("DespendidoAcumulado", Replace(ColocaZerosNasCasasDecimais(CStr(Bala_Rubricas.Dispendido_Acumulado)), ",", ".")),
                                                         New XElement("SaldoEmPoderDaEscola", Replace(ColocaZerosNasCasasDecimais(CStr(Bala_Rubricas.Saldo_Escola)), ",", ".")),
                                                         New XElement("EncargosAssumidosPorPagar", Replace(ColocaZerosNasCasasDecimais(CStr(Bala_Rubricas.Encargos_Assumidos)), ",", ".")),
                                                         New XElement("Saldo", Replace(ColocaZerosNasCasasDecimais(CStr(Bala_Rubricas.Saldo_Final)), ",", ".")))
                lista_Balancetes.Add(Rubrica)
            Next

            Dim Balancetes = New XElement("Balancete",
                                          New XElement("Mes", Mes),
                                          New XElement("Programa", bala.Programa_Balancete),
                                          New XElement("Actividade", bala.Atividade_Balancete),
                                          New XElement("FonteFinanciamento", Left(bala.FonteFinanc_Balancete, 3)),
                                          New XElement("Discriminacao", lista_Balancetes))
            objReturn.Add(Balancetes)
        Next

        Return objReturn
    End Function

    ''' <summary>
    ''' Produces one Guia element per state revenue guide, with its rubrics nested under
    ''' RubricasGuia.
    ''' </summary>
    Private Function ReceitaEstado(ByVal LG As List(Of DTOExpMISIGuias)) As List(Of XElement)
        Dim objREturn As New List(Of XElement)

        For Each Gui As DTOExpMISIGuias In LG
            Dim listaIdent_Rubricas As New List(Of XElement)
            For Each Gui_Rubricas As DTOExpMISIGuiasRubricas In Gui.Rubricas_Guias

                ' The classification starts as an xsi:nil placeholder and is replaced only when
                ' the code has more than one character; the dots are stripped, as in the other
                ' builders.
                Dim Classificacao_EconomicaRubrica = New XElement("Classificacao",
                                                    New XAttribute(XName.Get("nil", "http://www.w3.org/2001/XMLSchema-instance"), "true"),
                                                    "",
                                                    New XAttribute(XNamespace.Xmlns + "xsi", "http://www.w3.org/2001/XMLSchema-instance"))


                If Len(Gui_Rubricas.Classificacao_Economica) > 1 Then
                    Classificacao_EconomicaRubrica = New XElement("Classificacao", Replace(Gui_Rubricas.Classificacao_Economica, ".", ""))
                End If

                Dim RubricaGuias As New XElement("Rubrica",
                                                 Classificacao_EconomicaRubrica,
                                                 New XElement("FonteFinanciamento", Left(Gui_Rubricas.Fonte_Financiamento, 3)),
                                                 New XElement("Montante", Replace(ColocaZerosNasCasasDecimais(CStr(Gui_Rubricas.Valor_Rubrica)), ",", ".")))

                listaIdent_Rubricas.Add(RubricaGuias)

            Next
            ' Total uses the same comma-to-dot conversion as the other amounts. The payment date
            ' is converted with CDateMinha and reduced to its Date part, which drops any time of
            ' day, before FormataData renders it.
            Dim Guias = New XElement("Guia",
                                     New XElement("Ano", Gui.Ano_Guia),
                                     New XElement("NrGuia", Gui.Numero_Guia),
                                     New XElement("Total", Replace(ColocaZerosNasCasasDecimais(CStr(Gui.Total_Guia)), ",", ".")),
                                     New XElement("DataPagamento", FormataData(DAL.UtilService.CDateMinha(Gui.Data_Pagamento).Date)),
                                         New XElement("RubricasGuia", listaIdent_Rubricas))
            objREturn.Add(Guias)
        Next


        Return objREturn
    End Function

End Module
