' Maps the dbo.D_ExpIGEEFE_RecBancariaLinhas table onto a SubSonic ActiveRecord class. It builds
' the table's column schema once, registers it with the SubSonicProviderContabilidade provider,
' and exposes each column as a typed property. Every constructor calls SetSQLProps first, and so
' does the Schema accessor whenever BaseSchema is still unset, so column reads and query creation
' can rely on the schema existing. Properties read and write values through GetColumnValue and
' SetColumnValue, keyed by the name strings in the nested Columns structure. The ...Column
' accessors instead fetch schema columns by position. Each nullable numeric or date column has a
' companion HasValue property that reads or clears its null state.
Imports SubSonic
Imports SubSonic.Schema
Imports SubSonic.DataService
Imports System.Data
Imports System.Data.Common
Imports System.Xml.Serialization
Imports SubSonic.SqlGeneration.Schema
Imports System.Web


Namespace DALContab

	''' <summary>
	''' Controller class for dbo.D_ExpIGEEFE_RecBancariaLinhas
	''' </summary>
	<System.Serializable()> _
	Partial Public Class D_ExpIGEEFE_RecBancariaLinhas
		Inherits ActiveRecord(Of D_ExpIGEEFE_RecBancariaLinhas)
		#Region ".ctors and Default Settings"
		
		''' <summary>
		''' Order matters here: the schema is built before defaults are applied, and only then is
		''' the record flagged new, so a later Save treats it as an insert.
		''' </summary>
		Public Sub New()
		  SetSQLProps()
		  InitSetDefaults()
		  MarkNew()
		End Sub
		
		''' <summary>
		''' Unlike the parameterless constructor, this one never calls SetDefaults. True forces the
		''' column defaults instead, and False leaves the row with no defaults applied. Either way
		''' the record is marked new.
		''' </summary>
		Public Sub New(ByVal useDatabaseDefaults As Boolean)
		  SetSQLProps()
		  If useDatabaseDefaults Then
				ForceDefaults()
			End If
		  MarkNew()
		End Sub
		
		''' <summary>
		''' Single point through which the constructors apply SetDefaults; the Boolean constructor
		''' bypasses it.
		''' </summary>
		Private Sub InitSetDefaults()
			SetDefaults()
		End Sub
		
		''' <summary>
		''' Loads an existing row by its primary key value. Unlike the first two constructors it
		''' does not call MarkNew, so the record's new or existing state is left to the load.
		''' </summary>
		Public Sub New(ByVal keyID As Object)
			SetSQLProps()
			InitSetDefaults()
			LoadByKey(keyID)
		End Sub
		
		''' <summary>
		''' Loads the row whose named column equals the given value. The name is used as a column of
		''' this table, so the strings in Columns are the expected inputs.
		''' </summary>
		Public Sub New(ByVal columnName As String, ByVal columnValue As Object)
			SetSQLProps()
			InitSetDefaults()
			LoadByParam(columnName,columnValue)
		End Sub
		
		''' <summary>
		''' Shared entry point used by every constructor and, while BaseSchema is unset, by the
		''' Schema property. The work is done in GetTableSchema, which does nothing once the schema
		''' is initialized.
		''' </summary>
		Protected Shared Sub SetSQLProps()
			GetTableSchema()
		End Sub
		
		#End Region
		
		#Region "Schema and Query Accessor"
	
		''' <summary>
		''' Builds the schema on demand, so shared callers such as CreateQuery and the ...Column
		''' accessors work even before any instance has been constructed.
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
		''' Describes the sixteen columns in table order. It then publishes the result both as
		''' BaseSchema and to the provider under the table name, so queries made through that
		''' provider by name can find it.
		''' </summary>
		Private Shared Sub GetTableSchema()
			' This guard limits the build to one run; without it, every constructor call would
			' rebuild the column list and register it with the provider again.
			If Not IsSchemaInitialized Then
			'Schema declaration
			Dim tblSchema As TableSchema.Table = New TableSchema.Table("D_ExpIGEEFE_RecBancariaLinhas", TableType.Table, DataService.GetInstance("SubSonicProviderContabilidade"))
			' The order of the Add calls below defines the indexes used by the Typed Columns
			' accessors. Inserting or reordering a column here shifts every later index.
			tblSchema.Columns = New TableSchema.TableColumnCollection()
			tblSchema.SchemaName = "dbo"
			'columns
			
			Dim colvarPK_ExpIGEEFE_RecBancariaLinhas As TableSchema.TableColumn = New TableSchema.TableColumn(tblSchema)
			colvarPK_ExpIGEEFE_RecBancariaLinhas.ColumnName = "PK_ExpIGEEFE_RecBancariaLinhas"
			colvarPK_ExpIGEEFE_RecBancariaLinhas.DataType = DbType.Int32
			colvarPK_ExpIGEEFE_RecBancariaLinhas.MaxLength = 0
			' Identity key: it is auto-increment and not nullable, so the database assigns it on
			' insert, and the Update helper must supply it to address an existing row.
			colvarPK_ExpIGEEFE_RecBancariaLinhas.AutoIncrement = True
			colvarPK_ExpIGEEFE_RecBancariaLinhas.IsNullable = False
			colvarPK_ExpIGEEFE_RecBancariaLinhas.IsPrimaryKey = True
			colvarPK_ExpIGEEFE_RecBancariaLinhas.IsForeignKey = False
			colvarPK_ExpIGEEFE_RecBancariaLinhas.IsReadOnly = False
			tblSchema.Columns.Add(colvarPK_ExpIGEEFE_RecBancariaLinhas)
			
			Dim colvarFk_ExpIGEEFE_RecBancaria As TableSchema.TableColumn = New TableSchema.TableColumn(tblSchema)
			colvarFk_ExpIGEEFE_RecBancaria.ColumnName = "Fk_ExpIGEEFE_RecBancaria"
			colvarFk_ExpIGEEFE_RecBancaria.DataType = DbType.Int32
			colvarFk_ExpIGEEFE_RecBancaria.MaxLength = 0
			colvarFk_ExpIGEEFE_RecBancaria.AutoIncrement = False
			colvarFk_ExpIGEEFE_RecBancaria.IsNullable = True
			colvarFk_ExpIGEEFE_RecBancaria.IsPrimaryKey = False
			' Despite its name, the schema records this as a plain nullable Int32 with
			' IsForeignKey False, and the ForeignKey Properties region below is empty.
			colvarFk_ExpIGEEFE_RecBancaria.IsForeignKey = False
			colvarFk_ExpIGEEFE_RecBancaria.IsReadOnly = False
			tblSchema.Columns.Add(colvarFk_ExpIGEEFE_RecBancaria)
			
			Dim colvarDescricaoBanco As TableSchema.TableColumn = New TableSchema.TableColumn(tblSchema)
			colvarDescricaoBanco.ColumnName = "DescricaoBanco"
			' AnsiString is non-Unicode text. DescricaoBanco and IBAN allow 255 characters,
			' BICSWIFT allows 50, and the CreatedBy, ModifiedBy and DeletedBy columns allow 250.
			colvarDescricaoBanco.DataType = DbType.AnsiString
			colvarDescricaoBanco.MaxLength = 255
			colvarDescricaoBanco.AutoIncrement = False
			colvarDescricaoBanco.IsNullable = True
			colvarDescricaoBanco.IsPrimaryKey = False
			colvarDescricaoBanco.IsForeignKey = False
			colvarDescricaoBanco.IsReadOnly = False
			tblSchema.Columns.Add(colvarDescricaoBanco)
			
			Dim colvarIBAN As TableSchema.TableColumn = New TableSchema.TableColumn(tblSchema)
			colvarIBAN.ColumnName = "IBAN"
			colvarIBAN.DataType = DbType.AnsiString
			colvarIBAN.MaxLength = 255
			colvarIBAN.AutoIncrement = False
			colvarIBAN.IsNullable = True
			colvarIBAN.IsPrimaryKey = False
			colvarIBAN.IsForeignKey = False
			colvarIBAN.IsReadOnly = False
			tblSchema.Columns.Add(colvarIBAN)
			
			Dim colvarBICSWIFT As TableSchema.TableColumn = New TableSchema.TableColumn(tblSchema)
			colvarBICSWIFT.ColumnName = "BICSWIFT"
			colvarBICSWIFT.DataType = DbType.AnsiString
			colvarBICSWIFT.MaxLength = 50
			colvarBICSWIFT.AutoIncrement = False
			colvarBICSWIFT.IsNullable = True
			colvarBICSWIFT.IsPrimaryKey = False
			colvarBICSWIFT.IsForeignKey = False
			colvarBICSWIFT.IsReadOnly = False
			tblSchema.Columns.Add(colvarBICSWIFT)
			
			Dim colvarSaldoBancario As TableSchema.TableColumn = New TableSchema.TableColumn(tblSchema)
			colvarSaldoBancario.ColumnName = "SaldoBancario"
			' The five amount columns from here through Comissoes are nullable Double values.
			' Their properties therefore pair a getter that turns null into zero with a HasValue
			' flag.
			colvarSaldoBancario.DataType = DbType.Double
			colvarSaldoBancario.MaxLength = 0
			colvarSaldoBancario.AutoIncrement = False
			colvarSaldoBancario.IsNullable = True
			colvarSaldoBancario.IsPrimaryKey = False
			colvarSaldoBancario.IsForeignKey = False
			colvarSaldoBancario.IsReadOnly = False
			tblSchema.Columns.Add(colvarSaldoBancario)
			
			Dim colvarOPTransitoAdicionar As TableSchema.TableColumn = New TableSchema.TableColumn(tblSchema)
			colvarOPTransitoAdicionar.ColumnName = "OPTransitoAdicionar"
			colvarOPTransitoAdicionar.DataType = DbType.Double
			colvarOPTransitoAdicionar.MaxLength = 0
			colvarOPTransitoAdicionar.AutoIncrement = False
			colvarOPTransitoAdicionar.IsNullable = True
			colvarOPTransitoAdicionar.IsPrimaryKey = False
			colvarOPTransitoAdicionar.IsForeignKey = False
			colvarOPTransitoAdicionar.IsReadOnly = False
			tblSchema.Columns.Add(colvarOPTransitoAdicionar)
			
			Dim colvarOPTransitoSubtrair As TableSchema.TableColumn = New TableSchema.TableColumn(tblSchema)
			colvarOPTransitoSubtrair.ColumnName = "OPTransitoSubtrair"
			colvarOPTransitoSubtrair.DataType = DbType.Double
			colvarOPTransitoSubtrair.MaxLength = 0
			colvarOPTransitoSubtrair.AutoIncrement = False
			colvarOPTransitoSubtrair.IsNullable = True
			colvarOPTransitoSubtrair.IsPrimaryKey = False
			colvarOPTransitoSubtrair.IsForeignKey = False
			colvarOPTransitoSubtrair.IsReadOnly = False
			tblSchema.Columns.Add(colvarOPTransitoSubtrair)
			
			Dim colvarSaldoContabilistico As TableSchema.TableColumn = New TableSchema.TableColumn(tblSchema)
			colvarSaldoContabilistico.ColumnName = "SaldoContabilistico"
			colvarSaldoContabilistico.DataType = DbType.Double
			colvarSaldoContabilistico.MaxLength = 0
			colvarSaldoContabilistico.AutoIncrement = False
			colvarSaldoContabilistico.IsNullable = True
			colvarSaldoContabilistico.IsPrimaryKey = False
			colvarSaldoContabilistico.IsForeignKey = False
			colvarSaldoContabilistico.IsReadOnly = False
			tblSchema.Columns.Add(colvarSaldoContabilistico)
			
			Dim colvarComissoes As TableSchema.TableColumn = New TableSchema.TableColumn(tblSchema)
			colvarComissoes.ColumnName = "Comissoes"
			colvarComissoes.DataType = DbType.Double
			colvarComissoes.MaxLength = 0
			colvarComissoes.AutoIncrement = False
			colvarComissoes.IsNullable = True
			colvarComissoes.IsPrimaryKey = False
			colvarComissoes.IsForeignKey = False
			colvarComissoes.IsReadOnly = False
			tblSchema.Columns.Add(colvarComissoes)
			
			Dim colvarCreatedOn As TableSchema.TableColumn = New TableSchema.TableColumn(tblSchema)
			colvarCreatedOn.ColumnName = "CreatedOn"
			' All six audit columns are nullable. The date columns get HasValue companions, while
			' the user-name columns are plain strings.
			colvarCreatedOn.DataType = DbType.DateTime
			colvarCreatedOn.MaxLength = 0
			colvarCreatedOn.AutoIncrement = False
			colvarCreatedOn.IsNullable = True
			colvarCreatedOn.IsPrimaryKey = False
			colvarCreatedOn.IsForeignKey = False
			colvarCreatedOn.IsReadOnly = False
			tblSchema.Columns.Add(colvarCreatedOn)
			
			Dim colvarCreatedBy As TableSchema.TableColumn = New TableSchema.TableColumn(tblSchema)
			colvarCreatedBy.ColumnName = "CreatedBy"
			colvarCreatedBy.DataType = DbType.AnsiString
			colvarCreatedBy.MaxLength = 250
			colvarCreatedBy.AutoIncrement = False
			colvarCreatedBy.IsNullable = True
			colvarCreatedBy.IsPrimaryKey = False
			colvarCreatedBy.IsForeignKey = False
			colvarCreatedBy.IsReadOnly = False
			tblSchema.Columns.Add(colvarCreatedBy)
			
			Dim colvarModifiedOn As TableSchema.TableColumn = New TableSchema.TableColumn(tblSchema)
			colvarModifiedOn.ColumnName = "ModifiedOn"
			colvarModifiedOn.DataType = DbType.DateTime
			colvarModifiedOn.MaxLength = 0
			colvarModifiedOn.AutoIncrement = False
			colvarModifiedOn.IsNullable = True
			colvarModifiedOn.IsPrimaryKey = False
			colvarModifiedOn.IsForeignKey = False
			colvarModifiedOn.IsReadOnly = False
			tblSchema.Columns.Add(colvarModifiedOn)
			
			Dim colvarModifiedBy As TableSchema.TableColumn = New TableSchema.TableColumn(tblSchema)
			colvarModifiedBy.ColumnName = "ModifiedBy"
			colvarModifiedBy.DataType = DbType.AnsiString
			colvarModifiedBy.MaxLength = 250
			colvarModifiedBy.AutoIncrement = False
			colvarModifiedBy.IsNullable = True
			colvarModifiedBy.IsPrimaryKey = False
			colvarModifiedBy.IsForeignKey = False
			colvarModifiedBy.IsReadOnly = False
			tblSchema.Columns.Add(colvarModifiedBy)
			
			Dim colvarDeletedOn As TableSchema.TableColumn = New TableSchema.TableColumn(tblSchema)
			colvarDeletedOn.ColumnName = "DeletedOn"
			colvarDeletedOn.DataType = DbType.DateTime
			colvarDeletedOn.MaxLength = 0
			colvarDeletedOn.AutoIncrement = False
			colvarDeletedOn.IsNullable = True
			colvarDeletedOn.IsPrimaryKey = False
			colvarDeletedOn.IsForeignKey = False
			colvarDeletedOn.IsReadOnly = False
			tblSchema.Columns.Add(colvarDeletedOn)
			
			Dim colvarDeletedBy As TableSchema.TableColumn = New TableSchema.TableColumn(tblSchema)
			colvarDeletedBy.ColumnName = "DeletedBy"
			colvarDeletedBy.DataType = DbType.AnsiString
			colvarDeletedBy.MaxLength = 250
			colvarDeletedBy.AutoIncrement = False
			colvarDeletedBy.IsNullable = True
			colvarDeletedBy.IsPrimaryKey = False
			colvarDeletedBy.IsForeignKey = False
			colvarDeletedBy.IsReadOnly = False
			tblSchema.Columns.Add(colvarDeletedBy)
			
			' BaseSchema is assigned only after every column has been added, so the Columns(n)
			' accessors see the complete sixteen-column list.
			BaseSchema = tblSchema
			'add this schema to the provider
			'so we can query it later
			DataService.Providers("SubSonicProviderContabilidade").AddSchema("D_ExpIGEEFE_RecBancariaLinhas",tblSchema)
			End If
		End Sub
		
		''' <summary>
		''' Returns a fresh query over this table on each call; going through Schema ensures the
		''' schema exists first.
		''' </summary>
		Public Shared Function CreateQuery() As Query
			Return New Query(Schema)
		End Function
		
		#End Region
		
		#Region "Props"
		
		''' <summary>
		''' The key is not nullable in the schema, so it reads as a plain Integer with no HasValue
		''' companion.
		''' </summary>
		<XmlAttribute("PK_ExpIGEEFE_RecBancariaLinhas")> _
		Public Property PK_ExpIGEEFE_RecBancariaLinhas() As Integer
			Get
				Return GetColumnValue(Of Integer)(Columns.PK_ExpIGEEFE_RecBancariaLinhas)
			End Get
			Set
				SetColumnValue(Columns.PK_ExpIGEEFE_RecBancariaLinhas, value)
			End Set
		End Property
		
		<XmlAttribute("Fk_ExpIGEEFE_RecBancaria")> _
		Public Property Fk_ExpIGEEFE_RecBancaria() As Integer
			Get
				' A null value reads as 0, so this getter cannot tell null from a stored 0; use
				' Fk_ExpIGEEFE_RecBancariaHasValue for that. The setter takes a plain Integer, so
				' it cannot write null.
				Dim prop As Integer? = GetColumnValue(Of Integer?)(Columns.Fk_ExpIGEEFE_RecBancaria)
				If Not prop.HasValue Then
					Return 0
				Else
					Return prop.Value
				End If
			End Get
			Set
				SetColumnValue(Columns.Fk_ExpIGEEFE_RecBancaria, value)
			End Set
		End Property
		
		''' <summary>
		''' Exposes and controls the null state of Fk_ExpIGEEFE_RecBancaria. XmlIgnore keeps it out
		''' of serialized output because it only mirrors that column.
		''' </summary>
		<XmlIgnore()> _
		Public Property Fk_ExpIGEEFE_RecBancariaHasValue() As Boolean
			Get
			   Return Not GetColumnValue(Of Integer?)(Columns.Fk_ExpIGEEFE_RecBancaria) Is Nothing
			End Get
			Set
			Dim prop As Integer? = GetColumnValue(Of Integer?)(Columns.Fk_ExpIGEEFE_RecBancaria)
			' False clears the column to null. True only fills a null column with 0 and leaves an
			' existing value alone: 42 stays 42, while null becomes 0.
			If Not value Then
				  SetColumnValue(Columns.Fk_ExpIGEEFE_RecBancaria, Nothing)
			Else
			  ' Inside this branch value is already True, so the test reduces to whether the
			  ' column is currently null.
			  If value And Not prop.HasValue Then
					 SetColumnValue(Columns.Fk_ExpIGEEFE_RecBancaria, 0)
				End If
			End If
			End Set
		End Property
		
		<XmlAttribute("DescricaoBanco")> _
		Public Property DescricaoBanco() As String
			Get
				' String columns return Nothing for null directly, so they need no HasValue
				' companion.
				Return GetColumnValue(Of String)(Columns.DescricaoBanco)
			End Get
			Set
				SetColumnValue(Columns.DescricaoBanco, value)
			End Set
		End Property
		
		<XmlAttribute("IBAN")> _
		Public Property IBAN() As String
			Get
				Return GetColumnValue(Of String)(Columns.IBAN)
			End Get
			Set
				SetColumnValue(Columns.IBAN, value)
			End Set
		End Property
		
		<XmlAttribute("BICSWIFT")> _
		Public Property BICSWIFT() As String
			Get
				Return GetColumnValue(Of String)(Columns.BICSWIFT)
			End Get
			Set
				SetColumnValue(Columns.BICSWIFT, value)
			End Set
		End Property
		
		<XmlAttribute("SaldoBancario")> _
		Public Property SaldoBancario() As Double
			Get
				' A null SaldoBancario reads as 0.0, indistinguishable from a stored zero unless
				' SaldoBancarioHasValue is checked.
				Dim prop As Double? = GetColumnValue(Of Double?)(Columns.SaldoBancario)
				If Not prop.HasValue Then
					Return 0
				Else
					Return prop.Value
				End If
			End Get
			Set
				SetColumnValue(Columns.SaldoBancario, value)
			End Set
		End Property
		
		''' <summary>
		''' Follows the same rules as Fk_ExpIGEEFE_RecBancariaHasValue, and the remaining HasValue
		''' properties of the Double columns repeat them unchanged.
		''' </summary>
		<XmlIgnore()> _
		Public Property SaldoBancarioHasValue() As Boolean
			Get
			   Return Not GetColumnValue(Of Double?)(Columns.SaldoBancario) Is Nothing
			End Get
			Set
			Dim prop As Double? = GetColumnValue(Of Double?)(Columns.SaldoBancario)
			If Not value Then
				  SetColumnValue(Columns.SaldoBancario, Nothing)
			Else
			  If value And Not prop.HasValue Then
					 SetColumnValue(Columns.SaldoBancario, 0)
				End If
			End If
			End Set
		End Property
		
		''' <summary>
		''' OPTransitoAdicionar and OPTransitoSubtrair are stored as independent columns; this class
		''' computes nothing from them or from the balance columns.
		''' </summary>
		<XmlAttribute("OPTransitoAdicionar")> _
		Public Property OPTransitoAdicionar() As Double
			Get
				Dim prop As Double? = GetColumnValue(Of Double?)(Columns.OPTransitoAdicionar)
				If Not prop.HasValue Then
					Return 0
				Else
					Return prop.Value
				End If
			End Get
			Set
				SetColumnValue(Columns.OPTransitoAdicionar, value)
			End Set
		End Property
		
		<XmlIgnore()> _
		Public Property OPTransitoAdicionarHasValue() As Boolean
			Get
			   Return Not GetColumnValue(Of Double?)(Columns.OPTransitoAdicionar) Is Nothing
			End Get
			Set
			Dim prop As Double? = GetColumnValue(Of Double?)(Columns.OPTransitoAdicionar)
			If Not value Then
				  SetColumnValue(Columns.OPTransitoAdicionar, Nothing)
			Else
			  If value And Not prop.HasValue Then
					 SetColumnValue(Columns.OPTransitoAdicionar, 0)
				End If
			End If
			End Set
		End Property
		
		<XmlAttribute("OPTransitoSubtrair")> _
		Public Property OPTransitoSubtrair() As Double
			Get
				Dim prop As Double? = GetColumnValue(Of Double?)(Columns.OPTransitoSubtrair)
				If Not prop.HasValue Then
					Return 0
				Else
					Return prop.Value
				End If
			End Get
			Set
				SetColumnValue(Columns.OPTransitoSubtrair, value)
			End Set
		End Property
		
		<XmlIgnore()> _
		Public Property OPTransitoSubtrairHasValue() As Boolean
			Get
			   Return Not GetColumnValue(Of Double?)(Columns.OPTransitoSubtrair) Is Nothing
			End Get
			Set
			Dim prop As Double? = GetColumnValue(Of Double?)(Columns.OPTransitoSubtrair)
			If Not value Then
				  SetColumnValue(Columns.OPTransitoSubtrair, Nothing)
			Else
			  If value And Not prop.HasValue Then
					 SetColumnValue(Columns.OPTransitoSubtrair, 0)
				End If
			End If
			End Set
		End Property
		
		<XmlAttribute("SaldoContabilistico")> _
		Public Property SaldoContabilistico() As Double
			Get
				Dim prop As Double? = GetColumnValue(Of Double?)(Columns.SaldoContabilistico)
				If Not prop.HasValue Then
					Return 0
				Else
					Return prop.Value
				End If
			End Get
			Set
				SetColumnValue(Columns.SaldoContabilistico, value)
			End Set
		End Property
		
		<XmlIgnore()> _
		Public Property SaldoContabilisticoHasValue() As Boolean
			Get
			   Return Not GetColumnValue(Of Double?)(Columns.SaldoContabilistico) Is Nothing
			End Get
			Set
			Dim prop As Double? = GetColumnValue(Of Double?)(Columns.SaldoContabilistico)
			If Not value Then
				  SetColumnValue(Columns.SaldoContabilistico, Nothing)
			Else
			  If value And Not prop.HasValue Then
					 SetColumnValue(Columns.SaldoContabilistico, 0)
				End If
			End If
			End Set
		End Property
		
		<XmlAttribute("Comissoes")> _
		Public Property Comissoes() As Double
			Get
				Dim prop As Double? = GetColumnValue(Of Double?)(Columns.Comissoes)
				If Not prop.HasValue Then
					Return 0
				Else
					Return prop.Value
				End If
			End Get
			Set
				SetColumnValue(Columns.Comissoes, value)
			End Set
		End Property
		
		<XmlIgnore()> _
		Public Property ComissoesHasValue() As Boolean
			Get
			   Return Not GetColumnValue(Of Double?)(Columns.Comissoes) Is Nothing
			End Get
			Set
			Dim prop As Double? = GetColumnValue(Of Double?)(Columns.Comissoes)
			If Not value Then
				  SetColumnValue(Columns.Comissoes, Nothing)
			Else
			  If value And Not prop.HasValue Then
					 SetColumnValue(Columns.Comissoes, 0)
				End If
			End If
			End Set
		End Property
		
		<XmlAttribute("CreatedOn")> _
		Public Property CreatedOn() As DateTime
			Get
				Dim prop As DateTime? = GetColumnValue(Of DateTime?)(Columns.CreatedOn)
				If Not prop.HasValue Then
					' A null date reads as 1 January 1900, not as DateTime.MinValue. Code that
					' tests for "no date" must compare against 1900-01-01 or use
					' CreatedOnHasValue.
					Return New DateTime(1900, 1, 1)
				Else
					Return prop.Value
				End If
			End Get
			Set
				SetColumnValue(Columns.CreatedOn, value)
			End Set
		End Property
		
		<XmlIgnore()> _
		Public Property CreatedOnHasValue() As Boolean
			Get
			   Return Not GetColumnValue(Of DateTime?)(Columns.CreatedOn) Is Nothing
			End Get
			Set
			Dim prop As DateTime? = GetColumnValue(Of DateTime?)(Columns.CreatedOn)
			If Not value Then
				  SetColumnValue(Columns.CreatedOn, Nothing)
			Else
			  If value And Not prop.HasValue Then
					 ' Setting CreatedOnHasValue to True on a null column writes the same
					 ' 1900-01-01 placeholder the getter already returns. The getter's result
					 ' stays the same; only the stored null changes.
					 SetColumnValue(Columns.CreatedOn, New DateTime(1900, 1, 1))
				End If
			End If
			End Set
		End Property
		
		<XmlAttribute("CreatedBy")> _
		Public Property CreatedBy() As String
			Get
				Return GetColumnValue(Of String)(Columns.CreatedBy)
			End Get
			Set
				SetColumnValue(Columns.CreatedBy, value)
			End Set
		End Property
		
		<XmlAttribute("ModifiedOn")> _
		Public Property ModifiedOn() As DateTime
			Get
				Dim prop As DateTime? = GetColumnValue(Of DateTime?)(Columns.ModifiedOn)
				If Not prop.HasValue Then
					Return New DateTime(1900, 1, 1)
				Else
					Return prop.Value
				End If
			End Get
			Set
				SetColumnValue(Columns.ModifiedOn, value)
			End Set
		End Property
		
		<XmlIgnore()> _
		Public Property ModifiedOnHasValue() As Boolean
			Get
			   Return Not GetColumnValue(Of DateTime?)(Columns.ModifiedOn) Is Nothing
			End Get
			Set
			Dim prop As DateTime? = GetColumnValue(Of DateTime?)(Columns.ModifiedOn)
			If Not value Then
				  SetColumnValue(Columns.ModifiedOn, Nothing)
			Else
			  If value And Not prop.HasValue Then
					 SetColumnValue(Columns.ModifiedOn, New DateTime(1900, 1, 1))
				End If
			End If
			End Set
		End Property
		
		<XmlAttribute("ModifiedBy")> _
		Public Property ModifiedBy() As String
			Get
				Return GetColumnValue(Of String)(Columns.ModifiedBy)
			End Get
			Set
				SetColumnValue(Columns.ModifiedBy, value)
			End Set
		End Property
		
		''' <summary>
		''' DeletedOn and DeletedBy are ordinary columns here; nothing in this class filters rows or
		''' treats them specially when these columns are set.
		''' </summary>
		<XmlAttribute("DeletedOn")> _
		Public Property DeletedOn() As DateTime
			Get
				Dim prop As DateTime? = GetColumnValue(Of DateTime?)(Columns.DeletedOn)
				If Not prop.HasValue Then
					Return New DateTime(1900, 1, 1)
				Else
					Return prop.Value
				End If
			End Get
			Set
				SetColumnValue(Columns.DeletedOn, value)
			End Set
		End Property
		
		<XmlIgnore()> _
		Public Property DeletedOnHasValue() As Boolean
			Get
			   Return Not GetColumnValue(Of DateTime?)(Columns.DeletedOn) Is Nothing
			End Get
			Set
			Dim prop As DateTime? = GetColumnValue(Of DateTime?)(Columns.DeletedOn)
			If Not value Then
				  SetColumnValue(Columns.DeletedOn, Nothing)
			Else
			  If value And Not prop.HasValue Then
					 SetColumnValue(Columns.DeletedOn, New DateTime(1900, 1, 1))
				End If
			End If
			End Set
		End Property
		
		<XmlAttribute("DeletedBy")> _
		Public Property DeletedBy() As String
			Get
				Return GetColumnValue(Of String)(Columns.DeletedBy)
			End Get
			Set
				SetColumnValue(Columns.DeletedBy, value)
			End Set
		End Property
		
		#End Region
		
		#Region "ForeignKey Properties"
		
		
		#End Region
		
		
		#Region "Used Keys"
		
		#End Region
		
		#Region "Typed Columns"
		
		''' <summary>
		''' Each accessor returns a schema column by its position in GetTableSchema's Add order,
		''' from 0 for the key to 15 for DeletedBy. They go through Schema, so the schema is built
		''' on first use.
		''' </summary>
		Public Shared ReadOnly Property PK_ExpIGEEFE_RecBancariaLinhasColumn() As TableSchema.TableColumn
			Get
				Return Schema.Columns(0)
			End Get
		End Property
		
		Public Shared ReadOnly Property Fk_ExpIGEEFE_RecBancariaColumn() As TableSchema.TableColumn
			Get
				Return Schema.Columns(1)
			End Get
		End Property
		
		Public Shared ReadOnly Property DescricaoBancoColumn() As TableSchema.TableColumn
			Get
				Return Schema.Columns(2)
			End Get
		End Property
		
		Public Shared ReadOnly Property IBANColumn() As TableSchema.TableColumn
			Get
				Return Schema.Columns(3)
			End Get
		End Property
		
		Public Shared ReadOnly Property BICSWIFTColumn() As TableSchema.TableColumn
			Get
				Return Schema.Columns(4)
			End Get
		End Property
		
		Public Shared ReadOnly Property SaldoBancarioColumn() As TableSchema.TableColumn
			Get
				Return Schema.Columns(5)
			End Get
		End Property
		
		Public Shared ReadOnly Property OPTransitoAdicionarColumn() As TableSchema.TableColumn
			Get
				Return Schema.Columns(6)
			End Get
		End Property
		
		Public Shared ReadOnly Property OPTransitoSubtrairColumn() As TableSchema.TableColumn
			Get
				Return Schema.Columns(7)
			End Get
		End Property
		
		Public Shared ReadOnly Property SaldoContabilisticoColumn() As TableSchema.TableColumn
			Get
				Return Schema.Columns(8)
			End Get
		End Property
		
		Public Shared ReadOnly Property ComissoesColumn() As TableSchema.TableColumn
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
		
		#End Region
		
	#Region "Columns Struct"
	''' <summary>
	''' These name strings are the keys for GetColumnValue and SetColumnValue, so each must match a
	''' ColumnName in GetTableSchema exactly.
	''' </summary>
	Public Structure Columns
		
		 ''' <summary>
		 ''' A Visual Basic structure must declare at least one instance member, and every other
		 ''' field here is Shared, so this field only satisfies that rule.
		 ''' </summary>
		 Dim x As Integer
		 Public Shared PK_ExpIGEEFE_RecBancariaLinhas As String = "PK_ExpIGEEFE_RecBancariaLinhas"
		 Public Shared Fk_ExpIGEEFE_RecBancaria As String = "Fk_ExpIGEEFE_RecBancaria"
		 Public Shared DescricaoBanco As String = "DescricaoBanco"
		 Public Shared IBAN As String = "IBAN"
		 Public Shared BICSWIFT As String = "BICSWIFT"
		 Public Shared SaldoBancario As String = "SaldoBancario"
		 Public Shared OPTransitoAdicionar As String = "OPTransitoAdicionar"
		 Public Shared OPTransitoSubtrair As String = "OPTransitoSubtrair"
		 Public Shared SaldoContabilistico As String = "SaldoContabilistico"
		 Public Shared Comissoes As String = "Comissoes"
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
