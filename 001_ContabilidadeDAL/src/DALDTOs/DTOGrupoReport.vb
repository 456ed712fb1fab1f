' Holds one report group as five values that the constructor sets together. DTOReport keeps a list
' of these objects as its groups.
Namespace DALDTOs
    Public Class DTOGrupoReport
        Public Sub New(PKGrupo As Integer, Descricao As String, GrupoOficial As Boolean, GrupoAtivo As Boolean, CodigoInterno As Integer)
            Me._PKGrupo = PKGrupo
            Me._Descricao = Descricao
            Me._GrupoOficial = GrupoOficial
            Me._GrupoAtivo = GrupoAtivo
            Me._CodigoInterno = CodigoInterno
        End Sub
        Public Property _PKGrupo As Integer
        Public Property _Descricao As String
        Public Property _GrupoOficial As Boolean
        Public Property _GrupoAtivo As Boolean
        Public Property _CodigoInterno As Integer
    End Class
End Namespace
