' Holds the values of one DTOEncargo record, its optional guia data and its cost-centre split as
' plain property holders, with no database access or validation of their own. Each class is filled
' by a single constructor that takes every value by position, and none of them has a parameterless
' constructor. DTOEncargo keeps a DTOEncargoGuiaExtraOrc, which keeps a list of Rubricas, and a
' list of DTOEncargoCentroCusto in Centro_Custos; all of these are held by reference. Two methods
' read the stored state: GetDescricaoNumCompromisso builds a display string from
' Numero_Compromisso or _NumExtraOrc, and ToDTOEncargoASE copies part of the fields into an
' InovarServices.DALDTOsSASE.DTOEncargo.
Namespace DALDTOs

    ''' <summary>
    ''' Two property styles sit side by side. The first region uses auto-implemented properties,
    ''' several with a leading underscore in their public name. The second region pairs each
    ''' property with a private backing field whose setter only stores the value.
    ''' </summary>
    Public Class DTOEncargo
#Region "NOVAS PROPRIEDADES GUIAS FATURA"
        ''' <summary>
        ''' A leading underscore here is part of a public property's name, not a private field. The
        ''' constructor's `_Observacoes = Observacoes` assigns this property from a differently
        ''' named argument.
        ''' </summary>
        Public Property _Observacoes As String
        ''' <summary>
        ''' GetDescricaoNumCompromisso reads this together with _NumExtraOrc to decide on the "E"
        ''' form of the number. ToDTOEncargoASE forwards it unchanged.
        ''' </summary>
        Public Property _ExtraOrcamental As Boolean
        ''' <summary>
        ''' ToDTOEncargoASE sends this key, not PK_Encargo, as the first argument of the object it
        ''' builds.
        ''' </summary>
        Public Property FKEncargoSASE As Integer
        ''' <summary>
        ''' This is an Integer here, while the guia's _NumAutorizacaoGuiaExtraOrcamental is a
        ''' String. The constructor fills it from the parameter NumeroAutorizacao.
        ''' </summary>
        Public Property NumAutorizacao As Integer

        Public Property _FKRubricaOrcamentalColuna6 As Integer
        ''' <summary>
        ''' Only this object keeps this value. ToDTOEncargoASE forwards _FKEncargoSaseEstornado
        ''' instead.
        ''' </summary>
        Public Property _FKEncargoEstornado As Integer
        Public Property _FKEncargoSaseEstornado As Integer


        ''' <summary>
        ''' This is stored as given and is not returned by ToDTOEncargoASE, which builds a new
        ''' object from this instance's own fields.
        ''' </summary>
        Public Property _DTOEncargoSASE As InovarServices.DALDTOsSASE.DTOEncargo

        ''' <summary>
        ''' GetDescricaoNumCompromisso shows this only when the "E" rule applies; otherwise it uses
        ''' Numero_Compromisso.
        ''' </summary>
        Public Property _NumExtraOrc As Integer
        Public Property _KeyEncargoSimplificado As String
        Public Property Fk_Cliente As Integer
        Public Property _NumeroGuiaExtraorcamental As String
        Public Property _DUCGuiaExtraorcamental As String

        ''' <summary>
        ''' Whatever the constructor receives, including Nothing, is kept as is. No code in this
        ''' class reads it.
        ''' </summary>
        Public Property _DadosGuiaReposicaoExtraOrcamental As DTOEncargoGuiaExtraOrc

        ''' <summary>
        ''' Classe para guardar os dados das rubricas de guias relativas a encargos normais.
        ''' </summary>
        Public Class DTOEncargoGuiaExtraOrc
            Public Property _FFGuiaExtraOrcamental As String
            Public Property _TipoGuiaExtraOrcamental As String
            Public Property _NomeEntidadeGuiaExtraOrcamental As String
            Public Property _NIFEntidadeGuiaExtraOrcamental As String
            Public Property _MoradaEntidadeGuiaExtraOrcamental As String
            Public Property _MotivoEntidadeGuiaExtraOrcamental As String
            Public Property _NumAutorizacaoGuiaExtraOrcamental As String

            ''' <summary>
            ''' This holds the caller's list reference, so adding or removing items in that list
            ''' later changes what this object exposes.
            ''' </summary>
            Public Property LstRubricas As List(Of Rubricas)

            ''' <summary>
            ''' Each argument is copied into its matching property with no trimming or checks, so
            ''' empty strings or Nothing pass straight through.
            ''' </summary>
            Public Sub New(FFGuiaExtraOrcamental As String, TipoGuiaExtraOrcamental As String, NomeEntidadeGuiaExtraOrcamental As String, NIFEntidadeGuiaExtraOrcamental As String, MoradaEntidadeGuiaExtraOrcamental As String, MotivoEntidadeGuiaExtraOrcamental As String, NumAutorizacaoGuiaExtraOrcamental As String, rubricas As List(Of Rubricas))
                _FFGuiaExtraOrcamental = FFGuiaExtraOrcamental
                _TipoGuiaExtraOrcamental = TipoGuiaExtraOrcamental
                _NomeEntidadeGuiaExtraOrcamental = NomeEntidadeGuiaExtraOrcamental
                _NIFEntidadeGuiaExtraOrcamental = NIFEntidadeGuiaExtraOrcamental
                _MoradaEntidadeGuiaExtraOrcamental = MoradaEntidadeGuiaExtraOrcamental
                _MotivoEntidadeGuiaExtraOrcamental = MotivoEntidadeGuiaExtraOrcamental
                _NumAutorizacaoGuiaExtraOrcamental = NumAutorizacaoGuiaExtraOrcamental
                Me.LstRubricas = rubricas
            End Sub

            ''' <summary>
            ''' Each entry ties one amount in Valor to an encargo through FkEncargo and carries its
            ''' own classification and activity strings.
            ''' </summary>
            Public Class Rubricas
                Public Property PkRubrica As Integer
                Public Property ClassifGuiaExtraOrcamental As String
                Public Property NumAtivExtraOrcamental As String
                Public Property FkEncargo As Integer
                Public Property Valor As Double
                ''' <summary>
                ''' The parameter order (key, encargo, classification, activity, value) differs from
                ''' the order the properties are declared in, so positional calls must follow this
                ''' signature.
                ''' </summary>
                Public Sub New(pkRub As Integer, fkEncargo As Integer, classif As String, numAtiv As String, valor As Double)
                    Me.PkRubrica = pkRub
                    ' Me. is required here. VB names are case-insensitive, so the parameter
                    ' fkEncargo hides the property FkEncargo, and a bare assignment would write
                    ' the parameter to itself. The same applies to Valor below.
                    Me.FkEncargo = fkEncargo
                    Me.ClassifGuiaExtraOrcamental = classif
                    Me.NumAtivExtraOrcamental = numAtiv
                    Me.Valor = valor
                End Sub
            End Class


        End Class

#End Region

#Region "PROPRIEDADES"
        ''' <summary>
        ''' From here on, each property wraps a private field. The constructor writes these fields
        ''' directly, which has the same effect as using the setters because the setters add no
        ''' logic.
        ''' </summary>
        Private _PK_Encargo As Integer
        Public Property PK_Encargo() As Integer
            Get
                Return _PK_Encargo
            End Get
            Set(ByVal value As Integer)
                _PK_Encargo = value
            End Set
        End Property

        Private _Numero_Compromisso As Integer
        Public Property Numero_Compromisso() As Integer
            Get
                Return _Numero_Compromisso
            End Get
            Set(ByVal value As Integer)
                _Numero_Compromisso = value
            End Set
        End Property

        ''' <summary>
        ''' Dates are kept as text. GetDescricaoNumCompromisso parses only this one, and only when
        ''' it is exactly ten characters long.
        ''' </summary>
        Private _Data_Compromisso As String
        Public Property Data_Compromisso() As String
            Get
                Return _Data_Compromisso
            End Get
            Set(ByVal value As String)
                _Data_Compromisso = value
            End Set
        End Property

        Private _Numero_Requisicao As Integer
        Public Property Numero_Requisicao() As Integer
            Get
                Return _Numero_Requisicao
            End Get
            Set(ByVal value As Integer)
                _Numero_Requisicao = value
            End Set
        End Property

        Private _Codigo_Requisicao As String
        Public Property Codigo_Requisicao() As String
            Get
                Return _Codigo_Requisicao
            End Get
            Set(ByVal value As String)
                _Codigo_Requisicao = value
            End Set
        End Property

        Private _Numero_RDF As Integer
        Public Property Numero_RDF() As Integer
            Get
                Return _Numero_RDF
            End Get
            Set(ByVal value As Integer)
                _Numero_RDF = value
            End Set
        End Property

        Private _Codigo_RDF As String
        Public Property Codigo_RDF() As String
            Get
                Return _Codigo_RDF
            End Get
            Set(ByVal value As String)
                _Codigo_RDF = value
            End Set
        End Property

        Private _Data_Requisicao As String
        Public Property Data_Requisicao() As String
            Get
                Return _Data_Requisicao
            End Get
            Set(ByVal value As String)
                _Data_Requisicao = value
            End Set
        End Property

        Private _Data_RDF As String
        Public Property Data_RDF() As String
            Get
                Return _Data_RDF
            End Get
            Set(ByVal value As String)
                _Data_RDF = value
            End Set
        End Property

        Private _FK_Fornecedor As Integer
        Public Property FK_Fornecedor() As Integer
            Get
                Return _FK_Fornecedor
            End Get
            Set(ByVal value As Integer)
                _FK_Fornecedor = value
            End Set
        End Property

        Private _Nome_Fornecedor As String
        Public Property Nome_Fornecedor() As String
            Get
                Return _Nome_Fornecedor
            End Get
            Set(ByVal value As String)
                _Nome_Fornecedor = value
            End Set
        End Property

        Private _FK_AlunoFornecedor As Integer
        Public Property FK_AlunoFornecedor() As Integer
            Get
                Return _FK_AlunoFornecedor
            End Get
            Set(ByVal value As Integer)
                _FK_AlunoFornecedor = value
            End Set
        End Property

        Private _FK_PessoalFornecedor As Integer
        Public Property FK_PessoalFornecedor() As Integer
            Get
                Return _FK_PessoalFornecedor
            End Get
            Set(ByVal value As Integer)
                _FK_PessoalFornecedor = value
            End Set
        End Property

        ''' <summary>
        ''' None of the three totals is derived from the others in this class. Whether
        ''' Valor_TotalSemIva plus Valor_TotalIva equals Valor_TotalComIva depends entirely on what
        ''' callers pass in.
        ''' </summary>
        Private _Valor_TotalSemIva As Double
        Public Property Valor_TotalSemIva() As Double
            Get
                Return _Valor_TotalSemIva
            End Get
            Set(ByVal value As Double)
                _Valor_TotalSemIva = value
            End Set
        End Property

        Private _Valor_TotalIva As Double
        Public Property Valor_TotalIva() As Double
            Get
                Return _Valor_TotalIva
            End Get
            Set(ByVal value As Double)
                _Valor_TotalIva = value
            End Set
        End Property

        Private _Valor_TotalComIva As Double
        Public Property Valor_TotalComIva() As Double
            Get
                Return _Valor_TotalComIva
            End Get
            Set(ByVal value As Double)
                _Valor_TotalComIva = value
            End Set
        End Property

        Private _FK_Folio As Integer
        Public Property FK_Folio() As Integer
            Get
                Return _FK_Folio
            End Get
            Set(ByVal value As Integer)
                _FK_Folio = value
            End Set
        End Property

        Private _Nome_Folio As String
        Public Property Nome_Folio() As String
            Get
                Return _Nome_Folio
            End Get
            Set(ByVal value As String)
                _Nome_Folio = value
            End Set
        End Property

        Private _Numero_Atividade As String
        Public Property Numero_Atividade() As String
            Get
                Return _Numero_Atividade
            End Get
            Set(ByVal value As String)
                _Numero_Atividade = value
            End Set
        End Property

        ''' <summary>
        ''' The field is spelled _Numero_FonteFinac while the property is Numero_FonteFinanc, so a
        ''' text search for one name will not find the other.
        ''' </summary>
        Private _Numero_FonteFinac As String
        Public Property Numero_FonteFinanc() As String
            Get
                Return _Numero_FonteFinac
            End Get
            Set(ByVal value As String)
                _Numero_FonteFinac = value
            End Set
        End Property

        Private _FK_ClassificacaoEconomica As Integer
        Public Property FK_ClassificacaoEconomica() As Integer
            Get
                Return _FK_ClassificacaoEconomica
            End Get
            Set(ByVal value As Integer)
                _FK_ClassificacaoEconomica = value
            End Set
        End Property

        Private _Classificacao_Economica As String
        Public Property Classificacao_Economica() As String
            Get
                Return _Classificacao_Economica
            End Get
            Set(ByVal value As String)
                _Classificacao_Economica = value
            End Set
        End Property

        Private _FK_FolhaCofre As Integer
        Public Property FK_FolhaCofre() As Integer
            Get
                Return _FK_FolhaCofre
            End Get
            Set(ByVal value As Integer)
                _FK_FolhaCofre = value
            End Set
        End Property

        Private _Numero_FolhaCofre As Integer
        Public Property Numero_FolhaCofre() As Integer
            Get
                Return _Numero_FolhaCofre
            End Get
            Set(ByVal value As Integer)
                _Numero_FolhaCofre = value
            End Set
        End Property

        Private _Data_Fatura As String
        Public Property Data_Fatura() As String
            Get
                Return _Data_Fatura
            End Get
            Set(ByVal value As String)
                _Data_Fatura = value
            End Set
        End Property

        Private _Numero_Fatura As String
        Public Property Numero_Fatura() As String
            Get
                Return _Numero_Fatura
            End Get
            Set(ByVal value As String)
                _Numero_Fatura = value
            End Set
        End Property

        Private _FK_TipoPagamento As Integer
        Public Property FK_TipoPagamento() As Integer
            Get
                Return _FK_TipoPagamento
            End Get
            Set(ByVal value As Integer)
                _FK_TipoPagamento = value
            End Set
        End Property

        Private _Forma_Pagamento As String
        Public Property Forma_Pagamento() As String
            Get
                Return _Forma_Pagamento
            End Get
            Set(ByVal value As String)
                _Forma_Pagamento = value
            End Set
        End Property

        Private _Data_Pagamento As String
        Public Property Data_Pagamento() As String
            Get
                Return _Data_Pagamento
            End Get
            Set(ByVal value As String)
                _Data_Pagamento = value
            End Set
        End Property

        Private _Nome_Anexos As String
        Public Property Nome_Anexos() As String
            Get
                Return _Nome_Anexos
            End Get
            Set(ByVal value As String)
                _Nome_Anexos = value
            End Set
        End Property

        ''' <summary>
        ''' These _Inicial totals are separate from the current Valor_Total* values and are never
        ''' synchronised with them here. ToDTOEncargoASE passes both sets on.
        ''' </summary>
        Private _ValorTotalSemIva_Inicial As Double
        Public Property ValorTotalSemIva_Inicial() As Double
            Get
                Return _ValorTotalSemIva_Inicial
            End Get
            Set(ByVal value As Double)
                _ValorTotalSemIva_Inicial = value
            End Set
        End Property

        Private _ValorTotalIva_Inicial As Double
        Public Property ValorTotalIva_Inicial() As Double
            Get
                Return _ValorTotalIva_Inicial
            End Get
            Set(ByVal value As Double)
                _ValorTotalIva_Inicial = value
            End Set
        End Property

        Private _ValorTotalComIva_Inicial As Double
        Public Property ValorTotalComIva_Inicial() As Double
            Get
                Return _ValorTotalComIva_Inicial
            End Get
            Set(ByVal value As Double)
                _ValorTotalComIva_Inicial = value
            End Set
        End Property

        ''' <summary>
        ''' This is the caller's list reference, not a copy. Nothing here checks that the entries'
        ''' percentages or values add up to the encargo totals.
        ''' </summary>
        Private _Centro_Custos As List(Of DTOEncargoCentroCusto)
        Public Property Centro_Custos() As List(Of DTOEncargoCentroCusto)
            Get
                Return _Centro_Custos
            End Get
            Set(ByVal value As List(Of DTOEncargoCentroCusto))
                _Centro_Custos = value
            End Set
        End Property

        Private _Data_AutorizacaoPag As String
        Public Property Data_AutorizacaoPag() As String
            Get
                Return _Data_AutorizacaoPag
            End Get
            Set(ByVal value As String)
                _Data_AutorizacaoPag = value
            End Set
        End Property
#End Region

#Region "CONSTRUTORES"
        ''' <summary>
        ''' Every property of DTOEncargo is set from exactly one argument, matched by position. Many
        ''' arguments share a type (Integer, String, Double), so swapping two of the same type still
        ''' compiles but stores values in the wrong properties.
        ''' </summary>
        Public Sub New(ByVal PKEncargo As Integer, ByVal NumeroCompromisso As Integer, ByVal DataCompromisso As String, ByVal NumeroRequisicao As Integer, ByVal CodigoRequisicao As String, ByVal NumeroRDF As Integer, ByVal CodigoRDF As String, ByVal DataRequisicao As String, ByVal DataRDF As String, ByVal FKFornecedor As Integer, ByVal NomeFornecedor As String, ByVal FKAlunoFornecedor As Integer, ByVal FKPessoalFornecedor As Integer, ByVal ValorTotalSemIva As Double, ByVal ValorTotalIva As Double, ByVal ValorTotalComIva As Double, ByVal FKFolio As Integer, ByVal NomeFolio As String, ByVal NumeroAtividade As String, ByVal NumeroFonteFinac As String, ByVal FKClassificacaoEconomica As Integer, ByVal ClassificacaoEconomica As String, ByVal FKFolhaCofre As Integer, ByVal NumeroFolhaCofre As Integer, ByVal DataFatura As String, ByVal NumeroFatura As String, ByVal FKTipoPagamento As Integer, ByVal FormaPagamento As String, ByVal DataPagamento As String, ByVal NomeAnexos As String, ByVal ValorTotalSemIvaInicial As Double, ByVal ValorTotalIvaInicial As Double, ByVal ValorTotalComIvaInicial As Double, ByVal CentroCustos As List(Of DTOEncargoCentroCusto), ByVal DataAutorizacaoPag As String, ByVal Observacoes As String, ByVal ExtraOrcamental As Boolean, ByVal FKEncargoSASE As Integer, ByVal NumeroAutorizacao As Integer, ByVal FKRubricaOrcamentalColuna6 As Integer, ByVal FKEncargoEstornado As Integer, ByVal FKEncargoSaseEstornado As Integer, ByVal DTOEncargoSASE As InovarServices.DALDTOsSASE.DTOEncargo, ByVal NumExtraOrc As Integer, ByVal KeyEncargoSimplificado As String, ByVal FkCliente As Integer, ByVal NumeroGuiaExtraorcamental As String, ByVal DUCGuiaExtraorcamental As String, ByVal DadosGuiaReposicaoExtraOrcamental As DTOEncargoGuiaExtraOrc)
            _PK_Encargo = PKEncargo
            _Numero_Compromisso = NumeroCompromisso
            _Data_Compromisso = DataCompromisso
            _Numero_Requisicao = NumeroRequisicao
            _Codigo_Requisicao = CodigoRequisicao
            _Numero_RDF = NumeroRDF
            _Codigo_RDF = CodigoRDF
            _Data_Requisicao = DataRequisicao
            _Data_RDF = DataRDF
            _FK_Fornecedor = FKFornecedor
            _Nome_Fornecedor = NomeFornecedor
            _FK_AlunoFornecedor = FKAlunoFornecedor
            _FK_PessoalFornecedor = FKPessoalFornecedor
            _Valor_TotalSemIva = ValorTotalSemIva
            _Valor_TotalIva = ValorTotalIva
            _Valor_TotalComIva = ValorTotalComIva
            _FK_Folio = FKFolio
            _Nome_Folio = NomeFolio
            _Numero_Atividade = NumeroAtividade
            _Numero_FonteFinac = NumeroFonteFinac
            _FK_ClassificacaoEconomica = FKClassificacaoEconomica
            _Classificacao_Economica = ClassificacaoEconomica
            _FK_FolhaCofre = FKFolhaCofre
            _Numero_FolhaCofre = NumeroFolhaCofre
            _Data_Fatura = DataFatura
            _Numero_Fatura = NumeroFatura
            _FK_TipoPagamento = FKTipoPagamento
            _Forma_Pagamento = FormaPagamento
            _Data_Pagamento = DataPagamento
            _Nome_Anexos = NomeAnexos
            _ValorTotalSemIva_Inicial = ValorTotalSemIvaInicial
            _ValorTotalIva_Inicial = ValorTotalIvaInicial
            _ValorTotalComIva_Inicial = ValorTotalComIvaInicial
            _Centro_Custos = CentroCustos
            _Data_AutorizacaoPag = DataAutorizacaoPag
            _Observacoes = Observacoes
            _ExtraOrcamental = ExtraOrcamental
            ' Me. is needed because the parameter FKEncargoSASE has the same name as the property;
            ' without it, the parameter would be assigned to itself.
            Me.FKEncargoSASE = FKEncargoSASE
            Me.NumAutorizacao = NumeroAutorizacao
            _FKRubricaOrcamentalColuna6 = FKRubricaOrcamentalColuna6
            _FKEncargoEstornado = FKEncargoEstornado
            _FKEncargoSaseEstornado = FKEncargoSaseEstornado
            _DTOEncargoSASE = DTOEncargoSASE
            _NumExtraOrc = NumExtraOrc
            _KeyEncargoSimplificado = KeyEncargoSimplificado
            Me.Fk_Cliente = FkCliente
            _NumeroGuiaExtraorcamental = NumeroGuiaExtraorcamental
            _DUCGuiaExtraorcamental = DUCGuiaExtraorcamental
            _DadosGuiaReposicaoExtraOrcamental = DadosGuiaReposicaoExtraOrcamental

        End Sub
#End Region

        ''' <summary>
        ''' Returns the plain Numero_Compromisso as text unless the record is extra-budgetary by the
        ''' rule below, in which case it returns "E" followed by _NumExtraOrc.
        ''' </summary>
        Public Function GetDescricaoNumCompromisso() As String
            ' Implicit Integer-to-String conversion is used here, so Numero_Compromisso 15 starts
            ' the result as "15".
            Dim strRes As String = Numero_Compromisso
            ' A Data_Compromisso of Nothing makes .Length throw a NullReferenceException. Any
            ' length other than ten skips parsing and keeps the plain number.
            If Me.Data_Compromisso.Length = 10 Then


                ' Only the Year of the value returned by DAL.UtilService.CDateMinha is used.
                Dim AnoEmMemoria As Integer = DAL.UtilService.CDateMinha(Me._Data_Compromisso).Year
                ' Both conditions must hold. For example, with _ExtraOrcamental True, a year of
                ' 2018 and _NumExtraOrc 7, the result is "E7"; the same record with a year of
                ' 2016, or with _ExtraOrcamental False, gives "15". A _NumExtraOrc of 0 would give
                ' "E0".
                If Me._ExtraOrcamental And AnoEmMemoria > 2016 Then
                    strRes = "E" & Me._NumExtraOrc
                End If
            End If
            Return strRes

        End Function
        ''' <summary>
        ''' FkSetor is the only outside input. Everything else comes from this instance, and the
        ''' result is a new object rather than the stored _DTOEncargoSASE.
        ''' </summary>
        Public Function ToDTOEncargoASE(FkSetor As Integer) As InovarServices.DALDTOsSASE.DTOEncargo
            ' Arguments are matched by position to the other class's constructor, so reordering or
            ' inserting a value must follow that signature exactly. FkSetor is passed next to the
            ' literal "Setor", and the document list always starts empty. PK_Encargo,
            ' FK_AlunoFornecedor, FK_PessoalFornecedor, Nome_Folio, Forma_Pagamento,
            ' Centro_Custos, _FKEncargoEstornado, _KeyEncargoSimplificado, Fk_Cliente and the guia
            ' fields are not carried across. The Me.X and Me._X forms used here read the same
            ' stored values.
            Return New InovarServices.DALDTOsSASE.DTOEncargo(Me.FKEncargoSASE, Me.Numero_Requisicao, Me._Codigo_Requisicao, Me._Numero_RDF, Me._Codigo_RDF, Me.Data_Requisicao, Me.Data_RDF, Me.FK_Fornecedor, Me.Nome_Fornecedor,
                                                                              Me.Valor_TotalSemIva, Me.Valor_TotalIva, Me.Valor_TotalComIva, Me._FK_FolhaCofre, Me.Numero_FolhaCofre, Me.Data_Fatura, Me.Numero_Fatura, Me.FK_TipoPagamento, Me.Data_Pagamento, Me.Nome_Anexos, FkSetor, "Setor",
                                                                              Me.Numero_Compromisso, Me.Data_Compromisso,
                                                                              New List(Of InovarServices.DALDTOsSASE.DTODocumentosEncargo), Me.FK_ClassificacaoEconomica,
                                                                              Me.Classificacao_Economica, Me.Numero_FonteFinanc, Me.Numero_Atividade, Me.NumAutorizacao, Me.Data_AutorizacaoPag,
                                                                              Me._Observacoes, Me._FKRubricaOrcamentalColuna6, Me._ExtraOrcamental, Me.FK_Folio, Me._FKEncargoSaseEstornado, Me._NumExtraOrc, Me.ValorTotalSemIva_Inicial, Me.ValorTotalIva_Inicial, Me.ValorTotalComIva_Inicial)


        End Function
    End Class

    ''' <summary>
    ''' This holds one share of an encargo assigned to a cost centre. Centro_Custos in DTOEncargo
    ''' holds a list of these.
    ''' </summary>
    Public Class DTOEncargoCentroCusto
#Region "PROPRIEDADES"
        Private _PK_EncargoCentroCusto As Integer
        Public Property PK_EncargoCentroCusto() As Integer
            Get
                Return _PK_EncargoCentroCusto
            End Get
            Set(ByVal value As Integer)
                _PK_EncargoCentroCusto = value
            End Set
        End Property

        Private _FK_CentroCusto As Integer
        Public Property FK_CentroCusto() As Integer
            Get
                Return _FK_CentroCusto
            End Get
            Set(ByVal value As Integer)
                _FK_CentroCusto = value
            End Set
        End Property

        Private _Nome_CentroCusto As String
        Public Property Nome_CentroCusto() As String
            Get
                Return _Nome_CentroCusto
            End Get
            Set(ByVal value As String)
                _Nome_CentroCusto = value
            End Set
        End Property

        ''' <summary>
        ''' This value and Valor_Atribuido are stored independently; nothing here computes one from
        ''' the other, so keeping them consistent is left to callers.
        ''' </summary>
        Private _Percentagem_CentroCusto As Double
        Public Property Percentagem_CentroCusto() As Double
            Get
                Return _Percentagem_CentroCusto
            End Get
            Set(ByVal value As Double)
                _Percentagem_CentroCusto = value
            End Set
        End Property

        Private _Valor_Atribuido As Double
        Public Property Valor_Atribuido() As Double
            Get
                Return _Valor_Atribuido
            End Get
            Set(ByVal value As Double)
                _Valor_Atribuido = value
            End Set
        End Property
        ''' <summary>
        ''' An entry can carry two links, Fk_Encargo and FK_EncargoASE. The constructor sets both
        ''' from its last two arguments.
        ''' </summary>
        Public Property Fk_Encargo As Integer
        Public Property FK_EncargoASE As Integer


#End Region

#Region "CONSTRUTORES"
        Public Sub New(ByVal PKEncargoCentroCusto As Integer, ByVal FKCentroCusto As Integer, ByVal NomeCentroCusto As String, ByVal PercentagemCentroCusto As Double, ByVal ValorAtribuido As Double, ByVal Fk_Encargo As Integer, ByVal FK_EncargoASE As Integer)
            _PK_EncargoCentroCusto = PKEncargoCentroCusto
            _FK_CentroCusto = FKCentroCusto
            _Nome_CentroCusto = NomeCentroCusto
            _Percentagem_CentroCusto = PercentagemCentroCusto
            _Valor_Atribuido = ValorAtribuido

            ' Me. is required because the parameters Fk_Encargo and FK_EncargoASE have the same
            ' names as the properties they fill; a bare assignment would leave the properties at
            ' zero.
            Me.Fk_Encargo = Fk_Encargo
            Me.FK_EncargoASE = FK_EncargoASE

        End Sub

#End Region

    End Class


End Namespace
