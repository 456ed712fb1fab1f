' Validates an XML file against an XSD schema and collects each validation message with a snippet
' of the surrounding source lines. GetErrosValidacao clears the shared error lists and picks one
' of two validators, depending on whether extra global-type schemas are given. It then closes the
' shared Reader and joins the collected errors into one text. Both validators assign Reader first,
' because ValidacaoXSD reads its LineNumber. It also reads the file named by CaminhoFicheiroXML,
' and ignores further errors once MAXERROS is reached.
Imports GalmelioDal
Imports SubSonic
Imports SubSonic.Sugar
Imports ICSharpCode.SharpZipLib.Zip
Imports TribunalContasModels
Imports ICSharpCode.SharpZipLib.Core
Imports System.Data.SqlClient
Imports System.Data.OleDb
Imports ContabilidadeDAL.DALDTOs
Imports QRCoder
Imports System.Web
Imports System.Drawing.Drawing2D
Imports Xceed.Words.NET
Imports RestSharp
Imports System.Xml.Serialization
Imports System.Xml
Imports System.IO
Imports System.Xml.Schema
Imports MilaLia.Core

Namespace DAL
Partial Public Class TribunalContasService2018

#Region "Validação XML"

    ''' <summary>
    ''' From 2023 on, every "B" becomes "0", so "B12" gives "012". Earlier years return the account
    ''' unchanged.
    ''' </summary>
    Public Shared Function GetContaPlanoCentralSemLetras(ano As Integer, conta As String) As String
        If ano < 2023 Then
            Return conta
        Else
            Return conta.Replace("B", "0")
        End If
    End Function


    Private Function GetErrosValidacao(CaminhoFicheiro As String, CaminhoXSD As String, LstFicheirosXSDGlobalTypes As List(Of String)) As String
        ListaErros.Clear()
        ListaErrosComXml.Clear()
        Try
            If LstFicheirosXSDGlobalTypes IsNot Nothing AndAlso LstFicheirosXSDGlobalTypes.Count > 0 Then
                Dim Valido As Boolean = ValidaXSD(CaminhoFicheiro, CaminhoXSD, LstFicheirosXSDGlobalTypes)
            Else
                Dim Valido As Boolean = ValidaXSD_SemGlobalTypes(CaminhoFicheiro, CaminhoXSD)
            End If
        Finally
            ' Reader is the text reader opened by whichever validator ran; closing it here
            ' releases the file even when schema loading or reading throws.
            Reader.Close()
        End Try
        Dim LstErros As List(Of String) = New List(Of String)()
        ' ListaErros and ListaErrosComXml are read in parallel by index; ValidacaoXSD adds to both
        ' in the same call, so their counts match.
        For i As Integer = 0 To ListaErros.Count - 1
            LstErros.Add(" » ERRO : " & ListaErros(i) & vbCr & vbLf & ListaErrosComXml(i) & vbCr & vbLf)
        Next

        ' An empty string means no validation errors were recorded; the validators' Boolean
        ' results are not used.
        Return If(LstErros.Count > 0, [String].Join(vbCr & vbLf, LstErros), "")
    End Function

    Private Function ValidaXSD_SemGlobalTypes(XMLPath As String, FichStruct As String) As Boolean
        Reader = New XmlTextReader(XMLPath)
        Dim sr As New StreamReader(FichStruct)

        Dim SchemaGrupo As XmlSchema = New XmlSchema()
        Dim SchemaIndice As XmlSchema = New XmlSchema()

        ' Schema parse problems go to the same handler and error lists, reported at the reader's
        ' current line.
        SchemaGrupo = XmlSchema.Read(sr, AddressOf ValidacaoXSD)
        sr.Close()
        Dim config__1 As New XmlReaderSettings()
        config__1.ValidationType = ValidationType.Schema

        config__1.Schemas.Add(SchemaGrupo)
        config__1.Schemas.Add(SchemaIndice)
        AddHandler config__1.ValidationEventHandler, AddressOf ValidacaoXSD

        Dim RXSD As XmlReader = XmlReader.Create(Reader, config__1)

        While RXSD.Read()
            ' Reading stops early once the cap is hit, and the handler ignores any further events.
            If ListaErrosComXml.Count = MAXERROS Then
                Return False
            End If
        End While
        Return True
    End Function


    Private Function ValidaXSD(XMLPath As String, FichStruct As String, LstFichGlobalTypes As List(Of String)) As Boolean
        Reader = New XmlTextReader(XMLPath)
        Dim sr As New StreamReader(FichStruct)

        Dim SchemaGrupo As XmlSchema = New XmlSchema()

        SchemaGrupo = XmlSchema.Read(sr, AddressOf ValidacaoXSD)
        sr.Close()
        Dim config As New XmlReaderSettings()
        config.ValidationType = ValidationType.Schema

        config.Schemas.Add(SchemaGrupo)

        ' Each global-type schema joins the same schema set, so types referenced from the main
        ' schema can resolve.
        For Each schemaG As String In LstFichGlobalTypes
            Dim srGlobal As New StreamReader(schemaG)
            Dim SchemaGlobal As XmlSchema = XmlSchema.Read(srGlobal, AddressOf ValidacaoXSD)
            srGlobal.Close()
            config.Schemas.Add(SchemaGlobal)
        Next

        AddHandler config.ValidationEventHandler, AddressOf ValidacaoXSD

        Dim RXSD As XmlReader = XmlReader.Create(Reader, config)

        ' Reads to the end; only the handler's cap limits the number of errors kept.
        While RXSD.Read()
        End While

        Return True
    End Function


    Private Sub ValidacaoXSD(sender As [Object], e As System.Xml.Schema.ValidationEventArgs)
        If ListaErrosComXml.Count = MAXERROS Then
            Return
        End If
        ListaErros.Add(e.Message)
        Dim LinhaAtual As Integer = Reader.LineNumber
        Dim pLinha As Integer = 0
        ' The snippet starts NumeroLinhasParaErrosXML lines before the error, clamped at the file
        ' start.
        If LinhaAtual - NumeroLinhasParaErrosXML >= 0 Then
            pLinha = LinhaAtual - NumeroLinhasParaErrosXML
        End If
        Dim fullText As String() = System.IO.File.ReadAllLines(CaminhoFicheiroXML)
        Dim Linhas As String = ""
        For i As Integer = pLinha To LinhaAtual + 10
            Try
                If i + 1 = LinhaAtual Then
                    Linhas += "## " & fullText(i) & " ##" & vbCr & vbLf
                Else
                    Linhas += fullText(i) & vbCr & vbLf
                End If
            Catch ex As Exception

            End Try
        Next
        ListaErrosComXml.Add(Linhas)
    End Sub

#End Region

End Class
End Namespace
