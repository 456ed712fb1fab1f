' Holds one funding source's spent and requested amounts, with its integer key and name. The
' constructor sets all four properties as given, with no checks.
Namespace DALDTOs
Public Class DTOValoresColunaBalancete
    Public Property FonteFinanciamento As String
    Public Property Fk_FonteFianciamento As Integer
    Public Property Dispendido As Double
    Public Property Requisitado As Double

    Public Sub New(fk_FonteFianciamento As Integer, fonteFinanciamento As String, dispendido As Double, requisitado As Double)
        Me.Fk_FonteFianciamento = fk_FonteFianciamento
        Me.FonteFinanciamento = fonteFinanciamento
        Me.Dispendido = dispendido
        Me.Requisitado = requisitado
    End Sub
End Class
End Namespace
