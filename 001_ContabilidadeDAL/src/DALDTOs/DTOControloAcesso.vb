' Holds one access-control record as a plain data object with the user's key, type and name, the
' IP address, and the entry and exit times. The constructor fills every property in one call, and
' nothing validates or converts the values.
Namespace DALDTOs
Public Class DTOControloAcesso

    Public Property PK_ControloAcesso As Integer
    Public Property FK_Utilizador As Integer
    Public Property Tipo_Utilizador As String
    Public Property Nome_Utilizador As String
    Public Property Endereco_IP As String
    Public Property Data_Entrada As String
    Public Property Data_Saida As String

    Sub New(ByVal PKControloAcesso As Integer,
            ByVal FKUtilizador As Integer,
            ByVal TipoUtilizador As String,
            ByVal NomeUtilizador As String,
            ByVal EnderecoIP As String,
            ByVal DataEntrada As String,
            ByVal DataSaida As String)

        ' Assigns the auto-property backing fields directly, which skips the setters.
        _PK_ControloAcesso = PKControloAcesso
        _FK_Utilizador = FKUtilizador
        _Tipo_Utilizador = TipoUtilizador
        _Nome_Utilizador = NomeUtilizador
        _Endereco_IP = EnderecoIP
        _Data_Entrada = DataEntrada
        _Data_Saida = DataSaida

    End Sub

End Class
End Namespace
