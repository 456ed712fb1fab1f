Namespace DALDTOs
    ''' <summary>
    ''' A file attached to a supplier, with its document key, the supplier key, the file name, a
    ''' description and the contents.
    ''' </summary>
    Public Class DTODocumentosFornecedor
        Private _PK_DocumentoFornecedor As Integer
        Private _FK_Fornecedor As Integer
        Private _Nome_Ficheiro As String
        Private _Descricao_Documento As String
        ''' <summary>
        ''' Holds the entire file; get and set pass the same array reference, so no copy is made.
        ''' </summary>
        Private _Documento As Byte()


        ''' <summary>
        ''' Document key as given; this class never generates or checks it.
        ''' </summary>
        Public Property PK_DocumentoFornecedor() As Integer
            Get
                Return _PK_DocumentoFornecedor
            End Get
            Set(value As Integer)
                _PK_DocumentoFornecedor = value
            End Set
        End Property

        ''' <summary>
        ''' Variavel referente a coluna FK_Fornecedor no base de dados.
        ''' </summary>
        Public Property FK_Fornecedor() As Integer
            Get
                Return _FK_Fornecedor
            End Get
            Set(value As Integer)
                _FK_Fornecedor = value
            End Set
        End Property

        ''' <summary>
        ''' Variavel referente a coluna Nome_Ficheiro no base de dados.
        ''' </summary>
        Public Property Nome_Ficheiro() As String
            Get
                Return _Nome_Ficheiro
            End Get
            Set(value As String)
                _Nome_Ficheiro = value
            End Set
        End Property

        ''' <summary>
        ''' Variavel referente a coluna Descricao_Documento no base de dados.
        ''' </summary>
        Public Property Descricao_Documento() As String
            Get
                Return _Descricao_Documento
            End Get
            Set(value As String)
                _Descricao_Documento = value
            End Set
        End Property

        ''' <summary>
        ''' Variavel referente a coluna Documento no base de dados.
        ''' </summary>
        Public Property Documento() As Byte()
            Get
                Return _Documento
            End Get
            Set(value As Byte())
                _Documento = value
            End Set
        End Property


        ''' <summary>
        ''' Plain field assignment with no checks, so empty names, Nothing contents and zero keys
        ''' are all accepted.
        ''' </summary>
        Public Sub New(PKDocumentoFornecedor As Integer, FKFornecedor As Integer, NomeFicheiro As String, DescricaoDocumento As String, DocumentoBinario As Byte())
            _PK_DocumentoFornecedor = PKDocumentoFornecedor
            _FK_Fornecedor = FKFornecedor
            _Nome_Ficheiro = NomeFicheiro
            _Descricao_Documento = DescricaoDocumento
            _Documento = DocumentoBinario
        End Sub
    End Class
End Namespace
