' Maps the dbo.D_Analitica table of the SubSonicProviderContabilidade data provider onto a
' SubSonic ActiveRecord, with one instance per row. GetTableSchema builds a single shared table
' schema, stores it in BaseSchema and registers it with the provider. The constructors, the Schema
' property and CreateQuery all go through that schema, so it must exist before any load, query or
' column lookup. Typed properties read and write row values by the names in the Columns structure,
' and nullable value columns get companion HasValue properties that expose NULL. Shared Insert and
' Update helpers fill a fresh instance from parameters and save it under the current identity
' name, while the ...Column properties return schema columns by position.
Imports System.ComponentModel
Imports System.Data.SqlClient
Imports System.Web
Imports System.Xml.Serialization
Imports SubSonic
Imports SubSonic.Utilities

Namespace DALContab
	''' <summary>
	''' This is an ActiveRecord class which wraps the D_Analitica table.
	''' </summary>
	<Serializable> _
	Public Class D_Analitica
        Inherits ActiveRecord(Of D_Analitica)
		
		#Region " .ctors and Default Settings "
		
		''' <summary>
		''' Builds a blank row in a fixed order: the schema first, then SetDefaults, then MarkNew,
		''' which flags the record as new for the next Save.
		''' </summary>
		Public Sub New()
			SetSQLProps()
			InitSetDefaults()
			MarkNew()
		End Sub
		
		''' <summary>
		''' When useDatabaseDefaults is True, the initial values come from ForceDefaults. When it is
		''' False, neither ForceDefaults nor SetDefaults runs, unlike the parameterless constructor,
		''' so the row starts with no defaults applied before MarkNew.
		''' </summary>
		Public Sub New(useDatabaseDefaults As Boolean)
			SetSQLProps()
			If useDatabaseDefaults Then
				ForceDefaults()
			End If
			MarkNew()
		End Sub
        
		''' <summary>
		''' Only a wrapper around SetDefaults. Every caller runs it after SetSQLProps, so the shared
		''' schema is already built when defaults are applied.
		''' </summary>
		Private Sub InitSetDefaults()
			SetDefaults()
		End Sub
		
		''' <summary>
		''' Unlike the first two constructors, this one never calls MarkNew. The row's state comes
		''' from LoadByKey, and PK_Analitica is the only column the schema marks IsPrimaryKey.
		''' </summary>
		Public Sub New(keyID As Object)
			SetSQLProps()
			InitSetDefaults()
			LoadByKey(keyID)
		End Sub
		
		''' <summary>
		''' Loads by any one column. columnName is expected to be one of the strings in Columns,
		''' e.g. New D_Analitica(Columns.NumeroLancamento, 42) looks the row up by that column
		''' instead of by the key.
		''' </summary>
		Public Sub New(columnName As String, columnValue As Object)
			SetSQLProps()
			InitSetDefaults()
			LoadByParam(columnName,columnValue)
		End Sub
		
		''' <summary>
		''' Protected and Shared so derived or static code can force schema setup. It only delegates
		''' to GetTableSchema, whose initialization guard makes repeated calls do nothing after the
		''' first build.
		''' </summary>
		Protected Shared Sub SetSQLProps()
			GetTableSchema()
		End Sub
		
		#End Region
		
		#Region " Schema and Query Accessor "
		
		''' <summary>
		''' Lazy accessor. The first caller that finds BaseSchema empty triggers the build, so
		''' shared members such as CreateQuery and the ...Column properties work without first
		''' constructing an instance.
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
		''' Builds the schema only while the inherited IsSchemaInitialized flag is false. The order
		''' of the Columns.Add calls below matters, because the ...Column properties fetch columns
		''' by index, from 0 for PK_Analitica to 29 for Fk_BalancoExistencias.
		''' </summary>
		Private Shared Sub GetTableSchema()
		    If Not IsSchemaInitialized Then
		        'Schema declaration
		        Dim schemaTable As New TableSchema.Table("D_Analitica", TableType.Table, DataService.GetInstance("SubSonicProviderContabilidade"))
		        schemaTable.Columns = New TableSchema.TableColumnCollection()
		        schemaTable.SchemaName = "dbo"
		        'columns
		        
			Dim colvarPK_Analitica As New TableSchema.TableColumn(schemaTable)
			' Index 0. AutoIncrement together with IsPrimaryKey means the database assigns this
			' value on insert, which is why Insert never sets PK_Analitica while Update must.
			colvarPK_Analitica.ColumnName = "PK_Analitica"
			colvarPK_Analitica.DataType = DbType.Int32
			colvarPK_Analitica.MaxLength = 0
			colvarPK_Analitica.AutoIncrement = True
			colvarPK_Analitica.IsNullable = False
			colvarPK_Analitica.IsPrimaryKey = True
			colvarPK_Analitica.IsForeignKey = False
			colvarPK_Analitica.IsReadOnly = False
			
				schemaTable.Columns.Add(colvarPK_Analitica)
				
			' Index 1. The name looks like a foreign key, but IsForeignKey is False here and on
			' every other FK_ or Fk_ column, so the schema holds no relation metadata for any of
			' them.
			Dim colvarFK_LancamentoPOC As New TableSchema.TableColumn(schemaTable)
			colvarFK_LancamentoPOC.ColumnName = "FK_LancamentoPOC"
			colvarFK_LancamentoPOC.DataType = DbType.Int32
			colvarFK_LancamentoPOC.MaxLength = 0
			colvarFK_LancamentoPOC.AutoIncrement = False
			colvarFK_LancamentoPOC.IsNullable = True
			colvarFK_LancamentoPOC.IsPrimaryKey = False
			colvarFK_LancamentoPOC.IsForeignKey = False
			colvarFK_LancamentoPOC.IsReadOnly = False
			
				schemaTable.Columns.Add(colvarFK_LancamentoPOC)
				
			' Index 2 and the only Double column. The Valor property and the Insert and Update
			' parameters all use Double to match.
			Dim colvarValor As New TableSchema.TableColumn(schemaTable)
			colvarValor.ColumnName = "Valor"
			colvarValor.DataType = DbType.Double
			colvarValor.MaxLength = 0
			colvarValor.AutoIncrement = False
			colvarValor.IsNullable = True
			colvarValor.IsPrimaryKey = False
			colvarValor.IsForeignKey = False
			colvarValor.IsReadOnly = False
			
				schemaTable.Columns.Add(colvarValor)
				
			' Index 3. AnsiString maps to non-Unicode text, and MaxLength 50 is the width the
			' schema advertises for this column.
			Dim colvarCodigoEscola As New TableSchema.TableColumn(schemaTable)
			colvarCodigoEscola.ColumnName = "CodigoEscola"
			colvarCodigoEscola.DataType = DbType.AnsiString
			colvarCodigoEscola.MaxLength = 50
			colvarCodigoEscola.AutoIncrement = False
			colvarCodigoEscola.IsNullable = True
			colvarCodigoEscola.IsPrimaryKey = False
			colvarCodigoEscola.IsForeignKey = False
			colvarCodigoEscola.IsReadOnly = False
			
				schemaTable.Columns.Add(colvarCodigoEscola)
				
			' Index 4, another 50-character AnsiString.
			Dim colvarContaRefletida As New TableSchema.TableColumn(schemaTable)
			colvarContaRefletida.ColumnName = "ContaRefletida"
			colvarContaRefletida.DataType = DbType.AnsiString
			colvarContaRefletida.MaxLength = 50
			colvarContaRefletida.AutoIncrement = False
			colvarContaRefletida.IsNullable = True
			colvarContaRefletida.IsPrimaryKey = False
			colvarContaRefletida.IsForeignKey = False
			colvarContaRefletida.IsReadOnly = False
			
				schemaTable.Columns.Add(colvarContaRefletida)
				
			' Index 5. This is the first nullable Int32 column, and like the other nullable value
			' columns its property below is paired with a HasValue flag.
			Dim colvarNumAlunos As New TableSchema.TableColumn(schemaTable)
			colvarNumAlunos.ColumnName = "NumAlunos"
			colvarNumAlunos.DataType = DbType.Int32
			colvarNumAlunos.MaxLength = 0
			colvarNumAlunos.AutoIncrement = False
			colvarNumAlunos.IsNullable = True
			colvarNumAlunos.IsPrimaryKey = False
			colvarNumAlunos.IsForeignKey = False
			colvarNumAlunos.IsReadOnly = False
			
				schemaTable.Columns.Add(colvarNumAlunos)
				
			' Index 6, nullable Int32.
			Dim colvarNumeroLancamento As New TableSchema.TableColumn(schemaTable)
			colvarNumeroLancamento.ColumnName = "NumeroLancamento"
			colvarNumeroLancamento.DataType = DbType.Int32
			colvarNumeroLancamento.MaxLength = 0
			colvarNumeroLancamento.AutoIncrement = False
			colvarNumeroLancamento.IsNullable = True
			colvarNumeroLancamento.IsPrimaryKey = False
			colvarNumeroLancamento.IsForeignKey = False
			colvarNumeroLancamento.IsReadOnly = False
			
				schemaTable.Columns.Add(colvarNumeroLancamento)
				
			' Index 7, nullable Int32.
			Dim colvarAno As New TableSchema.TableColumn(schemaTable)
			colvarAno.ColumnName = "Ano"
			colvarAno.DataType = DbType.Int32
			colvarAno.MaxLength = 0
			colvarAno.AutoIncrement = False
			colvarAno.IsNullable = True
			colvarAno.IsPrimaryKey = False
			colvarAno.IsForeignKey = False
			colvarAno.IsReadOnly = False
			
				schemaTable.Columns.Add(colvarAno)
				
			' The five CodNivel columns take indexes 8 to 12 in numeric order, each an AnsiString
			' of length 50.
			Dim colvarCodNivel1 As New TableSchema.TableColumn(schemaTable)
			colvarCodNivel1.ColumnName = "CodNivel1"
			colvarCodNivel1.DataType = DbType.AnsiString
			colvarCodNivel1.MaxLength = 50
			colvarCodNivel1.AutoIncrement = False
			colvarCodNivel1.IsNullable = True
			colvarCodNivel1.IsPrimaryKey = False
			colvarCodNivel1.IsForeignKey = False
			colvarCodNivel1.IsReadOnly = False
			
				schemaTable.Columns.Add(colvarCodNivel1)
				
			Dim colvarCodNivel2 As New TableSchema.TableColumn(schemaTable)
			colvarCodNivel2.ColumnName = "CodNivel2"
			colvarCodNivel2.DataType = DbType.AnsiString
			colvarCodNivel2.MaxLength = 50
			colvarCodNivel2.AutoIncrement = False
			colvarCodNivel2.IsNullable = True
			colvarCodNivel2.IsPrimaryKey = False
			colvarCodNivel2.IsForeignKey = False
			colvarCodNivel2.IsReadOnly = False
			
				schemaTable.Columns.Add(colvarCodNivel2)
				
			Dim colvarCodNivel3 As New TableSchema.TableColumn(schemaTable)
			colvarCodNivel3.ColumnName = "CodNivel3"
			colvarCodNivel3.DataType = DbType.AnsiString
			colvarCodNivel3.MaxLength = 50
			colvarCodNivel3.AutoIncrement = False
			colvarCodNivel3.IsNullable = True
			colvarCodNivel3.IsPrimaryKey = False
			colvarCodNivel3.IsForeignKey = False
			colvarCodNivel3.IsReadOnly = False
			
				schemaTable.Columns.Add(colvarCodNivel3)
				
			Dim colvarCodNivel4 As New TableSchema.TableColumn(schemaTable)
			colvarCodNivel4.ColumnName = "CodNivel4"
			colvarCodNivel4.DataType = DbType.AnsiString
			colvarCodNivel4.MaxLength = 50
			colvarCodNivel4.AutoIncrement = False
			colvarCodNivel4.IsNullable = True
			colvarCodNivel4.IsPrimaryKey = False
			colvarCodNivel4.IsForeignKey = False
			colvarCodNivel4.IsReadOnly = False
			
				schemaTable.Columns.Add(colvarCodNivel4)
				
			Dim colvarCodNivel5 As New TableSchema.TableColumn(schemaTable)
			colvarCodNivel5.ColumnName = "CodNivel5"
			colvarCodNivel5.DataType = DbType.AnsiString
			colvarCodNivel5.MaxLength = 50
			colvarCodNivel5.AutoIncrement = False
			colvarCodNivel5.IsNullable = True
			colvarCodNivel5.IsPrimaryKey = False
			colvarCodNivel5.IsForeignKey = False
			colvarCodNivel5.IsReadOnly = False
			
				schemaTable.Columns.Add(colvarCodNivel5)
				
			' The five Nivel columns take indexes 13 to 17. Each allows 255 characters, wider than
			' the matching CodNivel column.
			Dim colvarNivel1 As New TableSchema.TableColumn(schemaTable)
			colvarNivel1.ColumnName = "Nivel1"
			colvarNivel1.DataType = DbType.AnsiString
			colvarNivel1.MaxLength = 255
			colvarNivel1.AutoIncrement = False
			colvarNivel1.IsNullable = True
			colvarNivel1.IsPrimaryKey = False
			colvarNivel1.IsForeignKey = False
			colvarNivel1.IsReadOnly = False
			
				schemaTable.Columns.Add(colvarNivel1)
				
			Dim colvarNivel2 As New TableSchema.TableColumn(schemaTable)
			colvarNivel2.ColumnName = "Nivel2"
			colvarNivel2.DataType = DbType.AnsiString
			colvarNivel2.MaxLength = 255
			colvarNivel2.AutoIncrement = False
			colvarNivel2.IsNullable = True
			colvarNivel2.IsPrimaryKey = False
			colvarNivel2.IsForeignKey = False
			colvarNivel2.IsReadOnly = False
			
				schemaTable.Columns.Add(colvarNivel2)
				
			Dim colvarNivel3 As New TableSchema.TableColumn(schemaTable)
			colvarNivel3.ColumnName = "Nivel3"
			colvarNivel3.DataType = DbType.AnsiString
			colvarNivel3.MaxLength = 255
			colvarNivel3.AutoIncrement = False
			colvarNivel3.IsNullable = True
			colvarNivel3.IsPrimaryKey = False
			colvarNivel3.IsForeignKey = False
			colvarNivel3.IsReadOnly = False
			
				schemaTable.Columns.Add(colvarNivel3)
				
			Dim colvarNivel4 As New TableSchema.TableColumn(schemaTable)
			colvarNivel4.ColumnName = "Nivel4"
			colvarNivel4.DataType = DbType.AnsiString
			colvarNivel4.MaxLength = 255
			colvarNivel4.AutoIncrement = False
			colvarNivel4.IsNullable = True
			colvarNivel4.IsPrimaryKey = False
			colvarNivel4.IsForeignKey = False
			colvarNivel4.IsReadOnly = False
			
				schemaTable.Columns.Add(colvarNivel4)
				
			Dim colvarNivel5 As New TableSchema.TableColumn(schemaTable)
			colvarNivel5.ColumnName = "Nivel5"
			colvarNivel5.DataType = DbType.AnsiString
			colvarNivel5.MaxLength = 255
			colvarNivel5.AutoIncrement = False
			colvarNivel5.IsNullable = True
			colvarNivel5.IsPrimaryKey = False
			colvarNivel5.IsForeignKey = False
			colvarNivel5.IsReadOnly = False
			
				schemaTable.Columns.Add(colvarNivel5)
				
			' Index 18, a 50-character AnsiString.
			Dim colvarTipoEnsino As New TableSchema.TableColumn(schemaTable)
			colvarTipoEnsino.ColumnName = "TipoEnsino"
			colvarTipoEnsino.DataType = DbType.AnsiString
			colvarTipoEnsino.MaxLength = 50
			colvarTipoEnsino.AutoIncrement = False
			colvarTipoEnsino.IsNullable = True
			colvarTipoEnsino.IsPrimaryKey = False
			colvarTipoEnsino.IsForeignKey = False
			colvarTipoEnsino.IsReadOnly = False
			
				schemaTable.Columns.Add(colvarTipoEnsino)
				
			' Index 19, nullable Int32.
			Dim colvarFK_Agrupamento As New TableSchema.TableColumn(schemaTable)
			colvarFK_Agrupamento.ColumnName = "FK_Agrupamento"
			colvarFK_Agrupamento.DataType = DbType.Int32
			colvarFK_Agrupamento.MaxLength = 0
			colvarFK_Agrupamento.AutoIncrement = False
			colvarFK_Agrupamento.IsNullable = True
			colvarFK_Agrupamento.IsPrimaryKey = False
			colvarFK_Agrupamento.IsForeignKey = False
			colvarFK_Agrupamento.IsReadOnly = False
			
				schemaTable.Columns.Add(colvarFK_Agrupamento)
				
			' Index 20. This column is Int32, not text like TipoEnsino before it.
			Dim colvarNivelEnsino As New TableSchema.TableColumn(schemaTable)
			colvarNivelEnsino.ColumnName = "NivelEnsino"
			colvarNivelEnsino.DataType = DbType.Int32
			colvarNivelEnsino.MaxLength = 0
			colvarNivelEnsino.AutoIncrement = False
			colvarNivelEnsino.IsNullable = True
			colvarNivelEnsino.IsPrimaryKey = False
			colvarNivelEnsino.IsForeignKey = False
			colvarNivelEnsino.IsReadOnly = False
			
				schemaTable.Columns.Add(colvarNivelEnsino)
				
			' Index 21. With MaxLength 5, this is the narrowest text column in the table.
			Dim colvarTipoCusto As New TableSchema.TableColumn(schemaTable)
			colvarTipoCusto.ColumnName = "TipoCusto"
			colvarTipoCusto.DataType = DbType.AnsiString
			colvarTipoCusto.MaxLength = 5
			colvarTipoCusto.AutoIncrement = False
			colvarTipoCusto.IsNullable = True
			colvarTipoCusto.IsPrimaryKey = False
			colvarTipoCusto.IsForeignKey = False
			colvarTipoCusto.IsReadOnly = False
			
				schemaTable.Columns.Add(colvarTipoCusto)
				
			' Indexes 22 to 25 hold CreatedOn, CreatedBy, ModifiedOn and ModifiedBy, all nullable.
			' The two DateTime getters substitute a fixed DateTime when the column is NULL.
			Dim colvarCreatedOn As New TableSchema.TableColumn(schemaTable)
			colvarCreatedOn.ColumnName = "CreatedOn"
			colvarCreatedOn.DataType = DbType.DateTime
			colvarCreatedOn.MaxLength = 0
			colvarCreatedOn.AutoIncrement = False
			colvarCreatedOn.IsNullable = True
			colvarCreatedOn.IsPrimaryKey = False
			colvarCreatedOn.IsForeignKey = False
			colvarCreatedOn.IsReadOnly = False
			
				schemaTable.Columns.Add(colvarCreatedOn)
				
			Dim colvarCreatedBy As New TableSchema.TableColumn(schemaTable)
			colvarCreatedBy.ColumnName = "CreatedBy"
			colvarCreatedBy.DataType = DbType.AnsiString
			colvarCreatedBy.MaxLength = 100
			colvarCreatedBy.AutoIncrement = False
			colvarCreatedBy.IsNullable = True
			colvarCreatedBy.IsPrimaryKey = False
			colvarCreatedBy.IsForeignKey = False
			colvarCreatedBy.IsReadOnly = False
			
				schemaTable.Columns.Add(colvarCreatedBy)
				
			Dim colvarModifiedOn As New TableSchema.TableColumn(schemaTable)
			colvarModifiedOn.ColumnName = "ModifiedOn"
			colvarModifiedOn.DataType = DbType.DateTime
			colvarModifiedOn.MaxLength = 0
			colvarModifiedOn.AutoIncrement = False
			colvarModifiedOn.IsNullable = True
			colvarModifiedOn.IsPrimaryKey = False
			colvarModifiedOn.IsForeignKey = False
			colvarModifiedOn.IsReadOnly = False
			
				schemaTable.Columns.Add(colvarModifiedOn)
				
			Dim colvarModifiedBy As New TableSchema.TableColumn(schemaTable)
			colvarModifiedBy.ColumnName = "ModifiedBy"
			colvarModifiedBy.DataType = DbType.AnsiString
			colvarModifiedBy.MaxLength = 100
			colvarModifiedBy.AutoIncrement = False
			colvarModifiedBy.IsNullable = True
			colvarModifiedBy.IsPrimaryKey = False
			colvarModifiedBy.IsForeignKey = False
			colvarModifiedBy.IsReadOnly = False
			
				schemaTable.Columns.Add(colvarModifiedBy)
				
			' Indexes 26 to 29 hold the four Fk_ integers. A new column must be appended after
			' these and given its own index property; inserting it earlier would shift every later
			' index.
			Dim colvarFk_Encargo As New TableSchema.TableColumn(schemaTable)
			colvarFk_Encargo.ColumnName = "Fk_Encargo"
			colvarFk_Encargo.DataType = DbType.Int32
			colvarFk_Encargo.MaxLength = 0
			colvarFk_Encargo.AutoIncrement = False
			colvarFk_Encargo.IsNullable = True
			colvarFk_Encargo.IsPrimaryKey = False
			colvarFk_Encargo.IsForeignKey = False
			colvarFk_Encargo.IsReadOnly = False
			
				schemaTable.Columns.Add(colvarFk_Encargo)
				
			Dim colvarFk_EncargoSASE As New TableSchema.TableColumn(schemaTable)
			colvarFk_EncargoSASE.ColumnName = "Fk_EncargoSASE"
			colvarFk_EncargoSASE.DataType = DbType.Int32
			colvarFk_EncargoSASE.MaxLength = 0
			colvarFk_EncargoSASE.AutoIncrement = False
			colvarFk_EncargoSASE.IsNullable = True
			colvarFk_EncargoSASE.IsPrimaryKey = False
			colvarFk_EncargoSASE.IsForeignKey = False
			colvarFk_EncargoSASE.IsReadOnly = False
			
				schemaTable.Columns.Add(colvarFk_EncargoSASE)
				
			Dim colvarFk_BalancoSASE As New TableSchema.TableColumn(schemaTable)
			colvarFk_BalancoSASE.ColumnName = "Fk_BalancoSASE"
			colvarFk_BalancoSASE.DataType = DbType.Int32
			colvarFk_BalancoSASE.MaxLength = 0
			colvarFk_BalancoSASE.AutoIncrement = False
			colvarFk_BalancoSASE.IsNullable = True
			colvarFk_BalancoSASE.IsPrimaryKey = False
			colvarFk_BalancoSASE.IsForeignKey = False
			colvarFk_BalancoSASE.IsReadOnly = False
			
				schemaTable.Columns.Add(colvarFk_BalancoSASE)
				
			Dim colvarFk_BalancoExistencias As New TableSchema.TableColumn(schemaTable)
			colvarFk_BalancoExistencias.ColumnName = "Fk_BalancoExistencias"
			colvarFk_BalancoExistencias.DataType = DbType.Int32
			colvarFk_BalancoExistencias.MaxLength = 0
			colvarFk_BalancoExistencias.AutoIncrement = False
			colvarFk_BalancoExistencias.IsNullable = True
			colvarFk_BalancoExistencias.IsPrimaryKey = False
			colvarFk_BalancoExistencias.IsForeignKey = False
			colvarFk_BalancoExistencias.IsReadOnly = False
			
				schemaTable.Columns.Add(colvarFk_BalancoExistencias)
				
				' Assigned only after all 30 columns are in place, so BaseSchema is never set to a
				' partial column list.
				BaseSchema = schemaTable
				'add this schema to the provider
				'so we can query it later
				DataService.Providers("SubSonicProviderContabilidade").AddSchema("D_Analitica",schemaTable)
			End If
		End Sub
		
		''' <summary>
		''' Entry point for ad hoc queries over this table. Reading Schema first guarantees that the
		''' table schema is built and registered before the Query is created.
		''' </summary>
		Public Shared Function CreateQuery() As Query
			Return New Query(Schema)
		End Function
		
		#End Region
		
		#Region "Props"
		  
		''' <summary>
		''' The key is declared non-nullable, so it is read directly as Integer and, unlike the
		''' nullable integer columns, has no HasValue companion.
		''' </summary>
		<XmlAttribute("PK_Analitica")> _
		Public Property PK_Analitica As Integer 
			Get
				Return GetColumnValue(Of Integer)(Columns.PK_Analitica)
			End Get
			Set
				SetColumnValue(Columns.PK_Analitica, Value)
			End Set
		End Property
		  
		''' <summary>
		''' Nullable in the table but exposed as Integer. A NULL is returned as Nothing, which VB
		''' converts to 0, so this getter cannot tell NULL from 0; FK_LancamentoPOCHasValue is the
		''' way to check.
		''' </summary>
		<XmlAttribute("FK_LancamentoPOC")> _
		Public Property FK_LancamentoPOC As Integer 
			Get
				Dim varFK_LancamentoPOC As Integer? =	GetColumnValue(Of Integer?)(Columns.FK_LancamentoPOC)
				If Not varFK_LancamentoPOC.HasValue Then
					Return nothing
				Else
					Return varFK_LancamentoPOC.Value		
				End If
			End Get
			Set
				SetColumnValue(Columns.FK_LancamentoPOC, Value)
			End Set
		End Property
		  
		''' <summary>
		''' XmlIgnore keeps this flag out of serialized XML. The getter tests the underlying
		''' Integer? directly. Setting False writes Nothing to make the column NULL, and setting
		''' True writes 0 only when the column is currently NULL. For example, NULL then True gives
		''' 0, while 7 then True stays 7.
		''' </summary>
		<XmlIgnore()> _	
		Public Property FK_LancamentoPOCHasValue() As Boolean
			Get
				If GetColumnValue(Of Integer?)( Columns.FK_LancamentoPOC ).HasValue Then
					Return True
				Else
					Return False
				End If
			End Get
			Set
				Dim varFK_LancamentoPOC as Integer? = GetColumnValue(Of Integer?)(Columns.FK_LancamentoPOC)
				If value = False Then
					SetColumnValue(Columns.FK_LancamentoPOC, Nothing)
				ElseIf value AND NOT varFK_LancamentoPOC.HasValue Then
					SetColumnValue(Columns.FK_LancamentoPOC, 0)
				End If
			End Set
		End Property
		  
		''' <summary>
		''' Same pattern as the integer columns, but with Double: a NULL Valor reads as 0.0, so only
		''' ValorHasValue shows that an amount is missing.
		''' </summary>
		<XmlAttribute("Valor")> _
		Public Property Valor As Double 
			Get
				Dim varValor As Double? =	GetColumnValue(Of Double?)(Columns.Valor)
				If Not varValor.HasValue Then
					Return nothing
				Else
					Return varValor.Value		
				End If
			End Get
			Set
				SetColumnValue(Columns.Valor, Value)
			End Set
		End Property
		  
		''' <summary>
		''' Setting False clears Valor to NULL whatever it held. Setting True stores 0 only if Valor
		''' was NULL, so an existing amount such as 12.5 is left as it is.
		''' </summary>
		<XmlIgnore()> _	
		Public Property ValorHasValue() As Boolean
			Get
				If GetColumnValue(Of Double?)( Columns.Valor ).HasValue Then
					Return True
				Else
					Return False
				End If
			End Get
			Set
				Dim varValor as Double? = GetColumnValue(Of Double?)(Columns.Valor)
				If value = False Then
					SetColumnValue(Columns.Valor, Nothing)
				ElseIf value AND NOT varValor.HasValue Then
					SetColumnValue(Columns.Valor, 0)
				End If
			End Set
		End Property
		  
		''' <summary>
		''' String columns have no HasValue companion because String can already hold Nothing. The
		''' setter passes the value straight to SetColumnValue and does no length check of its own
		''' against the schema's 50.
		''' </summary>
		<XmlAttribute("CodigoEscola")> _
		Public Property CodigoEscola As String 
			Get
				Return GetColumnValue(Of String)(Columns.CodigoEscola)
			End Get
			Set
				SetColumnValue(Columns.CodigoEscola, Value)
			End Set
		End Property
		  
		''' <summary>
		''' Plain pass-through to the ContaRefletida column, with no conversion in either direction.
		''' </summary>
		<XmlAttribute("ContaRefletida")> _
		Public Property ContaRefletida As String 
			Get
				Return GetColumnValue(Of String)(Columns.ContaRefletida)
			End Get
			Set
				SetColumnValue(Columns.ContaRefletida, Value)
			End Set
		End Property
		  
		''' <summary>
		''' A NULL count and a real count of zero both read as 0 here. NumAlunosHasValue tells them
		''' apart.
		''' </summary>
		<XmlAttribute("NumAlunos")> _
		Public Property NumAlunos As Integer 
			Get
				Dim varNumAlunos As Integer? =	GetColumnValue(Of Integer?)(Columns.NumAlunos)
				If Not varNumAlunos.HasValue Then
					Return nothing
				Else
					Return varNumAlunos.Value		
				End If
			End Get
			Set
				SetColumnValue(Columns.NumAlunos, Value)
			End Set
		End Property
		  
		''' <summary>
		''' Same flag logic as the other HasValue properties: False writes NULL, and True turns NULL
		''' into 0 but leaves an existing count untouched.
		''' </summary>
		<XmlIgnore()> _	
		Public Property NumAlunosHasValue() As Boolean
			Get
				If GetColumnValue(Of Integer?)( Columns.NumAlunos ).HasValue Then
					Return True
				Else
					Return False
				End If
			End Get
			Set
				Dim varNumAlunos as Integer? = GetColumnValue(Of Integer?)(Columns.NumAlunos)
				If value = False Then
					SetColumnValue(Columns.NumAlunos, Nothing)
				ElseIf value AND NOT varNumAlunos.HasValue Then
					SetColumnValue(Columns.NumAlunos, 0)
				End If
			End Set
		End Property
		  
		''' <summary>
		''' Follows the nullable-to-0 pattern, so a NULL NumeroLancamento reads as 0.
		''' </summary>
		<XmlAttribute("NumeroLancamento")> _
		Public Property NumeroLancamento As Integer 
			Get
				Dim varNumeroLancamento As Integer? =	GetColumnValue(Of Integer?)(Columns.NumeroLancamento)
				If Not varNumeroLancamento.HasValue Then
					Return nothing
				Else
					Return varNumeroLancamento.Value		
				End If
			End Get
			Set
				SetColumnValue(Columns.NumeroLancamento, Value)
			End Set
		End Property
		  
		''' <summary>
		''' Reading reflects the raw column. Writing True on a NULL stores 0, which the getter then
		''' returns as well.
		''' </summary>
		<XmlIgnore()> _	
		Public Property NumeroLancamentoHasValue() As Boolean
			Get
				If GetColumnValue(Of Integer?)( Columns.NumeroLancamento ).HasValue Then
					Return True
				Else
					Return False
				End If
			End Get
			Set
				Dim varNumeroLancamento as Integer? = GetColumnValue(Of Integer?)(Columns.NumeroLancamento)
				If value = False Then
					SetColumnValue(Columns.NumeroLancamento, Nothing)
				ElseIf value AND NOT varNumeroLancamento.HasValue Then
					SetColumnValue(Columns.NumeroLancamento, 0)
				End If
			End Set
		End Property
		  
		''' <summary>
		''' A NULL Ano reads as 0 rather than as a real year. Code comparing years therefore sees 0
		''' for a missing one unless it checks AnoHasValue.
		''' </summary>
		<XmlAttribute("Ano")> _
		Public Property Ano As Integer 
			Get
				Dim varAno As Integer? =	GetColumnValue(Of Integer?)(Columns.Ano)
				If Not varAno.HasValue Then
					Return nothing
				Else
					Return varAno.Value		
				End If
			End Get
			Set
				SetColumnValue(Columns.Ano, Value)
			End Set
		End Property
		  
		''' <summary>
		''' False writes NULL. True stores 0 only when Ano is NULL, so a stored year is never
		''' replaced by this setter.
		''' </summary>
		<XmlIgnore()> _	
		Public Property AnoHasValue() As Boolean
			Get
				If GetColumnValue(Of Integer?)( Columns.Ano ).HasValue Then
					Return True
				Else
					Return False
				End If
			End Get
			Set
				Dim varAno as Integer? = GetColumnValue(Of Integer?)(Columns.Ano)
				If value = False Then
					SetColumnValue(Columns.Ano, Nothing)
				ElseIf value AND NOT varAno.HasValue Then
					SetColumnValue(Columns.Ano, 0)
				End If
			End Set
		End Property
		  
		''' <summary>
		''' Plain pass-through. The schema lists 50 as the maximum length, but this setter does not
		''' check it.
		''' </summary>
		<XmlAttribute("CodNivel1")> _
		Public Property CodNivel1 As String 
			Get
				Return GetColumnValue(Of String)(Columns.CodNivel1)
			End Get
			Set
				SetColumnValue(Columns.CodNivel1, Value)
			End Set
		End Property
		  
		<XmlAttribute("CodNivel2")> _
		Public Property CodNivel2 As String 
			Get
				Return GetColumnValue(Of String)(Columns.CodNivel2)
			End Get
			Set
				SetColumnValue(Columns.CodNivel2, Value)
			End Set
		End Property
		  
		<XmlAttribute("CodNivel3")> _
		Public Property CodNivel3 As String 
			Get
				Return GetColumnValue(Of String)(Columns.CodNivel3)
			End Get
			Set
				SetColumnValue(Columns.CodNivel3, Value)
			End Set
		End Property
		  
		<XmlAttribute("CodNivel4")> _
		Public Property CodNivel4 As String 
			Get
				Return GetColumnValue(Of String)(Columns.CodNivel4)
			End Get
			Set
				SetColumnValue(Columns.CodNivel4, Value)
			End Set
		End Property
		  
		<XmlAttribute("CodNivel5")> _
		Public Property CodNivel5 As String 
			Get
				Return GetColumnValue(Of String)(Columns.CodNivel5)
			End Get
			Set
				SetColumnValue(Columns.CodNivel5, Value)
			End Set
		End Property
		  
		''' <summary>
		''' Plain pass-through. The schema lists 255 as the maximum length for each of the Nivel
		''' columns.
		''' </summary>
		<XmlAttribute("Nivel1")> _
		Public Property Nivel1 As String 
			Get
				Return GetColumnValue(Of String)(Columns.Nivel1)
			End Get
			Set
				SetColumnValue(Columns.Nivel1, Value)
			End Set
		End Property
		  
		<XmlAttribute("Nivel2")> _
		Public Property Nivel2 As String 
			Get
				Return GetColumnValue(Of String)(Columns.Nivel2)
			End Get
			Set
				SetColumnValue(Columns.Nivel2, Value)
			End Set
		End Property
		  
		<XmlAttribute("Nivel3")> _
		Public Property Nivel3 As String 
			Get
				Return GetColumnValue(Of String)(Columns.Nivel3)
			End Get
			Set
				SetColumnValue(Columns.Nivel3, Value)
			End Set
		End Property
		  
		<XmlAttribute("Nivel4")> _
		Public Property Nivel4 As String 
			Get
				Return GetColumnValue(Of String)(Columns.Nivel4)
			End Get
			Set
				SetColumnValue(Columns.Nivel4, Value)
			End Set
		End Property
		  
		<XmlAttribute("Nivel5")> _
		Public Property Nivel5 As String 
			Get
				Return GetColumnValue(Of String)(Columns.Nivel5)
			End Get
			Set
				SetColumnValue(Columns.Nivel5, Value)
			End Set
		End Property
		  
		''' <summary>
		''' Plain pass-through to the TipoEnsino text column.
		''' </summary>
		<XmlAttribute("TipoEnsino")> _
		Public Property TipoEnsino As String 
			Get
				Return GetColumnValue(Of String)(Columns.TipoEnsino)
			End Get
			Set
				SetColumnValue(Columns.TipoEnsino, Value)
			End Set
		End Property
		  
		''' <summary>
		''' A NULL FK_Agrupamento reads as 0, the same as a stored 0, so FK_AgrupamentoHasValue is
		''' the reliable test.
		''' </summary>
		<XmlAttribute("FK_Agrupamento")> _
		Public Property FK_Agrupamento As Integer 
			Get
				Dim varFK_Agrupamento As Integer? =	GetColumnValue(Of Integer?)(Columns.FK_Agrupamento)
				If Not varFK_Agrupamento.HasValue Then
					Return nothing
				Else
					Return varFK_Agrupamento.Value		
				End If
			End Get
			Set
				SetColumnValue(Columns.FK_Agrupamento, Value)
			End Set
		End Property
		  
		''' <summary>
		''' Setting True on a NULL FK_Agrupamento stores 0. Setting False always clears the column
		''' to NULL.
		''' </summary>
		<XmlIgnore()> _	
		Public Property FK_AgrupamentoHasValue() As Boolean
			Get
				If GetColumnValue(Of Integer?)( Columns.FK_Agrupamento ).HasValue Then
					Return True
				Else
					Return False
				End If
			End Get
			Set
				Dim varFK_Agrupamento as Integer? = GetColumnValue(Of Integer?)(Columns.FK_Agrupamento)
				If value = False Then
					SetColumnValue(Columns.FK_Agrupamento, Nothing)
				ElseIf value AND NOT varFK_Agrupamento.HasValue Then
					SetColumnValue(Columns.FK_Agrupamento, 0)
				End If
			End Set
		End Property
		  
		''' <summary>
		''' Integer column with the usual mapping: NULL reads as 0.
		''' </summary>
		<XmlAttribute("NivelEnsino")> _
		Public Property NivelEnsino As Integer 
			Get
				Dim varNivelEnsino As Integer? =	GetColumnValue(Of Integer?)(Columns.NivelEnsino)
				If Not varNivelEnsino.HasValue Then
					Return nothing
				Else
					Return varNivelEnsino.Value		
				End If
			End Get
			Set
				SetColumnValue(Columns.NivelEnsino, Value)
			End Set
		End Property
		  
		''' <summary>
		''' Same flag behaviour as the other integer HasValue properties.
		''' </summary>
		<XmlIgnore()> _	
		Public Property NivelEnsinoHasValue() As Boolean
			Get
				If GetColumnValue(Of Integer?)( Columns.NivelEnsino ).HasValue Then
					Return True
				Else
					Return False
				End If
			End Get
			Set
				Dim varNivelEnsino as Integer? = GetColumnValue(Of Integer?)(Columns.NivelEnsino)
				If value = False Then
					SetColumnValue(Columns.NivelEnsino, Nothing)
				ElseIf value AND NOT varNivelEnsino.HasValue Then
					SetColumnValue(Columns.NivelEnsino, 0)
				End If
			End Set
		End Property
		  
		''' <summary>
		''' The schema allows at most 5 characters, and nothing in this setter enforces that limit.
		''' </summary>
		<XmlAttribute("TipoCusto")> _
		Public Property TipoCusto As String 
			Get
				Return GetColumnValue(Of String)(Columns.TipoCusto)
			End Get
			Set
				SetColumnValue(Columns.TipoCusto, Value)
			End Set
		End Property
		  
		''' <summary>
		''' Unlike the numeric columns, a NULL date does not read as the type's default. The getter
		''' returns a fixed DateTime it builds itself, so a missing date shows up as that value and
		''' not as DateTime.MinValue.
		''' </summary>
		<XmlAttribute("CreatedOn")> _
		Public Property CreatedOn As DateTime 
			Get
				Dim varCreatedOn As DateTime? =	GetColumnValue(Of DateTime?)(Columns.CreatedOn)
				If Not varCreatedOn.HasValue Then
					Return New DateTime(1900,1,1)
				Else
					Return varCreatedOn.Value		
				End If
			End Get
			Set
				SetColumnValue(Columns.CreatedOn, Value)
			End Set
		End Property
		  
		''' <summary>
		''' Setting True on a NULL CreatedOn stores the same fixed DateTime that the getter already
		''' returns for NULL. The visible value stays the same, but the column stops being NULL.
		''' </summary>
		<XmlIgnore()> _	
		Public Property CreatedOnHasValue() As Boolean
			Get
				If GetColumnValue(Of DateTime?)( Columns.CreatedOn ).HasValue Then
					Return True
				Else
					Return False
				End If
			End Get
			Set
				Dim varCreatedOn as DateTime? = GetColumnValue(Of DateTime?)(Columns.CreatedOn)
				If value = False Then
					SetColumnValue(Columns.CreatedOn, Nothing)
				ElseIf value AND NOT varCreatedOn.HasValue Then
					SetColumnValue(Columns.CreatedOn, New DateTime(1900,1,1))
				End If
			End Set
		End Property
		  
		''' <summary>
		''' Plain pass-through to the CreatedBy text column, which the schema allows up to 100
		''' characters.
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
		''' Same handling as CreatedOn: a NULL reads as the fixed DateTime built in the getter.
		''' </summary>
		<XmlAttribute("ModifiedOn")> _
		Public Property ModifiedOn As DateTime 
			Get
				Dim varModifiedOn As DateTime? =	GetColumnValue(Of DateTime?)(Columns.ModifiedOn)
				If Not varModifiedOn.HasValue Then
					Return New DateTime(1900,1,1)
				Else
					Return varModifiedOn.Value		
				End If
			End Get
			Set
				SetColumnValue(Columns.ModifiedOn, Value)
			End Set
		End Property
		  
		''' <summary>
		''' Mirrors CreatedOnHasValue: True on a NULL stores the getter's fixed DateTime, and False
		''' clears the column to NULL.
		''' </summary>
		<XmlIgnore()> _	
		Public Property ModifiedOnHasValue() As Boolean
			Get
				If GetColumnValue(Of DateTime?)( Columns.ModifiedOn ).HasValue Then
					Return True
				Else
					Return False
				End If
			End Get
			Set
				Dim varModifiedOn as DateTime? = GetColumnValue(Of DateTime?)(Columns.ModifiedOn)
				If value = False Then
					SetColumnValue(Columns.ModifiedOn, Nothing)
				ElseIf value AND NOT varModifiedOn.HasValue Then
					SetColumnValue(Columns.ModifiedOn, New DateTime(1900,1,1))
				End If
			End Set
		End Property
		  
		''' <summary>
		''' Plain pass-through, 100 characters in the schema.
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
		''' Nullable Int32 exposed as Integer, with NULL read as 0.
		''' </summary>
		<XmlAttribute("Fk_Encargo")> _
		Public Property Fk_Encargo As Integer 
			Get
				Dim varFk_Encargo As Integer? =	GetColumnValue(Of Integer?)(Columns.Fk_Encargo)
				If Not varFk_Encargo.HasValue Then
					Return nothing
				Else
					Return varFk_Encargo.Value		
				End If
			End Get
			Set
				SetColumnValue(Columns.Fk_Encargo, Value)
			End Set
		End Property
		  
		''' <summary>
		''' False writes NULL. True stores 0 only if the column was NULL.
		''' </summary>
		<XmlIgnore()> _	
		Public Property Fk_EncargoHasValue() As Boolean
			Get
				If GetColumnValue(Of Integer?)( Columns.Fk_Encargo ).HasValue Then
					Return True
				Else
					Return False
				End If
			End Get
			Set
				Dim varFk_Encargo as Integer? = GetColumnValue(Of Integer?)(Columns.Fk_Encargo)
				If value = False Then
					SetColumnValue(Columns.Fk_Encargo, Nothing)
				ElseIf value AND NOT varFk_Encargo.HasValue Then
					SetColumnValue(Columns.Fk_Encargo, 0)
				End If
			End Set
		End Property
		  
		''' <summary>
		''' Same nullable-to-0 mapping as Fk_Encargo.
		''' </summary>
		<XmlAttribute("Fk_EncargoSASE")> _
		Public Property Fk_EncargoSASE As Integer 
			Get
				Dim varFk_EncargoSASE As Integer? =	GetColumnValue(Of Integer?)(Columns.Fk_EncargoSASE)
				If Not varFk_EncargoSASE.HasValue Then
					Return nothing
				Else
					Return varFk_EncargoSASE.Value		
				End If
			End Get
			Set
				SetColumnValue(Columns.Fk_EncargoSASE, Value)
			End Set
		End Property
		  
		<XmlIgnore()> _	
		Public Property Fk_EncargoSASEHasValue() As Boolean
			Get
				If GetColumnValue(Of Integer?)( Columns.Fk_EncargoSASE ).HasValue Then
					Return True
				Else
					Return False
				End If
			End Get
			Set
				Dim varFk_EncargoSASE as Integer? = GetColumnValue(Of Integer?)(Columns.Fk_EncargoSASE)
				If value = False Then
					SetColumnValue(Columns.Fk_EncargoSASE, Nothing)
				ElseIf value AND NOT varFk_EncargoSASE.HasValue Then
					SetColumnValue(Columns.Fk_EncargoSASE, 0)
				End If
			End Set
		End Property
		  
		''' <summary>
		''' Same nullable-to-0 mapping. Fk_BalancoSASEHasValue separates NULL from a stored 0.
		''' </summary>
		<XmlAttribute("Fk_BalancoSASE")> _
		Public Property Fk_BalancoSASE As Integer 
			Get
				Dim varFk_BalancoSASE As Integer? =	GetColumnValue(Of Integer?)(Columns.Fk_BalancoSASE)
				If Not varFk_BalancoSASE.HasValue Then
					Return nothing
				Else
					Return varFk_BalancoSASE.Value		
				End If
			End Get
			Set
				SetColumnValue(Columns.Fk_BalancoSASE, Value)
			End Set
		End Property
		  
		<XmlIgnore()> _	
		Public Property Fk_BalancoSASEHasValue() As Boolean
			Get
				If GetColumnValue(Of Integer?)( Columns.Fk_BalancoSASE ).HasValue Then
					Return True
				Else
					Return False
				End If
			End Get
			Set
				Dim varFk_BalancoSASE as Integer? = GetColumnValue(Of Integer?)(Columns.Fk_BalancoSASE)
				If value = False Then
					SetColumnValue(Columns.Fk_BalancoSASE, Nothing)
				ElseIf value AND NOT varFk_BalancoSASE.HasValue Then
					SetColumnValue(Columns.Fk_BalancoSASE, 0)
				End If
			End Set
		End Property
		  
		''' <summary>
		''' Last column in the table, handled with the same nullable-to-0 mapping as the other Fk_
		''' integers.
		''' </summary>
		<XmlAttribute("Fk_BalancoExistencias")> _
		Public Property Fk_BalancoExistencias As Integer 
			Get
				Dim varFk_BalancoExistencias As Integer? =	GetColumnValue(Of Integer?)(Columns.Fk_BalancoExistencias)
				If Not varFk_BalancoExistencias.HasValue Then
					Return nothing
				Else
					Return varFk_BalancoExistencias.Value		
				End If
			End Get
			Set
				SetColumnValue(Columns.Fk_BalancoExistencias, Value)
			End Set
		End Property
		  
		''' <summary>
		''' The flag logic here matches every other HasValue property in the class.
		''' </summary>
		<XmlIgnore()> _	
		Public Property Fk_BalancoExistenciasHasValue() As Boolean
			Get
				If GetColumnValue(Of Integer?)( Columns.Fk_BalancoExistencias ).HasValue Then
					Return True
				Else
					Return False
				End If
			End Get
			Set
				Dim varFk_BalancoExistencias as Integer? = GetColumnValue(Of Integer?)(Columns.Fk_BalancoExistencias)
				If value = False Then
					SetColumnValue(Columns.Fk_BalancoExistencias, Nothing)
				ElseIf value AND NOT varFk_BalancoExistencias.HasValue Then
					SetColumnValue(Columns.Fk_BalancoExistencias, 0)
				End If
			End Set
		End Property
		
		#End Region
		
		
		#Region "Inserir Atualizar & Deletar"
		
		''' <summary>
		''' Starts from the parameterless constructor, so SetDefaults has run and the record is
		''' marked new. It then assigns every column except the auto-increment PK_Analitica. Every
		''' numeric and date parameter is a non-nullable value type, so this helper cannot leave
		''' those columns NULL: passing 0 for varNumAlunos stores 0. A row with NULLs has to be
		''' built on an instance with the HasValue setters.
		''' </summary>
		Public Shared Sub Insert(varFK_LancamentoPOC As Integer,varValor As Double,varCodigoEscola As String,varContaRefletida As String,varNumAlunos As Integer,varNumeroLancamento As Integer,varAno As Integer,varCodNivel1 As String,varCodNivel2 As String,varCodNivel3 As String,varCodNivel4 As String,varCodNivel5 As String,varNivel1 As String,varNivel2 As String,varNivel3 As String,varNivel4 As String,varNivel5 As String,varTipoEnsino As String,varFK_Agrupamento As Integer,varNivelEnsino As Integer,varTipoCusto As String,varCreatedOn As DateTime,varCreatedBy As String,varModifiedOn As DateTime,varModifiedBy As String,varFk_Encargo As Integer,varFk_EncargoSASE As Integer,varFk_BalancoSASE As Integer,varFk_BalancoExistencias As Integer)
			Dim item As New D_Analitica()
			
			item.FK_LancamentoPOC = varFK_LancamentoPOC
			
			item.Valor = varValor
			
			item.CodigoEscola = varCodigoEscola
			
			item.ContaRefletida = varContaRefletida
			
			item.NumAlunos = varNumAlunos
			
			item.NumeroLancamento = varNumeroLancamento
			
			item.Ano = varAno
			
			item.CodNivel1 = varCodNivel1
			
			item.CodNivel2 = varCodNivel2
			
			item.CodNivel3 = varCodNivel3
			
			item.CodNivel4 = varCodNivel4
			
			item.CodNivel5 = varCodNivel5
			
			item.Nivel1 = varNivel1
			
			item.Nivel2 = varNivel2
			
			item.Nivel3 = varNivel3
			
			item.Nivel4 = varNivel4
			
			item.Nivel5 = varNivel5
			
			item.TipoEnsino = varTipoEnsino
			
			item.FK_Agrupamento = varFK_Agrupamento
			
			item.NivelEnsino = varNivelEnsino
			
			item.TipoCusto = varTipoCusto
			
			item.CreatedOn = varCreatedOn
			
			item.CreatedBy = varCreatedBy
			
			item.ModifiedOn = varModifiedOn
			
			item.ModifiedBy = varModifiedBy
			
			item.Fk_Encargo = varFk_Encargo
			
			item.Fk_EncargoSASE = varFk_EncargoSASE
			
			item.Fk_BalancoSASE = varFk_BalancoSASE
			
			item.Fk_BalancoExistencias = varFk_BalancoExistencias
			
		' Picks the user name passed to Save. Inside an ASP.NET request it uses the request's
		' user; otherwise it uses the thread's current principal, so the helper can also run
		' outside a web request.
		If System.Web.HttpContext.Current IsNot Nothing Then
			item.Save(System.Web.HttpContext.Current.User.Identity.Name)
		Else
			item.Save(System.Threading.Thread.CurrentPrincipal.Identity.Name)
		End If
		End Sub
		
		''' <summary>
		''' Does not read the stored row first. It builds a fresh instance, assigns all 30 columns
		''' from the parameters and saves. A stored value therefore survives only if the caller
		''' passes it back in, and numeric or date columns cannot be set to NULL through this
		''' method.
		''' </summary>
		Public Shared Sub Update(varPK_Analitica As Integer,varFK_LancamentoPOC As Integer,varValor As Double,varCodigoEscola As String,varContaRefletida As String,varNumAlunos As Integer,varNumeroLancamento As Integer,varAno As Integer,varCodNivel1 As String,varCodNivel2 As String,varCodNivel3 As String,varCodNivel4 As String,varCodNivel5 As String,varNivel1 As String,varNivel2 As String,varNivel3 As String,varNivel4 As String,varNivel5 As String,varTipoEnsino As String,varFK_Agrupamento As Integer,varNivelEnsino As Integer,varTipoCusto As String,varCreatedOn As DateTime,varCreatedBy As String,varModifiedOn As DateTime,varModifiedBy As String,varFk_Encargo As Integer,varFk_EncargoSASE As Integer,varFk_BalancoSASE As Integer,varFk_BalancoExistencias As Integer)
			Dim item As New D_Analitica()
			
				' The key identifies which existing row the save changes, so it must be the stored
				' PK_Analitica value.
				item.PK_Analitica = varPK_Analitica
				
				item.FK_LancamentoPOC = varFK_LancamentoPOC
				
				item.Valor = varValor
				
				item.CodigoEscola = varCodigoEscola
				
				item.ContaRefletida = varContaRefletida
				
				item.NumAlunos = varNumAlunos
				
				item.NumeroLancamento = varNumeroLancamento
				
				item.Ano = varAno
				
				item.CodNivel1 = varCodNivel1
				
				item.CodNivel2 = varCodNivel2
				
				item.CodNivel3 = varCodNivel3
				
				item.CodNivel4 = varCodNivel4
				
				item.CodNivel5 = varCodNivel5
				
				item.Nivel1 = varNivel1
				
				item.Nivel2 = varNivel2
				
				item.Nivel3 = varNivel3
				
				item.Nivel4 = varNivel4
				
				item.Nivel5 = varNivel5
				
				item.TipoEnsino = varTipoEnsino
				
				item.FK_Agrupamento = varFK_Agrupamento
				
				item.NivelEnsino = varNivelEnsino
				
				item.TipoCusto = varTipoCusto
				
				item.CreatedOn = varCreatedOn
				
				item.CreatedBy = varCreatedBy
				
				item.ModifiedOn = varModifiedOn
				
				item.ModifiedBy = varModifiedBy
				
				item.Fk_Encargo = varFk_Encargo
				
				item.Fk_EncargoSASE = varFk_EncargoSASE
				
				item.Fk_BalancoSASE = varFk_BalancoSASE
				
				item.Fk_BalancoExistencias = varFk_BalancoExistencias
				
			' The constructor marked the record as new. Clearing IsNew here makes Save update the
			' row with this PK_Analitica instead of inserting a new row.
			item.IsNew = False
			' Same user-name choice as in Insert: the web request's user when one exists,
			' otherwise the thread principal.
			If System.Web.HttpContext.Current IsNot Nothing Then
				item.Save(System.Web.HttpContext.Current.User.Identity.Name)
			Else
				item.Save(System.Threading.Thread.CurrentPrincipal.Identity.Name)
			End If
		End Sub
		
		#End Region
		
		#Region "Tipified Columns"
		
		''' <summary>
		''' Positional lookups into Schema.Columns. Each index depends on the order in
		''' GetTableSchema: for example, index 5 is NumAlunos because it is added sixth, after
		''' PK_Analitica, FK_LancamentoPOC, Valor, CodigoEscola and ContaRefletida.
		''' </summary>
		Public Shared ReadOnly Property PK_AnaliticaColumn() As TableSchema.TableColumn
			Get
				Return Schema.Columns(0)
			End Get
		End Property
		
		
		''' <summary>
		''' Index 1 matches FK_LancamentoPOC, the second column added.
		''' </summary>
		Public Shared ReadOnly Property FK_LancamentoPOCColumn() As TableSchema.TableColumn
			Get
				Return Schema.Columns(1)
			End Get
		End Property
		
		
		''' <summary>
		''' Index 2 matches Valor.
		''' </summary>
		Public Shared ReadOnly Property ValorColumn() As TableSchema.TableColumn
			Get
				Return Schema.Columns(2)
			End Get
		End Property
		
		
		Public Shared ReadOnly Property CodigoEscolaColumn() As TableSchema.TableColumn
			Get
				Return Schema.Columns(3)
			End Get
		End Property
		
		
		Public Shared ReadOnly Property ContaRefletidaColumn() As TableSchema.TableColumn
			Get
				Return Schema.Columns(4)
			End Get
		End Property
		
		
		Public Shared ReadOnly Property NumAlunosColumn() As TableSchema.TableColumn
			Get
				Return Schema.Columns(5)
			End Get
		End Property
		
		
		''' <summary>
		''' Indexes 6 and 7 are NumeroLancamento and Ano, in that order.
		''' </summary>
		Public Shared ReadOnly Property NumeroLancamentoColumn() As TableSchema.TableColumn
			Get
				Return Schema.Columns(6)
			End Get
		End Property
		
		
		Public Shared ReadOnly Property AnoColumn() As TableSchema.TableColumn
			Get
				Return Schema.Columns(7)
			End Get
		End Property
		
		
		''' <summary>
		''' Indexes 8 through 12 run from CodNivel1 to CodNivel5 in order.
		''' </summary>
		Public Shared ReadOnly Property CodNivel1Column() As TableSchema.TableColumn
			Get
				Return Schema.Columns(8)
			End Get
		End Property
		
		
		Public Shared ReadOnly Property CodNivel2Column() As TableSchema.TableColumn
			Get
				Return Schema.Columns(9)
			End Get
		End Property
		
		
		Public Shared ReadOnly Property CodNivel3Column() As TableSchema.TableColumn
			Get
				Return Schema.Columns(10)
			End Get
		End Property
		
		
		Public Shared ReadOnly Property CodNivel4Column() As TableSchema.TableColumn
			Get
				Return Schema.Columns(11)
			End Get
		End Property
		
		
		Public Shared ReadOnly Property CodNivel5Column() As TableSchema.TableColumn
			Get
				Return Schema.Columns(12)
			End Get
		End Property
		
		
		''' <summary>
		''' Indexes 13 through 17 run from Nivel1 to Nivel5 in order.
		''' </summary>
		Public Shared ReadOnly Property Nivel1Column() As TableSchema.TableColumn
			Get
				Return Schema.Columns(13)
			End Get
		End Property
		
		
		Public Shared ReadOnly Property Nivel2Column() As TableSchema.TableColumn
			Get
				Return Schema.Columns(14)
			End Get
		End Property
		
		
		Public Shared ReadOnly Property Nivel3Column() As TableSchema.TableColumn
			Get
				Return Schema.Columns(15)
			End Get
		End Property
		
		
		Public Shared ReadOnly Property Nivel4Column() As TableSchema.TableColumn
			Get
				Return Schema.Columns(16)
			End Get
		End Property
		
		
		Public Shared ReadOnly Property Nivel5Column() As TableSchema.TableColumn
			Get
				Return Schema.Columns(17)
			End Get
		End Property
		
		
		''' <summary>
		''' Indexes 18 to 21 follow the schema order: TipoEnsino, FK_Agrupamento, NivelEnsino,
		''' TipoCusto.
		''' </summary>
		Public Shared ReadOnly Property TipoEnsinoColumn() As TableSchema.TableColumn
			Get
				Return Schema.Columns(18)
			End Get
		End Property
		
		
		Public Shared ReadOnly Property FK_AgrupamentoColumn() As TableSchema.TableColumn
			Get
				Return Schema.Columns(19)
			End Get
		End Property
		
		
		Public Shared ReadOnly Property NivelEnsinoColumn() As TableSchema.TableColumn
			Get
				Return Schema.Columns(20)
			End Get
		End Property
		
		
		Public Shared ReadOnly Property TipoCustoColumn() As TableSchema.TableColumn
			Get
				Return Schema.Columns(21)
			End Get
		End Property
		
		
		''' <summary>
		''' Indexes 22 to 25 are CreatedOn, CreatedBy, ModifiedOn and ModifiedBy, in the order they
		''' were added.
		''' </summary>
		Public Shared ReadOnly Property CreatedOnColumn() As TableSchema.TableColumn
			Get
				Return Schema.Columns(22)
			End Get
		End Property
		
		
		Public Shared ReadOnly Property CreatedByColumn() As TableSchema.TableColumn
			Get
				Return Schema.Columns(23)
			End Get
		End Property
		
		
		Public Shared ReadOnly Property ModifiedOnColumn() As TableSchema.TableColumn
			Get
				Return Schema.Columns(24)
			End Get
		End Property
		
		
		Public Shared ReadOnly Property ModifiedByColumn() As TableSchema.TableColumn
			Get
				Return Schema.Columns(25)
			End Get
		End Property
		
		
		Public Shared ReadOnly Property Fk_EncargoColumn() As TableSchema.TableColumn
			Get
				Return Schema.Columns(26)
			End Get
		End Property
		
		
		Public Shared ReadOnly Property Fk_EncargoSASEColumn() As TableSchema.TableColumn
			Get
				Return Schema.Columns(27)
			End Get
		End Property
		
		
		Public Shared ReadOnly Property Fk_BalancoSASEColumn() As TableSchema.TableColumn
			Get
				Return Schema.Columns(28)
			End Get
		End Property
		
		
		''' <summary>
		''' The last index, 29. The schema as built holds exactly 30 columns, so Schema.Columns has
		''' no entry beyond this one.
		''' </summary>
		Public Shared ReadOnly Property Fk_BalancoExistenciasColumn() As TableSchema.TableColumn
			Get
				Return Schema.Columns(29)
			End Get
		End Property
		
		#End Region
		
		#Region "Columns Struct"
		''' <summary>
		''' Holds the column names as shared strings so the properties and callers do not repeat
		''' literals. Each value must equal the ColumnName set in GetTableSchema, because
		''' GetColumnValue, SetColumnValue and LoadByParam locate columns by these strings.
		''' </summary>
		Public Structure Columns
			
			 ''' <summary>
			 ''' A VB Structure must declare at least one instance member, and every other member of
			 ''' this structure is Shared.
			 ''' </summary>
			 Public x as integer
			 
			 ''' <summary>
			 ''' These are Shared fields, not Const, so they can be reassigned at run time, and any
			 ''' reassignment would change the column name every property and helper in the class
			 ''' uses.
			 ''' </summary>
			 Public Shared PK_Analitica As String = "PK_Analitica"
			 Public Shared FK_LancamentoPOC As String = "FK_LancamentoPOC"
			 Public Shared Valor As String = "Valor"
			 Public Shared CodigoEscola As String = "CodigoEscola"
			 Public Shared ContaRefletida As String = "ContaRefletida"
			 Public Shared NumAlunos As String = "NumAlunos"
			 Public Shared NumeroLancamento As String = "NumeroLancamento"
			 Public Shared Ano As String = "Ano"
			 Public Shared CodNivel1 As String = "CodNivel1"
			 Public Shared CodNivel2 As String = "CodNivel2"
			 Public Shared CodNivel3 As String = "CodNivel3"
			 Public Shared CodNivel4 As String = "CodNivel4"
			 Public Shared CodNivel5 As String = "CodNivel5"
			 Public Shared Nivel1 As String = "Nivel1"
			 Public Shared Nivel2 As String = "Nivel2"
			 Public Shared Nivel3 As String = "Nivel3"
			 Public Shared Nivel4 As String = "Nivel4"
			 Public Shared Nivel5 As String = "Nivel5"
			 Public Shared TipoEnsino As String = "TipoEnsino"
			 Public Shared FK_Agrupamento As String = "FK_Agrupamento"
			 Public Shared NivelEnsino As String = "NivelEnsino"
			 Public Shared TipoCusto As String = "TipoCusto"
			 Public Shared CreatedOn As String = "CreatedOn"
			 Public Shared CreatedBy As String = "CreatedBy"
			 Public Shared ModifiedOn As String = "ModifiedOn"
			 Public Shared ModifiedBy As String = "ModifiedBy"
			 Public Shared Fk_Encargo As String = "Fk_Encargo"
			 Public Shared Fk_EncargoSASE As String = "Fk_EncargoSASE"
			 Public Shared Fk_BalancoSASE As String = "Fk_BalancoSASE"
			 ''' <summary>
			 ''' Last of the 30 names, listed in the same order as the schema columns and the index
			 ''' properties.
			 ''' </summary>
			 Public Shared Fk_BalancoExistencias As String = "Fk_BalancoExistencias"
			
		End Structure
		#End Region
		
		
	End Class
End Namespace
