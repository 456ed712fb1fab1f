' Describes one user access type by key, code and description, all required by the only
' constructor.
Imports System.ServiceModel

Namespace DALDTOs
    Public Class DTOTipoAcessoUtilizador
        Public Property Codigo As String
        Public Property Descricao As String
        Public Property Pk_TipoAcesso As Integer

        ''' <summary>
        ''' Takes the key first, then Codigo, then Descricao. Me. is needed because each parameter
        ''' shadows its property.
        ''' </summary>
        Public Sub New(Pk_TipoAcesso As Integer, Codigo As String, Descricao As String)
            Me.Pk_TipoAcesso = Pk_TipoAcesso
            Me.Descricao = Descricao
            Me.Codigo = Codigo

        End Sub


    End Class
End Namespace
