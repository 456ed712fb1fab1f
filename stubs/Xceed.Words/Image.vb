' Stand-in for the outside Word library's Image and Picture (Xceed.Words.NET), written from its callers; the image is a DocumentFormat.OpenXml image part.
Imports DocumentFormat.OpenXml.Packaging

Namespace Xceed.Words.NET

    Public Class Image
        Friend ReadOnly Part As ImagePart
        Private ReadOnly _Width As Integer
        Private ReadOnly _Height As Integer

        Friend Sub New(part As ImagePart, width As Integer, height As Integer)
            Me.Part = part
            _Width = width
            _Height = height
        End Sub

        ''' <summary>
        ''' A picture of the image at its own size in pixels; Width and Height may then be changed.
        ''' </summary>
        Public Function CreatePicture() As Picture
            Return New Picture(Me) With {.Width = _Width, .Height = _Height}
        End Function
    End Class

    Public Class Picture
        Friend ReadOnly Image As Image

        ''' <summary>Size in pixels.</summary>
        Public Property Width As Integer
        Public Property Height As Integer

        Friend Sub New(image As Image)
            Me.Image = image
        End Sub
    End Class

End Namespace
