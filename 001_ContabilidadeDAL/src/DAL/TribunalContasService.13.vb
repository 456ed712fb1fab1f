' Builds the XML sections of a payment report from a flat list of DTO rows, each tagged with a
' parent section code and a field code. Every s4244 row becomes its own registo element. Sections
' s4245 to s4248 and s271000016 each take single values looked up by section and field code.
' Section s271000012 is filled with literal zeros. Amounts pass through
' UtilXml.ColocaZerosNasCasasDecimais and then have commas turned into dots. The sections come
' back as a list of XElement in a fixed order, and the caller decides where to place them.
Imports SubSonic
Imports TribunalContasModels
Imports ContabilidadeModels
Imports ContabilidadeDAL.DALDTOs

Imports System.Xml.Schema
Imports System.Xml.Linq
Imports ContabilidadeDAL.DAL

Namespace DAL
Partial Public Class TribunalContasService


    ''' <summary>
    ''' Reads tx without changing it and returns seven top-level elements in a fixed order. With an
    ''' empty tx, s4244 has no children, and every looked-up amount is the default value of
    ''' _ValorMovimento's type, which is zero for a numeric type.
    ''' </summary>
    Function CreateTxLines_Pagamento(tx As List(Of DTOTribunalContasRecebPagam)) As List(Of XElement)

        ' Holds the top-level section elements in output order. The order of the Add calls below
        ' is the order in the output.
        Dim lx As New List(Of XElement)
        Dim line As XElement
        Dim subElement As XElement
        ' Collects only the registo children of s4244; the other sections build their children
        ' directly.
        Dim ListaRegistos As New List(Of XElement)

        'registo.s4244
        'classificaçãoEconomicaPorTipo    AG    N(6)        A classificação económica atribuível ao movimento orçamental.

        'Natureza do movimento

        '    c1637    Sim    Crédito inicial    N(15,2)    Montante inicial do crédito orçamental.
        '    c1638    Sim    Crédito corrigido  N(15,2)    Montante corrigido do crédito orçamental.
        '    c1639    Sim    Crédito utilizado  N(15,2)    O montante do crédito utilizado no âmbito da execução orçamental.
        '    c1640    Sim    Crédito por utilizar N(15,2)   O montante do crédito ainda não utilizado no âmbito da execução orçamental.

        For Each item In tx.Where(Function(x) x._CodigoRegistoPai = "s4244")

            ' Each row fills exactly one of the four amounts and leaves the other three at zero.
            ' For example, a row with code c1638 and value 150.5 gives c1637 0, c1638 150.5, c1639
            ' 0 and c1640 0. Two rows with the same classification therefore give two separate
            ' registo elements and are not merged.
            Dim _ClassificacaoEconomica As String = item._ClassificacaoEconomica
            Dim _CreditoInicial As Double = 0.00
            Dim _CreditoCorregido As Double = 0.00
            Dim _CreditoUtilizado As Double = 0.00
            Dim _CreditoPorUtilizar As Double = 0.00

            ' A row whose code is none of the four still produces a registo, with all four amounts
            ' zero.
            Select Case item._CodigoRegisto
                Case "c1637"
                    _CreditoInicial = item._ValorMovimento
                Case "c1638"
                    _CreditoCorregido = item._ValorMovimento
                Case "c1639"
                    _CreditoUtilizado = item._ValorMovimento
                Case "c1640"
                    _CreditoPorUtilizar = item._ValorMovimento
            End Select

            Dim subElementR As XElement

            ' Each pass creates a new element, so reusing the variable does not overwrite registos
            ' already added to the list.
            line = New XElement(XName.Get("registo"))

            ' The classification is written under c1484, whatever the row's own _CodigoRegisto is.
            subElementR = New XElement(XName.Get("c1484"))
            subElementR.Add(_ClassificacaoEconomica)
            line.Add(subElementR)

            subElementR = New XElement(XName.Get("c1637"))
            ' The comma-to-dot replacement keeps a dot as the decimal separator even when the
            ' formatted text uses a comma. For example, "1234,50" becomes "1234.50".
            subElementR.Add(Replace(UtilXml.ColocaZerosNasCasasDecimais(_CreditoInicial), ",", "."))
            line.Add(subElementR)

            subElementR = New XElement(XName.Get("c1638"))
            subElementR.Add(Replace(UtilXml.ColocaZerosNasCasasDecimais(_CreditoCorregido), ",", "."))
            line.Add(subElementR)

            subElementR = New XElement(XName.Get("c1639"))
            subElementR.Add(Replace(UtilXml.ColocaZerosNasCasasDecimais(_CreditoUtilizado), ",", "."))
            line.Add(subElementR)

            subElementR = New XElement(XName.Get("c1640"))
            subElementR.Add(Replace(UtilXml.ColocaZerosNasCasasDecimais(_CreditoPorUtilizar), ",", "."))
            line.Add(subElementR)

            ListaRegistos.Add(line)

        Next

        ' s4244 is emitted even when no row matched, and then it is an empty element.
        line = New XElement(XName.Get("s4244"))
        line.Add(ListaRegistos)
        lx.Add(line)

        ' Only the first row matching both codes is used, and any later duplicates are ignored. If
        ' no row matches, the element still appears and holds the formatted default value.
        Dim A_001 = tx.Where(Function(x) x._CodigoRegistoPai = "s4245" And x._CodigoRegisto = "c2054").Select(Function(x) x._ValorMovimento).FirstOrDefault()
        line = New XElement(XName.Get("s4245"))
        subElement = New XElement(XName.Get("c2054"))
        subElement.Add(Replace(UtilXml.ColocaZerosNasCasasDecimais(A_001), ",", "."))
        line.Add(subElement)
        lx.Add(line)

        ' The field codes c91 and c92 occur under both s4246 and s4247, so the parent-code filter
        ' is what keeps the two sections' values apart.
        Dim B_002 = tx.Where(Function(x) x._CodigoRegistoPai = "s4246" And x._CodigoRegisto = "c91").Select(Function(x) x._ValorMovimento).FirstOrDefault()
        Dim B_003 = tx.Where(Function(x) x._CodigoRegistoPai = "s4246" And x._CodigoRegisto = "c92").Select(Function(x) x._ValorMovimento).FirstOrDefault()
        line = New XElement(XName.Get("s4246"))
        subElement = New XElement(XName.Get("c91"))
        subElement.Add(Replace(UtilXml.ColocaZerosNasCasasDecimais(B_002), ",", "."))
        line.Add(subElement)
        subElement = New XElement(XName.Get("c92"))
        subElement.Add(Replace(UtilXml.ColocaZerosNasCasasDecimais(B_003), ",", "."))
        line.Add(subElement)
        lx.Add(line)

        Dim B_004 = tx.Where(Function(x) x._CodigoRegistoPai = "s4247" And x._CodigoRegisto = "c91").Select(Function(x) x._ValorMovimento).FirstOrDefault()
        Dim B_005 = tx.Where(Function(x) x._CodigoRegistoPai = "s4247" And x._CodigoRegisto = "c92").Select(Function(x) x._ValorMovimento).FirstOrDefault()
        line = New XElement(XName.Get("s4247"))
        subElement = New XElement(XName.Get("c91"))
        subElement.Add(Replace(UtilXml.ColocaZerosNasCasasDecimais(B_004), ",", "."))
        line.Add(subElement)
        subElement = New XElement(XName.Get("c92"))
        subElement.Add(Replace(UtilXml.ColocaZerosNasCasasDecimais(B_005), ",", "."))
        line.Add(subElement)
        lx.Add(line)

        ' Eight independent scans of tx are made. The order of the children in s4248 follows the
        ' Add calls below and not the order of the rows in tx.
        Dim C_006 = tx.Where(Function(x) x._CodigoRegistoPai = "s4248" And x._CodigoRegisto = "c2055").Select(Function(x) x._ValorMovimento).FirstOrDefault()
        Dim C_007 = tx.Where(Function(x) x._CodigoRegistoPai = "s4248" And x._CodigoRegisto = "c2040").Select(Function(x) x._ValorMovimento).FirstOrDefault()
        Dim C_008 = tx.Where(Function(x) x._CodigoRegistoPai = "s4248" And x._CodigoRegisto = "c86").Select(Function(x) x._ValorMovimento).FirstOrDefault()
        Dim C_009 = tx.Where(Function(x) x._CodigoRegistoPai = "s4248" And x._CodigoRegisto = "c87").Select(Function(x) x._ValorMovimento).FirstOrDefault()
        Dim C_010 = tx.Where(Function(x) x._CodigoRegistoPai = "s4248" And x._CodigoRegisto = "c88").Select(Function(x) x._ValorMovimento).FirstOrDefault()
        Dim C_011_01 = tx.Where(Function(x) x._CodigoRegistoPai = "s4248" And x._CodigoRegisto = "c174").Select(Function(x) x._ValorMovimento).FirstOrDefault()
        Dim C_011_02 = tx.Where(Function(x) x._CodigoRegistoPai = "s4248" And x._CodigoRegisto = "c175").Select(Function(x) x._ValorMovimento).FirstOrDefault()
        Dim C_011_03 = tx.Where(Function(x) x._CodigoRegistoPai = "s4248" And x._CodigoRegisto = "c176").Select(Function(x) x._ValorMovimento).FirstOrDefault()
        line = New XElement(XName.Get("s4248"))
        subElement = New XElement(XName.Get("c2055"))
        subElement.Add(Replace(UtilXml.ColocaZerosNasCasasDecimais(C_006), ",", "."))
        line.Add(subElement)
        subElement = New XElement(XName.Get("c2040"))
        subElement.Add(Replace(UtilXml.ColocaZerosNasCasasDecimais(C_007), ",", "."))
        line.Add(subElement)
        subElement = New XElement(XName.Get("c86"))
        subElement.Add(Replace(UtilXml.ColocaZerosNasCasasDecimais(C_008), ",", "."))
        line.Add(subElement)
        subElement = New XElement(XName.Get("c87"))
        subElement.Add(Replace(UtilXml.ColocaZerosNasCasasDecimais(C_009), ",", "."))
        line.Add(subElement)
        subElement = New XElement(XName.Get("c88"))
        subElement.Add(Replace(UtilXml.ColocaZerosNasCasasDecimais(C_010), ",", "."))
        line.Add(subElement)
        subElement = New XElement(XName.Get("c174"))
        subElement.Add(Replace(UtilXml.ColocaZerosNasCasasDecimais(C_011_01), ",", "."))
        line.Add(subElement)
        subElement = New XElement(XName.Get("c175"))
        subElement.Add(Replace(UtilXml.ColocaZerosNasCasasDecimais(C_011_02), ",", "."))
        line.Add(subElement)
        subElement = New XElement(XName.Get("c176"))
        subElement.Add(Replace(UtilXml.ColocaZerosNasCasasDecimais(C_011_03), ",", "."))
        line.Add(subElement)
        lx.Add(line)

        ' This section is not read from tx. Both children are always the literal text "0.00" and
        ' bypass the formatting helper.
        line = New XElement(XName.Get("s271000012"))

        subElement = New XElement(XName.Get("c1000126"))
        subElement.Add("0.00")
        line.Add(subElement)

        subElement = New XElement(XName.Get("c1000127"))
        subElement.Add("0.00")
        line.Add(subElement)

        lx.Add(line)

        ' Two values are read for s271000016 under the codes c1000129 and c1000131, using the same
        ' first-match-or-default lookup as the sections above.
        Dim IVA_ValorTributavel = tx.Where(Function(x) x._CodigoRegistoPai = "s271000016" And x._CodigoRegisto = "c1000129").Select(Function(x) x._ValorMovimento).FirstOrDefault()
        Dim IVA_ValorDedutivel = tx.Where(Function(x) x._CodigoRegistoPai = "s271000016" And x._CodigoRegisto = "c1000131").Select(Function(x) x._ValorMovimento).FirstOrDefault()
        line = New XElement(XName.Get("s271000016"))
        subElement = New XElement(XName.Get("c1000129"))
        subElement.Add(Replace(UtilXml.ColocaZerosNasCasasDecimais(IVA_ValorTributavel), ",", "."))
        line.Add(subElement)
        subElement = New XElement(XName.Get("c1000131"))
        subElement.Add(Replace(UtilXml.ColocaZerosNasCasasDecimais(IVA_ValorDedutivel), ",", "."))
        line.Add(subElement)
        lx.Add(line)

        'Retorna lista
        Return lx

    End Function

End Class
End Namespace
