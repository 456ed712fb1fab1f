' Record of the Imagens_Pessoal table of the images database (staff photos); only the columns its callers use, plus the key.
Imports SubSonic
Imports System.Xml.Serialization
Namespace DALIMAGENS
#Region " Imagens_Pessoal "

'''<summary>
''' This is an ActiveRecord class which wraps the Imagens_Pessoal table.
'''</summary>
<Serializable()> _
Public Class Imagens_Pessoal
    Inherits ActiveRecord(Of Imagens_Pessoal)
#Region " .ctors and Default Settings "
    Public Sub New()
        Me.SetSQLProps()
        SetDefaults()
        MarkNew()
    End Sub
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
            If BaseSchema Is Nothing Then
                SetSQLProps()
            End If
            Return BaseSchema
        End Get
    End Property

    Private Overloads Shared Sub GetTableSchema()
        If Not IsSchemaInitialized Then
            'Schema declaration
            Dim schema As TableSchema.Table = New TableSchema.Table("Imagens_Pessoal", TableType.Table, DataService.GetInstance("SubSonicProviderImagens"))
            schema.Columns = New TableSchema.TableColumnCollection()
            schema.SchemaName = "dbo"
            'columns

            Dim colvarPk_Imagens_Pessoal As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
            colvarPk_Imagens_Pessoal.ColumnName = "Pk_Imagens_Pessoal"
            colvarPk_Imagens_Pessoal.DataType = DbType.Int32
            colvarPk_Imagens_Pessoal.MaxLength = 0
            colvarPk_Imagens_Pessoal.AutoIncrement = True
            colvarPk_Imagens_Pessoal.IsNullable = False
            colvarPk_Imagens_Pessoal.IsPrimaryKey = True
            colvarPk_Imagens_Pessoal.IsForeignKey = False
            colvarPk_Imagens_Pessoal.IsReadOnly = False
            schema.Columns.Add(colvarPk_Imagens_Pessoal)

            Dim colvarFk_Pessoal As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
            colvarFk_Pessoal.ColumnName = "Fk_Pessoal"
            colvarFk_Pessoal.DataType = DbType.Int32
            colvarFk_Pessoal.MaxLength = 0
            colvarFk_Pessoal.AutoIncrement = False
            colvarFk_Pessoal.IsNullable = True
            colvarFk_Pessoal.IsPrimaryKey = False
            colvarFk_Pessoal.IsForeignKey = False
            colvarFk_Pessoal.IsReadOnly = False
            schema.Columns.Add(colvarFk_Pessoal)

            BaseSchema = schema
            'add this schema to the provider
            'so we can query it later
            DataService.Providers("SubSonicProviderImagens").AddSchema("Imagens_Pessoal", schema)
        End If
    End Sub
#End Region

#Region "Props"
    <XmlAttribute("Pk_Imagens_Pessoal")> _
    Public Property Pk_Imagens_Pessoal As Integer
        Get
            Return Me.GetColumnValue(Of Integer)(Columns.Pk_Imagens_Pessoal)
        End Get
        Set(value As Integer)
            SetColumnValue(Columns.Pk_Imagens_Pessoal, value)
        End Set
    End Property

    <XmlAttribute("Fk_Pessoal")> _
    Public Property Fk_Pessoal As Integer
        Get
            Dim val As Integer? = Me.GetColumnValue(Of Integer?)(Columns.Fk_Pessoal)
            If Not (val.HasValue) Then
                Return 0
            Else
                Return val.Value
            End If
        End Get
        Set(value As Integer)
            SetColumnValue(Columns.Fk_Pessoal, value)
        End Set
    End Property
#End Region

#Region "Columns Struct"
    Public Structure Columns
        Dim x As Integer
        Public Shared Pk_Imagens_Pessoal As String = "Pk_Imagens_Pessoal"
        Public Shared Fk_Pessoal As String = "Fk_Pessoal"
    End Structure
#End Region

End Class
#End Region
End Namespace
