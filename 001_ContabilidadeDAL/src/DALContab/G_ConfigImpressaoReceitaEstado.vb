Option Strict Off
Option Explicit On
Imports System
Imports SubSonic
Imports SubSonic.Utilities
Imports System.ComponentModel
Imports System.Web
Imports System.Xml.Serialization
Namespace DALContab
	
	''' <summary>
	''' ActiveRecord class for the G_ConfigImpressaoReceitaEstado table.
	''' </summary>
	<Serializable()> _
	Public Class G_ConfigImpressaoReceitaEstado
		Inherits ActiveRecord(Of G_ConfigImpressaoReceitaEstado)
		
		#Region ".ctors and Default Settings"
		
		''' <summary>
		''' Default constructor for a new record. SetSQLProps runs first so the table schema is
		''' already built when SetDefaults and MarkNew run. MarkNew flags the object as new, so the
		''' next Save inserts a row.
		''' </summary>
		Public Sub New()
			' This is the same first step as in the other three constructors, so whichever
			' constructor runs first in a process builds and registers the table description.
			' Later constructions only pass through the check inside GetTableSchema.
			SetSQLProps
			' Defaults go in through InitSetDefaults, the single wrapper around SetDefaults, and
			' are in place before MarkNew flags the object. The Boolean constructor is the one
			' path that skips this step.
			InitSetDefaults
			' Only the constructors without a key mark the record new. The loading constructors
			' leave this state to the load call.
			MarkNew
		End Sub
		
		''' <summary>
		''' This constructor never calls SetDefaults. With useDatabaseDefaults False neither
		''' ForceDefaults nor SetDefaults runs, so no defaults are applied before MarkNew.
		''' </summary>
		Public Sub New(ByVal useDatabaseDefaults As Boolean)
			' This runs before the useDatabaseDefaults test, so the table description exists
			' whether or not ForceDefaults is called.
			SetSQLProps
			' ForceDefaults runs only on request. This constructor always skips InitSetDefaults,
			' unlike the parameterless one.
			If useDatabaseDefaults Then
				' Example: New G_ConfigImpressaoReceitaEstado(True) runs SetSQLProps,
				' ForceDefaults and MarkNew in that order. New
				' G_ConfigImpressaoReceitaEstado(False) runs SetSQLProps and then MarkNew, with
				' nothing in between.
				ForceDefaults
			End If
			' Both branches reach this line, so a Save on an object from this constructor inserts
			' a row, just as it does for an object from the parameterless constructor.
			MarkNew
		End Sub
		
		''' <summary>
		''' Thin wrapper so that every constructor applies defaults the same way, always after
		''' SetSQLProps.
		''' </summary>
		Private Sub InitSetDefaults()
			' This is the only call to SetDefaults in this class. New(), New(keyID) and
			' New(columnName, columnValue) all reach it through this wrapper, so a change here
			' changes the starting values of all three.
			SetDefaults
		End Sub
		
		''' <summary>
		''' Loads an existing row by primary key. Defaults are applied first and then replaced by
		''' whatever LoadByKey reads, so the schema must exist before either step.
		''' </summary>
		Public Sub New(ByVal keyID As Object)
			' The schema has to be registered before LoadByKey runs. The schema is where
			' PK_ConfigImpressaoReceitaEstado is declared as the table's single primary key
			' column, with Int32 type.
			SetSQLProps
			InitSetDefaults
			' keyID is typed Object, so an Integer such as 42 or another boxed value can be
			' passed. The key column is declared Int32, so the value given should be a whole
			' number that matches a stored key.
			LoadByKey(keyID)
		End Sub
		
		''' <summary>
		''' Loads by a single column and value. columnName should be one of the names in the Columns
		''' structure so it matches a column registered in GetTableSchema.
		''' </summary>
		Public Sub New(ByVal columnName As String, ByVal columnValue As Object)
			' The opening order matches the key constructor: schema, then defaults, then the load.
			' Values read by LoadByParam are therefore the ones that remain in the object.
			SetSQLProps
			InitSetDefaults
			' columnValue is matched against the column named by columnName. For example, New
			' G_ConfigImpressaoReceitaEstado(Columns.AnoX, 10.0) selects by AnoX. When several
			' rows match, LoadByParam decides which one ends up in this object; this constructor
			' does not.
			LoadByParam(columnName,columnValue)
		End Sub

		''' <summary>
		''' Every constructor calls this first. GetTableSchema builds the schema only once per
		''' process because of its IsSchemaInitialized check, so later calls cost only that check.
		''' </summary>
		Protected Shared Sub SetSQLProps()
			' The method is Shared so the Schema property can call it with no instance at hand. It
			' is Protected so only this class and classes derived from it can call it directly.
			GetTableSchema()
		End Sub
		
		#End Region
		
		
		#Region "Schema Accessor"
		
		''' <summary>
		''' Builds the schema on first use when no instance has been constructed yet. CreateQuery
		''' and every typed column accessor below rely on this.
		''' </summary>
		Public Shared ReadOnly Property Schema() As TableSchema.Table
			Get
				' BaseSchema stays Nothing until GetTableSchema assigns it, which happens only at
				' the end of the build.
				If BaseSchema Is Nothing Then
					' This branch is entered only while BaseSchema is Nothing. Once GetTableSchema
					' has finished and assigned BaseSchema, later reads skip the build and go
					' straight to the Return.
					SetSQLProps
				End If
				' The returned table holds 59 columns in Add order: 1 key, 32 coordinates, 7 Col
				' columns, 15 Row columns and 4 audit columns (1 + 32 + 7 + 15 + 4 = 59). Typed
				' column accessors index into this collection.
				Return BaseSchema
			End Get
		End Property
		
		''' <summary>
		''' Builds the table description once and registers it with the provider. The order of the
		''' Columns.Add calls below sets the numeric indexes used by the typed column properties.
		''' Inserting, removing or reordering a column here shifts every index after it, and those
		''' properties would then return the wrong column.
		''' </summary>
		Private Shared Sub GetTableSchema()	
			' Guard so the column list is not built and registered twice.
			If Not IsSchemaInitialized Then			
				'Schema declaration
				Dim schemaTable As TableSchema.Table = New TableSchema.Table("G_ConfigImpressaoReceitaEstado", TableType.Table, DataService.GetInstance("SubSonicProviderContabilidade"))
				' A fresh collection is created before any column is added. Index 0 is therefore
				' always the first column added below.
				schemaTable.Columns = New TableSchema.TableColumnCollection()
				' Schema name used with the table name. The columns below must match the dbo
				' table.
				schemaTable.SchemaName = "dbo"
				'columns
				
				Dim colvarPKConfigImpressaoReceitaEstado As TableSchema.TableColumn = New TableSchema.TableColumn(schemaTable)
				' Primary key, index 0. It is AutoIncrement, so the database assigns it on insert.
				' Insert never sets it, and Update depends on it to pick the row.
				colvarPKConfigImpressaoReceitaEstado.ColumnName = "PK_ConfigImpressaoReceitaEstado"
				' The Int32 type is why the PK_ConfigImpressaoReceitaEstado property reads this
				' column with GetColumnValue(Of Integer), and why Update takes the key as an
				' Integer argument.
				colvarPKConfigImpressaoReceitaEstado.DataType = DbType.Int32
				' MaxLength 0 is set on the key and on the coordinate, grid and date columns
				' alike. Only CreatedBy and ModifiedBy declare a non-zero length.
				colvarPKConfigImpressaoReceitaEstado.MaxLength = 0
				' Because the key is generated, a record built in code has no valid key until it
				' has been saved.
				colvarPKConfigImpressaoReceitaEstado.AutoIncrement = true
				' The key is the one column declared not nullable. The other 58 columns added
				' below all set IsNullable to true.
				colvarPKConfigImpressaoReceitaEstado.IsNullable = false
				' This is the only column with IsPrimaryKey set. The value that Update assigns to
				' PK_ConfigImpressaoReceitaEstado is therefore the one that identifies the row
				' being written.
				colvarPKConfigImpressaoReceitaEstado.IsPrimaryKey = true
				' No column in this table is marked as a foreign key, so this schema declares no
				' links to other tables.
				colvarPKConfigImpressaoReceitaEstado.IsForeignKey = false
				' IsReadOnly is false here, as on every other column. The key property therefore
				' has a working setter, which Update relies on when it targets an existing row.
				colvarPKConfigImpressaoReceitaEstado.IsReadOnly = false
				' This is the first Add, so the column takes index 0, the position that
				' PK_ConfigImpressaoReceitaEstadoColumn reads.
				schemaTable.Columns.Add(colvarPKConfigImpressaoReceitaEstado)
				
				' Every layout coordinate from here on is a nullable Double with no length. The
				' typed property returns 0 for null, so only the matching HasValue property shows
				' whether a position was stored.
				Dim colvarGeneroX As TableSchema.TableColumn = New TableSchema.TableColumn(schemaTable)
				' GeneroX is the second column added, at index 1, the position GeneroXColumn
				' reads. The X of every coordinate pair lands on an odd index.
				colvarGeneroX.ColumnName = "GeneroX"
				' X and Y positions come in pairs, each X followed by its Y. The 16 pairs take
				' indexes 1 to 32 (16 × 2 = 32).
				colvarGeneroX.DataType = DbType.Double
				' DbType.Double is why the GeneroX property is typed Double and why its getter
				' reads through Nullable(Of Double). Every coordinate and grid column below uses
				' the same type.
				colvarGeneroX.MaxLength = 0
				colvarGeneroX.AutoIncrement = false
				' Nullable, so a row can be stored with no Genero position at all. GeneroXHasValue
				' is the only typed member that exposes that state.
				colvarGeneroX.IsNullable = true
				colvarGeneroX.IsPrimaryKey = false
				colvarGeneroX.IsForeignKey = false
				colvarGeneroX.IsReadOnly = false
				' After this Add the collection holds 2 columns, at indexes 0 and 1.
				schemaTable.Columns.Add(colvarGeneroX)
				
				' GeneroY becomes index 2, the even index that completes the first pair. Each Y
				' lands at its X index plus 1.
				Dim colvarGeneroY As TableSchema.TableColumn = New TableSchema.TableColumn(schemaTable)
				colvarGeneroY.ColumnName = "GeneroY"
				colvarGeneroY.DataType = DbType.Double
				colvarGeneroY.MaxLength = 0
				colvarGeneroY.AutoIncrement = false
				colvarGeneroY.IsNullable = true
				colvarGeneroY.IsPrimaryKey = false
				colvarGeneroY.IsForeignKey = false
				colvarGeneroY.IsReadOnly = false
				schemaTable.Columns.Add(colvarGeneroY)
				
				' MinisterioX becomes index 3, which is 1 + 2 × 1 for the second pair counted from
				' 0.
				Dim colvarMinisterioX As TableSchema.TableColumn = New TableSchema.TableColumn(schemaTable)
				colvarMinisterioX.ColumnName = "MinisterioX"
				colvarMinisterioX.DataType = DbType.Double
				colvarMinisterioX.MaxLength = 0
				colvarMinisterioX.AutoIncrement = false
				colvarMinisterioX.IsNullable = true
				colvarMinisterioX.IsPrimaryKey = false
				colvarMinisterioX.IsForeignKey = false
				colvarMinisterioX.IsReadOnly = false
				schemaTable.Columns.Add(colvarMinisterioX)
				
				' MinisterioY becomes index 4, its X index 3 plus 1.
				Dim colvarMinisterioY As TableSchema.TableColumn = New TableSchema.TableColumn(schemaTable)
				colvarMinisterioY.ColumnName = "MinisterioY"
				colvarMinisterioY.DataType = DbType.Double
				colvarMinisterioY.MaxLength = 0
				colvarMinisterioY.AutoIncrement = false
				colvarMinisterioY.IsNullable = true
				colvarMinisterioY.IsPrimaryKey = false
				colvarMinisterioY.IsForeignKey = false
				colvarMinisterioY.IsReadOnly = false
				schemaTable.Columns.Add(colvarMinisterioY)
				
				' A_X becomes index 5, which is 1 + 2 × 2 for the third pair. The ColumnName keeps
				' the underscore, and the Columns.A_X key holds the same text.
				Dim colvarA_X As TableSchema.TableColumn = New TableSchema.TableColumn(schemaTable)
				colvarA_X.ColumnName = "A_X"
				colvarA_X.DataType = DbType.Double
				colvarA_X.MaxLength = 0
				colvarA_X.AutoIncrement = false
				colvarA_X.IsNullable = true
				colvarA_X.IsPrimaryKey = false
				colvarA_X.IsForeignKey = false
				colvarA_X.IsReadOnly = false
				schemaTable.Columns.Add(colvarA_X)
				
				' A_Y becomes index 6, read back by A_YColumn.
				Dim colvarA_Y As TableSchema.TableColumn = New TableSchema.TableColumn(schemaTable)
				colvarA_Y.ColumnName = "A_Y"
				colvarA_Y.DataType = DbType.Double
				colvarA_Y.MaxLength = 0
				colvarA_Y.AutoIncrement = false
				colvarA_Y.IsNullable = true
				colvarA_Y.IsPrimaryKey = false
				colvarA_Y.IsForeignKey = false
				colvarA_Y.IsReadOnly = false
				schemaTable.Columns.Add(colvarA_Y)
				
				' B_X becomes index 7, which is 1 + 2 × 3 for the fourth pair.
				Dim colvarB_X As TableSchema.TableColumn = New TableSchema.TableColumn(schemaTable)
				colvarB_X.ColumnName = "B_X"
				colvarB_X.DataType = DbType.Double
				colvarB_X.MaxLength = 0
				colvarB_X.AutoIncrement = false
				colvarB_X.IsNullable = true
				colvarB_X.IsPrimaryKey = false
				colvarB_X.IsForeignKey = false
				colvarB_X.IsReadOnly = false
				schemaTable.Columns.Add(colvarB_X)
				
				' B_Y becomes index 8.
				Dim colvarB_Y As TableSchema.TableColumn = New TableSchema.TableColumn(schemaTable)
				colvarB_Y.ColumnName = "B_Y"
				colvarB_Y.DataType = DbType.Double
				colvarB_Y.MaxLength = 0
				colvarB_Y.AutoIncrement = false
				colvarB_Y.IsNullable = true
				colvarB_Y.IsPrimaryKey = false
				colvarB_Y.IsForeignKey = false
				colvarB_Y.IsReadOnly = false
				schemaTable.Columns.Add(colvarB_Y)
				
				' D_X becomes index 9, which is 1 + 2 × 4 for the fifth pair, directly after B_Y
				' at 8.
				Dim colvarD_X As TableSchema.TableColumn = New TableSchema.TableColumn(schemaTable)
				colvarD_X.ColumnName = "D_X"
				colvarD_X.DataType = DbType.Double
				colvarD_X.MaxLength = 0
				colvarD_X.AutoIncrement = false
				colvarD_X.IsNullable = true
				colvarD_X.IsPrimaryKey = false
				colvarD_X.IsForeignKey = false
				colvarD_X.IsReadOnly = false
				schemaTable.Columns.Add(colvarD_X)
				
				' D_Y becomes index 10. This closes the first five pairs, whose total of 10
				' columns the D_YColumn accessor relies on.
				Dim colvarD_Y As TableSchema.TableColumn = New TableSchema.TableColumn(schemaTable)
				colvarD_Y.ColumnName = "D_Y"
				colvarD_Y.DataType = DbType.Double
				colvarD_Y.MaxLength = 0
				colvarD_Y.AutoIncrement = false
				colvarD_Y.IsNullable = true
				colvarD_Y.IsPrimaryKey = false
				colvarD_Y.IsForeignKey = false
				colvarD_Y.IsReadOnly = false
				schemaTable.Columns.Add(colvarD_Y)
				
				' NumerioGuiaX becomes index 11, which is 1 + 2 × 5 for the sixth pair. Its name
				' text is matched exactly by Columns.NumerioGuiaX.
				Dim colvarNumerioGuiaX As TableSchema.TableColumn = New TableSchema.TableColumn(schemaTable)
				colvarNumerioGuiaX.ColumnName = "NumerioGuiaX"
				colvarNumerioGuiaX.DataType = DbType.Double
				colvarNumerioGuiaX.MaxLength = 0
				colvarNumerioGuiaX.AutoIncrement = false
				colvarNumerioGuiaX.IsNullable = true
				colvarNumerioGuiaX.IsPrimaryKey = false
				colvarNumerioGuiaX.IsForeignKey = false
				colvarNumerioGuiaX.IsReadOnly = false
				schemaTable.Columns.Add(colvarNumerioGuiaX)
				
				' NumerioGuiaY becomes index 12.
				Dim colvarNumerioGuiaY As TableSchema.TableColumn = New TableSchema.TableColumn(schemaTable)
				colvarNumerioGuiaY.ColumnName = "NumerioGuiaY"
				colvarNumerioGuiaY.DataType = DbType.Double
				colvarNumerioGuiaY.MaxLength = 0
				colvarNumerioGuiaY.AutoIncrement = false
				colvarNumerioGuiaY.IsNullable = true
				colvarNumerioGuiaY.IsPrimaryKey = false
				colvarNumerioGuiaY.IsForeignKey = false
				colvarNumerioGuiaY.IsReadOnly = false
				schemaTable.Columns.Add(colvarNumerioGuiaY)
				
				' ValorNumerioX becomes index 13, which is 1 + 2 × 6 for the seventh pair.
				Dim colvarValorNumerioX As TableSchema.TableColumn = New TableSchema.TableColumn(schemaTable)
				colvarValorNumerioX.ColumnName = "ValorNumerioX"
				colvarValorNumerioX.DataType = DbType.Double
				colvarValorNumerioX.MaxLength = 0
				colvarValorNumerioX.AutoIncrement = false
				colvarValorNumerioX.IsNullable = true
				colvarValorNumerioX.IsPrimaryKey = false
				colvarValorNumerioX.IsForeignKey = false
				colvarValorNumerioX.IsReadOnly = false
				schemaTable.Columns.Add(colvarValorNumerioX)
				
				' ValorNumerioY becomes index 14.
				Dim colvarValorNumerioY As TableSchema.TableColumn = New TableSchema.TableColumn(schemaTable)
				colvarValorNumerioY.ColumnName = "ValorNumerioY"
				colvarValorNumerioY.DataType = DbType.Double
				colvarValorNumerioY.MaxLength = 0
				colvarValorNumerioY.AutoIncrement = false
				colvarValorNumerioY.IsNullable = true
				colvarValorNumerioY.IsPrimaryKey = false
				colvarValorNumerioY.IsForeignKey = false
				colvarValorNumerioY.IsReadOnly = false
				schemaTable.Columns.Add(colvarValorNumerioY)
				
				' ValorEstensoX becomes index 15, which is 1 + 2 × 7 for the eighth pair. Its name
				' text is matched exactly by Columns.ValorEstensoX.
				Dim colvarValorEstensoX As TableSchema.TableColumn = New TableSchema.TableColumn(schemaTable)
				colvarValorEstensoX.ColumnName = "ValorEstensoX"
				colvarValorEstensoX.DataType = DbType.Double
				colvarValorEstensoX.MaxLength = 0
				colvarValorEstensoX.AutoIncrement = false
				colvarValorEstensoX.IsNullable = true
				colvarValorEstensoX.IsPrimaryKey = false
				colvarValorEstensoX.IsForeignKey = false
				colvarValorEstensoX.IsReadOnly = false
				schemaTable.Columns.Add(colvarValorEstensoX)
				
				' ValorEstensoY becomes index 16, the end of the first half of the 32 coordinate
				' columns.
				Dim colvarValorEstensoY As TableSchema.TableColumn = New TableSchema.TableColumn(schemaTable)
				colvarValorEstensoY.ColumnName = "ValorEstensoY"
				colvarValorEstensoY.DataType = DbType.Double
				colvarValorEstensoY.MaxLength = 0
				colvarValorEstensoY.AutoIncrement = false
				colvarValorEstensoY.IsNullable = true
				colvarValorEstensoY.IsPrimaryKey = false
				colvarValorEstensoY.IsForeignKey = false
				colvarValorEstensoY.IsReadOnly = false
				schemaTable.Columns.Add(colvarValorEstensoY)
				
				' AnoEconomicoX becomes index 17, which is 1 + 2 × 8 for the ninth pair.
				Dim colvarAnoEconomicoX As TableSchema.TableColumn = New TableSchema.TableColumn(schemaTable)
				colvarAnoEconomicoX.ColumnName = "AnoEconomicoX"
				colvarAnoEconomicoX.DataType = DbType.Double
				colvarAnoEconomicoX.MaxLength = 0
				colvarAnoEconomicoX.AutoIncrement = false
				colvarAnoEconomicoX.IsNullable = true
				colvarAnoEconomicoX.IsPrimaryKey = false
				colvarAnoEconomicoX.IsForeignKey = false
				colvarAnoEconomicoX.IsReadOnly = false
				schemaTable.Columns.Add(colvarAnoEconomicoX)
				
				' AnoEconomicoY becomes index 18.
				Dim colvarAnoEconomicoY As TableSchema.TableColumn = New TableSchema.TableColumn(schemaTable)
				colvarAnoEconomicoY.ColumnName = "AnoEconomicoY"
				colvarAnoEconomicoY.DataType = DbType.Double
				colvarAnoEconomicoY.MaxLength = 0
				colvarAnoEconomicoY.AutoIncrement = false
				colvarAnoEconomicoY.IsNullable = true
				colvarAnoEconomicoY.IsPrimaryKey = false
				colvarAnoEconomicoY.IsForeignKey = false
				colvarAnoEconomicoY.IsReadOnly = false
				schemaTable.Columns.Add(colvarAnoEconomicoY)
				
				' FuncionarioX becomes index 19, which is 1 + 2 × 9 for the tenth pair.
				Dim colvarFuncionarioX As TableSchema.TableColumn = New TableSchema.TableColumn(schemaTable)
				colvarFuncionarioX.ColumnName = "FuncionarioX"
				colvarFuncionarioX.DataType = DbType.Double
				colvarFuncionarioX.MaxLength = 0
				colvarFuncionarioX.AutoIncrement = false
				colvarFuncionarioX.IsNullable = true
				colvarFuncionarioX.IsPrimaryKey = false
				colvarFuncionarioX.IsForeignKey = false
				colvarFuncionarioX.IsReadOnly = false
				schemaTable.Columns.Add(colvarFuncionarioX)
				
				' FuncionarioY becomes index 20.
				Dim colvarFuncionarioY As TableSchema.TableColumn = New TableSchema.TableColumn(schemaTable)
				colvarFuncionarioY.ColumnName = "FuncionarioY"
				colvarFuncionarioY.DataType = DbType.Double
				colvarFuncionarioY.MaxLength = 0
				colvarFuncionarioY.AutoIncrement = false
				colvarFuncionarioY.IsNullable = true
				colvarFuncionarioY.IsPrimaryKey = false
				colvarFuncionarioY.IsForeignKey = false
				colvarFuncionarioY.IsReadOnly = false
				schemaTable.Columns.Add(colvarFuncionarioY)
				
				' CofreX becomes index 21, which is 1 + 2 × 10 for the eleventh pair.
				Dim colvarCofreX As TableSchema.TableColumn = New TableSchema.TableColumn(schemaTable)
				colvarCofreX.ColumnName = "CofreX"
				colvarCofreX.DataType = DbType.Double
				colvarCofreX.MaxLength = 0
				colvarCofreX.AutoIncrement = false
				colvarCofreX.IsNullable = true
				colvarCofreX.IsPrimaryKey = false
				colvarCofreX.IsForeignKey = false
				colvarCofreX.IsReadOnly = false
				schemaTable.Columns.Add(colvarCofreX)
				
				' CofreY becomes index 22.
				Dim colvarCofreY As TableSchema.TableColumn = New TableSchema.TableColumn(schemaTable)
				colvarCofreY.ColumnName = "CofreY"
				colvarCofreY.DataType = DbType.Double
				colvarCofreY.MaxLength = 0
				colvarCofreY.AutoIncrement = false
				colvarCofreY.IsNullable = true
				colvarCofreY.IsPrimaryKey = false
				colvarCofreY.IsForeignKey = false
				colvarCofreY.IsReadOnly = false
				schemaTable.Columns.Add(colvarCofreY)
				
				' ConselhoX becomes index 23, which is 1 + 2 × 11 for the twelfth pair.
				Dim colvarConselhoX As TableSchema.TableColumn = New TableSchema.TableColumn(schemaTable)
				colvarConselhoX.ColumnName = "ConselhoX"
				colvarConselhoX.DataType = DbType.Double
				colvarConselhoX.MaxLength = 0
				colvarConselhoX.AutoIncrement = false
				colvarConselhoX.IsNullable = true
				colvarConselhoX.IsPrimaryKey = false
				colvarConselhoX.IsForeignKey = false
				colvarConselhoX.IsReadOnly = false
				schemaTable.Columns.Add(colvarConselhoX)
				
				' ConselhoY becomes index 24.
				Dim colvarConselhoY As TableSchema.TableColumn = New TableSchema.TableColumn(schemaTable)
				colvarConselhoY.ColumnName = "ConselhoY"
				colvarConselhoY.DataType = DbType.Double
				colvarConselhoY.MaxLength = 0
				colvarConselhoY.AutoIncrement = false
				colvarConselhoY.IsNullable = true
				colvarConselhoY.IsPrimaryKey = false
				colvarConselhoY.IsForeignKey = false
				colvarConselhoY.IsReadOnly = false
				schemaTable.Columns.Add(colvarConselhoY)
				
				' TesourariaX becomes index 25, which is 1 + 2 × 12 for the thirteenth pair.
				Dim colvarTesourariaX As TableSchema.TableColumn = New TableSchema.TableColumn(schemaTable)
				colvarTesourariaX.ColumnName = "TesourariaX"
				colvarTesourariaX.DataType = DbType.Double
				colvarTesourariaX.MaxLength = 0
				colvarTesourariaX.AutoIncrement = false
				colvarTesourariaX.IsNullable = true
				colvarTesourariaX.IsPrimaryKey = false
				colvarTesourariaX.IsForeignKey = false
				colvarTesourariaX.IsReadOnly = false
				schemaTable.Columns.Add(colvarTesourariaX)
				
				' TesourariaY becomes index 26.
				Dim colvarTesourariaY As TableSchema.TableColumn = New TableSchema.TableColumn(schemaTable)
				colvarTesourariaY.ColumnName = "TesourariaY"
				colvarTesourariaY.DataType = DbType.Double
				colvarTesourariaY.MaxLength = 0
				colvarTesourariaY.AutoIncrement = false
				colvarTesourariaY.IsNullable = true
				colvarTesourariaY.IsPrimaryKey = false
				colvarTesourariaY.IsForeignKey = false
				colvarTesourariaY.IsReadOnly = false
				schemaTable.Columns.Add(colvarTesourariaY)
				
				' AnoX becomes index 27, which is 1 + 2 × 13 for the fourteenth pair. It is a
				' separate column from AnoEconomicoX at 17, with its own property, flag and key.
				Dim colvarAnoX As TableSchema.TableColumn = New TableSchema.TableColumn(schemaTable)
				colvarAnoX.ColumnName = "AnoX"
				colvarAnoX.DataType = DbType.Double
				colvarAnoX.MaxLength = 0
				colvarAnoX.AutoIncrement = false
				colvarAnoX.IsNullable = true
				colvarAnoX.IsPrimaryKey = false
				colvarAnoX.IsForeignKey = false
				colvarAnoX.IsReadOnly = false
				schemaTable.Columns.Add(colvarAnoX)
				
				' AnoY becomes index 28.
				Dim colvarAnoY As TableSchema.TableColumn = New TableSchema.TableColumn(schemaTable)
				colvarAnoY.ColumnName = "AnoY"
				colvarAnoY.DataType = DbType.Double
				colvarAnoY.MaxLength = 0
				colvarAnoY.AutoIncrement = false
				colvarAnoY.IsNullable = true
				colvarAnoY.IsPrimaryKey = false
				colvarAnoY.IsForeignKey = false
				colvarAnoY.IsReadOnly = false
				schemaTable.Columns.Add(colvarAnoY)
				
				' MesX becomes index 29, which is 1 + 2 × 14 for the fifteenth pair.
				Dim colvarMesX As TableSchema.TableColumn = New TableSchema.TableColumn(schemaTable)
				colvarMesX.ColumnName = "MesX"
				colvarMesX.DataType = DbType.Double
				colvarMesX.MaxLength = 0
				colvarMesX.AutoIncrement = false
				colvarMesX.IsNullable = true
				colvarMesX.IsPrimaryKey = false
				colvarMesX.IsForeignKey = false
				colvarMesX.IsReadOnly = false
				schemaTable.Columns.Add(colvarMesX)
				
				' MesY becomes index 30.
				Dim colvarMesY As TableSchema.TableColumn = New TableSchema.TableColumn(schemaTable)
				colvarMesY.ColumnName = "MesY"
				colvarMesY.DataType = DbType.Double
				colvarMesY.MaxLength = 0
				colvarMesY.AutoIncrement = false
				colvarMesY.IsNullable = true
				colvarMesY.IsPrimaryKey = false
				colvarMesY.IsForeignKey = false
				colvarMesY.IsReadOnly = false
				schemaTable.Columns.Add(colvarMesY)
				
				' DiaX becomes index 31, which is 1 + 2 × 15 for the sixteenth and last pair.
				Dim colvarDiaX As TableSchema.TableColumn = New TableSchema.TableColumn(schemaTable)
				colvarDiaX.ColumnName = "DiaX"
				colvarDiaX.DataType = DbType.Double
				colvarDiaX.MaxLength = 0
				colvarDiaX.AutoIncrement = false
				colvarDiaX.IsNullable = true
				colvarDiaX.IsPrimaryKey = false
				colvarDiaX.IsForeignKey = false
				colvarDiaX.IsReadOnly = false
				schemaTable.Columns.Add(colvarDiaX)
				
				' DiaY becomes index 32, which is 2 × 16, the last of the coordinate columns.
				Dim colvarDiaY As TableSchema.TableColumn = New TableSchema.TableColumn(schemaTable)
				colvarDiaY.ColumnName = "DiaY"
				colvarDiaY.DataType = DbType.Double
				colvarDiaY.MaxLength = 0
				colvarDiaY.AutoIncrement = false
				colvarDiaY.IsNullable = true
				colvarDiaY.IsPrimaryKey = false
				colvarDiaY.IsForeignKey = false
				colvarDiaY.IsReadOnly = false
				schemaTable.Columns.Add(colvarDiaY)
				
				' Col1 to Col7 take indexes 33 to 39 (32 + 1 through 32 + 7). Like the coordinates
				' they are nullable Doubles.
				Dim colvarCol1 As TableSchema.TableColumn = New TableSchema.TableColumn(schemaTable)
				' Col1 becomes index 33, the first column added after the 32 coordinates.
				colvarCol1.ColumnName = "Col1"
				colvarCol1.DataType = DbType.Double
				colvarCol1.MaxLength = 0
				colvarCol1.AutoIncrement = false
				colvarCol1.IsNullable = true
				colvarCol1.IsPrimaryKey = false
				colvarCol1.IsForeignKey = false
				colvarCol1.IsReadOnly = false
				schemaTable.Columns.Add(colvarCol1)
				
				' Col2 becomes index 34.
				Dim colvarCol2 As TableSchema.TableColumn = New TableSchema.TableColumn(schemaTable)
				colvarCol2.ColumnName = "Col2"
				colvarCol2.DataType = DbType.Double
				colvarCol2.MaxLength = 0
				colvarCol2.AutoIncrement = false
				colvarCol2.IsNullable = true
				colvarCol2.IsPrimaryKey = false
				colvarCol2.IsForeignKey = false
				colvarCol2.IsReadOnly = false
				schemaTable.Columns.Add(colvarCol2)
				
				' Col3 becomes index 35.
				Dim colvarCol3 As TableSchema.TableColumn = New TableSchema.TableColumn(schemaTable)
				colvarCol3.ColumnName = "Col3"
				colvarCol3.DataType = DbType.Double
				colvarCol3.MaxLength = 0
				colvarCol3.AutoIncrement = false
				colvarCol3.IsNullable = true
				colvarCol3.IsPrimaryKey = false
				colvarCol3.IsForeignKey = false
				colvarCol3.IsReadOnly = false
				schemaTable.Columns.Add(colvarCol3)
				
				' Col4 becomes index 36.
				Dim colvarCol4 As TableSchema.TableColumn = New TableSchema.TableColumn(schemaTable)
				colvarCol4.ColumnName = "Col4"
				colvarCol4.DataType = DbType.Double
				colvarCol4.MaxLength = 0
				colvarCol4.AutoIncrement = false
				colvarCol4.IsNullable = true
				colvarCol4.IsPrimaryKey = false
				colvarCol4.IsForeignKey = false
				colvarCol4.IsReadOnly = false
				schemaTable.Columns.Add(colvarCol4)
				
				' Col5 becomes index 37.
				Dim colvarCol5 As TableSchema.TableColumn = New TableSchema.TableColumn(schemaTable)
				colvarCol5.ColumnName = "Col5"
				colvarCol5.DataType = DbType.Double
				colvarCol5.MaxLength = 0
				colvarCol5.AutoIncrement = false
				colvarCol5.IsNullable = true
				colvarCol5.IsPrimaryKey = false
				colvarCol5.IsForeignKey = false
				colvarCol5.IsReadOnly = false
				schemaTable.Columns.Add(colvarCol5)
				
				' Col6 becomes index 38.
				Dim colvarCol6 As TableSchema.TableColumn = New TableSchema.TableColumn(schemaTable)
				colvarCol6.ColumnName = "Col6"
				colvarCol6.DataType = DbType.Double
				colvarCol6.MaxLength = 0
				colvarCol6.AutoIncrement = false
				colvarCol6.IsNullable = true
				colvarCol6.IsPrimaryKey = false
				colvarCol6.IsForeignKey = false
				colvarCol6.IsReadOnly = false
				schemaTable.Columns.Add(colvarCol6)
				
				' Col7 becomes index 39, the last of the Col group. Row1 follows at 40.
				Dim colvarCol7 As TableSchema.TableColumn = New TableSchema.TableColumn(schemaTable)
				colvarCol7.ColumnName = "Col7"
				colvarCol7.DataType = DbType.Double
				colvarCol7.MaxLength = 0
				colvarCol7.AutoIncrement = false
				colvarCol7.IsNullable = true
				colvarCol7.IsPrimaryKey = false
				colvarCol7.IsForeignKey = false
				colvarCol7.IsReadOnly = false
				schemaTable.Columns.Add(colvarCol7)
				
				' Row1 to Row15 take indexes 40 to 54 (39 + 1 through 39 + 15).
				Dim colvarRow1 As TableSchema.TableColumn = New TableSchema.TableColumn(schemaTable)
				' Row1 becomes index 40. The Row columns share the Double type and nullability of
				' the Col columns and the coordinates.
				colvarRow1.ColumnName = "Row1"
				colvarRow1.DataType = DbType.Double
				colvarRow1.MaxLength = 0
				colvarRow1.AutoIncrement = false
				colvarRow1.IsNullable = true
				colvarRow1.IsPrimaryKey = false
				colvarRow1.IsForeignKey = false
				colvarRow1.IsReadOnly = false
				schemaTable.Columns.Add(colvarRow1)
				
				' Row2 becomes index 41.
				Dim colvarRow2 As TableSchema.TableColumn = New TableSchema.TableColumn(schemaTable)
				colvarRow2.ColumnName = "Row2"
				colvarRow2.DataType = DbType.Double
				colvarRow2.MaxLength = 0
				colvarRow2.AutoIncrement = false
				colvarRow2.IsNullable = true
				colvarRow2.IsPrimaryKey = false
				colvarRow2.IsForeignKey = false
				colvarRow2.IsReadOnly = false
				schemaTable.Columns.Add(colvarRow2)
				
				' Row3 becomes index 42.
				Dim colvarRow3 As TableSchema.TableColumn = New TableSchema.TableColumn(schemaTable)
				colvarRow3.ColumnName = "Row3"
				colvarRow3.DataType = DbType.Double
				colvarRow3.MaxLength = 0
				colvarRow3.AutoIncrement = false
				colvarRow3.IsNullable = true
				colvarRow3.IsPrimaryKey = false
				colvarRow3.IsForeignKey = false
				colvarRow3.IsReadOnly = false
				schemaTable.Columns.Add(colvarRow3)
				
				' Row4 becomes index 43.
				Dim colvarRow4 As TableSchema.TableColumn = New TableSchema.TableColumn(schemaTable)
				colvarRow4.ColumnName = "Row4"
				colvarRow4.DataType = DbType.Double
				colvarRow4.MaxLength = 0
				colvarRow4.AutoIncrement = false
				colvarRow4.IsNullable = true
				colvarRow4.IsPrimaryKey = false
				colvarRow4.IsForeignKey = false
				colvarRow4.IsReadOnly = false
				schemaTable.Columns.Add(colvarRow4)
				
				' Row5 becomes index 44.
				Dim colvarRow5 As TableSchema.TableColumn = New TableSchema.TableColumn(schemaTable)
				colvarRow5.ColumnName = "Row5"
				colvarRow5.DataType = DbType.Double
				colvarRow5.MaxLength = 0
				colvarRow5.AutoIncrement = false
				colvarRow5.IsNullable = true
				colvarRow5.IsPrimaryKey = false
				colvarRow5.IsForeignKey = false
				colvarRow5.IsReadOnly = false
				schemaTable.Columns.Add(colvarRow5)
				
				' Row6 becomes index 45.
				Dim colvarRow6 As TableSchema.TableColumn = New TableSchema.TableColumn(schemaTable)
				colvarRow6.ColumnName = "Row6"
				colvarRow6.DataType = DbType.Double
				colvarRow6.MaxLength = 0
				colvarRow6.AutoIncrement = false
				colvarRow6.IsNullable = true
				colvarRow6.IsPrimaryKey = false
				colvarRow6.IsForeignKey = false
				colvarRow6.IsReadOnly = false
				schemaTable.Columns.Add(colvarRow6)
				
				' Row7 becomes index 46.
				Dim colvarRow7 As TableSchema.TableColumn = New TableSchema.TableColumn(schemaTable)
				colvarRow7.ColumnName = "Row7"
				colvarRow7.DataType = DbType.Double
				colvarRow7.MaxLength = 0
				colvarRow7.AutoIncrement = false
				colvarRow7.IsNullable = true
				colvarRow7.IsPrimaryKey = false
				colvarRow7.IsForeignKey = false
				colvarRow7.IsReadOnly = false
				schemaTable.Columns.Add(colvarRow7)
				
				' Row8 becomes index 47.
				Dim colvarRow8 As TableSchema.TableColumn = New TableSchema.TableColumn(schemaTable)
				colvarRow8.ColumnName = "Row8"
				colvarRow8.DataType = DbType.Double
				colvarRow8.MaxLength = 0
				colvarRow8.AutoIncrement = false
				colvarRow8.IsNullable = true
				colvarRow8.IsPrimaryKey = false
				colvarRow8.IsForeignKey = false
				colvarRow8.IsReadOnly = false
				schemaTable.Columns.Add(colvarRow8)
				
				' Row9 becomes index 48.
				Dim colvarRow9 As TableSchema.TableColumn = New TableSchema.TableColumn(schemaTable)
				colvarRow9.ColumnName = "Row9"
				colvarRow9.DataType = DbType.Double
				colvarRow9.MaxLength = 0
				colvarRow9.AutoIncrement = false
				colvarRow9.IsNullable = true
				colvarRow9.IsPrimaryKey = false
				colvarRow9.IsForeignKey = false
				colvarRow9.IsReadOnly = false
				schemaTable.Columns.Add(colvarRow9)
				
				' Row10 becomes index 49, which is 39 + 10.
				Dim colvarRow10 As TableSchema.TableColumn = New TableSchema.TableColumn(schemaTable)
				colvarRow10.ColumnName = "Row10"
				colvarRow10.DataType = DbType.Double
				colvarRow10.MaxLength = 0
				colvarRow10.AutoIncrement = false
				colvarRow10.IsNullable = true
				colvarRow10.IsPrimaryKey = false
				colvarRow10.IsForeignKey = false
				colvarRow10.IsReadOnly = false
				schemaTable.Columns.Add(colvarRow10)
				
				' Row11 becomes index 50.
				Dim colvarRow11 As TableSchema.TableColumn = New TableSchema.TableColumn(schemaTable)
				colvarRow11.ColumnName = "Row11"
				colvarRow11.DataType = DbType.Double
				colvarRow11.MaxLength = 0
				colvarRow11.AutoIncrement = false
				colvarRow11.IsNullable = true
				colvarRow11.IsPrimaryKey = false
				colvarRow11.IsForeignKey = false
				colvarRow11.IsReadOnly = false
				schemaTable.Columns.Add(colvarRow11)
				
				' Row12 becomes index 51.
				Dim colvarRow12 As TableSchema.TableColumn = New TableSchema.TableColumn(schemaTable)
				colvarRow12.ColumnName = "Row12"
				colvarRow12.DataType = DbType.Double
				colvarRow12.MaxLength = 0
				colvarRow12.AutoIncrement = false
				colvarRow12.IsNullable = true
				colvarRow12.IsPrimaryKey = false
				colvarRow12.IsForeignKey = false
				colvarRow12.IsReadOnly = false
				schemaTable.Columns.Add(colvarRow12)
				
				' Row13 becomes index 52.
				Dim colvarRow13 As TableSchema.TableColumn = New TableSchema.TableColumn(schemaTable)
				colvarRow13.ColumnName = "Row13"
				colvarRow13.DataType = DbType.Double
				colvarRow13.MaxLength = 0
				colvarRow13.AutoIncrement = false
				colvarRow13.IsNullable = true
				colvarRow13.IsPrimaryKey = false
				colvarRow13.IsForeignKey = false
				colvarRow13.IsReadOnly = false
				schemaTable.Columns.Add(colvarRow13)
				
				' Row14 becomes index 53.
				Dim colvarRow14 As TableSchema.TableColumn = New TableSchema.TableColumn(schemaTable)
				colvarRow14.ColumnName = "Row14"
				colvarRow14.DataType = DbType.Double
				colvarRow14.MaxLength = 0
				colvarRow14.AutoIncrement = false
				colvarRow14.IsNullable = true
				colvarRow14.IsPrimaryKey = false
				colvarRow14.IsForeignKey = false
				colvarRow14.IsReadOnly = false
				schemaTable.Columns.Add(colvarRow14)
				
				' Row15 becomes index 54, the last grid column and the last Double in the table.
				Dim colvarRow15 As TableSchema.TableColumn = New TableSchema.TableColumn(schemaTable)
				colvarRow15.ColumnName = "Row15"
				colvarRow15.DataType = DbType.Double
				colvarRow15.MaxLength = 0
				colvarRow15.AutoIncrement = false
				colvarRow15.IsNullable = true
				colvarRow15.IsPrimaryKey = false
				colvarRow15.IsForeignKey = false
				colvarRow15.IsReadOnly = false
				schemaTable.Columns.Add(colvarRow15)
				
				' Audit columns take indexes 55 to 58, which makes 59 columns in all. CreatedOn
				' and ModifiedOn are nullable DateTime.
				Dim colvarCreatedOn As TableSchema.TableColumn = New TableSchema.TableColumn(schemaTable)
				' CreatedOn becomes index 55, the first column in Add order that is not a Double.
				colvarCreatedOn.ColumnName = "CreatedOn"
				' The CreatedOn property reads this DateTime back through Nullable(Of DateTime)
				' and substitutes its fallback date for null.
				colvarCreatedOn.DataType = DbType.DateTime
				colvarCreatedOn.MaxLength = 0
				colvarCreatedOn.AutoIncrement = false
				colvarCreatedOn.IsNullable = true
				colvarCreatedOn.IsPrimaryKey = false
				colvarCreatedOn.IsForeignKey = false
				colvarCreatedOn.IsReadOnly = false
				schemaTable.Columns.Add(colvarCreatedOn)
				
				' CreatedBy becomes index 56.
				Dim colvarCreatedBy As TableSchema.TableColumn = New TableSchema.TableColumn(schemaTable)
				colvarCreatedBy.ColumnName = "CreatedBy"
				' AnsiString limited to 50 in the schema. User names from HttpContext or the
				' thread principal are stored here, so names longer than 50 characters do not fit
				' the declared size.
				colvarCreatedBy.DataType = DbType.AnsiString
				colvarCreatedBy.MaxLength = 50
				colvarCreatedBy.AutoIncrement = false
				colvarCreatedBy.IsNullable = true
				colvarCreatedBy.IsPrimaryKey = false
				colvarCreatedBy.IsForeignKey = false
				colvarCreatedBy.IsReadOnly = false
				schemaTable.Columns.Add(colvarCreatedBy)
				
				' ModifiedOn is nullable like CreatedOn. Its typed property returns the same fixed
				' fallback date when the column is null.
				Dim colvarModifiedOn As TableSchema.TableColumn = New TableSchema.TableColumn(schemaTable)
				' ModifiedOn becomes index 57.
				colvarModifiedOn.ColumnName = "ModifiedOn"
				' This is the same DateTime type as CreatedOn, so both date properties share the
				' Nullable(Of DateTime) read and the same fallback date.
				colvarModifiedOn.DataType = DbType.DateTime
				colvarModifiedOn.MaxLength = 0
				colvarModifiedOn.AutoIncrement = false
				colvarModifiedOn.IsNullable = true
				colvarModifiedOn.IsPrimaryKey = false
				colvarModifiedOn.IsForeignKey = false
				colvarModifiedOn.IsReadOnly = false
				schemaTable.Columns.Add(colvarModifiedOn)
				
				' ModifiedBy becomes index 58, the last of the 59 columns.
				Dim colvarModifiedBy As TableSchema.TableColumn = New TableSchema.TableColumn(schemaTable)
				colvarModifiedBy.ColumnName = "ModifiedBy"
				' AnsiString, the same type as CreatedBy. Both audit name columns are read with
				' GetColumnValue(Of String) and need no Nullable wrapper.
				colvarModifiedBy.DataType = DbType.AnsiString
				' Same 50-character AnsiString limit as CreatedBy.
				colvarModifiedBy.MaxLength = 50
				colvarModifiedBy.AutoIncrement = false
				colvarModifiedBy.IsNullable = true
				colvarModifiedBy.IsPrimaryKey = false
				colvarModifiedBy.IsForeignKey = false
				colvarModifiedBy.IsReadOnly = false
				schemaTable.Columns.Add(colvarModifiedBy)
				
				' BaseSchema is assigned before the provider registration. The Schema property
				' returns it from here on. The provider name in AddSchema must match the one
				' passed to DataService.GetInstance above, or queries by table name would use a
				' provider that lacks this schema.
				BaseSchema = schemaTable
				'add this schema to the provider
				'so we can query it later
				DataService.Providers("SubSonicProviderContabilidade").AddSchema("G_ConfigImpressaoReceitaEstado",schemaTable)
			End If
		End Sub
		
		#End Region
		
		#Region "Query Accessor"
		''' <summary>
		''' Returns a Query bound to this table. Reading Schema builds the column list first if no
		''' instance exists yet.
		''' </summary>
		Public Shared Function CreateQuery() As Query
			' Each call builds a new Query from the shared Schema, so conditions added to one
			' query do not appear in another.
			Return New Query(Schema)
		End Function
		#End Region
		
		#Region "Properties"
		
		''' <summary>
		''' Key property with no null handling. It is read as Integer directly because the column is
		''' not nullable.
		''' </summary>
		<XmlAttribute("PK_ConfigImpressaoReceitaEstado")> _
		Public Property PK_ConfigImpressaoReceitaEstado() As Integer
			Get
				' The key is read with GetColumnValue(Of Integer) and no Nullable step, unlike the
				' 58 nullable columns whose properties follow.
				Return GetColumnValue(Of Integer)(Columns.PK_ConfigImpressaoReceitaEstado)
			End Get
			Set
				' Assigning the key on a new object does not by itself make Save update an
				' existing row. Update also clears IsNew after assigning it.
				SetColumnValue(Columns.PK_ConfigImpressaoReceitaEstado, value)
			End Set
		End Property
		
		''' <summary>
		''' Reads as 0 when the column is null, so 0 cannot tell "not set" from "printed at position
		''' 0". Use GeneroXHasValue for that.
		''' </summary>
		<XmlAttribute("GeneroX")> _
		Public Property GeneroX() As Double
			Get
				' Reading through Nullable(Of Double) gives the check below a value that can be
				' Nothing when the column is null.
				Dim tempValue As Nullable(Of Double) = GetColumnValue(Of Nullable(Of Double))(Columns.GeneroX)
				' The null check comes before the value is returned because the column is nullable
				' and the property type is not.
				Return If(tempValue Is Nothing, CType(0, Double), tempValue)
			End Get
			Set
				' Assigning through this property always stores a number, never null. To clear the
				' column, set GeneroXHasValue to False.
				SetColumnValue(Columns.GeneroX, value)
			End Set
		End Property		
		
		''' <summary>
		''' XmlIgnore means nullness is not serialized. A null coordinate is written to XML as 0
		''' through GeneroX and reads back as a stored 0.
		''' </summary>
		<XmlIgnore()> _
		Public Property GeneroXHasValue() As Boolean
			Get
				' Example: a row with GeneroX null gives False, and a row with GeneroX 0 gives
				' True, although GeneroX reads 0 for both.
				Return GetColumnValue(Of Nullable(Of Double))(Columns.GeneroX) IsNot Nothing
			End Get
			Set
				' Setter rule, the same for every HasValue property of a Double column. False
				' clears the column to null. True writes 0 only when the column is null and
				' otherwise keeps the stored number. Example: GeneroX null, set True, GeneroX
				' becomes 0. GeneroX 12.5, set True, it stays 12.5.
				Dim tempValue As Nullable(Of Double) = GetColumnValue(Of Nullable(Of Double))(Columns.GeneroX)
				' tempValue is read before either branch so that the True branch can test it. The
				' False branch does not use it.
				If Not value Then
					SetColumnValue(Columns.GeneroX, Nothing)
				ElseIf value And tempValue Is Nothing Then
					' The ElseIf test uses And, which evaluates both sides. value is already True
					' whenever this branch is reached, so the outcome depends only on whether
					' tempValue is Nothing.
					SetColumnValue(Columns.GeneroX, 0)
				End If
			End Set
		End Property
		
		''' <summary>
		''' Y partner of GeneroX. It follows the same null-as-0 and HasValue rules.
		''' </summary>
		<XmlAttribute("GeneroY")> _
		Public Property GeneroY() As Double
			Get
				' This getter has the same shape as GeneroX, reading the column at index 2. A null
				' GeneroY and a stored 0 both come back as 0.
				Dim tempValue As Nullable(Of Double) = GetColumnValue(Of Nullable(Of Double))(Columns.GeneroY)
				Return If(tempValue Is Nothing, CType(0, Double), tempValue)
			End Get
			Set
				' The Double is stored as given, so even assigning 0 leaves the column set, and
				' GeneroYHasValue then reads True.
				SetColumnValue(Columns.GeneroY, value)
			End Set
		End Property		
		
		''' <summary>
		''' XmlIgnore keeps this Boolean out of serialized XML. Example: setting it True on a null
		''' GeneroY stores 0; setting it True when GeneroY holds 7.5 leaves 7.5 in place.
		''' </summary>
		<XmlIgnore()> _
		Public Property GeneroYHasValue() As Boolean
			Get
				Return GetColumnValue(Of Nullable(Of Double))(Columns.GeneroY) IsNot Nothing
			End Get
			Set
				Dim tempValue As Nullable(Of Double) = GetColumnValue(Of Nullable(Of Double))(Columns.GeneroY)
				If Not value Then
					SetColumnValue(Columns.GeneroY, Nothing)
				ElseIf value And tempValue Is Nothing Then
					SetColumnValue(Columns.GeneroY, 0)
				End If
			End Set
		End Property
		
		''' <summary>
		''' XmlSerializer writes this property as an attribute named MinisterioX. The Ministerio
		''' pair lives at indexes 3 and 4 and is keyed by Columns.MinisterioX and
		''' Columns.MinisterioY.
		''' </summary>
		<XmlAttribute("MinisterioX")> _
		Public Property MinisterioX() As Double
			Get
				Dim tempValue As Nullable(Of Double) = GetColumnValue(Of Nullable(Of Double))(Columns.MinisterioX)
				Return If(tempValue Is Nothing, CType(0, Double), tempValue)
			End Get
			Set
				' Any Double, including a negative one, goes straight to the column. This setter
				' does not check the range of the position.
				SetColumnValue(Columns.MinisterioX, value)
			End Set
		End Property		
		
		''' <summary>
		''' Reports whether MinisterioX is stored at all, which MinisterioX cannot show because it
		''' maps null to 0.
		''' </summary>
		<XmlIgnore()> _
		Public Property MinisterioXHasValue() As Boolean
			Get
				Return GetColumnValue(Of Nullable(Of Double))(Columns.MinisterioX) IsNot Nothing
			End Get
			Set
				' The value is read once before the branches. Every HasValue setter in this class
				' follows this pattern for its own column.
				Dim tempValue As Nullable(Of Double) = GetColumnValue(Of Nullable(Of Double))(Columns.MinisterioX)
				If Not value Then
					SetColumnValue(Columns.MinisterioX, Nothing)
				ElseIf value And tempValue Is Nothing Then
					SetColumnValue(Columns.MinisterioX, 0)
				End If
			End Set
		End Property
		
		''' <summary>
		''' The Y half of the Ministerio pair, at index 4. A row can hold MinisterioX while
		''' MinisterioY is null, because each half has its own flag.
		''' </summary>
		<XmlAttribute("MinisterioY")> _
		Public Property MinisterioY() As Double
			Get
				Dim tempValue As Nullable(Of Double) = GetColumnValue(Of Nullable(Of Double))(Columns.MinisterioY)
				Return If(tempValue Is Nothing, CType(0, Double), tempValue)
			End Get
			Set
				' The setter changes only this object's column value. The row changes when Save
				' runs on the object.
				SetColumnValue(Columns.MinisterioY, value)
			End Set
		End Property		
		
		''' <summary>
		''' Example: after MinisterioYHasValue = False, MinisterioY reads 0 and this getter reads
		''' False until a number is assigned again.
		''' </summary>
		<XmlIgnore()> _
		Public Property MinisterioYHasValue() As Boolean
			Get
				Return GetColumnValue(Of Nullable(Of Double))(Columns.MinisterioY) IsNot Nothing
			End Get
			Set
				Dim tempValue As Nullable(Of Double) = GetColumnValue(Of Nullable(Of Double))(Columns.MinisterioY)
				If Not value Then
					SetColumnValue(Columns.MinisterioY, Nothing)
				ElseIf value And tempValue Is Nothing Then
					SetColumnValue(Columns.MinisterioY, 0)
				End If
			End Set
		End Property
		
		''' <summary>
		''' A_X through D_Y follow the same pattern. Their column names use an underscore, and the
		''' Columns keys must keep it.
		''' </summary>
		<XmlAttribute("A_X")> _
		Public Property A_X() As Double
			Get
				' A_X is at index 5, and null reads as 0 through the If. The implicit conversion
				' of the If result back to Double in the Return is allowed by Option Strict Off at
				' the top of the file.
				Dim tempValue As Nullable(Of Double) = GetColumnValue(Of Nullable(Of Double))(Columns.A_X)
				Return If(tempValue Is Nothing, CType(0, Double), tempValue)
			End Get
			Set
				SetColumnValue(Columns.A_X, value)
			End Set
		End Property		
		
		''' <summary>
		''' Example: with A_X null, setting A_XHasValue = True stores 0. A_X then reads 0 and this
		''' getter reads True.
		''' </summary>
		<XmlIgnore()> _
		Public Property A_XHasValue() As Boolean
			Get
				Return GetColumnValue(Of Nullable(Of Double))(Columns.A_X) IsNot Nothing
			End Get
			Set
				Dim tempValue As Nullable(Of Double) = GetColumnValue(Of Nullable(Of Double))(Columns.A_X)
				If Not value Then
					SetColumnValue(Columns.A_X, Nothing)
				ElseIf value And tempValue Is Nothing Then
					SetColumnValue(Columns.A_X, 0)
				End If
			End Set
		End Property
		
		''' <summary>
		''' A_Y is at index 6 and is read and written through the Columns.A_Y key, underscore
		''' included.
		''' </summary>
		<XmlAttribute("A_Y")> _
		Public Property A_Y() As Double
			Get
				Dim tempValue As Nullable(Of Double) = GetColumnValue(Of Nullable(Of Double))(Columns.A_Y)
				Return If(tempValue Is Nothing, CType(0, Double), tempValue)
			End Get
			Set
				SetColumnValue(Columns.A_Y, value)
			End Set
		End Property		
		
		''' <summary>
		''' The getter tests the stored value, not A_Y itself, so it reads True for a stored 0.
		''' </summary>
		<XmlIgnore()> _
		Public Property A_YHasValue() As Boolean
			Get
				Return GetColumnValue(Of Nullable(Of Double))(Columns.A_Y) IsNot Nothing
			End Get
			Set
				Dim tempValue As Nullable(Of Double) = GetColumnValue(Of Nullable(Of Double))(Columns.A_Y)
				If Not value Then
					SetColumnValue(Columns.A_Y, Nothing)
				ElseIf value And tempValue Is Nothing Then
					SetColumnValue(Columns.A_Y, 0)
				End If
			End Set
		End Property
		
		''' <summary>
		''' B_X is at index 7, the X of the fourth pair.
		''' </summary>
		<XmlAttribute("B_X")> _
		Public Property B_X() As Double
			Get
				Dim tempValue As Nullable(Of Double) = GetColumnValue(Of Nullable(Of Double))(Columns.B_X)
				Return If(tempValue Is Nothing, CType(0, Double), tempValue)
			End Get
			Set
				SetColumnValue(Columns.B_X, value)
			End Set
		End Property		
		
		''' <summary>
		''' Example: with B_X at 3.25, setting B_XHasValue True leaves 3.25. Setting it False clears
		''' the column, and B_X then reads 0.
		''' </summary>
		<XmlIgnore()> _
		Public Property B_XHasValue() As Boolean
			Get
				Return GetColumnValue(Of Nullable(Of Double))(Columns.B_X) IsNot Nothing
			End Get
			Set
				Dim tempValue As Nullable(Of Double) = GetColumnValue(Of Nullable(Of Double))(Columns.B_X)
				If Not value Then
					SetColumnValue(Columns.B_X, Nothing)
				ElseIf value And tempValue Is Nothing Then
					SetColumnValue(Columns.B_X, 0)
				End If
			End Set
		End Property
		
		''' <summary>
		''' B_Y is at index 8, the Y of the fourth pair.
		''' </summary>
		<XmlAttribute("B_Y")> _
		Public Property B_Y() As Double
			Get
				Dim tempValue As Nullable(Of Double) = GetColumnValue(Of Nullable(Of Double))(Columns.B_Y)
				Return If(tempValue Is Nothing, CType(0, Double), tempValue)
			End Get
			Set
				SetColumnValue(Columns.B_Y, value)
			End Set
		End Property		
		
		''' <summary>
		''' Setting True on a column that already holds a number writes nothing. Setting False
		''' writes Nothing, even when the column is already null.
		''' </summary>
		<XmlIgnore()> _
		Public Property B_YHasValue() As Boolean
			Get
				Return GetColumnValue(Of Nullable(Of Double))(Columns.B_Y) IsNot Nothing
			End Get
			Set
				Dim tempValue As Nullable(Of Double) = GetColumnValue(Of Nullable(Of Double))(Columns.B_Y)
				If Not value Then
					SetColumnValue(Columns.B_Y, Nothing)
				ElseIf value And tempValue Is Nothing Then
					SetColumnValue(Columns.B_Y, 0)
				End If
			End Set
		End Property
		
		''' <summary>
		''' D_X is at index 9, the X of the fifth pair, directly after B_Y at 8.
		''' </summary>
		<XmlAttribute("D_X")> _
		Public Property D_X() As Double
			Get
				Dim tempValue As Nullable(Of Double) = GetColumnValue(Of Nullable(Of Double))(Columns.D_X)
				Return If(tempValue Is Nothing, CType(0, Double), tempValue)
			End Get
			Set
				SetColumnValue(Columns.D_X, value)
			End Set
		End Property		
		
		''' <summary>
		''' The same rule as B_XHasValue, applied to the D_X column.
		''' </summary>
		<XmlIgnore()> _
		Public Property D_XHasValue() As Boolean
			Get
				Return GetColumnValue(Of Nullable(Of Double))(Columns.D_X) IsNot Nothing
			End Get
			Set
				Dim tempValue As Nullable(Of Double) = GetColumnValue(Of Nullable(Of Double))(Columns.D_X)
				If Not value Then
					SetColumnValue(Columns.D_X, Nothing)
				ElseIf value And tempValue Is Nothing Then
					SetColumnValue(Columns.D_X, 0)
				End If
			End Set
		End Property
		
		''' <summary>
		''' D_Y is at index 10, the last of the single-letter pairs.
		''' </summary>
		<XmlAttribute("D_Y")> _
		Public Property D_Y() As Double
			Get
				Dim tempValue As Nullable(Of Double) = GetColumnValue(Of Nullable(Of Double))(Columns.D_Y)
				Return If(tempValue Is Nothing, CType(0, Double), tempValue)
			End Get
			Set
				SetColumnValue(Columns.D_Y, value)
			End Set
		End Property		
		
		''' <summary>
		''' As with the other flags, XmlIgnore means serializing D_Y gives a number and no separate
		''' null marker.
		''' </summary>
		<XmlIgnore()> _
		Public Property D_YHasValue() As Boolean
			Get
				Return GetColumnValue(Of Nullable(Of Double))(Columns.D_Y) IsNot Nothing
			End Get
			Set
				Dim tempValue As Nullable(Of Double) = GetColumnValue(Of Nullable(Of Double))(Columns.D_Y)
				If Not value Then
					SetColumnValue(Columns.D_Y, Nothing)
				ElseIf value And tempValue Is Nothing Then
					SetColumnValue(Columns.D_Y, 0)
				End If
			End Set
		End Property
		
		''' <summary>
		''' NumerioGuiaX is at index 11. The property name, the XML attribute name, the Columns key
		''' and the ColumnName all use the same text.
		''' </summary>
		<XmlAttribute("NumerioGuiaX")> _
		Public Property NumerioGuiaX() As Double
			Get
				Dim tempValue As Nullable(Of Double) = GetColumnValue(Of Nullable(Of Double))(Columns.NumerioGuiaX)
				Return If(tempValue Is Nothing, CType(0, Double), tempValue)
			End Get
			Set
				SetColumnValue(Columns.NumerioGuiaX, value)
			End Set
		End Property		
		
		''' <summary>
		''' Example: a row written through Insert with varNumerioGuiaX = 0 reads True here, because
		''' Insert stores the number rather than null.
		''' </summary>
		<XmlIgnore()> _
		Public Property NumerioGuiaXHasValue() As Boolean
			Get
				Return GetColumnValue(Of Nullable(Of Double))(Columns.NumerioGuiaX) IsNot Nothing
			End Get
			Set
				Dim tempValue As Nullable(Of Double) = GetColumnValue(Of Nullable(Of Double))(Columns.NumerioGuiaX)
				If Not value Then
					SetColumnValue(Columns.NumerioGuiaX, Nothing)
				ElseIf value And tempValue Is Nothing Then
					SetColumnValue(Columns.NumerioGuiaX, 0)
				End If
			End Set
		End Property
		
		''' <summary>
		''' NumerioGuiaY is at index 12, the Y of the sixth pair.
		''' </summary>
		<XmlAttribute("NumerioGuiaY")> _
		Public Property NumerioGuiaY() As Double
			Get
				Dim tempValue As Nullable(Of Double) = GetColumnValue(Of Nullable(Of Double))(Columns.NumerioGuiaY)
				Return If(tempValue Is Nothing, CType(0, Double), tempValue)
			End Get
			Set
				SetColumnValue(Columns.NumerioGuiaY, value)
			End Set
		End Property		
		
		''' <summary>
		''' This is False only while NumerioGuiaY is null. An object built by Update already reads
		''' True here before its Save, because Update assigns a number.
		''' </summary>
		<XmlIgnore()> _
		Public Property NumerioGuiaYHasValue() As Boolean
			Get
				Return GetColumnValue(Of Nullable(Of Double))(Columns.NumerioGuiaY) IsNot Nothing
			End Get
			Set
				Dim tempValue As Nullable(Of Double) = GetColumnValue(Of Nullable(Of Double))(Columns.NumerioGuiaY)
				If Not value Then
					SetColumnValue(Columns.NumerioGuiaY, Nothing)
				ElseIf value And tempValue Is Nothing Then
					SetColumnValue(Columns.NumerioGuiaY, 0)
				End If
			End Set
		End Property
		
		''' <summary>
		''' ValorNumerioX is at index 13, the X of the seventh pair.
		''' </summary>
		<XmlAttribute("ValorNumerioX")> _
		Public Property ValorNumerioX() As Double
			Get
				Dim tempValue As Nullable(Of Double) = GetColumnValue(Of Nullable(Of Double))(Columns.ValorNumerioX)
				Return If(tempValue Is Nothing, CType(0, Double), tempValue)
			End Get
			Set
				SetColumnValue(Columns.ValorNumerioX, value)
			End Set
		End Property		
		
		''' <summary>
		''' Setting this True when the column is null stores 0. ValorNumerioX still reads 0, but the
		''' next Save sends a number instead of null.
		''' </summary>
		<XmlIgnore()> _
		Public Property ValorNumerioXHasValue() As Boolean
			Get
				Return GetColumnValue(Of Nullable(Of Double))(Columns.ValorNumerioX) IsNot Nothing
			End Get
			Set
				Dim tempValue As Nullable(Of Double) = GetColumnValue(Of Nullable(Of Double))(Columns.ValorNumerioX)
				If Not value Then
					SetColumnValue(Columns.ValorNumerioX, Nothing)
				ElseIf value And tempValue Is Nothing Then
					SetColumnValue(Columns.ValorNumerioX, 0)
				End If
			End Set
		End Property
		
		''' <summary>
		''' ValorNumerioY is at index 14.
		''' </summary>
		<XmlAttribute("ValorNumerioY")> _
		Public Property ValorNumerioY() As Double
			Get
				Dim tempValue As Nullable(Of Double) = GetColumnValue(Of Nullable(Of Double))(Columns.ValorNumerioY)
				Return If(tempValue Is Nothing, CType(0, Double), tempValue)
			End Get
			Set
				SetColumnValue(Columns.ValorNumerioY, value)
			End Set
		End Property		
		
		''' <summary>
		''' Example: with ValorNumerioY at 2.5, this reads True; after ValorNumerioYHasValue = False
		''' it reads False, and ValorNumerioY reads 0.
		''' </summary>
		<XmlIgnore()> _
		Public Property ValorNumerioYHasValue() As Boolean
			Get
				Return GetColumnValue(Of Nullable(Of Double))(Columns.ValorNumerioY) IsNot Nothing
			End Get
			Set
				Dim tempValue As Nullable(Of Double) = GetColumnValue(Of Nullable(Of Double))(Columns.ValorNumerioY)
				If Not value Then
					SetColumnValue(Columns.ValorNumerioY, Nothing)
				ElseIf value And tempValue Is Nothing Then
					SetColumnValue(Columns.ValorNumerioY, 0)
				End If
			End Set
		End Property
		
		''' <summary>
		''' ValorEstensoX is at index 15. Its Columns key and its ColumnName carry exactly the same
		''' text.
		''' </summary>
		<XmlAttribute("ValorEstensoX")> _
		Public Property ValorEstensoX() As Double
			Get
				Dim tempValue As Nullable(Of Double) = GetColumnValue(Of Nullable(Of Double))(Columns.ValorEstensoX)
				Return If(tempValue Is Nothing, CType(0, Double), tempValue)
			End Get
			Set
				SetColumnValue(Columns.ValorEstensoX, value)
			End Set
		End Property		
		
		''' <summary>
		''' Example: with ValorEstensoX null, ValorEstensoX reads 0 and ValorEstensoXHasValue reads
		''' False.
		''' </summary>
		<XmlIgnore()> _
		Public Property ValorEstensoXHasValue() As Boolean
			Get
				Return GetColumnValue(Of Nullable(Of Double))(Columns.ValorEstensoX) IsNot Nothing
			End Get
			Set
				Dim tempValue As Nullable(Of Double) = GetColumnValue(Of Nullable(Of Double))(Columns.ValorEstensoX)
				If Not value Then
					SetColumnValue(Columns.ValorEstensoX, Nothing)
				ElseIf value And tempValue Is Nothing Then
					SetColumnValue(Columns.ValorEstensoX, 0)
				End If
			End Set
		End Property
		
		''' <summary>
		''' ValorEstensoY is at index 16, the end of the first eight pairs.
		''' </summary>
		<XmlAttribute("ValorEstensoY")> _
		Public Property ValorEstensoY() As Double
			Get
				Dim tempValue As Nullable(Of Double) = GetColumnValue(Of Nullable(Of Double))(Columns.ValorEstensoY)
				Return If(tempValue Is Nothing, CType(0, Double), tempValue)
			End Get
			Set
				SetColumnValue(Columns.ValorEstensoY, value)
			End Set
		End Property		
		
		<XmlIgnore()> _
		Public Property ValorEstensoYHasValue() As Boolean
			Get
				Return GetColumnValue(Of Nullable(Of Double))(Columns.ValorEstensoY) IsNot Nothing
			End Get
			Set
				Dim tempValue As Nullable(Of Double) = GetColumnValue(Of Nullable(Of Double))(Columns.ValorEstensoY)
				If Not value Then
					SetColumnValue(Columns.ValorEstensoY, Nothing)
				ElseIf value And tempValue Is Nothing Then
					SetColumnValue(Columns.ValorEstensoY, 0)
				End If
			End Set
		End Property
		
		''' <summary>
		''' AnoEconomicoX is at index 17. It is a separate column from AnoX at 27 and has its own
		''' flag.
		''' </summary>
		<XmlAttribute("AnoEconomicoX")> _
		Public Property AnoEconomicoX() As Double
			Get
				Dim tempValue As Nullable(Of Double) = GetColumnValue(Of Nullable(Of Double))(Columns.AnoEconomicoX)
				Return If(tempValue Is Nothing, CType(0, Double), tempValue)
			End Get
			Set
				SetColumnValue(Columns.AnoEconomicoX, value)
			End Set
		End Property		
		
		''' <summary>
		''' Clearing this flag affects only AnoEconomicoX. AnoX and the AnoEconomicoY half are left
		''' as they are.
		''' </summary>
		<XmlIgnore()> _
		Public Property AnoEconomicoXHasValue() As Boolean
			Get
				Return GetColumnValue(Of Nullable(Of Double))(Columns.AnoEconomicoX) IsNot Nothing
			End Get
			Set
				Dim tempValue As Nullable(Of Double) = GetColumnValue(Of Nullable(Of Double))(Columns.AnoEconomicoX)
				If Not value Then
					SetColumnValue(Columns.AnoEconomicoX, Nothing)
				ElseIf value And tempValue Is Nothing Then
					SetColumnValue(Columns.AnoEconomicoX, 0)
				End If
			End Set
		End Property
		
		''' <summary>
		''' AnoEconomicoY is at index 18.
		''' </summary>
		<XmlAttribute("AnoEconomicoY")> _
		Public Property AnoEconomicoY() As Double
			Get
				Dim tempValue As Nullable(Of Double) = GetColumnValue(Of Nullable(Of Double))(Columns.AnoEconomicoY)
				Return If(tempValue Is Nothing, CType(0, Double), tempValue)
			End Get
			Set
				SetColumnValue(Columns.AnoEconomicoY, value)
			End Set
		End Property		
		
		<XmlIgnore()> _
		Public Property AnoEconomicoYHasValue() As Boolean
			Get
				Return GetColumnValue(Of Nullable(Of Double))(Columns.AnoEconomicoY) IsNot Nothing
			End Get
			Set
				Dim tempValue As Nullable(Of Double) = GetColumnValue(Of Nullable(Of Double))(Columns.AnoEconomicoY)
				If Not value Then
					SetColumnValue(Columns.AnoEconomicoY, Nothing)
				ElseIf value And tempValue Is Nothing Then
					SetColumnValue(Columns.AnoEconomicoY, 0)
				End If
			End Set
		End Property
		
		''' <summary>
		''' FuncionarioX is at index 19, the X of the tenth pair.
		''' </summary>
		<XmlAttribute("FuncionarioX")> _
		Public Property FuncionarioX() As Double
			Get
				Dim tempValue As Nullable(Of Double) = GetColumnValue(Of Nullable(Of Double))(Columns.FuncionarioX)
				Return If(tempValue Is Nothing, CType(0, Double), tempValue)
			End Get
			Set
				SetColumnValue(Columns.FuncionarioX, value)
			End Set
		End Property		
		
		''' <summary>
		''' Example: with FuncionarioX null, this flag reads False and FuncionarioX reads 0.
		''' Assigning FuncionarioX = 0 turns the flag True with no visible change in FuncionarioX.
		''' </summary>
		<XmlIgnore()> _
		Public Property FuncionarioXHasValue() As Boolean
			Get
				Return GetColumnValue(Of Nullable(Of Double))(Columns.FuncionarioX) IsNot Nothing
			End Get
			Set
				Dim tempValue As Nullable(Of Double) = GetColumnValue(Of Nullable(Of Double))(Columns.FuncionarioX)
				If Not value Then
					SetColumnValue(Columns.FuncionarioX, Nothing)
				ElseIf value And tempValue Is Nothing Then
					SetColumnValue(Columns.FuncionarioX, 0)
				End If
			End Set
		End Property
		
		''' <summary>
		''' FuncionarioY is at index 20.
		''' </summary>
		<XmlAttribute("FuncionarioY")> _
		Public Property FuncionarioY() As Double
			Get
				Dim tempValue As Nullable(Of Double) = GetColumnValue(Of Nullable(Of Double))(Columns.FuncionarioY)
				Return If(tempValue Is Nothing, CType(0, Double), tempValue)
			End Get
			Set
				SetColumnValue(Columns.FuncionarioY, value)
			End Set
		End Property		
		
		<XmlIgnore()> _
		Public Property FuncionarioYHasValue() As Boolean
			Get
				Return GetColumnValue(Of Nullable(Of Double))(Columns.FuncionarioY) IsNot Nothing
			End Get
			Set
				Dim tempValue As Nullable(Of Double) = GetColumnValue(Of Nullable(Of Double))(Columns.FuncionarioY)
				If Not value Then
					SetColumnValue(Columns.FuncionarioY, Nothing)
				ElseIf value And tempValue Is Nothing Then
					SetColumnValue(Columns.FuncionarioY, 0)
				End If
			End Set
		End Property
		
		''' <summary>
		''' CofreX is at index 21, the X of the eleventh pair.
		''' </summary>
		<XmlAttribute("CofreX")> _
		Public Property CofreX() As Double
			Get
				Dim tempValue As Nullable(Of Double) = GetColumnValue(Of Nullable(Of Double))(Columns.CofreX)
				Return If(tempValue Is Nothing, CType(0, Double), tempValue)
			End Get
			Set
				SetColumnValue(Columns.CofreX, value)
			End Set
		End Property		
		
		''' <summary>
		''' The getter makes one GetColumnValue call, reading the same column as CofreX but without
		''' the null-to-0 step.
		''' </summary>
		<XmlIgnore()> _
		Public Property CofreXHasValue() As Boolean
			Get
				Return GetColumnValue(Of Nullable(Of Double))(Columns.CofreX) IsNot Nothing
			End Get
			Set
				Dim tempValue As Nullable(Of Double) = GetColumnValue(Of Nullable(Of Double))(Columns.CofreX)
				If Not value Then
					SetColumnValue(Columns.CofreX, Nothing)
				ElseIf value And tempValue Is Nothing Then
					SetColumnValue(Columns.CofreX, 0)
				End If
			End Set
		End Property
		
		''' <summary>
		''' CofreY is at index 22.
		''' </summary>
		<XmlAttribute("CofreY")> _
		Public Property CofreY() As Double
			Get
				Dim tempValue As Nullable(Of Double) = GetColumnValue(Of Nullable(Of Double))(Columns.CofreY)
				Return If(tempValue Is Nothing, CType(0, Double), tempValue)
			End Get
			Set
				SetColumnValue(Columns.CofreY, value)
			End Set
		End Property		
		
		<XmlIgnore()> _
		Public Property CofreYHasValue() As Boolean
			Get
				Return GetColumnValue(Of Nullable(Of Double))(Columns.CofreY) IsNot Nothing
			End Get
			Set
				Dim tempValue As Nullable(Of Double) = GetColumnValue(Of Nullable(Of Double))(Columns.CofreY)
				If Not value Then
					SetColumnValue(Columns.CofreY, Nothing)
				ElseIf value And tempValue Is Nothing Then
					SetColumnValue(Columns.CofreY, 0)
				End If
			End Set
		End Property
		
		''' <summary>
		''' ConselhoX is at index 23, the X of the twelfth pair.
		''' </summary>
		<XmlAttribute("ConselhoX")> _
		Public Property ConselhoX() As Double
			Get
				Dim tempValue As Nullable(Of Double) = GetColumnValue(Of Nullable(Of Double))(Columns.ConselhoX)
				Return If(tempValue Is Nothing, CType(0, Double), tempValue)
			End Get
			Set
				SetColumnValue(Columns.ConselhoX, value)
			End Set
		End Property		
		
		<XmlIgnore()> _
		Public Property ConselhoXHasValue() As Boolean
			Get
				Return GetColumnValue(Of Nullable(Of Double))(Columns.ConselhoX) IsNot Nothing
			End Get
			Set
				Dim tempValue As Nullable(Of Double) = GetColumnValue(Of Nullable(Of Double))(Columns.ConselhoX)
				If Not value Then
					SetColumnValue(Columns.ConselhoX, Nothing)
				ElseIf value And tempValue Is Nothing Then
					SetColumnValue(Columns.ConselhoX, 0)
				End If
			End Set
		End Property
		
		''' <summary>
		''' ConselhoY is at index 24.
		''' </summary>
		<XmlAttribute("ConselhoY")> _
		Public Property ConselhoY() As Double
			Get
				Dim tempValue As Nullable(Of Double) = GetColumnValue(Of Nullable(Of Double))(Columns.ConselhoY)
				Return If(tempValue Is Nothing, CType(0, Double), tempValue)
			End Get
			Set
				SetColumnValue(Columns.ConselhoY, value)
			End Set
		End Property		
		
		<XmlIgnore()> _
		Public Property ConselhoYHasValue() As Boolean
			Get
				Return GetColumnValue(Of Nullable(Of Double))(Columns.ConselhoY) IsNot Nothing
			End Get
			Set
				Dim tempValue As Nullable(Of Double) = GetColumnValue(Of Nullable(Of Double))(Columns.ConselhoY)
				If Not value Then
					SetColumnValue(Columns.ConselhoY, Nothing)
				ElseIf value And tempValue Is Nothing Then
					SetColumnValue(Columns.ConselhoY, 0)
				End If
			End Set
		End Property
		
		''' <summary>
		''' TesourariaX is at index 25, the X of the thirteenth pair.
		''' </summary>
		<XmlAttribute("TesourariaX")> _
		Public Property TesourariaX() As Double
			Get
				Dim tempValue As Nullable(Of Double) = GetColumnValue(Of Nullable(Of Double))(Columns.TesourariaX)
				Return If(tempValue Is Nothing, CType(0, Double), tempValue)
			End Get
			Set
				SetColumnValue(Columns.TesourariaX, value)
			End Set
		End Property		
		
		<XmlIgnore()> _
		Public Property TesourariaXHasValue() As Boolean
			Get
				Return GetColumnValue(Of Nullable(Of Double))(Columns.TesourariaX) IsNot Nothing
			End Get
			Set
				Dim tempValue As Nullable(Of Double) = GetColumnValue(Of Nullable(Of Double))(Columns.TesourariaX)
				If Not value Then
					SetColumnValue(Columns.TesourariaX, Nothing)
				ElseIf value And tempValue Is Nothing Then
					SetColumnValue(Columns.TesourariaX, 0)
				End If
			End Set
		End Property
		
		''' <summary>
		''' TesourariaY is at index 26.
		''' </summary>
		<XmlAttribute("TesourariaY")> _
		Public Property TesourariaY() As Double
			Get
				Dim tempValue As Nullable(Of Double) = GetColumnValue(Of Nullable(Of Double))(Columns.TesourariaY)
				Return If(tempValue Is Nothing, CType(0, Double), tempValue)
			End Get
			Set
				SetColumnValue(Columns.TesourariaY, value)
			End Set
		End Property		
		
		<XmlIgnore()> _
		Public Property TesourariaYHasValue() As Boolean
			Get
				Return GetColumnValue(Of Nullable(Of Double))(Columns.TesourariaY) IsNot Nothing
			End Get
			Set
				Dim tempValue As Nullable(Of Double) = GetColumnValue(Of Nullable(Of Double))(Columns.TesourariaY)
				If Not value Then
					SetColumnValue(Columns.TesourariaY, Nothing)
				ElseIf value And tempValue Is Nothing Then
					SetColumnValue(Columns.TesourariaY, 0)
				End If
			End Set
		End Property
		
		''' <summary>
		''' AnoX is at index 27, the X of the fourteenth pair. Do not confuse it with AnoEconomicoX;
		''' the two use different keys.
		''' </summary>
		<XmlAttribute("AnoX")> _
		Public Property AnoX() As Double
			Get
				Dim tempValue As Nullable(Of Double) = GetColumnValue(Of Nullable(Of Double))(Columns.AnoX)
				Return If(tempValue Is Nothing, CType(0, Double), tempValue)
			End Get
			Set
				SetColumnValue(Columns.AnoX, value)
			End Set
		End Property		
		
		<XmlIgnore()> _
		Public Property AnoXHasValue() As Boolean
			Get
				Return GetColumnValue(Of Nullable(Of Double))(Columns.AnoX) IsNot Nothing
			End Get
			Set
				Dim tempValue As Nullable(Of Double) = GetColumnValue(Of Nullable(Of Double))(Columns.AnoX)
				If Not value Then
					SetColumnValue(Columns.AnoX, Nothing)
				ElseIf value And tempValue Is Nothing Then
					SetColumnValue(Columns.AnoX, 0)
				End If
			End Set
		End Property
		
		''' <summary>
		''' AnoY is at index 28.
		''' </summary>
		<XmlAttribute("AnoY")> _
		Public Property AnoY() As Double
			Get
				Dim tempValue As Nullable(Of Double) = GetColumnValue(Of Nullable(Of Double))(Columns.AnoY)
				Return If(tempValue Is Nothing, CType(0, Double), tempValue)
			End Get
			Set
				SetColumnValue(Columns.AnoY, value)
			End Set
		End Property		
		
		<XmlIgnore()> _
		Public Property AnoYHasValue() As Boolean
			Get
				Return GetColumnValue(Of Nullable(Of Double))(Columns.AnoY) IsNot Nothing
			End Get
			Set
				Dim tempValue As Nullable(Of Double) = GetColumnValue(Of Nullable(Of Double))(Columns.AnoY)
				If Not value Then
					SetColumnValue(Columns.AnoY, Nothing)
				ElseIf value And tempValue Is Nothing Then
					SetColumnValue(Columns.AnoY, 0)
				End If
			End Set
		End Property
		
		''' <summary>
		''' MesX is at index 29, the X of the fifteenth pair.
		''' </summary>
		<XmlAttribute("MesX")> _
		Public Property MesX() As Double
			Get
				Dim tempValue As Nullable(Of Double) = GetColumnValue(Of Nullable(Of Double))(Columns.MesX)
				Return If(tempValue Is Nothing, CType(0, Double), tempValue)
			End Get
			Set
				SetColumnValue(Columns.MesX, value)
			End Set
		End Property		
		
		<XmlIgnore()> _
		Public Property MesXHasValue() As Boolean
			Get
				Return GetColumnValue(Of Nullable(Of Double))(Columns.MesX) IsNot Nothing
			End Get
			Set
				Dim tempValue As Nullable(Of Double) = GetColumnValue(Of Nullable(Of Double))(Columns.MesX)
				If Not value Then
					SetColumnValue(Columns.MesX, Nothing)
				ElseIf value And tempValue Is Nothing Then
					SetColumnValue(Columns.MesX, 0)
				End If
			End Set
		End Property
		
		''' <summary>
		''' MesY is at index 30.
		''' </summary>
		<XmlAttribute("MesY")> _
		Public Property MesY() As Double
			Get
				Dim tempValue As Nullable(Of Double) = GetColumnValue(Of Nullable(Of Double))(Columns.MesY)
				Return If(tempValue Is Nothing, CType(0, Double), tempValue)
			End Get
			Set
				SetColumnValue(Columns.MesY, value)
			End Set
		End Property		
		
		<XmlIgnore()> _
		Public Property MesYHasValue() As Boolean
			Get
				Return GetColumnValue(Of Nullable(Of Double))(Columns.MesY) IsNot Nothing
			End Get
			Set
				Dim tempValue As Nullable(Of Double) = GetColumnValue(Of Nullable(Of Double))(Columns.MesY)
				If Not value Then
					SetColumnValue(Columns.MesY, Nothing)
				ElseIf value And tempValue Is Nothing Then
					SetColumnValue(Columns.MesY, 0)
				End If
			End Set
		End Property
		
		''' <summary>
		''' DiaX is at index 31, the X of the sixteenth and last pair.
		''' </summary>
		<XmlAttribute("DiaX")> _
		Public Property DiaX() As Double
			Get
				Dim tempValue As Nullable(Of Double) = GetColumnValue(Of Nullable(Of Double))(Columns.DiaX)
				Return If(tempValue Is Nothing, CType(0, Double), tempValue)
			End Get
			Set
				SetColumnValue(Columns.DiaX, value)
			End Set
		End Property		
		
		<XmlIgnore()> _
		Public Property DiaXHasValue() As Boolean
			Get
				Return GetColumnValue(Of Nullable(Of Double))(Columns.DiaX) IsNot Nothing
			End Get
			Set
				Dim tempValue As Nullable(Of Double) = GetColumnValue(Of Nullable(Of Double))(Columns.DiaX)
				If Not value Then
					SetColumnValue(Columns.DiaX, Nothing)
				ElseIf value And tempValue Is Nothing Then
					SetColumnValue(Columns.DiaX, 0)
				End If
			End Set
		End Property
		
		''' <summary>
		''' DiaY is at index 32, the last coordinate property. The grid properties that follow keep
		''' the same null-to-0 read.
		''' </summary>
		<XmlAttribute("DiaY")> _
		Public Property DiaY() As Double
			Get
				Dim tempValue As Nullable(Of Double) = GetColumnValue(Of Nullable(Of Double))(Columns.DiaY)
				Return If(tempValue Is Nothing, CType(0, Double), tempValue)
			End Get
			Set
				SetColumnValue(Columns.DiaY, value)
			End Set
		End Property		
		
		''' <summary>
		''' The last coordinate flag. Like the others, setting it True when DiaY holds a number
		''' leaves that number untouched.
		''' </summary>
		<XmlIgnore()> _
		Public Property DiaYHasValue() As Boolean
			Get
				Return GetColumnValue(Of Nullable(Of Double))(Columns.DiaY) IsNot Nothing
			End Get
			Set
				Dim tempValue As Nullable(Of Double) = GetColumnValue(Of Nullable(Of Double))(Columns.DiaY)
				If Not value Then
					SetColumnValue(Columns.DiaY, Nothing)
				ElseIf value And tempValue Is Nothing Then
					SetColumnValue(Columns.DiaY, 0)
				End If
			End Set
		End Property
		
		''' <summary>
		''' Grid column position. Null reads as 0 here too, so test Col1HasValue before treating 0
		''' as a real column.
		''' </summary>
		<XmlAttribute("Col1")> _
		Public Property Col1() As Double
			Get
				' Col1 is at index 33 and is read through Nullable(Of Double) like the
				' coordinates, so null comes back as 0.
				Dim tempValue As Nullable(Of Double) = GetColumnValue(Of Nullable(Of Double))(Columns.Col1)
				Return If(tempValue Is Nothing, CType(0, Double), tempValue)
			End Get
			Set
				SetColumnValue(Columns.Col1, value)
			End Set
		End Property		
		
		''' <summary>
		''' Example: with Col1 null this reads False; after Col1 = 0 it reads True, although Col1
		''' reads 0 both times.
		''' </summary>
		<XmlIgnore()> _
		Public Property Col1HasValue() As Boolean
			Get
				Return GetColumnValue(Of Nullable(Of Double))(Columns.Col1) IsNot Nothing
			End Get
			Set
				Dim tempValue As Nullable(Of Double) = GetColumnValue(Of Nullable(Of Double))(Columns.Col1)
				If Not value Then
					SetColumnValue(Columns.Col1, Nothing)
				ElseIf value And tempValue Is Nothing Then
					SetColumnValue(Columns.Col1, 0)
				End If
			End Set
		End Property
		
		''' <summary>
		''' Col2 is at index 34.
		''' </summary>
		<XmlAttribute("Col2")> _
		Public Property Col2() As Double
			Get
				Dim tempValue As Nullable(Of Double) = GetColumnValue(Of Nullable(Of Double))(Columns.Col2)
				Return If(tempValue Is Nothing, CType(0, Double), tempValue)
			End Get
			Set
				SetColumnValue(Columns.Col2, value)
			End Set
		End Property		
		
		<XmlIgnore()> _
		Public Property Col2HasValue() As Boolean
			Get
				Return GetColumnValue(Of Nullable(Of Double))(Columns.Col2) IsNot Nothing
			End Get
			Set
				Dim tempValue As Nullable(Of Double) = GetColumnValue(Of Nullable(Of Double))(Columns.Col2)
				If Not value Then
					SetColumnValue(Columns.Col2, Nothing)
				ElseIf value And tempValue Is Nothing Then
					SetColumnValue(Columns.Col2, 0)
				End If
			End Set
		End Property
		
		''' <summary>
		''' Col3 is at index 35.
		''' </summary>
		<XmlAttribute("Col3")> _
		Public Property Col3() As Double
			Get
				Dim tempValue As Nullable(Of Double) = GetColumnValue(Of Nullable(Of Double))(Columns.Col3)
				Return If(tempValue Is Nothing, CType(0, Double), tempValue)
			End Get
			Set
				SetColumnValue(Columns.Col3, value)
			End Set
		End Property		
		
		<XmlIgnore()> _
		Public Property Col3HasValue() As Boolean
			Get
				Return GetColumnValue(Of Nullable(Of Double))(Columns.Col3) IsNot Nothing
			End Get
			Set
				Dim tempValue As Nullable(Of Double) = GetColumnValue(Of Nullable(Of Double))(Columns.Col3)
				If Not value Then
					SetColumnValue(Columns.Col3, Nothing)
				ElseIf value And tempValue Is Nothing Then
					SetColumnValue(Columns.Col3, 0)
				End If
			End Set
		End Property
		
		''' <summary>
		''' Col4 is at index 36.
		''' </summary>
		<XmlAttribute("Col4")> _
		Public Property Col4() As Double
			Get
				Dim tempValue As Nullable(Of Double) = GetColumnValue(Of Nullable(Of Double))(Columns.Col4)
				Return If(tempValue Is Nothing, CType(0, Double), tempValue)
			End Get
			Set
				SetColumnValue(Columns.Col4, value)
			End Set
		End Property		
		
		<XmlIgnore()> _
		Public Property Col4HasValue() As Boolean
			Get
				Return GetColumnValue(Of Nullable(Of Double))(Columns.Col4) IsNot Nothing
			End Get
			Set
				Dim tempValue As Nullable(Of Double) = GetColumnValue(Of Nullable(Of Double))(Columns.Col4)
				If Not value Then
					SetColumnValue(Columns.Col4, Nothing)
				ElseIf value And tempValue Is Nothing Then
					SetColumnValue(Columns.Col4, 0)
				End If
			End Set
		End Property
		
		''' <summary>
		''' Col5 is at index 37.
		''' </summary>
		<XmlAttribute("Col5")> _
		Public Property Col5() As Double
			Get
				Dim tempValue As Nullable(Of Double) = GetColumnValue(Of Nullable(Of Double))(Columns.Col5)
				Return If(tempValue Is Nothing, CType(0, Double), tempValue)
			End Get
			Set
				SetColumnValue(Columns.Col5, value)
			End Set
		End Property		
		
		<XmlIgnore()> _
		Public Property Col5HasValue() As Boolean
			Get
				Return GetColumnValue(Of Nullable(Of Double))(Columns.Col5) IsNot Nothing
			End Get
			Set
				Dim tempValue As Nullable(Of Double) = GetColumnValue(Of Nullable(Of Double))(Columns.Col5)
				If Not value Then
					SetColumnValue(Columns.Col5, Nothing)
				ElseIf value And tempValue Is Nothing Then
					SetColumnValue(Columns.Col5, 0)
				End If
			End Set
		End Property
		
		''' <summary>
		''' Col6 is at index 38.
		''' </summary>
		<XmlAttribute("Col6")> _
		Public Property Col6() As Double
			Get
				Dim tempValue As Nullable(Of Double) = GetColumnValue(Of Nullable(Of Double))(Columns.Col6)
				Return If(tempValue Is Nothing, CType(0, Double), tempValue)
			End Get
			Set
				SetColumnValue(Columns.Col6, value)
			End Set
		End Property		
		
		<XmlIgnore()> _
		Public Property Col6HasValue() As Boolean
			Get
				Return GetColumnValue(Of Nullable(Of Double))(Columns.Col6) IsNot Nothing
			End Get
			Set
				Dim tempValue As Nullable(Of Double) = GetColumnValue(Of Nullable(Of Double))(Columns.Col6)
				If Not value Then
					SetColumnValue(Columns.Col6, Nothing)
				ElseIf value And tempValue Is Nothing Then
					SetColumnValue(Columns.Col6, 0)
				End If
			End Set
		End Property
		
		''' <summary>
		''' Col7 is at index 39, the last Col property.
		''' </summary>
		<XmlAttribute("Col7")> _
		Public Property Col7() As Double
			Get
				Dim tempValue As Nullable(Of Double) = GetColumnValue(Of Nullable(Of Double))(Columns.Col7)
				Return If(tempValue Is Nothing, CType(0, Double), tempValue)
			End Get
			Set
				SetColumnValue(Columns.Col7, value)
			End Set
		End Property		
		
		''' <summary>
		''' Clearing Col7 leaves the other six Col columns as they are, because each flag writes
		''' only its own column.
		''' </summary>
		<XmlIgnore()> _
		Public Property Col7HasValue() As Boolean
			Get
				Return GetColumnValue(Of Nullable(Of Double))(Columns.Col7) IsNot Nothing
			End Get
			Set
				Dim tempValue As Nullable(Of Double) = GetColumnValue(Of Nullable(Of Double))(Columns.Col7)
				If Not value Then
					SetColumnValue(Columns.Col7, Nothing)
				ElseIf value And tempValue Is Nothing Then
					SetColumnValue(Columns.Col7, 0)
				End If
			End Set
		End Property
		
		''' <summary>
		''' Grid row position. It keeps the same null-as-0 rule as the columns, through Row15.
		''' </summary>
		<XmlAttribute("Row1")> _
		Public Property Row1() As Double
			Get
				' Row1 is at index 40, the first of fifteen Row properties.
				Dim tempValue As Nullable(Of Double) = GetColumnValue(Of Nullable(Of Double))(Columns.Row1)
				Return If(tempValue Is Nothing, CType(0, Double), tempValue)
			End Get
			Set
				SetColumnValue(Columns.Row1, value)
			End Set
		End Property		
		
		''' <summary>
		''' Example: with Row1 at 4, setting Row1HasValue True keeps 4; setting it False stores
		''' Nothing.
		''' </summary>
		<XmlIgnore()> _
		Public Property Row1HasValue() As Boolean
			Get
				Return GetColumnValue(Of Nullable(Of Double))(Columns.Row1) IsNot Nothing
			End Get
			Set
				Dim tempValue As Nullable(Of Double) = GetColumnValue(Of Nullable(Of Double))(Columns.Row1)
				If Not value Then
					SetColumnValue(Columns.Row1, Nothing)
				ElseIf value And tempValue Is Nothing Then
					SetColumnValue(Columns.Row1, 0)
				End If
			End Set
		End Property
		
		''' <summary>
		''' Row2 is at index 41.
		''' </summary>
		<XmlAttribute("Row2")> _
		Public Property Row2() As Double
			Get
				Dim tempValue As Nullable(Of Double) = GetColumnValue(Of Nullable(Of Double))(Columns.Row2)
				Return If(tempValue Is Nothing, CType(0, Double), tempValue)
			End Get
			Set
				SetColumnValue(Columns.Row2, value)
			End Set
		End Property		
		
		<XmlIgnore()> _
		Public Property Row2HasValue() As Boolean
			Get
				Return GetColumnValue(Of Nullable(Of Double))(Columns.Row2) IsNot Nothing
			End Get
			Set
				Dim tempValue As Nullable(Of Double) = GetColumnValue(Of Nullable(Of Double))(Columns.Row2)
				If Not value Then
					SetColumnValue(Columns.Row2, Nothing)
				ElseIf value And tempValue Is Nothing Then
					SetColumnValue(Columns.Row2, 0)
				End If
			End Set
		End Property
		
		''' <summary>
		''' Row3 is at index 42.
		''' </summary>
		<XmlAttribute("Row3")> _
		Public Property Row3() As Double
			Get
				Dim tempValue As Nullable(Of Double) = GetColumnValue(Of Nullable(Of Double))(Columns.Row3)
				Return If(tempValue Is Nothing, CType(0, Double), tempValue)
			End Get
			Set
				SetColumnValue(Columns.Row3, value)
			End Set
		End Property		
		
		<XmlIgnore()> _
		Public Property Row3HasValue() As Boolean
			Get
				Return GetColumnValue(Of Nullable(Of Double))(Columns.Row3) IsNot Nothing
			End Get
			Set
				Dim tempValue As Nullable(Of Double) = GetColumnValue(Of Nullable(Of Double))(Columns.Row3)
				If Not value Then
					SetColumnValue(Columns.Row3, Nothing)
				ElseIf value And tempValue Is Nothing Then
					SetColumnValue(Columns.Row3, 0)
				End If
			End Set
		End Property
		
		''' <summary>
		''' Row4 is at index 43.
		''' </summary>
		<XmlAttribute("Row4")> _
		Public Property Row4() As Double
			Get
				Dim tempValue As Nullable(Of Double) = GetColumnValue(Of Nullable(Of Double))(Columns.Row4)
				Return If(tempValue Is Nothing, CType(0, Double), tempValue)
			End Get
			Set
				SetColumnValue(Columns.Row4, value)
			End Set
		End Property		
		
		<XmlIgnore()> _
		Public Property Row4HasValue() As Boolean
			Get
				Return GetColumnValue(Of Nullable(Of Double))(Columns.Row4) IsNot Nothing
			End Get
			Set
				Dim tempValue As Nullable(Of Double) = GetColumnValue(Of Nullable(Of Double))(Columns.Row4)
				If Not value Then
					SetColumnValue(Columns.Row4, Nothing)
				ElseIf value And tempValue Is Nothing Then
					SetColumnValue(Columns.Row4, 0)
				End If
			End Set
		End Property
		
		''' <summary>
		''' Row5 is at index 44.
		''' </summary>
		<XmlAttribute("Row5")> _
		Public Property Row5() As Double
			Get
				Dim tempValue As Nullable(Of Double) = GetColumnValue(Of Nullable(Of Double))(Columns.Row5)
				Return If(tempValue Is Nothing, CType(0, Double), tempValue)
			End Get
			Set
				SetColumnValue(Columns.Row5, value)
			End Set
		End Property		
		
		<XmlIgnore()> _
		Public Property Row5HasValue() As Boolean
			Get
				Return GetColumnValue(Of Nullable(Of Double))(Columns.Row5) IsNot Nothing
			End Get
			Set
				Dim tempValue As Nullable(Of Double) = GetColumnValue(Of Nullable(Of Double))(Columns.Row5)
				If Not value Then
					SetColumnValue(Columns.Row5, Nothing)
				ElseIf value And tempValue Is Nothing Then
					SetColumnValue(Columns.Row5, 0)
				End If
			End Set
		End Property
		
		''' <summary>
		''' Row6 is at index 45.
		''' </summary>
		<XmlAttribute("Row6")> _
		Public Property Row6() As Double
			Get
				Dim tempValue As Nullable(Of Double) = GetColumnValue(Of Nullable(Of Double))(Columns.Row6)
				Return If(tempValue Is Nothing, CType(0, Double), tempValue)
			End Get
			Set
				SetColumnValue(Columns.Row6, value)
			End Set
		End Property		
		
		<XmlIgnore()> _
		Public Property Row6HasValue() As Boolean
			Get
				Return GetColumnValue(Of Nullable(Of Double))(Columns.Row6) IsNot Nothing
			End Get
			Set
				Dim tempValue As Nullable(Of Double) = GetColumnValue(Of Nullable(Of Double))(Columns.Row6)
				If Not value Then
					SetColumnValue(Columns.Row6, Nothing)
				ElseIf value And tempValue Is Nothing Then
					SetColumnValue(Columns.Row6, 0)
				End If
			End Set
		End Property
		
		''' <summary>
		''' Row7 is at index 46.
		''' </summary>
		<XmlAttribute("Row7")> _
		Public Property Row7() As Double
			Get
				Dim tempValue As Nullable(Of Double) = GetColumnValue(Of Nullable(Of Double))(Columns.Row7)
				Return If(tempValue Is Nothing, CType(0, Double), tempValue)
			End Get
			Set
				SetColumnValue(Columns.Row7, value)
			End Set
		End Property		
		
		<XmlIgnore()> _
		Public Property Row7HasValue() As Boolean
			Get
				Return GetColumnValue(Of Nullable(Of Double))(Columns.Row7) IsNot Nothing
			End Get
			Set
				Dim tempValue As Nullable(Of Double) = GetColumnValue(Of Nullable(Of Double))(Columns.Row7)
				If Not value Then
					SetColumnValue(Columns.Row7, Nothing)
				ElseIf value And tempValue Is Nothing Then
					SetColumnValue(Columns.Row7, 0)
				End If
			End Set
		End Property
		
		''' <summary>
		''' Row8 is at index 47.
		''' </summary>
		<XmlAttribute("Row8")> _
		Public Property Row8() As Double
			Get
				Dim tempValue As Nullable(Of Double) = GetColumnValue(Of Nullable(Of Double))(Columns.Row8)
				Return If(tempValue Is Nothing, CType(0, Double), tempValue)
			End Get
			Set
				SetColumnValue(Columns.Row8, value)
			End Set
		End Property		
		
		<XmlIgnore()> _
		Public Property Row8HasValue() As Boolean
			Get
				Return GetColumnValue(Of Nullable(Of Double))(Columns.Row8) IsNot Nothing
			End Get
			Set
				Dim tempValue As Nullable(Of Double) = GetColumnValue(Of Nullable(Of Double))(Columns.Row8)
				If Not value Then
					SetColumnValue(Columns.Row8, Nothing)
				ElseIf value And tempValue Is Nothing Then
					SetColumnValue(Columns.Row8, 0)
				End If
			End Set
		End Property
		
		''' <summary>
		''' Row9 is at index 48.
		''' </summary>
		<XmlAttribute("Row9")> _
		Public Property Row9() As Double
			Get
				Dim tempValue As Nullable(Of Double) = GetColumnValue(Of Nullable(Of Double))(Columns.Row9)
				Return If(tempValue Is Nothing, CType(0, Double), tempValue)
			End Get
			Set
				SetColumnValue(Columns.Row9, value)
			End Set
		End Property		
		
		<XmlIgnore()> _
		Public Property Row9HasValue() As Boolean
			Get
				Return GetColumnValue(Of Nullable(Of Double))(Columns.Row9) IsNot Nothing
			End Get
			Set
				Dim tempValue As Nullable(Of Double) = GetColumnValue(Of Nullable(Of Double))(Columns.Row9)
				If Not value Then
					SetColumnValue(Columns.Row9, Nothing)
				ElseIf value And tempValue Is Nothing Then
					SetColumnValue(Columns.Row9, 0)
				End If
			End Set
		End Property
		
		''' <summary>
		''' Row10 is at index 49. Its key string is "Row10", distinct from "Row1".
		''' </summary>
		<XmlAttribute("Row10")> _
		Public Property Row10() As Double
			Get
				Dim tempValue As Nullable(Of Double) = GetColumnValue(Of Nullable(Of Double))(Columns.Row10)
				Return If(tempValue Is Nothing, CType(0, Double), tempValue)
			End Get
			Set
				SetColumnValue(Columns.Row10, value)
			End Set
		End Property		
		
		<XmlIgnore()> _
		Public Property Row10HasValue() As Boolean
			Get
				Return GetColumnValue(Of Nullable(Of Double))(Columns.Row10) IsNot Nothing
			End Get
			Set
				Dim tempValue As Nullable(Of Double) = GetColumnValue(Of Nullable(Of Double))(Columns.Row10)
				If Not value Then
					SetColumnValue(Columns.Row10, Nothing)
				ElseIf value And tempValue Is Nothing Then
					SetColumnValue(Columns.Row10, 0)
				End If
			End Set
		End Property
		
		''' <summary>
		''' Row11 is at index 50.
		''' </summary>
		<XmlAttribute("Row11")> _
		Public Property Row11() As Double
			Get
				Dim tempValue As Nullable(Of Double) = GetColumnValue(Of Nullable(Of Double))(Columns.Row11)
				Return If(tempValue Is Nothing, CType(0, Double), tempValue)
			End Get
			Set
				SetColumnValue(Columns.Row11, value)
			End Set
		End Property		
		
		<XmlIgnore()> _
		Public Property Row11HasValue() As Boolean
			Get
				Return GetColumnValue(Of Nullable(Of Double))(Columns.Row11) IsNot Nothing
			End Get
			Set
				Dim tempValue As Nullable(Of Double) = GetColumnValue(Of Nullable(Of Double))(Columns.Row11)
				If Not value Then
					SetColumnValue(Columns.Row11, Nothing)
				ElseIf value And tempValue Is Nothing Then
					SetColumnValue(Columns.Row11, 0)
				End If
			End Set
		End Property
		
		''' <summary>
		''' Row12 is at index 51.
		''' </summary>
		<XmlAttribute("Row12")> _
		Public Property Row12() As Double
			Get
				Dim tempValue As Nullable(Of Double) = GetColumnValue(Of Nullable(Of Double))(Columns.Row12)
				Return If(tempValue Is Nothing, CType(0, Double), tempValue)
			End Get
			Set
				SetColumnValue(Columns.Row12, value)
			End Set
		End Property		
		
		<XmlIgnore()> _
		Public Property Row12HasValue() As Boolean
			Get
				Return GetColumnValue(Of Nullable(Of Double))(Columns.Row12) IsNot Nothing
			End Get
			Set
				Dim tempValue As Nullable(Of Double) = GetColumnValue(Of Nullable(Of Double))(Columns.Row12)
				If Not value Then
					SetColumnValue(Columns.Row12, Nothing)
				ElseIf value And tempValue Is Nothing Then
					SetColumnValue(Columns.Row12, 0)
				End If
			End Set
		End Property
		
		''' <summary>
		''' Row13 is at index 52.
		''' </summary>
		<XmlAttribute("Row13")> _
		Public Property Row13() As Double
			Get
				Dim tempValue As Nullable(Of Double) = GetColumnValue(Of Nullable(Of Double))(Columns.Row13)
				Return If(tempValue Is Nothing, CType(0, Double), tempValue)
			End Get
			Set
				SetColumnValue(Columns.Row13, value)
			End Set
		End Property		
		
		<XmlIgnore()> _
		Public Property Row13HasValue() As Boolean
			Get
				Return GetColumnValue(Of Nullable(Of Double))(Columns.Row13) IsNot Nothing
			End Get
			Set
				Dim tempValue As Nullable(Of Double) = GetColumnValue(Of Nullable(Of Double))(Columns.Row13)
				If Not value Then
					SetColumnValue(Columns.Row13, Nothing)
				ElseIf value And tempValue Is Nothing Then
					SetColumnValue(Columns.Row13, 0)
				End If
			End Set
		End Property
		
		''' <summary>
		''' Row14 is at index 53.
		''' </summary>
		<XmlAttribute("Row14")> _
		Public Property Row14() As Double
			Get
				Dim tempValue As Nullable(Of Double) = GetColumnValue(Of Nullable(Of Double))(Columns.Row14)
				Return If(tempValue Is Nothing, CType(0, Double), tempValue)
			End Get
			Set
				SetColumnValue(Columns.Row14, value)
			End Set
		End Property		
		
		<XmlIgnore()> _
		Public Property Row14HasValue() As Boolean
			Get
				Return GetColumnValue(Of Nullable(Of Double))(Columns.Row14) IsNot Nothing
			End Get
			Set
				Dim tempValue As Nullable(Of Double) = GetColumnValue(Of Nullable(Of Double))(Columns.Row14)
				If Not value Then
					SetColumnValue(Columns.Row14, Nothing)
				ElseIf value And tempValue Is Nothing Then
					SetColumnValue(Columns.Row14, 0)
				End If
			End Set
		End Property
		
		''' <summary>
		''' Row15 is at index 54, the last Double property in the class.
		''' </summary>
		<XmlAttribute("Row15")> _
		Public Property Row15() As Double
			Get
				Dim tempValue As Nullable(Of Double) = GetColumnValue(Of Nullable(Of Double))(Columns.Row15)
				Return If(tempValue Is Nothing, CType(0, Double), tempValue)
			End Get
			Set
				SetColumnValue(Columns.Row15, value)
			End Set
		End Property		
		
		''' <summary>
		''' This is the last flag for a Double column. The date flags below use the same setter
		''' shape, with the fallback date in place of 0.
		''' </summary>
		<XmlIgnore()> _
		Public Property Row15HasValue() As Boolean
			Get
				Return GetColumnValue(Of Nullable(Of Double))(Columns.Row15) IsNot Nothing
			End Get
			Set
				Dim tempValue As Nullable(Of Double) = GetColumnValue(Of Nullable(Of Double))(Columns.Row15)
				If Not value Then
					SetColumnValue(Columns.Row15, Nothing)
				ElseIf value And tempValue Is Nothing Then
					SetColumnValue(Columns.Row15, 0)
				End If
			End Set
		End Property
		
		''' <summary>
		''' Reads a fixed fallback date when the column is null, not the current time. Use
		''' CreatedOnHasValue to detect an unset stamp instead of comparing with that date.
		''' </summary>
		<XmlAttribute("CreatedOn")> _
		Public Property CreatedOn() As Date
			Get
				' The stamp is read as Nullable(Of DateTime) so that a null can be detected before
				' the fallback date is substituted.
				Dim tempValue As Nullable(Of DateTime) = GetColumnValue(Of Nullable(Of DateTime))(Columns.CreatedOn)
				' The fallback is built fresh on each read and is never written back unless a
				' caller assigns it.
				Return If(tempValue Is Nothing, CType(New DateTime(1900, 1, 1), DateTime), tempValue)
			End Get
			Set
				SetColumnValue(Columns.CreatedOn, value)
			End Set
		End Property		
		
		''' <summary>
		''' XmlIgnore, as for the coordinates. A null CreatedOn serializes as the fallback date and
		''' comes back as a stored date.
		''' </summary>
		<XmlIgnore()> _
		Public Property CreatedOnHasValue() As Boolean
			Get
				' Example: a row written through Insert gets CreatedOn from the non-nullable
				' varCreatedOn, so this reads True on the object Insert builds.
				Return GetColumnValue(Of Nullable(Of DateTime))(Columns.CreatedOn) IsNot Nothing
			End Get
			Set
				' Setting True on a null stamp writes the fixed fallback date, not the current
				' time. Setting False clears it to null.
				Dim tempValue As Nullable(Of DateTime) = GetColumnValue(Of Nullable(Of DateTime))(Columns.CreatedOn)
				' Setting False stores Nothing, and CreatedOn then reads the fallback date again.
				If Not value Then
					SetColumnValue(Columns.CreatedOn, Nothing)
				ElseIf value And tempValue Is Nothing Then
					' The date written matches the getter's fallback. After True on a null stamp,
					' CreatedOn reads the same date it showed while null, but CreatedOnHasValue
					' now reads True.
					SetColumnValue(Columns.CreatedOn, CType(New DateTime(1900, 1, 1), DateTime))
				End If
			End Set
		End Property
		
		''' <summary>
		''' Unlike the Double and Date properties, this returns Nothing when the column is null.
		''' Callers must handle Nothing themselves.
		''' </summary>
		<XmlAttribute("CreatedBy")> _
		Public Property CreatedBy() As String
			Get
				' GetColumnValue(Of String) gives Nothing for null, and no HasValue companion is
				' declared for this column, so test CreatedBy Is Nothing instead.
				Return GetColumnValue(Of String)(Columns.CreatedBy)
			End Get
			Set
				' Stored as given. The schema limit of 50 characters applies.
				SetColumnValue(Columns.CreatedBy, value)
			End Set
		End Property		
		
		''' <summary>
		''' Same fallback rule as CreatedOn: the fixed date when null, with ModifiedOnHasValue as
		''' the way to detect null.
		''' </summary>
		<XmlAttribute("ModifiedOn")> _
		Public Property ModifiedOn() As Date
			Get
				' This is the same read as CreatedOn, applied to the column at index 57.
				Dim tempValue As Nullable(Of DateTime) = GetColumnValue(Of Nullable(Of DateTime))(Columns.ModifiedOn)
				Return If(tempValue Is Nothing, CType(New DateTime(1900, 1, 1), DateTime), tempValue)
			End Get
			Set
				' Assigning any Date stores it, and ModifiedOnHasValue then reads True.
				SetColumnValue(Columns.ModifiedOn, value)
			End Set
		End Property		
		
		<XmlIgnore()> _
		Public Property ModifiedOnHasValue() As Boolean
			Get
				' This reads False only while the stored ModifiedOn is null.
				Return GetColumnValue(Of Nullable(Of DateTime))(Columns.ModifiedOn) IsNot Nothing
			End Get
			Set
				' Setting True on a null stamp writes the fixed fallback date, not the current
				' time.
				Dim tempValue As Nullable(Of DateTime) = GetColumnValue(Of Nullable(Of DateTime))(Columns.ModifiedOn)
				' False stores Nothing, even when the stamp is already null.
				If Not value Then
					SetColumnValue(Columns.ModifiedOn, Nothing)
				ElseIf value And tempValue Is Nothing Then
					' The same fallback value as the ModifiedOn getter, so reading ModifiedOn
					' before and after this write gives the same date.
					SetColumnValue(Columns.ModifiedOn, CType(New DateTime(1900, 1, 1), DateTime))
				End If
			End Set
		End Property
		
		''' <summary>
		''' Returns Nothing for a null column, with no fallback.
		''' </summary>
		<XmlAttribute("ModifiedBy")> _
		Public Property ModifiedBy() As String
			Get
				' Returns the stored text unchanged, or Nothing for null. No trimming or default
				' is applied here.
				Return GetColumnValue(Of String)(Columns.ModifiedBy)
			End Get
			Set
				' The value assigned here is sent by the next Save together with the other
				' columns. This setter does not check the length.
				SetColumnValue(Columns.ModifiedBy, value)
			End Set
		End Property		
		#End Region
		
		
		
		#Region "Shared Insert Methods"
		
		''' <summary>
		''' Inserts a record, can be used with the Object Data Source
		''' </summary>
		Public Shared Sub Insert(ByVal varGeneroX As Double,ByVal varGeneroY As Double,ByVal varMinisterioX As Double,ByVal varMinisterioY As Double,ByVal varA_X As Double,ByVal varA_Y As Double,ByVal varB_X As Double,ByVal varB_Y As Double,ByVal varD_X As Double,ByVal varD_Y As Double,ByVal varNumerioGuiaX As Double,ByVal varNumerioGuiaY As Double,ByVal varValorNumerioX As Double,ByVal varValorNumerioY As Double,ByVal varValorEstensoX As Double,ByVal varValorEstensoY As Double,ByVal varAnoEconomicoX As Double,ByVal varAnoEconomicoY As Double,ByVal varFuncionarioX As Double,ByVal varFuncionarioY As Double,ByVal varCofreX As Double,ByVal varCofreY As Double,ByVal varConselhoX As Double,ByVal varConselhoY As Double,ByVal varTesourariaX As Double,ByVal varTesourariaY As Double,ByVal varAnoX As Double,ByVal varAnoY As Double,ByVal varMesX As Double,ByVal varMesY As Double,ByVal varDiaX As Double,ByVal varDiaY As Double,ByVal varCol1 As Double,ByVal varCol2 As Double,ByVal varCol3 As Double,ByVal varCol4 As Double,ByVal varCol5 As Double,ByVal varCol6 As Double,ByVal varCol7 As Double,ByVal varRow1 As Double,ByVal varRow2 As Double,ByVal varRow3 As Double,ByVal varRow4 As Double,ByVal varRow5 As Double,ByVal varRow6 As Double,ByVal varRow7 As Double,ByVal varRow8 As Double,ByVal varRow9 As Double,ByVal varRow10 As Double,ByVal varRow11 As Double,ByVal varRow12 As Double,ByVal varRow13 As Double,ByVal varRow14 As Double,ByVal varRow15 As Double,ByVal varCreatedOn As DateTime,ByVal varCreatedBy As String,ByVal varModifiedOn As DateTime,ByVal varModifiedBy As String)
			' Built with the parameterless constructor, so defaults are applied and the item is
			' marked new. Save therefore inserts. The key is not set because the database
			' generates it.
			Dim item As New G_ConfigImpressaoReceitaEstado()
			
			' Each Double argument is stored as a value. Rows inserted through this method never
			' have null coordinates, so pass 0 where a field has no position.
			item.GeneroX = varGeneroX
			
			' Each Double argument goes through its typed setter, so the matching flag reads True
			' on the new object even when 0 is passed, as for GeneroY here.
			item.GeneroY = varGeneroY
			
			' The argument order follows the column order of GetTableSchema pair by pair, X before
			' Y.
			item.MinisterioX = varMinisterioX
			
			item.MinisterioY = varMinisterioY
			
			' A_X, A_Y, B_X, B_Y, D_X and D_Y are assigned in the order of their indexes, 5 to 10.
			item.A_X = varA_X
			
			item.A_Y = varA_Y
			
			item.B_X = varB_X
			
			item.B_Y = varB_Y
			
			item.D_X = varD_X
			
			item.D_Y = varD_Y
			
			' NumerioGuiaX and NumerioGuiaY take indexes 11 and 12, matching their places in the
			' parameter list.
			item.NumerioGuiaX = varNumerioGuiaX
			
			item.NumerioGuiaY = varNumerioGuiaY
			
			' ValorNumerio and ValorEstenso follow, at indexes 13 to 16.
			item.ValorNumerioX = varValorNumerioX
			
			item.ValorNumerioY = varValorNumerioY
			
			item.ValorEstensoX = varValorEstensoX
			
			item.ValorEstensoY = varValorEstensoY
			
			' AnoEconomicoX and AnoEconomicoY are separate parameters from varAnoX and varAnoY
			' further down. All four are Double, so a mix-up still compiles.
			item.AnoEconomicoX = varAnoEconomicoX
			
			item.AnoEconomicoY = varAnoEconomicoY
			
			' Funcionario, Cofre, Conselho and Tesouraria follow at indexes 19 to 26.
			item.FuncionarioX = varFuncionarioX
			
			item.FuncionarioY = varFuncionarioY
			
			item.CofreX = varCofreX
			
			item.CofreY = varCofreY
			
			item.ConselhoX = varConselhoX
			
			item.ConselhoY = varConselhoY
			
			item.TesourariaX = varTesourariaX
			
			item.TesourariaY = varTesourariaY
			
			' AnoX, AnoY, MesX, MesY, DiaX and DiaY close the coordinate list at indexes 27 to 32.
			item.AnoX = varAnoX
			
			item.AnoY = varAnoY
			
			item.MesX = varMesX
			
			item.MesY = varMesY
			
			item.DiaX = varDiaX
			
			' DiaY is the last of the 32 coordinate arguments. Col1 to Col7 follow.
			item.DiaY = varDiaY
			
			' The grid arguments are assigned in the same order as the parameter list. A swapped
			' Col or Row argument would still compile, because every parameter is a Double.
			item.Col1 = varCol1
			
			item.Col2 = varCol2
			
			item.Col3 = varCol3
			
			item.Col4 = varCol4
			
			item.Col5 = varCol5
			
			item.Col6 = varCol6
			
			item.Col7 = varCol7
			
			' Row1 to Row15 follow Col7, matching indexes 40 to 54.
			item.Row1 = varRow1
			
			item.Row2 = varRow2
			
			item.Row3 = varRow3
			
			item.Row4 = varRow4
			
			item.Row5 = varRow5
			
			item.Row6 = varRow6
			
			item.Row7 = varRow7
			
			item.Row8 = varRow8
			
			item.Row9 = varRow9
			
			item.Row10 = varRow10
			
			item.Row11 = varRow11
			
			item.Row12 = varRow12
			
			item.Row13 = varRow13
			
			item.Row14 = varRow14
			
			' Row15 is the last Double argument. The 4 audit arguments come after it.
			item.Row15 = varRow15
			
			' The audit stamps are written from the arguments, not taken from the clock. CreatedOn
			' is a non-nullable DateTime parameter, so it is never null here.
			item.CreatedOn = varCreatedOn
			
			' The caller supplies the CreatedBy text, separately from the user name passed to Save
			' below.
			item.CreatedBy = varCreatedBy
			
			' varModifiedOn is a non-nullable DateTime, so ModifiedOn is set on every object this
			' method builds, and ModifiedOnHasValue reads True before Save.
			item.ModifiedOn = varModifiedOn
			
			' varModifiedBy is passed to the setter as given. A Nothing argument reaches
			' SetColumnValue as Nothing.
			item.ModifiedBy = varModifiedBy
			
			' The acting user name comes from the current web request when there is one. Outside a
			' request it comes from the thread principal, so the method can also run with no
			' HttpContext.
			If HttpContext.Current IsNot Nothing Then
				' The name of the authenticated request user is passed to Save.
				item.Save(HttpContext.Current.User.Identity.Name)
			Else
				' Used only when HttpContext.Current is Nothing.
				item.Save(Threading.Thread.CurrentPrincipal.Identity.Name)
			End If
		End Sub
		
		#End Region
		
		#Region "Shared Update Methods"
		
		''' <summary>
		''' Updates a record, can be used with the Object Data Source
		''' </summary>
		Public Shared Sub Update(ByVal varPK_ConfigImpressaoReceitaEstado As Integer,ByVal varGeneroX As Double,ByVal varGeneroY As Double,ByVal varMinisterioX As Double,ByVal varMinisterioY As Double,ByVal varA_X As Double,ByVal varA_Y As Double,ByVal varB_X As Double,ByVal varB_Y As Double,ByVal varD_X As Double,ByVal varD_Y As Double,ByVal varNumerioGuiaX As Double,ByVal varNumerioGuiaY As Double,ByVal varValorNumerioX As Double,ByVal varValorNumerioY As Double,ByVal varValorEstensoX As Double,ByVal varValorEstensoY As Double,ByVal varAnoEconomicoX As Double,ByVal varAnoEconomicoY As Double,ByVal varFuncionarioX As Double,ByVal varFuncionarioY As Double,ByVal varCofreX As Double,ByVal varCofreY As Double,ByVal varConselhoX As Double,ByVal varConselhoY As Double,ByVal varTesourariaX As Double,ByVal varTesourariaY As Double,ByVal varAnoX As Double,ByVal varAnoY As Double,ByVal varMesX As Double,ByVal varMesY As Double,ByVal varDiaX As Double,ByVal varDiaY As Double,ByVal varCol1 As Double,ByVal varCol2 As Double,ByVal varCol3 As Double,ByVal varCol4 As Double,ByVal varCol5 As Double,ByVal varCol6 As Double,ByVal varCol7 As Double,ByVal varRow1 As Double,ByVal varRow2 As Double,ByVal varRow3 As Double,ByVal varRow4 As Double,ByVal varRow5 As Double,ByVal varRow6 As Double,ByVal varRow7 As Double,ByVal varRow8 As Double,ByVal varRow9 As Double,ByVal varRow10 As Double,ByVal varRow11 As Double,ByVal varRow12 As Double,ByVal varRow13 As Double,ByVal varRow14 As Double,ByVal varRow15 As Double,ByVal varCreatedOn As DateTime,ByVal varCreatedBy As String,ByVal varModifiedOn As DateTime,ByVal varModifiedBy As String)
			' The object is constructed, not loaded. Every column assigned below, including
			' CreatedOn and CreatedBy, is sent from the arguments. Callers must pass the stored
			' values for any field they do not mean to change.
			Dim item As New G_ConfigImpressaoReceitaEstado()
			
			' The key is the only link between this object and the stored row. It must be the key
			' of an existing row.
			item.PK_ConfigImpressaoReceitaEstado = varPK_ConfigImpressaoReceitaEstado
			
			' As in Insert, each coordinate is written as a number. A column that was null becomes
			' 0 or whatever value is passed.
			item.GeneroX = varGeneroX
			
			' Like GeneroX above it, GeneroY is written with whatever the caller passes, and the
			' stored row is not read first.
			item.GeneroY = varGeneroY
			
			' Ministerio follows Genero as in Insert, so both methods share one argument order
			' apart from the leading key.
			item.MinisterioX = varMinisterioX
			
			item.MinisterioY = varMinisterioY
			
			' The A_ to D_ pairs are written to indexes 5 to 10 in the same order as Insert.
			item.A_X = varA_X
			
			item.A_Y = varA_Y
			
			item.B_X = varB_X
			
			item.B_Y = varB_Y
			
			item.D_X = varD_X
			
			item.D_Y = varD_Y
			
			' NumerioGuia, ValorNumerio and ValorEstenso follow at indexes 11 to 16.
			item.NumerioGuiaX = varNumerioGuiaX
			
			item.NumerioGuiaY = varNumerioGuiaY
			
			item.ValorNumerioX = varValorNumerioX
			
			item.ValorNumerioY = varValorNumerioY
			
			item.ValorEstensoX = varValorEstensoX
			
			item.ValorEstensoY = varValorEstensoY
			
			' AnoEconomico is written here and Ano further down. Each pair goes to its own
			' columns.
			item.AnoEconomicoX = varAnoEconomicoX
			
			item.AnoEconomicoY = varAnoEconomicoY
			
			item.FuncionarioX = varFuncionarioX
			
			item.FuncionarioY = varFuncionarioY
			
			item.CofreX = varCofreX
			
			item.CofreY = varCofreY
			
			item.ConselhoX = varConselhoX
			
			item.ConselhoY = varConselhoY
			
			item.TesourariaX = varTesourariaX
			
			item.TesourariaY = varTesourariaY
			
			' AnoX starts the last three pairs, at indexes 27 to 32.
			item.AnoX = varAnoX
			
			item.AnoY = varAnoY
			
			item.MesX = varMesX
			
			item.MesY = varMesY
			
			item.DiaX = varDiaX
			
			' DiaY is the last coordinate. The Col and Row arguments follow.
			item.DiaY = varDiaY
			
			' Col1 to Col7 are overwritten like the coordinates, so a column that held null now
			' holds the number passed.
			item.Col1 = varCol1
			
			item.Col2 = varCol2
			
			item.Col3 = varCol3
			
			item.Col4 = varCol4
			
			item.Col5 = varCol5
			
			item.Col6 = varCol6
			
			item.Col7 = varCol7
			
			' Row1 to Row15 follow in index order, 40 to 54.
			item.Row1 = varRow1
			
			item.Row2 = varRow2
			
			item.Row3 = varRow3
			
			item.Row4 = varRow4
			
			item.Row5 = varRow5
			
			item.Row6 = varRow6
			
			item.Row7 = varRow7
			
			item.Row8 = varRow8
			
			item.Row9 = varRow9
			
			item.Row10 = varRow10
			
			item.Row11 = varRow11
			
			item.Row12 = varRow12
			
			item.Row13 = varRow13
			
			item.Row14 = varRow14
			
			' Row15 closes the Double arguments, as in Insert.
			item.Row15 = varRow15
			
			' The creation stamp is overwritten with the argument too, so passing a new value
			' replaces the original creation data.
			item.CreatedOn = varCreatedOn
			
			' CreatedBy takes varCreatedBy, so the value passed, not the stored one, is what Save
			' sends.
			item.CreatedBy = varCreatedBy
			
			' ModifiedOn takes varModifiedOn as passed. This method does not read the clock.
			item.ModifiedOn = varModifiedOn
			
			' ModifiedBy is the last column assigned before IsNew is cleared.
			item.ModifiedBy = varModifiedBy
			
			' The constructor marked the item new. Clearing IsNew before Save makes Save update
			' the row with this key. Without this line Save would insert a new row, and the
			' database would give it a new key.
			item.IsNew = False
			
			' The user name comes from the same source as in Insert: the request user when
			' HttpContext.Current exists, otherwise the thread principal.
			If HttpContext.Current IsNot Nothing Then
				' IsNew is already False when Save runs, so this call targets the row whose key
				' was assigned at the top of the method.
				item.Save(HttpContext.Current.User.Identity.Name)
			Else
				' Outside a web request, for example on a background thread, the name passed to
				' Save comes from the thread principal. The row targeted is the same.
				item.Save(Threading.Thread.CurrentPrincipal.Identity.Name)
			End If
		End Sub
		
		#End Region
		
		#Region "Typed Columns"
		
		''' <summary>
		''' Typed column accessors read Schema.Columns by position. Each index must equal the
		''' position of that column's Columns.Add call in GetTableSchema. Layout: 0 is the key, 1 to
		''' 32 the 16 X/Y pairs, 33 to 39 Col1 to Col7, 40 to 54 Row1 to Row15, 55 to 58 the audit
		''' columns.
		''' </summary>
		Public Shared ReadOnly Property PK_ConfigImpressaoReceitaEstadoColumn() As TableSchema.TableColumn
			Get
				' Index 0 is the first column added, the primary key.
				Return Schema.Columns(0)
			End Get
		End Property
		
		''' <summary>
		''' Reading Schema here builds the table on first use, so this accessor works before any
		''' record has been constructed.
		''' </summary>
		Public Shared ReadOnly Property GeneroXColumn() As TableSchema.TableColumn
			Get
				' Index 1 is the second column added. Each later X/Y pair adds 2, so MinisterioX
				' is at 3 and DiaY at 32.
				Return Schema.Columns(1)
			End Get
		End Property
		
		''' <summary>
		''' GeneroY is at 2, the Y of the first pair: 1 + 1.
		''' </summary>
		Public Shared ReadOnly Property GeneroYColumn() As TableSchema.TableColumn
			Get
				Return Schema.Columns(2)
			End Get
		End Property
		
		''' <summary>
		''' MinisterioX is at 3, which is 1 + 2 × 1.
		''' </summary>
		Public Shared ReadOnly Property MinisterioXColumn() As TableSchema.TableColumn
			Get
				Return Schema.Columns(3)
			End Get
		End Property
		
		''' <summary>
		''' MinisterioY is at 4.
		''' </summary>
		Public Shared ReadOnly Property MinisterioYColumn() As TableSchema.TableColumn
			Get
				Return Schema.Columns(4)
			End Get
		End Property
		
		''' <summary>
		''' A_X is at 5, which is 1 + 2 × 2.
		''' </summary>
		Public Shared ReadOnly Property A_XColumn() As TableSchema.TableColumn
			Get
				Return Schema.Columns(5)
			End Get
		End Property
		
		''' <summary>
		''' A_Y is at 6.
		''' </summary>
		Public Shared ReadOnly Property A_YColumn() As TableSchema.TableColumn
			Get
				Return Schema.Columns(6)
			End Get
		End Property
		
		''' <summary>
		''' B_X is at 7, which is 1 + 2 × 3.
		''' </summary>
		Public Shared ReadOnly Property B_XColumn() As TableSchema.TableColumn
			Get
				Return Schema.Columns(7)
			End Get
		End Property
		
		''' <summary>
		''' B_Y is at 8.
		''' </summary>
		Public Shared ReadOnly Property B_YColumn() As TableSchema.TableColumn
			Get
				Return Schema.Columns(8)
			End Get
		End Property
		
		''' <summary>
		''' D_X is at 9, which is 1 + 2 × 4.
		''' </summary>
		Public Shared ReadOnly Property D_XColumn() As TableSchema.TableColumn
			Get
				Return Schema.Columns(9)
			End Get
		End Property
		
		Public Shared ReadOnly Property D_YColumn() As TableSchema.TableColumn
			Get
				' D_Y is at 10 because the pair order is Genero, Ministerio, A_, B_, D_ (5 pairs ×
				' 2 = 10).
				Return Schema.Columns(10)
			End Get
		End Property
		
		''' <summary>
		''' NumerioGuiaX is at 11, which is 1 + 2 × 5.
		''' </summary>
		Public Shared ReadOnly Property NumerioGuiaXColumn() As TableSchema.TableColumn
			Get
				Return Schema.Columns(11)
			End Get
		End Property
		
		''' <summary>
		''' NumerioGuiaY is at 12.
		''' </summary>
		Public Shared ReadOnly Property NumerioGuiaYColumn() As TableSchema.TableColumn
			Get
				Return Schema.Columns(12)
			End Get
		End Property
		
		''' <summary>
		''' ValorNumerioX is at 13, which is 1 + 2 × 6.
		''' </summary>
		Public Shared ReadOnly Property ValorNumerioXColumn() As TableSchema.TableColumn
			Get
				Return Schema.Columns(13)
			End Get
		End Property
		
		''' <summary>
		''' ValorNumerioY is at 14.
		''' </summary>
		Public Shared ReadOnly Property ValorNumerioYColumn() As TableSchema.TableColumn
			Get
				Return Schema.Columns(14)
			End Get
		End Property
		
		''' <summary>
		''' ValorEstensoX is at 15, which is 1 + 2 × 7.
		''' </summary>
		Public Shared ReadOnly Property ValorEstensoXColumn() As TableSchema.TableColumn
			Get
				Return Schema.Columns(15)
			End Get
		End Property
		
		''' <summary>
		''' ValorEstensoY is at 16.
		''' </summary>
		Public Shared ReadOnly Property ValorEstensoYColumn() As TableSchema.TableColumn
			Get
				Return Schema.Columns(16)
			End Get
		End Property
		
		''' <summary>
		''' AnoEconomicoX is at 17, which is 1 + 2 × 8.
		''' </summary>
		Public Shared ReadOnly Property AnoEconomicoXColumn() As TableSchema.TableColumn
			Get
				Return Schema.Columns(17)
			End Get
		End Property
		
		''' <summary>
		''' AnoEconomicoY is at 18.
		''' </summary>
		Public Shared ReadOnly Property AnoEconomicoYColumn() As TableSchema.TableColumn
			Get
				Return Schema.Columns(18)
			End Get
		End Property
		
		''' <summary>
		''' FuncionarioX is at 19, which is 1 + 2 × 9.
		''' </summary>
		Public Shared ReadOnly Property FuncionarioXColumn() As TableSchema.TableColumn
			Get
				Return Schema.Columns(19)
			End Get
		End Property
		
		''' <summary>
		''' FuncionarioY is at 20.
		''' </summary>
		Public Shared ReadOnly Property FuncionarioYColumn() As TableSchema.TableColumn
			Get
				Return Schema.Columns(20)
			End Get
		End Property
		
		''' <summary>
		''' CofreX is at 21, which is 1 + 2 × 10.
		''' </summary>
		Public Shared ReadOnly Property CofreXColumn() As TableSchema.TableColumn
			Get
				Return Schema.Columns(21)
			End Get
		End Property
		
		''' <summary>
		''' CofreY is at 22.
		''' </summary>
		Public Shared ReadOnly Property CofreYColumn() As TableSchema.TableColumn
			Get
				Return Schema.Columns(22)
			End Get
		End Property
		
		''' <summary>
		''' ConselhoX is at 23, which is 1 + 2 × 11.
		''' </summary>
		Public Shared ReadOnly Property ConselhoXColumn() As TableSchema.TableColumn
			Get
				Return Schema.Columns(23)
			End Get
		End Property
		
		''' <summary>
		''' ConselhoY is at 24.
		''' </summary>
		Public Shared ReadOnly Property ConselhoYColumn() As TableSchema.TableColumn
			Get
				Return Schema.Columns(24)
			End Get
		End Property
		
		''' <summary>
		''' TesourariaX is at 25, which is 1 + 2 × 12.
		''' </summary>
		Public Shared ReadOnly Property TesourariaXColumn() As TableSchema.TableColumn
			Get
				Return Schema.Columns(25)
			End Get
		End Property
		
		''' <summary>
		''' TesourariaY is at 26.
		''' </summary>
		Public Shared ReadOnly Property TesourariaYColumn() As TableSchema.TableColumn
			Get
				Return Schema.Columns(26)
			End Get
		End Property
		
		''' <summary>
		''' AnoX is at 27, which is 1 + 2 × 13.
		''' </summary>
		Public Shared ReadOnly Property AnoXColumn() As TableSchema.TableColumn
			Get
				Return Schema.Columns(27)
			End Get
		End Property
		
		''' <summary>
		''' AnoY is at 28.
		''' </summary>
		Public Shared ReadOnly Property AnoYColumn() As TableSchema.TableColumn
			Get
				Return Schema.Columns(28)
			End Get
		End Property
		
		''' <summary>
		''' MesX is at 29, which is 1 + 2 × 14.
		''' </summary>
		Public Shared ReadOnly Property MesXColumn() As TableSchema.TableColumn
			Get
				Return Schema.Columns(29)
			End Get
		End Property
		
		''' <summary>
		''' MesY is at 30.
		''' </summary>
		Public Shared ReadOnly Property MesYColumn() As TableSchema.TableColumn
			Get
				Return Schema.Columns(30)
			End Get
		End Property
		
		''' <summary>
		''' DiaX is at 31, which is 1 + 2 × 15.
		''' </summary>
		Public Shared ReadOnly Property DiaXColumn() As TableSchema.TableColumn
			Get
				Return Schema.Columns(31)
			End Get
		End Property
		
		Public Shared ReadOnly Property DiaYColumn() As TableSchema.TableColumn
			Get
				' Last coordinate, at 32. Col1 follows at 33.
				Return Schema.Columns(32)
			End Get
		End Property
		
		Public Shared ReadOnly Property Col1Column() As TableSchema.TableColumn
			Get
				' Col1 is at 33, so ColN is at 32 + N. Example: Col7 is at 39.
				Return Schema.Columns(33)
			End Get
		End Property
		
		''' <summary>
		''' Col2 is at 34, which is 32 + 2.
		''' </summary>
		Public Shared ReadOnly Property Col2Column() As TableSchema.TableColumn
			Get
				Return Schema.Columns(34)
			End Get
		End Property
		
		''' <summary>
		''' Col3 is at 35, which is 32 + 3.
		''' </summary>
		Public Shared ReadOnly Property Col3Column() As TableSchema.TableColumn
			Get
				Return Schema.Columns(35)
			End Get
		End Property
		
		''' <summary>
		''' Col4 is at 36, which is 32 + 4.
		''' </summary>
		Public Shared ReadOnly Property Col4Column() As TableSchema.TableColumn
			Get
				Return Schema.Columns(36)
			End Get
		End Property
		
		''' <summary>
		''' Col5 is at 37, which is 32 + 5.
		''' </summary>
		Public Shared ReadOnly Property Col5Column() As TableSchema.TableColumn
			Get
				Return Schema.Columns(37)
			End Get
		End Property
		
		''' <summary>
		''' Col6 is at 38, which is 32 + 6.
		''' </summary>
		Public Shared ReadOnly Property Col6Column() As TableSchema.TableColumn
			Get
				Return Schema.Columns(38)
			End Get
		End Property
		
		''' <summary>
		''' Col7 is at 39, which is 32 + 7, the last Col.
		''' </summary>
		Public Shared ReadOnly Property Col7Column() As TableSchema.TableColumn
			Get
				Return Schema.Columns(39)
			End Get
		End Property
		
		Public Shared ReadOnly Property Row1Column() As TableSchema.TableColumn
			Get
				' Row1 is at 40, so RowN is at 39 + N. Example: Row15 is at 54.
				Return Schema.Columns(40)
			End Get
		End Property
		
		''' <summary>
		''' Row2 is at 41, which is 39 + 2.
		''' </summary>
		Public Shared ReadOnly Property Row2Column() As TableSchema.TableColumn
			Get
				Return Schema.Columns(41)
			End Get
		End Property
		
		''' <summary>
		''' Row3 is at 42, which is 39 + 3.
		''' </summary>
		Public Shared ReadOnly Property Row3Column() As TableSchema.TableColumn
			Get
				Return Schema.Columns(42)
			End Get
		End Property
		
		''' <summary>
		''' Row4 is at 43, which is 39 + 4.
		''' </summary>
		Public Shared ReadOnly Property Row4Column() As TableSchema.TableColumn
			Get
				Return Schema.Columns(43)
			End Get
		End Property
		
		''' <summary>
		''' Row5 is at 44, which is 39 + 5.
		''' </summary>
		Public Shared ReadOnly Property Row5Column() As TableSchema.TableColumn
			Get
				Return Schema.Columns(44)
			End Get
		End Property
		
		''' <summary>
		''' Row6 is at 45, which is 39 + 6.
		''' </summary>
		Public Shared ReadOnly Property Row6Column() As TableSchema.TableColumn
			Get
				Return Schema.Columns(45)
			End Get
		End Property
		
		''' <summary>
		''' Row7 is at 46, which is 39 + 7.
		''' </summary>
		Public Shared ReadOnly Property Row7Column() As TableSchema.TableColumn
			Get
				Return Schema.Columns(46)
			End Get
		End Property
		
		''' <summary>
		''' Row8 is at 47, which is 39 + 8.
		''' </summary>
		Public Shared ReadOnly Property Row8Column() As TableSchema.TableColumn
			Get
				Return Schema.Columns(47)
			End Get
		End Property
		
		''' <summary>
		''' Row9 is at 48, which is 39 + 9.
		''' </summary>
		Public Shared ReadOnly Property Row9Column() As TableSchema.TableColumn
			Get
				Return Schema.Columns(48)
			End Get
		End Property
		
		''' <summary>
		''' Row10 is at 49, which is 39 + 10.
		''' </summary>
		Public Shared ReadOnly Property Row10Column() As TableSchema.TableColumn
			Get
				Return Schema.Columns(49)
			End Get
		End Property
		
		''' <summary>
		''' Row11 is at 50, which is 39 + 11.
		''' </summary>
		Public Shared ReadOnly Property Row11Column() As TableSchema.TableColumn
			Get
				Return Schema.Columns(50)
			End Get
		End Property
		
		''' <summary>
		''' Row12 is at 51, which is 39 + 12.
		''' </summary>
		Public Shared ReadOnly Property Row12Column() As TableSchema.TableColumn
			Get
				Return Schema.Columns(51)
			End Get
		End Property
		
		''' <summary>
		''' Row13 is at 52, which is 39 + 13.
		''' </summary>
		Public Shared ReadOnly Property Row13Column() As TableSchema.TableColumn
			Get
				Return Schema.Columns(52)
			End Get
		End Property
		
		''' <summary>
		''' Row14 is at 53, which is 39 + 14.
		''' </summary>
		Public Shared ReadOnly Property Row14Column() As TableSchema.TableColumn
			Get
				Return Schema.Columns(53)
			End Get
		End Property
		
		''' <summary>
		''' Row15 is at 54, which is 39 + 15, directly before the audit columns.
		''' </summary>
		Public Shared ReadOnly Property Row15Column() As TableSchema.TableColumn
			Get
				Return Schema.Columns(54)
			End Get
		End Property
		
		Public Shared ReadOnly Property CreatedOnColumn() As TableSchema.TableColumn
			Get
				' The first audit column is at 55, directly after Row15.
				Return Schema.Columns(55)
			End Get
		End Property
		
		''' <summary>
		''' CreatedBy is at 56, the AnsiString column with length 50.
		''' </summary>
		Public Shared ReadOnly Property CreatedByColumn() As TableSchema.TableColumn
			Get
				Return Schema.Columns(56)
			End Get
		End Property
		
		''' <summary>
		''' ModifiedOn is at 57, the second DateTime column.
		''' </summary>
		Public Shared ReadOnly Property ModifiedOnColumn() As TableSchema.TableColumn
			Get
				Return Schema.Columns(57)
			End Get
		End Property
		
		Public Shared ReadOnly Property ModifiedByColumn() As TableSchema.TableColumn
			Get
				' The last column is at 58. A new column added after ModifiedBy in GetTableSchema
				' would take index 59 and leave these indexes unchanged. A column added anywhere
				' earlier shifts them.
				Return Schema.Columns(58)
			End Get
		End Property
		
		#End Region
		
		#Region "Property Picker Columns"
		''' <summary>
		''' Columns as Public String properties.
		''' </summary>
		Public Structure Columns
			''' <summary>
			''' Every other member of this Structure is Shared, and Visual Basic requires a
			''' Structure to declare at least one instance field or event.
			''' </summary>
			Public x As Integer
			''' <summary>
			''' These strings are the keys that GetColumnValue and SetColumnValue use in every
			''' property above. Each one must equal the ColumnName set in GetTableSchema exactly,
			''' including case and underscores.
			''' </summary>
			Public Shared PK_ConfigImpressaoReceitaEstado As String = "PK_ConfigImpressaoReceitaEstado"
			''' <summary>
			''' This is the key for GeneroX and GeneroXHasValue, and it equals the ColumnName
			''' registered at index 1.
			''' </summary>
			Public Shared GeneroX As String = "GeneroX"
			''' <summary>
			''' GeneroY key, index 2.
			''' </summary>
			Public Shared GeneroY As String = "GeneroY"
			''' <summary>
			''' MinisterioX key, index 3.
			''' </summary>
			Public Shared MinisterioX As String = "MinisterioX"
			''' <summary>
			''' MinisterioY key, index 4.
			''' </summary>
			Public Shared MinisterioY As String = "MinisterioY"
			''' <summary>
			''' The underscore is part of the column name and must stay in both places.
			''' </summary>
			Public Shared A_X As String = "A_X"
			''' <summary>
			''' A_Y key, index 6.
			''' </summary>
			Public Shared A_Y As String = "A_Y"
			''' <summary>
			''' B_X key, index 7.
			''' </summary>
			Public Shared B_X As String = "B_X"
			''' <summary>
			''' B_Y key, index 8.
			''' </summary>
			Public Shared B_Y As String = "B_Y"
			''' <summary>
			''' D_X key, index 9.
			''' </summary>
			Public Shared D_X As String = "D_X"
			''' <summary>
			''' D_Y key, index 10.
			''' </summary>
			Public Shared D_Y As String = "D_Y"
			''' <summary>
			''' NumerioGuiaX key, index 11. The text must stay identical to the ColumnName in
			''' GetTableSchema.
			''' </summary>
			Public Shared NumerioGuiaX As String = "NumerioGuiaX"
			''' <summary>
			''' NumerioGuiaY key, index 12.
			''' </summary>
			Public Shared NumerioGuiaY As String = "NumerioGuiaY"
			''' <summary>
			''' ValorNumerioX key, index 13.
			''' </summary>
			Public Shared ValorNumerioX As String = "ValorNumerioX"
			''' <summary>
			''' ValorNumerioY key, index 14.
			''' </summary>
			Public Shared ValorNumerioY As String = "ValorNumerioY"
			''' <summary>
			''' ValorEstensoX key, index 15.
			''' </summary>
			Public Shared ValorEstensoX As String = "ValorEstensoX"
			''' <summary>
			''' ValorEstensoY key, index 16.
			''' </summary>
			Public Shared ValorEstensoY As String = "ValorEstensoY"
			''' <summary>
			''' AnoEconomicoX key, index 17, distinct from the AnoX key below.
			''' </summary>
			Public Shared AnoEconomicoX As String = "AnoEconomicoX"
			''' <summary>
			''' AnoEconomicoY key, index 18.
			''' </summary>
			Public Shared AnoEconomicoY As String = "AnoEconomicoY"
			''' <summary>
			''' FuncionarioX key, index 19.
			''' </summary>
			Public Shared FuncionarioX As String = "FuncionarioX"
			''' <summary>
			''' FuncionarioY key, index 20.
			''' </summary>
			Public Shared FuncionarioY As String = "FuncionarioY"
			''' <summary>
			''' CofreX key, index 21.
			''' </summary>
			Public Shared CofreX As String = "CofreX"
			''' <summary>
			''' CofreY key, index 22.
			''' </summary>
			Public Shared CofreY As String = "CofreY"
			''' <summary>
			''' ConselhoX key, index 23.
			''' </summary>
			Public Shared ConselhoX As String = "ConselhoX"
			''' <summary>
			''' ConselhoY key, index 24.
			''' </summary>
			Public Shared ConselhoY As String = "ConselhoY"
			''' <summary>
			''' TesourariaX key, index 25.
			''' </summary>
			Public Shared TesourariaX As String = "TesourariaX"
			''' <summary>
			''' TesourariaY key, index 26.
			''' </summary>
			Public Shared TesourariaY As String = "TesourariaY"
			''' <summary>
			''' AnoX key, index 27. It can also be passed as columnName to the column-and-value
			''' constructor.
			''' </summary>
			Public Shared AnoX As String = "AnoX"
			''' <summary>
			''' AnoY key, index 28.
			''' </summary>
			Public Shared AnoY As String = "AnoY"
			''' <summary>
			''' MesX key, index 29.
			''' </summary>
			Public Shared MesX As String = "MesX"
			''' <summary>
			''' MesY key, index 30.
			''' </summary>
			Public Shared MesY As String = "MesY"
			''' <summary>
			''' DiaX key, index 31.
			''' </summary>
			Public Shared DiaX As String = "DiaX"
			''' <summary>
			''' DiaY key, index 32, the last coordinate key.
			''' </summary>
			Public Shared DiaY As String = "DiaY"
			''' <summary>
			''' Col and Row keys follow the same rule. A renamed key here without the matching
			''' ColumnName change would break the property that uses it.
			''' </summary>
			Public Shared Col1 As String = "Col1"
			''' <summary>
			''' Col2 key, index 34.
			''' </summary>
			Public Shared Col2 As String = "Col2"
			''' <summary>
			''' Col3 key, index 35.
			''' </summary>
			Public Shared Col3 As String = "Col3"
			''' <summary>
			''' Col4 key, index 36.
			''' </summary>
			Public Shared Col4 As String = "Col4"
			''' <summary>
			''' Col5 key, index 37.
			''' </summary>
			Public Shared Col5 As String = "Col5"
			''' <summary>
			''' Col6 key, index 38.
			''' </summary>
			Public Shared Col6 As String = "Col6"
			''' <summary>
			''' Col7 key, index 39.
			''' </summary>
			Public Shared Col7 As String = "Col7"
			''' <summary>
			''' Row1 key, index 40.
			''' </summary>
			Public Shared Row1 As String = "Row1"
			''' <summary>
			''' Row2 key, index 41.
			''' </summary>
			Public Shared Row2 As String = "Row2"
			''' <summary>
			''' Row3 key, index 42.
			''' </summary>
			Public Shared Row3 As String = "Row3"
			''' <summary>
			''' Row4 key, index 43.
			''' </summary>
			Public Shared Row4 As String = "Row4"
			''' <summary>
			''' Row5 key, index 44.
			''' </summary>
			Public Shared Row5 As String = "Row5"
			''' <summary>
			''' Row6 key, index 45.
			''' </summary>
			Public Shared Row6 As String = "Row6"
			''' <summary>
			''' Row7 key, index 46.
			''' </summary>
			Public Shared Row7 As String = "Row7"
			''' <summary>
			''' Row8 key, index 47.
			''' </summary>
			Public Shared Row8 As String = "Row8"
			''' <summary>
			''' Row9 key, index 48.
			''' </summary>
			Public Shared Row9 As String = "Row9"
			''' <summary>
			''' Row10 key, index 49.
			''' </summary>
			Public Shared Row10 As String = "Row10"
			''' <summary>
			''' Row11 key, index 50.
			''' </summary>
			Public Shared Row11 As String = "Row11"
			''' <summary>
			''' Row12 key, index 51.
			''' </summary>
			Public Shared Row12 As String = "Row12"
			''' <summary>
			''' Row13 key, index 52.
			''' </summary>
			Public Shared Row13 As String = "Row13"
			''' <summary>
			''' Row14 key, index 53.
			''' </summary>
			Public Shared Row14 As String = "Row14"
			''' <summary>
			''' Row15 key, index 54, the last grid key.
			''' </summary>
			Public Shared Row15 As String = "Row15"
			''' <summary>
			''' Audit column keys. CreatedOn and ModifiedOn back the Date properties and their
			''' fallback date. CreatedBy and ModifiedBy back the String properties.
			''' </summary>
			Public Shared CreatedOn As String = "CreatedOn"
			''' <summary>
			''' CreatedBy key, index 56. It is read by the String property, which returns Nothing
			''' for null.
			''' </summary>
			Public Shared CreatedBy As String = "CreatedBy"
			''' <summary>
			''' ModifiedOn key, index 57. It is used by ModifiedOn and ModifiedOnHasValue.
			''' </summary>
			Public Shared ModifiedOn As String = "ModifiedOn"
			''' <summary>
			''' ModifiedBy key, index 58, the last key, matching the last Columns.Add in
			''' GetTableSchema.
			''' </summary>
			Public Shared ModifiedBy As String = "ModifiedBy"
		End Structure
		
		#End Region
	End Class
End Namespace
