' Defines plain in-memory record types for closing-related data; each type has a constructor that
' copies every argument into a read-write property of the same name. No type touches storage, and
' no setter validates anything, so callers are responsible for consistency between fields. Callers
' that pass arguments by position depend on each constructor's parameter order, which in some
' types differs from the order the properties are declared. Cabimento also builds a string key
' from PkRel and RegistoASE. ResultadoOperacao bundles an error list with up to three result
' objects and reports whether any error was recorded.
Imports System.Collections.Generic
Imports InovarDal

Namespace DALDTOs.AberturaEncerramento

    ''' <summary>
    ''' Record with two sets of reference fields: the base PkEnc, NumRDF and NumComp, and a second
    ''' set suffixed AnoN1 with dates of their own. Every member is a get/set over a private field,
    ''' so unset Date fields hold Date.MinValue, unset numbers hold 0 and unset strings hold
    ''' Nothing.
    ''' </summary>
    Public Class Compromisso


        ''' <summary>
        ''' Record identifier, kept apart from PkEnc; both default to 0, so a record built without
        ''' them cannot be told apart from one whose key is genuinely 0.
        ''' </summary>
        Public Property Pk_EncerramentoCompromisso() As Integer
            Get
                Return m_Pk_EncerramentoCompromisso
            End Get
            Set(ByVal value As Integer)
                m_Pk_EncerramentoCompromisso = value
            End Set
        End Property
        Private m_Pk_EncerramentoCompromisso As Integer

        Public Property PkEnc() As Integer
            Get
                Return m_PkEnc
            End Get
            Set(ByVal value As Integer)
                m_PkEnc = value
            End Set
        End Property
        Private m_PkEnc As Integer

        Public Property Data() As Date
            Get
                Return m_Data
            End Get
            Set(ByVal value As Date)
                m_Data = value
            End Set
        End Property
        Private m_Data As Date
        Public Property NumComp() As Integer
            Get
                Return m_NumComp
            End Get
            Set(ByVal value As Integer)
                m_NumComp = value
            End Set
        End Property
        Private m_NumComp As Integer


        Public Property NumRDF() As Integer
            Get
                Return m_NumRDF
            End Get
            Set(ByVal value As Integer)
                m_NumRDF = value
            End Set
        End Property
        Private m_NumRDF As Integer

        Public Property Fornecedor() As String
            Get
                Return m_Fornecedor
            End Get
            Set(ByVal value As String)
                m_Fornecedor = value
            End Set
        End Property
        Private m_Fornecedor As String

        Public Property Folio() As String
            Get
                Return m_Folio
            End Get
            Set(ByVal value As String)
                m_Folio = value
            End Set
        End Property
        Private m_Folio As String

        Public Property ClEco() As String
            Get
                Return m_ClEco
            End Get
            Set(ByVal value As String)
                m_ClEco = value
            End Set
        End Property
        Private m_ClEco As String

        Public Property Valor() As Double
            Get
                Return m_Valor
            End Get
            Set(ByVal value As Double)
                m_Valor = value
            End Set
        End Property
        Private m_Valor As Double

        ''' <summary>
        ''' Encerrada and RegistoASE are independent flags, and nothing in this type ties them to
        ''' each other or to the AnoN1 fields; the code filling the record must keep them
        ''' consistent.
        ''' </summary>
        Public Property Encerrada() As Boolean
            Get
                Return m_Encerrada
            End Get
            Set(ByVal value As Boolean)
                m_Encerrada = value
            End Set
        End Property
        Private m_Encerrada As Boolean

        ''' <summary>
        ''' NumRDFAnoN1 begins the AnoN1 set, which also covers DataRDFAnoN1, PkEnc_AnoN1,
        ''' NumComp_AnoN1 and DataComp_AnoN1 and mirrors NumRDF, PkEnc and NumComp; nothing here
        ''' requires these fields to be filled.
        ''' </summary>
        Public Property NumRDFAnoN1() As Integer
            Get
                Return m_NumRDFAnoN1
            End Get
            Set(ByVal value As Integer)
                m_NumRDFAnoN1 = value
            End Set
        End Property
        Private m_NumRDFAnoN1 As Integer

        Public Property DataRDFAnoN1() As Date
            Get
                Return m_DataRDFAnoN1
            End Get
            Set(ByVal value As Date)
                m_DataRDFAnoN1 = value
            End Set
        End Property
        Private m_DataRDFAnoN1 As Date
        Public Property PkEnc_AnoN1() As Integer
            Get
                Return m_PkEnc_AnoN1
            End Get
            Set(ByVal value As Integer)
                m_PkEnc_AnoN1 = value
            End Set
        End Property
        Private m_PkEnc_AnoN1 As Integer

        Public Property RegistoASE() As Boolean
            Get
                Return m_RegistoASE
            End Get
            Set(ByVal value As Boolean)
                m_RegistoASE = value
            End Set
        End Property
        Private m_RegistoASE As Boolean

        Public Property NumComp_AnoN1() As Integer
            Get
                Return m_NumComp_AnoN1
            End Get
            Set(ByVal value As Integer)
                m_NumComp_AnoN1 = value
            End Set
        End Property
        Private m_NumComp_AnoN1 As Integer
        Public Property DataComp_AnoN1() As Date
            Get
                Return m_DataComp_AnoN1
            End Get
            Set(ByVal value As Date)
                m_DataComp_AnoN1 = value
            End Set
        End Property
        Private m_DataComp_AnoN1 As Date

        ''' <summary>
        ''' NumComp is the fourteenth parameter even though its property is declared right after
        ''' Data, and NumComp_AnoN1 and DataComp_AnoN1 come last, after RegistoASE. Positional
        ''' callers must follow this signature, not the property order.
        ''' </summary>
        Public Sub New(ByVal Pk_EncerramentoCompromisso As Integer, ByVal PkEnc As Integer, ByVal Data As Date, ByVal NumRDF As Integer, ByVal Fornecedor As String, ByVal Folio As String, ByVal ClEco As String, ByVal Valor As Double, ByVal Encerrada As Boolean, ByVal NumRDFAnoN1 As Integer, ByVal DataRDFAnoN1 As Date, ByVal PkEnc_AnoN1 As Integer, ByVal RegistoASE As Boolean, ByVal NumComp As Integer, ByVal NumComp_AnoN1 As Integer, ByVal DataComp_AnoN1 As Date)
            ' Me. is required because each parameter has the same name as its property; without it
            ' the line would assign the parameter to itself and leave the property at its default.
            Me.Pk_EncerramentoCompromisso = Pk_EncerramentoCompromisso
            Me.PkEnc = PkEnc
            Me.Data = Data
            Me.NumRDF = NumRDF
            Me.Fornecedor = Fornecedor
            Me.Folio = Folio
            Me.ClEco = ClEco
            Me.Valor = Valor
            Me.Encerrada = Encerrada
            Me.NumRDFAnoN1 = NumRDFAnoN1
            Me.DataRDFAnoN1 = DataRDFAnoN1
            Me.PkEnc_AnoN1 = PkEnc_AnoN1
            Me.RegistoASE = RegistoASE
            Me.NumComp = NumComp
            Me.NumComp_AnoN1 = NumComp_AnoN1
            Me.DataComp_AnoN1 = DataComp_AnoN1
        End Sub

    End Class



    ''' <summary>
    ''' Record shaped like Compromisso but with NumCab and Requisitante in place of NumRDF, NumComp
    ''' and Fornecedor, and without AnoN1 fields; PkRel together with RegistoASE is what
    ''' GetHashCabimento turns into a key.
    ''' </summary>
    Public Class Cabimento

        Public Property Pk_EncerramentoCabimento() As Integer
            Get
                Return m_Pk_EncerramentoCabimento
            End Get
            Set(ByVal value As Integer)
                m_Pk_EncerramentoCabimento = value
            End Set
        End Property
        Private m_Pk_EncerramentoCabimento As Integer

        Public Property PkRel() As Integer
            Get
                Return m_PkRel
            End Get
            Set(ByVal value As Integer)
                m_PkRel = value
            End Set
        End Property
        Private m_PkRel As Integer

        Public Property Data() As Date
            Get
                Return m_Data
            End Get
            Set(ByVal value As Date)
                m_Data = value
            End Set
        End Property
        Private m_Data As Date

        Public Property NumCab() As Integer
            Get
                Return m_NumCab
            End Get
            Set(ByVal value As Integer)
                m_NumCab = value
            End Set
        End Property
        Private m_NumCab As Integer

        Public Property Requisitante() As String
            Get
                Return m_Requisitante
            End Get
            Set(ByVal value As String)
                m_Requisitante = value
            End Set
        End Property
        Private m_Requisitante As String

        Public Property Folio() As String
            Get
                Return m_Folio
            End Get
            Set(ByVal value As String)
                m_Folio = value
            End Set
        End Property
        Private m_Folio As String

        Public Property ClEco() As String
            Get
                Return m_ClEco
            End Get
            Set(ByVal value As String)
                m_ClEco = value
            End Set
        End Property
        Private m_ClEco As String

        Public Property Valor() As Double
            Get
                Return m_Valor
            End Get
            Set(ByVal value As Double)
                m_Valor = value
            End Set
        End Property
        Private m_Valor As Double

        Public Property Encerrada() As Boolean
            Get
                Return m_Encerrada
            End Get
            Set(ByVal value As Boolean)
                m_Encerrada = value
            End Set
        End Property
        Private m_Encerrada As Boolean

        Public Property RegistoASE() As Boolean
            Get
                Return m_RegistoASE
            End Get
            Set(ByVal value As Boolean)
                m_RegistoASE = value
            End Set
        End Property
        Private m_RegistoASE As Boolean


        ''' <summary>
        ''' Parameters follow the declaration order of the properties, and each one goes through its
        ''' public property, so any logic later added to a setter also runs during construction.
        ''' </summary>
        Public Sub New(ByVal Pk_EncerramentoCabimento As Integer, ByVal PkRel As Integer, ByVal Data As Date, ByVal NumCab As Integer, ByVal Requisitante As String, ByVal Folio As String, ByVal ClEco As String, ByVal Valor As Double, ByVal Encerrada As Boolean, ByVal RegistoASE As Boolean)
            Me.Pk_EncerramentoCabimento = Pk_EncerramentoCabimento
            Me.PkRel = PkRel
            Me.Data = Data
            Me.NumCab = NumCab
            Me.Requisitante = Requisitante
            Me.Folio = Folio
            Me.ClEco = ClEco
            Me.Valor = Valor
            Me.Encerrada = Encerrada
            Me.RegistoASE = RegistoASE
        End Sub

        ''' <summary>
        ''' Builds the key by putting PkRel after "0#" when RegistoASE is True and before "#0"
        ''' otherwise. For example, PkRel 42 gives "0#42" with the flag set and "42#0" without it.
        ''' The same PkRel under the two flag values therefore gets different keys, except for PkRel
        ''' 0, where both branches return "0#0".
        ''' </summary>
        Public Function GetHashCabimento() As String
            If RegistoASE = True Then
                Return "0#" + CType(PkRel, String)
            End If
            Return CType(PkRel, String) + "#0"
        End Function

        ''' <summary>
        ''' Shared overload with the same logic, so a key can be computed from raw values without
        ''' building a Cabimento. The two bodies must change together, or keys made from instances
        ''' will stop matching keys made from raw values.
        ''' </summary>
        Public Shared Function GetHashCabimento(PkRel As Integer, RegistoASE As Boolean) As String
            If RegistoASE = True Then
                Return "0#" + CType(PkRel, String)
            End If
            Return CType(PkRel, String) + "#0"
        End Function
    End Class

    ''' <summary>
    ''' Four-field record pairing IdRelacaoNec with a Folio, Classificacao and Valor. It has no
    ''' RegistoASE flag, so it cannot produce a GetHashCabimento key by itself.
    ''' </summary>
    Public Class ValoresCabimento

        Public Property IdRelacaoNec() As Integer
            Get
                Return m_IdRelacaoNec
            End Get
            Set(ByVal value As Integer)
                m_IdRelacaoNec = value
            End Set
        End Property
        Private m_IdRelacaoNec As Integer

        Public Property Folio() As String
            Get
                Return m_Folio
            End Get
            Set(ByVal value As String)
                m_Folio = value
            End Set
        End Property
        Private m_Folio As String

        Public Property Classificacao() As String
            Get
                Return m_Classificacao
            End Get
            Set(ByVal value As String)
                m_Classificacao = value
            End Set
        End Property
        Private m_Classificacao As String

        Public Property Valor() As Double
            Get
                Return m_Valor
            End Get
            Set(ByVal value As Double)
                m_Valor = value
            End Set
        End Property
        Private m_Valor As Double

        ''' <summary>
        ''' Parameter order matches the declaration order, and nothing is checked, so a Nothing
        ''' Folio or Classificacao is stored as is.
        ''' </summary>
        Public Sub New(ByVal IdRelacaoNec As Integer, ByVal Folio As String, ByVal Classificacao As String, ByVal Valor As Double)
            Me.IdRelacaoNec = IdRelacaoNec
            Me.Folio = Folio
            Me.Classificacao = Classificacao
            Me.Valor = Valor
        End Sub

    End Class

    ''' <summary>
    ''' Holds two debit/credit pairs for one Conta: the DuranteAno_ values and the Encerr_ values.
    ''' No property derives one pair from the other, and no balance is computed here; all four
    ''' amounts come in through the constructor and default to 0 otherwise.
    ''' </summary>
    Public Class ContasSaldam

        Public Property Conta() As String
            Get
                Return m_Conta
            End Get
            Set(ByVal value As String)
                m_Conta = value
            End Set
        End Property
        Private m_Conta As String
        Public Property DuranteAno_SaldoDeb() As Double
            Get
                Return m_DuranteAno_SaldoDeb
            End Get
            Set(ByVal value As Double)
                m_DuranteAno_SaldoDeb = value
            End Set
        End Property
        Private m_DuranteAno_SaldoDeb As Double
        Public Property DuranteAno_SaldoCred() As Double
            Get
                Return m_DuranteAno_SaldoCred
            End Get
            Set(ByVal value As Double)
                m_DuranteAno_SaldoCred = value
            End Set
        End Property
        Private m_DuranteAno_SaldoCred As Double

        Public Property Encerr_Deb() As Double
            Get
                Return m_Encerr_Deb
            End Get
            Set(ByVal value As Double)
                m_Encerr_Deb = value
            End Set
        End Property
        Private m_Encerr_Deb As Double

        Public Property Encerr_Cred() As Double
            Get
                Return m_Encerr_Cred
            End Get
            Set(ByVal value As Double)
                m_Encerr_Cred = value
            End Set
        End Property
        Private m_Encerr_Cred As Double

        ''' <summary>
        ''' Parameters follow the declaration order: Conta first, then the DuranteAno_ debit and
        ''' credit, then the Encerr_ debit and credit. Swapping a debit and a credit argument
        ''' compiles without error, because all four are Double.
        ''' </summary>
        Public Sub New(ByVal Conta As String, ByVal DuranteAno_SaldoDeb As Double, ByVal DuranteAno_SaldoCred As Double, ByVal Encerr_Deb As Double, ByVal Encerr_Cred As Double)
            Me.Conta = Conta
            Me.DuranteAno_SaldoDeb = DuranteAno_SaldoDeb
            Me.DuranteAno_SaldoCred = DuranteAno_SaldoCred
            Me.Encerr_Deb = Encerr_Deb
            Me.Encerr_Cred = Encerr_Cred
        End Sub

    End Class

    ''' <summary>
    ''' Holds both a guia-level amount, ValorGuia, and a ValorPorCE tied to ClassEc, stored as
    ''' separate values. Nothing in this type checks that per-classification amounts add up to
    ''' ValorGuia.
    ''' </summary>
    Public Class ReembolsoRestituicoes

        Public Property PkGuia() As Integer
            Get
                Return m_PkGuia
            End Get
            Set(ByVal value As Integer)
                m_PkGuia = value
            End Set
        End Property
        Private m_PkGuia As Integer
        Public Property DataGuia() As Date
            Get
                Return m_DataGuia
            End Get
            Set(ByVal value As Date)
                m_DataGuia = value
            End Set
        End Property
        Private m_DataGuia As Date

        Public Property FF As String
            Get
                Return m_FF
            End Get
            Set(ByVal value As String)
                m_FF = value
            End Set
        End Property
        Private m_FF As String

        ''' <summary>
        ''' FkFF is a plain integer stored alongside the FF string; neither is derived from the
        ''' other, so both must be supplied.
        ''' </summary>
        Public Property FkFF As Integer
            Get
                Return m_FkFF
            End Get
            Set(ByVal value As Integer)
                m_FkFF = value
            End Set
        End Property
        Private m_FkFF As Integer

        Public Property NumGuia As Integer
            Get
                Return m_NumGuia
            End Get
            Set(ByVal value As Integer)
                m_NumGuia = value
            End Set
        End Property
        Private m_NumGuia As Integer

        Public Property ValorGuia As Double
            Get
                Return m_ValorGuia
            End Get
            Set(ByVal value As Double)
                m_ValorGuia = value
            End Set
        End Property
        Private m_ValorGuia As Double

        Public Property FK_ReceitaEstado As Integer
            Get
                Return m_FK_ReceitaEstado
            End Get
            Set(ByVal value As Integer)
                m_FK_ReceitaEstado = value
            End Set
        End Property
        Private m_FK_ReceitaEstado As Integer

        Public Property ClassEc As String
            Get
                Return m_ClassEc
            End Get
            Set(ByVal value As String)
                m_ClassEc = value
            End Set
        End Property
        Private m_ClassEc As String

        ''' <summary>
        ''' Kept separate from ClassEc; nothing here computes one from the other, so a caller
        ''' changing ClassEc must also update this value if the two are meant to match.
        ''' </summary>
        Public Property ClassEcVisualizacao As String
            Get
                Return m_ClassEcVisualizacao
            End Get
            Set(ByVal value As String)
                m_ClassEcVisualizacao = value
            End Set
        End Property
        Private m_ClassEcVisualizacao As String

        Public Property ValorPorCE() As Double
            Get
                Return m_ValorPorCE
            End Get
            Set(ByVal value As Double)
                m_ValorPorCE = value
            End Set
        End Property
        Private m_ValorPorCE As Double

        ''' <summary>
        ''' The only nullable date in these records: Nothing means no value, whereas the plain Date
        ''' properties fall back to Date.MinValue when unset. Read it through HasValue or
        ''' GetValueOrDefault, because .Value throws when it is empty.
        ''' </summary>
        Public Property DataPagamento As Date?
            Get
                Return m_DataPagamento
            End Get
            Set(ByVal value As Date?)
                m_DataPagamento = value
            End Set
        End Property
        Private m_DataPagamento As Date?

        ''' <summary>
        ''' Defaults to False when not set; the constructor always assigns it from its argument.
        ''' </summary>
        Public Property JaComReembolso() As Boolean
            Get
                Return m_JaComReembolso
            End Get
            Set(ByVal value As Boolean)
                m_JaComReembolso = value
            End Set
        End Property
        Private m_JaComReembolso As Boolean

        Public Property DescricaoClass() As String
            Get
                Return m_DescricaoClass
            End Get
            Set(ByVal value As String)
                m_DescricaoClass = value
            End Set
        End Property
        Private m_DescricaoClass As String


        ''' <summary>
        ''' Parameter order differs from property order: DataPagamento is seventh, before
        ''' FK_ReceitaEstado, and ClassEcVisualizacao comes after ValorPorCE. Positional callers
        ''' must follow this signature rather than the declaration order.
        ''' </summary>
        Public Sub New(ByVal PkGuia As Integer, ByVal DataGuia As Date, ByVal FF As String, ByVal FkFF As Integer, ByVal NumGuia As Integer, ByVal ValorGuia As Double, ByVal DataPagamento As Date?, ByVal FK_ReceitaEstado As Integer, ByVal ClassEc As String, ByVal ValorPorCE As Double, ByVal ClassEcVisualizacao As String, ByVal JaComReembolso As Boolean, ByVal DescricaoClass As String)
            Me.PkGuia = PkGuia
            Me.DataGuia = DataGuia
            Me.FF = FF
            Me.FkFF = FkFF
            Me.NumGuia = NumGuia
            Me.ValorGuia = ValorGuia
            Me.FK_ReceitaEstado = FK_ReceitaEstado
            Me.ClassEc = ClassEc
            Me.ValorPorCE = ValorPorCE
            Me.DataPagamento = DataPagamento
            Me.ClassEcVisualizacao = ClassEcVisualizacao
            Me.JaComReembolso = JaComReembolso
            Me.DescricaoClass = DescricaoClass
        End Sub

    End Class


    ''' <summary>
    ''' Result holder: ListaErros collects messages, while RecNC, Encargo and EncargoASE carry
    ''' whatever objects the operation produced. Any of the three can be Nothing, since the
    ''' constructor stores them unchecked.
    ''' </summary>
    Public Class ResultadoOperacao
        Public Property ListaErros As List(Of String)
        Public Property RecNC As DTOReceitaNaoCobrada
        Public Property Encargo As DTOEncargo
        ''' <summary>
        ''' The type is written with its full namespace, unlike Encargo's unqualified DTOEncargo,
        ''' which is resolved through the file's imports and enclosing namespace.
        ''' </summary>
        Public Property EncargoASE As InovarServices.DALDTOsSASE.DTOEncargo


        ''' <summary>
        ''' Stores the list reference as given, since List is a reference type; messages the caller
        ''' adds to that same list afterwards are therefore counted by TemErros.
        ''' </summary>
        Public Sub New(ByVal ListaErros As List(Of String), RecNC As DTOReceitaNaoCobrada, Encargo As DTOEncargo, EncargoASE As InovarServices.DALDTOsSASE.DTOEncargo)
            Me.ListaErros = ListaErros
            Me.RecNC = RecNC
            Me.Encargo = Encargo
            Me.EncargoASE = EncargoASE
        End Sub

        ''' <summary>
        ''' Returns True when the list holds at least one message and False for an empty list. It
        ''' reads Count directly, so ListaErros must be a list, not Nothing, before this property is
        ''' read; otherwise a NullReferenceException is raised.
        ''' </summary>
        Public ReadOnly Property TemErros() As Boolean
            Get
                Return ListaErros.Count > 0
            End Get
        End Property

    End Class

End Namespace
