' Builds a receipts XML document from a list of DTOs, writes it to disk, validates the file
' against an XSD and returns the validation errors as text. The year selects the root element and
' the line builder. The method sets class fields that are shared with the validation step (the
' file path, the error-line count, both error lists and Reader). The file must be written before
' it is validated.
Imports ContabilidadeDAL.DALDTOs
Imports SubSonic
Imports System.Xml
Imports System.Xml.Schema
Imports System.Xml.XPath
Imports System.IO
Imports System.Web

Imports System.Xml.Serialization
Imports System.Xml.Linq

Namespace DAL
Partial Public Class TribunalContasService


#Region "Recebimentos"

#Region "XML Criação"


    Public Function CreateXML_Recebimento(L As List(Of DTOTribunalContasRecebPagam), CaminhoFicheiro As String, CaminhoXSD As String, Ano As Integer) As String

        CaminhoFicheiroXML = CaminhoFicheiro

        NumeroLinhasParaErrosXML = 10

        Dim xml As String = ""

        Select Case Ano
            ' Years before 2014 use the m3105 root. Any other year, e.g. Ano = 2014, falls to Case
            ' Else and uses m1000320.
            Case Is < 2014

                Dim xDoc As New XDocument(New XDeclaration("1.0", "UTF-8", Nothing))
                Dim elementoRaiz As New XElement(XName.Get("m3105", "http://tempuri.org/XMLSchema.xsd"))
                elementoRaiz.Add(New XAttribute("xmlns", "http://tempuri.org/XMLSchema.xsd"))
                elementoRaiz.Add(New XAttribute(XNamespace.Xmlns + "xs", "http://www.w3.org/2001/XMLSchema"))
                elementoRaiz.Add(CreateTxLines_Recebimento(L))
                xDoc.Add(elementoRaiz)

                ' XDocument.ToString omits the declaration, so it is prepended by hand. The
                ' Replace calls strip empty xmlns="" attributes from child elements, e.g. <a
                ' xmlns=""> becomes <a>.
                xml = "<?xml version=""1.0"" encoding=""UTF-8""?>" & vbCrLf & Replace(Replace(xDoc.ToString(), " xmlns="""">", ">"), " xmlns="""" />", " />")

            Case Else

                Dim xDoc As New XDocument(New XDeclaration("1.0", "UTF-8", Nothing))
                Dim elementoRaiz As New XElement(XName.Get("m1000320", "http://tempuri.org/XMLSchema.xsd"))
                elementoRaiz.Add(New XAttribute("xmlns", "http://tempuri.org/XMLSchema.xsd"))
                elementoRaiz.Add(New XAttribute(XNamespace.Xmlns + "xs", "http://www.w3.org/2001/XMLSchema"))
                elementoRaiz.Add(CreateTxLines_Recebimento_2015(L))
                xDoc.Add(elementoRaiz)

                Dim xmlnew As XDocument = xDoc

                xml = "<?xml version=""1.0"" encoding=""UTF-8""?>" & vbCrLf & Replace(Replace(xmlnew.ToString(), " xmlns="""">", ">"), " xmlns="""" />", " />")

        End Select

        File.WriteAllText(CaminhoFicheiro, xml)


        ' Clearing both lists keeps errors from an earlier call out of this result.
        ListaErros.Clear()
        ListaErrosComXml.Clear()

        'Devido a problemas com Global Types, foi implementada validação com XMLReader
        ValidaXSD_SemGlobalTypes(CaminhoFicheiro, CaminhoXSD)

        Reader.Close()

        Dim ret As String = ""

        ' Both lists are read by the same index. An empty string means no errors.
        For i As Integer = 0 To ListaErros.Count - 1
            ret += " » ERRO : " & ListaErros(i) & vbCrLf & ListaErrosComXml(i) & vbCrLf & vbCrLf
        Next

        Return ret
    End Function



#End Region

#End Region

End Class
End Namespace
