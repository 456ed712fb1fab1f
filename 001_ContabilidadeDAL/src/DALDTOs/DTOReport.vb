' Holds one report definition with its key, code, two descriptions, active flag and its groups as
' DTOGrupoReport objects. The constructor stores the caller's group list itself, not a copy, so
' later changes to that list appear here.
Namespace DALDTOs
    Public Class DTOReport
        Public Sub New(PKReport As Integer, Codigo As String, Descricao As String, DescricaoAlternativa As String, Ativo As Boolean, ListaGrupos As List(Of DTOGrupoReport))
            Me._PKReport = PKReport
            Me._Codigo = Codigo
            Me._Descricao = Descricao
            Me._DescricaoAlternativa = DescricaoAlternativa
            Me._Ativo = Ativo
            Me._ListaGrupos = ListaGrupos
        End Sub
        Public Property _PKReport As Integer
        Public Property _Codigo As String
        Public Property _Descricao As String
        Public Property _DescricaoAlternativa As String
        Public Property _Ativo As Boolean
        Public Property _ListaGrupos As List(Of DTOGrupoReport)
    End Class
End Namespace
