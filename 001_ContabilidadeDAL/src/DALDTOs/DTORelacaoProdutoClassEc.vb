Namespace DALDTOs
    ''' <summary>
    ''' Link between a product and one economic classification. The alinea and sub-alinea codes are
    ''' kept as separate strings.
    ''' </summary>
    Public Class DTORelacaoProdutoClassEc

        ''' <summary>
        ''' Copies each argument into its backing field or auto-property without validating it, so
        ''' null strings and zero keys are stored unchanged.
        ''' </summary>
        Public Sub New(ByVal PK_ProdutoClEc As Integer,
                       ByVal FK_Produto As Integer,
                       ByVal FK_Classificacao_Economica As Integer,
                       ByVal ClassificacaoEconomica As String,
                       ByVal DescricaoClassificacao As String,
                       ByVal ClassifAlinea As String,
                       ByVal ClassifSubAlinea As String,
                       ByVal classifAA As Boolean)
            _PK_ProdutoClEc = PK_ProdutoClEc
            _FK_Produto = FK_Produto
            _FK_Classificacao_Economica = FK_Classificacao_Economica
            _Classificacao_Economica = ClassificacaoEconomica
            _DescricaoClassificacao = DescricaoClassificacao
            _ClassifAlinea = ClassifAlinea
            _ClassifSubAlinea = ClassifSubAlinea
            ' Me. is needed because the parameter name differs from the property only in case.
            Me.ClassifAA = classifAA
        End Sub

        ''' <summary>
        ''' Backing fields for the four explicit properties below, whose setters assign with no
        ''' checks.
        ''' </summary>
        Private _PK_ProdutoClEc As Integer
        Private _FK_Produto As Integer
        Private _FK_Classificacao_Economica As Integer
        Private _Classificacao_Economica As String
        ''' <summary>
        ''' Despite the leading underscore, these three are public auto-properties, not private
        ''' fields, and they are the only accessors for the description, alinea and sub-alinea
        ''' values.
        ''' </summary>
        Public Property _DescricaoClassificacao As String
        Public Property _ClassifAlinea As String
        Public Property _ClassifSubAlinea As String
        ''' <summary>
        ''' Set only from the constructor's last argument; nothing else in this class reads it.
        ''' </summary>
        Public Property ClassifAA As Boolean
        Public Property PK_ProdutoClEc() As Integer
            Get
                Return _PK_ProdutoClEc
            End Get
            Set(ByVal Value As Integer)
                _PK_ProdutoClEc = Value
            End Set
        End Property

        Public Property FK_Produto() As Integer
            Get
                Return _FK_Produto
            End Get
            Set(ByVal Value As Integer)
                _FK_Produto = Value
            End Set
        End Property

        Public Property FK_Classificacao_Economica() As Integer
            Get
                Return _FK_Classificacao_Economica
            End Get
            Set(ByVal Value As Integer)
                _FK_Classificacao_Economica = Value
            End Set
        End Property

        Public Property Classificacao_Economica() As String
            Get
                Return _Classificacao_Economica
            End Get
            Set(ByVal Value As String)
                _Classificacao_Economica = Value
            End Set
        End Property

        ''' <summary>
        ''' Keeps at most the first 8 characters of Classificacao_Economica, or the whole string if
        ''' shorter, then appends the alinea and sub-alinea codes with no separator. For example,
        ''' "ABCDEFGHIJ", "01" and "02" give "ABCDEFGH0102". A null alinea or sub-alinea adds
        ''' nothing to the result.
        ''' </summary>
        Public Function ToDotFormat_C1C2C3ALSA() As String
            Return Left(Classificacao_Economica, 8) + _ClassifAlinea + _ClassifSubAlinea
        End Function
    End Class
End Namespace
