' Maps the dbo D_Atividade table to a SubSonic ActiveRecord, so one instance holds one row of
' eight columns: an auto-increment key, a year number, a short code, a description, and
' created/modified audit fields. Every constructor and the shared Schema property first go through
' SetSQLProps, which builds the column schema once and registers it with the SubSonic provider.
' The typed properties read and write column values by the names in the Columns structure. The
' Shared Insert and Update methods let data-source controls save a row without building an object
' themselves. The positional column accessors depend on the order in which GetTableSchema adds the
' columns.
Imports System.Xml.Serialization
Imports SubSonic
Imports SubSonic.Schema
Imports SubSonic.DataService
Imports SubSonic.SqlGeneration.Schema

Namespace DALContab
''' <summary>
''' This is an ActiveRecord class which wraps the D_Atividade table.
''' </summary>
<Serializable()> _
Public Class D_Atividade
	Inherits ActiveRecord(Of D_Atividade)
#Region ".ctors and Default Settings"

	''' <summary>
	''' Builds the schema if needed, applies the defaults through SetDefaults, then marks the record
	''' as new so that a later Save inserts a row.
	''' </summary>
	Public Sub New()
		SetSQLProps
		InitSetDefaults
		MarkNew
	End Sub

    ''' <summary>
    ''' InitSetDefaults is not called here. When useDatabaseDefaults is False the record gets no
    ''' defaults at all, and when it is True only ForceDefaults runs. In both cases the record is
    ''' marked new.
    ''' </summary>
    Public Sub New(ByVal useDatabaseDefaults As Boolean)
        SetSQLProps
		If useDatabaseDefaults Then
			ForceDefaults()
		End If
		MarkNew()
	End Sub

	Private Sub InitSetDefaults()
		SetDefaults
	End Sub

	''' <summary>
	''' No MarkNew call here, because LoadByKey sets the record's state from the row it loads by
	''' primary key.
	''' </summary>
	Public Sub New(ByVal keyID As Object)
		SetSQLProps
		InitSetDefaults
		LoadByKey(keyID)
	End Sub

	 ''' <summary>
	 ''' Loads the first row where the named column equals the value. The column name must be one of
	 ''' the strings in Columns.
	 ''' </summary>
	 Public Sub New(ByVal columnName As String, ByVal columnValue As Object)
		SetSQLProps
		InitSetDefaults
		LoadByParam(columnName,columnValue)
	End Sub

	''' <summary>
	''' Called before any column access, both from every constructor and from Schema, so that the
	''' table definition exists before GetColumnValue or a Query needs it.
	''' </summary>
	Protected Shared Sub SetSQLProps()
		GetTableSchema()
	End Sub

#End Region

#Region "Schema Accessor"

	''' <summary>
	''' Lets shared callers such as CreateQuery and the column accessors use the schema without
	''' creating an instance first.
	''' </summary>
	Public Shared ReadOnly Property Schema() As TableSchema.Table
		Get
			If BaseSchema Is Nothing Then
				SetSQLProps
			End If
			Return BaseSchema
		End Get
	End Property


	Private Shared Sub GetTableSchema()
		' The IsSchemaInitialized guard makes the build run once per type. Later calls, including
		' those from each new instance, do nothing.
		If Not IsSchemaInitialized Then
			'Schema declaration
			Dim tblSchema As TableSchema.Table = New TableSchema.Table("D_Atividade", TableType.Table, DataService.GetInstance("SubSonicProviderContabilidade"))
			tblSchema.Columns = New TableSchema.TableColumnCollection
			tblSchema.SchemaName = "dbo"
			'columns

			Dim colvarPKAtividade As TableSchema.TableColumn = New TableSchema.TableColumn(tblSchema)
			colvarPKAtividade.ColumnName = "PK_Atividade"
			colvarPKAtividade.DataType = DbType.Int32
			colvarPKAtividade.MaxLength = 0
			' AutoIncrement plus IsPrimaryKey means Insert leaves this value unset and the
			' database generates it.
			colvarPKAtividade.AutoIncrement = true
			colvarPKAtividade.IsNullable = false
			colvarPKAtividade.IsPrimaryKey = true
			colvarPKAtividade.IsForeignKey = false
			colvarPKAtividade.IsReadOnly = false

			tblSchema.Columns.Add(colvarPKAtividade)

			Dim colvarAnoEconomico As TableSchema.TableColumn = New TableSchema.TableColumn(tblSchema)
			colvarAnoEconomico.ColumnName = "AnoEconomico"
			colvarAnoEconomico.DataType = DbType.Int32
			colvarAnoEconomico.MaxLength = 0
			colvarAnoEconomico.AutoIncrement = false
			colvarAnoEconomico.IsNullable = true
			colvarAnoEconomico.IsPrimaryKey = false
			colvarAnoEconomico.IsForeignKey = false
			colvarAnoEconomico.IsReadOnly = false

			tblSchema.Columns.Add(colvarAnoEconomico)

			Dim colvarNumAtividade As TableSchema.TableColumn = New TableSchema.TableColumn(tblSchema)
			colvarNumAtividade.ColumnName = "NumAtividade"
			colvarNumAtividade.DataType = DbType.AnsiString
			' NumAtividade holds at most 5 ANSI characters, and Descricao below holds at most 255.
			colvarNumAtividade.MaxLength = 5
			colvarNumAtividade.AutoIncrement = false
			colvarNumAtividade.IsNullable = true
			colvarNumAtividade.IsPrimaryKey = false
			colvarNumAtividade.IsForeignKey = false
			colvarNumAtividade.IsReadOnly = false

			tblSchema.Columns.Add(colvarNumAtividade)

			Dim colvarDescricao As TableSchema.TableColumn = New TableSchema.TableColumn(tblSchema)
			colvarDescricao.ColumnName = "Descricao"
			colvarDescricao.DataType = DbType.AnsiString
			colvarDescricao.MaxLength = 255
			colvarDescricao.AutoIncrement = false
			colvarDescricao.IsNullable = true
			colvarDescricao.IsPrimaryKey = false
			colvarDescricao.IsForeignKey = false
			colvarDescricao.IsReadOnly = false

			tblSchema.Columns.Add(colvarDescricao)

			Dim colvarCreatedOn As TableSchema.TableColumn = New TableSchema.TableColumn(tblSchema)
			colvarCreatedOn.ColumnName = "CreatedOn"
			colvarCreatedOn.DataType = DbType.DateTime
			colvarCreatedOn.MaxLength = 0
			colvarCreatedOn.AutoIncrement = false
			colvarCreatedOn.IsNullable = true
			colvarCreatedOn.IsPrimaryKey = false
			colvarCreatedOn.IsForeignKey = false
			colvarCreatedOn.IsReadOnly = false

			tblSchema.Columns.Add(colvarCreatedOn)

			Dim colvarCreatedBy As TableSchema.TableColumn = New TableSchema.TableColumn(tblSchema)
			colvarCreatedBy.ColumnName = "CreatedBy"
			colvarCreatedBy.DataType = DbType.AnsiString
			colvarCreatedBy.MaxLength = 50
			colvarCreatedBy.AutoIncrement = false
			colvarCreatedBy.IsNullable = true
			colvarCreatedBy.IsPrimaryKey = false
			colvarCreatedBy.IsForeignKey = false
			colvarCreatedBy.IsReadOnly = false

			tblSchema.Columns.Add(colvarCreatedBy)

			Dim colvarModifiedOn As TableSchema.TableColumn = New TableSchema.TableColumn(tblSchema)
			colvarModifiedOn.ColumnName = "ModifiedOn"
			colvarModifiedOn.DataType = DbType.DateTime
			colvarModifiedOn.MaxLength = 0
			colvarModifiedOn.AutoIncrement = false
			colvarModifiedOn.IsNullable = true
			colvarModifiedOn.IsPrimaryKey = false
			colvarModifiedOn.IsForeignKey = false
			colvarModifiedOn.IsReadOnly = false

			tblSchema.Columns.Add(colvarModifiedOn)

			Dim colvarModifiedBy As TableSchema.TableColumn = New TableSchema.TableColumn(tblSchema)
			colvarModifiedBy.ColumnName = "ModifiedBy"
			colvarModifiedBy.DataType = DbType.AnsiString
			colvarModifiedBy.MaxLength = 50
			colvarModifiedBy.AutoIncrement = false
			colvarModifiedBy.IsNullable = true
			colvarModifiedBy.IsPrimaryKey = false
			colvarModifiedBy.IsForeignKey = false
			colvarModifiedBy.IsReadOnly = false

			tblSchema.Columns.Add(colvarModifiedBy)

			' BaseSchema must be set before Schema is read. Otherwise Schema would call
			' SetSQLProps again and return Nothing.
			BaseSchema = tblSchema
			'add this schema to the provider
			'so we can query it later
			DataService.Providers("SubSonicProviderContabilidade").AddSchema("D_Atividade",tblSchema)
		End If
	End Sub

#End Region

#Region "Query Accessor"

	Public Shared Function CreateQuery() As Query
		' Builds the query from Schema, so it works before any D_Atividade has been constructed.
		Return New Query(Schema)
	End Function

#End Region

#Region "Props"
  
	<XmlAttribute("PK_Atividade")> _
	Public Property PK_Atividade() As Integer
		Get
			Return GetColumnValue(Of Integer)(Columns.PK_Atividade)
		End Get
		Set(ByVal value As Integer)
			SetColumnValue(Columns.PK_Atividade, value)
		End Set
	End Property
	  
	<XmlAttribute("AnoEconomico")> _
	Public Property AnoEconomico() As Integer
		Get
			' A NULL column reads as 0, so a stored 0 and a NULL look the same here.
			' AnoEconomicoHasValue tells them apart.
			Dim result As System.Nullable(Of Integer) = GetColumnValue(Of System.Nullable(Of Integer))(Columns.AnoEconomico)
			If Not result.HasValue Then
				Return 0
			Else
				Return result.Value
			End If
		End Get
		Set(ByVal value As Integer)
			SetColumnValue(Columns.AnoEconomico, value)
		End Set
	End Property
    ''' <summary>
    ''' XmlIgnore keeps this flag out of XML, where only the AnoEconomico attribute is written.
    ''' </summary>
    <XmlIgnore()> _
    Public Property AnoEconomicoHasValue() As Boolean
        Get
            If GetColumnValue(Of System.Nullable(Of Integer))(Columns.AnoEconomico) Is Nothing Then
                Return False
            Else
                Return True
            End If
        End Get
        Set(ByVal value As Boolean)
            Dim val = GetColumnValue(Of System.Nullable(Of Integer))(Columns.AnoEconomico)

            ' Setting False writes NULL to the column. Setting True writes 0 only when the column
            ' is NULL and keeps an existing value. For example, a stored 7 stays 7.
            If value = False Then
                SetColumnValue(Columns.AnoEconomico, Nothing)
            ElseIf value = True And val Is Nothing Then
                SetColumnValue(Columns.AnoEconomico, 0)
            End If
        End Set
    End Property
	  
	<XmlAttribute("NumAtividade")> _
	Public Property NumAtividade() As String
		Get
			Return GetColumnValue(Of String)(Columns.NumAtividade)
		End Get
		Set(ByVal value As String)
			SetColumnValue(Columns.NumAtividade, value)
		End Set
	End Property
	  
	<XmlAttribute("Descricao")> _
	Public Property Descricao() As String
		Get
			Return GetColumnValue(Of String)(Columns.Descricao)
		End Get
		Set(ByVal value As String)
			SetColumnValue(Columns.Descricao, value)
		End Set
	End Property
	  
	<XmlAttribute("CreatedOn")> _
	Public Property CreatedOn() As DateTime
		Get
			Dim result As DateTime
			' A NULL CreatedOn comes back as the fixed DateTime built below instead of an
			' exception. XML serialization therefore writes that value for NULL rows.
			Dim columnValue As System.Nullable(Of DateTime) = GetColumnValue(Of System.Nullable(Of DateTime))(Columns.CreatedOn)
			If Not columnValue.HasValue Then
				result = New DateTime(1900, 1, 1)
			Else
				result = columnValue.Value
			End If
			Return result
		End Get
		Set(ByVal value As DateTime)
			SetColumnValue(Columns.CreatedOn, value)
		End Set
	End Property
    <XmlIgnore()> _
    Public Property CreatedOnHasValue() As Boolean
        Get
            If GetColumnValue(Of System.Nullable(Of DateTime))(Columns.CreatedOn) Is Nothing Then
                Return False
            Else
                Return True
            End If
        End Get
        Set(ByVal value As Boolean)
            Dim val = GetColumnValue(Of System.Nullable(Of DateTime))(Columns.CreatedOn)

            If value = False Then
                SetColumnValue(Columns.CreatedOn, Nothing)
            ElseIf value = True And val Is Nothing Then
                ' Turning the flag on for a NULL column stores the same DateTime that the getter
                ' reports for NULL, so the visible value does not change.
                SetColumnValue(Columns.CreatedOn, New DateTime(1900,1,1))
            End If
        End Set
    End Property
	  
	<XmlAttribute("CreatedBy")> _
	Public Property CreatedBy() As String
		Get
			Return GetColumnValue(Of String)(Columns.CreatedBy)
		End Get
		Set(ByVal value As String)
			SetColumnValue(Columns.CreatedBy, value)
		End Set
	End Property
	  
	<XmlAttribute("ModifiedOn")> _
	Public Property ModifiedOn() As DateTime
		Get
			Dim result As DateTime
			Dim columnValue As System.Nullable(Of DateTime) = GetColumnValue(Of System.Nullable(Of DateTime))(Columns.ModifiedOn)
			If Not columnValue.HasValue Then
				' This uses the same NULL default as CreatedOn, and the ModifiedOnHasValue setter
				' writes that same DateTime.
				result = New DateTime(1900, 1, 1)
			Else
				result = columnValue.Value
			End If
			Return result
		End Get
        Set(ByVal value As DateTime)
            SetColumnValue(Columns.ModifiedOn, value)
        End Set
    End Property
    <XmlIgnore()> _
    Public Property ModifiedOnHasValue() As Boolean
        Get
            If GetColumnValue(Of System.Nullable(Of DateTime))(Columns.ModifiedOn) Is Nothing Then
                Return False
            Else
                Return True
            End If
        End Get
        Set(ByVal value As Boolean)
            Dim val = GetColumnValue(Of System.Nullable(Of DateTime))(Columns.ModifiedOn)

            If value = False Then
                SetColumnValue(Columns.ModifiedOn, Nothing)
            ElseIf value = True And val Is Nothing Then
                SetColumnValue(Columns.ModifiedOn, New DateTime(1900, 1, 1))
            End If
        End Set
    End Property
	  
	<XmlAttribute("ModifiedBy")> _
	Public Property ModifiedBy() As String
		Get
			Return GetColumnValue(Of String)(Columns.ModifiedBy)
		End Get
		Set(ByVal value As String)
			SetColumnValue(Columns.ModifiedBy, value)
		End Set
	End Property
	

	'no foreign key tables defined (0)


	''' <summary>
	''' Inserts a record, can be used with the Object Data Source
	''' </summary>
	Public Shared Sub Insert(varAnoEconomico As Integer,varNumAtividade As String,varDescricao As String,varCreatedOn As DateTime,varCreatedBy As String,varModifiedOn As DateTime,varModifiedBy As String)
		' A new item is built with defaults and marked new. PK_Atividade is not assigned, so the
		' database generates it. AnoEconomico is always given a value here, so this path never
		' stores NULL in that column.
		Dim item As D_Atividade = new D_Atividade()

		item.AnoEconomico = varAnoEconomico
		item.NumAtividade = varNumAtividade
		item.Descricao = varDescricao
		item.CreatedOn = varCreatedOn
		item.CreatedBy = varCreatedBy
		item.ModifiedOn = varModifiedOn
		item.ModifiedBy = varModifiedBy
	
		' In a web request the audit user name comes from the request's user. Otherwise it comes
		' from the thread's principal. Save receives the name as the user performing the change.
		if System.Web.HttpContext.Current IsNot Nothing then
			item.Save(System.Web.HttpContext.Current.User.Identity.Name)
		else
			item.Save(System.Threading.Thread.CurrentPrincipal.Identity.Name)
		end if
	End Sub

	''' <summary>
	''' Updates a record, can be used with the Object Data Source
	''' </summary>
	Public Shared Sub Update(varPK_Atividade As Integer,varAnoEconomico As Integer,varNumAtividade As String,varDescricao As String,varCreatedOn As DateTime,varCreatedBy As String,varModifiedOn As DateTime,varModifiedBy As String)
		' The row is never loaded from the database, so every column is overwritten with the given
		' arguments. A caller that passes only some fields would blank the others.
		Dim item As D_Atividade = new D_Atividade()

		item.PK_Atividade = varPK_Atividade
		item.AnoEconomico = varAnoEconomico
		item.NumAtividade = varNumAtividade
		item.Descricao = varDescricao
		item.CreatedOn = varCreatedOn
		item.CreatedBy = varCreatedBy
		item.ModifiedOn = varModifiedOn
		item.ModifiedBy = varModifiedBy
	
		' Clearing IsNew makes Save issue an update matched on PK_Atividade instead of an insert.
		item.IsNew = false
		if System.Web.HttpContext.Current IsNot Nothing then
			item.Save(System.Web.HttpContext.Current.User.Identity.Name)
		else
			item.Save(System.Threading.Thread.CurrentPrincipal.Identity.Name)
		end if
	End Sub
#End Region

#Region "Columns Struct"
	Public Shared ReadOnly Property PK_AtividadeColumn() As TableSchema.TableColumn
		Get
			' The index is the position in GetTableSchema's Add order, from PK_Atividade at 0 to
			' ModifiedBy at 7. Reordering or inserting a column there shifts every accessor below.
			Return Schema.Columns(0)
		End Get
	End Property

	Public Shared ReadOnly Property AnoEconomicoColumn() As TableSchema.TableColumn
		Get
			Return Schema.Columns(1)
		End Get
	End Property

	Public Shared ReadOnly Property NumAtividadeColumn() As TableSchema.TableColumn
		Get
			Return Schema.Columns(2)
		End Get
	End Property

	Public Shared ReadOnly Property DescricaoColumn() As TableSchema.TableColumn
		Get
			Return Schema.Columns(3)
		End Get
	End Property

	Public Shared ReadOnly Property CreatedOnColumn() As TableSchema.TableColumn
		Get
			Return Schema.Columns(4)
		End Get
	End Property

	Public Shared ReadOnly Property CreatedByColumn() As TableSchema.TableColumn
		Get
			Return Schema.Columns(5)
		End Get
	End Property

	Public Shared ReadOnly Property ModifiedOnColumn() As TableSchema.TableColumn
		Get
			Return Schema.Columns(6)
		End Get
	End Property

	Public Shared ReadOnly Property ModifiedByColumn() As TableSchema.TableColumn
		Get
			Return Schema.Columns(7)
		End Get
	End Property

	''' <summary>
	''' The shared strings are the column names that the properties pass to GetColumnValue and
	''' SetColumnValue. They must match the ColumnName values set in GetTableSchema.
	''' </summary>
	Public Structure Columns
		 ''' <summary>
		 ''' A VB Structure must declare at least one instance member. This field meets that rule
		 ''' and is not used otherwise.
		 ''' </summary>
		 Dim x As Integer
		 Public Shared PK_Atividade As String = "PK_Atividade"
		 Public Shared AnoEconomico As String = "AnoEconomico"
		 Public Shared NumAtividade As String = "NumAtividade"
		 Public Shared Descricao As String = "Descricao"
		 Public Shared CreatedOn As String = "CreatedOn"
		 Public Shared CreatedBy As String = "CreatedBy"
		 Public Shared ModifiedOn As String = "ModifiedOn"
		 Public Shared ModifiedBy As String = "ModifiedBy"
	End Structure

#End Region

End Class
End Namespace
