' Holds a text identifier, an integer document number and a Double amount, all set together by the
' constructor and each changeable afterwards.
Namespace DALDTOs

    Public Class DTODocumentosReceita
        Public Property NumFF As String
        Public Property NumDoc As Integer
        Public Property Valor As Double

        Public Sub New(NumFF As String, NumDoc As Integer, Valor As Double)
            Me.NumFF = NumFF
            Me.NumDoc = NumDoc
            Me.Valor = Valor
        End Sub
    End Class

End Namespace
