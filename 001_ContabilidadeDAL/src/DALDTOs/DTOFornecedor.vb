' Models a supplier record with identifier fields (NIF, NISS), address, bank values (NIB, IBAN,
' BICSWIFT), contact details, validity texts and codes. The record is built in one step by a
' 24-argument constructor that copies each argument into its property. Properties then read or
' replace those values without validation, so the object carries exactly what the caller supplied.
' A nested DadosTipo class holds just four fields, id, name, NIF and a TipoFornecedor enum value,
' independently of a full supplier object.
Namespace DALDTOs
Public Class DTOFornecedor
#Region "Propriedades"

    Private _PK_Fornecedor As Integer
    Public Property PK_Fornecedor() As Integer
        Get
            Return _PK_Fornecedor
        End Get
        Set(ByVal Value As Integer)
            _PK_Fornecedor = Value
        End Set
    End Property

    ''' <summary>
    ''' Kept as a String even though a TipoFornecedor enum exists below. Nothing in this class maps
    ''' between the two, so callers decide which text values are used.
    ''' </summary>
    Private _Tipo_Fornecedor As String
    Public Property Tipo_Fornecedor() As String
        Get
            Return _Tipo_Fornecedor
        End Get
        Set(ByVal Value As String)
            _Tipo_Fornecedor = Value
        End Set
    End Property

    Private _Fornecedor_Activo As Boolean
    Public Property Fornecedor_Activo() As Boolean
        Get
            Return _Fornecedor_Activo
        End Get
        Set(ByVal Value As Boolean)
            _Fornecedor_Activo = Value
        End Set
    End Property

    Private _Nome_Fornecedor As String
    Public Property Nome_Fornecedor() As String
        Get
            Return _Nome_Fornecedor
        End Get
        Set(ByVal Value As String)
            _Nome_Fornecedor = Value
        End Set
    End Property

    Private _NIF_Fornecedor As String
    Public Property NIF_Fornecedor() As String
        Get
            Return _NIF_Fornecedor
        End Get
        Set(ByVal Value As String)
            _NIF_Fornecedor = Value
        End Set
    End Property

    Private _NISS_Fornecedor As String
    Public Property NISS_Fornecedor() As String
        Get
            Return _NISS_Fornecedor
        End Get
        Set(ByVal Value As String)
            _NISS_Fornecedor = Value
        End Set
    End Property

    Private _Morada_Fornecedor As String
    Public Property Morada_Fornecedor() As String
        Get
            Return _Morada_Fornecedor
        End Get
        Set(ByVal Value As String)
            _Morada_Fornecedor = Value
        End Set
    End Property

    ''' <summary>
    ''' An Integer key held beside the separate CP4, CP3 and Localidade texts. Nothing here keeps
    ''' the key and the texts consistent, so changing one does not update the others.
    ''' </summary>
    Private _FK_CodigoPostal As Integer
    Public Property FK_CodigoPostal() As Integer
        Get
            Return _FK_CodigoPostal
        End Get
        Set(ByVal Value As Integer)
            _FK_CodigoPostal = Value
        End Set
    End Property

    Private _CodigoPostal_CP4 As String
    Public Property CodigoPostal_CP4() As String
        Get
            Return _CodigoPostal_CP4
        End Get
        Set(ByVal Value As String)
            _CodigoPostal_CP4 = Value
        End Set
    End Property

    Private _CodigoPostal_CP3 As String
    Public Property CodigoPostal_CP3() As String
        Get
            Return _CodigoPostal_CP3
        End Get
        Set(ByVal Value As String)
            _CodigoPostal_CP3 = Value
        End Set
    End Property

    Private _CodigoPostal_Localidade As String
    Public Property CodigoPostal_Localidade() As String
        Get
            Return _CodigoPostal_Localidade
        End Get
        Set(ByVal Value As String)
            _CodigoPostal_Localidade = Value
        End Set
    End Property

    Private _NIB_Fornecedor As String
    Public Property NIB_Fornecedor() As String
        Get
            Return _NIB_Fornecedor
        End Get
        Set(ByVal Value As String)
            _NIB_Fornecedor = Value
        End Set
    End Property

    Private _Numero_Telemovel As String
    Public Property Numero_Telemovel() As String
        Get
            Return _Numero_Telemovel
        End Get
        Set(ByVal Value As String)
            _Numero_Telemovel = Value
        End Set
    End Property

    Private _Numero_Telefone As String
    Public Property Numero_Telefone() As String
        Get
            Return _Numero_Telefone
        End Get
        Set(ByVal Value As String)
            _Numero_Telefone = Value
        End Set
    End Property

    Private _Numero_Fax As String
    Public Property Numero_Fax() As String
        Get
            Return _Numero_Fax
        End Get
        Set(ByVal Value As String)
            _Numero_Fax = Value
        End Set
    End Property

    Private _Email_Fornecedor As String
    Public Property Email_Fornecedor() As String
        Get
            Return _Email_Fornecedor
        End Get
        Set(ByVal Value As String)
            _Email_Fornecedor = Value
        End Set
    End Property

    ''' <summary>
    ''' Both validity values are strings rather than dates, so no format or ordering is enforced,
    ''' and comparing them as dates requires parsing by the caller.
    ''' </summary>
    Private _Validade_SS As String
    Public Property Validade_SS() As String
        Get
            Return _Validade_SS
        End Get
        Set(ByVal Value As String)
            _Validade_SS = Value
        End Set
    End Property

    Private _Validade_Financas As String
    Public Property Validade_Financas() As String
        Get
            Return _Validade_Financas
        End Get
        Set(ByVal Value As String)
            _Validade_Financas = Value
        End Set
    End Property

    Private _Observacoes_Fornecedor As String
    Public Property Observacoes_Fornecedor() As String
        Get
            Return _Observacoes_Fornecedor
        End Get
        Set(ByVal Value As String)
            _Observacoes_Fornecedor = Value
        End Set
    End Property

    ''' <summary>
    ''' Codigo_Interno is an Integer while Codigo_Fornecedor below is a String, so the two codes
    ''' cannot be compared without conversion.
    ''' </summary>
    Private _Codigo_Interno As Integer
    Public Property Codigo_Interno() As Integer
        Get
            Return _Codigo_Interno
        End Get
        Set(ByVal Value As Integer)
            _Codigo_Interno = Value
        End Set
    End Property

    Private _Codigo_Fornecedor As String
    Public Property Codigo_Fornecedor() As String
        Get
            Return _Codigo_Fornecedor
        End Get
        Set(ByVal Value As String)
            _Codigo_Fornecedor = Value
        End Set
    End Property


    ''' <summary>
    ''' Unlike the field-backed properties above, these three are auto-properties whose public names
    ''' start with an underscore, so callers write for example obj._IBAN.
    ''' </summary>
    Public Property _IBAN As String
    Public Property _BICSWIFT As String
    ''' <summary>
    ''' Holds 0 when the constructor's optional last argument is omitted, so a supplier built
    ''' without that value reports 0.
    ''' </summary>
    Public Property _FKFornecedorSASE As Integer

#End Region

#Region "Metodos Construtores"

    ''' <summary>
    ''' Arguments are positional and 19 of them are String, so swapping NumeroTelemovel and
    ''' NumeroTelefone, or CodigoPostalCP4 and CodigoPostalCP3, still compiles and silently stores
    ''' each in the other's field. Only FKFornecedorSASE may be left out, and it then defaults to 0.
    ''' </summary>
    Public Sub New(ByVal PKFornecedor As Integer, ByVal TipoFornecedor As String, ByVal FornecedorActivo As Boolean, ByVal NomeFornecedor As String, ByVal NIFFornecedor As String, ByVal NISSFornecedor As String, ByVal MoradaFornecedor As String, ByVal FKCodigoPostal As Integer, ByVal CodigoPostalCP4 As String, ByVal CodigoPostalCP3 As String, ByVal CodigoPostalLocalidade As String, ByVal NIBFornecedor As String, ByVal NumeroTelemovel As String, ByVal NumeroTelefone As String, ByVal NumeroFax As String, ByVal EmailFornecedor As String, ByVal ValidadeSS As String, ByVal ValidadeFinancas As String, ByVal ObservacoesFornecedor As String, ByVal CodigoInterno As Integer, ByVal CodigoFornecedor As String, ByVal IBAN As String, ByVal BICSWIFT As String, ByVal Optional FKFornecedorSASE As Integer = 0)

        Me._PK_Fornecedor = PKFornecedor
        Me._Tipo_Fornecedor = TipoFornecedor
        Me._Fornecedor_Activo = FornecedorActivo
        Me._Nome_Fornecedor = NomeFornecedor
        Me._NIF_Fornecedor = NIFFornecedor
        Me._NISS_Fornecedor = NISSFornecedor
        Me._Morada_Fornecedor = MoradaFornecedor
        Me._FK_CodigoPostal = FKCodigoPostal
        Me._CodigoPostal_CP4 = CodigoPostalCP4
        Me._CodigoPostal_CP3 = CodigoPostalCP3
        Me._CodigoPostal_Localidade = CodigoPostalLocalidade
        Me._NIB_Fornecedor = NIBFornecedor
        Me._Numero_Telemovel = NumeroTelemovel
        Me._Numero_Telefone = NumeroTelefone
        Me._Numero_Fax = NumeroFax
        Me._Email_Fornecedor = EmailFornecedor
        Me._Validade_SS = ValidadeSS
        Me._Validade_Financas = ValidadeFinancas
        Me._Observacoes_Fornecedor = ObservacoesFornecedor
        Me._Codigo_Interno = CodigoInterno
        Me._Codigo_Fornecedor = CodigoFornecedor

        ' These last three go to auto-properties rather than private fields, but the effect is the
        ' same because those properties have no logic of their own.
        Me._IBAN = IBAN
        Me._BICSWIFT = BICSWIFT
        Me._FKFornecedorSASE = FKFornecedorSASE

    End Sub
#End Region

    ''' <summary>
    ''' A reduced supplier view made of id, name, NIF and type enum. Building one neither requires
    ''' nor creates a DTOFornecedor.
    ''' </summary>
    Public Class DadosTipo
        Public Property IdFornecedor As Integer
        Public Property Nome As String
        Public Property NIF As String
        Public Property Tipo As TipoFornecedor

        ''' <summary>
        ''' The parameters share the property names, so the Me qualifier is what makes each line
        ''' assign the property. Without it, the parameter would be assigned to itself and the
        ''' property would stay at its default.
        ''' </summary>
        Public Sub New(ByVal IdFornecedor As Integer, ByVal Nome As String, ByVal NIF As String, ByVal Tipo As DTOFornecedor.TipoFornecedor)
            Me.IdFornecedor = IdFornecedor
            Me.Nome = Nome
            Me.NIF = NIF
            Me.Tipo = Tipo
        End Sub

    End Class

    ''' <summary>
    ''' Members take implicit Integer values in order: Contabilidade = 0, Ase = 1, Pessoal = 2,
    ''' aluno = 3. A default or zero-converted value therefore reads as Contabilidade, and inserting
    ''' or reordering members shifts the numbers that any stored or compared values rely on.
    ''' </summary>
    Enum TipoFornecedor
        Contabilidade
        Ase
        Pessoal
        aluno
    End Enum

End Class
End Namespace
