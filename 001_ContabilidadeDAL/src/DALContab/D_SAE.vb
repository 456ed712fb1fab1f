' Maps the dbo.D_SAE table, with an auto-increment integer key PK_SAE and a nullable Descricao of
' up to 255 ANSI characters, onto a SubSonic active record. Each constructor first calls
' SetSQLProps, which builds the table schema once, registers it with the
' SubSonicProviderContabilidade provider and keeps it in BaseSchema. Only after that are defaults
' applied or a row loaded. The typed properties read and write through the name strings in
' Columns, while the ...Column properties return schema columns by position. The shared Insert and
' Update helpers build a record, fill it and save it under the current user's name.
Option Strict Off
Option Explicit On

Imports System
Imports System.Data
Imports SubSonic
Imports SubSonic.Utilities
Imports System.ComponentModel
Imports System.Xml.Serialization

Namespace DALContab

    ''' <summary>
    ''' Classe que representa o Active Record para a tabela D_SAE
    ''' </summary>
    <Serializable()>
    Public Class D_SAE
        Inherits ActiveRecord(Of D_SAE)
#Region "Construtores"
        ''' <summary>
        ''' Builds a record for a new row. The schema is ensured first, SetDefaults then fills the
        ''' values, and MarkNew flags the record so Save inserts it.
        ''' </summary>
        Public Sub New()
            Me.SetSQLProps()
            Me.InitSetDefaults()
            MarkNew()
        End Sub

        ''' <summary>
        ''' With True the values come from ForceDefaults. With False no defaults are applied at all,
        ''' unlike the parameterless constructor, but the record is still marked new.
        ''' </summary>
        Public Sub New(useDatabaseDefaults As Boolean)
            Me.SetSQLProps()
            If useDatabaseDefaults Then
                ForceDefaults()
            End If
            MarkNew()
        End Sub

        Private Sub InitSetDefaults()
            SetDefaults()
        End Sub

        ''' <summary>
        ''' Loads the row whose primary key equals keyID. The schema has to exist before LoadByKey
        ''' so that the key column is known.
        ''' </summary>
        Public Sub New(keyID As Object)
            Me.SetSQLProps()
            InitSetDefaults()
            LoadByKey(keyID)
        End Sub

        ''' <summary>
        ''' Loads by any column instead of the key; for example New D_SAE("Descricao", "abc")
        ''' matches on Descricao.
        ''' </summary>
        Public Sub New(columnName As String, columnValue As Object)
            Me.SetSQLProps()
            InitSetDefaults()
            LoadByParam(columnName, columnValue)
        End Sub
#End Region

#Region "Criação estrutura dos dados"
        Protected Shared Sub SetSQLProps()
            GetTableSchema()
        End Sub
#End Region

#Region "Propriedades do Schema"
        ''' <summary>
        ''' Builds the schema on demand while BaseSchema is still Nothing, so shared members such as
        ''' CreateQuery and the ...Column properties work before any instance exists.
        ''' </summary>
        Public Shared ReadOnly Property Schema() As TableSchema.Table
            Get
                If BaseSchema Is Nothing Then
                    SetSQLProps()
                End If
                Return BaseSchema
            End Get
        End Property

        ''' <summary>
        ''' The body runs only while IsSchemaInitialized is false, so repeated calls from the
        ''' constructors and from Schema neither rebuild nor re-register the table. The order of the
        ''' Add calls fixes the indexes that PK_SAEColumn (0) and DescricaoColumn (1) rely on.
        ''' </summary>
        Private Shared Sub GetTableSchema()
            If Not IsSchemaInitialized Then
                'Esquema do banco de dados
                Dim schema As TableSchema.Table = New TableSchema.Table("D_SAE", TableType.Table, DataService.GetInstance("SubSonicProviderContabilidade"))
                schema.Columns = New TableSchema.TableColumnCollection()
                schema.SchemaName = "dbo"
                'Colunas

                Dim colvarPKSAE As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
                colvarPKSAE.ColumnName = "PK_SAE"
                colvarPKSAE.DataType = DbType.Int32
                colvarPKSAE.MaxLength = 0
                colvarPKSAE.AutoIncrement = True
                colvarPKSAE.IsNullable = False
                colvarPKSAE.IsPrimaryKey = True
                colvarPKSAE.IsForeignKey = False
                colvarPKSAE.IsReadOnly = False

                schema.Columns.Add(colvarPKSAE)

                Dim colvarDescricao As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
                colvarDescricao.ColumnName = "Descricao"
                colvarDescricao.DataType = DbType.AnsiString
                colvarDescricao.MaxLength = 255
                colvarDescricao.AutoIncrement = False
                colvarDescricao.IsNullable = True
                colvarDescricao.IsPrimaryKey = False
                colvarDescricao.IsForeignKey = False
                colvarDescricao.IsReadOnly = False

                schema.Columns.Add(colvarDescricao)

                ' BaseSchema is set before registration, and the provider then resolves D_SAE by
                ' name for queries built through CreateQuery.
                BaseSchema = schema
                ' Adiciona o schema ao DataService
                DataService.Providers("SubSonicProviderContabilidade").AddSchema("D_SAE", schema)
            End If
        End Sub

#End Region

#Region "Query accessor"
        Public Shared Function CreateQuery() As Query
            Return New Query(Schema)
        End Function
#End Region

#Region "Propriedades Serializáveis"
        <XmlAttribute("PK_SAE")>
        Public Property PK_SAE As Integer
            Get
                Return GetColumnValue(Of Integer)(Columns.PK_SAE)
            End Get
            Set(ByVal value As Integer)
                SetColumnValue(Columns.PK_SAE, value)
            End Set
        End Property

        <XmlAttribute("Descricao")>
        Public Property Descricao As String
            Get
                Return GetColumnValue(Of String)(Columns.Descricao)
            End Get
            Set(ByVal value As String)
                SetColumnValue(Columns.Descricao, value)
            End Set
        End Property
#End Region

#Region "Inserts and Updates"
        ''' <summary>
        ''' Insere um registro na tabela 'D_SAE' com os valores indicados.
        ''' </summary>
        Public Shared Sub Insert(varDescricao As String)
            Dim item As New D_SAE()

            item.Descricao = varDescricao

            ' Inside an ASP.NET request the web user's name is passed to Save. Outside one, the
            ' name of the thread's current principal is used instead.
            If System.Web.HttpContext.Current IsNot Nothing Then
                item.Save(System.Web.HttpContext.Current.User.Identity.Name)
            Else
                item.Save(System.Threading.Thread.CurrentPrincipal.Identity.Name)
            End If
        End Sub

        ''' <summary>
        ''' Atualiza o registro da tabela 'D_SAE' identificado pela chave primária com os valores indicados.
        ''' </summary>
        Public Shared Sub Update(varPK_SAE As Integer, varDescricao As String)
            Dim item As New D_SAE()

            item.PK_SAE = varPK_SAE
            item.Descricao = varDescricao

            ' Marking the record as not new makes Save update the row keyed by varPK_SAE rather
            ' than insert a new row.
            item.IsNew = False

            If System.Web.HttpContext.Current IsNot Nothing Then
                item.Save(System.Web.HttpContext.Current.User.Identity.Name)
            Else
                item.Save(System.Threading.Thread.CurrentPrincipal.Identity.Name)
            End If
        End Sub
#End Region

#Region "Colunas de Schema"
        Public Shared ReadOnly Property PK_SAEColumn() As TableSchema.TableColumn
            Get
                ' Index 0 matches the first Add in GetTableSchema, so reordering those Adds
                ' changes what these properties return.
                Return Schema.Columns(0)
            End Get
        End Property

        Public Shared ReadOnly Property DescricaoColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(1)
            End Get
        End Property
#End Region

#Region "Campos de Colunas Tipados"
        Public Structure Columns
            ''' <summary>
            ''' Visual Basic requires a structure to declare at least one instance field, and x
            ''' meets that rule; nothing here reads it. The shared strings are the names passed to
            ''' GetColumnValue and SetColumnValue.
            ''' </summary>
            Dim x As Integer
            Public Shared PK_SAE As String = "PK_SAE"
            Public Shared Descricao As String = "Descricao"
        End Structure
#End Region

    End Class

End Namespace
