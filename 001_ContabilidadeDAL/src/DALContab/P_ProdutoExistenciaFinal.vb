' Maps rows of the dbo table P_ProdutoExistenciaFinal to a SubSonic ActiveRecord whose column
' layout is described in code rather than read from the database. GetTableSchema builds that
' description once, stores it in BaseSchema and registers it with the
' SubSonicProviderContabilidade provider. Every constructor calls SetSQLProps first, so the schema
' exists before defaults are applied or a row is loaded. Typed properties read and write column
' values by name through GetColumnValue and SetColumnValue. Nullable columns are exposed as plain
' values with a fallback, plus a paired HasValue flag. The shared Insert and Update helpers build
' a fresh instance and save it under the current user name.
Imports System
Imports System.Data
Imports System.Data.Common
Imports System.Collections.Generic
Imports SubSonic
Imports SubSonic.Utilities
Imports System.ComponentModel
Imports System.Xml.Serialization
Imports System.Web
Imports System.Threading

Namespace DALContab
    ''' <summary>
    ''' ActiveRecord class which wraps the P_ProdutoExistenciaFinal table.
    ''' </summary>
    <Serializable()> _
    Public Class P_ProdutoExistenciaFinal
        Inherits ActiveRecord(Of P_ProdutoExistenciaFinal)

#Region ".ctors and Default Settings"

        ''' <summary>
        ''' Builds an unsaved record: schema first, then the SubSonic defaults through SetDefaults,
        ''' then MarkNew so a later Save inserts a row instead of updating one.
        ''' </summary>
        Public Sub New()
            SetSQLProps()
            InitSetDefaults()
            MarkNew()
        End Sub

        ''' <summary>
        ''' Database defaults are applied through ForceDefaults only when useDatabaseDefaults is
        ''' True. Unlike the parameterless constructor, this one never calls SetDefaults, so passing
        ''' False leaves the record with no defaults step before MarkNew.
        ''' </summary>
        Public Sub New(ByVal useDatabaseDefaults As Boolean)
            SetSQLProps()
            If useDatabaseDefaults Then
                ForceDefaults()
            End If
            MarkNew()
        End Sub

        ''' <summary>
        ''' Wrapper kept so the constructors share a single defaults call.
        ''' </summary>
        Private Sub InitSetDefaults()
            SetDefaults()
        End Sub

        ''' <summary>
        ''' Loads an existing row by primary key. MarkNew is not called here, so the instance's
        ''' state is left to LoadByKey.
        ''' </summary>
        Public Sub New(ByVal keyID As Object)
            SetSQLProps()
            InitSetDefaults()
            LoadByKey(keyID)
        End Sub

        ''' <summary>
        ''' Loads by an arbitrary column; columnName should be one of the names in the Columns
        ''' structure so it matches the schema built below.
        ''' </summary>
        Public Sub New(ByVal columnName As String, ByVal columnValue As Object)
            SetSQLProps()
            InitSetDefaults()
            LoadByParam(columnName, columnValue)
        End Sub

        ''' <summary>
        ''' Protected Shared entry point that every constructor and the Schema property go through.
        ''' The real work sits behind the IsSchemaInitialized guard in GetTableSchema.
        ''' </summary>
        Protected Shared Sub SetSQLProps()
            GetTableSchema()
        End Sub

#End Region

#Region "Schema and Query Accessor"

        ''' <summary>
        ''' Builds the schema on first access, so the shared members (CreateQuery and the column
        ''' accessors) work even before any instance has been constructed.
        ''' </summary>
        Public Shared ReadOnly Property Schema() As TableSchema.Table
            Get
                If BaseSchema Is Nothing Then
                    SetSQLProps()
                End If
                Return BaseSchema
            End Get
        End Property

        Private Shared Sub GetTableSchema()
            ' The guard makes the build run once per type; later calls reuse BaseSchema and skip a
            ' second registration with the provider.
            If Not IsSchemaInitialized Then
                'Schema declaration
                Dim schemaTable As TableSchema.Table = New TableSchema.Table("P_ProdutoExistenciaFinal", TableType.Table, DataService.GetInstance("SubSonicProviderContabilidade"))
                schemaTable.Columns = New TableSchema.TableColumnCollection()
                schemaTable.SchemaName = "dbo"
                'columns

                Dim colvarPKProdutoExistenciaFinal As TableSchema.TableColumn = New TableSchema.TableColumn(schemaTable)
                colvarPKProdutoExistenciaFinal.ColumnName = "PK_ProdutoExistenciaFinal"
                colvarPKProdutoExistenciaFinal.DataType = DbType.Int32
                colvarPKProdutoExistenciaFinal.MaxLength = 0
                ' Identity key. Insert never sets it, leaving the database to assign it, while
                ' Update must pass it explicitly to target a row.
                colvarPKProdutoExistenciaFinal.AutoIncrement = True
                colvarPKProdutoExistenciaFinal.IsNullable = False
                colvarPKProdutoExistenciaFinal.IsPrimaryKey = True
                colvarPKProdutoExistenciaFinal.IsForeignKey = False
                colvarPKProdutoExistenciaFinal.IsReadOnly = False

                schemaTable.Columns.Add(colvarPKProdutoExistenciaFinal)

                ' FK_Produto is declared nullable and not marked as a foreign key, so the schema
                ' itself enforces no link to another table.
                Dim colvarFKProduto As TableSchema.TableColumn = New TableSchema.TableColumn(schemaTable)
                colvarFKProduto.ColumnName = "FK_Produto"
                colvarFKProduto.DataType = DbType.Int32
                colvarFKProduto.MaxLength = 0
                colvarFKProduto.AutoIncrement = False
                colvarFKProduto.IsNullable = True
                colvarFKProduto.IsPrimaryKey = False
                colvarFKProduto.IsForeignKey = False
                colvarFKProduto.IsReadOnly = False

                schemaTable.Columns.Add(colvarFKProduto)

                Dim colvarAnoCivil As TableSchema.TableColumn = New TableSchema.TableColumn(schemaTable)
                colvarAnoCivil.ColumnName = "AnoCivil"
                colvarAnoCivil.DataType = DbType.Int32
                colvarAnoCivil.MaxLength = 0
                colvarAnoCivil.AutoIncrement = False
                colvarAnoCivil.IsNullable = True
                colvarAnoCivil.IsPrimaryKey = False
                colvarAnoCivil.IsForeignKey = False
                colvarAnoCivil.IsReadOnly = False

                schemaTable.Columns.Add(colvarAnoCivil)

                ' UnidadesFinal, CustoMedioFinal and TotalFinal are nullable Double columns.
                ' Nothing here computes one of them from the others; each is stored as given.
                Dim colvarUnidadesFinal As TableSchema.TableColumn = New TableSchema.TableColumn(schemaTable)
                colvarUnidadesFinal.ColumnName = "UnidadesFinal"
                colvarUnidadesFinal.DataType = DbType.Double
                colvarUnidadesFinal.MaxLength = 0
                colvarUnidadesFinal.AutoIncrement = False
                colvarUnidadesFinal.IsNullable = True
                colvarUnidadesFinal.IsPrimaryKey = False
                colvarUnidadesFinal.IsForeignKey = False
                colvarUnidadesFinal.IsReadOnly = False

                schemaTable.Columns.Add(colvarUnidadesFinal)

                Dim colvarCustoMedioFinal As TableSchema.TableColumn = New TableSchema.TableColumn(schemaTable)
                colvarCustoMedioFinal.ColumnName = "CustoMedioFinal"
                colvarCustoMedioFinal.DataType = DbType.Double
                colvarCustoMedioFinal.MaxLength = 0
                colvarCustoMedioFinal.AutoIncrement = False
                colvarCustoMedioFinal.IsNullable = True
                colvarCustoMedioFinal.IsPrimaryKey = False
                colvarCustoMedioFinal.IsForeignKey = False
                colvarCustoMedioFinal.IsReadOnly = False

                schemaTable.Columns.Add(colvarCustoMedioFinal)

                Dim colvarTotalFinal As TableSchema.TableColumn = New TableSchema.TableColumn(schemaTable)
                colvarTotalFinal.ColumnName = "TotalFinal"
                colvarTotalFinal.DataType = DbType.Double
                colvarTotalFinal.MaxLength = 0
                colvarTotalFinal.AutoIncrement = False
                colvarTotalFinal.IsNullable = True
                colvarTotalFinal.IsPrimaryKey = False
                colvarTotalFinal.IsForeignKey = False
                colvarTotalFinal.IsReadOnly = False

                schemaTable.Columns.Add(colvarTotalFinal)

                Dim colvarCreatedOn As TableSchema.TableColumn = New TableSchema.TableColumn(schemaTable)
                colvarCreatedOn.ColumnName = "CreatedOn"
                colvarCreatedOn.DataType = DbType.DateTime
                colvarCreatedOn.MaxLength = 0
                colvarCreatedOn.AutoIncrement = False
                colvarCreatedOn.IsNullable = True
                colvarCreatedOn.IsPrimaryKey = False
                colvarCreatedOn.IsForeignKey = False
                colvarCreatedOn.IsReadOnly = False

                schemaTable.Columns.Add(colvarCreatedOn)

                Dim colvarCreatedBy As TableSchema.TableColumn = New TableSchema.TableColumn(schemaTable)
                colvarCreatedBy.ColumnName = "CreatedBy"
                ' AnsiString with MaxLength 100 describes a non-Unicode text column of at most 100
                ' characters; ModifiedBy below uses the same shape.
                colvarCreatedBy.DataType = DbType.AnsiString
                colvarCreatedBy.MaxLength = 100
                colvarCreatedBy.AutoIncrement = False
                colvarCreatedBy.IsNullable = True
                colvarCreatedBy.IsPrimaryKey = False
                colvarCreatedBy.IsForeignKey = False
                colvarCreatedBy.IsReadOnly = False

                schemaTable.Columns.Add(colvarCreatedBy)

                Dim colvarModifiedOn As TableSchema.TableColumn = New TableSchema.TableColumn(schemaTable)
                colvarModifiedOn.ColumnName = "ModifiedOn"
                colvarModifiedOn.DataType = DbType.DateTime
                colvarModifiedOn.MaxLength = 0
                colvarModifiedOn.AutoIncrement = False
                colvarModifiedOn.IsNullable = True
                colvarModifiedOn.IsPrimaryKey = False
                colvarModifiedOn.IsForeignKey = False
                colvarModifiedOn.IsReadOnly = False

                schemaTable.Columns.Add(colvarModifiedOn)

                Dim colvarModifiedBy As TableSchema.TableColumn = New TableSchema.TableColumn(schemaTable)
                colvarModifiedBy.ColumnName = "ModifiedBy"
                colvarModifiedBy.DataType = DbType.AnsiString
                colvarModifiedBy.MaxLength = 100
                colvarModifiedBy.AutoIncrement = False
                colvarModifiedBy.IsNullable = True
                colvarModifiedBy.IsPrimaryKey = False
                colvarModifiedBy.IsForeignKey = False
                colvarModifiedBy.IsReadOnly = False

                schemaTable.Columns.Add(colvarModifiedBy)

                ' BaseSchema is set before registration, so the Schema property returns this table
                ' even while the provider call is running.
                BaseSchema = schemaTable
                'add this schema to the provider
                'so we can query it later
                DataService.Providers("SubSonicProviderContabilidade").AddSchema("P_ProdutoExistenciaFinal", schemaTable)
            End If
        End Sub

#End Region

#Region "Query Accessor"

        ''' <summary>
        ''' Goes through the Schema property rather than BaseSchema, so a query can be created
        ''' before any constructor has run.
        ''' </summary>
        Public Shared Function CreateQuery() As Query
            Return New Query(Schema)
        End Function

#End Region

#Region "Columns Struct"

        Public Structure Columns
            ''' <summary>
            ''' A Visual Basic structure must declare at least one instance member; x fills that
            ''' role, and the shared strings carry the actual column names.
            ''' </summary>
            Dim x As Integer
            Public Shared PK_ProdutoExistenciaFinal As String = "PK_ProdutoExistenciaFinal"
            Public Shared FK_Produto As String = "FK_Produto"
            Public Shared AnoCivil As String = "AnoCivil"
            Public Shared UnidadesFinal As String = "UnidadesFinal"
            Public Shared CustoMedioFinal As String = "CustoMedioFinal"
            Public Shared TotalFinal As String = "TotalFinal"
            Public Shared CreatedOn As String = "CreatedOn"
            Public Shared CreatedBy As String = "CreatedBy"
            Public Shared ModifiedOn As String = "ModifiedOn"
            Public Shared ModifiedBy As String = "ModifiedBy"
        End Structure

#End Region

#Region "Properties"

        <XmlAttribute("PK_ProdutoExistenciaFinal")> _
        Public Property PK_ProdutoExistenciaFinal() As Integer
            Get
                ' The key column is not nullable, so it is read directly as Integer with no
                ' fallback and no HasValue pair.
                Return GetColumnValue(Of Integer)(Columns.PK_ProdutoExistenciaFinal)
            End Get
            Set(ByVal value As Integer)
                SetColumnValue(Columns.PK_ProdutoExistenciaFinal, value)
            End Set
        End Property

        <XmlAttribute("FK_Produto")> _
        Public Property FK_Produto() As Integer
            Get
                ' Reads as Integer? and falls back to 0, so a NULL column and a stored 0 both read
                ' as 0. FK_ProdutoHasValue is the way to tell them apart.
                Return GetColumnValue(Of Integer?)(Columns.FK_Produto).GetValueOrDefault(0)
            End Get
            Set(ByVal value As Integer)
                SetColumnValue(Columns.FK_Produto, value)
            End Set
        End Property
        <XmlIgnore()> _
        Public Property FK_ProdutoHasValue() As Boolean
            Get
                ' The If wrapper only returns HasValue; True means the column holds a non-NULL
                ' value.
                Return If(GetColumnValue(Of Integer?)(Columns.FK_Produto).HasValue, True, False)
            End Get
            Set(ByVal value As Boolean)
                ' Setting False writes Nothing to store NULL. Setting True writes 0 only when the
                ' column is currently NULL, so an existing value survives. Example: with 7 stored,
                ' setting True keeps 7; with NULL stored, it becomes 0, matching the getter's
                ' fallback.
                Dim v = GetColumnValue(Of Integer?)(Columns.FK_Produto)
                If Not value Then
                    SetColumnValue(Columns.FK_Produto, Nothing)
                ElseIf value And Not v.HasValue Then
                    SetColumnValue(Columns.FK_Produto, 0)
                End If
            End Set
        End Property

        <XmlAttribute("AnoCivil")> _
        Public Property AnoCivil() As Integer
            Get
                ' Same nullable pattern as FK_Produto: NULL reads as 0, and AnoCivilHasValue
                ' reports whether a real value is stored.
                Return GetColumnValue(Of Integer?)(Columns.AnoCivil).GetValueOrDefault(0)
            End Get
            Set(ByVal value As Integer)
                SetColumnValue(Columns.AnoCivil, value)
            End Set
        End Property
        <XmlIgnore()> _
        Public Property AnoCivilHasValue() As Boolean
            Get
                Return If(GetColumnValue(Of Integer?)(Columns.AnoCivil).HasValue, True, False)
            End Get
            Set(ByVal value As Boolean)
                Dim v = GetColumnValue(Of Integer?)(Columns.AnoCivil)
                If Not value Then
                    ' False clears the column to NULL; the True branch below only fills a NULL
                    ' column with 0 and leaves any stored year as it is.
                    SetColumnValue(Columns.AnoCivil, Nothing)
                ElseIf value And Not v.HasValue Then
                    SetColumnValue(Columns.AnoCivil, 0)
                End If
            End Set
        End Property

        <XmlAttribute("UnidadesFinal")> _
        Public Property UnidadesFinal() As Double
            Get
                ' Double columns follow the Integer pattern, with a fallback of 0 for NULL. A row
                ' with no stock figure and one with zero units therefore read the same here.
                Return GetColumnValue(Of Double?)(Columns.UnidadesFinal).GetValueOrDefault(0)
            End Get
            Set(ByVal value As Double)
                SetColumnValue(Columns.UnidadesFinal, value)
            End Set
        End Property
        <XmlIgnore()> _
        Public Property UnidadesFinalHasValue() As Boolean
            Get
                Return If(GetColumnValue(Of Double?)(Columns.UnidadesFinal).HasValue, True, False)
            End Get
            Set(ByVal value As Boolean)
                Dim v = GetColumnValue(Of Double?)(Columns.UnidadesFinal)
                If Not value Then
                    ' Clears UnidadesFinal to NULL; True on a NULL column stores 0, the same value
                    ' the getter already returns.
                    SetColumnValue(Columns.UnidadesFinal, Nothing)
                ElseIf value And Not v.HasValue Then
                    SetColumnValue(Columns.UnidadesFinal, 0)
                End If
            End Set
        End Property

        <XmlAttribute("CustoMedioFinal")> _
        Public Property CustoMedioFinal() As Double
            Get
                ' NULL reads as 0. Use CustoMedioFinalHasValue when a missing average cost must
                ' not be treated as a zero cost.
                Return GetColumnValue(Of Double?)(Columns.CustoMedioFinal).GetValueOrDefault(0)
            End Get
            Set(ByVal value As Double)
                SetColumnValue(Columns.CustoMedioFinal, value)
            End Set
        End Property
        <XmlIgnore()> _
        Public Property CustoMedioFinalHasValue() As Boolean
            Get
                Return If(GetColumnValue(Of Double?)(Columns.CustoMedioFinal).HasValue, True, False)
            End Get
            Set(ByVal value As Boolean)
                Dim v = GetColumnValue(Of Double?)(Columns.CustoMedioFinal)
                If Not value Then
                    SetColumnValue(Columns.CustoMedioFinal, Nothing)
                ElseIf value And Not v.HasValue Then
                    SetColumnValue(Columns.CustoMedioFinal, 0)
                End If
            End Set
        End Property

        <XmlAttribute("TotalFinal")> _
        Public Property TotalFinal() As Double
            Get
                ' NULL reads as 0, the same as for the other Double columns; TotalFinalHasValue
                ' separates a missing total from a zero total.
                Return GetColumnValue(Of Double?)(Columns.TotalFinal).GetValueOrDefault(0)
            End Get
            Set(ByVal value As Double)
                SetColumnValue(Columns.TotalFinal, value)
            End Set
        End Property
        <XmlIgnore()> _
        Public Property TotalFinalHasValue() As Boolean
            Get
                Return If(GetColumnValue(Of Double?)(Columns.TotalFinal).HasValue, True, False)
            End Get
            Set(ByVal value As Boolean)
                Dim v = GetColumnValue(Of Double?)(Columns.TotalFinal)
                If Not value Then
                    SetColumnValue(Columns.TotalFinal, Nothing)
                ElseIf value And Not v.HasValue Then
                    SetColumnValue(Columns.TotalFinal, 0)
                End If
            End Set
        End Property

        <XmlAttribute("CreatedOn")> _
        Public Property CreatedOn() As DateTime
            Get
                ' DateTime columns fall back to a fixed DateTime built in the getter instead of 0,
                ' so a NULL CreatedOn reads as that date and not as DateTime.MinValue.
                Return GetColumnValue(Of DateTime?)(Columns.CreatedOn).GetValueOrDefault(New DateTime(1900, 1, 1))
            End Get
            Set(ByVal value As DateTime)
                SetColumnValue(Columns.CreatedOn, value)
            End Set
        End Property
        <XmlIgnore()> _
        Public Property CreatedOnHasValue() As Boolean
            Get
                Return If(GetColumnValue(Of DateTime?)(Columns.CreatedOn).HasValue, True, False)
            End Get
            Set(ByVal value As Boolean)
                Dim v = GetColumnValue(Of DateTime?)(Columns.CreatedOn)
                If Not value Then
                    SetColumnValue(Columns.CreatedOn, Nothing)
                ElseIf value And Not v.HasValue Then
                    ' Writes the same fixed date that the getter uses as its fallback, so the
                    ' value read back does not change; only the stored NULL becomes an actual
                    ' value.
                    SetColumnValue(Columns.CreatedOn, New DateTime(1900, 1, 1))
                End If
            End Set
        End Property

        <XmlAttribute("CreatedBy")> _
        Public Property CreatedBy() As String
            Get
                ' Strings have no fallback and no HasValue pair; a NULL column comes back as
                ' Nothing.
                Return GetColumnValue(Of String)(Columns.CreatedBy)
            End Get
            Set(ByVal value As String)
                SetColumnValue(Columns.CreatedBy, value)
            End Set
        End Property

        <XmlAttribute("ModifiedOn")> _
        Public Property ModifiedOn() As DateTime
            Get
                ' Same fixed-date fallback as CreatedOn; ModifiedOnHasValue tells a real value
                ' from NULL.
                Return GetColumnValue(Of DateTime?)(Columns.ModifiedOn).GetValueOrDefault(New DateTime(1900, 1, 1))
            End Get
            Set(ByVal value As DateTime)
                SetColumnValue(Columns.ModifiedOn, value)
            End Set
        End Property
        <XmlIgnore()> _
        Public Property ModifiedOnHasValue() As Boolean
            Get
                Return If(GetColumnValue(Of DateTime?)(Columns.ModifiedOn).HasValue, True, False)
            End Get
            Set(ByVal value As Boolean)
                Dim v = GetColumnValue(Of DateTime?)(Columns.ModifiedOn)
                If Not value Then
                    SetColumnValue(Columns.ModifiedOn, Nothing)
                ElseIf value And Not v.HasValue Then
                    ' Fills a NULL ModifiedOn with the getter's fallback date; an existing
                    ' timestamp is kept.
                    SetColumnValue(Columns.ModifiedOn, New DateTime(1900, 1, 1))
                End If
            End Set
        End Property

        <XmlAttribute("ModifiedBy")> _
        Public Property ModifiedBy() As String
            Get
                ' Returns Nothing for NULL, as CreatedBy does.
                Return GetColumnValue(Of String)(Columns.ModifiedBy)
            End Get
            Set(ByVal value As String)
                SetColumnValue(Columns.ModifiedBy, value)
            End Set
        End Property

#End Region

#Region "Shared Insert Helper Methods"

        ''' <summary>
        ''' Sets every column except the identity key on a record the parameterless constructor
        ''' marked as new, so Save inserts it. Each value is passed as a non-nullable type, so none
        ''' of the nullable columns can be left NULL through this helper.
        ''' </summary>
        Public Shared Sub Insert(ByVal varFK_Produto As Integer, ByVal varAnoCivil As Integer, ByVal varUnidadesFinal As Double, ByVal varCustoMedioFinal As Double, ByVal varTotalFinal As Double, ByVal varCreatedOn As DateTime, ByVal varCreatedBy As String, ByVal varModifiedOn As DateTime, ByVal varModifiedBy As String)
            Dim item As New P_ProdutoExistenciaFinal()

            item.FK_Produto = varFK_Produto
            item.AnoCivil = varAnoCivil
            item.UnidadesFinal = varUnidadesFinal
            item.CustoMedioFinal = varCustoMedioFinal
            item.TotalFinal = varTotalFinal
            item.CreatedOn = varCreatedOn
            item.CreatedBy = varCreatedBy
            item.ModifiedOn = varModifiedOn
            item.ModifiedBy = varModifiedBy

            ' Under ASP.NET, the user name comes from the request's user; otherwise it comes from
            ' the thread's principal. Either name is passed to Save as the acting user.
            If HttpContext.Current IsNot Nothing Then
                item.Save(HttpContext.Current.User.Identity.Name)
            Else
                item.Save(Thread.CurrentPrincipal.Identity.Name)
            End If
        End Sub

        ''' <summary>
        ''' Builds the record from the arguments instead of loading the row first, so the instance
        ''' holds only the values passed in, including the key that picks the row.
        ''' </summary>
        Public Shared Sub Update(ByVal varPK_ProdutoExistenciaFinal As Integer, ByVal varFK_Produto As Integer, ByVal varAnoCivil As Integer, ByVal varUnidadesFinal As Double, ByVal varCustoMedioFinal As Double, ByVal varTotalFinal As Double, ByVal varCreatedOn As DateTime, ByVal varCreatedBy As String, ByVal varModifiedOn As DateTime, ByVal varModifiedBy As String)
            Dim item As New P_ProdutoExistenciaFinal()

            item.PK_ProdutoExistenciaFinal = varPK_ProdutoExistenciaFinal
            item.FK_Produto = varFK_Produto
            item.AnoCivil = varAnoCivil
            item.UnidadesFinal = varUnidadesFinal
            item.CustoMedioFinal = varCustoMedioFinal
            item.TotalFinal = varTotalFinal
            item.CreatedOn = varCreatedOn
            item.CreatedBy = varCreatedBy
            item.ModifiedOn = varModifiedOn
            item.ModifiedBy = varModifiedBy
            ' The constructor marked the record as new. Without resetting IsNew, Save would insert
            ' a duplicate row instead of updating the row identified by
            ' varPK_ProdutoExistenciaFinal.
            item.IsNew = False

            ' Same user-name choice as in Insert.
            If HttpContext.Current IsNot Nothing Then
                item.Save(HttpContext.Current.User.Identity.Name)
            Else
                item.Save(Thread.CurrentPrincipal.Identity.Name)
            End If
        End Sub

#End Region
        ''' <summary>
        ''' The column accessors index Schema.Columns by position. Indexes 0 to 9 follow the order
        ''' of the Columns.Add calls in GetTableSchema, so reordering those calls changes what each
        ''' accessor returns.
        ''' </summary>
        Public Shared ReadOnly Property PK_ProdutoExistenciaFinalColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(0)
            End Get
        End Property

        Public Shared ReadOnly Property FK_ProdutoColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(1)
            End Get
        End Property

        Public Shared ReadOnly Property AnoCivilColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(2)
            End Get
        End Property

        Public Shared ReadOnly Property UnidadesFinalColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(3)
            End Get
        End Property

        Public Shared ReadOnly Property CustoMedioFinalColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(4)
            End Get
        End Property

        Public Shared ReadOnly Property TotalFinalColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(5)
            End Get
        End Property

        Public Shared ReadOnly Property CreatedOnColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(6)
            End Get
        End Property

        Public Shared ReadOnly Property CreatedByColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(7)
            End Get
        End Property

        Public Shared ReadOnly Property ModifiedOnColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(8)
            End Get
        End Property

        Public Shared ReadOnly Property ModifiedByColumn() As TableSchema.TableColumn
            Get
                ' Index 9 is the tenth and last column added, ModifiedBy.
                Return Schema.Columns(9)
            End Get
        End Property

    End Class

End Namespace
