' Builds the receipts part of a Tribunal de Contas XML submission from a flat list of movement
' rows, each tagged with a parent section code and a field code. The method groups those rows into
' one XElement per section in a fixed order. Single-valued sections are filled by looking up fixed
' codes. The s4230 section turns every row under it into its own record. Every numeric value goes
' through the same formatting step, which changes commas to dots, so the XML keeps one decimal
' notation.
Imports ContabilidadeDAL.DALExceptions
Imports ContabilidadeDAL.DALDTOs
Imports ContabilidadeDAL.DAL.DALDAO
Imports ContabilidadeDAL.DAL.DALEnumerados
Imports ContabilidadeDAL.UI
Imports IgefeLIB
Imports SubSonic
Imports TribunalContasModels
Imports System.Security.Cryptography
Imports System.IO.Compression
Imports GalmelioRecorrenteDAL
Imports Galmelio.PortalBaseModels
Imports GalmelioServices

Namespace DAL

    Partial Public Class TribunalContasService

        ''' <summary>
        ''' Returns the sections in a fixed order: s4229, s4230, s4231, s4232, s4233, then
        ''' s271000015. Each fixed code is looked up by parent and code. Only the first match is
        ''' used, so duplicate rows are ignored. A code that is absent reads as 0.
        ''' </summary>
        Public Function CreateTxLines_Recebimento(tx As List(Of DTOTribunalContasRecebPagam)) As List(Of XElement)
            ' Collects the section elements in the order they are created, and the caller gets
            ' them in that same order. With an empty input list, every fixed section is still
            ' emitted with zero-valued children, and s4230 comes out as an empty element.
            Dim rtr As List(Of XElement) = New List(Of XElement)
            'preencher campos de soma
            Dim c2041 As Double = tx.Where(Function(x) x._CodigoRegistoPai = "s4229" And x._CodigoRegisto = "c2041").Select(Function(x) x._ValorMovimento).FirstOrDefault()
            ' FirstOrDefault on a Double sequence yields 0 when nothing matches. A missing row
            ' therefore writes a zero field instead of leaving the element out.
            Dim c2040 As Double = tx.Where(Function(x) x._CodigoRegistoPai = "s4229" And x._CodigoRegisto = "c2040").Select(Function(x) x._ValorMovimento).FirstOrDefault()
            Dim c86 As Double = tx.Where(Function(x) x._CodigoRegistoPai = "s4229" And x._CodigoRegisto = "c86").Select(Function(x) x._ValorMovimento).FirstOrDefault()
            Dim c87 As Double = tx.Where(Function(x) x._CodigoRegistoPai = "s4229" And x._CodigoRegisto = "c87").Select(Function(x) x._ValorMovimento).FirstOrDefault()
            Dim c88 As Double = tx.Where(Function(x) x._CodigoRegistoPai = "s4229" And x._CodigoRegisto = "c88").Select(Function(x) x._ValorMovimento).FirstOrDefault()
            Dim c174 As Double = tx.Where(Function(x) x._CodigoRegistoPai = "s4229" And x._CodigoRegisto = "c174").Select(Function(x) x._ValorMovimento).FirstOrDefault()
            Dim c175 As Double = tx.Where(Function(x) x._CodigoRegistoPai = "s4229" And x._CodigoRegisto = "c175").Select(Function(x) x._ValorMovimento).FirstOrDefault()
            Dim c176 As Double = tx.Where(Function(x) x._CodigoRegistoPai = "s4229" And x._CodigoRegisto = "c176").Select(Function(x) x._ValorMovimento).FirstOrDefault()
            'criar 4229
            Dim l As XElement = New XElement("s4229")
            ' Replace runs on the formatted text, not on the Double. Under a culture that uses a
            ' comma as its decimal separator, it turns that comma into a dot.
            l.Add(New XElement("c2041", Replace(UtilXml.ColocaZerosNasCasasDecimais(c2041), ",", ".")))
            l.Add(New XElement("c2040", Replace(UtilXml.ColocaZerosNasCasasDecimais(c2040), ",", ".")))
            l.Add(New XElement("c86", Replace(UtilXml.ColocaZerosNasCasasDecimais(c86), ",", ".")))
            l.Add(New XElement("c87", Replace(UtilXml.ColocaZerosNasCasasDecimais(c87), ",", ".")))
            l.Add(New XElement("c88", Replace(UtilXml.ColocaZerosNasCasasDecimais(c88), ",", ".")))
            l.Add(New XElement("c174", Replace(UtilXml.ColocaZerosNasCasasDecimais(c174), ",", ".")))
            l.Add(New XElement("c175", Replace(UtilXml.ColocaZerosNasCasasDecimais(c175), ",", ".")))
            l.Add(New XElement("c176", Replace(UtilXml.ColocaZerosNasCasasDecimais(c176), ",", ".")))
            rtr.Add(l)

            ' Rows under s4230 are not summed or merged. Each matching row becomes its own
            ' registo, so two rows with the same economic classification give two records.
            Dim ls4230 As List(Of XElement) = New List(Of XElement)
            ' Only the parent code is filtered here. A row whose field code matches none of the
            ' four cases still produces a registo, with all four values at 0.
            For Each dt As DTOTribunalContasRecebPagam In tx.Where(Function(x) x._CodigoRegistoPai = "s4230")
                Dim cc1473 As String = dt._ClassificacaoEconomica
                Dim c89 As Double = 0
                Dim c90 As Double = 0
                Dim c178 As Double = 0
                Dim c1640 As Double = 0

                ' Exactly one of the four fields takes the row's value and the rest stay 0. For
                ' example, a row with code c90 and value 12.5 gives c89 = 0, c90 = 12.5, c178 = 0
                ' and c1640 = 0.
                Select Case dt._CodigoRegisto
                    Case "c89"
                        c89 = dt._ValorMovimento
                    Case "c90"
                        c90 = dt._ValorMovimento
                    Case "c178"
                        c178 = dt._ValorMovimento
                    Case "c1640"
                        c1640 = dt._ValorMovimento
                End Select

                ' The variable l is reused for each new element. Each loop pass assigns a fresh
                ' XElement before adding it, so earlier records in ls4230 are not changed.
                l = New XElement("registo")
                l.Add(New XElement("c1473", cc1473))
                l.Add(New XElement("c89", Replace(UtilXml.ColocaZerosNasCasasDecimais(c89), ",", ".")))
                l.Add(New XElement("c90", Replace(UtilXml.ColocaZerosNasCasasDecimais(c90), ",", ".")))
                l.Add(New XElement("c178", Replace(UtilXml.ColocaZerosNasCasasDecimais(c178), ",", ".")))
                l.Add(New XElement("c1640", Replace(UtilXml.ColocaZerosNasCasasDecimais(c1640), ",", ".")))
                ls4230.Add(l)
            Next
            'criar 4230
            l = New XElement("s4230")
            ' Adding a List(Of XElement) makes each registo a direct child of s4230, not a nested
            ' list wrapper.
            l.Add(ls4230)
            rtr.Add(l)

            ' This value is written out under the element name c2042, which is also the code it
            ' was looked up by.
            Dim c177 As Double = tx.Where(Function(x) x._CodigoRegistoPai = "s4231" And x._CodigoRegisto = "c2042").Select(Function(x) x._ValorMovimento).FirstOrDefault()
            'criar 4231
            l = New XElement("s4231")
            l.Add(New XElement("c2042", Replace(UtilXml.ColocaZerosNasCasasDecimais(c177), ",", ".")))
            rtr.Add(l)

            Dim c91 As Double = tx.Where(Function(x) x._CodigoRegistoPai = "s4232" And x._CodigoRegisto = "c91").Select(Function(x) x._ValorMovimento).FirstOrDefault()
            Dim c92 As Double = tx.Where(Function(x) x._CodigoRegistoPai = "s4232" And x._CodigoRegisto = "c92").Select(Function(x) x._ValorMovimento).FirstOrDefault()
            'criar 4232
            l = New XElement("s4232")
            l.Add(New XElement("c91", Replace(UtilXml.ColocaZerosNasCasasDecimais(c91), ",", ".")))
            l.Add(New XElement("c92", Replace(UtilXml.ColocaZerosNasCasasDecimais(c92), ",", ".")))
            rtr.Add(l)

            ' s4233 looks up the same field codes as s4232 (c91 and c92), but filters on its own
            ' parent code. The values are kept apart by parent, not by field code.
            Dim c262 As Double = tx.Where(Function(x) x._CodigoRegistoPai = "s4233" And x._CodigoRegisto = "c91").Select(Function(x) x._ValorMovimento).FirstOrDefault()
            Dim c263 As Double = tx.Where(Function(x) x._CodigoRegistoPai = "s4233" And x._CodigoRegisto = "c92").Select(Function(x) x._ValorMovimento).FirstOrDefault()
            'criar 4233
            l = New XElement("s4233")
            l.Add(New XElement("c91", Replace(UtilXml.ColocaZerosNasCasasDecimais(c262), ",", ".")))
            l.Add(New XElement("c92", Replace(UtilXml.ColocaZerosNasCasasDecimais(c263), ",", ".")))
            rtr.Add(l)

            Dim c1000128 As Double = tx.Where(Function(x) x._CodigoRegistoPai = "s271000015" And x._CodigoRegisto = "c1000128").Select(Function(x) x._ValorMovimento).FirstOrDefault()
            Dim c1000130 As Double = tx.Where(Function(x) x._CodigoRegistoPai = "s271000015" And x._CodigoRegisto = "c1000130").Select(Function(x) x._ValorMovimento).FirstOrDefault()
            'criar 271000015
            l = New XElement("s271000015")
            l.Add(New XElement("c1000128", Replace(UtilXml.ColocaZerosNasCasasDecimais(c1000128), ",", ".")))
            l.Add(New XElement("c1000130", Replace(UtilXml.ColocaZerosNasCasasDecimais(c1000130), ",", ".")))
            rtr.Add(l)
            ' Six elements are returned in the order they were added, no matter what the input
            ' holds.
            Return rtr
        End Function

    End Class

End Namespace
