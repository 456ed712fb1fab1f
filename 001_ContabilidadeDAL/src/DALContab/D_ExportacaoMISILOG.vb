' Maps one row of the dbo.D_ExportacaoMISILOG table onto a SubSonic ActiveRecord, describing its
' seventeen columns once in a shared schema and exposing them as typed properties. The schema is
' built lazily: constructors and the Schema property call SetSQLProps, which fills BaseSchema and
' registers the table with the SubSonicProviderContabilidade provider. The Typed Columns
' properties then read columns by position from that schema. Property accessors go through
' GetColumnValue and SetColumnValue, keyed by the names in the Columns structure. Nullable columns
' read back as fixed fallback values, with paired HasValue flags showing the real null state, and
' the shared Insert and Update methods save under the current web or thread user name.
Option Strict Off
Option Explicit On
Imports System
Imports SubSonic
Imports SubSonic.Utilities
Imports System.ComponentModel
Imports System.Data
Imports System.Data.SqlClient
Imports System.Xml.Serialization

Namespace DALContab
'''<summary>
''' This is an ActiveRecord class which wraps the D_ExportacaoMISILOG table.
'''</summary>
<Serializable()> _
Public Class D_ExportacaoMISILOG
    Inherits ActiveRecord(Of D_ExportacaoMISILOG)
	
	#Region ".ctors and Default Settings"
		
	''' <summary>
	''' Builds an empty record for a new row: the schema is made ready first so that SetDefaults and
	''' MarkNew have column definitions to work against.
	''' </summary>
	Public Sub New()
		
		' Must run before any column access, since every later step looks columns up in the shared
		' schema that this call builds on first use.
		SetSQLProps()
        InitSetDefaults()
		' Flags the record as new, so a later Save inserts a row rather than updating one.
		MarkNew()
		
	End Sub
	
	''' <summary>
	''' Variant of the empty constructor: defaults come from ForceDefaults only when asked, and
	''' otherwise SetDefaults is skipped entirely. Either way, the record ends up marked new.
	''' </summary>
	Public Sub New(useDatabaseDefaults as Boolean)
		
		SetSQLProps()
		if useDatabaseDefaults Then
            ForceDefaults()
		End if
		MarkNew()
		
	End Sub
	
	''' <summary>
	''' Thin wrapper so the parameterless and loading constructors share one call for applying
	''' column defaults.
	''' </summary>
	Private Sub InitSetDefaults()
	
		SetDefaults()
		
	End Sub
	
	''' <summary>
	''' Loads an existing row by primary key value (PK_ExportacaoMISILOG). Defaults are applied
	''' before the load, so columns the load does not set keep them.
	''' </summary>
	Public Sub New(keyID As Object)
		
		SetSQLProps()
		InitSetDefaults()
		LoadByKey(keyID)
		
	End Sub
	
	''' <summary>
	''' Loads a row by matching one column name to a value; the Columns structure supplies the
	''' names, for example Columns.NomeFicheiroXML.
	''' </summary>
	Public Sub New(columnName as String, columnValue as Object)
		
		SetSQLProps()
		InitSetDefaults()
		LoadByParam(columnName,columnValue)
	End Sub
	
	''' <summary>
	''' Entry point for schema setup used by every constructor and by Schema. It is cheap to call
	''' repeatedly, because GetTableSchema returns at once after the first build.
	''' </summary>
	Protected Shared Sub SetSQLProps()
		GetTableSchema()
	End Sub

	''' <summary>
	''' Shared access to the table definition that builds it on demand. Callers such as CreateQuery
	''' and the Typed Columns properties can use it without constructing a record first.
	''' </summary>
	Public Shared ReadOnly Property Schema() As TableSchema.Table
		Get
			if(BaseSchema is nothing) Then
				SetSQLProps()
			End if
			Return BaseSchema
		End Get
	End Property
	
	''' <summary>
	''' Describes the table once per application: each column's name, database type, length and key
	''' flags, added in a fixed order.
	''' </summary>
	Private Shared Sub GetTableSchema()	
		' Guards the whole build, so the schema object and its provider registration are created
		' only while the base class reports the schema as uninitialised.
		If(Not IsSchemaInitialized)Then
            'Schema declaration
            Dim tblSchema As TableSchema.Table
            ' Ties the table to the SubSonicProviderContabilidade provider, so queries and saves
            ' for this record run against that provider's connection.
            tblSchema = New TableSchema.Table("D_ExportacaoMISILOG", TableType.Table, DataService.GetInstance("SubSonicProviderContabilidade"))
            tblSchema.Columns = New TableSchema.TableColumnCollection()
            tblSchema.SchemaName = "dbo"
            'columns
            Dim colvarPKExportacaoMISILOG As TableSchema.TableColumn = New TableSchema.TableColumn(tblSchema)
            colvarPKExportacaoMISILOG.ColumnName = "PK_ExportacaoMISILOG"
            colvarPKExportacaoMISILOG.DataType = DbType.Int32
            colvarPKExportacaoMISILOG.MaxLength = 0
            ' The key is generated by the database, which is why Insert never assigns
            ' PK_ExportacaoMISILOG and Update needs it passed in.
            colvarPKExportacaoMISILOG.AutoIncrement = True
            colvarPKExportacaoMISILOG.IsNullable = False
            colvarPKExportacaoMISILOG.IsPrimaryKey = True
            colvarPKExportacaoMISILOG.IsForeignKey = False
            colvarPKExportacaoMISILOG.IsReadOnly = False
            tblSchema.Columns.Add(colvarPKExportacaoMISILOG)

            ' Marked nullable and not as a foreign key in the schema. That is why the
            ' FK_ExportacaoMISI property pairs with FK_ExportacaoMISIHasValue to tell null from
            ' zero.
            Dim colvarFKExportacaoMISI As TableSchema.TableColumn = New TableSchema.TableColumn(tblSchema)
            colvarFKExportacaoMISI.ColumnName = "FK_ExportacaoMISI"
            colvarFKExportacaoMISI.DataType = DbType.Int32
            colvarFKExportacaoMISI.MaxLength = 0
            colvarFKExportacaoMISI.AutoIncrement = False
            colvarFKExportacaoMISI.IsNullable = True
            colvarFKExportacaoMISI.IsPrimaryKey = False
            colvarFKExportacaoMISI.IsForeignKey = False
            colvarFKExportacaoMISI.IsReadOnly = False
            tblSchema.Columns.Add(colvarFKExportacaoMISI)

            ' The two boolean flags are nullable here, so their properties report False both for a
            ' stored False and for a missing value.
            Dim colvarEnviouFicheiro As TableSchema.TableColumn = New TableSchema.TableColumn(tblSchema)
            colvarEnviouFicheiro.ColumnName = "EnviouFicheiro"
            colvarEnviouFicheiro.DataType = DbType.Boolean
            colvarEnviouFicheiro.MaxLength = 0
            colvarEnviouFicheiro.AutoIncrement = False
            colvarEnviouFicheiro.IsNullable = True
            colvarEnviouFicheiro.IsPrimaryKey = False
            colvarEnviouFicheiro.IsForeignKey = False
            colvarEnviouFicheiro.IsReadOnly = False
            tblSchema.Columns.Add(colvarEnviouFicheiro)

            Dim colvarEnvioComSucesso As TableSchema.TableColumn = New TableSchema.TableColumn(tblSchema)
            colvarEnvioComSucesso.ColumnName = "EnvioComSucesso"
            colvarEnvioComSucesso.DataType = DbType.Boolean
            colvarEnvioComSucesso.MaxLength = 0
            colvarEnvioComSucesso.AutoIncrement = False
            colvarEnvioComSucesso.IsNullable = True
            colvarEnvioComSucesso.IsPrimaryKey = False
            colvarEnvioComSucesso.IsForeignKey = False
            colvarEnvioComSucesso.IsReadOnly = False
            tblSchema.Columns.Add(colvarEnvioComSucesso)

            ' AnsiString columns hold non-Unicode text. The MaxLength here (255) is the limit a
            ' value must respect to fit the column.
            Dim colvarRelatorioEnvio As TableSchema.TableColumn = New TableSchema.TableColumn(tblSchema)
            colvarRelatorioEnvio.ColumnName = "RelatorioEnvio"
            colvarRelatorioEnvio.DataType = DbType.AnsiString
            colvarRelatorioEnvio.MaxLength = 255
            colvarRelatorioEnvio.AutoIncrement = False
            colvarRelatorioEnvio.IsNullable = True
            colvarRelatorioEnvio.IsPrimaryKey = False
            colvarRelatorioEnvio.IsForeignKey = False
            colvarRelatorioEnvio.IsReadOnly = False
            tblSchema.Columns.Add(colvarRelatorioEnvio)

            Dim colvarDataEnvio As TableSchema.TableColumn = New TableSchema.TableColumn(tblSchema)
            colvarDataEnvio.ColumnName = "DataEnvio"
            colvarDataEnvio.DataType = DbType.DateTime
            colvarDataEnvio.MaxLength = 0
            colvarDataEnvio.AutoIncrement = False
            colvarDataEnvio.IsNullable = True
            colvarDataEnvio.IsPrimaryKey = False
            colvarDataEnvio.IsForeignKey = False
            colvarDataEnvio.IsReadOnly = False
            tblSchema.Columns.Add(colvarDataEnvio)

            Dim colvarVersaoSoftware As TableSchema.TableColumn = New TableSchema.TableColumn(tblSchema)
            colvarVersaoSoftware.ColumnName = "VersaoSoftware"
            colvarVersaoSoftware.DataType = DbType.AnsiString
            colvarVersaoSoftware.MaxLength = 50
            colvarVersaoSoftware.AutoIncrement = False
            colvarVersaoSoftware.IsNullable = True
            colvarVersaoSoftware.IsPrimaryKey = False
            colvarVersaoSoftware.IsForeignKey = False
            colvarVersaoSoftware.IsReadOnly = False
            tblSchema.Columns.Add(colvarVersaoSoftware)

            ' Binary columns with MaxLength Integer.MaxValue hold byte content of effectively
            ' unbounded size. The RelatorioErros and FicheiroXML properties expose them as Byte()
            ' arrays.
            Dim colvarRelatorioErros As TableSchema.TableColumn = New TableSchema.TableColumn(tblSchema)
            colvarRelatorioErros.ColumnName = "RelatorioErros"
            colvarRelatorioErros.DataType = DbType.Binary
            colvarRelatorioErros.MaxLength = 2147483647
            colvarRelatorioErros.AutoIncrement = False
            colvarRelatorioErros.IsNullable = True
            colvarRelatorioErros.IsPrimaryKey = False
            colvarRelatorioErros.IsForeignKey = False
            colvarRelatorioErros.IsReadOnly = False
            tblSchema.Columns.Add(colvarRelatorioErros)

            Dim colvarFicheiroXML As TableSchema.TableColumn = New TableSchema.TableColumn(tblSchema)
            colvarFicheiroXML.ColumnName = "FicheiroXML"
            colvarFicheiroXML.DataType = DbType.Binary
            colvarFicheiroXML.MaxLength = 2147483647
            colvarFicheiroXML.AutoIncrement = False
            colvarFicheiroXML.IsNullable = True
            colvarFicheiroXML.IsPrimaryKey = False
            colvarFicheiroXML.IsForeignKey = False
            colvarFicheiroXML.IsReadOnly = False
            tblSchema.Columns.Add(colvarFicheiroXML)

            Dim colvarNomeFicheiroXML As TableSchema.TableColumn = New TableSchema.TableColumn(tblSchema)
            colvarNomeFicheiroXML.ColumnName = "NomeFicheiroXML"
            colvarNomeFicheiroXML.DataType = DbType.AnsiString
            colvarNomeFicheiroXML.MaxLength = 50
            colvarNomeFicheiroXML.AutoIncrement = False
            colvarNomeFicheiroXML.IsNullable = True
            colvarNomeFicheiroXML.IsPrimaryKey = False
            colvarNomeFicheiroXML.IsForeignKey = False
            colvarNomeFicheiroXML.IsReadOnly = False
            tblSchema.Columns.Add(colvarNomeFicheiroXML)

            Dim colvarEnderecoIP As TableSchema.TableColumn = New TableSchema.TableColumn(tblSchema)
            colvarEnderecoIP.ColumnName = "EnderecoIP"
            colvarEnderecoIP.DataType = DbType.AnsiString
            colvarEnderecoIP.MaxLength = 50
            colvarEnderecoIP.AutoIncrement = False
            colvarEnderecoIP.IsNullable = True
            colvarEnderecoIP.IsPrimaryKey = False
            colvarEnderecoIP.IsForeignKey = False
            colvarEnderecoIP.IsReadOnly = False
            tblSchema.Columns.Add(colvarEnderecoIP)

            Dim colvarUtilizador As TableSchema.TableColumn = New TableSchema.TableColumn(tblSchema)
            colvarUtilizador.ColumnName = "Utilizador"
            colvarUtilizador.DataType = DbType.AnsiString
            colvarUtilizador.MaxLength = 255
            colvarUtilizador.AutoIncrement = False
            colvarUtilizador.IsNullable = True
            colvarUtilizador.IsPrimaryKey = False
            colvarUtilizador.IsForeignKey = False
            colvarUtilizador.IsReadOnly = False
            tblSchema.Columns.Add(colvarUtilizador)

            Dim colvarCreatedOn As TableSchema.TableColumn = New TableSchema.TableColumn(tblSchema)
            colvarCreatedOn.ColumnName = "CreatedOn"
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
            colvarCreatedBy.MaxLength = 50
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
            colvarModifiedBy.MaxLength = 50
            colvarModifiedBy.AutoIncrement = False
            colvarModifiedBy.IsNullable = True
            colvarModifiedBy.IsPrimaryKey = False
            colvarModifiedBy.IsForeignKey = False
            colvarModifiedBy.IsReadOnly = False
            tblSchema.Columns.Add(colvarModifiedBy)

            ' Last column added, so it sits at index 16 in Schema.Columns. Any column inserted
            ' above it would shift the indexes that the Typed Columns properties rely on.
            Dim colvarResultadoIGEFE As TableSchema.TableColumn = New TableSchema.TableColumn(tblSchema)
            colvarResultadoIGEFE.ColumnName = "ResultadoIGEFE"
            colvarResultadoIGEFE.DataType = DbType.AnsiString
            colvarResultadoIGEFE.MaxLength = 2147483647
            colvarResultadoIGEFE.AutoIncrement = False
            colvarResultadoIGEFE.IsNullable = True
            colvarResultadoIGEFE.IsPrimaryKey = False
            colvarResultadoIGEFE.IsForeignKey = False
            colvarResultadoIGEFE.IsReadOnly = False
            tblSchema.Columns.Add(colvarResultadoIGEFE)

            ' Publishes the finished definition as the base schema and adds it to the provider
            ' under the table name, so later lookups and queries on this table find it.
            BaseSchema = tblSchema
            'add this schema to the provider
            'so we can query it later
            DataService.Providers("SubSonicProviderContabilidade").AddSchema("D_ExportacaoMISILOG",tblSchema)
        End if
	End Sub
	
	''' <summary>
	''' Starts a SubSonic query against this table, going through Schema so the definition is built
	''' first if needed.
	''' </summary>
	Public Shared Function CreateQuery() As Query
		Return New Query(Schema)
	End Function
	#End Region
	
	#Region "Props"
	  
    ''' <summary>
    ''' Read through GetColumnValue(Of Integer) without a null check, because the column is declared
    ''' non-nullable and auto-incremented.
    ''' </summary>
    <XmlAttribute("PK_ExportacaoMISILOG")> _
	Public Property PK_ExportacaoMISILOG As Integer 
		Get
			Return GetColumnValue(Of Integer)(Columns.PK_ExportacaoMISILOG)
		End Get
		Set(value As Integer)
			SetColumnValue(Columns.PK_ExportacaoMISILOG, value)
		End Set
	End Property
	
	  
    ''' <summary>
    ''' Reads a nullable integer and turns a null into 0. A stored 0 and a missing value therefore
    ''' look the same here; use FK_ExportacaoMISIHasValue to tell them apart.
    ''' </summary>
    <XmlAttribute("FK_ExportacaoMISI")> _
	Public Property FK_ExportacaoMISI As Integer 
		Get
            Dim result As Nullable(Of Integer) = GetColumnValue(Of Nullable(Of Integer))(Columns.FK_ExportacaoMISI)
			If Not result Is Nothing then
				Return CType(result, Integer)
			Else
				Return CType(0 ,Integer)
            End If
		End Get
		Set(value As Integer)
			SetColumnValue(Columns.FK_ExportacaoMISI, value)
		End Set
	End Property
	
	''' <summary>
	''' XmlIgnore keeps this helper flag out of XML output, so only the column values are serialized
	''' as attributes.
	''' </summary>
	<XmlIgnore()> _
	Public Property FK_ExportacaoMISIHasValue As Boolean
		Get
            Return ((Not GetColumnValue(Of Nullable(Of Integer))(Columns.FK_ExportacaoMISI) Is Nothing))
		End Get
		Set(value As Boolean)
			' Setting False clears the column to null. Setting True writes the fallback only when
			' the column is currently null: with a null column it stores 0, and with 25 stored the
			' value stays 25.
			Dim result As Nullable(Of Integer) = GetColumnValue(Of Nullable(Of Integer))(Columns.FK_ExportacaoMISI)

            If value = false Then
                SetColumnValue(Columns.FK_ExportacaoMISI, Nothing)
            Else
                If value And Not result.HasValue Then
                    SetColumnValue(Columns.FK_ExportacaoMISI, 0)
                End If
            End If
		End Set
	End Property
	  
    ''' <summary>
    ''' A null EnviouFicheiro reads as False. The same fallback holds for EnvioComSucesso below.
    ''' </summary>
    <XmlAttribute("EnviouFicheiro")> _
	Public Property EnviouFicheiro As Boolean 
		Get
            Dim result As Nullable(Of Boolean) = GetColumnValue(Of Nullable(Of Boolean))(Columns.EnviouFicheiro)
			If Not result Is Nothing then
				Return CType(result, Boolean)
			Else
				Return CType(False ,Boolean)
            End If
		End Get
		Set(value As Boolean)
			SetColumnValue(Columns.EnviouFicheiro, value)
		End Set
	End Property
	
	''' <summary>
	''' Same null-tracking rule as FK_ExportacaoMISIHasValue, with False as the value written when a
	''' null column is switched on.
	''' </summary>
	<XmlIgnore()> _
	Public Property EnviouFicheiroHasValue As Boolean
		Get
            Return ((Not GetColumnValue(Of Nullable(Of Boolean))(Columns.EnviouFicheiro) Is Nothing))
		End Get
		Set(value As Boolean)
			Dim result As Nullable(Of Boolean) = GetColumnValue(Of Nullable(Of Boolean))(Columns.EnviouFicheiro)

            If value = false Then
                SetColumnValue(Columns.EnviouFicheiro, Nothing)
            Else
                If value And Not result.HasValue Then
                    SetColumnValue(Columns.EnviouFicheiro, False)
                End If
            End If
		End Set
	End Property
	  
    <XmlAttribute("EnvioComSucesso")> _
	Public Property EnvioComSucesso As Boolean 
		Get
            Dim result As Nullable(Of Boolean) = GetColumnValue(Of Nullable(Of Boolean))(Columns.EnvioComSucesso)
			If Not result Is Nothing then
				Return CType(result, Boolean)
			Else
				Return CType(False ,Boolean)
            End If
		End Get
		Set(value As Boolean)
			SetColumnValue(Columns.EnvioComSucesso, value)
		End Set
	End Property
	
	<XmlIgnore()> _
	Public Property EnvioComSucessoHasValue As Boolean
		Get
            Return ((Not GetColumnValue(Of Nullable(Of Boolean))(Columns.EnvioComSucesso) Is Nothing))
		End Get
		Set(value As Boolean)
			Dim result As Nullable(Of Boolean) = GetColumnValue(Of Nullable(Of Boolean))(Columns.EnvioComSucesso)

            If value = false Then
                SetColumnValue(Columns.EnvioComSucesso, Nothing)
            Else
                If value And Not result.HasValue Then
                    SetColumnValue(Columns.EnvioComSucesso, False)
                End If
            End If
		End Set
	End Property
	  
    ''' <summary>
    ''' String columns pass null through unchanged, so they need no HasValue companion.
    ''' </summary>
    <XmlAttribute("RelatorioEnvio")> _
	Public Property RelatorioEnvio As String 
		Get
			Return GetColumnValue(Of String)(Columns.RelatorioEnvio)
		End Get
		Set(value As String)
			SetColumnValue(Columns.RelatorioEnvio, value)
		End Set
	End Property
	  
    ''' <summary>
    ''' A null DataEnvio reads as 1 January 1900. Callers comparing dates should check
    ''' DataEnvioHasValue rather than treat that date as a real value.
    ''' </summary>
    <XmlAttribute("DataEnvio")> _
	Public Property DataEnvio As DateTime 
		Get
            Dim result As Nullable(Of DateTime) = GetColumnValue(Of Nullable(Of DateTime))(Columns.DataEnvio)
			If Not result Is Nothing then
				Return CType(result, DateTime)
			Else
				Return CType(new DateTime(1900,1,1) ,DateTime)
            End If
		End Get
		Set(value As DateTime)
			SetColumnValue(Columns.DataEnvio, value)
		End Set
	End Property
	
	''' <summary>
	''' Switching this flag on for a null column stores 1 January 1900, the same date the getter
	''' returns for null. After that, the getter's result does not change, but the column is no
	''' longer null.
	''' </summary>
	<XmlIgnore()> _
	Public Property DataEnvioHasValue As Boolean
		Get
            Return ((Not GetColumnValue(Of Nullable(Of DateTime))(Columns.DataEnvio) Is Nothing))
		End Get
		Set(value As Boolean)
			Dim result As Nullable(Of DateTime) = GetColumnValue(Of Nullable(Of DateTime))(Columns.DataEnvio)

            If value = false Then
                SetColumnValue(Columns.DataEnvio, Nothing)
            Else
                If value And Not result.HasValue Then
                    SetColumnValue(Columns.DataEnvio, New DateTime(1900,1,1))
                End If
            End If
		End Set
	End Property
	  
    <XmlAttribute("VersaoSoftware")> _
	Public Property VersaoSoftware As String 
		Get
			Return GetColumnValue(Of String)(Columns.VersaoSoftware)
		End Get
		Set(value As String)
			SetColumnValue(Columns.VersaoSoftware, value)
		End Set
	End Property
	  
    ''' <summary>
    ''' Exposes the binary error report as raw bytes. A null column comes back as Nothing rather
    ''' than as an empty array.
    ''' </summary>
    <XmlAttribute("RelatorioErros")> _
	Public Property RelatorioErros As Byte()
		Get
			Return GetColumnValue(Of Byte())(Columns.RelatorioErros)
		End Get
		Set(value As Byte())
			SetColumnValue(Columns.RelatorioErros, value)
		End Set
	End Property
	  
    ''' <summary>
    ''' Holds the XML file content as bytes. NomeFicheiroXML, limited to 50 characters, stores its
    ''' name separately.
    ''' </summary>
    <XmlAttribute("FicheiroXML")> _
	Public Property FicheiroXML As Byte()
		Get
			Return GetColumnValue(Of Byte())(Columns.FicheiroXML)
		End Get
		Set(value As Byte())
			SetColumnValue(Columns.FicheiroXML, value)
		End Set
	End Property
	  
    <XmlAttribute("NomeFicheiroXML")> _
	Public Property NomeFicheiroXML As String 
		Get
			Return GetColumnValue(Of String)(Columns.NomeFicheiroXML)
		End Get
		Set(value As String)
			SetColumnValue(Columns.NomeFicheiroXML, value)
		End Set
	End Property
	  
    <XmlAttribute("EnderecoIP")> _
	Public Property EnderecoIP As String 
		Get
			Return GetColumnValue(Of String)(Columns.EnderecoIP)
		End Get
		Set(value As String)
			SetColumnValue(Columns.EnderecoIP, value)
		End Set
	End Property
	  
    <XmlAttribute("Utilizador")> _
	Public Property Utilizador As String 
		Get
			Return GetColumnValue(Of String)(Columns.Utilizador)
		End Get
		Set(value As String)
			SetColumnValue(Columns.Utilizador, value)
		End Set
	End Property
	  
    ''' <summary>
    ''' CreatedOn, like ModifiedOn below, follows the DataEnvio rule: null reads as 1 January 1900,
    ''' and the HasValue flag shows the real state.
    ''' </summary>
    <XmlAttribute("CreatedOn")> _
	Public Property CreatedOn As DateTime 
		Get
            Dim result As Nullable(Of DateTime) = GetColumnValue(Of Nullable(Of DateTime))(Columns.CreatedOn)
			If Not result Is Nothing then
				Return CType(result, DateTime)
			Else
				Return CType(new DateTime(1900,1,1) ,DateTime)
            End If
		End Get
		Set(value As DateTime)
			SetColumnValue(Columns.CreatedOn, value)
		End Set
	End Property
	
	''' <summary>
	''' Writes 1 January 1900 into a null CreatedOn when set True; clears it when set False.
	''' </summary>
	<XmlIgnore()> _
	Public Property CreatedOnHasValue As Boolean
		Get
            Return ((Not GetColumnValue(Of Nullable(Of DateTime))(Columns.CreatedOn) Is Nothing))
		End Get
		Set(value As Boolean)
			Dim result As Nullable(Of DateTime) = GetColumnValue(Of Nullable(Of DateTime))(Columns.CreatedOn)

            If value = false Then
                SetColumnValue(Columns.CreatedOn, Nothing)
            Else
                If value And Not result.HasValue Then
                    SetColumnValue(Columns.CreatedOn, New DateTime(1900,1,1))
                End If
            End If
		End Set
	End Property
	  
    <XmlAttribute("CreatedBy")> _
	Public Property CreatedBy As String 
		Get
			Return GetColumnValue(Of String)(Columns.CreatedBy)
		End Get
		Set(value As String)
			SetColumnValue(Columns.CreatedBy, value)
		End Set
	End Property
	  
    <XmlAttribute("ModifiedOn")> _
	Public Property ModifiedOn As DateTime 
		Get
            Dim result As Nullable(Of DateTime) = GetColumnValue(Of Nullable(Of DateTime))(Columns.ModifiedOn)
			If Not result Is Nothing then
				Return CType(result, DateTime)
			Else
				Return CType(new DateTime(1900,1,1) ,DateTime)
            End If
		End Get
		Set(value As DateTime)
			SetColumnValue(Columns.ModifiedOn, value)
		End Set
	End Property
	
	''' <summary>
	''' Same null-tracking rule as CreatedOnHasValue, applied to ModifiedOn.
	''' </summary>
	<XmlIgnore()> _
	Public Property ModifiedOnHasValue As Boolean
		Get
            Return ((Not GetColumnValue(Of Nullable(Of DateTime))(Columns.ModifiedOn) Is Nothing))
		End Get
		Set(value As Boolean)
			Dim result As Nullable(Of DateTime) = GetColumnValue(Of Nullable(Of DateTime))(Columns.ModifiedOn)

            If value = false Then
                SetColumnValue(Columns.ModifiedOn, Nothing)
            Else
                If value And Not result.HasValue Then
                    SetColumnValue(Columns.ModifiedOn, New DateTime(1900,1,1))
                End If
            End If
		End Set
	End Property
	  
    <XmlAttribute("ModifiedBy")> _
	Public Property ModifiedBy As String 
		Get
			Return GetColumnValue(Of String)(Columns.ModifiedBy)
		End Get
		Set(value As String)
			SetColumnValue(Columns.ModifiedBy, value)
		End Set
	End Property
	  
    ''' <summary>
    ''' Mapped to an unbounded AnsiString column, so long result text fits without truncation by the
    ''' schema's length.
    ''' </summary>
    <XmlAttribute("ResultadoIGEFE")> _
	Public Property ResultadoIGEFE As String 
		Get
			Return GetColumnValue(Of String)(Columns.ResultadoIGEFE)
		End Get
		Set(value As String)
			SetColumnValue(Columns.ResultadoIGEFE, value)
		End Set
	End Property
	
	#End Region
	
	
    #Region "ForeignKey Properties"

    #End Region
	
	#Region "Aggregate Properties"

    #End Region
	
    #Region "View Properties"

    #End Region
	
	#Region "Custom Methods"		
	Public Shared Sub Insert(varFK_ExportacaoMISI As Integer,varEnviouFicheiro As Boolean,varEnvioComSucesso As Boolean,varRelatorioEnvio As String,varDataEnvio As DateTime,varVersaoSoftware As String,varRelatorioErros As Byte(),varFicheiroXML As Byte(),varNomeFicheiroXML As String,varEnderecoIP As String,varUtilizador As String,varCreatedOn As DateTime,varCreatedBy As String,varModifiedOn As DateTime,varModifiedBy As String,varResultadoIGEFE As String)
	    ' The parameterless constructor applies defaults and marks the record new, so Save below
	    ' inserts.
	    Dim item As New D_ExportacaoMISILOG()	
		
		' Every nullable column is assigned through its typed setter, so Insert never leaves
		' FK_ExportacaoMISI, the flags or the dates null. For example, a 0 passed here is stored
		' as 0, not as null.
		item.FK_ExportacaoMISI = varFK_ExportacaoMISI	
		item.EnviouFicheiro = varEnviouFicheiro	
		item.EnvioComSucesso = varEnvioComSucesso	
		item.RelatorioEnvio = varRelatorioEnvio	
		item.DataEnvio = varDataEnvio	
		item.VersaoSoftware = varVersaoSoftware	
		' Byte arrays are handed to SetColumnValue as given; passing Nothing stores a null in the
		' binary column.
		item.RelatorioErros = varRelatorioErros	
		item.FicheiroXML = varFicheiroXML	
		item.NomeFicheiroXML = varNomeFicheiroXML	
		item.EnderecoIP = varEnderecoIP	
		item.Utilizador = varUtilizador	
		item.CreatedOn = varCreatedOn	
		item.CreatedBy = varCreatedBy	
		item.ModifiedOn = varModifiedOn	
		item.ModifiedBy = varModifiedBy	
		item.ResultadoIGEFE = varResultadoIGEFE	
					
		' Outside a web request there is no HttpContext, so the name comes from the current
		' thread's principal; within a request it comes from the request's user. Either name is
		' the user passed to Save.
		If System.Web.HttpContext.Current Is Nothing Then
			item.Save(System.Threading.Thread.CurrentPrincipal.Identity.Name)
		Else
			item.Save(System.Web.HttpContext.Current.User.Identity.Name)
		End If		
	End Sub
	
	''' <summary>
	''' Writes all columns of an existing row, identified by varPK_ExportacaoMISILOG, from the
	''' arguments given. Every column is overwritten, not just the changed ones.
	''' </summary>
	Public Shared Sub Update(varPK_ExportacaoMISILOG As Integer,varFK_ExportacaoMISI As Integer,varEnviouFicheiro As Boolean,varEnvioComSucesso As Boolean,varRelatorioEnvio As String,varDataEnvio As DateTime,varVersaoSoftware As String,varRelatorioErros As Byte(),varFicheiroXML As Byte(),varNomeFicheiroXML As String,varEnderecoIP As String,varUtilizador As String,varCreatedOn As DateTime,varCreatedBy As String,varModifiedOn As DateTime,varModifiedBy As String,varResultadoIGEFE As String)
	    ' The record is built in memory rather than loaded, so no read from the database happens
	    ' before the save.
	    Dim item As New D_ExportacaoMISILOG()	
        ' The key must match an existing row, because it selects which row the save changes.
        item.PK_ExportacaoMISILOG = varPK_ExportacaoMISILOG	
		item.FK_ExportacaoMISI = varFK_ExportacaoMISI	
		item.EnviouFicheiro = varEnviouFicheiro	
		item.EnvioComSucesso = varEnvioComSucesso	
		item.RelatorioEnvio = varRelatorioEnvio	
		item.DataEnvio = varDataEnvio	
		item.VersaoSoftware = varVersaoSoftware	
		item.RelatorioErros = varRelatorioErros	
		item.FicheiroXML = varFicheiroXML	
		item.NomeFicheiroXML = varNomeFicheiroXML	
		item.EnderecoIP = varEnderecoIP	
		item.Utilizador = varUtilizador	
		item.CreatedOn = varCreatedOn	
		item.CreatedBy = varCreatedBy	
		item.ModifiedOn = varModifiedOn	
		item.ModifiedBy = varModifiedBy	
		item.ResultadoIGEFE = varResultadoIGEFE	
	
        ' The constructor marked the record new; resetting the flag makes Save treat it as an
        ' existing row keyed by PK_ExportacaoMISILOG instead of inserting a copy.
        item.IsNew = False        
		' Uses the same user-name choice as Insert: thread principal when there is no HttpContext,
		' request user otherwise.
		If System.Web.HttpContext.Current Is Nothing Then
			item.Save(System.Threading.Thread.CurrentPrincipal.Identity.Name)
		Else
			item.Save(System.Web.HttpContext.Current.User.Identity.Name)
		End If					
	End Sub
	
    #End Region	
	
	
    #Region "Typed Columns"
	  
    ''' <summary>
    ''' The Typed Columns properties index Schema.Columns by position. Each index matches the order
    ''' columns are added in GetTableSchema, from 0 for the key to 16 for ResultadoIGEFE.
    ''' </summary>
    Public Shared ReadOnly Property PK_ExportacaoMISILOGColumn() As TableSchema.TableColumn
		Get
			' Position 0 is the first column added, PK_ExportacaoMISILOG.
			Return Schema.Columns(0)
		End Get
	End Property
	
	  
    Public Shared ReadOnly Property FK_ExportacaoMISIColumn() As TableSchema.TableColumn
		Get
			Return Schema.Columns(1)
		End Get
	End Property
	
	  
    Public Shared ReadOnly Property EnviouFicheiroColumn() As TableSchema.TableColumn
		Get
			Return Schema.Columns(2)
		End Get
	End Property
	
	  
    Public Shared ReadOnly Property EnvioComSucessoColumn() As TableSchema.TableColumn
		Get
			Return Schema.Columns(3)
		End Get
	End Property
	
	  
    Public Shared ReadOnly Property RelatorioEnvioColumn() As TableSchema.TableColumn
		Get
			Return Schema.Columns(4)
		End Get
	End Property
	
	  
    Public Shared ReadOnly Property DataEnvioColumn() As TableSchema.TableColumn
		Get
			Return Schema.Columns(5)
		End Get
	End Property
	
	  
    Public Shared ReadOnly Property VersaoSoftwareColumn() As TableSchema.TableColumn
		Get
			Return Schema.Columns(6)
		End Get
	End Property
	
	  
    Public Shared ReadOnly Property RelatorioErrosColumn() As TableSchema.TableColumn
		Get
			Return Schema.Columns(7)
		End Get
	End Property
	
	  
    Public Shared ReadOnly Property FicheiroXMLColumn() As TableSchema.TableColumn
		Get
			Return Schema.Columns(8)
		End Get
	End Property
	
	  
    Public Shared ReadOnly Property NomeFicheiroXMLColumn() As TableSchema.TableColumn
		Get
			Return Schema.Columns(9)
		End Get
	End Property
	
	  
    Public Shared ReadOnly Property EnderecoIPColumn() As TableSchema.TableColumn
		Get
			Return Schema.Columns(10)
		End Get
	End Property
	
	  
    Public Shared ReadOnly Property UtilizadorColumn() As TableSchema.TableColumn
		Get
			Return Schema.Columns(11)
		End Get
	End Property
	
	  
    Public Shared ReadOnly Property CreatedOnColumn() As TableSchema.TableColumn
		Get
			Return Schema.Columns(12)
		End Get
	End Property
	
	  
    Public Shared ReadOnly Property CreatedByColumn() As TableSchema.TableColumn
		Get
			Return Schema.Columns(13)
		End Get
	End Property
	
	  
    Public Shared ReadOnly Property ModifiedOnColumn() As TableSchema.TableColumn
		Get
			Return Schema.Columns(14)
		End Get
	End Property
	
	  
    Public Shared ReadOnly Property ModifiedByColumn() As TableSchema.TableColumn
		Get
			Return Schema.Columns(15)
		End Get
	End Property
	
	  
    ''' <summary>
    ''' Index 16 is the seventeenth and last column added to the schema.
    ''' </summary>
    Public Shared ReadOnly Property ResultadoIGEFEColumn() As TableSchema.TableColumn
		Get
			Return Schema.Columns(16)
		End Get
	End Property
	
	#End Region	
	
	#Region "Columns Struct"
	''' <summary>
	''' Holds the column names used as keys by every GetColumnValue and SetColumnValue call above
	''' and by LoadByParam. Each string must equal the ColumnName given in GetTableSchema, or
	''' lookups would miss the column.
	''' </summary>
	Public Structure Columns
	    
		 Public x As Integer
		
		 ''' <summary>
		 ''' These are shared mutable fields, so they are read as Columns.PK_ExportacaoMISILOG
		 ''' without creating the structure; reassigning one would change the key every property
		 ''' uses.
		 ''' </summary>
		 Public Shared PK_ExportacaoMISILOG As String = "PK_ExportacaoMISILOG"
         Public Shared FK_ExportacaoMISI As String = "FK_ExportacaoMISI"
         Public Shared EnviouFicheiro As String = "EnviouFicheiro"
         Public Shared EnvioComSucesso As String = "EnvioComSucesso"
         Public Shared RelatorioEnvio As String = "RelatorioEnvio"
         Public Shared DataEnvio As String = "DataEnvio"
         Public Shared VersaoSoftware As String = "VersaoSoftware"
         Public Shared RelatorioErros As String = "RelatorioErros"
         Public Shared FicheiroXML As String = "FicheiroXML"
         Public Shared NomeFicheiroXML As String = "NomeFicheiroXML"
         Public Shared EnderecoIP As String = "EnderecoIP"
         Public Shared Utilizador As String = "Utilizador"
         Public Shared CreatedOn As String = "CreatedOn"
         Public Shared CreatedBy As String = "CreatedBy"
         Public Shared ModifiedOn As String = "ModifiedOn"
         Public Shared ModifiedBy As String = "ModifiedBy"
         Public Shared ResultadoIGEFE As String = "ResultadoIGEFE"
			
	End Structure
	#End Region	
End Class
End Namespace
