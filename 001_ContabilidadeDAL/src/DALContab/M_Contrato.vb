' Maps one database table of contract records to a SubSonic ActiveRecord class, so that a row can
' be created, loaded, changed and saved through typed properties. A shared schema of 29 columns is
' built once, kept in BaseSchema and registered with the "SubSonicProviderContabilidade" provider;
' every constructor calls SetSQLProps first so that this schema exists before any column value is
' read or written. Each typed property reads or writes its column by the name held in the nested
' Columns structure, and nullable columns are exposed as plain values plus a matching HasValue
' flag. The shared Insert and Update methods fill a fresh instance from parameters and save it
' under the current user's name.
Option Strict On
Option Explicit On

Imports System
Imports SubSonic
Imports SubSonic.Utilities
Imports System.ComponentModel
Imports System.Data
Imports System.Xml.Serialization

Namespace DALContab

	''' <summary>
	''' ActiveRecord class that wraps the M_Contrato table.
	''' </summary>
	<Serializable> _
	Public Class M_Contrato
		Inherits ActiveRecord(Of M_Contrato)
		
#Region ".ctors and Default Settings"

        ''' <summary>
        ''' Builds a new, unsaved record: the schema is set up first, the record's column defaults
        ''' are applied next, and the record is then flagged as new so that a later Save inserts a
        ''' row.
        ''' </summary>
        Public Sub New()
            ' The schema must exist before SetDefaults or MarkNew run, because both work on the
            ' column collection that GetTableSchema creates.
            SetSQLProps()
            InitSetDefaults()
            ' Flagging the record as new is what makes a later Save issue an insert rather than an
            ' update.
            MarkNew()
        End Sub


        ''' <summary>
        ''' Builds a new, unsaved record whose starting values come from ForceDefaults when
        ''' useDatabaseDefaults is True. When it is False, no defaults step runs at all, because
        ''' this constructor does not call InitSetDefaults, unlike the parameterless one.
        ''' </summary>
        Public Sub New(ByVal useDatabaseDefaults As Boolean)
            SetSQLProps()
            If useDatabaseDefaults Then
                ' ForceDefaults is the ActiveRecord step that pulls defaults from the database
                ' schema, in place of the SetDefaults used by the other constructors.
                ForceDefaults()
            End If
            ' The record is flagged new in both branches, so Save inserts whether or not defaults
            ' were forced.
            MarkNew()
        End Sub
	
		
		''' <summary>
		''' Gives the constructors one place that applies the base class's SetDefaults after the
		''' schema is ready.
		''' </summary>
		Private Sub InitSetDefaults()
			SetDefaults()
		End Sub
		
		''' <summary>
		''' Loads an existing row by its primary key value, which is PK_Contrato in this schema.
		''' Defaults are applied before loading, so any column the load fills replaces its default.
		''' </summary>
		Public Sub New(ByVal keyID As Object)
			SetSQLProps()
			InitSetDefaults()
			' Unlike the new-record constructors, this path does not call MarkNew; the load
			' decides the record's state.
			LoadByKey(keyID)
		End Sub
		
		''' <summary>
		''' Loads a row whose columnName column equals columnValue. The names held in the Columns
		''' structure are the intended arguments, because they match the ColumnName values set in
		''' GetTableSchema.
		''' </summary>
		Public Sub New(ByVal columnName As String, ByVal columnValue As Object)
			SetSQLProps()
			InitSetDefaults()
			' As with the key constructor, defaults are set before loading, so they stay only in
			' columns the load leaves untouched.
			LoadByParam(columnName,columnValue)
		End Sub
		
#End Region

#Region "Schema and Query Accessor"
		
		''' <summary>
		''' Acts as a shared entry point used by every constructor and by the Schema property, and
		''' delegates to GetTableSchema, which does the real work only once.
		''' </summary>
		Protected Shared Sub SetSQLProps()
			GetTableSchema()
		End Sub
		
		''' <summary>
		''' Returns the shared table description, building it on first access, so shared members
		''' such as CreateQuery and the typed column properties work before any instance is created.
		''' </summary>
		Public Shared ReadOnly Property Schema() As TableSchema.Table
			Get
			    ' BaseSchema is Nothing until GetTableSchema assigns it, so this check is what
			    ' triggers the lazy build.
			    If BaseSchema Is Nothing Then
				    SetSQLProps()		    
			    End If		
			    Return BaseSchema
			End Get
		End Property		
		
		 ''' <summary>
		 ''' Describes the contract table column by column and stores the result as the shared
		 ''' schema. The order of the Columns.Add calls fixes each column's index, and the typed
		 ''' column properties further down read Schema.Columns by position from 0 to 28, so
		 ''' inserting or reordering a column here shifts those indexes and they must be renumbered
		 ''' to match.
		 ''' </summary>
		 Private Shared Sub GetTableSchema() 			
			' The guard keeps the schema from being rebuilt and registered again when a second
			' instance is constructed.
			If Not IsSchemaInitialized Then
				'Schema declaration
				Dim schemaTable As TableSchema.Table = New TableSchema.Table("M_Contrato", TableType.Table, DataService.GetInstance("SubSonicProviderContabilidade"))
				' A fresh collection is needed because the columns below are added to it one by
				' one.
				schemaTable.Columns = New TableSchema.TableColumnCollection()
				' The table is addressed in the dbo schema of the provider's database.
				schemaTable.SchemaName = "dbo"
				'columns

				Dim colvarPK_Contrato As TableSchema.TableColumn = New TableSchema.TableColumn(schemaTable)
				' PK_Contrato is added first, so it is index 0 in the typed column properties.
				colvarPK_Contrato.ColumnName = "PK_Contrato"
				colvarPK_Contrato.DataType = DbType.Int32
				colvarPK_Contrato.MaxLength = 0
				' The database assigns this value on insert, which is why Insert never sets
				' PK_Contrato.
				colvarPK_Contrato.AutoIncrement = True
				' This is the only column in the schema that is declared not nullable; every
				' column after it allows NULL.
				colvarPK_Contrato.IsNullable = False
				' The key constructor and Update both rely on this being the primary key.
				colvarPK_Contrato.IsPrimaryKey = True
				colvarPK_Contrato.IsForeignKey = False
				colvarPK_Contrato.IsReadOnly = False
				schemaTable.Columns.Add(colvarPK_Contrato)

				' AnoEconomico, index 1, is a nullable integer; its property maps NULL to 0.
				Dim colvarAnoEconomico As TableSchema.TableColumn = New TableSchema.TableColumn(schemaTable)
				colvarAnoEconomico.ColumnName = "AnoEconomico"
				colvarAnoEconomico.DataType = DbType.Int32
				colvarAnoEconomico.MaxLength = 0
				colvarAnoEconomico.AutoIncrement = False
				colvarAnoEconomico.IsNullable = True
				colvarAnoEconomico.IsPrimaryKey = False
				colvarAnoEconomico.IsForeignKey = False
				colvarAnoEconomico.IsReadOnly = False
				schemaTable.Columns.Add(colvarAnoEconomico)

				' Although its name starts with FK, IsForeignKey is False here, as it is for every
				' column in this schema, so the schema itself records no link to another table.
				Dim colvarFK_escola As TableSchema.TableColumn = New TableSchema.TableColumn(schemaTable)
				colvarFK_escola.ColumnName = "FK_escola"
				colvarFK_escola.DataType = DbType.Int32
				colvarFK_escola.MaxLength = 0
				colvarFK_escola.AutoIncrement = False
				colvarFK_escola.IsNullable = True
				colvarFK_escola.IsPrimaryKey = False
				colvarFK_escola.IsForeignKey = False
				colvarFK_escola.IsReadOnly = False
				schemaTable.Columns.Add(colvarFK_escola)

				' Index 3; this nullable integer column is handled exactly like the other integer
				' columns.
				Dim colvarFK_Entidade_Unused As TableSchema.TableColumn = New TableSchema.TableColumn(schemaTable)
				colvarFK_Entidade_Unused.ColumnName = "FK_Entidade_Unused"
				colvarFK_Entidade_Unused.DataType = DbType.Int32
				colvarFK_Entidade_Unused.MaxLength = 0
				colvarFK_Entidade_Unused.AutoIncrement = False
				colvarFK_Entidade_Unused.IsNullable = True
				colvarFK_Entidade_Unused.IsPrimaryKey = False
				colvarFK_Entidade_Unused.IsForeignKey = False
				colvarFK_Entidade_Unused.IsReadOnly = False
				schemaTable.Columns.Add(colvarFK_Entidade_Unused)

				' FK_TipoContrato, index 4, is a nullable integer.
				Dim colvarFK_TipoContrato As TableSchema.TableColumn = New TableSchema.TableColumn(schemaTable)
				colvarFK_TipoContrato.ColumnName = "FK_TipoContrato"
				colvarFK_TipoContrato.DataType = DbType.Int32
				colvarFK_TipoContrato.MaxLength = 0
				colvarFK_TipoContrato.AutoIncrement = False
				colvarFK_TipoContrato.IsNullable = True
				colvarFK_TipoContrato.IsPrimaryKey = False
				colvarFK_TipoContrato.IsForeignKey = False
				colvarFK_TipoContrato.IsReadOnly = False
				schemaTable.Columns.Add(colvarFK_TipoContrato)

				' Fk_TipoProcedimento, index 5; its casing differs from FK_TipoContrato, and the
				' Columns structure and property use the same casing.
				Dim colvarFk_TipoProcedimento As TableSchema.TableColumn = New TableSchema.TableColumn(schemaTable)
				colvarFk_TipoProcedimento.ColumnName = "Fk_TipoProcedimento"
				colvarFk_TipoProcedimento.DataType = DbType.Int32
				colvarFk_TipoProcedimento.MaxLength = 0
				colvarFk_TipoProcedimento.AutoIncrement = False
				colvarFk_TipoProcedimento.IsNullable = True
				colvarFk_TipoProcedimento.IsPrimaryKey = False
				colvarFk_TipoProcedimento.IsForeignKey = False
				colvarFk_TipoProcedimento.IsReadOnly = False
				schemaTable.Columns.Add(colvarFk_TipoProcedimento)

				' NumProcedimento, index 6, is a non-Unicode string column whose declared maximum
				' length is 100 characters.
				Dim colvarNumProcedimento As TableSchema.TableColumn = New TableSchema.TableColumn(schemaTable)
				colvarNumProcedimento.ColumnName = "NumProcedimento"
				colvarNumProcedimento.DataType = DbType.AnsiString
				colvarNumProcedimento.MaxLength = 100
				colvarNumProcedimento.AutoIncrement = False
				colvarNumProcedimento.IsNullable = True
				colvarNumProcedimento.IsPrimaryKey = False
				colvarNumProcedimento.IsForeignKey = False
				colvarNumProcedimento.IsReadOnly = False
				schemaTable.Columns.Add(colvarNumProcedimento)

				' FK_ObjectoContrato, index 7, is a nullable integer.
				Dim colvarFK_ObjectoContrato As TableSchema.TableColumn = New TableSchema.TableColumn(schemaTable)
				colvarFK_ObjectoContrato.ColumnName = "FK_ObjectoContrato"
				colvarFK_ObjectoContrato.DataType = DbType.Int32
				colvarFK_ObjectoContrato.MaxLength = 0
				colvarFK_ObjectoContrato.AutoIncrement = False
				colvarFK_ObjectoContrato.IsNullable = True
				colvarFK_ObjectoContrato.IsPrimaryKey = False
				colvarFK_ObjectoContrato.IsForeignKey = False
				colvarFK_ObjectoContrato.IsReadOnly = False
				schemaTable.Columns.Add(colvarFK_ObjectoContrato)

				' VistoTribunalContas, index 8, is stored as an Int32 rather than a Boolean, so
				' its property exposes an Integer.
				Dim colvarVistoTribunalContas As TableSchema.TableColumn = New TableSchema.TableColumn(schemaTable)
				colvarVistoTribunalContas.ColumnName = "VistoTribunalContas"
				colvarVistoTribunalContas.DataType = DbType.Int32
				colvarVistoTribunalContas.MaxLength = 0
				colvarVistoTribunalContas.AutoIncrement = False
				colvarVistoTribunalContas.IsNullable = True
				colvarVistoTribunalContas.IsPrimaryKey = False
				colvarVistoTribunalContas.IsForeignKey = False
				colvarVistoTribunalContas.IsReadOnly = False
				schemaTable.Columns.Add(colvarVistoTribunalContas)

				' DataTribunalContas, index 9, is a nullable DateTime; its property maps NULL to 1
				' January 1900.
				Dim colvarDataTribunalContas As TableSchema.TableColumn = New TableSchema.TableColumn(schemaTable)
				colvarDataTribunalContas.ColumnName = "DataTribunalContas"
				colvarDataTribunalContas.DataType = DbType.DateTime
				colvarDataTribunalContas.MaxLength = 0
				colvarDataTribunalContas.AutoIncrement = False
				colvarDataTribunalContas.IsNullable = True
				colvarDataTribunalContas.IsPrimaryKey = False
				colvarDataTribunalContas.IsForeignKey = False
				colvarDataTribunalContas.IsReadOnly = False
				schemaTable.Columns.Add(colvarDataTribunalContas)

				' DataInicio, index 10, is a nullable DateTime with the same 1900 fallback in its
				' property.
				Dim colvarDataInicio As TableSchema.TableColumn = New TableSchema.TableColumn(schemaTable)
				colvarDataInicio.ColumnName = "DataInicio"
				colvarDataInicio.DataType = DbType.DateTime
				colvarDataInicio.MaxLength = 0
				colvarDataInicio.AutoIncrement = False
				colvarDataInicio.IsNullable = True
				colvarDataInicio.IsPrimaryKey = False
				colvarDataInicio.IsForeignKey = False
				colvarDataInicio.IsReadOnly = False
				schemaTable.Columns.Add(colvarDataInicio)

				' DataFim, index 11, is a nullable DateTime with the same 1900 fallback.
				Dim colvarDataFim As TableSchema.TableColumn = New TableSchema.TableColumn(schemaTable)
				colvarDataFim.ColumnName = "DataFim"
				colvarDataFim.DataType = DbType.DateTime
				colvarDataFim.MaxLength = 0
				colvarDataFim.AutoIncrement = False
				colvarDataFim.IsNullable = True
				colvarDataFim.IsPrimaryKey = False
				colvarDataFim.IsForeignKey = False
				colvarDataFim.IsReadOnly = False
				schemaTable.Columns.Add(colvarDataFim)

				' ValorContrato, index 12, is declared as Double, so amounts are binary floating
				' point rather than decimal.
				Dim colvarValorContrato As TableSchema.TableColumn = New TableSchema.TableColumn(schemaTable)
				colvarValorContrato.ColumnName = "ValorContrato"
				colvarValorContrato.DataType = DbType.Double
				colvarValorContrato.MaxLength = 0
				colvarValorContrato.AutoIncrement = False
				colvarValorContrato.IsNullable = True
				colvarValorContrato.IsPrimaryKey = False
				colvarValorContrato.IsForeignKey = False
				colvarValorContrato.IsReadOnly = False
				schemaTable.Columns.Add(colvarValorContrato)

				' PrecoContratual, index 13, is also a Double.
				Dim colvarPrecoContratual As TableSchema.TableColumn = New TableSchema.TableColumn(schemaTable)
				colvarPrecoContratual.ColumnName = "PrecoContratual"
				colvarPrecoContratual.DataType = DbType.Double
				colvarPrecoContratual.MaxLength = 0
				colvarPrecoContratual.AutoIncrement = False
				colvarPrecoContratual.IsNullable = True
				colvarPrecoContratual.IsPrimaryKey = False
				colvarPrecoContratual.IsForeignKey = False
				colvarPrecoContratual.IsReadOnly = False
				schemaTable.Columns.Add(colvarPrecoContratual)

				' Observacoes, index 14, is a non-Unicode string with a declared maximum length of
				' 500 characters.
				Dim colvarObservacoes As TableSchema.TableColumn = New TableSchema.TableColumn(schemaTable)
				colvarObservacoes.ColumnName = "Observacoes"
				colvarObservacoes.DataType = DbType.AnsiString
				colvarObservacoes.MaxLength = 500
				colvarObservacoes.AutoIncrement = False
				colvarObservacoes.IsNullable = True
				colvarObservacoes.IsPrimaryKey = False
				colvarObservacoes.IsForeignKey = False
				colvarObservacoes.IsReadOnly = False
				schemaTable.Columns.Add(colvarObservacoes)

				' Fk_EstadoContrato, index 15, is a nullable integer.
				Dim colvarFk_EstadoContrato As TableSchema.TableColumn = New TableSchema.TableColumn(schemaTable)
				colvarFk_EstadoContrato.ColumnName = "Fk_EstadoContrato"
				colvarFk_EstadoContrato.DataType = DbType.Int32
				colvarFk_EstadoContrato.MaxLength = 0
				colvarFk_EstadoContrato.AutoIncrement = False
				colvarFk_EstadoContrato.IsNullable = True
				colvarFk_EstadoContrato.IsPrimaryKey = False
				colvarFk_EstadoContrato.IsForeignKey = False
				colvarFk_EstadoContrato.IsReadOnly = False
				schemaTable.Columns.Add(colvarFk_EstadoContrato)

				' RegistoASE_Unused, index 16, is a nullable Boolean; its property maps NULL to
				' False.
				Dim colvarRegistoASE_Unused As TableSchema.TableColumn = New TableSchema.TableColumn(schemaTable)
				colvarRegistoASE_Unused.ColumnName = "RegistoASE_Unused"
				colvarRegistoASE_Unused.DataType = DbType.Boolean
				colvarRegistoASE_Unused.MaxLength = 0
				colvarRegistoASE_Unused.AutoIncrement = False
				colvarRegistoASE_Unused.IsNullable = True
				colvarRegistoASE_Unused.IsPrimaryKey = False
				colvarRegistoASE_Unused.IsForeignKey = False
				colvarRegistoASE_Unused.IsReadOnly = False
				schemaTable.Columns.Add(colvarRegistoASE_Unused)

				' The audit columns start here: CreatedOn is index 17, followed by CreatedBy,
				' ModifiedOn, ModifiedBy, DeletedOn and DeletedBy at 18 to 22.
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

				' The user-name audit columns CreatedBy, ModifiedBy and DeletedBy all allow 250
				' characters.
				Dim colvarCreatedBy As TableSchema.TableColumn = New TableSchema.TableColumn(schemaTable)
				colvarCreatedBy.ColumnName = "CreatedBy"
				colvarCreatedBy.DataType = DbType.AnsiString
				colvarCreatedBy.MaxLength = 250
				colvarCreatedBy.AutoIncrement = False
				colvarCreatedBy.IsNullable = True
				colvarCreatedBy.IsPrimaryKey = False
				colvarCreatedBy.IsForeignKey = False
				colvarCreatedBy.IsReadOnly = False
				schemaTable.Columns.Add(colvarCreatedBy)

				' ModifiedOn, index 19, is a nullable DateTime.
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
				colvarModifiedBy.MaxLength = 250
				colvarModifiedBy.AutoIncrement = False
				colvarModifiedBy.IsNullable = True
				colvarModifiedBy.IsPrimaryKey = False
				colvarModifiedBy.IsForeignKey = False
				colvarModifiedBy.IsReadOnly = False
				schemaTable.Columns.Add(colvarModifiedBy)

				' DeletedOn, index 21, is a nullable DateTime.
				Dim colvarDeletedOn As TableSchema.TableColumn = New TableSchema.TableColumn(schemaTable)
				colvarDeletedOn.ColumnName = "DeletedOn"
				colvarDeletedOn.DataType = DbType.DateTime
				colvarDeletedOn.MaxLength = 0
				colvarDeletedOn.AutoIncrement = False
				colvarDeletedOn.IsNullable = True
				colvarDeletedOn.IsPrimaryKey = False
				colvarDeletedOn.IsForeignKey = False
				colvarDeletedOn.IsReadOnly = False
				schemaTable.Columns.Add(colvarDeletedOn)

				Dim colvarDeletedBy As TableSchema.TableColumn = New TableSchema.TableColumn(schemaTable)
				colvarDeletedBy.ColumnName = "DeletedBy"
				colvarDeletedBy.DataType = DbType.AnsiString
				colvarDeletedBy.MaxLength = 250
				colvarDeletedBy.AutoIncrement = False
				colvarDeletedBy.IsNullable = True
				colvarDeletedBy.IsPrimaryKey = False
				colvarDeletedBy.IsForeignKey = False
				colvarDeletedBy.IsReadOnly = False
				schemaTable.Columns.Add(colvarDeletedBy)

				' Fk_Setor_Unused, index 23, is a nullable integer.
				Dim colvarFk_Setor_Unused As TableSchema.TableColumn = New TableSchema.TableColumn(schemaTable)
				colvarFk_Setor_Unused.ColumnName = "Fk_Setor_Unused"
				colvarFk_Setor_Unused.DataType = DbType.Int32
				colvarFk_Setor_Unused.MaxLength = 0
				colvarFk_Setor_Unused.AutoIncrement = False
				colvarFk_Setor_Unused.IsNullable = True
				colvarFk_Setor_Unused.IsPrimaryKey = False
				colvarFk_Setor_Unused.IsForeignKey = False
				colvarFk_Setor_Unused.IsReadOnly = False
				schemaTable.Columns.Add(colvarFk_Setor_Unused)

				' Fk_IVA, index 24, is a nullable integer.
				Dim colvarFk_IVA As TableSchema.TableColumn = New TableSchema.TableColumn(schemaTable)
				colvarFk_IVA.ColumnName = "Fk_IVA"
				colvarFk_IVA.DataType = DbType.Int32
				colvarFk_IVA.MaxLength = 0
				colvarFk_IVA.AutoIncrement = False
				colvarFk_IVA.IsNullable = True
				colvarFk_IVA.IsPrimaryKey = False
				colvarFk_IVA.IsForeignKey = False
				colvarFk_IVA.IsReadOnly = False
				schemaTable.Columns.Add(colvarFk_IVA)

				' CabExecPeloCompr, index 25, is a nullable Boolean.
				Dim colvarCabExecPeloCompr As TableSchema.TableColumn = New TableSchema.TableColumn(schemaTable)
				colvarCabExecPeloCompr.ColumnName = "CabExecPeloCompr"
				colvarCabExecPeloCompr.DataType = DbType.Boolean
				colvarCabExecPeloCompr.MaxLength = 0
				colvarCabExecPeloCompr.AutoIncrement = False
				colvarCabExecPeloCompr.IsNullable = True
				colvarCabExecPeloCompr.IsPrimaryKey = False
				colvarCabExecPeloCompr.IsForeignKey = False
				colvarCabExecPeloCompr.IsReadOnly = False
				schemaTable.Columns.Add(colvarCabExecPeloCompr)

				' CodigoCPV, index 26, is a non-Unicode string limited to 20 characters.
				Dim colvarCodigoCPV As TableSchema.TableColumn = New TableSchema.TableColumn(schemaTable)
				colvarCodigoCPV.ColumnName = "CodigoCPV"
				colvarCodigoCPV.DataType = DbType.AnsiString
				colvarCodigoCPV.MaxLength = 20
				colvarCodigoCPV.AutoIncrement = False
				colvarCodigoCPV.IsNullable = True
				colvarCodigoCPV.IsPrimaryKey = False
				colvarCodigoCPV.IsForeignKey = False
				colvarCodigoCPV.IsReadOnly = False
				schemaTable.Columns.Add(colvarCodigoCPV)

				' MedidaSetor, index 27, is the shortest string column, at 8 characters.
				Dim colvarMedidaSetor As TableSchema.TableColumn = New TableSchema.TableColumn(schemaTable)
				colvarMedidaSetor.ColumnName = "MedidaSetor"
				colvarMedidaSetor.DataType = DbType.AnsiString
				colvarMedidaSetor.MaxLength = 8
				colvarMedidaSetor.AutoIncrement = False
				colvarMedidaSetor.IsNullable = True
				colvarMedidaSetor.IsPrimaryKey = False
				colvarMedidaSetor.IsForeignKey = False
				colvarMedidaSetor.IsReadOnly = False
				schemaTable.Columns.Add(colvarMedidaSetor)

				' Fk_EntidadeFor is the last column added, so it is index 28, the highest index
				' used by the typed column properties.
				Dim colvarFk_EntidadeFor As TableSchema.TableColumn = New TableSchema.TableColumn(schemaTable)
				colvarFk_EntidadeFor.ColumnName = "Fk_EntidadeFor"
				colvarFk_EntidadeFor.DataType = DbType.Int32
				colvarFk_EntidadeFor.MaxLength = 0
				colvarFk_EntidadeFor.AutoIncrement = False
				colvarFk_EntidadeFor.IsNullable = True
				colvarFk_EntidadeFor.IsPrimaryKey = False
				colvarFk_EntidadeFor.IsForeignKey = False
				colvarFk_EntidadeFor.IsReadOnly = False
				schemaTable.Columns.Add(colvarFk_EntidadeFor)

				' BaseSchema is assigned before the schema is handed to the provider, so the
				' Schema property no longer sees Nothing from here on; registering under
				' "M_Contrato" adds this table to the provider's collection of tables.
				BaseSchema = schemaTable
				'Now, add this schema (And any future ones) to the master Tables collection
				DataService.Providers("SubSonicProviderContabilidade").AddSchema("M_Contrato",schemaTable)
			End If
		End Sub
		
		''' <summary>
		''' Starts a SubSonic Query over this table. Going through the Schema property builds the
		''' schema first if no instance has been created yet.
		''' </summary>
		Public Shared Function CreateQuery() As Query
			Return New Query(Schema)
		End Function
		
#End Region
	
#Region "Props"
		  
		''' <summary>
		''' PK_Contrato is read as a plain Integer with no null handling, because the schema
		''' declares the key not nullable.
		''' </summary>
		<XmlAttribute("PK_Contrato")> _
		Public Property PK_Contrato As Integer
			Get
				' Values are looked up by the name in the Columns structure, which must equal the
				' ColumnName set in GetTableSchema.
				Return GetColumnValue(Of Integer)(Columns.PK_Contrato)
		
			End Get
			Set
				' Update sets this value before saving so that the saved row is the one with this
				' key.
				SetColumnValue(Columns.PK_Contrato, Value)
			End Set
		End Property
		  
		''' <summary>
		''' Exposes a nullable column as a plain Integer. A NULL in the database reads as 0, so
		''' callers cannot tell NULL from a stored 0 without AnoEconomicoHasValue.
		''' </summary>
		<XmlAttribute("AnoEconomico")> _
		Public Property AnoEconomico As Integer
			Get
				Dim tmpValue As System.Nullable(Of Integer) = GetColumnValue(Of System.Nullable(Of Integer))(Columns.AnoEconomico)
				' GetColumnValue is asked for a Nullable(Of Integer) so that a missing value
				' arrives as Nothing rather than failing the conversion to Integer.
				If (tmpValue Is Nothing) Then
					Return 0
				Else
					Return tmpValue.Value
				End If
			End Get
			Set
				' The setter always stores a real number; writing NULL is only possible through
				' AnoEconomicoHasValue.
				SetColumnValue(Columns.AnoEconomico, Value)
			End Set
		End Property
		
		''' <summary>
		''' Reports and controls whether the column holds a value at all. It is left out of XML
		''' serialization because it adds nothing beyond the main property.
		''' </summary>
		<XmlIgnore()> _
		Public Property AnoEconomicoHasValue() As Boolean
			Get
				' True only when the stored value is not Nothing; a stored 0 still counts as a
				' value.
				Return Not GetColumnValue(Of system.Nullable(Of Integer))( Columns.AnoEconomico) Is Nothing
			End Get
			Set
				Dim tmpValue As System.Nullable(Of Integer) = GetColumnValue(Of System.Nullable(Of Integer))( Columns.AnoEconomico)
				' Setting this flag to False writes NULL, clearing whatever value was there.
				If (Not Value) Then
					SetColumnValue(Columns.AnoEconomico, Nothing)
				ElseIf (Value And tmpValue is Nothing) Then
					' Setting it to True fills 0 only when the column is empty. For example, with
					' a stored 2015 the setter leaves 2015 in place, while with NULL it stores 0.
					SetColumnValue(Columns.AnoEconomico, 0)
				End If
			End Set
		End Property
	
		  
		''' <summary>
		''' Same pattern as AnoEconomico: a NULL FK_escola reads as 0.
		''' </summary>
		<XmlAttribute("FK_escola")> _
		Public Property FK_escola As Integer
			Get
				Dim tmpValue As System.Nullable(Of Integer) = GetColumnValue(Of System.Nullable(Of Integer))(Columns.FK_escola)
				If (tmpValue Is Nothing) Then
					Return 0
				Else
					Return tmpValue.Value
				End If
			End Get
			Set
				SetColumnValue(Columns.FK_escola, Value)
			End Set
		End Property
		
		''' <summary>
		''' False clears FK_escola to NULL; True stores 0 only if it was NULL.
		''' </summary>
		<XmlIgnore()> _
		Public Property FK_escolaHasValue() As Boolean
			Get
				Return Not GetColumnValue(Of system.Nullable(Of Integer))( Columns.FK_escola) Is Nothing
			End Get
			Set
				Dim tmpValue As System.Nullable(Of Integer) = GetColumnValue(Of System.Nullable(Of Integer))( Columns.FK_escola)
				If (Not Value) Then
					SetColumnValue(Columns.FK_escola, Nothing)
				ElseIf (Value And tmpValue is Nothing) Then
					SetColumnValue(Columns.FK_escola, 0)
				End If
			End Set
		End Property
	
		  
		''' <summary>
		''' A NULL FK_Entidade_Unused reads as 0, so check the matching HasValue property to tell
		''' NULL from 0.
		''' </summary>
		<XmlAttribute("FK_Entidade_Unused")> _
		Public Property FK_Entidade_Unused As Integer
			Get
				Dim tmpValue As System.Nullable(Of Integer) = GetColumnValue(Of System.Nullable(Of Integer))(Columns.FK_Entidade_Unused)
				If (tmpValue Is Nothing) Then
					Return 0
				Else
					Return tmpValue.Value
				End If
			End Get
			Set
				SetColumnValue(Columns.FK_Entidade_Unused, Value)
			End Set
		End Property
		
		''' <summary>
		''' Clears the column to NULL on False; on True, fills it with 0 only when it is empty.
		''' </summary>
		<XmlIgnore()> _
		Public Property FK_Entidade_UnusedHasValue() As Boolean
			Get
				Return Not GetColumnValue(Of system.Nullable(Of Integer))( Columns.FK_Entidade_Unused) Is Nothing
			End Get
			Set
				Dim tmpValue As System.Nullable(Of Integer) = GetColumnValue(Of System.Nullable(Of Integer))( Columns.FK_Entidade_Unused)
				If (Not Value) Then
					SetColumnValue(Columns.FK_Entidade_Unused, Nothing)
				ElseIf (Value And tmpValue is Nothing) Then
					SetColumnValue(Columns.FK_Entidade_Unused, 0)
				End If
			End Set
		End Property
	
		  
		''' <summary>
		''' A NULL FK_TipoContrato reads as 0.
		''' </summary>
		<XmlAttribute("FK_TipoContrato")> _
		Public Property FK_TipoContrato As Integer
			Get
				Dim tmpValue As System.Nullable(Of Integer) = GetColumnValue(Of System.Nullable(Of Integer))(Columns.FK_TipoContrato)
				If (tmpValue Is Nothing) Then
					Return 0
				Else
					Return tmpValue.Value
				End If
			End Get
			Set
				SetColumnValue(Columns.FK_TipoContrato, Value)
			End Set
		End Property
		
		''' <summary>
		''' False writes NULL; True writes 0 only over NULL, keeping any existing value.
		''' </summary>
		<XmlIgnore()> _
		Public Property FK_TipoContratoHasValue() As Boolean
			Get
				Return Not GetColumnValue(Of system.Nullable(Of Integer))( Columns.FK_TipoContrato) Is Nothing
			End Get
			Set
				Dim tmpValue As System.Nullable(Of Integer) = GetColumnValue(Of System.Nullable(Of Integer))( Columns.FK_TipoContrato)
				If (Not Value) Then
					SetColumnValue(Columns.FK_TipoContrato, Nothing)
				ElseIf (Value And tmpValue is Nothing) Then
					SetColumnValue(Columns.FK_TipoContrato, 0)
				End If
			End Set
		End Property
	
		  
		''' <summary>
		''' A NULL Fk_TipoProcedimento reads as 0.
		''' </summary>
		<XmlAttribute("Fk_TipoProcedimento")> _
		Public Property Fk_TipoProcedimento As Integer
			Get
				Dim tmpValue As System.Nullable(Of Integer) = GetColumnValue(Of System.Nullable(Of Integer))(Columns.Fk_TipoProcedimento)
				If (tmpValue Is Nothing) Then
					Return 0
				Else
					Return tmpValue.Value
				End If
			End Get
			Set
				SetColumnValue(Columns.Fk_TipoProcedimento, Value)
			End Set
		End Property
		
		''' <summary>
		''' Same flag behavior as the other integer HasValue properties.
		''' </summary>
		<XmlIgnore()> _
		Public Property Fk_TipoProcedimentoHasValue() As Boolean
			Get
				Return Not GetColumnValue(Of system.Nullable(Of Integer))( Columns.Fk_TipoProcedimento) Is Nothing
			End Get
			Set
				Dim tmpValue As System.Nullable(Of Integer) = GetColumnValue(Of System.Nullable(Of Integer))( Columns.Fk_TipoProcedimento)
				If (Not Value) Then
					SetColumnValue(Columns.Fk_TipoProcedimento, Nothing)
				ElseIf (Value And tmpValue is Nothing) Then
					SetColumnValue(Columns.Fk_TipoProcedimento, 0)
				End If
			End Set
		End Property
	
		  
		''' <summary>
		''' String columns need no companion flag: the value is returned as GetColumnValue gives it,
		''' with no fallback substituted for NULL.
		''' </summary>
		<XmlAttribute("NumProcedimento")> _
		Public Property NumProcedimento As String
			Get
				Return GetColumnValue(Of String)(Columns.NumProcedimento)
		
			End Get
			Set
				' Nothing in this setter enforces the 100-character length that the schema
				' declares.
				SetColumnValue(Columns.NumProcedimento, Value)
			End Set
		End Property
		  
		''' <summary>
		''' A NULL FK_ObjectoContrato reads as 0.
		''' </summary>
		<XmlAttribute("FK_ObjectoContrato")> _
		Public Property FK_ObjectoContrato As Integer
			Get
				Dim tmpValue As System.Nullable(Of Integer) = GetColumnValue(Of System.Nullable(Of Integer))(Columns.FK_ObjectoContrato)
				If (tmpValue Is Nothing) Then
					Return 0
				Else
					Return tmpValue.Value
				End If
			End Get
			Set
				SetColumnValue(Columns.FK_ObjectoContrato, Value)
			End Set
		End Property
		
		''' <summary>
		''' False writes NULL; True stores 0 only when the column is NULL.
		''' </summary>
		<XmlIgnore()> _
		Public Property FK_ObjectoContratoHasValue() As Boolean
			Get
				Return Not GetColumnValue(Of system.Nullable(Of Integer))( Columns.FK_ObjectoContrato) Is Nothing
			End Get
			Set
				Dim tmpValue As System.Nullable(Of Integer) = GetColumnValue(Of System.Nullable(Of Integer))( Columns.FK_ObjectoContrato)
				If (Not Value) Then
					SetColumnValue(Columns.FK_ObjectoContrato, Nothing)
				ElseIf (Value And tmpValue is Nothing) Then
					SetColumnValue(Columns.FK_ObjectoContrato, 0)
				End If
			End Set
		End Property
	
		  
		''' <summary>
		''' VistoTribunalContas is an Integer column, so a NULL reads as 0, the same as an explicit
		''' 0.
		''' </summary>
		<XmlAttribute("VistoTribunalContas")> _
		Public Property VistoTribunalContas As Integer
			Get
				Dim tmpValue As System.Nullable(Of Integer) = GetColumnValue(Of System.Nullable(Of Integer))(Columns.VistoTribunalContas)
				If (tmpValue Is Nothing) Then
					Return 0
				Else
					Return tmpValue.Value
				End If
			End Get
			Set
				SetColumnValue(Columns.VistoTribunalContas, Value)
			End Set
		End Property
		
		''' <summary>
		''' Use this flag to tell whether VistoTribunalContas is NULL or holds a real 0.
		''' </summary>
		<XmlIgnore()> _
		Public Property VistoTribunalContasHasValue() As Boolean
			Get
				Return Not GetColumnValue(Of system.Nullable(Of Integer))( Columns.VistoTribunalContas) Is Nothing
			End Get
			Set
				Dim tmpValue As System.Nullable(Of Integer) = GetColumnValue(Of System.Nullable(Of Integer))( Columns.VistoTribunalContas)
				If (Not Value) Then
					SetColumnValue(Columns.VistoTribunalContas, Nothing)
				ElseIf (Value And tmpValue is Nothing) Then
					SetColumnValue(Columns.VistoTribunalContas, 0)
				End If
			End Set
		End Property
	
		  
		<XmlAttribute("DataTribunalContas")> _
		Public Property DataTribunalContas As DateTime
			Get
                Dim tmpValue As System.Nullable(Of DateTime) = GetColumnValue(Of System.Nullable(Of DateTime))(Columns.DataTribunalContas)
                If (tmpValue Is Nothing) Then
                    ' Any code that compares against this date to detect a missing value must use
                    ' the same 1900-01-01 value that the HasValue setter writes.
                    Return New DateTime(1900, 1, 1)
                Else
                    Return tmpValue.Value
                End If
			End Get
			Set
				SetColumnValue(Columns.DataTribunalContas, Value)
			End Set
		End Property
		
		''' <summary>
		''' On True over NULL, this flag stores 1 January 1900, the same date the getter returns for
		''' NULL, so the visible value does not change while the column turns non-null.
		''' </summary>
		<XmlIgnore()> _
		Public Property DataTribunalContasHasValue() As Boolean
			Get
				Return Not GetColumnValue(Of system.Nullable(Of DateTime))( Columns.DataTribunalContas) Is Nothing
			End Get
			Set
				Dim tmpValue As System.Nullable(Of DateTime) = GetColumnValue(Of System.Nullable(Of DateTime))( Columns.DataTribunalContas)
				If (Not Value) Then
					SetColumnValue(Columns.DataTribunalContas, Nothing)
				ElseIf (Value And tmpValue is Nothing) Then
					SetColumnValue(Columns.DataTribunalContas, New DateTime(1900,1,1))
				End If
			End Set
		End Property
	
		  
		''' <summary>
		''' A NULL DataInicio reads as 1 January 1900.
		''' </summary>
		<XmlAttribute("DataInicio")> _
		Public Property DataInicio As DateTime
			Get
                Dim tmpValue As System.Nullable(Of DateTime) = GetColumnValue(Of System.Nullable(Of DateTime))(Columns.DataInicio)
                If (tmpValue Is Nothing) Then
                    Return New DateTime(1900, 1, 1)
                Else
                    Return tmpValue.Value
                End If
			End Get
			Set
				SetColumnValue(Columns.DataInicio, Value)
			End Set
		End Property
		
		''' <summary>
		''' False clears DataInicio; True over NULL stores 1 January 1900.
		''' </summary>
		<XmlIgnore()> _
		Public Property DataInicioHasValue() As Boolean
			Get
				Return Not GetColumnValue(Of system.Nullable(Of DateTime))( Columns.DataInicio) Is Nothing
			End Get
			Set
				Dim tmpValue As System.Nullable(Of DateTime) = GetColumnValue(Of System.Nullable(Of DateTime))( Columns.DataInicio)
				If (Not Value) Then
					SetColumnValue(Columns.DataInicio, Nothing)
				ElseIf (Value And tmpValue is Nothing) Then
					SetColumnValue(Columns.DataInicio, New DateTime(1900,1,1))
				End If
			End Set
		End Property
	
		  
		''' <summary>
		''' A NULL DataFim reads as 1 January 1900.
		''' </summary>
		<XmlAttribute("DataFim")> _
		Public Property DataFim As DateTime
			Get
                Dim tmpValue As System.Nullable(Of DateTime) = GetColumnValue(Of System.Nullable(Of DateTime))(Columns.DataFim)
                If (tmpValue Is Nothing) Then
                    Return New DateTime(1900, 1, 1)
                Else
                    Return tmpValue.Value
                End If
			End Get
			Set
				SetColumnValue(Columns.DataFim, Value)
			End Set
		End Property
		
		''' <summary>
		''' Same flag pattern as DataInicioHasValue.
		''' </summary>
		<XmlIgnore()> _
		Public Property DataFimHasValue() As Boolean
			Get
				Return Not GetColumnValue(Of system.Nullable(Of DateTime))( Columns.DataFim) Is Nothing
			End Get
			Set
				Dim tmpValue As System.Nullable(Of DateTime) = GetColumnValue(Of System.Nullable(Of DateTime))( Columns.DataFim)
				If (Not Value) Then
					SetColumnValue(Columns.DataFim, Nothing)
				ElseIf (Value And tmpValue is Nothing) Then
					SetColumnValue(Columns.DataFim, New DateTime(1900,1,1))
				End If
			End Set
		End Property
	
		  
		''' <summary>
		''' A NULL ValorContrato reads as 0, the same as a real zero amount.
		''' </summary>
		<XmlAttribute("ValorContrato")> _
		Public Property ValorContrato As Double
			Get
				Dim tmpValue As System.Nullable(Of Double) = GetColumnValue(Of System.Nullable(Of Double))(Columns.ValorContrato)
				If (tmpValue Is Nothing) Then
					Return 0
				Else
					Return tmpValue.Value
				End If
			End Get
			Set
				SetColumnValue(Columns.ValorContrato, Value)
			End Set
		End Property
		
		''' <summary>
		''' False writes NULL; True writes 0 only when the amount was NULL.
		''' </summary>
		<XmlIgnore()> _
		Public Property ValorContratoHasValue() As Boolean
			Get
				Return Not GetColumnValue(Of system.Nullable(Of Double))( Columns.ValorContrato) Is Nothing
			End Get
			Set
				Dim tmpValue As System.Nullable(Of Double) = GetColumnValue(Of System.Nullable(Of Double))( Columns.ValorContrato)
				If (Not Value) Then
					SetColumnValue(Columns.ValorContrato, Nothing)
				ElseIf (Value And tmpValue is Nothing) Then
					SetColumnValue(Columns.ValorContrato, 0)
				End If
			End Set
		End Property
	
		  
		''' <summary>
		''' A NULL PrecoContratual reads as 0.
		''' </summary>
		<XmlAttribute("PrecoContratual")> _
		Public Property PrecoContratual As Double
			Get
				Dim tmpValue As System.Nullable(Of Double) = GetColumnValue(Of System.Nullable(Of Double))(Columns.PrecoContratual)
				If (tmpValue Is Nothing) Then
					Return 0
				Else
					Return tmpValue.Value
				End If
			End Get
			Set
				SetColumnValue(Columns.PrecoContratual, Value)
			End Set
		End Property
		
		''' <summary>
		''' Same flag behavior as ValorContratoHasValue.
		''' </summary>
		<XmlIgnore()> _
		Public Property PrecoContratualHasValue() As Boolean
			Get
				Return Not GetColumnValue(Of system.Nullable(Of Double))( Columns.PrecoContratual) Is Nothing
			End Get
			Set
				Dim tmpValue As System.Nullable(Of Double) = GetColumnValue(Of System.Nullable(Of Double))( Columns.PrecoContratual)
				If (Not Value) Then
					SetColumnValue(Columns.PrecoContratual, Nothing)
				ElseIf (Value And tmpValue is Nothing) Then
					SetColumnValue(Columns.PrecoContratual, 0)
				End If
			End Set
		End Property
	
		  
		''' <summary>
		''' Observacoes is read and written as given; the 500-character limit appears only in the
		''' schema.
		''' </summary>
		<XmlAttribute("Observacoes")> _
		Public Property Observacoes As String
			Get
				Return GetColumnValue(Of String)(Columns.Observacoes)
		
			End Get
			Set
				SetColumnValue(Columns.Observacoes, Value)
			End Set
		End Property
		  
		''' <summary>
		''' A NULL Fk_EstadoContrato reads as 0.
		''' </summary>
		<XmlAttribute("Fk_EstadoContrato")> _
		Public Property Fk_EstadoContrato As Integer
			Get
				Dim tmpValue As System.Nullable(Of Integer) = GetColumnValue(Of System.Nullable(Of Integer))(Columns.Fk_EstadoContrato)
				If (tmpValue Is Nothing) Then
					Return 0
				Else
					Return tmpValue.Value
				End If
			End Get
			Set
				SetColumnValue(Columns.Fk_EstadoContrato, Value)
			End Set
		End Property
		
		''' <summary>
		''' False writes NULL; True fills 0 only over NULL.
		''' </summary>
		<XmlIgnore()> _
		Public Property Fk_EstadoContratoHasValue() As Boolean
			Get
				Return Not GetColumnValue(Of system.Nullable(Of Integer))( Columns.Fk_EstadoContrato) Is Nothing
			End Get
			Set
				Dim tmpValue As System.Nullable(Of Integer) = GetColumnValue(Of System.Nullable(Of Integer))( Columns.Fk_EstadoContrato)
				If (Not Value) Then
					SetColumnValue(Columns.Fk_EstadoContrato, Nothing)
				ElseIf (Value And tmpValue is Nothing) Then
					SetColumnValue(Columns.Fk_EstadoContrato, 0)
				End If
			End Set
		End Property
	
		  
		''' <summary>
		''' A NULL Boolean reads as False, so the getter cannot tell NULL from a stored False.
		''' </summary>
		<XmlAttribute("RegistoASE_Unused")> _
		Public Property RegistoASE_Unused As Boolean
			Get
				Dim tmpValue As System.Nullable(Of Boolean) = GetColumnValue(Of System.Nullable(Of Boolean))(Columns.RegistoASE_Unused)
				If (tmpValue Is Nothing) Then
					Return False
				Else
					Return tmpValue.Value
				End If
			End Get
			Set
				SetColumnValue(Columns.RegistoASE_Unused, Value)
			End Set
		End Property
		
		''' <summary>
		''' This flag is the only way to tell a NULL RegistoASE_Unused from False.
		''' </summary>
		<XmlIgnore()> _
		Public Property RegistoASE_UnusedHasValue() As Boolean
			Get
				Return Not GetColumnValue(Of system.Nullable(Of Boolean))( Columns.RegistoASE_Unused) Is Nothing
			End Get
			Set
				Dim tmpValue As System.Nullable(Of Boolean) = GetColumnValue(Of System.Nullable(Of Boolean))( Columns.RegistoASE_Unused)
				If (Not Value) Then
					SetColumnValue(Columns.RegistoASE_Unused, Nothing)
				ElseIf (Value And tmpValue is Nothing) Then
					' True over NULL stores False, which matches what the getter already returned
					' for NULL.
					SetColumnValue(Columns.RegistoASE_Unused, False)
				End If
			End Set
		End Property
	
		  
		''' <summary>
		''' A NULL CreatedOn reads as 1 January 1900.
		''' </summary>
		<XmlAttribute("CreatedOn")> _
		Public Property CreatedOn As DateTime
			Get
                Dim tmpValue As System.Nullable(Of DateTime) = GetColumnValue(Of System.Nullable(Of DateTime))(Columns.CreatedOn)
                If (tmpValue Is Nothing) Then
                    Return New DateTime(1900, 1, 1)
                Else
                    Return tmpValue.Value
                End If
			End Get
			Set
				SetColumnValue(Columns.CreatedOn, Value)
			End Set
		End Property
		
		''' <summary>
		''' False clears CreatedOn; True over NULL stores 1 January 1900.
		''' </summary>
		<XmlIgnore()> _
		Public Property CreatedOnHasValue() As Boolean
			Get
				Return Not GetColumnValue(Of system.Nullable(Of DateTime))( Columns.CreatedOn) Is Nothing
			End Get
			Set
				Dim tmpValue As System.Nullable(Of DateTime) = GetColumnValue(Of System.Nullable(Of DateTime))( Columns.CreatedOn)
				If (Not Value) Then
					SetColumnValue(Columns.CreatedOn, Nothing)
				ElseIf (Value And tmpValue is Nothing) Then
					SetColumnValue(Columns.CreatedOn, New DateTime(1900,1,1))
				End If
			End Set
		End Property
	
		  
		''' <summary>
		''' CreatedBy is set only by the caller; the user name that Insert passes to Save is a
		''' separate argument, not this property.
		''' </summary>
		<XmlAttribute("CreatedBy")> _
		Public Property CreatedBy As String
			Get
				Return GetColumnValue(Of String)(Columns.CreatedBy)
		
			End Get
			Set
				SetColumnValue(Columns.CreatedBy, Value)
			End Set
		End Property
		  
		''' <summary>
		''' A NULL ModifiedOn reads as 1 January 1900.
		''' </summary>
		<XmlAttribute("ModifiedOn")> _
		Public Property ModifiedOn As DateTime
			Get
                Dim tmpValue As System.Nullable(Of DateTime) = GetColumnValue(Of System.Nullable(Of DateTime))(Columns.ModifiedOn)
                If (tmpValue Is Nothing) Then
                    Return New DateTime(1900, 1, 1)
                Else
                    Return tmpValue.Value
                End If
			End Get
			Set
				SetColumnValue(Columns.ModifiedOn, Value)
			End Set
		End Property
		
		''' <summary>
		''' Same flag pattern as CreatedOnHasValue.
		''' </summary>
		<XmlIgnore()> _
		Public Property ModifiedOnHasValue() As Boolean
			Get
				Return Not GetColumnValue(Of system.Nullable(Of DateTime))( Columns.ModifiedOn) Is Nothing
			End Get
			Set
				Dim tmpValue As System.Nullable(Of DateTime) = GetColumnValue(Of System.Nullable(Of DateTime))( Columns.ModifiedOn)
				If (Not Value) Then
					SetColumnValue(Columns.ModifiedOn, Nothing)
				ElseIf (Value And tmpValue is Nothing) Then
					SetColumnValue(Columns.ModifiedOn, New DateTime(1900,1,1))
				End If
			End Set
		End Property
	
		  
		''' <summary>
		''' ModifiedBy is a plain string column with no fallback value.
		''' </summary>
		<XmlAttribute("ModifiedBy")> _
		Public Property ModifiedBy As String
			Get
				Return GetColumnValue(Of String)(Columns.ModifiedBy)
		
			End Get
			Set
				SetColumnValue(Columns.ModifiedBy, Value)
			End Set
		End Property
		  
		''' <summary>
		''' A NULL DeletedOn reads as 1 January 1900, so a record whose deletion date is unset has
		''' the same date value as one explicitly set to that date.
		''' </summary>
		<XmlAttribute("DeletedOn")> _
		Public Property DeletedOn As DateTime
			Get
                Dim tmpValue As System.Nullable(Of DateTime) = GetColumnValue(Of System.Nullable(Of DateTime))(Columns.DeletedOn)
                If (tmpValue Is Nothing) Then
                    Return New DateTime(1900, 1, 1)
                Else
                    Return tmpValue.Value
                End If
			End Get
			Set
				SetColumnValue(Columns.DeletedOn, Value)
			End Set
		End Property
		
		''' <summary>
		''' Use this flag, not the date value, to tell whether DeletedOn is really set.
		''' </summary>
		<XmlIgnore()> _
		Public Property DeletedOnHasValue() As Boolean
			Get
				Return Not GetColumnValue(Of system.Nullable(Of DateTime))( Columns.DeletedOn) Is Nothing
			End Get
			Set
				Dim tmpValue As System.Nullable(Of DateTime) = GetColumnValue(Of System.Nullable(Of DateTime))( Columns.DeletedOn)
				If (Not Value) Then
					SetColumnValue(Columns.DeletedOn, Nothing)
				ElseIf (Value And tmpValue is Nothing) Then
					SetColumnValue(Columns.DeletedOn, New DateTime(1900,1,1))
				End If
			End Set
		End Property
	
		  
		''' <summary>
		''' DeletedBy is a plain string column with no fallback value.
		''' </summary>
		<XmlAttribute("DeletedBy")> _
		Public Property DeletedBy As String
			Get
				Return GetColumnValue(Of String)(Columns.DeletedBy)
		
			End Get
			Set
				SetColumnValue(Columns.DeletedBy, Value)
			End Set
		End Property
		  
		''' <summary>
		''' A NULL Fk_Setor_Unused reads as 0.
		''' </summary>
		<XmlAttribute("Fk_Setor_Unused")> _
		Public Property Fk_Setor_Unused As Integer
			Get
				Dim tmpValue As System.Nullable(Of Integer) = GetColumnValue(Of System.Nullable(Of Integer))(Columns.Fk_Setor_Unused)
				If (tmpValue Is Nothing) Then
					Return 0
				Else
					Return tmpValue.Value
				End If
			End Get
			Set
				SetColumnValue(Columns.Fk_Setor_Unused, Value)
			End Set
		End Property
		
		''' <summary>
		''' False writes NULL; True writes 0 only when the column was NULL.
		''' </summary>
		<XmlIgnore()> _
		Public Property Fk_Setor_UnusedHasValue() As Boolean
			Get
				Return Not GetColumnValue(Of system.Nullable(Of Integer))( Columns.Fk_Setor_Unused) Is Nothing
			End Get
			Set
				Dim tmpValue As System.Nullable(Of Integer) = GetColumnValue(Of System.Nullable(Of Integer))( Columns.Fk_Setor_Unused)
				If (Not Value) Then
					SetColumnValue(Columns.Fk_Setor_Unused, Nothing)
				ElseIf (Value And tmpValue is Nothing) Then
					SetColumnValue(Columns.Fk_Setor_Unused, 0)
				End If
			End Set
		End Property
	
		  
		''' <summary>
		''' A NULL Fk_IVA reads as 0.
		''' </summary>
		<XmlAttribute("Fk_IVA")> _
		Public Property Fk_IVA As Integer
			Get
				Dim tmpValue As System.Nullable(Of Integer) = GetColumnValue(Of System.Nullable(Of Integer))(Columns.Fk_IVA)
				If (tmpValue Is Nothing) Then
					Return 0
				Else
					Return tmpValue.Value
				End If
			End Get
			Set
				SetColumnValue(Columns.Fk_IVA, Value)
			End Set
		End Property
		
		''' <summary>
		''' Same flag behavior as the other integer columns.
		''' </summary>
		<XmlIgnore()> _
		Public Property Fk_IVAHasValue() As Boolean
			Get
				Return Not GetColumnValue(Of system.Nullable(Of Integer))( Columns.Fk_IVA) Is Nothing
			End Get
			Set
				Dim tmpValue As System.Nullable(Of Integer) = GetColumnValue(Of System.Nullable(Of Integer))( Columns.Fk_IVA)
				If (Not Value) Then
					SetColumnValue(Columns.Fk_IVA, Nothing)
				ElseIf (Value And tmpValue is Nothing) Then
					SetColumnValue(Columns.Fk_IVA, 0)
				End If
			End Set
		End Property
	
		  
		''' <summary>
		''' A NULL CabExecPeloCompr reads as False.
		''' </summary>
		<XmlAttribute("CabExecPeloCompr")> _
		Public Property CabExecPeloCompr As Boolean
			Get
				Dim tmpValue As System.Nullable(Of Boolean) = GetColumnValue(Of System.Nullable(Of Boolean))(Columns.CabExecPeloCompr)
				If (tmpValue Is Nothing) Then
					Return False
				Else
					Return tmpValue.Value
				End If
			End Get
			Set
				SetColumnValue(Columns.CabExecPeloCompr, Value)
			End Set
		End Property
		
		''' <summary>
		''' False writes NULL; True writes False only over NULL, so an existing True is kept.
		''' </summary>
		<XmlIgnore()> _
		Public Property CabExecPeloComprHasValue() As Boolean
			Get
				Return Not GetColumnValue(Of system.Nullable(Of Boolean))( Columns.CabExecPeloCompr) Is Nothing
			End Get
			Set
				Dim tmpValue As System.Nullable(Of Boolean) = GetColumnValue(Of System.Nullable(Of Boolean))( Columns.CabExecPeloCompr)
				If (Not Value) Then
					SetColumnValue(Columns.CabExecPeloCompr, Nothing)
				ElseIf (Value And tmpValue is Nothing) Then
					SetColumnValue(Columns.CabExecPeloCompr, False)
				End If
			End Set
		End Property
	
		  
		''' <summary>
		''' CodigoCPV is passed through unchanged; the schema declares a 20-character limit.
		''' </summary>
		<XmlAttribute("CodigoCPV")> _
		Public Property CodigoCPV As String
			Get
				Return GetColumnValue(Of String)(Columns.CodigoCPV)
		
			End Get
			Set
				SetColumnValue(Columns.CodigoCPV, Value)
			End Set
		End Property
		  
		''' <summary>
		''' MedidaSetor is passed through unchanged; the schema declares an 8-character limit.
		''' </summary>
		<XmlAttribute("MedidaSetor")> _
		Public Property MedidaSetor As String
			Get
				Return GetColumnValue(Of String)(Columns.MedidaSetor)
		
			End Get
			Set
				SetColumnValue(Columns.MedidaSetor, Value)
			End Set
		End Property
		  
		''' <summary>
		''' A NULL Fk_EntidadeFor reads as 0.
		''' </summary>
		<XmlAttribute("Fk_EntidadeFor")> _
		Public Property Fk_EntidadeFor As Integer
			Get
				Dim tmpValue As System.Nullable(Of Integer) = GetColumnValue(Of System.Nullable(Of Integer))(Columns.Fk_EntidadeFor)
				If (tmpValue Is Nothing) Then
					Return 0
				Else
					Return tmpValue.Value
				End If
			End Get
			Set
				SetColumnValue(Columns.Fk_EntidadeFor, Value)
			End Set
		End Property
		
		''' <summary>
		''' False writes NULL; True writes 0 only when the column was NULL.
		''' </summary>
		<XmlIgnore()> _
		Public Property Fk_EntidadeForHasValue() As Boolean
			Get
				Return Not GetColumnValue(Of system.Nullable(Of Integer))( Columns.Fk_EntidadeFor) Is Nothing
			End Get
			Set
				Dim tmpValue As System.Nullable(Of Integer) = GetColumnValue(Of System.Nullable(Of Integer))( Columns.Fk_EntidadeFor)
				If (Not Value) Then
					SetColumnValue(Columns.Fk_EntidadeFor, Nothing)
				ElseIf (Value And tmpValue is Nothing) Then
					SetColumnValue(Columns.Fk_EntidadeFor, 0)
				End If
			End Set
		End Property
	
#End Region
	

	
#Region "Methods"
	
       ''' <summary>
       ''' Inserts one row from 28 values, every column except the auto-increment key. Since the
       ''' value-type parameters cannot be Nothing and every setter stores what it is given, each
       ''' numeric, date and Boolean column is written non-null; for example, passing 0 for Fk_IVA
       ''' stores 0, not NULL. The strings can still be Nothing.
       ''' </summary>
       Public Shared Sub Insert(varAnoEconomico As Integer,varFK_escola As Integer,varFK_Entidade_Unused As Integer,varFK_TipoContrato As Integer,varFk_TipoProcedimento As Integer,varNumProcedimento As String,varFK_ObjectoContrato As Integer,varVistoTribunalContas As Integer,varDataTribunalContas As DateTime,varDataInicio As DateTime,varDataFim As DateTime,varValorContrato As Double,varPrecoContratual As Double,varObservacoes As String,varFk_EstadoContrato As Integer,varRegistoASE_Unused As Boolean,varCreatedOn As DateTime,varCreatedBy As String,varModifiedOn As DateTime,varModifiedBy As String,varDeletedOn As DateTime,varDeletedBy As String,varFk_Setor_Unused As Integer,varFk_IVA As Integer,varCabExecPeloCompr As Boolean,varCodigoCPV As String,varMedidaSetor As String,varFk_EntidadeFor As Integer)
	
		    ' The parameterless constructor marks the item new, which is why Save here inserts
		    ' rather than updates.
		    Dim item As New M_Contrato()
		
			' PK_Contrato is not assigned, because the database generates it.
			item.AnoEconomico = varAnoEconomico
            item.FK_escola = varFK_escola
            item.FK_Entidade_Unused = varFK_Entidade_Unused
            item.FK_TipoContrato = varFK_TipoContrato
            item.Fk_TipoProcedimento = varFk_TipoProcedimento
            item.NumProcedimento = varNumProcedimento
            item.FK_ObjectoContrato = varFK_ObjectoContrato
            item.VistoTribunalContas = varVistoTribunalContas
            item.DataTribunalContas = varDataTribunalContas
            item.DataInicio = varDataInicio
            item.DataFim = varDataFim
            item.ValorContrato = varValorContrato
            item.PrecoContratual = varPrecoContratual
            item.Observacoes = varObservacoes
            item.Fk_EstadoContrato = varFk_EstadoContrato
            item.RegistoASE_Unused = varRegistoASE_Unused
            item.CreatedOn = varCreatedOn
            item.CreatedBy = varCreatedBy
            item.ModifiedOn = varModifiedOn
            item.ModifiedBy = varModifiedBy
            item.DeletedOn = varDeletedOn
            item.DeletedBy = varDeletedBy
            item.Fk_Setor_Unused = varFk_Setor_Unused
            item.Fk_IVA = varFk_IVA
            item.CabExecPeloCompr = varCabExecPeloCompr
            item.CodigoCPV = varCodigoCPV
            item.MedidaSetor = varMedidaSetor
            item.Fk_EntidadeFor = varFk_EntidadeFor
				' The name passed to Save comes from the web request's user when a request context
				' exists, and from the thread's principal otherwise, so this method works both
				' inside and outside ASP.NET.
				If (Not System.Web.HttpContext.Current Is Nothing) Then
					item.Save(System.Web.HttpContext.Current.User.Identity.Name)
				else
					item.Save(System.Threading.Thread.CurrentPrincipal.Identity.Name)
				End If		
		
        End Sub
	
	
        ''' <summary>
        ''' Overwrites the row whose key is varPK_Contrato with all 28 values given, without loading
        ''' it first. Every column is replaced, so callers must pass current values even for fields
        ''' they do not mean to change.
        ''' </summary>
        Public Shared Sub Update(varPK_Contrato As Integer,varAnoEconomico As Integer,varFK_escola As Integer,varFK_Entidade_Unused As Integer,varFK_TipoContrato As Integer,varFk_TipoProcedimento As Integer,varNumProcedimento As String,varFK_ObjectoContrato As Integer,varVistoTribunalContas As Integer,varDataTribunalContas As DateTime,varDataInicio As DateTime,varDataFim As DateTime,varValorContrato As Double,varPrecoContratual As Double,varObservacoes As String,varFk_EstadoContrato As Integer,varRegistoASE_Unused As Boolean,varCreatedOn As DateTime,varCreatedBy As String,varModifiedOn As DateTime,varModifiedBy As String,varDeletedOn As DateTime,varDeletedBy As String,varFk_Setor_Unused As Integer,varFk_IVA As Integer,varCabExecPeloCompr As Boolean,varCodigoCPV As String,varMedidaSetor As String,varFk_EntidadeFor As Integer)
	
		    ' A new, empty instance is used here; its state is switched to existing below, before
		    ' Save.
		    Dim item As New M_Contrato()
		
			    ' The key chooses the row that Save updates.
			    item.PK_Contrato = varPK_Contrato
			    item.AnoEconomico = varAnoEconomico
                item.FK_escola = varFK_escola
                item.FK_Entidade_Unused = varFK_Entidade_Unused
                item.FK_TipoContrato = varFK_TipoContrato
                item.Fk_TipoProcedimento = varFk_TipoProcedimento
                item.NumProcedimento = varNumProcedimento
                item.FK_ObjectoContrato = varFK_ObjectoContrato
                item.VistoTribunalContas = varVistoTribunalContas
                item.DataTribunalContas = varDataTribunalContas
                item.DataInicio = varDataInicio
                item.DataFim = varDataFim
                item.ValorContrato = varValorContrato
                item.PrecoContratual = varPrecoContratual
                item.Observacoes = varObservacoes
                item.Fk_EstadoContrato = varFk_EstadoContrato
                item.RegistoASE_Unused = varRegistoASE_Unused
                item.CreatedOn = varCreatedOn
                item.CreatedBy = varCreatedBy
                item.ModifiedOn = varModifiedOn
                item.ModifiedBy = varModifiedBy
                item.DeletedOn = varDeletedOn
                item.DeletedBy = varDeletedBy
                item.Fk_Setor_Unused = varFk_Setor_Unused
                item.Fk_IVA = varFk_IVA
                item.CabExecPeloCompr = varCabExecPeloCompr
                item.CodigoCPV = varCodigoCPV
                item.MedidaSetor = varMedidaSetor
                item.Fk_EntidadeFor = varFk_EntidadeFor
				' Without this, the item would still be marked new by the constructor and Save
				' would insert a second row instead of updating the existing one.
				item.IsNew = false
				' The user name is resolved the same way as in Insert.
				If (Not System.Web.HttpContext.Current Is Nothing) Then
					item.Save(System.Web.HttpContext.Current.User.Identity.Name)
				else
					item.Save(System.Threading.Thread.CurrentPrincipal.Identity.Name)
				End If		
		
        End Sub
	
	
#End Region

#Region "Typed Columns"

		''' <summary>
		''' Each typed column property returns a schema column by position, so each index must match
		''' the order of Columns.Add in GetTableSchema; here index 0 is PK_Contrato.
		''' </summary>
		Public Shared ReadOnly Property PK_ContratoColumn() As TableSchema.TableColumn
			Get
				' Reading Schema builds the schema first if needed, so these properties are usable
				' before any instance exists.
				Return Schema.Columns(0)
			End Get
		End Property

		''' <summary>
		''' Index 1 is AnoEconomico, the second column added.
		''' </summary>
		Public Shared ReadOnly Property AnoEconomicoColumn() As TableSchema.TableColumn
			Get
				Return Schema.Columns(1)
			End Get
		End Property

		Public Shared ReadOnly Property FK_escolaColumn() As TableSchema.TableColumn
			Get
				Return Schema.Columns(2)
			End Get
		End Property

		''' <summary>
		''' Index 3 is FK_Entidade_Unused.
		''' </summary>
		Public Shared ReadOnly Property FK_Entidade_UnusedColumn() As TableSchema.TableColumn
			Get
				Return Schema.Columns(3)
			End Get
		End Property

		Public Shared ReadOnly Property FK_TipoContratoColumn() As TableSchema.TableColumn
			Get
				Return Schema.Columns(4)
			End Get
		End Property

		Public Shared ReadOnly Property Fk_TipoProcedimentoColumn() As TableSchema.TableColumn
			Get
				Return Schema.Columns(5)
			End Get
		End Property

		''' <summary>
		''' Index 6 is NumProcedimento, the first string column.
		''' </summary>
		Public Shared ReadOnly Property NumProcedimentoColumn() As TableSchema.TableColumn
			Get
				Return Schema.Columns(6)
			End Get
		End Property

		Public Shared ReadOnly Property FK_ObjectoContratoColumn() As TableSchema.TableColumn
			Get
				Return Schema.Columns(7)
			End Get
		End Property

		Public Shared ReadOnly Property VistoTribunalContasColumn() As TableSchema.TableColumn
			Get
				Return Schema.Columns(8)
			End Get
		End Property

		''' <summary>
		''' Index 9 is DataTribunalContas, the first date column.
		''' </summary>
		Public Shared ReadOnly Property DataTribunalContasColumn() As TableSchema.TableColumn
			Get
				Return Schema.Columns(9)
			End Get
		End Property

		Public Shared ReadOnly Property DataInicioColumn() As TableSchema.TableColumn
			Get
				Return Schema.Columns(10)
			End Get
		End Property

		Public Shared ReadOnly Property DataFimColumn() As TableSchema.TableColumn
			Get
				Return Schema.Columns(11)
			End Get
		End Property

		''' <summary>
		''' Index 12 is ValorContrato.
		''' </summary>
		Public Shared ReadOnly Property ValorContratoColumn() As TableSchema.TableColumn
			Get
				Return Schema.Columns(12)
			End Get
		End Property

		Public Shared ReadOnly Property PrecoContratualColumn() As TableSchema.TableColumn
			Get
				Return Schema.Columns(13)
			End Get
		End Property

		Public Shared ReadOnly Property ObservacoesColumn() As TableSchema.TableColumn
			Get
				Return Schema.Columns(14)
			End Get
		End Property

		Public Shared ReadOnly Property Fk_EstadoContratoColumn() As TableSchema.TableColumn
			Get
				Return Schema.Columns(15)
			End Get
		End Property

		''' <summary>
		''' Index 16 is RegistoASE_Unused.
		''' </summary>
		Public Shared ReadOnly Property RegistoASE_UnusedColumn() As TableSchema.TableColumn
			Get
				Return Schema.Columns(16)
			End Get
		End Property

		''' <summary>
		''' Indexes 17 to 22 cover the six audit columns, in the order they were added.
		''' </summary>
		Public Shared ReadOnly Property CreatedOnColumn() As TableSchema.TableColumn
			Get
				Return Schema.Columns(17)
			End Get
		End Property

		Public Shared ReadOnly Property CreatedByColumn() As TableSchema.TableColumn
			Get
				Return Schema.Columns(18)
			End Get
		End Property

		Public Shared ReadOnly Property ModifiedOnColumn() As TableSchema.TableColumn
			Get
				Return Schema.Columns(19)
			End Get
		End Property

		Public Shared ReadOnly Property ModifiedByColumn() As TableSchema.TableColumn
			Get
				Return Schema.Columns(20)
			End Get
		End Property

		Public Shared ReadOnly Property DeletedOnColumn() As TableSchema.TableColumn
			Get
				Return Schema.Columns(21)
			End Get
		End Property

		Public Shared ReadOnly Property DeletedByColumn() As TableSchema.TableColumn
			Get
				Return Schema.Columns(22)
			End Get
		End Property

		''' <summary>
		''' Index 23 is Fk_Setor_Unused.
		''' </summary>
		Public Shared ReadOnly Property Fk_Setor_UnusedColumn() As TableSchema.TableColumn
			Get
				Return Schema.Columns(23)
			End Get
		End Property

		Public Shared ReadOnly Property Fk_IVAColumn() As TableSchema.TableColumn
			Get
				Return Schema.Columns(24)
			End Get
		End Property

		Public Shared ReadOnly Property CabExecPeloComprColumn() As TableSchema.TableColumn
			Get
				Return Schema.Columns(25)
			End Get
		End Property

		Public Shared ReadOnly Property CodigoCPVColumn() As TableSchema.TableColumn
			Get
				Return Schema.Columns(26)
			End Get
		End Property

		Public Shared ReadOnly Property MedidaSetorColumn() As TableSchema.TableColumn
			Get
				Return Schema.Columns(27)
			End Get
		End Property

		''' <summary>
		''' Index 28 is the last column; a column added to the schema after Fk_EntidadeFor would get
		''' index 29.
		''' </summary>
		Public Shared ReadOnly Property Fk_EntidadeForColumn() As TableSchema.TableColumn
			Get
				Return Schema.Columns(28)
			End Get
		End Property

#End Region
	
#Region "Columns Struct"
	''' <summary>
	''' Holds the column names as shared strings so that property code and callers refer to columns
	''' by one spelling. Each value must equal the ColumnName set in GetTableSchema, including its
	''' casing, such as Fk_TipoProcedimento against FK_TipoContrato.
	''' </summary>
	Public Structure Columns
		
		''' <summary>
		''' Visual Basic requires a Structure to declare at least one instance member, and this
		''' field meets that rule; the column names themselves are shared.
		''' </summary>
		Dim x As Integer
		
		''' <summary>
		''' These are the names that GetColumnValue, SetColumnValue and the name-and-value
		''' constructor look up.
		''' </summary>
		Public Shared PK_Contrato As String = "PK_Contrato"
		Public Shared AnoEconomico As String = "AnoEconomico"
        Public Shared FK_escola As String = "FK_escola"
        Public Shared FK_Entidade_Unused As String = "FK_Entidade_Unused"
        Public Shared FK_TipoContrato As String = "FK_TipoContrato"
        Public Shared Fk_TipoProcedimento As String = "Fk_TipoProcedimento"
        Public Shared NumProcedimento As String = "NumProcedimento"
        Public Shared FK_ObjectoContrato As String = "FK_ObjectoContrato"
        Public Shared VistoTribunalContas As String = "VistoTribunalContas"
        Public Shared DataTribunalContas As String = "DataTribunalContas"
        Public Shared DataInicio As String = "DataInicio"
        Public Shared DataFim As String = "DataFim"
        Public Shared ValorContrato As String = "ValorContrato"
        Public Shared PrecoContratual As String = "PrecoContratual"
        Public Shared Observacoes As String = "Observacoes"
        Public Shared Fk_EstadoContrato As String = "Fk_EstadoContrato"
        Public Shared RegistoASE_Unused As String = "RegistoASE_Unused"
        Public Shared CreatedOn As String = "CreatedOn"
        Public Shared CreatedBy As String = "CreatedBy"
        Public Shared ModifiedOn As String = "ModifiedOn"
        Public Shared ModifiedBy As String = "ModifiedBy"
        Public Shared DeletedOn As String = "DeletedOn"
        Public Shared DeletedBy As String = "DeletedBy"
        Public Shared Fk_Setor_Unused As String = "Fk_Setor_Unused"
        Public Shared Fk_IVA As String = "Fk_IVA"
        Public Shared CabExecPeloCompr As String = "CabExecPeloCompr"
        Public Shared CodigoCPV As String = "CodigoCPV"
        Public Shared MedidaSetor As String = "MedidaSetor"
        Public Shared Fk_EntidadeFor As String = "Fk_EntidadeFor"
		
	End Structure
	
#End Region
End Class
End Namespace
