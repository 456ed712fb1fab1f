Imports ContabilidadeDAL.DALDTOs
Imports System.Xml
Imports System.IO

Namespace DAL
Partial Public Class TribunalContasService



#Region "XML RECEBIMENTO"

    ''' <summary>
    ''' Each l.Add appends one section, and the order of the calls is the element order in the file
    ''' that the schema check sees.
    ''' </summary>
    Function CreateTxLines_Recebimento_2015(ByVal tx As List(Of DTOTribunalContasRecebPagam)) As List(Of XElement)


        Dim l As New List(Of XElement)

        Dim registoitem As New List(Of XElement)


        'Nota para o filtro no Where : Todos os Códigos aparecem como Exemplo:
        '   Mas o exemplo associado só existe um (o Modelo 4 –Secções) para verificação da Classificação Económica pela Fonte Financiamento"

        'ITEM 1

        'Exemplo do item 1
        'Classificação Económica
        'Identificação fonte financiamento / Transferências
        'Identificação fonte financiamento / Ativos financeiros
        'Identificação fonte financiamento / Passivos financeiros
        'Identificação fonte financiamento / Outras receitas de capital
        'Identificação fonte financiamento / Reposições não abatidas nos pagamentos
        Dim itens1 = New XElement("s271000465")
        For Each z In From x In tx Where x._CodigoRegistoPai = "s271000465"
            Dim reg As XElement = <registo></registo>
            reg.Add(New XElement("c1002485", z._FonteFinanc))
            ' The replace turns a comma decimal separator into the dot the XML number format
            ' needs, so 12,50 is written as 12.50.
            reg.Add(New XElement("c1002487", Replace(UtilXml.ColocaZerosNasCasasDecimais(z._ValorMovimento), ",", ".")))
            registoitem.Add(reg)

        Next

        itens1.Add(registoitem)
        l.Add(itens1)
        ' XElement.Add attaches the listed elements to itens1, and clearing the list does not
        ' detach them. The clear is needed because the list is reused for item 2. Without it, item
        ' 2 would also get copies of item 1's registos.
        registoitem.Clear()

        'Exemplo do item 2
        'Classificação Económica
        'Identificação fonte financiamento / Transferências
        'Identificação fonte financiamento / Ativos financeiros
        'Identificação fonte financiamento / Passivos financeiros
        'Identificação fonte financiamento / Outras receitas de capital
        'Identificação fonte financiamento / Reposições não abatidas nos pagamentos
        Dim itens2 = New XElement("s271000473")
        For Each z In From x In tx Where x._CodigoRegistoPai = "s271000473"
            Dim reg As XElement = <registo></registo>
            reg.Add(New XElement("c1002485", z._FonteFinanc))
            reg.Add(New XElement("c1002487", Replace(UtilXml.ColocaZerosNasCasasDecimais(z._ValorMovimento), ",", ".")))
            registoitem.Add(reg)

        Next

        itens2.Add(registoitem)
        l.Add(itens2)

        'c88
        Dim valoritem3 = (From z In tx _
                      Where z._CodigoRegistoPai = "s271000420" _
                      And z._CodigoRegisto = "c88" Select z._ValorMovimento).FirstOrDefault()

        'c174
        Dim valoritem4 = (From z In tx _
                      Where z._CodigoRegistoPai = "s271000420" _
                      And z._CodigoRegisto = "c174" Select z._ValorMovimento).FirstOrDefault()

        'c175
        Dim valoritem5 = (From z In tx _
                      Where z._CodigoRegistoPai = "s271000420" _
                      And z._CodigoRegisto = "c175" Select z._ValorMovimento).FirstOrDefault()

        'c176
        Dim valoritem6 = (From z In tx _
                      Where z._CodigoRegistoPai = "s271000420" _
                      And z._CodigoRegisto = "c176" Select z._ValorMovimento).FirstOrDefault()


        'Linhas Item 1
        Dim s271000420 = New XElement("s271000420",
                                      New XElement("c88", Replace(UtilXml.ColocaZerosNasCasasDecimais(valoritem3), ",", ".")),
                                      New XElement("c174", Replace(UtilXml.ColocaZerosNasCasasDecimais(valoritem4), ",", ".")),
                                      New XElement("c175", Replace(UtilXml.ColocaZerosNasCasasDecimais(valoritem5), ",", ".")),
                                      New XElement("c176", Replace(UtilXml.ColocaZerosNasCasasDecimais(valoritem6), ",", "."))
                                    )
        l.Add(s271000420)

        'Linhas Item 2
        Dim s271000421 = New XElement("s271000421")
        ' This is a fresh list because registoitem still holds item 2's registos.
        Dim registos As New List(Of XElement)


        'Exemplo do item 4
        'Classificação Económica
        'Identificação fonte financiamento / Fornecimentos e serviços externos
        'Identificação fonte financiamento / Outras despesas correntes
        'Identificação fonte financiamento / Subsídios
        'Identificação fonte financiamento / Aquisição de bens de capital
        'Identificação fonte financiamento / Ativos financeiros
        'Identificação fonte financiamento / Passivos financeiros
        'Identificação fonte financiamento / Outras despesas de capital


        For Each z In From x In tx Where x._CodigoRegistoPai = "s271000421"




            Dim reg As XElement = <registo></registo>

            reg.Add(New XElement("c1002485", z._FonteFinanc))

            ' Only the registos of s271000421 carry an economic classification, and their value
            ' goes in c1002486 rather than c1002487.
            reg.Add(New XElement("c1473", z._ClassificacaoEconomica))

            reg.Add(New XElement("c1002486", Replace(UtilXml.ColocaZerosNasCasasDecimais(z._ValorMovimento), ",", ".")))
            registos.Add(reg)

        Next

        s271000421.Add(registos)
        l.Add(s271000421)


        'ITEM 4

        Dim c2042c1c2 = (From d In tx _
                         Where d._CodigoRegistoPai = "s271000422" _
                         And d._CodigoRegisto = "c2042" Select d._ValorMovimento).FirstOrDefault()


        'Linhas Item 4
        Dim s271000422 = New XElement("s271000422",
            New XElement("c2042", Replace(UtilXml.ColocaZerosNasCasasDecimais(c2042c1c2), ",", "."))
        )
        l.Add(s271000422)


        'ITEM 5
        Dim c91 = (From d In tx _
                         Where d._CodigoRegistoPai = "s271000423" _
                         And d._CodigoRegisto = "c91" Select d._ValorMovimento).FirstOrDefault()

        Dim c92 = (From d In tx _
                         Where d._CodigoRegistoPai = "s271000423" _
                         And d._CodigoRegisto = "c92" Select d._ValorMovimento).FirstOrDefault()


        'Linhas Item 5
        Dim s271000423 = New XElement("s271000423",
            New XElement("c91", Replace(UtilXml.ColocaZerosNasCasasDecimais(c91), ",", ".")),
            New XElement("c92", Replace(UtilXml.ColocaZerosNasCasasDecimais(c92), ",", "."))
        )

        l.Add(s271000423)


        'ITEM 5
        Dim c9111 = (From d In tx _
                         Where d._CodigoRegistoPai = "s271000424" _
                         And d._CodigoRegisto = "c91" Select d._ValorMovimento).FirstOrDefault()

        Dim c9211 = (From d In tx _
                         Where d._CodigoRegistoPai = "s271000424" _
                         And d._CodigoRegisto = "c92" Select d._ValorMovimento).FirstOrDefault()

        'Linhas Item 5
        Dim s271000424 = New XElement("s271000424",
            New XElement("c91", Replace(UtilXml.ColocaZerosNasCasasDecimais(c9111), ",", ".")),
            New XElement("c92", Replace(UtilXml.ColocaZerosNasCasasDecimais(c9211), ",", "."))
        )

        l.Add(s271000424)

        'ITEM 6


        'Exemplo item 6

        'Estrutura dinâmica de linhas de subclasses
        'Classificação Económica
        'Identificação fonte financiamento / Ativos financeiros
        'Identificação fonte financiamento / Passivos financeiros
        Dim s271000425 = New XElement("s271000425",
                New XElement("c1000128", Replace(UtilXml.ColocaZerosNasCasasDecimais((From d In tx _
                                                                               Where d._CodigoRegistoPai = "s271000425" _
                                                                           And d._CodigoRegisto = "c1000128" Select d._ValorMovimento).FirstOrDefault()), ",", ".")),
                New XElement("c1000130", Replace(UtilXml.ColocaZerosNasCasasDecimais((From d In tx _
                                                                               Where d._CodigoRegistoPai = "s271000425" _
                                                                           And d._CodigoRegisto = "c1000130" Select d._ValorMovimento).FirstOrDefault()), ",", "."))
                )
        l.Add(s271000425)
        Return l


    End Function
#End Region


#Region "XML PAGAMENTO"

    Public Function CreateXML_Pagamento(ByVal L As List(Of DTOTribunalContasRecebPagam), ByVal CaminhoFicheiro As String, ByVal CaminhoXSD As String, ByVal Ano As Integer) As String
        CaminhoFicheiroXML = CaminhoFicheiro
        NumeroLinhasParaErrosXML = 10

        Dim xmlTexto As String = ""
        Dim Erros As String

        ' Years before 2014 use model m3106. 2014 and every later year use m1000321 with the 2015
        ' layout.
        Select Case Ano
            Case Is < 2014
                Dim doc = <?xml version="1.0" encoding="UTF-8"?>
                          <m3106 xmlns="http://tempuri.org/XMLSchema.xsd" xmlns:xs="http://www.w3.org/2001/XMLSchema"><%= CreateTxLines_Pagamento(L) %></m3106>
                ' XDocument.ToString drops the declaration, so it is written back by hand.
                ' Children built with New XElement have no namespace, so inside the
                ' default-namespaced root they print with xmlns=""; this strips that text so they
                ' read as part of the root's namespace. It only matches where xmlns="" sits right
                ' before the closing ">" or the self-closing " />".
                xmlTexto = "<?xml version=""1.0"" encoding=""UTF-8""?>" & vbCrLf & Replace(Replace(doc.ToString(), " xmlns="""">", ">"), " xmlns="""" />", " />")
            Case Else
                Dim doc2015 = <?xml version="1.0" encoding="UTF-8"?>
                              <m1000321 xmlns="http://tempuri.org/XMLSchema.xsd" xmlns:xs="http://www.w3.org/2001/XMLSchema"><%= CreateTxLines_Pagamento_2015(L) %></m1000321>
                xmlTexto = "<?xml version=""1.0"" encoding=""UTF-8""?>" & vbCrLf & Replace(Replace(doc2015.ToString(), " xmlns="""">", ">"), " xmlns="""" />", " />")
        End Select

        ' The file must be written before validation, because validation reads it from this path.
        ' WriteAllText writes UTF-8, which matches the declaration.
        File.WriteAllText(CaminhoFicheiro, xmlTexto)

        ' The lists are emptied so errors from a previous call are not reported again. The two
        ' lists are filled in parallel and read by the same index below.
        ListaErros.Clear()
        ListaErrosComXml.Clear()

        ValidaXSD_SemGlobalTypes(CaminhoFicheiro, CaminhoXSD)

        Reader.Close()

        Erros = ""
        For i As Integer = 0 To ListaErros.Count - 1
            ' Each error is followed by its matching XML context line and a blank line.
            Erros = Erros & " » ERRO : " & ListaErros(i) & vbCrLf & ListaErrosComXml(i) & vbCrLf & vbCrLf
        Next

        ' An empty string means the file passed validation with no errors.
        Return Erros
    End Function

#End Region


End Class
End Namespace
