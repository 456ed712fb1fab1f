' Carries one rubrica row as an integer key plus rubrica, alínea, sub-alínea and description
' strings. There is no parameterless constructor, so every instance must be built with all five
' values.
Namespace DALDTOs
    Public Class DTORubricaContabilidade
        ''' <summary>
        ''' The underscore is part of each public property name, so callers write _PKRubrica,
        ''' _Rubrica and so on.
        ''' </summary>
        Public Property _PKRubrica As Integer
        Public Property _Rubrica As String
        Public Property _Alinea As String
        Public Property _SubAlinea As String
        Public Property _Descricao As String

        Public Sub New(ByVal PKRubrica As Integer, ByVal Rubrica As String, ByVal Alinea As String, ByVal SubAlinea As String, ByVal Descricao As String)
            Me._PKRubrica = PKRubrica
            Me._Rubrica = Rubrica
            Me._Alinea = Alinea
            Me._SubAlinea = SubAlinea
            Me._Descricao = Descricao
        End Sub
    End Class

End Namespace
