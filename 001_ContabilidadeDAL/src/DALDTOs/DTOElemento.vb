' Describes one element with a name and a function, optionally linked to a user key and an e-mail
' address. ElementoLivre reports whether that user link is absent.
Imports TribunalContasModels
Imports TribunalContasModels.Publico

Namespace DALDTOs

    Public Class DTOElemento

        Public Property IdElemento As Integer
        Public Property Nome As String
        Public Property Funcao As String
        Public Property FK_Utilizador As Integer
        Public Property EMail As String

        Public ReadOnly Property ElementoLivre As Boolean
            Get
                ' A FK_Utilizador of 0 marks the element as free; the three-argument constructor
                ' always produces such an element, with an empty e-mail.
                Return FK_Utilizador = 0
            End Get
        End Property



        Public Sub New(idElemento As Integer, nome As String, funcao As String)
            Me.New(idElemento, nome, funcao, 0, "")
        End Sub

        Public Sub New(idElemento As Integer, nome As String, funcao As String, fkUtilizador As Integer, eMail As String)
            Me.IdElemento = idElemento
            Me.Nome = nome
            Me.Funcao = funcao
            Me.FK_Utilizador = fkUtilizador
            Me.EMail = eMail
        End Sub

    End Class

End Namespace
