' Maps one row of the dbo.G_GuiaReceitaModulo table to a SubSonic ActiveRecord object served by
' the "SubSonicProviderContabilidade" provider. GetTableSchema describes the table's columns,
' stores the description in the shared BaseSchema and registers it with that provider.
' Constructors, the Schema property, CreateQuery and the positional column accessors all reach it
' through SetSQLProps. Typed properties read and write values by the column names held in the
' nested Columns structure, and HasValue companions expose SQL NULL for the nullable numeric and
' date columns. Shared Insert and Update fill a fresh object and save it under the web request's
' user name or else the thread principal's name.
Option Strict On
Option Explicit On


Imports System
Imports System.ComponentModel
Imports System.Xml.Serialization
Imports SubSonic
Imports SubSonic.Utilities
Imports System.Web

Namespace DALContab
	''' <summary>
'''  Tabela
''' </summary>
<Serializable> _
Public Class G_GuiaReceitaModulo
    Inherits ActiveRecord(Of G_GuiaReceitaModulo)
#Region " Construtores "
#Region " Default - Sem parâmetros "
	''' <summary>
    ''' Construtor padrão
    ''' </summary>
    Public Sub New()
        ' SetSQLProps runs first so the table schema exists before defaults are applied and before
        ' the object is flagged as new.
        SetSQLProps()
        InitSetDefaults()
		' MarkNew flags the object as not yet stored, so a later Save inserts a row instead of
		' updating one.
		MarkNew()
    End Sub
    ''' <summary>
    ''' With useDatabaseDefaults True, ForceDefaults is called instead of InitSetDefaults. With
    ''' False, neither default routine runs, so columns stay unset until assigned.
    ''' </summary>
    Public Sub New(useDatabaseDefaults As Boolean)
        SetSQLProps()
        If useDatabaseDefaults Then
            ForceDefaults()
        End If
        MarkNew()
    End Sub
	#End Region

	#Region " Temporary Lazy instance with specified ID "
    ''' <summary>
    ''' Thin wrapper around SetDefaults, shared by the parameterless, key and column/value
    ''' constructors.
    ''' </summary>
    Private Sub InitSetDefaults()
        SetDefaults()
    End Sub
    ''' <summary>
    ''' Inicializa o objeto padrão com o ID informado
    ''' </summary>
    Public Sub New(keyID As Object)
        ' Unlike the parameterless constructor, this one does not call MarkNew. The object's state
        ' comes from the row that LoadByKey fetches by primary key.
        SetSQLProps()
        InitSetDefaults()
        LoadByKey(keyID)
    End Sub
	#End Region

	#Region " Temporary Lazy instance with specified ID "
    ''' <summary>
    ''' Inicializa o objeto padrão com os valores do parâmetro
    ''' </summary>
    Public Sub New(columnName As String, columnValue As Object)
        SetSQLProps()
        InitSetDefaults()
        ' Loads the row whose column named columnName equals columnValue. The name should match
        ' one of the strings in the Columns structure.
        LoadByParam(columnName, columnValue)
    End Sub
	#End Region
#End Region

#Region " Esquema "
	''' <summary>
	''' Adiciona as propriedades da tabela G_GuiaReceitaModulo ao objeto
	''' </summary>
    Protected Shared Sub SetSQLProps()
		' Shared, so shared members such as Schema and CreateQuery can trigger schema setup
		' without an instance.
		GetTableSchema()
	End Sub

    ''' <summary>
    ''' Esquema da tabela
    ''' </summary>
    Public Shared ReadOnly Property Schema() As TableSchema.Table
		Get
            ' Lazy setup: the first read of Schema builds the table description if BaseSchema is
            ' still unset.
            If BaseSchema Is Nothing Then
				SetSQLProps()
			End If
            Return BaseSchema
		End Get
	End Property

    ''' <summary>
    ''' Retorna a Tabela
    ''' </summary>
    Private Shared Sub GetTableSchema()
		' The build and provider registration happen only while IsSchemaInitialized reports false,
		' so repeated constructor calls do not rebuild the schema.
		If Not IsSchemaInitialized Then
			'Schema declaration
			Dim schemaTable As TableSchema.Table = New TableSchema.Table("G_GuiaReceitaModulo" , TableType.Table, DataService.GetInstance("SubSonicProviderContabilidade"))
			schemaTable.Columns = New TableSchema.TableColumnCollection()
			schemaTable.SchemaName = "dbo"
			'columns
			Dim colvarPK_GuiaReceitaModulo As TableSchema.TableColumn = New TableSchema.TableColumn(schemaTable)
			colvarPK_GuiaReceitaModulo.ColumnName = "PK_GuiaReceitaModulo"
			colvarPK_GuiaReceitaModulo.DataType = DbType.Int32
			colvarPK_GuiaReceitaModulo.MaxLength = 0
			' AutoIncrement together with IsPrimaryKey means the database supplies the key on
			' insert, which is why Insert never sets PK_GuiaReceitaModulo.
			colvarPK_GuiaReceitaModulo.AutoIncrement = True
			colvarPK_GuiaReceitaModulo.IsNullable = False
			colvarPK_GuiaReceitaModulo.IsPrimaryKey = True
			colvarPK_GuiaReceitaModulo.IsForeignKey = False
			colvarPK_GuiaReceitaModulo.IsReadOnly = False
			schemaTable.Columns.Add(colvarPK_GuiaReceitaModulo)
			
			Dim colvarFK_GuiaReceita As TableSchema.TableColumn = New TableSchema.TableColumn(schemaTable)
			colvarFK_GuiaReceita.ColumnName = "FK_GuiaReceita"
			colvarFK_GuiaReceita.DataType = DbType.Int32
			colvarFK_GuiaReceita.MaxLength = 0
			colvarFK_GuiaReceita.AutoIncrement = False
			' Nullable, which is what FK_GuiaReceitaHasValue reports and toggles. IsForeignKey is
			' False, so the schema declares no relation for this column.
			colvarFK_GuiaReceita.IsNullable = True
			colvarFK_GuiaReceita.IsPrimaryKey = False
			colvarFK_GuiaReceita.IsForeignKey = False
			colvarFK_GuiaReceita.IsReadOnly = False
			schemaTable.Columns.Add(colvarFK_GuiaReceita)
			
			Dim colvarCodigo As TableSchema.TableColumn = New TableSchema.TableColumn(schemaTable)
			colvarCodigo.ColumnName = "Codigo"
			colvarCodigo.DataType = DbType.AnsiString
			' AnsiString with MaxLength 50 describes non-Unicode text of up to 50 characters.
			' DescricaoProjeto allows 150, the By columns 250 and FF 10.
			colvarCodigo.MaxLength = 50
			colvarCodigo.AutoIncrement = False
			colvarCodigo.IsNullable = True
			colvarCodigo.IsPrimaryKey = False
			colvarCodigo.IsForeignKey = False
			colvarCodigo.IsReadOnly = False
			schemaTable.Columns.Add(colvarCodigo)
			
			Dim colvarDescricaoProjeto As TableSchema.TableColumn = New TableSchema.TableColumn(schemaTable)
			colvarDescricaoProjeto.ColumnName = "DescricaoProjeto"
			colvarDescricaoProjeto.DataType = DbType.AnsiString
			colvarDescricaoProjeto.MaxLength = 150
			colvarDescricaoProjeto.AutoIncrement = False
			colvarDescricaoProjeto.IsNullable = True
			colvarDescricaoProjeto.IsPrimaryKey = False
			colvarDescricaoProjeto.IsForeignKey = False
			colvarDescricaoProjeto.IsReadOnly = False
			schemaTable.Columns.Add(colvarDescricaoProjeto)
			
			Dim colvarValor As TableSchema.TableColumn = New TableSchema.TableColumn(schemaTable)
			colvarValor.ColumnName = "Valor"
			' Stored as a double-precision number. The property getter turns NULL into 0.
			colvarValor.DataType = DbType.Double
			colvarValor.MaxLength = 0
			colvarValor.AutoIncrement = False
			colvarValor.IsNullable = True
			colvarValor.IsPrimaryKey = False
			colvarValor.IsForeignKey = False
			colvarValor.IsReadOnly = False
			schemaTable.Columns.Add(colvarValor)
			
			Dim colvarModulo As TableSchema.TableColumn = New TableSchema.TableColumn(schemaTable)
			colvarModulo.ColumnName = "Modulo"
			colvarModulo.DataType = DbType.Int32
			colvarModulo.MaxLength = 0
			colvarModulo.AutoIncrement = False
			colvarModulo.IsNullable = True
			colvarModulo.IsPrimaryKey = False
			colvarModulo.IsForeignKey = False
			colvarModulo.IsReadOnly = False
			schemaTable.Columns.Add(colvarModulo)
			
			Dim colvarCreatedOn As TableSchema.TableColumn = New TableSchema.TableColumn(schemaTable)
			colvarCreatedOn.ColumnName = "CreatedOn"
			' This and the other DateTime columns are nullable. Their getters substitute 1 January
			' 1900 for NULL.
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
			colvarCreatedBy.DataType = DbType.AnsiString
			colvarCreatedBy.MaxLength = 250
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
			colvarModifiedBy.MaxLength = 250
			colvarModifiedBy.AutoIncrement = False
			colvarModifiedBy.IsNullable = True
			colvarModifiedBy.IsPrimaryKey = False
			colvarModifiedBy.IsForeignKey = False
			colvarModifiedBy.IsReadOnly = False
			schemaTable.Columns.Add(colvarModifiedBy)
			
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
			
			Dim colvarFF As TableSchema.TableColumn = New TableSchema.TableColumn(schemaTable)
			colvarFF.ColumnName = "FF"
			colvarFF.DataType = DbType.AnsiString
			colvarFF.MaxLength = 10
			colvarFF.AutoIncrement = False
			colvarFF.IsNullable = True
			colvarFF.IsPrimaryKey = False
			colvarFF.IsForeignKey = False
			colvarFF.IsReadOnly = False
			schemaTable.Columns.Add(colvarFF)
			
			' BaseSchema is set before registration, so the Schema getter returns this table from
			' now on.
			BaseSchema = schemaTable
			'add this schema to the provider
			'so we can query it later
			DataService.Providers("SubSonicProviderContabilidade").AddSchema("G_GuiaReceitaModulo",schemaTable)
		End If
	End Sub

    ''' <summary>
    ''' Retorna um Query sobre a tabela
    ''' </summary>
    Public Shared Function CreateQuery() As Query
        ' Goes through Schema, so a query can be created before any instance exists and the table
        ' description is built on demand.
        Return New Query(Schema)
    End Function

#End Region

#Region " Propriedades "

	<XmlAttribute("PK_GuiaReceitaModulo")> _
	Public property PK_GuiaReceitaModulo() As Integer
    	Get
    		' The primary key is read as a plain Integer, with no null handling, because the
    		' column is not nullable.
    		Return GetColumnValue(Of Integer)(Columns.PK_GuiaReceitaModulo)
		End Get
		Set(ByVal value As Integer)
			SetColumnValue(Columns.PK_GuiaReceitaModulo, value)
		End Set
	End Property

	<XmlAttribute("FK_GuiaReceita")> _
    Public Property FK_GuiaReceita() As Integer
        Get
            ' A NULL column reads as 0, so 0 and NULL cannot be told apart here;
            ' FK_GuiaReceitaHasValue distinguishes them.
            Return If((GetColumnValue(Of System.Nullable(Of Integer))(Columns.FK_GuiaReceita)) Is Nothing, 0, (GetColumnValue(Of System.Nullable(Of Integer))(Columns.FK_GuiaReceita)).Value)
        End Get
        Set(ByVal value As Integer)
            ' The setter always stores the given number. Assigning 0 writes 0, not NULL.
            SetColumnValue(Columns.FK_GuiaReceita, value)
        End Set
    End Property

    <XmlIgnore()>
    Public Property FK_GuiaReceitaHasValue() As Boolean
        Get
            ' True exactly when the stored value is not Nothing, that is, when the column is not
            ' NULL.
            Return If(GetColumnValue(Of System.Nullable(Of Integer))(Columns.FK_GuiaReceita) Is Nothing, False, True)
        End Get
        Set(ByVal value As Boolean)
            ' The current value is read first so that setting True can leave an existing number
            ' alone.
            Dim column As System.Nullable(Of Integer) = GetColumnValue(Of System.Nullable(Of Integer))(Columns.FK_GuiaReceita)
            ' False writes NULL whatever the column held before.
            If Not value Then
                SetColumnValue(Columns.FK_GuiaReceita, Nothing)
            ElseIf value And Not column.HasValue Then
                SetColumnValue(Columns.FK_GuiaReceita, 0)
            End If
        End Set
    End Property

	<XmlAttribute("Codigo")> _
	Public property Codigo() As String
    	Get
    		Return GetColumnValue(Of String)(Columns.Codigo)
		End Get
		Set(ByVal value As String)
			SetColumnValue(Columns.Codigo, value)
		End Set
	End Property

	<XmlAttribute("DescricaoProjeto")> _
	Public property DescricaoProjeto() As String
    	Get
    		Return GetColumnValue(Of String)(Columns.DescricaoProjeto)
		End Get
		Set(ByVal value As String)
			SetColumnValue(Columns.DescricaoProjeto, value)
		End Set
	End Property

	<XmlAttribute("Valor")> _
    Public Property Valor() As Double
        Get
            ' NULL reads as 0.0. Check ValorHasValue to tell a stored zero from a missing amount.
            Return If((GetColumnValue(Of System.Nullable(Of Double))(Columns.Valor)) Is Nothing, 0, (GetColumnValue(Of System.Nullable(Of Double))(Columns.Valor)).Value)
        End Get
        Set(ByVal value As Double)
            SetColumnValue(Columns.Valor, value)
        End Set
    End Property

    <XmlIgnore()>
    Public Property ValorHasValue() As Boolean
        Get
            Return If(GetColumnValue(Of System.Nullable(Of Double))(Columns.Valor) Is Nothing, False, True)
        End Get
        Set(ByVal value As Boolean)
            Dim column As System.Nullable(Of Double) = GetColumnValue(Of System.Nullable(Of Double))(Columns.Valor)
            ' False clears Valor to NULL. True fills in 0 only when Valor is currently NULL.
            If Not value Then
                SetColumnValue(Columns.Valor, Nothing)
            ElseIf value And Not column.HasValue Then
                SetColumnValue(Columns.Valor, 0)
            End If
        End Set
    End Property

	<XmlAttribute("Modulo")> _
    Public Property Modulo() As Integer
        Get
            ' NULL reads as 0, the same number ModuloHasValue = True writes into an empty column.
            Return If((GetColumnValue(Of System.Nullable(Of Integer))(Columns.Modulo)) Is Nothing, 0, (GetColumnValue(Of System.Nullable(Of Integer))(Columns.Modulo)).Value)
        End Get
        Set(ByVal value As Integer)
            SetColumnValue(Columns.Modulo, value)
        End Set
    End Property

    <XmlIgnore()>
    Public Property ModuloHasValue() As Boolean
        Get
            Return If(GetColumnValue(Of System.Nullable(Of Integer))(Columns.Modulo) Is Nothing, False, True)
        End Get
        Set(ByVal value As Boolean)
            Dim column As System.Nullable(Of Integer) = GetColumnValue(Of System.Nullable(Of Integer))(Columns.Modulo)
            If Not value Then
                SetColumnValue(Columns.Modulo, Nothing)
            ElseIf value And Not column.HasValue Then
                SetColumnValue(Columns.Modulo, 0)
            End If
        End Set
    End Property

	<XmlAttribute("CreatedOn")> _
    Public Property CreatedOn() As Date
        Get
            ' NULL reads as 1 January 1900. That is the same date CreatedOnHasValue = True writes,
            ' so after that call the getter returns 1900-01-01 and HasValue reports True.
            Return If((GetColumnValue(Of System.Nullable(Of Date))(Columns.CreatedOn)) Is Nothing, New System.DateTime(1900, 1, 1), (GetColumnValue(Of System.Nullable(Of Date))(Columns.CreatedOn)).Value)
        End Get
        Set(ByVal value As Date)
            SetColumnValue(Columns.CreatedOn, value)
        End Set
    End Property

    <XmlIgnore()>
    Public Property CreatedOnHasValue() As Boolean
        Get
            Return If(GetColumnValue(Of System.Nullable(Of Date))(Columns.CreatedOn) Is Nothing, False, True)
        End Get
        Set(ByVal value As Boolean)
            Dim column As System.Nullable(Of Date) = GetColumnValue(Of System.Nullable(Of Date))(Columns.CreatedOn)
            If Not value Then
                SetColumnValue(Columns.CreatedOn, Nothing)
            ElseIf value And Not column.HasValue Then
                ' Fills an empty CreatedOn with the 1900-01-01 placeholder the getter also uses.
                ' An existing date is kept.
                SetColumnValue(Columns.CreatedOn, New System.DateTime(1900, 1, 1))
            End If
        End Set
    End Property

	<XmlAttribute("CreatedBy")> _
	Public property CreatedBy() As String
    	Get
    		Return GetColumnValue(Of String)(Columns.CreatedBy)
		End Get
		Set(ByVal value As String)
			SetColumnValue(Columns.CreatedBy, value)
		End Set
	End Property

	<XmlAttribute("ModifiedOn")> _
    Public Property ModifiedOn() As Date
        Get
            ' Same NULL-to-1900-01-01 mapping as CreatedOn. ModifiedOnHasValue tells the cases
            ' apart.
            Return If((GetColumnValue(Of System.Nullable(Of Date))(Columns.ModifiedOn)) Is Nothing, New System.DateTime(1900, 1, 1), (GetColumnValue(Of System.Nullable(Of Date))(Columns.ModifiedOn)).Value)
        End Get
        Set(ByVal value As Date)
            SetColumnValue(Columns.ModifiedOn, value)
        End Set
    End Property

    <XmlIgnore()>
    Public Property ModifiedOnHasValue() As Boolean
        Get
            Return If(GetColumnValue(Of System.Nullable(Of Date))(Columns.ModifiedOn) Is Nothing, False, True)
        End Get
        Set(ByVal value As Boolean)
            Dim column As System.Nullable(Of Date) = GetColumnValue(Of System.Nullable(Of Date))(Columns.ModifiedOn)
            If Not value Then
                SetColumnValue(Columns.ModifiedOn, Nothing)
            ElseIf value And Not column.HasValue Then
                SetColumnValue(Columns.ModifiedOn, New System.DateTime(1900, 1, 1))
            End If
        End Set
    End Property

	<XmlAttribute("ModifiedBy")> _
	Public property ModifiedBy() As String
    	Get
    		Return GetColumnValue(Of String)(Columns.ModifiedBy)
		End Get
		Set(ByVal value As String)
			SetColumnValue(Columns.ModifiedBy, value)
		End Set
	End Property

	<XmlAttribute("DeletedOn")> _
    Public Property DeletedOn() As Date
        Get
            ' Same NULL-to-1900-01-01 mapping. DeletedOnHasValue reports whether a date is
            ' actually stored.
            Return If((GetColumnValue(Of System.Nullable(Of Date))(Columns.DeletedOn)) Is Nothing, New System.DateTime(1900, 1, 1), (GetColumnValue(Of System.Nullable(Of Date))(Columns.DeletedOn)).Value)
        End Get
        Set(ByVal value As Date)
            SetColumnValue(Columns.DeletedOn, value)
        End Set
    End Property

    <XmlIgnore()>
    Public Property DeletedOnHasValue() As Boolean
        Get
            Return If(GetColumnValue(Of System.Nullable(Of Date))(Columns.DeletedOn) Is Nothing, False, True)
        End Get
        Set(ByVal value As Boolean)
            Dim column As System.Nullable(Of Date) = GetColumnValue(Of System.Nullable(Of Date))(Columns.DeletedOn)
            If Not value Then
                SetColumnValue(Columns.DeletedOn, Nothing)
            ElseIf value And Not column.HasValue Then
                SetColumnValue(Columns.DeletedOn, New System.DateTime(1900, 1, 1))
            End If
        End Set
    End Property

	<XmlAttribute("DeletedBy")> _
	Public property DeletedBy() As String
    	Get
    		Return GetColumnValue(Of String)(Columns.DeletedBy)
		End Get
		Set(ByVal value As String)
			SetColumnValue(Columns.DeletedBy, value)
		End Set
	End Property

	<XmlAttribute("FF")> _
	Public property FF() As String
    	Get
    		Return GetColumnValue(Of String)(Columns.FF)
		End Get
		Set(ByVal value As String)
			SetColumnValue(Columns.FF, value)
		End Set
	End Property

#End Region


#Region " Inline Queries "


#End Region

#Region "Shared activerecord methods"

	''' <summary>
	''' Creates a new record
	''' </summary>
	Public Shared Sub Insert(varFK_GuiaReceita As Integer, varCodigo As String, varDescricaoProjeto As String, varValor As Double, varModulo As Integer, varCreatedOn As Date, varCreatedBy As String, varModifiedOn As Date, varModifiedBy As String, varDeletedOn As Date, varDeletedBy As String, varFF As String)
		' The parameterless constructor applies defaults and calls MarkNew, so the Save below
		' inserts. The key is left for the database to assign.
		Dim item As New G_GuiaReceitaModulo()
		
		item.FK_GuiaReceita = varFK_GuiaReceita
		item.Codigo = varCodigo
		item.DescricaoProjeto = varDescricaoProjeto
		' Numeric and date parameters are stored through the plain setters, so Insert cannot write
		' NULL into them. Passing 0 stores 0.
		item.Valor = varValor
		item.Modulo = varModulo
		item.CreatedOn = varCreatedOn
		item.CreatedBy = varCreatedBy
		item.ModifiedOn = varModifiedOn
		item.ModifiedBy = varModifiedBy
		item.DeletedOn = varDeletedOn
		item.DeletedBy = varDeletedBy
		item.FF = varFF
	
        ' Save receives a user name: the current web request's user when an HttpContext exists,
        ' otherwise the identity on the current thread principal.
        If System.Web.HttpContext.Current IsNot Nothing Then
            item.Save(System.Web.HttpContext.Current.User.Identity.Name)
        Else
            item.Save(System.Threading.Thread.CurrentPrincipal.Identity.Name)
        End If
    End Sub

    ''' <summary>
    ''' Updates a record
    ''' </summary>
    Public Shared Sub Update(varPK_GuiaReceitaModulo As Integer, varFK_GuiaReceita As Integer, varCodigo As String, varDescricaoProjeto As String, varValor As Double, varModulo As Integer, varCreatedOn As Date, varCreatedBy As String, varModifiedOn As Date, varModifiedBy As String, varDeletedOn As Date, varDeletedBy As String, varFF As String)
		' The object is filled from the parameters without loading the existing row, so every
		' listed column is written with the given value.
		Dim item As New G_GuiaReceitaModulo()
		
		item.PK_GuiaReceitaModulo = varPK_GuiaReceitaModulo
		item.FK_GuiaReceita = varFK_GuiaReceita
		item.Codigo = varCodigo
		item.DescricaoProjeto = varDescricaoProjeto
		item.Valor = varValor
		item.Modulo = varModulo
		item.CreatedOn = varCreatedOn
		item.CreatedBy = varCreatedBy
		item.ModifiedOn = varModifiedOn
		item.ModifiedBy = varModifiedBy
		item.DeletedOn = varDeletedOn
		item.DeletedBy = varDeletedBy
		item.FF = varFF
		
		' Clearing IsNew undoes the constructor's MarkNew, so Save updates the row identified by
		' PK_GuiaReceitaModulo instead of inserting a new one.
		item.IsNew = False
	
        If System.Web.HttpContext.Current IsNot Nothing Then
            item.Save(System.Web.HttpContext.Current.User.Identity.Name)
        Else
            item.Save(System.Threading.Thread.CurrentPrincipal.Identity.Name)
        End If
    End Sub



#End Region

#Region "Columns Struct"
	Public Shared ReadOnly Property PK_GuiaReceitaModuloColumn() As TableSchema.TableColumn
		Get
			' Index 0 is the first column added in GetTableSchema. Each accessor below depends on
			' that order.
			Return Schema.Columns(0)
		End Get
	End Property

	Public Shared ReadOnly Property FK_GuiaReceitaColumn() As TableSchema.TableColumn
		Get
			Return Schema.Columns(1)
		End Get
	End Property

	Public Shared ReadOnly Property CodigoColumn() As TableSchema.TableColumn
		Get
			Return Schema.Columns(2)
		End Get
	End Property

	Public Shared ReadOnly Property DescricaoProjetoColumn() As TableSchema.TableColumn
		Get
			Return Schema.Columns(3)
		End Get
	End Property

	Public Shared ReadOnly Property ValorColumn() As TableSchema.TableColumn
		Get
			Return Schema.Columns(4)
		End Get
	End Property

	Public Shared ReadOnly Property ModuloColumn() As TableSchema.TableColumn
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
			Return Schema.Columns(9)
		End Get
	End Property

	Public Shared ReadOnly Property DeletedOnColumn() As TableSchema.TableColumn
		Get
			Return Schema.Columns(10)
		End Get
	End Property

	Public Shared ReadOnly Property DeletedByColumn() As TableSchema.TableColumn
		Get
			Return Schema.Columns(11)
		End Get
	End Property

	Public Shared ReadOnly Property FFColumn() As TableSchema.TableColumn
		Get
			' FF was added last, making it index 12 of the 13 columns.
			Return Schema.Columns(12)
		End Get
	End Property


#End Region

#Region "Columns Struct"
	''' <summary>
	''' Holds the column-name strings that every property getter and setter passes to GetColumnValue
	''' and SetColumnValue. They must match the ColumnName values set in GetTableSchema.
	''' </summary>
	Public Structure Columns
''' <summary>
''' A Visual Basic Structure must declare at least one instance field, and the shared name fields
''' below do not count toward that.
''' </summary>
Dim x As Integer
		 Public Shared PK_GuiaReceitaModulo As String = "PK_GuiaReceitaModulo"
		 Public Shared FK_GuiaReceita As String = "FK_GuiaReceita"
		 Public Shared Codigo As String = "Codigo"
		 Public Shared DescricaoProjeto As String = "DescricaoProjeto"
		 Public Shared Valor As String = "Valor"
		 Public Shared Modulo As String = "Modulo"
		 Public Shared CreatedOn As String = "CreatedOn"
		 Public Shared CreatedBy As String = "CreatedBy"
		 Public Shared ModifiedOn As String = "ModifiedOn"
		 Public Shared ModifiedBy As String = "ModifiedBy"
		 Public Shared DeletedOn As String = "DeletedOn"
		 Public Shared DeletedBy As String = "DeletedBy"
		 Public Shared FF As String = "FF"
	End Structure

#End Region

End Class
End Namespace
