' Stands in for the missing configuracaodeAcesso: one menu entry of a user profile in the saved access model (JSON).
Namespace DALDTOs
    ''' <summary>
    ''' A submenu, its parent menu and the profile it belongs to, with the four access flags. The
    ''' parameterless constructor and the setters are there for the JSON reader.
    ''' </summary>
    Public Class configuracaodeAcesso
        Public Property IdSubMenu As Integer
        Public Property DescSubMenu As String
        Public Property FkMenuPai As Integer
        Public Property DescMenuPai As String
        Public Property NomePerfil As String
        Public Property Inserir As Boolean
        Public Property Alterar As Boolean
        Public Property Eliminar As Boolean
        Public Property SoConsulta As Boolean
        Public Property CodigoMenuSub As String

        Public Sub New()
        End Sub

        Public Sub New(IdSubMenu As Integer, DescSubMenu As String, FkMenuPai As Integer, DescMenuPai As String, NomePerfil As String, Inserir As Boolean, Alterar As Boolean, Eliminar As Boolean, SoConsulta As Boolean, CodigoMenuSub As String)
            Me.IdSubMenu = IdSubMenu
            Me.DescSubMenu = DescSubMenu
            Me.FkMenuPai = FkMenuPai
            Me.DescMenuPai = DescMenuPai
            Me.NomePerfil = NomePerfil
            Me.Inserir = Inserir
            Me.Alterar = Alterar
            Me.Eliminar = Eliminar
            Me.SoConsulta = SoConsulta
            Me.CodigoMenuSub = CodigoMenuSub
        End Sub
    End Class
End Namespace
