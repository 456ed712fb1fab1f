Imports System.IO
Imports System.Xml.Linq
Imports ICSharpCode.SharpZipLib.Zip
Imports Xunit
Imports ContabilidadeDAL.DAL

Public Class RelatorioWordTests

    ' The texts of the body of a .docx, one per run text.
    Private Shared Function Textos(docx As Byte()) As List(Of String)
        Using zf As New ZipFile(New MemoryStream(docx))
            Using s = zf.GetInputStream(zf.GetEntry("word/document.xml"))
                Dim w As XNamespace = "http://schemas.openxmlformats.org/wordprocessingml/2006/main"
                Return XDocument.Load(s).Descendants(w + "t").Select(Function(t) t.Value).ToList()
            End Using
        End Using
    End Function

    ' Job: fill the embedded Word template's tags with the given values; the other tags stay.
    <Fact>
    Public Sub DocumentoWordAlteradoFillsTheGivenTagsOfTheEmbeddedTemplate()
        Dim valores As New Dictionary(Of String, String) From {{"<ano>", "2024"}, {"<NomeEscola>", "Escola Secundária de Teste"}}
        Dim docx = UtilService.GetDocumentoWordAlterado(valores, "RelatorioContaGerencia.docx")
        Assert.NotNull(docx)
        Dim textos = RelatorioWordTests.Textos(docx)
        Assert.Contains("2024", textos)
        Assert.Contains("Escola Secundária de Teste", textos)
        Assert.DoesNotContain("<ano>", textos)
        Assert.DoesNotContain("<NomeEscola>", textos)
        ' "<ano anterior>" is a tag of its own, left whole by the "<ano>" replacement.
        Assert.Contains("<ano anterior>", textos)
    End Sub
End Class
