' Holds five values that the single constructor sets together: an encargo key, a RegistoASE flag
' and three integer numbers. The class has no behaviour beyond storing them.
Namespace DALDTOs
Public Class DTOCompromissoAnulado

    Public Property PkEncargo As Integer
    Public Property RegistoASE As Boolean
    Public Property NumCabimento As Integer
    Public Property NumCompromisso As Integer
    Public Property NumRDF As Integer

    Public Sub New(PkEncargo As Integer, RegistoASE As Boolean, NumCabimento As Integer, NumCompromisso As Integer, NumRDF As Integer)
        Me.PkEncargo = PkEncargo
        Me.RegistoASE = RegistoASE
        Me.NumCabimento = NumCabimento
        Me.NumCompromisso = NumCompromisso
        Me.NumRDF = NumRDF
    End Sub

End Class
End Namespace
