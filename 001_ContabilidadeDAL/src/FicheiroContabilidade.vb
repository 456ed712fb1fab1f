' Builds a school's accounting export as an ISO-8859-1 XML file, checks it against two XSD files,
' then zips it with a password. It either hands back the zip path or uploads the zip through a
' SOAP service. GeraFicheiro drives the whole path and reports through dictionary keys: 1 for
' uploaded, 2 for zip generated only, 3 for a failure message, and 4 and 5 for validation
' messages, plain and with their surrounding XML lines. ValidacaoXSD gathers errors into
' module-level lists and reads the module's Reader and CaminhoXML. ValidaXSDVersao must therefore
' set those before parsing, and concurrent runs share all of this state.
Imports System.Xml
Imports ContabilidadeDAL.DALDTOs

Public Module FicheiroContabilidade

    ''' <summary>
    ''' These module fields are shared by every caller; GeraFicheiro resets both lists at the start
    ''' of each run.
    ''' </summary>
    Dim ListaErros As List(Of String) = New List(Of String)
    Dim ListaErrosComXml As List(Of String) = New List(Of String)

    ''' <summary>
    ''' ValidaXSDVersao sets this reader and ValidacaoXSD reads its current line number;
    ''' GeraFicheiro closes it after validation.
    ''' </summary>
    Dim Reader As XmlTextReader
    Dim CaminhoXML As String

    Public Function GeraFicheiro(D As DTOExpContabilidadeMISI,
                                 SoftwareVersao As String,
                                 Caminho As String,
                                 NomeFicheiro As String,
                                 FichStruct As String,
                                 FichGlobalTypes As String,
                                 SoGerarFicheiro As Boolean) As Dictionary(Of Integer, List(Of String))

        Dim Res As New Dictionary(Of Integer, List(Of String))

        Dim Lista As New List(Of String)

        ListaErros = New List(Of String)
        ListaErrosComXml = New List(Of String)

        Dim XMLEscola As List(Of System.Xml.Linq.XElement) = InfoEscola.XMLPessoal_Escola(D, SoftwareVersao)
        Dim XMLFinanceira As List(Of System.Xml.Linq.XElement) = InfoFinanceira.XMLPessoal_Financeira(D)
        Dim XMLRoot As System.Xml.Linq.XElement = Root(XMLEscola, XMLFinanceira)

        ' The declaration writes ISO-8859-1, and RemoveAllNamespaces is applied to the root before
        ' the file is saved.
        Dim EstruturaXML As New System.Xml.Linq.XDocument(New System.Xml.Linq.XDeclaration("1.0", "ISO-8859-1", "yes"),
                                                          RemoveAllNamespaces(XMLRoot, "AgrupamentoFuncionamento")
                                                          )

        ' The path is kept at module level because ValidacaoXSD rereads the saved file to quote
        ' context lines.
        CaminhoXML = Caminho + "\" + NomeFicheiro


        ' The file must be on disk before validation, which reads it back from this path.
        EstruturaXML.Save(CaminhoXML)


        '----------------------------------------------------------------------------------------
        '    VALIDAR XML PELO GLOBALTYPES E pela Estrutura Geral
        '----------------------------------------------------------------------------------------
        Dim ValidouEstrutura As Boolean = ValidaXSDVersao(CaminhoXML, FichStruct, FichGlobalTypes)
        ' Closing the reader here releases the XML file so it can be deleted or zipped below.
        Reader.Close()

        '----------------------------------------------------------------------------------------
        '    REGISTOS FALHARAM A VALIDAÇÃO
        '----------------------------------------------------------------------------------------
        If ListaErros.Count <> 0 Then
            ' Key 4 holds the raw validator messages, key 5 the same errors with their XML
            ' context, and key 3 a summary. The XML file is removed, and a failure to delete it is
            ' ignored.
            Res.Add(4, ListaErros)
            Res.Add(5, ListaErrosComXml)
            Try
                IO.File.Delete(CaminhoXML)
            Catch ex As Exception
            End Try
            Lista.Add("Falhou a Validação do Ficheiro XML")
            Res.Add(3, Lista)
            Return Res
        End If


        '----------------------------------------------------------------------------------------
        '    COMPRIMIR FICHEIRO
        '----------------------------------------------------------------------------------------
        Dim CaminhoCompactado As String = Caminho + "\" + Replace(NomeFicheiro, "xml", "zip")

        ' If compression fails, the XML is deleted and key 3 carries the message. This delete is
        ' not wrapped in a Try, so an error here propagates.
        If Zip.Compress(Caminho, NomeFicheiro, Replace(NomeFicheiro, "xml", "zip"), "<MISI_PASSWORD>") = False Then
            IO.File.Delete(CaminhoXML)
            Lista.Add("Erro ao Compactar o Ficheiro")
            Res.Add(3, Lista)
            Return Res
        End If


        '----------------------------------------------------------------------------------------
        '    DEVOLVER AQUI O FICHEIRO PARA DOWNLOAD
        '----------------------------------------------------------------------------------------
        If SoGerarFicheiro = True Then
            Try
                IO.File.Delete(CaminhoXML)
            Catch ex As Exception
            End Try
            Lista.Add(CaminhoCompactado)
            Res.Add(2, Lista)
            Return Res
        End If


        Dim Resposta As String = EnviaFicheiro(CaminhoCompactado)

        ' EnviaFicheiro answers "true#" or "false#" followed by the error. Element 0 parses as the
        ' Boolean and element 1 holds the error, and any text after a further "#" in the error is
        ' dropped.
        Dim vResposta() As String = Split(Resposta, "#")

        If CBool(vResposta(0)) Then  'Upload efectuado com sucesso
            Try
                IO.File.Delete(CaminhoXML)
            Catch ex As Exception
            End Try
            ' Key 1 with an empty list signals a successful upload; the zip file stays on disk.
            Res.Add(1, Lista)
            Return Res
        End If

        '----------------------------------------------------------------------------------------
        '    DEVOLVER AQUI O ERROR VINDO DO WS
        '----------------------------------------------------------------------------------------
        Try
            IO.File.Delete(CaminhoXML)
        Catch ex As Exception
        End Try
        Lista.Add(vResposta(1))
        Res.Add(3, Lista)

        Return Res
    End Function

    ''' <summary>
    ''' The XML literal declares the xsi prefix on the root and embeds both element lists in order,
    ''' school data before financial data.
    ''' </summary>
    Public Function Root(Escola As List(Of System.Xml.Linq.XElement), Financeira As List(Of System.Xml.Linq.XElement)) As System.Xml.Linq.XElement
        Dim aRoot As System.Xml.Linq.XElement = <AgrupamentoFuncionamento xmlns:xsi="http://www.w3.org/2001/XMLSchema-instance">
                                                    <%= Escola %>
                                                    <%= Financeira %>
                                                </AgrupamentoFuncionamento>
        Return aRoot
    End Function


    Private Function ValidaXSDVersao(XMLPath As String, FichStruct As String, FichGlobalTypes As String) As Boolean

        Reader = New XmlTextReader(XMLPath)

        ' Both schema files are read into XmlSchema objects, and problems loading them go to the
        ' same ValidacaoXSD handler as document errors.
        Dim ReaderAux1 As New IO.StreamReader(FichStruct)
        Dim ReaderAux2 As New IO.StreamReader(FichGlobalTypes)

        Dim XSDMarkup As New System.Xml.Schema.XmlSchema()
        Dim XSDMarkup2 As New System.Xml.Schema.XmlSchema()

        XSDMarkup = System.Xml.Schema.XmlSchema.Read(ReaderAux1, New System.Xml.Schema.ValidationEventHandler(AddressOf ValidacaoXSD))
        XSDMarkup2 = System.Xml.Schema.XmlSchema.Read(ReaderAux2, New System.Xml.Schema.ValidationEventHandler(AddressOf ValidacaoXSD))
        ReaderAux1.Close()
        ReaderAux2.Close()

        Dim readerSettings As XmlReaderSettings = New XmlReaderSettings
        readerSettings.ValidationType = ValidationType.Schema
        readerSettings.Schemas.Add(XSDMarkup)
        readerSettings.Schemas.Add(XSDMarkup2)
        AddHandler readerSettings.ValidationEventHandler, AddressOf ValidacaoXSD

        ' Create the XmlReader object.
        Dim xml As System.Xml.XmlReader = System.Xml.XmlReader.Create(Reader, readerSettings)

        ' Parse the file. 
        Do While (xml.Read()) : Loop
        ' Reading to the end fires the handler once for each error. The return value is always
        ' True, whatever was found.
        Return True

    End Function


    Private Sub ValidacaoXSD(ByVal sender As Object, ByVal e As System.Xml.Schema.ValidationEventArgs)
        If ListaErrosComXml.Count = 100 Then Exit Sub
        ListaErros.Add(e.Message)

        Dim Linha As Integer = Reader.LineNumber
        Dim LinhaIni As Integer = 0
        If Linha - 30 >= 0 Then LinhaIni = Linha - 30

        ' The whole file is reread on every error.
        Dim Lista As String() = IO.File.ReadAllLines(CaminhoXML)
        Dim Str As String = ""
        For I As Integer = LinhaIni To Linha + 10
            Try
                If I + 1 = Linha Then
                    Str += "## " + Lista(I) + " ##" + vbCrLf
                Else
                    Str += Lista(I) + vbCrLf
                End If

            Catch ex As Exception
            End Try
        Next
        ListaErrosComXml.Add(Str)

    End Sub


    ''' <summary>
    ''' Sends the zip bytes with a fixed authentication token through the generated SOAP client. It
    ''' turns the result into the "true#" or "false#error" text that GeraFicheiro splits, and a null
    ''' errorDetail counts as success. Exceptions from the call are not caught here.
    ''' </summary>
    Public Function EnviaFicheiro(Caminho As String) As String

        Dim auth As New ServiceReferenceMISI.AuthenticationToken With {
            .userID = "<MISI_USER_ID>",
            .passwordHash = "<MISI_PASSWORD>"
        }

        Dim FileIn As New ServiceReferenceMISI.ReqFuncionamentoInput With {
            .zipFile = My.Computer.FileSystem.ReadAllBytes(Caminho)
        }


        Dim sendReqFuncionamentoRequest As New ServiceReferenceMISI.sendReqFuncionamento(auth, FileIn)

        Dim Cliente As New ServiceReferenceMISI.UploadSoapClient
        Dim Res As ServiceReferenceMISI.sendReqFuncionamento1 = Cliente.SendReqFuncionamento(sendReqFuncionamentoRequest)

        Dim Erro As String = Res.sendReqFuncionamentoResult.errorDetail



        If Erro Is Nothing Then
            Return "true#"
        Else
            Return "false#" + Erro
        End If
    End Function

End Module
