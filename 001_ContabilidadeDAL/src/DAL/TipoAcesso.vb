' Stands in for the missing TipoAcesso: the special access types a user can hold (table D_TipoAcesso, by Codigo).
Namespace DAL
    ''' <summary>
    ''' One access type: the code stored in D_TipoAcesso.Codigo and its description. The known
    ''' types are the shared instances below.
    ''' </summary>
    Public NotInheritable Class TipoAcesso
        Public ReadOnly Property Codigo As String
        Public ReadOnly Property Descricao As String

        Private Sub New(Codigo As String, Descricao As String)
            Me.Codigo = Codigo
            Me.Descricao = Descricao
        End Sub

        Public Shared ReadOnly AUTOCAB As New TipoAcesso("AUTOCAB", "Autorização de cabimentos")
        Public Shared ReadOnly AUTOPAGTO As New TipoAcesso("AUTOPAGTO", "Autorização de pagamentos")
        Public Shared ReadOnly ACRESPRODMANUAIS As New TipoAcesso("ACRESPRODMANUAIS", "Acrescentar produtos manualmente")
    End Class
End Namespace
