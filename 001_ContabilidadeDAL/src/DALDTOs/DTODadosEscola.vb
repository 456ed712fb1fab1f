' Gathers a school's identification, contact, print-header and banking data into one object,
' filled entirely by a single 48-argument constructor. The properties are grouped by purpose: core
' identifiers and foreign keys, address details for printed document headers, the management body
' and administrative services contacts, tax and registration numbers, the treasurer, economato
' codes, and bank/SEPA details. No value is checked or converted, so zero keys and empty strings
' pass through unchanged.
Namespace DALDTOs
Public Class DTODadosEscola

    ''' <summary>
    ''' These five names already start with an underscore, so their hidden backing fields are named
    ''' __Iban and so on.
    ''' </summary>
    Public Property _Iban As String
    Public Property _BicSwift As String
    Public Property _UsaContaTesouro As Boolean
    Public Property _RefBancoSEPA As String
    Public Property _SEPACodigoDGT As String

    Public Property PK_Escola As Integer
    Public Property FK_EscolaMisi As Integer
    Public Property CodigoEscola As String
    Public Property NomeEscola As String
    Public Property CodCliente As String
    Public Property PortariaEscola As String
    ''' <summary>
    ''' Date-like values such as DataPortaria and InicioActividade are plain strings, so their
    ''' format is whatever the caller supplies.
    ''' </summary>
    Public Property DataPortaria As String
    Public Property ObsPortaria As String
    Public Property FK_Cae As Integer
    Public Property FK_Dre As Integer

    'Para efeitos de impressão em documentos:
    '.Informações do Cabeçalho'
    Public Property NomeImpressao As String
    Public Property Morada As String
    Public Property FK_CodigoPostal As Integer
    ''' <summary>
    ''' Codigo_Postal holds the postal code text alongside the FK_CodigoPostal key, and the
    ''' constructor fills it from the CodigoPostal parameter.
    ''' </summary>
    Public Property Codigo_Postal As String
    Public Property Telefone As String
    Public Property Telemovel As String
    Public Property Fax As String
    Public Property Email As String
    Public Property FK_Distrito As Integer
    Public Property FK_Concelho As Integer
    Public Property FK_Freguesia As Integer
    '.Órgão de Gestão'
    Public Property FK_OrgaoGestao As Integer
    Public Property NomeOrgaoGestao As String
    Public Property SexoOrgaoGestao As String
    '.Serviços Administrativos'
    Public Property FK_ServicosAdm As Integer
    Public Property NomeServicosAdm As String
    Public Property SexoServicosAdm As String

    '.Dados Identificação Escola'
    Public Property NIF As Integer
    Public Property NIB As String
    Public Property NumAlvara As String
    Public Property InicioActividade As String
    Public Property FK_TipoContratoME As Integer
    Public Property LocalidadeImpressao As String
    'Para efeitos de impressão em documentos::
    Public Property Niss As String
    Public Property Ncga As String
    '.Tesoureiro'
    Public Property Nome_Tesoureiro As String
    Public Property Sexo_Tesoureiro As String

    '.Misi de Economato'
    Public Property Capitulo_ME As String
    Public Property Divisao_ME As String
    Public Property Subdivisao_ME As String
    Public Property CodMin_ME As String
    Public Property CodSec_ME As String
    Public Property Tesouraria_Guias As String

    ''' <summary>
    ''' Arguments are positional and many adjacent ones are Strings. Swapping two of them, such as
    ''' Telefone and Telemovel, compiles silently and stores data in the wrong properties. The last
    ''' five arguments feed the underscore-prefixed banking properties that are declared first.
    ''' </summary>
    Sub New(ByVal PK_Escola As Integer,
            ByVal FK_EscolaMisi As Integer,
            ByVal CodigoEscola As String,
            ByVal NomeEscola As String,
            ByVal CodCliente As String,
            ByVal PortariaEscola As String,
            ByVal DataPortaria As String,
            ByVal ObsPortaria As String,
            ByVal FK_Cae As Integer,
            ByVal FK_Dre As Integer,
            ByVal NomeImpressao As String,
            ByVal Morada As String,
            ByVal FK_CodigoPostal As Integer,
            ByVal CodigoPostal As String,
            ByVal Telefone As String,
            ByVal Telemovel As String,
            ByVal Fax As String,
            ByVal Email As String,
            ByVal FK_Distrito As Integer,
            ByVal FK_Concelho As Integer,
            ByVal FK_Freguesia As Integer,
            ByVal FK_OrgaoGestao As Integer,
            ByVal NomeOrgaoGestao As String,
            ByVal SexoOrgaoGestao As String,
            ByVal FK_ServicosAdm As Integer,
            ByVal NomeServicosAdm As String,
            ByVal SexoServicosAdm As String,
            ByVal NIF As Integer,
            ByVal NIB As String,
            ByVal NumAlvara As String,
            ByVal InicioActividade As String,
            ByVal FK_TipoContratoME As Integer,
            ByVal LocalidadeImpressao As String,
            ByVal Niss As String,
            ByVal Ncga As String,
            ByVal NomeTesoureiro As String,
            ByVal SexoTesoureiro As String,
            ByVal CapituloME As String,
            ByVal DivisaoME As String,
            ByVal SubdivisaoME As String,
            ByVal CodMinME As String,
            ByVal CodSecME As String,
            ByVal TesourariaGuias As String,
            ByVal Iban As String,
            ByVal BicSwift As String,
            ByVal UsaContaTesouro As Boolean,
            ByVal RefBancoSEPA As String,
            ByVal SEPACodigoDGT As String)

        ' Writing to the backing fields is required here. Parameters such as PK_Escola shadow the
        ' properties of the same name, so PK_Escola = PK_Escola would only copy the parameter onto
        ' itself and leave the property at 0.
        _PK_Escola = PK_Escola
        _FK_EscolaMisi = FK_EscolaMisi
        _CodigoEscola = CodigoEscola
        _NomeEscola = NomeEscola
        _CodCliente = CodCliente
        _PortariaEscola = PortariaEscola
        _DataPortaria = DataPortaria
        _ObsPortaria = ObsPortaria
        _FK_Cae = FK_Cae
        _FK_Dre = FK_Dre
        _NomeImpressao = NomeImpressao
        _Morada = Morada
        _FK_CodigoPostal = FK_CodigoPostal
        ' The parameter CodigoPostal and the property Codigo_Postal have different names, so this
        ' line alone sets the mapping.
        _Codigo_Postal = CodigoPostal
        _Telefone = Telefone
        _Telemovel = Telemovel
        _Fax = Fax
        _Email = Email
        _FK_Distrito = FK_Distrito
        _FK_Concelho = FK_Concelho
        _FK_Freguesia = FK_Freguesia

        _FK_OrgaoGestao = FK_OrgaoGestao
        _NomeOrgaoGestao = NomeOrgaoGestao
        _SexoOrgaoGestao = SexoOrgaoGestao

        _FK_ServicosAdm = FK_ServicosAdm
        _NomeServicosAdm = NomeServicosAdm
        _SexoServicosAdm = SexoServicosAdm

        _NIF = NIF
        _NIB = NIB
        _NumAlvara = NumAlvara
        _InicioActividade = InicioActividade
        _FK_TipoContratoME = FK_TipoContratoME
        _LocalidadeImpressao = LocalidadeImpressao
        _Niss = Niss
        _Ncga = Ncga
        ' NomeTesoureiro and SexoTesoureiro map to the underscored properties Nome_Tesoureiro and
        ' Sexo_Tesoureiro.
        _Nome_Tesoureiro = NomeTesoureiro
        _Sexo_Tesoureiro = SexoTesoureiro

        _Capitulo_ME = CapituloME
        _Divisao_ME = DivisaoME
        _Subdivisao_ME = SubdivisaoME
        _CodMin_ME = CodMinME
        _CodSec_ME = CodSecME
        _Tesouraria_Guias = TesourariaGuias
        ' Here _Iban names the property itself, not a backing field, so this line and the next
        ' four go through the property setters.
        _Iban = Iban
        _BicSwift = BicSwift
        _UsaContaTesouro = UsaContaTesouro
        _RefBancoSEPA = RefBancoSEPA
        _SEPACodigoDGT = SEPACodigoDGT

    End Sub

End Class
End Namespace
