' Carries one stored file linked to a RelacaoNecessidades record, with its own integer key, the
' linking key, a file name, a description and the raw bytes. All five are set by a single
' constructor and then exposed through one property per field. Nothing is validated, so a zero
' key, an empty name or a Nothing byte array is stored exactly as given.
Namespace DALDTOs

    Public Class DTODocumentosRelNecessidades

        Private _PK_DocumentoRelNecessidades As Integer
        Private _FK_RelacaoNecessidades As Integer
        Private _Nome_Ficheiro As String
        Private _Descricao_Documento As String
        ''' <summary>
        ''' Keeps the array reference that was handed in, not a copy, so changes made elsewhere to
        ''' that array appear here.
        ''' </summary>
        Private _Documento As Byte()

        ''' <summary>
        ''' Own key of the document; the only constructor always sets it, and 0 is accepted like any
        ''' other value.
        ''' </summary>
        Public Property PK_DocumentoRelNecessidades() As Integer
            Get
                Return _PK_DocumentoRelNecessidades
            End Get
            Set(ByVal value As Integer)
                _PK_DocumentoRelNecessidades = value
            End Set
        End Property

        ''' <summary>
        ''' Key of the owning RelacaoNecessidades record; the class does not check that such a
        ''' record exists.
        ''' </summary>
        Public Property FK_RelacaoNecessidades() As Integer
            Get
                Return _FK_RelacaoNecessidades
            End Get
            Set(ByVal value As Integer)
                _FK_RelacaoNecessidades = value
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

        Public Sub New(PKDocumentoRelNecessidades As Integer, FKRelacaoNecessidades As Integer, NomeFicheiro As String, DescricaoDocumento As String, DocumentoBinario As Byte())
            _PK_DocumentoRelNecessidades = PKDocumentoRelNecessidades
            _FK_RelacaoNecessidades = FKRelacaoNecessidades
            _Nome_Ficheiro = NomeFicheiro
            _Descricao_Documento = DescricaoDocumento
            _Documento = DocumentoBinario
        End Sub

    End Class

End Namespace
