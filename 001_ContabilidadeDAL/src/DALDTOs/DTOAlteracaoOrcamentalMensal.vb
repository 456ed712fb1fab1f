' Carries the values of one monthly entry: its AO and entry numbers, date, FF, activity, economic
' classification, AO type, debit and credit account sets and amount. The constructor only assigns
' its ten arguments to the matching properties and does no checks.
Namespace DALDTOs
Public Class DTOAlteracaoOrcamentalMensal
    Public Property NumAO As String

    Public Property NumLanc As Integer
    Public Property Data As Date

    Public Property FF As String

    Public Property Atividade As String

    Public Property CEconomica As String

    Public Property TipoAO As String

    ''' <summary>
    ''' Being sets, these hold each account code at most once; the constructor keeps the caller's
    ''' set objects, so later changes to them show here.
    ''' </summary>
    Public Property ContaDeb As HashSet(Of String)
    Public Property contaCred As HashSet(Of String)

    Public Property Valor As Double

    Public Sub New(numAO As String, numLanc As Integer, data As Date, ff As String, atividade As String, cEconomica As String, tipoAO As String, contaDeb As HashSet(Of String), contaCred As HashSet(Of String), valor As Double)
        Me.NumAO = numAO
        Me.NumLanc = numLanc
        Me.Data = data
        Me.FF = ff
        Me.Atividade = atividade
        Me.CEconomica = cEconomica
        Me.TipoAO = tipoAO
        Me.ContaDeb = contaDeb
        Me.contaCred = contaCred
        Me.Valor = valor
    End Sub

End Class
End Namespace
