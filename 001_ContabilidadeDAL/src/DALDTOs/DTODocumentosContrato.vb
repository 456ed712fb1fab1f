Namespace DALDTOs

    ''' <summary>
    ''' A file attached to a contract, holding its key, the contract key, the file name, a
    ''' description and the binary contents.
    ''' </summary>
    Public Class DTODocumentosContrato
        Private _PK_DocumentoContrato As Integer
        ''' <summary>
        ''' Owning contract key; nothing here checks that the contract exists.
        ''' </summary>
        Private _FK_Contrato As Integer
        Private _Nome_Ficheiro As String
        Private _Descricao_Documento As String
        ''' <summary>
        ''' File contents are held in memory in full, and the same array is shared, not copied, on
        ''' get and set.
        ''' </summary>
        Private _Documento As Byte()


        Public Property PK_DocumentoContrato() As Integer
            Get
                Return _PK_DocumentoContrato
            End Get
            Set(ByVal value As Integer)
                _PK_DocumentoContrato = value
            End Set
        End Property

        ''' <summary>
        ''' Variavel referente a coluna FK_Contrato no base de dados.
        ''' </summary>
        Public Property FK_Contrato() As Integer
            Get
                Return _FK_Contrato
            End Get
            Set(ByVal value As Integer)
                _FK_Contrato = value
            End Set
        End Property

        ''' <summary>
        ''' Variavel referente a coluna Nome_Ficheiro no base de dados.
        ''' </summary>
        Public Property Nome_Ficheiro() As String
            Get
                Return _Nome_Ficheiro
            End Get
            Set(ByVal value As String)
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
            Set(ByVal value As String)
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
            Set(ByVal value As Byte())
                _Documento = value
            End Set
        End Property


        ''' <summary>
        ''' Stores each argument as given, with no checks; a Nothing DocumentoBinario leaves
        ''' Documento as Nothing.
        ''' </summary>
        Public Sub New(PK_DocumentoContrato As Integer, FK_Contrato As Integer, NomeFicheiro As String, DescricaoDocumento As String, DocumentoBinario As Byte())
            _PK_DocumentoContrato = PK_DocumentoContrato
            _FK_Contrato = FK_Contrato
            _Nome_Ficheiro = NomeFicheiro
            _Descricao_Documento = DescricaoDocumento
            _Documento = DocumentoBinario
        End Sub
    End Class

End Namespace
