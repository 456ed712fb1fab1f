' Holds the filter criteria for an account lookup: the account initials and whether the account is
' active.
Namespace DALDTOs
Public Class DTOFiltroConta
        Public Property IniciaisConta As String
        Public Property Ativa As Boolean

        Public Sub New(iniciaisConta As String, contaAtiva As Boolean)
            Me.IniciaisConta = iniciaisConta
            Me.Ativa = contaAtiva
        End Sub
    End Class
End Namespace
