' Holds the details of one e-mail: its own key, two further integer keys, the send date as text,
' sender and recipient names and addresses, subject, body, a success flag with its error text, and
' the list of attachments. All thirteen values come in through one constructor and are stored in
' public properties whose names start with an underscore.
Namespace DALDTOs

    Public Class DTOEmailEnviado
        Public Property _PKEmailEnviado As Integer
        Public Property _FkFornecedor As Integer
        Public Property _FKFornecedorASE As Integer
        Public Property _DataEnvio As String
        Public Property _NomeRemetente As String
        Public Property _EmailDe As String
        Public Property _EmailPara As String
        Public Property _AssuntoEmail As String
        Public Property _TextoEmail As String
        Public Property _NomeDestinatario As String
        Public Property _EnvioSucesso As Boolean
        Public Property _ErroEnvio As String
        ''' <summary>
        ''' Stores the list passed in, not a copy, so adding to or removing from that list elsewhere
        ''' changes the attachments seen here; a Nothing list stays Nothing.
        ''' </summary>
        Public Property _AnexosEmail As List(Of DTOAnexoEmail)

        Public Sub New(PKEmailEnviado As Integer, FkFornecedor As Integer, FKFornecedorASE As Integer, DataEnvio As String, NomeRemetente As String, EmailDe As String, EmailPara As String, AssuntoEmail As String, TextoEmail As String, NomeDestinatario As String, EnvioSucesso As Boolean, ErroEnvio As String, AnexosEmail As List(Of DTOAnexoEmail))
            Me._PKEmailEnviado = PKEmailEnviado
            Me._FkFornecedor = FkFornecedor
            Me._FKFornecedorASE = FKFornecedorASE
            Me._NomeRemetente = NomeRemetente
            Me._DataEnvio = DataEnvio
            Me._EmailDe = EmailDe
            Me._EmailPara = EmailPara
            Me._AssuntoEmail = AssuntoEmail
            Me._TextoEmail = TextoEmail
            Me._NomeDestinatario = NomeDestinatario
            Me._EnvioSucesso = EnvioSucesso
            Me._ErroEnvio = ErroEnvio
            Me._AnexosEmail = AnexosEmail
        End Sub
    End Class

End Namespace
