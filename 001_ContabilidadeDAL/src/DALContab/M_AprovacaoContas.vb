' Maps one row of the dbo M_AprovacaoContas table on the SubSonicProviderContabilidade provider to
' a SubSonic ActiveRecord object. Each constructor first makes sure the shared table schema
' exists; GetTableSchema builds it only when the base reports it uninitialized, then stores it in
' BaseSchema and registers it with the provider. The public properties read and write column
' values by the names held in the Columns structure. Nullable columns are exposed as plain values
' with a fixed substitute for null, plus a HasValue companion. The shared Insert and Update
' methods fill a fresh object from arguments and save it under the current web user or thread
' principal name.
Option Strict Off
Option Explicit On

Imports SubSonic
Imports System.Xml.Serialization

Namespace DALContab
	''' <summary>
	''' XmlSerializer writes each column property as an XML attribute, while the HasValue companions
	''' carry XmlIgnore and are left out, so a null column and its substitute value look the same in
	''' XML.
	''' </summary>
	<System.Serializable()> _
	Public Class M_AprovacaoContas
		Inherits ActiveRecord(Of M_AprovacaoContas)
		
#Region " .ctors and Default Settings "
		
		''' <summary>
		''' Schema setup runs before the defaults and MarkNew, so the base class already has the
		''' column list when defaults are applied and the object is flagged for insert.
		''' </summary>
		Public Sub New()
			
			SetSQLProps
			InitSetDefaults
			MarkNew
		End Sub
		
        ''' <summary>
        ''' InitSetDefaults is never called here: with False no defaults are applied at all, and
        ''' with True ForceDefaults is used instead.
        ''' </summary>
        Public Sub New(useDatabaseDefaults As Boolean)
			
			SetSQLProps
			If useDatabaseDefaults Then
                ForceDefaults
            End If
			MarkNew
		End Sub

        Private Sub InitSetDefaults()
            SetDefaults()
        End Sub
		
		''' <summary>
		''' Unlike the parameterless constructor this does not call MarkNew; the state of the object
		''' comes from LoadByKey, which looks the row up by the PK_AprovacaoContas value.
		''' </summary>
		Public Sub New(keyID As Object)
			
			SetSQLProps
			InitSetDefaults
			LoadByKey(keyID)
		End Sub
		
		''' <summary>
		''' columnName is a database column name, so the strings in the Columns structure are the
		''' expected values.
		''' </summary>
		Public Sub New(columnName As String, columnValue As Object)
			
			SetSQLProps
			InitSetDefaults
			LoadByParam(columnName,columnValue)
		End Sub
		
#End Region
		
#Region " Schema and Query Accessor  "
		
		''' <summary>
		''' Every constructor and the Schema getter go through this method, so the schema is
		''' prepared whichever entry point is used first.
		''' </summary>
		Protected Shared Sub SetSQLProps()
			
			GetTableSchema()
		End Sub
		
		''' <summary>
		''' Reading Schema builds the table definition on demand when BaseSchema is still Nothing,
		''' which lets shared members such as CreateQuery and the typed column accessors work before
		''' any instance exists.
		''' </summary>
		Public Shared ReadOnly Property Schema() As TableSchema.Table
		Get
			If (BaseSchema Is Nothing) Then
				SetSQLProps
			End If
			Return BaseSchema
		End Get
		End Property

		''' <summary>
		''' Columns are added in a fixed order, and the typed column accessors rely on that order by
		''' index (0 for PK_AprovacaoContas through 8 for DeletedBy); inserting or reordering a
		''' column here shifts all of them.
		''' </summary>
		Private Shared Sub GetTableSchema()			
			If (Not IsSchemaInitialized) Then
				'Schema declaration
				Dim schemaTable As TableSchema.Table = New TableSchema.Table("M_AprovacaoContas", TableType.Table, DataService.GetInstance("SubSonicProviderContabilidade"))
				schemaTable.Columns = New TableSchema.TableColumnCollection()
				schemaTable.SchemaName = "dbo"
				'columns

				Dim colvarPK_AprovacaoContas As TableSchema.TableColumn = New TableSchema.TableColumn(schemaTable)
				colvarPK_AprovacaoContas.ColumnName = "PK_AprovacaoContas"
				colvarPK_AprovacaoContas.DataType = DbType.Int32
				colvarPK_AprovacaoContas.MaxLength = 0
				' The key is generated by the database, which is why Insert never assigns
				' PK_AprovacaoContas.
				colvarPK_AprovacaoContas.AutoIncrement = True
				colvarPK_AprovacaoContas.IsNullable = False
				colvarPK_AprovacaoContas.IsPrimaryKey = True
				colvarPK_AprovacaoContas.IsForeignKey = False
				colvarPK_AprovacaoContas.IsReadOnly = False
				schemaTable.Columns.Add(colvarPK_AprovacaoContas)

				Dim colvarFK_DemonstracaoResultadoPOC As TableSchema.TableColumn = New TableSchema.TableColumn(schemaTable)
				colvarFK_DemonstracaoResultadoPOC.ColumnName = "FK_DemonstracaoResultadoPOC"
				colvarFK_DemonstracaoResultadoPOC.DataType = DbType.Int32
				colvarFK_DemonstracaoResultadoPOC.MaxLength = 0
				colvarFK_DemonstracaoResultadoPOC.AutoIncrement = False
				' Although it is named as a key, the column is declared nullable and not flagged
				' as a foreign key, so no relation is implied by this schema.
				colvarFK_DemonstracaoResultadoPOC.IsNullable = True
				colvarFK_DemonstracaoResultadoPOC.IsPrimaryKey = False
				colvarFK_DemonstracaoResultadoPOC.IsForeignKey = False
				colvarFK_DemonstracaoResultadoPOC.IsReadOnly = False
				schemaTable.Columns.Add(colvarFK_DemonstracaoResultadoPOC)

				Dim colvarDataAprovacao As TableSchema.TableColumn = New TableSchema.TableColumn(schemaTable)
				colvarDataAprovacao.ColumnName = "DataAprovacao"
				colvarDataAprovacao.DataType = DbType.DateTime
				colvarDataAprovacao.MaxLength = 0
				colvarDataAprovacao.AutoIncrement = False
				colvarDataAprovacao.IsNullable = True
				colvarDataAprovacao.IsPrimaryKey = False
				colvarDataAprovacao.IsForeignKey = False
				colvarDataAprovacao.IsReadOnly = False
				schemaTable.Columns.Add(colvarDataAprovacao)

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
				' CreatedBy, ModifiedBy and DeletedBy are non-Unicode strings limited to 250
				' characters.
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

				' BaseSchema is set before registration, so the Schema property stops rebuilding
				' from this point on.
				BaseSchema = schemaTable
				'add this schema to the provider
				'so we can query it later
				DataService.Providers("SubSonicProviderContabilidade").AddSchema("M_AprovacaoContas",schemaTable)
			End If
		End Sub
		
#End Region
		
#Region " Query Accessor "
		''' <summary>
		''' Goes through the Schema property, so calling it first still triggers schema setup.
		''' </summary>
		Public Shared Function CreateQuery() As Query
			Return New Query(Schema)
		End Function
#End Region

#Region "Public Properties"
	  <XmlAttribute("PK_AprovacaoContas")> _
    Public Property PK_AprovacaoContas As Integer
      Get
        Return GetColumnValue(Of Integer)(Columns.PK_AprovacaoContas)
      End Get
      Set
        SetColumnValue(Columns.PK_AprovacaoContas, Value)
      End Set
    End Property
	  
	  <XmlAttribute("FK_DemonstracaoResultadoPOC")> _
    Public Property FK_DemonstracaoResultadoPOC As Integer
      Get
        ' A null key reads as 0, so 0 and null cannot be told apart here;
        ' FK_DemonstracaoResultadoPOCHasValue makes the distinction.
        Dim val As Nullable(Of Integer) = GetColumnValue(Of Nullable(Of Integer))(Columns.FK_DemonstracaoResultadoPOC)
        If Not val.HasValue Then
          Return 0
        Else
          Return val.Value
        End If
      End Get
      Set
        SetColumnValue(Columns.FK_DemonstracaoResultadoPOC, Value)
      End Set
    End Property

    <XmlIgnore()> _
    Public Property FK_DemonstracaoResultadoPOCHasValue() As Boolean
      Get
        If GetColumnValue(Of Nullable(Of Integer))(Columns.FK_DemonstracaoResultadoPOC).HasValue() Then
          Return True
        Else
          Return False
        End If
      End Get

      Set(ByVal value As Boolean)
        ' The current value is read before any change, so setting True keeps an existing number: a
        ' stored 7 stays 7, and only a null becomes 0.
        Dim val = GetColumnValue(Of Nullable(Of Integer))(Columns.FK_DemonstracaoResultadoPOC)
        If value = False Then
          ' Setting False always stores null, whatever value was there.
          SetColumnValue(Columns.FK_DemonstracaoResultadoPOC, Nothing)
        ElseIf value And val.HasValue = False Then
          SetColumnValue(Columns.FK_DemonstracaoResultadoPOC, 0)
        End If
      End Set
    End Property 
	  
	  ''' <summary>
	  ''' A null date reads as 1 January 1900 instead of raising, and the same substitute is used by
	  ''' every date property of this class.
	  ''' </summary>
	  <XmlAttribute("DataAprovacao")> _
    Public Property DataAprovacao As Date
      Get
        If GetColumnValue(Of Nullable(Of Date))(Columns.DataAprovacao).HasValue() Then
          Return GetColumnValue(Of Nullable(Of Date))(Columns.DataAprovacao).Value
        Else
          Return New System.DateTime(1900, 1, 1)
        End If
      End Get
      Set
        SetColumnValue(Columns.DataAprovacao, Value)
      End Set
    End Property

    <XmlIgnore()> _
    Public Property DataAprovacaoHasValue() As Boolean
      Get
        If GetColumnValue(Of Nullable(Of Date))(Columns.DataAprovacao).HasValue() Then
          Return True
        Else
          Return False
        End If
      End Get

      Set(ByVal value As Boolean)
        Dim val = GetColumnValue(Of Nullable(Of Date))(Columns.DataAprovacao)
        If value = False Then
          SetColumnValue(Columns.DataAprovacao, Nothing)
        ElseIf value And val.HasValue = False Then
          ' Turning the flag on for a null date stores the same 1900-01-01 substitute the getter
          ' returns, so the visible value does not change, but the column is now non-null in the
          ' row.
          SetColumnValue(Columns.DataAprovacao, New System.DateTime(1900, 1, 1))
        End If
      End Set
    End Property 
	  
	  ''' <summary>
	  ''' Same null handling as DataAprovacao: null reads as 1900-01-01, and CreatedOnHasValue
	  ''' reports whether the column is really set.
	  ''' </summary>
	  <XmlAttribute("CreatedOn")> _
    Public Property CreatedOn As Date
      Get
        If GetColumnValue(Of Nullable(Of Date))(Columns.CreatedOn).HasValue() Then
          Return GetColumnValue(Of Nullable(Of Date))(Columns.CreatedOn).Value
        Else
          Return New System.DateTime(1900, 1, 1)
        End If
      End Get
      Set
        SetColumnValue(Columns.CreatedOn, Value)
      End Set
    End Property

    <XmlIgnore()> _
    Public Property CreatedOnHasValue() As Boolean
      Get
        If GetColumnValue(Of Nullable(Of Date))(Columns.CreatedOn).HasValue() Then
          Return True
        Else
          Return False
        End If
      End Get

      Set(ByVal value As Boolean)
        Dim val = GetColumnValue(Of Nullable(Of Date))(Columns.CreatedOn)
        If value = False Then
          SetColumnValue(Columns.CreatedOn, Nothing)
        ElseIf value And val.HasValue = False Then
          SetColumnValue(Columns.CreatedOn, New System.DateTime(1900, 1, 1))
        End If
      End Set
    End Property 
	  
	  <XmlAttribute("CreatedBy")> _
    Public Property CreatedBy As String
      Get
        ' Strings are passed through as stored, without a substitute value.
        Return GetColumnValue(Of String)(Columns.CreatedBy)
      End Get
      Set
        SetColumnValue(Columns.CreatedBy, Value)
      End Set
    End Property
	  
	  ''' <summary>
	  ''' ModifiedOn follows the same 1900-01-01 substitute rule, with ModifiedOnHasValue as its
	  ''' null check.
	  ''' </summary>
	  <XmlAttribute("ModifiedOn")> _
    Public Property ModifiedOn As Date
      Get
        If GetColumnValue(Of Nullable(Of Date))(Columns.ModifiedOn).HasValue() Then
          Return GetColumnValue(Of Nullable(Of Date))(Columns.ModifiedOn).Value
        Else
          Return New System.DateTime(1900, 1, 1)
        End If
      End Get
      Set
        SetColumnValue(Columns.ModifiedOn, Value)
      End Set
    End Property

    <XmlIgnore()> _
    Public Property ModifiedOnHasValue() As Boolean
      Get
        If GetColumnValue(Of Nullable(Of Date))(Columns.ModifiedOn).HasValue() Then
          Return True
        Else
          Return False
        End If
      End Get

      Set(ByVal value As Boolean)
        Dim val = GetColumnValue(Of Nullable(Of Date))(Columns.ModifiedOn)
        If value = False Then
          SetColumnValue(Columns.ModifiedOn, Nothing)
        ElseIf value And val.HasValue = False Then
          SetColumnValue(Columns.ModifiedOn, New System.DateTime(1900, 1, 1))
        End If
      End Set
    End Property 
	  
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
	  ''' DeletedOn follows the same pattern; a row with DeletedOnHasValue False reads back as
	  ''' deleted on 1900-01-01.
	  ''' </summary>
	  <XmlAttribute("DeletedOn")> _
    Public Property DeletedOn As Date
      Get
        If GetColumnValue(Of Nullable(Of Date))(Columns.DeletedOn).HasValue() Then
          Return GetColumnValue(Of Nullable(Of Date))(Columns.DeletedOn).Value
        Else
          Return New System.DateTime(1900, 1, 1)
        End If
      End Get
      Set
        SetColumnValue(Columns.DeletedOn, Value)
      End Set
    End Property

    <XmlIgnore()> _
    Public Property DeletedOnHasValue() As Boolean
      Get
        If GetColumnValue(Of Nullable(Of Date))(Columns.DeletedOn).HasValue() Then
          Return True
        Else
          Return False
        End If
      End Get

      Set(ByVal value As Boolean)
        Dim val = GetColumnValue(Of Nullable(Of Date))(Columns.DeletedOn)
        If value = False Then
          SetColumnValue(Columns.DeletedOn, Nothing)
        ElseIf value And val.HasValue = False Then
          SetColumnValue(Columns.DeletedOn, New System.DateTime(1900, 1, 1))
        End If
      End Set
    End Property 
	  
	  <XmlAttribute("DeletedBy")> _
    Public Property DeletedBy As String
      Get
        Return GetColumnValue(Of String)(Columns.DeletedBy)
      End Get
      Set
        SetColumnValue(Columns.DeletedBy, Value)
      End Set
    End Property
	
#End Region

#Region "Insert, Update, SaveOrUpdate and Delete Methods"

	  ''' <summary>
    ''' Inserts a record, can be used with the Object Data Source
    ''' </summary>
    Public Shared Sub Insert(varFK_DemonstracaoResultadoPOC As Integer,varDataAprovacao As Date,varCreatedOn As Date,varCreatedBy As String,varModifiedOn As Date,varModifiedBy As String,varDeletedOn As Date,varDeletedBy As String)
      ' The parameterless constructor marks the item as new, so Save inserts. Because the date
      ' parameters are plain Date values, every date column is written as a value; passing
      ' 1900-01-01 stores that date rather than null.
      Dim item As M_AprovacaoContas = New M_AprovacaoContas()
      
      item.FK_DemonstracaoResultadoPOC = varFK_DemonstracaoResultadoPOC
      
      item.DataAprovacao = varDataAprovacao
      
      item.CreatedOn = varCreatedOn
      
      item.CreatedBy = varCreatedBy
      
      item.ModifiedOn = varModifiedOn
      
      item.ModifiedBy = varModifiedBy
      
      item.DeletedOn = varDeletedOn
      
      item.DeletedBy = varDeletedBy
      
	  ' Inside a web request the name comes from the HTTP context user; otherwise, for example in
	  ' a service or test, the thread principal's name is passed to Save.
	  If System.Web.HttpContext.Current IsNot Nothing Then
        item.Save(System.Web.HttpContext.Current.User.Identity.Name)
      Else
	  item.Save(System.Threading.Thread.CurrentPrincipal.Identity.Name)									 
	End If
    End Sub
		
	  ''' <summary>
    ''' Updates a record, can be used with the Object Data Source
    ''' </summary>
	  Public Shared Sub Update(varPK_AprovacaoContas As Integer,varFK_DemonstracaoResultadoPOC As Integer,varDataAprovacao As Date,varCreatedOn As Date,varCreatedBy As String,varModifiedOn As Date,varModifiedBy As String,varDeletedOn As Date,varDeletedBy As String)
		  ' The item is not loaded from the database: every column, including ones the caller did
		  ' not mean to change, is overwritten with the arguments given.
		  Dim item As M_AprovacaoContas = New M_AprovacaoContas()
		
		' The key identifies which row Save updates.
		item.PK_AprovacaoContas = varPK_AprovacaoContas
		
		item.FK_DemonstracaoResultadoPOC = varFK_DemonstracaoResultadoPOC
		
		item.DataAprovacao = varDataAprovacao
		
		item.CreatedOn = varCreatedOn
		
		item.CreatedBy = varCreatedBy
		
		item.ModifiedOn = varModifiedOn
		
		item.ModifiedBy = varModifiedBy
		
		item.DeletedOn = varDeletedOn
		
		item.DeletedBy = varDeletedBy
		
	    ' Clearing IsNew after the MarkNew done by the constructor makes Save issue an update of
	    ' the row with the given key instead of an insert.
	    item.IsNew = False
	  If System.Web.HttpContext.Current IsNot Nothing Then
        item.Save(System.Web.HttpContext.Current.User.Identity.Name)
      Else
	  item.Save(System.Threading.Thread.CurrentPrincipal.Identity.Name)									 
	End If
    End Sub
	
#End Region
	
#Region "Typed Columns"
		
        ''' <summary>
        ''' Index 0 matches the first column added in GetTableSchema; each accessor below depends on
        ''' that same order.
        ''' </summary>
        Public Shared ReadOnly Property PK_AprovacaoContasColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(0)
            End Get
        End Property
				
        Public Shared ReadOnly Property FK_DemonstracaoResultadoPOCColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(1)
            End Get
        End Property
				
        Public Shared ReadOnly Property DataAprovacaoColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(2)
            End Get
        End Property
				
        Public Shared ReadOnly Property CreatedOnColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(3)
            End Get
        End Property
				
        Public Shared ReadOnly Property CreatedByColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(4)
            End Get
        End Property
				
        Public Shared ReadOnly Property ModifiedOnColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(5)
            End Get
        End Property
				
        Public Shared ReadOnly Property ModifiedByColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(6)
            End Get
        End Property
				
        Public Shared ReadOnly Property DeletedOnColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(7)
            End Get
        End Property
				
        Public Shared ReadOnly Property DeletedByColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(8)
            End Get
        End Property
		
#End Region

#Region "Columns Struct"
		''' <summary>
		''' Each shared string equals the ColumnName given in GetTableSchema, and the properties and
		''' constructors use these strings to address columns, so a rename must change both places.
		''' </summary>
		Public Structure Columns
			
			Dim x As Integer
			Public Shared PK_AprovacaoContas As String = "PK_AprovacaoContas"

            Public Shared FK_DemonstracaoResultadoPOC As String = "FK_DemonstracaoResultadoPOC"

            Public Shared DataAprovacao As String = "DataAprovacao"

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
