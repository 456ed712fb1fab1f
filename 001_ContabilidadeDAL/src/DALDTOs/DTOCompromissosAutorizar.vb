' Carries one commitment row with supplier, date, RDF and invoice numbers, classification, total
' and an Aprovar flag that callers can set.
Namespace DALDTOs
Public Class DTOCompromissosAutorizar

    Public Property PkEncargo As Integer
    Public Property NomeFornecedor As String
    Public Property Total As Double
    Public Property DataComp As Date
    Public Property NumRDF As Integer
    Public Property RegistoASE As Boolean
    Public Property Classificacao As String
    Public Property NomeFF As String
    Public Property NumAtiv As String
    Public Property NumFatura As String
    Public Property Aprovar As Boolean
    Public Property Ano As Integer

    ''' <summary>
    ''' Leaves every property at its default (Nothing, 0, False or the minimum Date), so callers can
    ''' fill properties one by one.
    ''' </summary>
    Public Sub New()

    End Sub

    ''' <summary>
    ''' Total is the tenth argument, not the third as in the property list, so positional callers
    ''' must follow this order.
    ''' </summary>
    Public Sub New(PkEncargo As Integer, Ano As Integer, NomeFornecedor As String, DataComp As Date, NumRDF As Integer, RegistoASE As Boolean, Classificacao As String, NomeFF As String, NumAtiv As String, Total As Double, NumFatura As String, Aprovar As Boolean)
        Me.PkEncargo = PkEncargo
        Me.Ano = Ano
        Me.NomeFornecedor = NomeFornecedor
        Me.DataComp = DataComp
        Me.NumRDF = NumRDF
        Me.NumFatura = NumFatura
        Me.RegistoASE = RegistoASE
        Me.Aprovar = Aprovar
        Me.Classificacao = Classificacao
        Me.NomeFF = NomeFF
        Me.NumAtiv = NumAtiv
        Me.Total = Total
    End Sub

End Class
End Namespace
