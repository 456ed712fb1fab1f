' Carries one stored file tied to an encargo record: its own key, the key of the record it belongs
' to, the file name, a description and the file content as a byte array. The constructor fills all
' five fields at once, and each property then reads or replaces one field.
Namespace DALDTOs
    Public Class DTODocumentosEncargo
        Private _PK_DocumentoEncargo As Integer
        Private _FK_Encargo As Integer
        Private _Nome_Ficheiro As String
        Private _Descricao_Documento As String
        ''' <summary>
        ''' Holds the very array passed to the constructor or setter, not a copy of it, so later
        ''' changes the caller makes to that array show through Documento.
        ''' </summary>
        Private _Documento As Byte()

        Public Property PK_DocumentoEncargo() As Integer
            Get
                Return _PK_DocumentoEncargo
            End Get
            Set(value As Integer)
                _PK_DocumentoEncargo = value
            End Set
        End Property

        Public Property FK_Encargo() As Integer
            Get
                Return _FK_Encargo
            End Get
            Set(value As Integer)
                _FK_Encargo = value
            End Set
        End Property

        Public Property Nome_Ficheiro() As String
            Get
                Return _Nome_Ficheiro
            End Get
            Set(value As String)
                _Nome_Ficheiro = value
            End Set
        End Property

        Public Property Descricao_Documento() As String
            Get
                Return _Descricao_Documento
            End Get
            Set(value As String)
                _Descricao_Documento = value
            End Set
        End Property

        Public Property Documento() As Byte()
            Get
                Return _Documento
            End Get
            Set(value As Byte())
                _Documento = value
            End Set
        End Property

        ''' <summary>
        ''' The parameter names drop the underscores used by the properties; the order is own key,
        ''' owning record key, file name, description, then content.
        ''' </summary>
        Public Sub New(PKDocumentoEncargo As Integer, FKEncargo As Integer, NomeFicheiro As String, DescricaoDocumento As String, DocumentoBinario As Byte())
            _PK_DocumentoEncargo = PKDocumentoEncargo
            _FK_Encargo = FKEncargo
            _Nome_Ficheiro = NomeFicheiro
            _Descricao_Documento = DescricaoDocumento
            _Documento = DocumentoBinario
        End Sub
    End Class
End Namespace
