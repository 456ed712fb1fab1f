' Builds the XML for three kinds of report: revenue registos grouped by funding source and
' classification, a bank reconciliation document, and an opening/closing cash-and-deposits
' document. Each CreateXML_ function follows the same steps. It sets the shared CaminhoFicheiroXML
' and NumeroLinhasParaErrosXML fields and wraps the registos from its CreateTxLines_ helper under
' a root in the tempuri default namespace. It then writes the text to CaminhoFicheiro, clears the
' shared error lists and calls ValidaXSD_SemGlobalTypes with the given XSD. Every amount passes
' through ColocaZerosNasCasasDecimais and has its commas replaced by dots.
Imports ContabilidadeDAL.DALDTOs
Imports System.Xml
Imports MilaLia.Core.Extensions.Collections

Namespace DAL
Partial Public Class TribunalContasService

#Region "Ficheiro Anexo IV (Anterior a 2016)"
    ''' <summary>
    ''' Builds one registo per distinct pair of funding source and classification code, holding the
    ''' sums of every tx row in that pair. An empty tx gives an empty list. Eleven amounts are
    ''' summed as Double and rounded to 2 places only after summing; the execution degree is the
    ''' average of the rows weighted by their corrected forecasts.
    ''' </summary>
    Public Function CreateTxLines_Receita_2015(Ano As Integer, tx As List(Of DTOTribunalContasReceita)) As List(Of XElement)

        '--Inicialização da lista a retornar--------------------------------
        Dim ReturnList As New List(Of XElement)

        '--Vamos agrupar primeiro por Fonte_Financ---------------------
        Dim FonteFinanciamento = tx.Distinct(Of String)(Function(x) x._FonteFinanc).ToList
        ' Outer loop over each distinct funding source. Every nested level rescans the whole of tx
        ' with Where, so the cost grows with sources times codes times rows.
        For ff = 0 To FonteFinanciamento.Count - 1

            '--Vamos agrupar depois por Codigo_Classif se estamos nessa FonteFinanciamento--------
            Dim ListCodigosClassif = tx.Where(Function(x) x._FonteFinanc = FonteFinanciamento(ff)).Distinct(Of String)(Function(x) x.Codigo_Classif).ToList
            ' Codes are collected only from rows of the current source, so a code that appears
            ' under two sources gives two separate registos.
            For CodigoClassif = 0 To ListCodigosClassif.Count - 1

                '--Agora fazemos o somatório dos valores de todas as linhas de tx que estão nesse agrupamento (Fonte_Financ e Codigo_Classif)
                Dim soma_Previsoes_Corrigidas As Double = 0
                Dim soma_ReceitasPCobrar_InicioAno As Double = 0
                Dim soma_Receitas_Liquidadas As Double = 0
                Dim soma_Liquidacoes_Anuladas As Double = 0
                Dim soma_Receita_DoAno As Double = 0
                Dim soma_Receita_AnosAnteriores As Double = 0
                Dim soma_Receita_Total As Double = 0
                Dim soma_Reembolsos_Emitidos As Double = 0
                Dim soma_Reembolsos_Pagos As Double = 0
                Dim soma_Receita_CobradaLiquidada As Double = 0
                Dim soma_ReceitaPCobrar_FimAno As Double = 0
                ' Holds the sum of Grau_Execucao weighted by Previsoes_Corrigidas, not a plain
                ' sum; it becomes a weighted average after the loop.
                Dim soma_Grau_Execucao As Double = 0
                ' Only rows that match both the current source and the current code are
                ' accumulated; And evaluates both comparisons for each row.
                For Each itemLinha In tx.Where(Function(x) x._FonteFinanc = FonteFinanciamento(ff) And x.Codigo_Classif = ListCodigosClassif(CodigoClassif))
                    soma_Previsoes_Corrigidas += itemLinha.Previsoes_Corrigidas
                    soma_ReceitasPCobrar_InicioAno += itemLinha.ReceitasPCobrar_InicioAno
                    soma_Receitas_Liquidadas += itemLinha.Receitas_Liquidadas
                    soma_Liquidacoes_Anuladas += itemLinha.Liquidacoes_Anuladas
                    soma_Receita_DoAno += itemLinha.Receita_DoAno
                    soma_Receita_AnosAnteriores += itemLinha.Receita_AnosAnteriores
                    soma_Receita_Total += itemLinha.Receita_Total
                    soma_Reembolsos_Emitidos += itemLinha.Reembolsos_Emitidos
                    soma_Reembolsos_Pagos += itemLinha.Reembolsos_Pagos
                    soma_Receita_CobradaLiquidada += itemLinha.Receita_CobradaLiquidada
                    soma_ReceitaPCobrar_FimAno += itemLinha.ReceitaPCobrar_FimAno
                    ' A row with zero corrected forecast adds nothing here, so its execution
                    ' degree is ignored in the average.
                    soma_Grau_Execucao += itemLinha.Grau_Execucao * itemLinha.Previsoes_Corrigidas
                Next
                ' Example: rows (forecast 100, degree 50) and (forecast 300, degree 90) give (5000
                ' + 27000) / 400 = 80. If the forecasts sum to zero, the degree is written as 0 to
                ' avoid division by zero.
                soma_Grau_Execucao = If(soma_Previsoes_Corrigidas <> 0, soma_Grau_Execucao / soma_Previsoes_Corrigidas, 0)

                '--Agora que temos os dados todos, vamos colocá-los no XELement--------------------------------
                ReturnList.Add(
                        <registo>
                            <c1002485><%= FonteFinanciamento(ff) %></c1002485>
                            <c1473>
                                <%= If(Ano >= 2016, GetClassifParaXML(ListCodigosClassif(CodigoClassif), True), ListCodigosClassif(CodigoClassif)) %>
                            </c1473>
                            <c1475><%= Replace(ColocaZerosNasCasasDecimais(Arredonda(soma_Previsoes_Corrigidas, 2)), ",", ".") %></c1475>
                            <c1477><%= Replace(ColocaZerosNasCasasDecimais(Arredonda(soma_ReceitasPCobrar_InicioAno, 2)), ",", ".") %></c1477>
                            <c1478><%= Replace(ColocaZerosNasCasasDecimais(Arredonda(soma_Receitas_Liquidadas, 2)), ",", ".") %></c1478>
                            <c1479><%= Replace(ColocaZerosNasCasasDecimais(Arredonda(soma_Liquidacoes_Anuladas, 2)), ",", ".") %></c1479>
                            <c1000447><%= Replace(ColocaZerosNasCasasDecimais(Arredonda(soma_Receita_DoAno, 2)), ",", ".") %></c1000447>
                            <c1000448><%= Replace(ColocaZerosNasCasasDecimais(Arredonda(soma_Receita_AnosAnteriores, 2)), ",", ".") %></c1000448>
                            <c1000449><%= Replace(ColocaZerosNasCasasDecimais(Arredonda(soma_Receita_Total, 2)), ",", ".") %></c1000449>
                            <c1481><%= Replace(ColocaZerosNasCasasDecimais(Arredonda(soma_Reembolsos_Emitidos, 2)), ",", ".") %></c1481>
                            <c1482><%= Replace(ColocaZerosNasCasasDecimais(Arredonda(soma_Reembolsos_Pagos, 2)), ",", ".") %></c1482>
                            <c1000444><%= Replace(ColocaZerosNasCasasDecimais(Arredonda(soma_Receita_CobradaLiquidada, 2)), ",", ".") %></c1000444>
                            <c1000445><%= Replace(ColocaZerosNasCasasDecimais(Arredonda(soma_ReceitaPCobrar_FimAno, 2)), ",", ".") %></c1000445>
                            <c1000446><%= Replace(ColocaZerosNasCasasDecimais(Arredonda(soma_Grau_Execucao, 2)), ",", ".") %></c1000446>
                        </registo>)


            Next
        Next


        ' Holds one registo per source/code pair, or is empty when tx is empty.
        Return ReturnList

    End Function
#End Region


#Region "XML Reconciliação"
    ''' <summary>
    ''' Writes the reconciliation XML to CaminhoFicheiro, validates that file against CaminhoXSD and
    ''' returns the validation errors as one string. The string is empty when ListaErros stays
    ''' empty.
    ''' </summary>
    Public Function CreateXML_Reconciliacao(L As List(Of DTOTribunalContasRecBancaria), CaminhoFicheiro As String, CaminhoXSD As String) As String

        ' These two instance fields are set before writing and validating. The opening/closing
        ' function sets the same fields, so each call overwrites what the previous call left.
        CaminhoFicheiroXML = CaminhoFicheiro
        NumeroLinhasParaErrosXML = 10

        '--Criar o XML (NOTA: Com acentos, tem que ser gravado com XDocument.ToString())------------------
        Dim d = New XDocument(New XDeclaration("1.0", "UTF-8", Nothing))

        ' The registos are nested inside the single s271000127 section under the m1000148 root.
        d.Add(
                <m1000148 xmlns="http://tempuri.org/XMLSchema.xsd" xmlns:xs="http://www.w3.org/2001/XMLSchema">
                    <s271000127>
                        <%= CreateTxLines_Reconciliacao(L) %>
                    </s271000127>
                </m1000148>
                )


        ' XDocument.ToString() omits the declaration, so it is prepended by hand. The registo
        ' elements are built outside the root's default namespace, so ToString writes xmlns="" on
        ' them. Removing that text lets them take the root's namespace when the file is read back.
        Dim content As String = "<?xml version=""1.0"" encoding=""UTF-8""?>" & vbNewLine & d.ToString().Replace(" xmlns="""">", ">")

        ' WriteAllText replaces any existing file at the path and writes UTF-8 text, which matches
        ' the declared encoding.
        IO.File.WriteAllText(CaminhoFicheiro, content)


        '--Validar XML contra XSD-------------------------------------------
        ListaErros.Clear()
        ' Both lists are cleared together because the loop below reads them by the same index;
        ' otherwise errors from an earlier call would be reported again.
        ListaErrosComXml.Clear()
        ' Validation reads the file on disk, so it checks the text after the xmlns replacement,
        ' not the in-memory XDocument.
        ValidaXSD_SemGlobalTypes(CaminhoFicheiro, CaminhoXSD)

        ' Reader is a member of the class and is closed here once validation has returned.
        Reader.Close()

        Dim msg = ""
        ' ListaErrosComXml is indexed with the same i, so it must have at least as many entries as
        ' ListaErros.
        For i = 0 To ListaErros.Count - 1
            msg &= " » ERRO : " & ListaErros(i) & vbNewLine & ListaErrosComXml(i) & vbNewLine + vbNewLine
        Next

        Return msg

    End Function

    ''' <summary>
    ''' Produces one registo per DTO, in list order. Amounts are formatted as stored in the DTO,
    ''' without the Arredonda rounding used for revenue lines. An empty tx gives an empty list.
    ''' </summary>
    Public Function CreateTxLines_Reconciliacao(tx As List(Of DTOTribunalContasRecBancaria)) As List(Of XElement)

        '--Inicialização da lista a retornar--------------------------------
        Dim ReturnList As New List(Of XElement)

        tx.ForEach(Sub(w)
                       ReturnList.Add(<registo>
                                          <c2035>
                                              <%= w.Conta_Identificacao_Bancaria %>
                                          </c2035>
                                          <c1366>
                                              <%= w.Numero_Identificacao_Bancaria %>
                                          </c1366>
                                          <c1000432>
                                              <%= Replace(ColocaZerosNasCasasDecimais(w.Saldo_Inicio_Ano), ",", ".") %>
                                          </c1000432>
                                          <c1500>
                                              <%= Replace(ColocaZerosNasCasasDecimais(w.Recebimentos), ",", ".") %>
                                          </c1500>
                                          <c1501>
                                              <%= Replace(ColocaZerosNasCasasDecimais(w.Pagamentos), ",", ".") %>
                                          </c1501>
                                          <c1000433>
                                              <%= Replace(ColocaZerosNasCasasDecimais(w.Saldo_Final_Periodo), ",", ".") %>
                                          </c1000433>
                                      </registo>)
                   End Sub)

        Return ReturnList

    End Function
#End Region


#Region "XML Abertura e Encerramento"
    ''' <summary>
    ''' Follows the same write-then-validate sequence as the reconciliation, but the section
    ''' elements go directly under the m1000139 root with no wrapping section.
    ''' </summary>
    Public Function CreateXML_AberturaEncerramento(L As List(Of DTOTribunalContasAberturaEncerr), CaminhoFicheiro As String, CaminhoXSD As String) As String


        ' This overwrites the same shared fields that the reconciliation export sets.
        CaminhoFicheiroXML = CaminhoFicheiro
        NumeroLinhasParaErrosXML = 10

        '--Criar o XML (NOTA: Com acentos, tem que ser gravado com XDocument.ToString())------------------
        Dim d = New XDocument(New XDeclaration("1.0", "UTF-8", Nothing))

        d.Add(
                <m1000139 xmlns="http://tempuri.org/XMLSchema.xsd" xmlns:xs="http://www.w3.org/2001/XMLSchema">
                    <%= CreateTxLines_AberturaEncerramento(L) %>
                </m1000139>
                )


        ' This strips the same empty namespace declarations, for the same reason as in the
        ' reconciliation document.
        Dim content As String = "<?xml version=""1.0"" encoding=""UTF-8""?>" & vbNewLine & d.ToString().Replace(" xmlns="""">", ">")

        IO.File.WriteAllText(CaminhoFicheiro, content)


        '--Validar XML contra XSD-------------------------------------------
        ListaErros.Clear()
        ' Both error lists are cleared together so this call reports only its own validation
        ' errors.
        ListaErrosComXml.Clear()
        ValidaXSD_SemGlobalTypes(CaminhoFicheiro, CaminhoXSD)

        Reader.Close()

        Dim msg = ""
        ' Each error is paired with the ListaErrosComXml entry at the same index.
        For i = 0 To ListaErros.Count - 1
            msg &= " » ERRO : " & ListaErros(i) & vbNewLine & ListaErrosComXml(i) & vbNewLine + vbNewLine
        Next

        Return msg

    End Function
    ''' <summary>
    ''' Returns six sections in a fixed order: opening cash, opening deposits, the s271000138
    ''' placeholder, closing cash, closing deposits and the s271000141 placeholder. Cash is summed
    ''' over all rows. For example, _AberturaCofre values of 10.5 and 4.25 give 14.75 before
    ''' Arredonda.
    ''' </summary>
    Public Function CreateTxLines_AberturaEncerramento(tx As List(Of DTOTribunalContasAberturaEncerr)) As List(Of XElement)

        '--Inicialização da lista a retornar--------------------------------
        Dim NodesList As New List(Of XElement)

        '--SOMA-
        Dim Abertura_Numerario = UtilService.Arredonda(tx.Sum(Function(x) x._AberturaCofre), 2)

        'XELEMENT CABEÇALHO--
        Dim AberturaNum = <s271000136>
                              <c1000443>
                                  <%= Replace(ColocaZerosNasCasasDecimais(Abertura_Numerario), ",", ".") %>
                              </c1000443>
                          </s271000136>
        ' The opening cash section must be added before the opening deposit sections, because this
        ' list order becomes the element order under m1000139.
        NodesList.Add(AberturaNum)

        '--CALL SUBROUTINE PARA AS LINHAS DO BANCO (TRUE CASO SEJA AS DO ABERTURA FALSE SENAO)-------
        NodesList.AddRange(CreateTxLines_AberturaEncerramento_DadosBanco(True, tx))

        '--SOMA-
        Dim Encerramento_Numerario = UtilService.Arredonda(tx.Sum(Function(x) x._EncerramentoCofre), 2)

        'XELEMENT CABEÇALHO--
        Dim EncerraNum = <s271000139>
                             <c1000443>
                                 <%= Replace(ColocaZerosNasCasasDecimais(Encerramento_Numerario), ",", ".") %>
                             </c1000443>
                         </s271000139>
        ' The closing cash section comes after every opening section and before the closing
        ' deposits.
        NodesList.Add(EncerraNum)


        '--CALL SUBROUTINE PARA AS LINHAS DO BANCO (TRUE CASO SEJA AS DO ABERTURA FALSE SENAO)-------
        NodesList.AddRange(CreateTxLines_AberturaEncerramento_DadosBanco(False, tx))


        '--Return-------------------------------
        Return NodesList

    End Function

    '--Abertura---> s271000137
    '--Encerramento---> s271000140
    Private Function CreateTxLines_AberturaEncerramento_DadosBanco(Abertura As Boolean, tx As List(Of DTOTribunalContasAberturaEncerr)) As List(Of XElement)

        '--Inicializar lista a retornar (sempre List<XElement> nesta parte)-------------------------
        Dim NodesList As New List(Of XElement)
        ' Both lists are created anew on each call, so the opening and closing calls never share
        ' registos.
        Dim RegistoNodes As New List(Of XElement)

        ' This one variable is reused for every registo and section element built below.
        Dim RegistoElmenent As XElement

        ' True builds the opening sections from the _Abertura fields; False builds the closing
        ' sections from the _Encerramento fields.
        If Abertura Then

            '--Sempre List<XElement> nesta parte-----------------------------------
            For Each TX_Line In tx.Where(Function(x) x._AberturaDeposito <> 0)
                ' Only rows with a non-zero opening deposit produce a registo. Rows that carry
                ' only cash are skipped here.
                RegistoElmenent = <registo>
                                      <c2035><%= TX_Line._AberturaNomeBanco %></c2035>
                                      <c2036><%= TX_Line._AberturaNIBBanco %></c2036>
                                      <c1000442><%= Replace(ColocaZerosNasCasasDecimais(TX_Line._AberturaDeposito), ",", ".") %></c1000442>
                                  </registo>
                '--Método 3 (Dentro do For Each mudas UMA LINHA do RegistoNodes)--
                RegistoNodes.Add(RegistoElmenent)

            Next

            '--REGRA TRIBUNAL---
            If RegistoNodes.Count = 0 Then
                ' When no row has a non-zero deposit, a single registo with empty bank fields and
                ' 0.00 is added, so s271000137 always contains at least one registo.
                RegistoElmenent = <registo>
                                      <c2035></c2035>
                                      <c2036></c2036>
                                      <c1000442>0.00</c1000442>
                                  </registo>
                '--Método 3 (Dentro do For Each mudas UMA LINHA do RegistoNodes)--
                RegistoNodes.Add(RegistoElmenent)
            End If

            ' All registos collected above are placed in this one section.
            RegistoElmenent = <s271000137>
                                  <%= RegistoNodes %>
                              </s271000137>
            NodesList.Add(RegistoElmenent)

            ' This section is added on every call with fixed content; none of its values come from
            ' tx.
            RegistoElmenent = <s271000138>
                                  <registo>
                                      <c2036></c2036>
                                      <c1000442>0</c1000442>
                                  </registo>
                              </s271000138>
            NodesList.Add(RegistoElmenent)

        Else

            '--Sempre List<XElement> nesta parte-----------------------------------
            For Each TX_Line In tx.Where(Function(x) x._EncerramentoDeposito <> 0)
                ' Only rows with a non-zero closing deposit produce a registo, using the closing
                ' bank name and NIB.
                RegistoElmenent = <registo>
                                      <c2035><%= TX_Line._EncerramentoNomeBanco %></c2035>
                                      <c2036><%= TX_Line._EncerramentoNIBBanco %></c2036>
                                      <c1000442><%= Replace(ColocaZerosNasCasasDecimais(TX_Line._EncerramentoDeposito), ",", ".") %></c1000442>
                                  </registo>
                '--Método 3 (Dentro do For Each mudas UMA LINHA do RegistoNodes)--
                RegistoNodes.Add(RegistoElmenent)

            Next

            '--REGRA TRIBUNAL---
            If RegistoNodes.Count = 0 Then
                ' As for the opening branch, a lone registo with 0.00 stands in when no closing
                ' deposit is non-zero.
                RegistoElmenent = <registo>
                                      <c2035></c2035>
                                      <c2036></c2036>
                                      <c1000442>0.00</c1000442>
                                  </registo>
                '--Método 3 (Dentro do For Each mudas UMA LINHA do RegistoNodes)--
                RegistoNodes.Add(RegistoElmenent)
            End If

            ' The closing deposits go into s271000140, which mirrors s271000137 in the opening
            ' branch.
            RegistoElmenent = <s271000140>
                                  <%= RegistoNodes %>
                              </s271000140>
            NodesList.Add(RegistoElmenent)

            ' This is a fixed placeholder like s271000138 and does not depend on tx.
            RegistoElmenent = <s271000141>
                                  <registo>
                                      <c2036></c2036>
                                      <c1000442>0</c1000442>
                                  </registo>
                              </s271000141>
            NodesList.Add(RegistoElmenent)

        End If

        '--Retornar a lista de XElements--
        Return NodesList

    End Function

#End Region

End Class
End Namespace
