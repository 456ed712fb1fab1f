' Maps the dbo table G_GuiaReceita, reached through the SubSonicProviderContabilidade data
' provider, onto a SubSonic ActiveRecord class whose typed properties read and write the row's
' column values. The table schema is built once by GetTableSchema, cached in the shared BaseSchema
' and registered with the provider. Every constructor, the Schema property and CreateQuery reach
' it first, so the schema exists before defaults are applied, rows are loaded or queries are
' built. Each nullable non-string column is exposed as a non-nullable value plus a companion
' HasValue flag that reads or clears its null state. The shared Insert and Update methods copy a
' full parameter set onto a fresh instance and save it under the current web or thread user name,
' while column metadata is reachable by position through the Column properties and by name through
' the Columns structure.
Option Explicit On 
Option Strict On

Imports System
Imports SubSonic
Imports SubSonic.Utilities
Imports System.ComponentModel
Imports System.Runtime.CompilerServices
Imports System.Xml.Serialization


Namespace DALContab
    ''' <summary>
    ''' One instance stands for one row of G_GuiaReceita; ActiveRecord(Of G_GuiaReceita) supplies
    ''' the column storage, loading and saving that the members below call, and Serializable marks
    ''' the class for runtime binary serialization.
    ''' </summary>
    <System.Serializable()> _
    Public Class G_GuiaReceita
        Inherits ActiveRecord(Of G_GuiaReceita)


#Region ".ctors and Default Settings"

        ''' <summary>
        ''' Creates an unsaved record: the schema is ensured first so the column definitions exist
        ''' when SetDefaults runs, then defaults are applied, and MarkNew flags the instance so that
        ''' a later Save inserts a row.
        ''' </summary>
        Public Sub New()
            SetSQLProps()
            InitSetDefaults()
            MarkNew()
        End Sub


        ''' <summary>
        ''' Works like the parameterless constructor, except that defaults are applied only when
        ''' useDatabaseDefaults is True, and then through ForceDefaults rather than SetDefaults;
        ''' with False the instance is marked new with no defaults applied at all.
        ''' </summary>
        Public Sub New(ByVal useDatabaseDefaults As Boolean)
            SetSQLProps()
            If useDatabaseDefaults Then
                ForceDefaults()
            End If
            MarkNew()
        End Sub

        ''' <summary>
        ''' The single place where SetDefaults is called; the parameterless, key and column-value
        ''' constructors use it, but the Boolean constructor does not.
        ''' </summary>
        Private Sub InitSetDefaults()
            SetDefaults()
        End Sub

        ''' <summary>
        ''' Loads an existing row by its PK_GuiaReceita value. Defaults are set before loading, so
        ''' loaded values replace them. MarkNew is not called here, which leaves the new or existing
        ''' state to LoadByKey.
        ''' </summary>
        Public Sub New(ByVal keyID As Object)
            SetSQLProps()
            InitSetDefaults()
            LoadByKey(keyID)
        End Sub

        ''' <summary>
        ''' Loads the row whose columnName column equals columnValue; columnName is expected to be
        ''' one of the Columns names, for example Columns.NGuia. The order of steps is the same as
        ''' in the key constructor: schema, then defaults, then load.
        ''' </summary>
        Public Sub New(ByVal columnName As String, ByVal columnValue As Object)
            SetSQLProps()
            InitSetDefaults()
            LoadByParam(columnName, columnValue)
        End Sub

        ''' <summary>
        ''' Shared so that the Schema property can call it without an instance; it only delegates to
        ''' GetTableSchema, whose guard turns repeated calls into a quick check.
        ''' </summary>
        Protected Shared Sub SetSQLProps()
            GetTableSchema()
        End Sub

#End Region


#Region "Schema and Query Accessor"

        ''' <summary>
        ''' Lazily initialized: the first access builds and registers the schema, and later accesses
        ''' return the cached BaseSchema. The Column properties and CreateQuery go through here, so
        ''' they work even before any instance has been constructed.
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
        ''' Adds the column definitions in a fixed order, and that order is the positional index the
        ''' Column properties rely on. For example, inserting a new column block right after
        ''' DataGuia would make NGuiaColumn's Columns(4) return the new column, with NGuia moving to
        ''' index 5.
        ''' </summary>
        Private Shared Sub GetTableSchema()
            ' Skips the whole build once the schema is initialized, so repeated constructor calls
            ' neither rebuild the schema nor register it again with the provider.
            If Not IsSchemaInitialized Then
                'Schema declaration
                Dim schema As TableSchema.Table = New TableSchema.Table("G_GuiaReceita", TableType.Table, DataService.GetInstance("SubSonicProviderContabilidade"))
                ' The collection starts empty and is filled in the order below, with index 0
                ' holding the primary key.
                schema.Columns = New TableSchema.TableColumnCollection()
                schema.SchemaName = "dbo"
                'columns

                Dim colvarPK_GuiaReceita As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
                ' This is the primary key: an auto-increment Int32 that cannot be null. Insert
                ' leaves it unset, while Update copies it onto the item so that the save targets
                ' that row.
                colvarPK_GuiaReceita.ColumnName = "PK_GuiaReceita"
                colvarPK_GuiaReceita.DataType = DbType.Int32
                colvarPK_GuiaReceita.MaxLength = 0
                colvarPK_GuiaReceita.AutoIncrement = True
                colvarPK_GuiaReceita.IsNullable = False
                colvarPK_GuiaReceita.IsPrimaryKey = True
                colvarPK_GuiaReceita.IsForeignKey = False
                colvarPK_GuiaReceita.IsReadOnly = False
                schema.Columns.Add(colvarPK_GuiaReceita)

                ' From this column on, every column is nullable. That is why the non-string
                ' properties come with HasValue companions and the string properties hand back
                ' GetColumnValue's result unchanged.
                Dim colvarFK_Escola As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
                colvarFK_Escola.ColumnName = "FK_Escola"
                colvarFK_Escola.DataType = DbType.Int32
                colvarFK_Escola.MaxLength = 0
                colvarFK_Escola.AutoIncrement = False
                colvarFK_Escola.IsNullable = True
                colvarFK_Escola.IsPrimaryKey = False
                ' Declared with IsForeignKey False, so this schema records no relation for
                ' FK_Escola despite its prefix.
                colvarFK_Escola.IsForeignKey = False
                colvarFK_Escola.IsReadOnly = False
                schema.Columns.Add(colvarFK_Escola)

                ' A nullable Int32; its property reads 0 when the column is null.
                Dim colvarAnoEconomico As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
                colvarAnoEconomico.ColumnName = "AnoEconomico"
                colvarAnoEconomico.DataType = DbType.Int32
                colvarAnoEconomico.MaxLength = 0
                colvarAnoEconomico.AutoIncrement = False
                colvarAnoEconomico.IsNullable = True
                colvarAnoEconomico.IsPrimaryKey = False
                colvarAnoEconomico.IsForeignKey = False
                colvarAnoEconomico.IsReadOnly = False
                schema.Columns.Add(colvarAnoEconomico)

                ' DateTime columns such as DataGuia read as 1 January 1900 through their property
                ' when the column is null.
                Dim colvarDataGuia As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
                colvarDataGuia.ColumnName = "DataGuia"
                colvarDataGuia.DataType = DbType.DateTime
                colvarDataGuia.MaxLength = 0
                colvarDataGuia.AutoIncrement = False
                colvarDataGuia.IsNullable = True
                colvarDataGuia.IsPrimaryKey = False
                colvarDataGuia.IsForeignKey = False
                colvarDataGuia.IsReadOnly = False
                schema.Columns.Add(colvarDataGuia)

                Dim colvarNGuia As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
                colvarNGuia.ColumnName = "NGuia"
                ' AnsiString with a MaxLength of 50: the length limit lives only in this column
                ' definition, because the NGuia setter passes its value straight to SetColumnValue
                ' without trimming or checking it.
                colvarNGuia.DataType = DbType.AnsiString
                colvarNGuia.MaxLength = 50
                colvarNGuia.AutoIncrement = False
                colvarNGuia.IsNullable = True
                colvarNGuia.IsPrimaryKey = False
                colvarNGuia.IsForeignKey = False
                colvarNGuia.IsReadOnly = False
                schema.Columns.Add(colvarNGuia)

                Dim colvarFonteFinanciamento As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
                colvarFonteFinanciamento.ColumnName = "FonteFinanciamento"
                colvarFonteFinanciamento.DataType = DbType.AnsiString
                ' FonteFinanciamento allows only 10 characters, the shortest limit of any string
                ' column here.
                colvarFonteFinanciamento.MaxLength = 10
                colvarFonteFinanciamento.AutoIncrement = False
                colvarFonteFinanciamento.IsNullable = True
                colvarFonteFinanciamento.IsPrimaryKey = False
                colvarFonteFinanciamento.IsForeignKey = False
                colvarFonteFinanciamento.IsReadOnly = False
                schema.Columns.Add(colvarFonteFinanciamento)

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

                Dim colvarGuiaMaterial As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
                colvarGuiaMaterial.ColumnName = "GuiaMaterial"
                ' A Boolean column; a null GuiaMaterial reads as False through its property,
                ' exactly like a stored False.
                colvarGuiaMaterial.DataType = DbType.Boolean
                colvarGuiaMaterial.MaxLength = 0
                colvarGuiaMaterial.AutoIncrement = False
                colvarGuiaMaterial.IsNullable = True
                colvarGuiaMaterial.IsPrimaryKey = False
                colvarGuiaMaterial.IsForeignKey = False
                colvarGuiaMaterial.IsReadOnly = False
                schema.Columns.Add(colvarGuiaMaterial)

                ' NRequisicaoFundos is an Int32 rather than a string, so its property yields 0 for
                ' null.
                Dim colvarNRequisicaoFundos As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
                colvarNRequisicaoFundos.ColumnName = "NRequisicaoFundos"
                colvarNRequisicaoFundos.DataType = DbType.Int32
                colvarNRequisicaoFundos.MaxLength = 0
                colvarNRequisicaoFundos.AutoIncrement = False
                colvarNRequisicaoFundos.IsNullable = True
                colvarNRequisicaoFundos.IsPrimaryKey = False
                colvarNRequisicaoFundos.IsForeignKey = False
                colvarNRequisicaoFundos.IsReadOnly = False
                schema.Columns.Add(colvarNRequisicaoFundos)

                ' Like the other integers, a null GuiaExportadaIGEFENoMes and a stored 0 read the
                ' same unless GuiaExportadaIGEFENoMesHasValue is checked.
                Dim colvarGuiaExportadaIGEFENoMes As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
                colvarGuiaExportadaIGEFENoMes.ColumnName = "GuiaExportadaIGEFENoMes"
                colvarGuiaExportadaIGEFENoMes.DataType = DbType.Int32
                colvarGuiaExportadaIGEFENoMes.MaxLength = 0
                colvarGuiaExportadaIGEFENoMes.AutoIncrement = False
                colvarGuiaExportadaIGEFENoMes.IsNullable = True
                colvarGuiaExportadaIGEFENoMes.IsPrimaryKey = False
                colvarGuiaExportadaIGEFENoMes.IsForeignKey = False
                colvarGuiaExportadaIGEFENoMes.IsReadOnly = False
                schema.Columns.Add(colvarGuiaExportadaIGEFENoMes)

                ' The six audit columns follow. Each On column is a nullable DateTime and each By
                ' column is a nullable AnsiString of up to 250 characters.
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

                ' The finished schema is cached in the shared BaseSchema returned by Schema; it is
                ' assigned only after all 16 columns have been added, and is then registered under
                ' the table name with the same provider used to create it.
                BaseSchema = schema
                'add this schema to the provider
                'so we can query it later
                DataService.Providers("SubSonicProviderContabilidade").AddSchema("G_GuiaReceita", schema)
            End If
        End Sub

        ''' <summary>
        ''' Returns a new SubSonic Query over this table; going through Schema ensures the schema is
        ''' built and registered before the query is created.
        ''' </summary>
        Public Shared Function CreateQuery() As Query
            Return New Query(Schema)
        End Function

#End Region

#Region "Props"

        ''' <summary>
        ''' Serialized as the XML attribute PK_GuiaReceita. The getter reads the value directly as
        ''' Integer with no null mapping, since the schema declares this column not nullable.
        ''' </summary>
        <XmlAttribute("PK_GuiaReceita")> _
        Public Property [PK_GuiaReceita]() As Integer
            Get
                Return GetColumnValue(Of Integer)(Columns.PK_GuiaReceita)
            End Get
            Set(ByVal value As Integer)
                SetColumnValue(Columns.PK_GuiaReceita, value)
            End Set
        End Property

        <XmlAttribute("FK_Escola")> _
        Public Property [FK_Escola]() As Integer
            Get
                ' A null column comes back as an empty Integer?, which is mapped to 0. A stored 0
                ' and a null therefore read the same, and FK_EscolaHasValue is the way to tell
                ' them apart.
                Dim val As Integer? = GetColumnValue(Of Integer?)(Columns.FK_Escola)
                If Not val.HasValue Then
                    Return 0
                Else
                    Return val.Value
                End If
            End Get
            Set(ByVal value As Integer)
                SetColumnValue(Columns.FK_Escola, value)
            End Set
        End Property

        ''' <summary>
        ''' XmlIgnore keeps this flag out of XML, so XML serialization writes FK_Escola through its
        ''' getter (0 when null) and loses whether the column was null; on reading the XML back, the
        ''' setter stores that 0 as a real value.
        ''' </summary>
        <XmlIgnore()> _
        Public Property [FK_EscolaHasValue]() As Boolean
            Get
                If GetColumnValue(Of Integer?)(Columns.FK_Escola).HasValue Then
                    Return True
                Else
                    Return False
                End If
            End Get
            Set(ByVal value As Boolean)
                ' The setter works in three ways: False clears the column to null; True on a null
                ' column stores 0; True when a value already exists leaves it untouched. For
                ' example, with FK_Escola = 7, setting True keeps 7, while setting False and then
                ' True leaves 0.
                Dim val As Integer? = GetColumnValue(Of Integer?)(Columns.FK_Escola)
                If Not value Then
                    SetColumnValue(Columns.FK_Escola, Nothing)
                ElseIf value And Not val.HasValue Then
                    SetColumnValue(Columns.FK_Escola, 0)
                End If
            End Set
        End Property


        ''' <summary>
        ''' Reads null as 0 in the same way as FK_Escola, so check AnoEconomicoHasValue before
        ''' treating 0 as a stored year.
        ''' </summary>
        <XmlAttribute("AnoEconomico")> _
        Public Property [AnoEconomico]() As Integer
            Get
                Dim val As Integer? = GetColumnValue(Of Integer?)(Columns.AnoEconomico)
                If Not val.HasValue Then
                    Return 0
                Else
                    Return val.Value
                End If
            End Get
            Set(ByVal value As Integer)
                SetColumnValue(Columns.AnoEconomico, value)
            End Set
        End Property

        ''' <summary>
        ''' Clearing this flag with False and then setting it to True leaves AnoEconomico at 0, not
        ''' at the year it held before.
        ''' </summary>
        <XmlIgnore()> _
        Public Property [AnoEconomicoHasValue]() As Boolean
            Get
                If GetColumnValue(Of Integer?)(Columns.AnoEconomico).HasValue Then
                    Return True
                Else
                    Return False
                End If
            End Get
            Set(ByVal value As Boolean)
                Dim val As Integer? = GetColumnValue(Of Integer?)(Columns.AnoEconomico)
                If Not value Then
                    SetColumnValue(Columns.AnoEconomico, Nothing)
                ElseIf value And Not val.HasValue Then
                    SetColumnValue(Columns.AnoEconomico, 0)
                End If
            End Set
        End Property


        <XmlAttribute("DataGuia")> _
        Public Property [DataGuia]() As DateTime
            Get
                Dim val As DateTime? = GetColumnValue(Of DateTime?)(Columns.DataGuia)
                If Not val.HasValue Then
                    ' A null DataGuia reads as 1 January 1900. Because the setter stores whatever
                    ' date it receives, writing that value back turns a null column into a real
                    ' 1900-01-01.
                    Return New DateTime(1900, 1, 1)
                Else
                    Return val.Value
                End If
            End Get
            Set(ByVal value As DateTime)
                SetColumnValue(Columns.DataGuia, value)
            End Set
        End Property

        <XmlIgnore()> _
        Public Property [DataGuiaHasValue]() As Boolean
            Get
                If GetColumnValue(Of DateTime?)(Columns.DataGuia).HasValue Then
                    Return True
                Else
                    Return False
                End If
            End Get
            Set(ByVal value As Boolean)
                Dim val As DateTime? = GetColumnValue(Of DateTime?)(Columns.DataGuia)
                If Not value Then
                    SetColumnValue(Columns.DataGuia, Nothing)
                ElseIf value And Not val.HasValue Then
                    ' Setting True on a null DataGuia stores the same 1900-01-01 the getter
                    ' already shows for null, so DataGuia looks unchanged while DataGuiaHasValue
                    ' switches from False to True.
                    SetColumnValue(Columns.DataGuia, New DateTime(1900, 1, 1))
                End If
            End Set
        End Property


        ''' <summary>
        ''' String columns have no HasValue companion, and the getter returns GetColumnValue's
        ''' result without substituting a default the way the numeric and date getters do.
        ''' </summary>
        <XmlAttribute("NGuia")> _
        Public Property [NGuia]() As String
            Get
                Return GetColumnValue(Of String)(Columns.NGuia)
            End Get
            Set(ByVal value As String)
                SetColumnValue(Columns.NGuia, value)
            End Set
        End Property

        <XmlAttribute("FonteFinanciamento")> _
        Public Property [FonteFinanciamento]() As String
            Get
                Return GetColumnValue(Of String)(Columns.FonteFinanciamento)
            End Get
            Set(ByVal value As String)
                SetColumnValue(Columns.FonteFinanciamento, value)
            End Set
        End Property

        ''' <summary>
        ''' A null Valor reads as 0, so totals built from this property count missing amounts as
        ''' zero unless ValorHasValue is checked.
        ''' </summary>
        <XmlAttribute("Valor")> _
        Public Property [Valor]() As Double
            Get
                Dim val As Double? = GetColumnValue(Of Double?)(Columns.Valor)
                If Not val.HasValue Then
                    Return 0
                Else
                    Return val.Value
                End If
            End Get
            Set(ByVal value As Double)
                SetColumnValue(Columns.Valor, value)
            End Set
        End Property

        ''' <summary>
        ''' Uses the same three-way setter as FK_EscolaHasValue, with 0 as the fill value when a
        ''' null column is switched on.
        ''' </summary>
        <XmlIgnore()> _
        Public Property [ValorHasValue]() As Boolean
            Get
                If GetColumnValue(Of Double?)(Columns.Valor).HasValue Then
                    Return True
                Else
                    Return False
                End If
            End Get
            Set(ByVal value As Boolean)
                Dim val As Double? = GetColumnValue(Of Double?)(Columns.Valor)
                If Not value Then
                    SetColumnValue(Columns.Valor, Nothing)
                ElseIf value And Not val.HasValue Then
                    SetColumnValue(Columns.Valor, 0)
                End If
            End Set
        End Property


        ''' <summary>
        ''' A null GuiaMaterial and a stored False both read False; only GuiaMaterialHasValue
        ''' distinguishes them.
        ''' </summary>
        <XmlAttribute("GuiaMaterial")> _
        Public Property [GuiaMaterial]() As Boolean
            Get
                Dim val As Boolean? = GetColumnValue(Of Boolean?)(Columns.GuiaMaterial)
                If Not val.HasValue Then
                    Return False
                Else
                    Return val.Value
                End If
            End Get
            Set(ByVal value As Boolean)
                SetColumnValue(Columns.GuiaMaterial, value)
            End Set
        End Property

        ''' <summary>
        ''' Setting True on a null column stores False, so the flag turns on without changing what
        ''' GuiaMaterial reads.
        ''' </summary>
        <XmlIgnore()> _
        Public Property [GuiaMaterialHasValue]() As Boolean
            Get
                If GetColumnValue(Of Boolean?)(Columns.GuiaMaterial).HasValue Then
                    Return True
                Else
                    Return False
                End If
            End Get
            Set(ByVal value As Boolean)
                Dim val As Boolean? = GetColumnValue(Of Boolean?)(Columns.GuiaMaterial)
                If Not value Then
                    SetColumnValue(Columns.GuiaMaterial, Nothing)
                ElseIf value And Not val.HasValue Then
                    SetColumnValue(Columns.GuiaMaterial, False)
                End If
            End Set
        End Property


        ''' <summary>
        ''' Follows the FK_Escola pattern: 0 is both the reading for null and the value stored when
        ''' NRequisicaoFundosHasValue is set to True on a null column.
        ''' </summary>
        <XmlAttribute("NRequisicaoFundos")> _
        Public Property [NRequisicaoFundos]() As Integer
            Get
                Dim val As Integer? = GetColumnValue(Of Integer?)(Columns.NRequisicaoFundos)
                If Not val.HasValue Then
                    Return 0
                Else
                    Return val.Value
                End If
            End Get
            Set(ByVal value As Integer)
                SetColumnValue(Columns.NRequisicaoFundos, value)
            End Set
        End Property

        <XmlIgnore()> _
        Public Property [NRequisicaoFundosHasValue]() As Boolean
            Get
                If GetColumnValue(Of Integer?)(Columns.NRequisicaoFundos).HasValue Then
                    Return True
                Else
                    Return False
                End If
            End Get
            Set(ByVal value As Boolean)
                Dim val As Integer? = GetColumnValue(Of Integer?)(Columns.NRequisicaoFundos)
                If Not value Then
                    SetColumnValue(Columns.NRequisicaoFundos, Nothing)
                ElseIf value And Not val.HasValue Then
                    SetColumnValue(Columns.NRequisicaoFundos, 0)
                End If
            End Set
        End Property


        ''' <summary>
        ''' A null GuiaExportadaIGEFENoMes reads as 0, which cannot be told apart from a stored 0
        ''' without GuiaExportadaIGEFENoMesHasValue.
        ''' </summary>
        <XmlAttribute("GuiaExportadaIGEFENoMes")> _
        Public Property [GuiaExportadaIGEFENoMes]() As Integer
            Get
                Dim val As Integer? = GetColumnValue(Of Integer?)(Columns.GuiaExportadaIGEFENoMes)
                If Not val.HasValue Then
                    Return 0
                Else
                    Return val.Value
                End If
            End Get
            Set(ByVal value As Integer)
                SetColumnValue(Columns.GuiaExportadaIGEFENoMes, value)
            End Set
        End Property

        <XmlIgnore()> _
        Public Property [GuiaExportadaIGEFENoMesHasValue]() As Boolean
            Get
                If GetColumnValue(Of Integer?)(Columns.GuiaExportadaIGEFENoMes).HasValue Then
                    Return True
                Else
                    Return False
                End If
            End Get
            Set(ByVal value As Boolean)
                Dim val As Integer? = GetColumnValue(Of Integer?)(Columns.GuiaExportadaIGEFENoMes)
                If Not value Then
                    SetColumnValue(Columns.GuiaExportadaIGEFENoMes, Nothing)
                ElseIf value And Not val.HasValue Then
                    SetColumnValue(Columns.GuiaExportadaIGEFENoMes, 0)
                End If
            End Set
        End Property


        ''' <summary>
        ''' A null CreatedOn reads as 1900-01-01, as with DataGuia, and nothing in this class fills
        ''' it in, so its value comes from whoever sets the property or saves the record.
        ''' </summary>
        <XmlAttribute("CreatedOn")> _
        Public Property [CreatedOn]() As DateTime
            Get
                Dim val As DateTime? = GetColumnValue(Of DateTime?)(Columns.CreatedOn)
                If Not val.HasValue Then
                    Return New DateTime(1900, 1, 1)
                Else
                    Return val.Value
                End If
            End Get
            Set(ByVal value As DateTime)
                SetColumnValue(Columns.CreatedOn, value)
            End Set
        End Property

        <XmlIgnore()> _
        Public Property [CreatedOnHasValue]() As Boolean
            Get
                If GetColumnValue(Of DateTime?)(Columns.CreatedOn).HasValue Then
                    Return True
                Else
                    Return False
                End If
            End Get
            Set(ByVal value As Boolean)
                Dim val As DateTime? = GetColumnValue(Of DateTime?)(Columns.CreatedOn)
                If Not value Then
                    SetColumnValue(Columns.CreatedOn, Nothing)
                ElseIf value And Not val.HasValue Then
                    SetColumnValue(Columns.CreatedOn, New DateTime(1900, 1, 1))
                End If
            End Set
        End Property


        ''' <summary>
        ''' A nullable AnsiString of up to 250 characters, read without any default.
        ''' </summary>
        <XmlAttribute("CreatedBy")> _
        Public Property [CreatedBy]() As String
            Get
                Return GetColumnValue(Of String)(Columns.CreatedBy)
            End Get
            Set(ByVal value As String)
                SetColumnValue(Columns.CreatedBy, value)
            End Set
        End Property

        ''' <summary>
        ''' Reads null as 1900-01-01, the same as CreatedOn; ModifiedOnHasValue tells a real date
        ''' apart from an empty column.
        ''' </summary>
        <XmlAttribute("ModifiedOn")> _
        Public Property [ModifiedOn]() As DateTime
            Get
                Dim val As DateTime? = GetColumnValue(Of DateTime?)(Columns.ModifiedOn)
                If Not val.HasValue Then
                    Return New DateTime(1900, 1, 1)
                Else
                    Return val.Value
                End If
            End Get
            Set(ByVal value As DateTime)
                SetColumnValue(Columns.ModifiedOn, value)
            End Set
        End Property

        <XmlIgnore()> _
        Public Property [ModifiedOnHasValue]() As Boolean
            Get
                If GetColumnValue(Of DateTime?)(Columns.ModifiedOn).HasValue Then
                    Return True
                Else
                    Return False
                End If
            End Get
            Set(ByVal value As Boolean)
                Dim val As DateTime? = GetColumnValue(Of DateTime?)(Columns.ModifiedOn)
                If Not value Then
                    SetColumnValue(Columns.ModifiedOn, Nothing)
                ElseIf value And Not val.HasValue Then
                    SetColumnValue(Columns.ModifiedOn, New DateTime(1900, 1, 1))
                End If
            End Set
        End Property


        ''' <summary>
        ''' Passed straight through like the other string properties; the 250-character limit is set
        ''' only in the schema.
        ''' </summary>
        <XmlAttribute("ModifiedBy")> _
        Public Property [ModifiedBy]() As String
            Get
                Return GetColumnValue(Of String)(Columns.ModifiedBy)
            End Get
            Set(ByVal value As String)
                SetColumnValue(Columns.ModifiedBy, value)
            End Set
        End Property

        ''' <summary>
        ''' DeletedOn also reads 1900-01-01 when null, so test DeletedOnHasValue rather than the
        ''' date to learn whether a deletion time is recorded.
        ''' </summary>
        <XmlAttribute("DeletedOn")> _
        Public Property [DeletedOn]() As DateTime
            Get
                Dim val As DateTime? = GetColumnValue(Of DateTime?)(Columns.DeletedOn)
                If Not val.HasValue Then
                    Return New DateTime(1900, 1, 1)
                Else
                    Return val.Value
                End If
            End Get
            Set(ByVal value As DateTime)
                SetColumnValue(Columns.DeletedOn, value)
            End Set
        End Property

        ''' <summary>
        ''' Setting True on a null DeletedOn stores 1900-01-01, and DeletedOnHasValue reads True
        ''' from then on until it is set back to False.
        ''' </summary>
        <XmlIgnore()> _
        Public Property [DeletedOnHasValue]() As Boolean
            Get
                If GetColumnValue(Of DateTime?)(Columns.DeletedOn).HasValue Then
                    Return True
                Else
                    Return False
                End If
            End Get
            Set(ByVal value As Boolean)
                Dim val As DateTime? = GetColumnValue(Of DateTime?)(Columns.DeletedOn)
                If Not value Then
                    SetColumnValue(Columns.DeletedOn, Nothing)
                ElseIf value And Not val.HasValue Then
                    SetColumnValue(Columns.DeletedOn, New DateTime(1900, 1, 1))
                End If
            End Set
        End Property


        ''' <summary>
        ''' The last mapped column, matching Columns.DeletedBy and index 15 in the schema.
        ''' </summary>
        <XmlAttribute("DeletedBy")> _
        Public Property [DeletedBy]() As String
            Get
                Return GetColumnValue(Of String)(Columns.DeletedBy)
            End Get
            Set(ByVal value As String)
                SetColumnValue(Columns.DeletedBy, value)
            End Set
        End Property

#End Region


#Region "Inserts and Updates"
        ''' <summary>
        ''' Inserts a record, can be used with the Object Data Source
        ''' </summary>
        Public Shared Sub Insert(ByVal varFK_Escola As Integer, ByVal varAnoEconomico As Integer, ByVal varDataGuia As DateTime, ByVal varNGuia As String, ByVal varFonteFinanciamento As String, ByVal varValor As Double, ByVal varGuiaMaterial As Boolean, ByVal varNRequisicaoFundos As Integer, ByVal varGuiaExportadaIGEFENoMes As Integer, ByVal varCreatedOn As DateTime, ByVal varCreatedBy As String, ByVal varModifiedOn As DateTime, ByVal varModifiedBy As String, ByVal varDeletedOn As DateTime, ByVal varDeletedBy As String)
            ' Starts from the parameterless constructor, so the item is marked new and has
            ' defaults before every column except the auto-increment key is overwritten. The
            ' parameters are non-nullable, so Insert always writes a value into every nullable
            ' column; for example, passing 0 for FK_Escola stores 0, not null.
            Dim item As G_GuiaReceita = New G_GuiaReceita
            item.FK_Escola = varFK_Escola
            item.AnoEconomico = varAnoEconomico
            item.DataGuia = varDataGuia
            item.NGuia = varNGuia
            item.FonteFinanciamento = varFonteFinanciamento
            item.Valor = varValor
            item.GuiaMaterial = varGuiaMaterial
            item.NRequisicaoFundos = varNRequisicaoFundos
            item.GuiaExportadaIGEFENoMes = varGuiaExportadaIGEFENoMes
            ' Audit values are taken from the parameters exactly as given. For example, passing
            ' 1900-01-01 for DeletedOn stores that date rather than null, and DeletedOnHasValue
            ' then reads True.
            item.CreatedOn = varCreatedOn
            item.CreatedBy = varCreatedBy
            item.ModifiedOn = varModifiedOn
            item.ModifiedBy = varModifiedBy
            item.DeletedOn = varDeletedOn
            item.DeletedBy = varDeletedBy

            ' The save is tagged with a user name: inside a web request it is the request user's
            ' identity name, and otherwise it is the current thread principal's identity name.
            If (System.Web.HttpContext.Current IsNot Nothing) Then
                item.Save(System.Web.HttpContext.Current.User.Identity.Name)
            Else
                item.Save(System.Threading.Thread.CurrentPrincipal.Identity.Name)
            End If

        End Sub

        '''<summary>
        ''' Updates a record, can be used with the Object Data Source
        '''</summary>
        Public Shared Sub Update(ByVal varPK_GuiaReceita As Integer, ByVal varFK_Escola As Integer, ByVal varAnoEconomico As Integer, ByVal varDataGuia As DateTime, ByVal varNGuia As String, ByVal varFonteFinanciamento As String, ByVal varValor As Double, ByVal varGuiaMaterial As Boolean, ByVal varNRequisicaoFundos As Integer, ByVal varGuiaExportadaIGEFENoMes As Integer, ByVal varCreatedOn As DateTime, ByVal varCreatedBy As String, ByVal varModifiedOn As DateTime, ByVal varModifiedBy As String, ByVal varDeletedOn As DateTime, ByVal varDeletedBy As String)
            ' Builds a new, unloaded item instead of fetching the row, so every column of the
            ' target row, audit columns included, takes the parameter values; no column keeps its
            ' stored value.
            Dim item As G_GuiaReceita = New G_GuiaReceita
            ' The key selects the row to change, so it has to match an existing PK_GuiaReceita for
            ' the save to alter anything.
            item.PK_GuiaReceita = varPK_GuiaReceita
            item.FK_Escola = varFK_Escola
            item.AnoEconomico = varAnoEconomico
            item.DataGuia = varDataGuia
            item.NGuia = varNGuia
            item.FonteFinanciamento = varFonteFinanciamento
            item.Valor = varValor
            item.GuiaMaterial = varGuiaMaterial
            item.NRequisicaoFundos = varNRequisicaoFundos
            item.GuiaExportadaIGEFENoMes = varGuiaExportadaIGEFENoMes
            item.CreatedOn = varCreatedOn
            item.CreatedBy = varCreatedBy
            item.ModifiedOn = varModifiedOn
            item.ModifiedBy = varModifiedBy
            item.DeletedOn = varDeletedOn
            item.DeletedBy = varDeletedBy
            ' Clears the new flag that the constructor's MarkNew set, so Save updates the existing
            ' row instead of inserting a copy.
            item.IsNew = False

            If (System.Web.HttpContext.Current IsNot Nothing) Then
                item.Save(System.Web.HttpContext.Current.User.Identity.Name)
            Else
                item.Save(System.Threading.Thread.CurrentPrincipal.Identity.Name)
            End If
        End Sub
#End Region

#Region "Columns Struct"
        ''' <summary>
        ''' These are positional lookups through Schema, which also triggers lazy initialization.
        ''' Each index must match the order in which GetTableSchema adds the columns, from 0 for
        ''' PK_GuiaReceita to 15 for DeletedBy.
        ''' </summary>
        Public Shared ReadOnly Property PK_GuiaReceitaColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(0)
            End Get
        End Property

        Public Shared ReadOnly Property FK_EscolaColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(1)
            End Get
        End Property

        Public Shared ReadOnly Property AnoEconomicoColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(2)
            End Get
        End Property

        ''' <summary>
        ''' For example, DataGuiaColumn returns Columns(3), the fourth column added, which is
        ''' DataGuia.
        ''' </summary>
        Public Shared ReadOnly Property DataGuiaColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(3)
            End Get
        End Property

        Public Shared ReadOnly Property NGuiaColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(4)
            End Get
        End Property

        Public Shared ReadOnly Property FonteFinanciamentoColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(5)
            End Get
        End Property

        Public Shared ReadOnly Property ValorColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(6)
            End Get
        End Property

        Public Shared ReadOnly Property GuiaMaterialColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(7)
            End Get
        End Property

        Public Shared ReadOnly Property NRequisicaoFundosColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(8)
            End Get
        End Property

        Public Shared ReadOnly Property GuiaExportadaIGEFENoMesColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(9)
            End Get
        End Property

        Public Shared ReadOnly Property CreatedOnColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(10)
            End Get
        End Property

        Public Shared ReadOnly Property CreatedByColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(11)
            End Get
        End Property

        Public Shared ReadOnly Property ModifiedOnColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(12)
            End Get
        End Property

        Public Shared ReadOnly Property ModifiedByColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(13)
            End Get
        End Property

        Public Shared ReadOnly Property DeletedOnColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(14)
            End Get
        End Property

        Public Shared ReadOnly Property DeletedByColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(15)
            End Get
        End Property

        ''' <summary>
        ''' Holds the column names as shared string fields, which every property accessor uses and
        ''' which can be passed to the column-value constructor. They are Shared but not ReadOnly,
        ''' so reassigning one changes which column every accessor reads and writes.
        ''' </summary>
        Public Structure Columns
            Public x As Integer
            Public Shared PK_GuiaReceita As String = "PK_GuiaReceita"
            Public Shared FK_Escola As String = "FK_Escola"
            Public Shared AnoEconomico As String = "AnoEconomico"
            Public Shared DataGuia As String = "DataGuia"
            Public Shared NGuia As String = "NGuia"
            Public Shared FonteFinanciamento As String = "FonteFinanciamento"
            Public Shared Valor As String = "Valor"
            Public Shared GuiaMaterial As String = "GuiaMaterial"
            Public Shared NRequisicaoFundos As String = "NRequisicaoFundos"
            Public Shared GuiaExportadaIGEFENoMes As String = "GuiaExportadaIGEFENoMes"
            Public Shared CreatedOn As String = "CreatedOn"
            Public Shared CreatedBy As String = "CreatedBy"
            Public Shared ModifiedOn As String = "ModifiedOn"
            Public Shared ModifiedBy As String = "ModifiedBy"
            Public Shared DeletedOn As String = "DeletedOn"
            Public Shared DeletedBy As String = "DeletedBy"
        End Structure

#End Region

    End Class
End Namespace
