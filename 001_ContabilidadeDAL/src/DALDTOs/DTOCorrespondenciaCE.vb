' Pairs a code and description with its economic classifications, with one class for expenditure
' lines and one for revenue lines. The expenditure class keeps full classification objects, while
' the revenue class keeps only strings. Both carry the revenue/expense type and a main-line flag.
Namespace DALDTOs
Public Class DTOCorrespondenciaDespesaCE

    Public Property Codigo As String
    Public Property Descricao As String
    Public Property LstCE As List(Of DTOClassificacaoEconomica)
    Public Property Tipo As DAL.SNCOrcamentoService.TipoReceitaDespesa
    Public Property LinhaPrincipal As Boolean

    Public Sub New(Codigo As String, Descricao As String, LstCE As List(Of DTOClassificacaoEconomica), Tipo As DAL.SNCOrcamentoService.TipoReceitaDespesa, LinhaPrincipal As Boolean)
        ' Me. is needed because each parameter shadows the property that has the same name.
        Me.Codigo = Codigo
        Me.Descricao = Descricao
        Me.LstCE = LstCE
        Me.Tipo = Tipo
        Me.LinhaPrincipal = LinhaPrincipal
    End Sub
End Class

Public Class DTOCorrespondenciaReceitaCE
    Public Property Codigo As String
    Public Property Descricao As String
    Public Property LstCE As List(Of String)
    Public Property Tipo As DAL.SNCOrcamentoService.TipoReceitaDespesa
    Public Property LinhaPrincipal As Boolean
    Public Sub New(Codigo As String, Descricao As String, LstCE As List(Of String), Tipo As DAL.SNCOrcamentoService.TipoReceitaDespesa, LinhaPrincipal As Boolean)
        Me.Codigo = Codigo
        Me.Descricao = Descricao
        ' Keeps the caller's list reference rather than a copy, so later changes to that list show
        ' here.
        Me.LstCE = LstCE
        Me.Tipo = Tipo
        Me.LinhaPrincipal = LinhaPrincipal
    End Sub
End Class
End Namespace
