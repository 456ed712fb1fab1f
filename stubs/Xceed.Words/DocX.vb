' Stand-in for the outside Word library's DocX document (Xceed.Words.NET), written from its callers; it edits the .docx through DocumentFormat.OpenXml.
Imports System.IO
Imports DocumentFormat.OpenXml
Imports DocumentFormat.OpenXml.Packaging
Imports W = DocumentFormat.OpenXml.Wordprocessing
Imports DW = DocumentFormat.OpenXml.Drawing.Wordprocessing

Namespace Xceed.Words.NET

    Public Class DocX
        Implements IDisposable

        Private ReadOnly _Stream As MemoryStream
        Friend ReadOnly Package As WordprocessingDocument
        Private _NextId As UInteger

        Private Sub New(stream As MemoryStream)
            _Stream = stream
            Package = WordprocessingDocument.Open(stream, True)
        End Sub

        ''' <summary>
        ''' Opens a copy of the document read from stream; the stream itself is not changed.
        ''' </summary>
        Public Shared Function Load(stream As Stream) As DocX
            Dim ms As New MemoryStream()
            stream.CopyTo(ms)
            ms.Position = 0
            Return New DocX(ms)
        End Function

        ''' <summary>
        ''' Every paragraph of the body, those inside tables included, in document order.
        ''' </summary>
        Public ReadOnly Property Paragraphs As List(Of Paragraph)
            Get
                Return Paragraph.ListOf(Package.MainDocumentPart.Document.Body, Package.MainDocumentPart, Me)
            End Get
        End Property

        Public ReadOnly Property Headers As Headers
            Get
                Dim odd As Header = Nothing
                Dim ref = Package.MainDocumentPart.Document.Body.Descendants(Of W.HeaderReference)() _
                    .FirstOrDefault(Function(r) r.Type Is Nothing OrElse r.Type.Value = W.HeaderFooterValues.Default)
                If ref IsNot Nothing Then
                    odd = New Header(CType(Package.MainDocumentPart.GetPartById(ref.Id.Value), HeaderPart), Me)
                End If
                Return New Headers(odd)
            End Get
        End Property

        ''' <summary>
        ''' Replaces every occurrence of searchValue in the body, the headers and the footers, also
        ''' where the text is split over several runs. Line breaks in newValue become breaks.
        ''' </summary>
        Public Sub ReplaceText(searchValue As String, newValue As String, Optional trackChanges As Boolean = False)
            If trackChanges Then Throw New NotSupportedException("trackChanges")
            Dim roots As New List(Of OpenXmlElement) From {Package.MainDocumentPart.Document.Body}
            roots.AddRange(Package.MainDocumentPart.HeaderParts.Select(Function(h) CType(h.Header, OpenXmlElement)))
            roots.AddRange(Package.MainDocumentPart.FooterParts.Select(Function(f) CType(f.Footer, OpenXmlElement)))
            For Each root In roots
                For Each p In root.Descendants(Of W.Paragraph)().ToList()
                    Paragraph.ReplaceIn(p, searchValue, newValue)
                Next
            Next
        End Sub

        ''' <summary>
        ''' A new table of rowCount by columnCount empty cells, not yet placed in the document.
        ''' </summary>
        Public Function AddTable(rowCount As Integer, columnCount As Integer) As Table
            Dim grid As New W.TableGrid()
            For c = 1 To columnCount
                grid.AppendChild(New W.GridColumn With {.Width = (9000 \ columnCount).ToString()})
            Next
            Dim t As New W.Table(New W.TableProperties(), grid)
            For r = 1 To rowCount
                Dim row As New W.TableRow()
                For c = 1 To columnCount
                    row.AppendChild(New W.TableCell(New W.Paragraph()))
                Next
                t.AppendChild(row)
            Next
            Return New Table(t, Me)
        End Function

        ''' <summary>
        ''' Stores the image (as PNG) in the document; CreatePicture and AppendPicture place it.
        ''' </summary>
        Public Function AddImage(stream As Stream) As Image
            Using bmp = System.Drawing.Image.FromStream(stream)
                Dim part = Package.MainDocumentPart.AddImagePart(ImagePartType.Png)
                Using png As New MemoryStream()
                    bmp.Save(png, System.Drawing.Imaging.ImageFormat.Png)
                    png.Position = 0
                    part.FeedData(png)
                End Using
                Return New Image(part, bmp.Width, bmp.Height)
            End Using
        End Function

        ''' <summary>
        ''' Writes the chart as a chart part and places it in a new paragraph right after paragraph.
        ''' </summary>
        Public Sub InsertChartAfterParagraph(chart As Chart, paragraph As Paragraph)
            Dim part = Package.MainDocumentPart.AddNewPart(Of ChartPart)()
            Using s = part.GetStream(FileMode.Create)
                Dim bytes = System.Text.Encoding.UTF8.GetBytes(chart.ChartSpaceXml())
                s.Write(bytes, 0, bytes.Length)
            End Using
            Dim xml = String.Format(ChartDrawingXml, Package.MainDocumentPart.GetIdOfPart(part), NextId())
            paragraph.Element.InsertAfterSelf(New W.Paragraph(New W.Run(New W.Drawing(xml))))
        End Sub

        Public Sub SaveAs(stream As Stream)
            Package.Save()
            Using copy = Package.Clone(stream)
            End Using
        End Sub

        ''' <summary>
        ''' A drawing id not yet used in the body, the headers or the footers.
        ''' </summary>
        Friend Function NextId() As UInteger
            If _NextId = 0 Then
                Dim parts As New List(Of OpenXmlPart) From {Package.MainDocumentPart}
                parts.AddRange(Package.MainDocumentPart.HeaderParts)
                parts.AddRange(Package.MainDocumentPart.FooterParts)
                _NextId = parts.SelectMany(Function(x) x.RootElement.Descendants(Of DW.DocProperties)()) _
                    .Select(Function(d) If(d.Id Is Nothing, 0UI, d.Id.Value)).DefaultIfEmpty(0UI).Max()
            End If
            _NextId += 1UI
            Return _NextId
        End Function

        Public Sub Dispose() Implements IDisposable.Dispose
            Package.Dispose()
            _Stream.Dispose()
        End Sub

        Private Const ChartDrawingXml As String =
            "<w:drawing xmlns:w=""http://schemas.openxmlformats.org/wordprocessingml/2006/main"">" &
            "<wp:inline distT=""0"" distB=""0"" distL=""0"" distR=""0"" xmlns:wp=""http://schemas.openxmlformats.org/drawingml/2006/wordprocessingDrawing"">" &
            "<wp:extent cx=""5486400"" cy=""3200400""/><wp:docPr id=""{1}"" name=""Chart {1}""/>" &
            "<a:graphic xmlns:a=""http://schemas.openxmlformats.org/drawingml/2006/main""><a:graphicData uri=""http://schemas.openxmlformats.org/drawingml/2006/chart"">" &
            "<c:chart xmlns:c=""http://schemas.openxmlformats.org/drawingml/2006/chart"" xmlns:r=""http://schemas.openxmlformats.org/officeDocument/2006/relationships"" r:id=""{0}""/>" &
            "</a:graphicData></a:graphic></wp:inline></w:drawing>"

    End Class

    Public Class Headers
        Public ReadOnly Property Odd As Header

        Friend Sub New(odd As Header)
            Me.Odd = odd
        End Sub
    End Class

    Public Class Header
        Private ReadOnly _Part As HeaderPart
        Private ReadOnly _Document As DocX

        Friend Sub New(part As HeaderPart, document As DocX)
            _Part = part
            _Document = document
        End Sub

        Public ReadOnly Property Paragraphs As List(Of Paragraph)
            Get
                Return Paragraph.ListOf(_Part.Header, _Part, _Document)
            End Get
        End Property
    End Class

End Namespace
