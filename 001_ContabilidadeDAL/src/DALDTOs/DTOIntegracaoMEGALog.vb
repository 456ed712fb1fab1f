' Holds one log record as plain data. The constructor copies each of its ten arguments into a
' public property, and every property stays writable afterwards, so nothing in the class checks or
' links the values.
Namespace DALDTOs
Public Class DTOIntegracaoMEGALog

    ''' <summary>
    ''' Arguments map to properties by signature position, not by assignment order. Data is the
    ''' seventh argument, between NomeFicheiro and EnderecoIP.
    ''' </summary>
    Sub New(PK_LOG As Integer, VersaoSoftware As String, TemErros As Boolean, TemFicheiro As Boolean, Ficheiro As Byte(), NomeFicheiro As String, Data As String, EnderecoIP As String, UtilizadorPrograma As String, TipoLog As Tipo)
        Me.PK_LOG = PK_LOG
        Me.Versao_Software = VersaoSoftware
        Me.Tem_Erros = TemErros
        Me.TemFicheiro = TemFicheiro
        Me.Ficheiro = Ficheiro
        Me.NomeFicheiro = NomeFicheiro
        Me.Endereco_IP = EnderecoIP
        Me.Utilizador_Programa = UtilizadorPrograma
        Me.Data = Data
        Me.TipoLog = TipoLog
    End Sub

    ''' <summary>
    ''' The explicit values 0 and 1 fix each member's integer, so reordering the members keeps any
    ''' stored numbers the same.
    ''' </summary>
    Public Enum Tipo
        EnvioCompromissos = 0
        PedidoCompromissos = 1
    End Enum
    Public Property PK_LOG As Integer
    Public Property Versao_Software As String
    Public Property Tem_Erros As Boolean
    Public Property TemFicheiro As Boolean
    Public Property Ficheiro As Byte()
    Public Property NomeFicheiro As String
    Public Property Endereco_IP As String
    Public Property Utilizador_Programa As String
    ''' <summary>
    ''' The date is kept as text, and nothing here parses or checks its format.
    ''' </summary>
    Public Property Data As String
    Public Property TipoLog As Tipo
End Class
End Namespace
