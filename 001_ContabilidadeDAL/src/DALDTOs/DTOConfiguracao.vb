' Bundles application settings: SMTP mail connection details, a flag for printing dates on
' reports, a CIBE endpoint and two access flags. Six settings use explicit private fields wrapped
' by matching properties, while three are auto-properties. The constructor writes the fields
' directly, so logic later added to a setter would not run on construction.
Namespace DALDTOs
Public Class DTOConfiguracao
    Private _Email_SMTP As String
    Private _Email_LoginSMTP As String
    Private _Email_PassSMTP As String
    ''' <summary>
    ''' The SMTP port is kept as a String, so any numeric parsing or validation falls to the code
    ''' that uses it.
    ''' </summary>
    Private _Email_PortaSMTP As String
    Private _Email_SSL As Boolean
    Private _ImprimeData_Relatorios As Boolean

    ''' <summary>
    ''' Unlike the region below, these are auto-properties, and the leading underscore is part of
    ''' the public name, not a field marker.
    ''' </summary>
    Public Property _EndPointCIBE As String
    Public Property EscolaUsaAplicacaoAlunos As Boolean
    Public Property _PermiteAcessoMunicipio As Boolean

#Region "Configurações de Email"

    Public Property Email_SMTP() As String
        Get
            Return _Email_SMTP
        End Get
        Set(value As String)
            _Email_SMTP = value
        End Set
    End Property

    Public Property Email_LoginSMTP() As String
        Get
            Return _Email_LoginSMTP
        End Get
        Set(value As String)
            _Email_LoginSMTP = value
        End Set
    End Property

    Public Property Email_PassSMTP() As String
        Get
            Return _Email_PassSMTP
        End Get
        Set(value As String)
            _Email_PassSMTP = value
        End Set
    End Property

    Public Property Email_PortaSMTP() As String
        Get
            Return _Email_PortaSMTP
        End Get
        Set(value As String)
            _Email_PortaSMTP = value
        End Set
    End Property

    Public Property Email_SSL() As Boolean
        Get
            Return _Email_SSL
        End Get
        Set(value As Boolean)
            _Email_SSL = value
        End Set
    End Property

    Public Property ImprimeData_Relatorios() As Boolean
        Get
            Return _ImprimeData_Relatorios
        End Get
        Set(value As Boolean)
            _ImprimeData_Relatorios = value
        End Set
    End Property


#End Region

    Public Sub New(EmailSMTP As String, EmailLoginSMTP As String, EmailPassSMTP As String, EmailPortaSMTP As String, EmailSSL As Boolean, ImprimeDataRelatorios As Boolean, EndPointCIBE As String, EscolaUsaAplicacaoAlunos As Boolean, PermiteAcessoMunicipio As Boolean)
        _Email_SMTP = EmailSMTP
        _Email_LoginSMTP = EmailLoginSMTP
        _Email_PassSMTP = EmailPassSMTP
        _Email_PortaSMTP = EmailPortaSMTP
        _Email_SSL = EmailSSL
        _ImprimeData_Relatorios = ImprimeDataRelatorios
        _EndPointCIBE = EndPointCIBE
        ' Me. is required here because the parameter shares the property's name and would
        ' otherwise be assigned to itself.
        Me.EscolaUsaAplicacaoAlunos = EscolaUsaAplicacaoAlunos
        _PermiteAcessoMunicipio = PermiteAcessoMunicipio
    End Sub

End Class
End Namespace
