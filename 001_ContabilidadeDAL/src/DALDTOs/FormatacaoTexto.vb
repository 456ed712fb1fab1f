' Describes how a piece of text is formatted: bold, underline, right alignment and an indent
' level. Two shared presets give plain and bold styles, and SetTabs turns an indent level into
' leading spaces.
Namespace DALDTOs
Public Class FormatacaoTexto
    Public Property Negrito As Boolean
    Public Property Sublinhado As Boolean
    Public Property AlinhadoDireita As Boolean
    Public Property NumTabs As Integer
    Public Sub New(Negrito As Boolean, Sublinhado As Boolean, AlinhadoDireita As Boolean, NumTabs As Integer)
        Me.Negrito = Negrito
        Me.Sublinhado = Sublinhado
        Me.AlinhadoDireita = AlinhadoDireita
        Me.NumTabs = NumTabs
    End Sub
    Shared Function GetDefault() As FormatacaoTexto
        Return New FormatacaoTexto(False, False, False, 0)
    End Function
    Shared Function GetNegrito() As FormatacaoTexto
        Return New FormatacaoTexto(True, False, False, 0)
    End Function

    Shared Function SetTabs(Texto As String, NumTabs As Integer) As String
        ' Each tab level is six spaces, so NumTabs 2 prefixes 12 spaces and 0 leaves the text
        ' unchanged; a negative count makes PadLeft throw ArgumentOutOfRangeException.
        Dim Vtabs As String = "".PadLeft(NumTabs * 6, " "c)
        Return Vtabs & Texto
    End Function
End Class
End Namespace
