' Record of the Imagens table of the images database (students' photos); only the columns its callers use, plus the key.
Imports SubSonic
Imports System.Xml.Serialization
Namespace DALIMAGENS
#Region " Imagem "

'''<summary>
''' This is an ActiveRecord class which wraps the Imagens table.
'''</summary>
<Serializable()> _
Public Class Imagem
    Inherits ActiveRecord(Of Imagem)
#Region " .ctors and Default Settings "
    ''' <summary>
    ''' Builds the schema if needed and sets the column defaults, then MarkNew flags the record as
    ''' not yet stored, so saving it inserts a row.
    ''' </summary>
    Public Sub New()
        Me.SetSQLProps()
        SetDefaults()
        MarkNew()
    End Sub
    ''' <summary>
    ''' Loads the row whose column columnName equals columnValue; pass a name from Columns, for
    ''' example New Imagem(Imagem.Columns.Fk_Aluno, 12) for the photo of student 12.
    ''' </summary>
    Public Sub New(ByVal columnName As String, ByVal columnValue As Object)
        Me.SetSQLProps()
        SetDefaults()
        Me.LoadByParam(columnName, columnValue)
    End Sub
#End Region

#Region "Schema and Query Accessor"
    Protected Shared Sub SetSQLProps()
        GetTableSchema()
    End Sub
    Public Shared ReadOnly Property Schema() As TableSchema.Table
        Get
            ' The schema may be read before any instance exists, so it is built on first use here.
            If BaseSchema Is Nothing Then
                SetSQLProps()
            End If
            Return BaseSchema
        End Get
    End Property

    Private Overloads Shared Sub GetTableSchema()
        ' The guard means the schema is built and registered with the provider only once, however
        ' many records are created.
        If Not IsSchemaInitialized Then
            'Schema declaration
            Dim schema As TableSchema.Table = New TableSchema.Table("Imagens", TableType.Table, DataService.GetInstance("SubSonicProviderImagens"))
            schema.Columns = New TableSchema.TableColumnCollection()
            schema.SchemaName = "dbo"
            'columns

            Dim colvarPk_Imagem As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
            colvarPk_Imagem.ColumnName = "Pk_Imagem"
            colvarPk_Imagem.DataType = DbType.Int32
            colvarPk_Imagem.MaxLength = 0
            ' The database assigns the key on insert.
            colvarPk_Imagem.AutoIncrement = True
            colvarPk_Imagem.IsNullable = False
            colvarPk_Imagem.IsPrimaryKey = True
            colvarPk_Imagem.IsForeignKey = False
            colvarPk_Imagem.IsReadOnly = False
            schema.Columns.Add(colvarPk_Imagem)

            Dim colvarFk_Aluno As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
            colvarFk_Aluno.ColumnName = "Fk_Aluno"
            colvarFk_Aluno.DataType = DbType.Int32
            colvarFk_Aluno.MaxLength = 0
            colvarFk_Aluno.AutoIncrement = False
            colvarFk_Aluno.IsNullable = True
            colvarFk_Aluno.IsPrimaryKey = False
            colvarFk_Aluno.IsForeignKey = False
            colvarFk_Aluno.IsReadOnly = False
            schema.Columns.Add(colvarFk_Aluno)

            BaseSchema = schema
            'add this schema to the provider
            'so we can query it later
            DataService.Providers("SubSonicProviderImagens").AddSchema("Imagens", schema)
        End If
    End Sub
#End Region

#Region "Props"
    <XmlAttribute("Pk_Imagem")> _
    Public Property Pk_Imagem As Integer
        Get
            Return Me.GetColumnValue(Of Integer)(Columns.Pk_Imagem)
        End Get
        Set(value As Integer)
            SetColumnValue(Columns.Pk_Imagem, value)
        End Set
    End Property

    <XmlAttribute("Fk_Aluno")> _
    Public Property Fk_Aluno As Integer
        Get
            ' A NULL column reads as 0, so a photo with no student and one linked to key 0 look
            ' the same here.
            Dim val As Integer? = Me.GetColumnValue(Of Integer?)(Columns.Fk_Aluno)
            If Not (val.HasValue) Then
                Return 0
            Else
                Return val.Value
            End If
        End Get
        Set(value As Integer)
            ' Always writes an Integer, so through this property the column cannot be set back to
            ' NULL.
            SetColumnValue(Columns.Fk_Aluno, value)
        End Set
    End Property
#End Region

#Region "Columns Struct"
    ''' <summary>
    ''' Column names used by the accessors above and by callers' queries; each must match the
    ''' ColumnName given in GetTableSchema.
    ''' </summary>
    Public Structure Columns
        Dim x As Integer
        Public Shared Pk_Imagem As String = "Pk_Imagem"
        Public Shared Fk_Aluno As String = "Fk_Aluno"
    End Structure
#End Region

End Class
#End Region
End Namespace
