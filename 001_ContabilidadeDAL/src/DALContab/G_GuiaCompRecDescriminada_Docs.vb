' Maps one row of the dbo.G_GuiaCompRecDescriminada_Docs table onto a SubSonic ActiveRecord object
' and back. Every constructor first builds the shared table schema once, then either applies
' defaults and marks the record new, or loads an existing row. Typed properties read and write
' column values through the base class by column name. Nullable columns are exposed as plain
' values with 0 or 1900-01-01 standing in for null, plus paired HasValue flags. Shared Insert and
' Update helpers fill every column from arguments and save under the current web or thread
' identity.
Imports SubSonic
Imports System.Web
Imports System.Xml.Serialization

Namespace DALContab


#Region "Table Struct"
''' <summary>
''' Serializable plus XmlAttribute on each column property lets a record travel as binary or as a
''' flat XML element. The HasValue flags are XmlIgnore'd, so XML carries the substitute values and a
''' null column comes back as 0 or 1900-01-01.
''' </summary>
<Serializable()> _
Public Class G_GuiaCompRecDescriminada_Docs
    Inherits ActiveRecord(Of G_GuiaCompRecDescriminada_Docs)

#Region ".ctors and Default Settings"

    ''' <summary>
    ''' Constructor for a fresh row. The schema is built first, then SetDefaults fills initial
    ''' values. MarkNew flags the object so that a later Save inserts rather than updates.
    ''' </summary>
    Public Sub New()
        SetSQLProps()
        InitSetDefaults()
        MarkNew()
    End Sub

    ''' <summary>
    ''' Also creates a new row, but it skips SetDefaults. Database defaults are applied through
    ''' ForceDefaults only when the flag is True; with False the columns are left as the base class
    ''' starts them.
    ''' </summary>
    Public Sub New(ByVal useDatabaseDefaults As Boolean)
        SetSQLProps()
        If useDatabaseDefaults Then
            ForceDefaults()
        End If
        MarkNew()
    End Sub

    ''' <summary>
    ''' Wrapper kept separate so that every loading and default constructor reaches SetDefaults
    ''' through one call.
    ''' </summary>
    Private Sub InitSetDefaults()
        SetDefaults()
    End Sub

    ''' <summary>
    ''' Loads an existing row by primary key value, which here is PK_GuiaCompRecDescriminada_Docs.
    ''' Defaults are applied before the load, so columns the load fills replace them. MarkNew is not
    ''' called on this path.
    ''' </summary>
    Public Sub New(ByVal keyID As Object)
        SetSQLProps()
        InitSetDefaults()
        LoadByKey(keyID)
    End Sub

    ''' <summary>
    ''' Loads the row matching one column value, for example ("FF", "A1"). The column name should be
    ''' one of the strings in Columns so that it matches the schema.
    ''' </summary>
    Public Sub New(ByVal columnName As String, ByVal columnValue As Object)
        SetSQLProps()
        InitSetDefaults()
        LoadByParam(columnName, columnValue)
    End Sub

    ''' <summary>
    ''' Every constructor and the Schema property must pass through here before column access,
    ''' because GetColumnValue and SetColumnValue resolve names against the schema that
    ''' GetTableSchema builds.
    ''' </summary>
    Protected Shared Sub SetSQLProps()
        GetTableSchema()
    End Sub

#End Region

#Region "Schema and Query Accessor"

    ''' <summary>
    ''' Lazy accessor used by CreateQuery and the typed column properties. If BaseSchema has not
    ''' been set yet, it builds the schema on first use, so shared callers work before any instance
    ''' exists.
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
    ''' Builds the table description once per type. It lists 15 columns in a fixed order, stores the
    ''' result as BaseSchema, and registers it with the provider so queries by table name can
    ''' resolve it.
    ''' </summary>
    Private Shared Sub GetTableSchema()

        ' The guard makes repeated constructor calls cheap and keeps the provider from receiving
        ' the same schema twice.
        If Not IsSchemaInitialized Then
            'Schema declaration
            Dim schema As TableSchema.Table = New TableSchema.Table("G_GuiaCompRecDescriminada_Docs", TableType.Table, DataService.GetInstance("SubSonicProviderContabilidade"))
            schema.Columns = New TableSchema.TableColumnCollection

            ' Queries are qualified with the dbo schema name.
            schema.SchemaName = "dbo"

            ' Position 0 in Columns, the only non-nullable column. AutoIncrement means the
            ' database assigns the value on insert, so Insert never sets it.
            Dim colvarPK_GuiaCompRecDescriminada_Docs As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
            colvarPK_GuiaCompRecDescriminada_Docs.ColumnName = "PK_GuiaCompRecDescriminada_Docs"
            colvarPK_GuiaCompRecDescriminada_Docs.DataType = DbType.Int32
            colvarPK_GuiaCompRecDescriminada_Docs.MaxLength = 0
            colvarPK_GuiaCompRecDescriminada_Docs.AutoIncrement = True
            colvarPK_GuiaCompRecDescriminada_Docs.IsNullable = False
            colvarPK_GuiaCompRecDescriminada_Docs.IsPrimaryKey = True
            colvarPK_GuiaCompRecDescriminada_Docs.IsForeignKey = False
            colvarPK_GuiaCompRecDescriminada_Docs.IsReadOnly = False
            schema.Columns.Add(colvarPK_GuiaCompRecDescriminada_Docs)

            ' Position 1. Like every column after the key, it is declared nullable and is not
            ' flagged as a foreign key in this schema, whatever its name suggests.
            Dim colvarFK_GuiaCompRecDesc As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
            colvarFK_GuiaCompRecDesc.ColumnName = "FK_GuiaCompRecDesc"
            colvarFK_GuiaCompRecDesc.DataType = DbType.Int32
            colvarFK_GuiaCompRecDesc.MaxLength = 0
            colvarFK_GuiaCompRecDesc.AutoIncrement = False
            colvarFK_GuiaCompRecDesc.IsNullable = True
            colvarFK_GuiaCompRecDesc.IsPrimaryKey = False
            colvarFK_GuiaCompRecDesc.IsForeignKey = False
            colvarFK_GuiaCompRecDesc.IsReadOnly = False
            schema.Columns.Add(colvarFK_GuiaCompRecDesc)

            ' Position 2, a nullable Int32 that Insert and Update still write on every call.
            Dim colvarNumDoc_unused As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
            colvarNumDoc_unused.ColumnName = "NumDoc_unused"
            colvarNumDoc_unused.DataType = DbType.Int32
            colvarNumDoc_unused.MaxLength = 0
            colvarNumDoc_unused.AutoIncrement = False
            colvarNumDoc_unused.IsNullable = True
            colvarNumDoc_unused.IsPrimaryKey = False
            colvarNumDoc_unused.IsForeignKey = False
            colvarNumDoc_unused.IsReadOnly = False
            schema.Columns.Add(colvarNumDoc_unused)

            ' Position 3, an AnsiString, which means non-Unicode text, with a 10-character limit
            ' in the schema.
            Dim colvarFF As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
            colvarFF.ColumnName = "FF"
            colvarFF.DataType = DbType.AnsiString
            colvarFF.MaxLength = 10
            colvarFF.AutoIncrement = False
            colvarFF.IsNullable = True
            colvarFF.IsPrimaryKey = False
            colvarFF.IsForeignKey = False
            colvarFF.IsReadOnly = False
            schema.Columns.Add(colvarFF)

            ' Position 4, a nullable Int32.
            Dim colvarFkRubricaSaldoIni As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
            colvarFkRubricaSaldoIni.ColumnName = "FkRubricaSaldoIni"
            colvarFkRubricaSaldoIni.DataType = DbType.Int32
            colvarFkRubricaSaldoIni.MaxLength = 0
            colvarFkRubricaSaldoIni.AutoIncrement = False
            colvarFkRubricaSaldoIni.IsNullable = True
            colvarFkRubricaSaldoIni.IsPrimaryKey = False
            colvarFkRubricaSaldoIni.IsForeignKey = False
            colvarFkRubricaSaldoIni.IsReadOnly = False
            schema.Columns.Add(colvarFkRubricaSaldoIni)

            ' Position 5, a nullable DateTime. Its property substitutes 1900-01-01 when the column
            ' is null.
            Dim colvarDataLiq As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
            colvarDataLiq.ColumnName = "DataLiq"
            colvarDataLiq.DataType = DbType.DateTime
            colvarDataLiq.MaxLength = 0
            colvarDataLiq.AutoIncrement = False
            colvarDataLiq.IsNullable = True
            colvarDataLiq.IsPrimaryKey = False
            colvarDataLiq.IsForeignKey = False
            colvarDataLiq.IsReadOnly = False
            schema.Columns.Add(colvarDataLiq)

            ' Position 6, stored as Double, so amounts follow binary floating-point rounding
            ' rather than decimal rounding.
            Dim colvarValor As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
            colvarValor.ColumnName = "Valor"
            colvarValor.DataType = DbType.Double
            colvarValor.MaxLength = 0
            colvarValor.AutoIncrement = False
            colvarValor.IsNullable = True
            colvarValor.IsPrimaryKey = False
            colvarValor.IsForeignKey = False
            colvarValor.IsReadOnly = False
            schema.Columns.Add(colvarValor)

            ' Positions 7 to 12 are audit pairs of a DateTime and an AnsiString of up to 250
            ' characters, for creation, modification and deletion.
            Dim colvarCreatedOn As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
            colvarCreatedOn.ColumnName = "CreatedOn"
            colvarCreatedOn.DataType = DbType.DateTime
            colvarCreatedOn.MaxLength = 0
            colvarCreatedOn.AutoIncrement = False
            colvarCreatedOn.IsNullable = True
            colvarCreatedOn.IsPrimaryKey = False
            colvarCreatedOn.IsForeignKey = False
            colvarCreatedOn.IsReadOnly = False
            schema.Columns.Add(colvarCreatedOn)

            Dim colvarCreatedBy As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
            colvarCreatedBy.ColumnName = "CreatedBy"
            colvarCreatedBy.DataType = DbType.AnsiString
            colvarCreatedBy.MaxLength = 250
            colvarCreatedBy.AutoIncrement = False
            colvarCreatedBy.IsNullable = True
            colvarCreatedBy.IsPrimaryKey = False
            colvarCreatedBy.IsForeignKey = False
            colvarCreatedBy.IsReadOnly = False
            schema.Columns.Add(colvarCreatedBy)

            Dim colvarModifiedOn As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
            colvarModifiedOn.ColumnName = "ModifiedOn"
            colvarModifiedOn.DataType = DbType.DateTime
            colvarModifiedOn.MaxLength = 0
            colvarModifiedOn.AutoIncrement = False
            colvarModifiedOn.IsNullable = True
            colvarModifiedOn.IsPrimaryKey = False
            colvarModifiedOn.IsForeignKey = False
            colvarModifiedOn.IsReadOnly = False
            schema.Columns.Add(colvarModifiedOn)

            Dim colvarModifiedBy As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
            colvarModifiedBy.ColumnName = "ModifiedBy"
            colvarModifiedBy.DataType = DbType.AnsiString
            colvarModifiedBy.MaxLength = 250
            colvarModifiedBy.AutoIncrement = False
            colvarModifiedBy.IsNullable = True
            colvarModifiedBy.IsPrimaryKey = False
            colvarModifiedBy.IsForeignKey = False
            colvarModifiedBy.IsReadOnly = False
            schema.Columns.Add(colvarModifiedBy)

            Dim colvarDeletedOn As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
            colvarDeletedOn.ColumnName = "DeletedOn"
            colvarDeletedOn.DataType = DbType.DateTime
            colvarDeletedOn.MaxLength = 0
            colvarDeletedOn.AutoIncrement = False
            colvarDeletedOn.IsNullable = True
            colvarDeletedOn.IsPrimaryKey = False
            colvarDeletedOn.IsForeignKey = False
            colvarDeletedOn.IsReadOnly = False
            schema.Columns.Add(colvarDeletedOn)

            Dim colvarDeletedBy As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
            colvarDeletedBy.ColumnName = "DeletedBy"
            colvarDeletedBy.DataType = DbType.AnsiString
            colvarDeletedBy.MaxLength = 250
            colvarDeletedBy.AutoIncrement = False
            colvarDeletedBy.IsNullable = True
            colvarDeletedBy.IsPrimaryKey = False
            colvarDeletedBy.IsForeignKey = False
            colvarDeletedBy.IsReadOnly = False
            schema.Columns.Add(colvarDeletedBy)

            ' Position 13, a nullable Int32.
            Dim colvarFkFolhaCofre As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
            colvarFkFolhaCofre.ColumnName = "FkFolhaCofre"
            colvarFkFolhaCofre.DataType = DbType.Int32
            colvarFkFolhaCofre.MaxLength = 0
            colvarFkFolhaCofre.AutoIncrement = False
            colvarFkFolhaCofre.IsNullable = True
            colvarFkFolhaCofre.IsPrimaryKey = False
            colvarFkFolhaCofre.IsForeignKey = False
            colvarFkFolhaCofre.IsReadOnly = False
            schema.Columns.Add(colvarFkFolhaCofre)

            ' Position 14, the last column. The typed column accessors index Columns by these
            ' positions, so adding or reordering columns means updating those indexes.
            Dim colvarFK_RubricaContabilidadeGeral As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
            colvarFK_RubricaContabilidadeGeral.ColumnName = "FK_RubricaContabilidadeGeral"
            colvarFK_RubricaContabilidadeGeral.DataType = DbType.Int32
            colvarFK_RubricaContabilidadeGeral.MaxLength = 0
            colvarFK_RubricaContabilidadeGeral.AutoIncrement = False
            colvarFK_RubricaContabilidadeGeral.IsNullable = True
            colvarFK_RubricaContabilidadeGeral.IsPrimaryKey = False
            colvarFK_RubricaContabilidadeGeral.IsForeignKey = False
            colvarFK_RubricaContabilidadeGeral.IsReadOnly = False
            schema.Columns.Add(colvarFK_RubricaContabilidadeGeral)


            ' BaseSchema is set before the provider registration so that the Schema property sees
            ' the built table. Registering it under the table name lets queries by that name find
            ' these columns.
            BaseSchema = schema
            'add this schema to the provider
            'so we can query it later
            DataService.Providers("SubSonicProviderContabilidade").AddSchema("G_GuiaCompRecDescriminada_Docs", schema)
        End If
    End Sub

#End Region

#Region "Query Accessor"
    ''' <summary>
    ''' Returns a SubSonic Query over this table. Reading Schema builds the schema if no instance
    ''' has done so yet.
    ''' </summary>
    Public Shared Function CreateQuery() As Query
        Return New Query(Schema)
    End Function
#End Region


#Region "Properties"

    ''' <summary>
    ''' Not nullable in the schema, so the getter reads a plain Integer. On a new record it holds
    ''' whatever default the base class gives until the database assigns it on save.
    ''' </summary>
    <XmlAttribute("PK_GuiaCompRecDescriminada_Docs")> _
    Public Property PK_GuiaCompRecDescriminada_Docs As Integer
        Get
            Return GetColumnValue(Of Integer)(Columns.PK_GuiaCompRecDescriminada_Docs)
        End Get
        Set(ByVal value As Integer)
            SetColumnValue(Columns.PK_GuiaCompRecDescriminada_Docs, value)
        End Set
    End Property

    ''' <summary>
    ''' A null column is read as Nothing, which becomes 0 for an Integer. A stored 0 and a null
    ''' therefore look the same here; use FK_GuiaCompRecDescHasValue to tell them apart.
    ''' </summary>
    <XmlAttribute("FK_GuiaCompRecDesc")> _
    Public Property FK_GuiaCompRecDesc As Integer
        Get
            Dim _out As Nullable(Of Integer) = GetColumnValue(Of Nullable(Of Integer))(Columns.FK_GuiaCompRecDesc)
            If Not _out.HasValue Then
                Return Nothing
            Else
                Return _out.Value
            End If
        End Get
        Set(ByVal value As Integer)
            SetColumnValue(Columns.FK_GuiaCompRecDesc, value)
        End Set
    End Property

    ''' <summary>
    ''' Reports whether the column is non-null. Setting it False writes null. Setting it True writes
    ''' 0 only if the column is null and leaves an existing value alone, so a stored 42 stays 42.
    ''' </summary>
    <XmlIgnore()> _
    Public Property FK_GuiaCompRecDescHasValue As Boolean
        Get
            If GetColumnValue(Of Nullable(Of Integer))(Columns.FK_GuiaCompRecDesc).HasValue Then
                Return True
            End If
            Return False
        End Get
        Set(ByVal value As Boolean)
            ' The current value is read before any change because the True branch only fills a
            ' null.
            Dim _amIChanging As Nullable(Of Integer) = GetColumnValue(Of Nullable(Of Integer))(Columns.FK_GuiaCompRecDesc)
            If Not value Then
                SetColumnValue(Columns.FK_GuiaCompRecDesc, Nothing)
            Else
                ' Value is already known to be True in this branch, so only the null test decides.
                ' Example: null becomes 0 and HasValue then reads True.
                If value = True And Not _amIChanging.HasValue Then
                    SetColumnValue(Columns.FK_GuiaCompRecDesc, 0)
                End If
            End If
        End Set
    End Property

    ''' <summary>
    ''' Same null-to-0 mapping as the other Integer columns, with NumDoc_unusedHasValue as its
    ''' companion flag.
    ''' </summary>
    <XmlAttribute("NumDoc_unused")> _
    Public Property NumDoc_unused As Integer
        Get
            Dim _out As Nullable(Of Integer) = GetColumnValue(Of Nullable(Of Integer))(Columns.NumDoc_unused)
            If Not _out.HasValue Then
                Return Nothing
            Else
                Return _out.Value
            End If
        End Get
        Set(ByVal value As Integer)
            SetColumnValue(Columns.NumDoc_unused, value)
        End Set
    End Property

    <XmlIgnore()> _
    Public Property NumDoc_unusedHasValue As Boolean
        Get
            If GetColumnValue(Of Nullable(Of Integer))(Columns.NumDoc_unused).HasValue Then
                Return True
            End If
            Return False
        End Get
        Set(ByVal value As Boolean)
            Dim _amIChanging As Nullable(Of Integer) = GetColumnValue(Of Nullable(Of Integer))(Columns.NumDoc_unused)
            If Not value Then
                SetColumnValue(Columns.NumDoc_unused, Nothing)
            Else
                If value = True And Not _amIChanging.HasValue Then
                    SetColumnValue(Columns.NumDoc_unused, 0)
                End If
            End If
        End Set
    End Property

    ''' <summary>
    ''' Strings are returned as stored, with no substitute value. A null column gives Nothing, and
    ''' XmlSerializer then omits the attribute.
    ''' </summary>
    <XmlAttribute("FF")> _
    Public Property FF As String
        Get
            Return GetColumnValue(Of String)(Columns.FF)
        End Get
        Set(ByVal value As String)
            SetColumnValue(Columns.FF, value)
        End Set
    End Property

    ''' <summary>
    ''' Null reads as 0; check FkRubricaSaldoIniHasValue before treating 0 as a real value.
    ''' </summary>
    <XmlAttribute("FkRubricaSaldoIni")> _
    Public Property FkRubricaSaldoIni As Integer
        Get
            Dim _out As Nullable(Of Integer) = GetColumnValue(Of Nullable(Of Integer))(Columns.FkRubricaSaldoIni)
            If Not _out.HasValue Then
                Return Nothing
            Else
                Return _out.Value
            End If
        End Get
        Set(ByVal value As Integer)
            SetColumnValue(Columns.FkRubricaSaldoIni, value)
        End Set
    End Property

    <XmlIgnore()> _
    Public Property FkRubricaSaldoIniHasValue As Boolean
        Get
            If GetColumnValue(Of Nullable(Of Integer))(Columns.FkRubricaSaldoIni).HasValue Then
                Return True
            End If
            Return False
        End Get
        Set(ByVal value As Boolean)
            Dim _amIChanging As Nullable(Of Integer) = GetColumnValue(Of Nullable(Of Integer))(Columns.FkRubricaSaldoIni)
            If Not value Then
                SetColumnValue(Columns.FkRubricaSaldoIni, Nothing)
            Else
                If value = True And Not _amIChanging.HasValue Then
                    SetColumnValue(Columns.FkRubricaSaldoIni, 0)
                End If
            End If
        End Set
    End Property

    ''' <summary>
    ''' A null column reads as 1900-01-01 rather than DateTime.MinValue. Callers comparing dates
    ''' must treat that day as "no date", or check DataLiqHasValue.
    ''' </summary>
    <XmlAttribute("DataLiq")> _
    Public Property DataLiq As DateTime
        Get
            Dim _out As Nullable(Of DateTime) = GetColumnValue(Of Nullable(Of DateTime))(Columns.DataLiq)
            If Not _out.HasValue Then
                ' The same 1900-01-01 substitute is used by all four DateTime columns and by their
                ' HasValue setters.
                Return New DateTime(1900, 1, 1)
            Else
                Return _out.Value
            End If
        End Get
        Set(ByVal value As DateTime)
            SetColumnValue(Columns.DataLiq, value)
        End Set
    End Property

    ''' <summary>
    ''' Setting True on a null column stores 1900-01-01, so the sentinel then becomes a real stored
    ''' value and HasValue reads True.
    ''' </summary>
    <XmlIgnore()> _
    Public Property DataLiqHasValue As Boolean
        Get
            If GetColumnValue(Of Nullable(Of DateTime))(Columns.DataLiq).HasValue Then
                Return True
            End If
            Return False
        End Get
        Set(ByVal value As Boolean)
            Dim _amIChanging As Nullable(Of DateTime) = GetColumnValue(Of Nullable(Of DateTime))(Columns.DataLiq)
            If Not value Then
                SetColumnValue(Columns.DataLiq, Nothing)
            Else
                If value = True And Not _amIChanging.HasValue Then
                    ' The filled-in date matches the getter's substitute, so the value callers see
                    ' does not change; only the null state does.
                    SetColumnValue(Columns.DataLiq, New DateTime(1900, 1, 1))
                End If
            End If
        End Set
    End Property

    ''' <summary>
    ''' Nothing converts to 0.0 for a Double, so a null amount and a zero amount both read 0;
    ''' ValorHasValue distinguishes them.
    ''' </summary>
    <XmlAttribute("Valor")> _
    Public Property Valor As Double
        Get
            Dim _out As Nullable(Of Double) = GetColumnValue(Of Nullable(Of Double))(Columns.Valor)
            If Not _out.HasValue Then
                ' This Return Nothing yields 0.0, not a null, because the property type is Double.
                Return Nothing
            Else
                Return _out.Value
            End If
        End Get
        Set(ByVal value As Double)
            SetColumnValue(Columns.Valor, value)
        End Set
    End Property

    ''' <summary>
    ''' True on a null column stores 0 as the amount; False clears it to null.
    ''' </summary>
    <XmlIgnore()> _
    Public Property ValorHasValue As Boolean
        Get
            If GetColumnValue(Of Nullable(Of Double))(Columns.Valor).HasValue Then
                Return True
            End If
            Return False
        End Get
        Set(ByVal value As Boolean)
            Dim _amIChanging As Nullable(Of Double) = GetColumnValue(Of Nullable(Of Double))(Columns.Valor)
            If Not value Then
                SetColumnValue(Columns.Valor, Nothing)
            Else
                If value = True And Not _amIChanging.HasValue Then
                    SetColumnValue(Columns.Valor, 0)
                End If
            End If
        End Set
    End Property

    ''' <summary>
    ''' Null reads as 1900-01-01. Insert always writes this column from its argument, so a caller
    ''' that passes 1900-01-01 stores that date instead of null.
    ''' </summary>
    <XmlAttribute("CreatedOn")> _
    Public Property CreatedOn As DateTime
        Get
            Dim _out As Nullable(Of DateTime) = GetColumnValue(Of Nullable(Of DateTime))(Columns.CreatedOn)
            If Not _out.HasValue Then
                Return New DateTime(1900, 1, 1)
            Else
                Return _out.Value
            End If
        End Get
        Set(ByVal value As DateTime)
            SetColumnValue(Columns.CreatedOn, value)
        End Set
    End Property

    <XmlIgnore()> _
    Public Property CreatedOnHasValue As Boolean
        Get
            If GetColumnValue(Of Nullable(Of DateTime))(Columns.CreatedOn).HasValue Then
                Return True
            End If
            Return False
        End Get
        Set(ByVal value As Boolean)
            Dim _amIChanging As Nullable(Of DateTime) = GetColumnValue(Of Nullable(Of DateTime))(Columns.CreatedOn)
            If Not value Then
                SetColumnValue(Columns.CreatedOn, Nothing)
            Else
                If value = True And Not _amIChanging.HasValue Then
                    SetColumnValue(Columns.CreatedOn, New DateTime(1900, 1, 1))
                End If
            End If
        End Set
    End Property

    ''' <summary>
    ''' Holds up to 250 characters in the schema. Insert and Update copy it from their arguments,
    ''' separately from the user name passed to Save.
    ''' </summary>
    <XmlAttribute("CreatedBy")> _
    Public Property CreatedBy As String
        Get
            Return GetColumnValue(Of String)(Columns.CreatedBy)
        End Get
        Set(ByVal value As String)
            SetColumnValue(Columns.CreatedBy, value)
        End Set
    End Property

    ''' <summary>
    ''' Same 1900-01-01 substitution as CreatedOn.
    ''' </summary>
    <XmlAttribute("ModifiedOn")> _
    Public Property ModifiedOn As DateTime
        Get
            Dim _out As Nullable(Of DateTime) = GetColumnValue(Of Nullable(Of DateTime))(Columns.ModifiedOn)
            If Not _out.HasValue Then
                Return New DateTime(1900, 1, 1)
            Else
                Return _out.Value
            End If
        End Get
        Set(ByVal value As DateTime)
            SetColumnValue(Columns.ModifiedOn, value)
        End Set
    End Property

    <XmlIgnore()> _
    Public Property ModifiedOnHasValue As Boolean
        Get
            If GetColumnValue(Of Nullable(Of DateTime))(Columns.ModifiedOn).HasValue Then
                Return True
            End If
            Return False
        End Get
        Set(ByVal value As Boolean)
            Dim _amIChanging As Nullable(Of DateTime) = GetColumnValue(Of Nullable(Of DateTime))(Columns.ModifiedOn)
            If Not value Then
                SetColumnValue(Columns.ModifiedOn, Nothing)
            Else
                If value = True And Not _amIChanging.HasValue Then
                    SetColumnValue(Columns.ModifiedOn, New DateTime(1900, 1, 1))
                End If
            End If
        End Set
    End Property

    ''' <summary>
    ''' Plain string column of up to 250 characters in the schema.
    ''' </summary>
    <XmlAttribute("ModifiedBy")> _
    Public Property ModifiedBy As String
        Get
            Return GetColumnValue(Of String)(Columns.ModifiedBy)
        End Get
        Set(ByVal value As String)
            SetColumnValue(Columns.ModifiedBy, value)
        End Set
    End Property

    ''' <summary>
    ''' Null reads as 1900-01-01; DeletedOnHasValue is the reliable way to see whether a deletion
    ''' date is recorded.
    ''' </summary>
    <XmlAttribute("DeletedOn")> _
    Public Property DeletedOn As DateTime
        Get
            Dim _out As Nullable(Of DateTime) = GetColumnValue(Of Nullable(Of DateTime))(Columns.DeletedOn)
            If Not _out.HasValue Then
                Return New DateTime(1900, 1, 1)
            Else
                Return _out.Value
            End If
        End Get
        Set(ByVal value As DateTime)
            SetColumnValue(Columns.DeletedOn, value)
        End Set
    End Property

    <XmlIgnore()> _
    Public Property DeletedOnHasValue As Boolean
        Get
            If GetColumnValue(Of Nullable(Of DateTime))(Columns.DeletedOn).HasValue Then
                Return True
            End If
            Return False
        End Get
        Set(ByVal value As Boolean)
            Dim _amIChanging As Nullable(Of DateTime) = GetColumnValue(Of Nullable(Of DateTime))(Columns.DeletedOn)
            If Not value Then
                SetColumnValue(Columns.DeletedOn, Nothing)
            Else
                If value = True And Not _amIChanging.HasValue Then
                    SetColumnValue(Columns.DeletedOn, New DateTime(1900, 1, 1))
                End If
            End If
        End Set
    End Property

    ''' <summary>
    ''' Plain string column of up to 250 characters in the schema.
    ''' </summary>
    <XmlAttribute("DeletedBy")> _
    Public Property DeletedBy As String
        Get
            Return GetColumnValue(Of String)(Columns.DeletedBy)
        End Get
        Set(ByVal value As String)
            SetColumnValue(Columns.DeletedBy, value)
        End Set
    End Property

    ''' <summary>
    ''' Null reads as 0, paired with FkFolhaCofreHasValue.
    ''' </summary>
    <XmlAttribute("FkFolhaCofre")> _
    Public Property FkFolhaCofre As Integer
        Get
            Dim _out As Nullable(Of Integer) = GetColumnValue(Of Nullable(Of Integer))(Columns.FkFolhaCofre)
            If Not _out.HasValue Then
                Return Nothing
            Else
                Return _out.Value
            End If
        End Get
        Set(ByVal value As Integer)
            SetColumnValue(Columns.FkFolhaCofre, value)
        End Set
    End Property

    ''' <summary>
    ''' False writes null; True fills 0 only when the column is currently null.
    ''' </summary>
    <XmlIgnore()> _
    Public Property FkFolhaCofreHasValue As Boolean
        Get
            If GetColumnValue(Of Nullable(Of Integer))(Columns.FkFolhaCofre).HasValue Then
                Return True
            End If
            Return False
        End Get
        Set(ByVal value As Boolean)
            Dim _amIChanging As Nullable(Of Integer) = GetColumnValue(Of Nullable(Of Integer))(Columns.FkFolhaCofre)
            If Not value Then
                SetColumnValue(Columns.FkFolhaCofre, Nothing)
            Else
                If value = True And Not _amIChanging.HasValue Then
                    SetColumnValue(Columns.FkFolhaCofre, 0)
                End If
            End If
        End Set
    End Property

    ''' <summary>
    ''' Null reads as 0, paired with FK_RubricaContabilidadeGeralHasValue.
    ''' </summary>
    <XmlAttribute("FK_RubricaContabilidadeGeral")> _
    Public Property FK_RubricaContabilidadeGeral As Integer
        Get
            Dim _out As Nullable(Of Integer) = GetColumnValue(Of Nullable(Of Integer))(Columns.FK_RubricaContabilidadeGeral)
            If Not _out.HasValue Then
                Return Nothing
            Else
                Return _out.Value
            End If
        End Get
        Set(ByVal value As Integer)
            SetColumnValue(Columns.FK_RubricaContabilidadeGeral, value)
        End Set
    End Property

    ''' <summary>
    ''' Same null-to-0 rule as the other Integer flags.
    ''' </summary>
    <XmlIgnore()> _
    Public Property FK_RubricaContabilidadeGeralHasValue As Boolean
        Get
            If GetColumnValue(Of Nullable(Of Integer))(Columns.FK_RubricaContabilidadeGeral).HasValue Then
                Return True
            End If
            Return False
        End Get
        Set(ByVal value As Boolean)
            Dim _amIChanging As Nullable(Of Integer) = GetColumnValue(Of Nullable(Of Integer))(Columns.FK_RubricaContabilidadeGeral)
            If Not value Then
                SetColumnValue(Columns.FK_RubricaContabilidadeGeral, Nothing)
            Else
                If value = True And Not _amIChanging.HasValue Then
                    SetColumnValue(Columns.FK_RubricaContabilidadeGeral, 0)
                End If
            End If
        End Set
    End Property

#End Region

#Region "Methods"

    ''' <summary>
    ''' Creates and saves a new row in one call. Every argument is a non-nullable value type or a
    ''' string, so each numeric and date column is written with a value. Passing 0 stores 0, not
    ''' null.
    ''' </summary>
    Public Shared Sub Insert(ByVal varFK_GuiaCompRecDesc As Integer, ByVal varNumDoc_unused As Integer, ByVal varFF As String, ByVal varFkRubricaSaldoIni As Integer, ByVal varDataLiq As DateTime, ByVal varValor As Double, ByVal varCreatedOn As DateTime, ByVal varCreatedBy As String, ByVal varModifiedOn As DateTime, ByVal varModifiedBy As String, ByVal varDeletedOn As DateTime, ByVal varDeletedBy As String, ByVal varFkFolhaCofre As Integer, ByVal varFK_RubricaContabilidadeGeral As Integer)
        ' The parameterless constructor applies defaults and marks the record new, so the Save
        ' below performs an insert. The key column is left for the database to assign.
        Dim item As New G_GuiaCompRecDescriminada_Docs()

        item.FK_GuiaCompRecDesc = varFK_GuiaCompRecDesc

        item.NumDoc_unused = varNumDoc_unused

        item.FF = varFF

        item.FkRubricaSaldoIni = varFkRubricaSaldoIni

        item.DataLiq = varDataLiq

        item.Valor = varValor

        item.CreatedOn = varCreatedOn

        item.CreatedBy = varCreatedBy

        item.ModifiedOn = varModifiedOn

        item.ModifiedBy = varModifiedBy

        item.DeletedOn = varDeletedOn

        item.DeletedBy = varDeletedBy

        item.FkFolhaCofre = varFkFolhaCofre

        item.FK_RubricaContabilidadeGeral = varFK_RubricaContabilidadeGeral

        ' In a web request the user name comes from the HTTP context. Outside one, such as in a
        ' service or a test, it falls back to the thread's current principal. Save receives that
        ' name as its user argument.
        If HttpContext.Current IsNot Nothing Then
            item.Save(HttpContext.Current.User.Identity.Name)
        Else
            ' This assumes Thread.CurrentPrincipal is set. If it is Nothing, reading Identity
            ' throws.
            Dim usuario As String = Threading.Thread.CurrentPrincipal.Identity.Name
            item.Save(usuario)
        End If
    End Sub

    ''' <summary>
    ''' Overwrites the row whose key is varPK_GuiaCompRecDescriminada_Docs with all 14 supplied
    ''' values, without reading it first. Any column the caller does not want changed must be passed
    ''' with its current value.
    ''' </summary>
    Public Shared Sub Update(ByVal varPK_GuiaCompRecDescriminada_Docs As Integer, ByVal varFK_GuiaCompRecDesc As Integer, ByVal varNumDoc_unused As Integer, ByVal varFF As String, ByVal varFkRubricaSaldoIni As Integer, ByVal varDataLiq As DateTime, ByVal varValor As Double, ByVal varCreatedOn As DateTime, ByVal varCreatedBy As String, ByVal varModifiedOn As DateTime, ByVal varModifiedBy As String, ByVal varDeletedOn As DateTime, ByVal varDeletedBy As String, ByVal varFkFolhaCofre As Integer, ByVal varFK_RubricaContabilidadeGeral As Integer)
        ' A new object is built instead of loading the row. Its state comes entirely from the
        ' arguments plus the defaults applied by the constructor.
        Dim item As New G_GuiaCompRecDescriminada_Docs()

        ' The key is set explicitly here because Save uses it to pick which row to update.
        item.PK_GuiaCompRecDescriminada_Docs = varPK_GuiaCompRecDescriminada_Docs

        item.FK_GuiaCompRecDesc = varFK_GuiaCompRecDesc

        item.NumDoc_unused = varNumDoc_unused

        item.FF = varFF

        item.FkRubricaSaldoIni = varFkRubricaSaldoIni

        item.DataLiq = varDataLiq

        item.Valor = varValor

        item.CreatedOn = varCreatedOn

        item.CreatedBy = varCreatedBy

        item.ModifiedOn = varModifiedOn

        item.ModifiedBy = varModifiedBy

        item.DeletedOn = varDeletedOn

        item.DeletedBy = varDeletedBy

        item.FkFolhaCofre = varFkFolhaCofre

        item.FK_RubricaContabilidadeGeral = varFK_RubricaContabilidadeGeral

        ' Clearing IsNew turns the Save below into an update of an existing row rather than an
        ' insert. Without this line the call would try to insert a row with this key.
        item.IsNew = False

        ' Same user-name selection as Insert: the HTTP context user if present, otherwise the
        ' thread principal.
        If HttpContext.Current IsNot Nothing Then
            item.Save(HttpContext.Current.User.Identity.Name)
        Else
            Dim usuario As String = Threading.Thread.CurrentPrincipal.Identity.Name
            item.Save(usuario)
        End If
    End Sub

#End Region

#Region "Typed Columns"

    ''' <summary>
    ''' Each typed column accessor returns the schema column at a fixed position, so it depends on
    ''' the Add order in GetTableSchema: PK 0, FK_GuiaCompRecDesc 1, and so on up to 14.
    ''' </summary>
    Public Shared ReadOnly Property PK_GuiaCompRecDescriminada_DocsColumn() As TableSchema.TableColumn
        Get
            ' Reading Schema builds the schema on first use, so this works without any instance.
            Return Schema.Columns(0)
        End Get
    End Property

    Public Shared ReadOnly Property FK_GuiaCompRecDescColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(1)
        End Get
    End Property

    Public Shared ReadOnly Property NumDoc_unusedColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(2)
        End Get
    End Property

    Public Shared ReadOnly Property FFColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(3)
        End Get
    End Property

    Public Shared ReadOnly Property FkRubricaSaldoIniColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(4)
        End Get
    End Property

    Public Shared ReadOnly Property DataLiqColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(5)
        End Get
    End Property

    Public Shared ReadOnly Property ValorColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(6)
        End Get
    End Property

    Public Shared ReadOnly Property CreatedOnColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(7)
        End Get
    End Property

    Public Shared ReadOnly Property CreatedByColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(8)
        End Get
    End Property

    Public Shared ReadOnly Property ModifiedOnColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(9)
        End Get
    End Property

    Public Shared ReadOnly Property ModifiedByColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(10)
        End Get
    End Property

    Public Shared ReadOnly Property DeletedOnColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(11)
        End Get
    End Property

    Public Shared ReadOnly Property DeletedByColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(12)
        End Get
    End Property

    Public Shared ReadOnly Property FkFolhaCofreColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(13)
        End Get
    End Property

    Public Shared ReadOnly Property FK_RubricaContabilidadeGeralColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(14)
        End Get
    End Property

#End Region

#Region "Columns Struct"
    ''' <summary>
    ''' Column-name strings used by the properties for GetColumnValue and SetColumnValue. Each must
    ''' equal the ColumnName set in GetTableSchema, or the lookup by name will not match.
    ''' </summary>
    Public Structure Columns

        ''' <summary>
        ''' Instance field of the structure; the shared names below are reached through the type and
        ''' do not use it.
        ''' </summary>
        Dim x As Integer
        ''' <summary>
        ''' These are Public Shared fields, not constants. Reassigning one at runtime would change
        ''' which column every property accessor reads and writes.
        ''' </summary>
        Public Shared PK_GuiaCompRecDescriminada_Docs As String = "PK_GuiaCompRecDescriminada_Docs"
        Public Shared FK_GuiaCompRecDesc As String = "FK_GuiaCompRecDesc"
        Public Shared NumDoc_unused As String = "NumDoc_unused"
        Public Shared FF As String = "FF"
        Public Shared FkRubricaSaldoIni As String = "FkRubricaSaldoIni"
        Public Shared DataLiq As String = "DataLiq"
        Public Shared Valor As String = "Valor"
        Public Shared CreatedOn As String = "CreatedOn"
        Public Shared CreatedBy As String = "CreatedBy"
        Public Shared ModifiedOn As String = "ModifiedOn"
        Public Shared ModifiedBy As String = "ModifiedBy"
        Public Shared DeletedOn As String = "DeletedOn"
        Public Shared DeletedBy As String = "DeletedBy"
        Public Shared FkFolhaCofre As String = "FkFolhaCofre"
        Public Shared FK_RubricaContabilidadeGeral As String = "FK_RubricaContabilidadeGeral"
    End Structure

#End Region

End Class
#End Region
End Namespace
