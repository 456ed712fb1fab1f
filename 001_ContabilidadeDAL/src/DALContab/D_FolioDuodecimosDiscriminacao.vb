' Maps one row of the D_FolioDuodecimosDiscriminacao table onto a SubSonic ActiveRecord object.
' The table schema is built once, kept in the shared BaseSchema and registered with the
' "SubSonicProviderContabilidade" provider. Every constructor builds it before any load or default
' runs. The typed properties read and write through GetColumnValue and SetColumnValue, keyed by
' the Columns name constants. Nullable columns get a paired HasValue flag, and their getters
' substitute 0, 0.0 or 1 January 1900 for NULL. The shared Insert and Update fill a fresh record
' from their arguments and save it under the current user's identity name.
Imports System
Imports System.Xml.Serialization
Imports SubSonic

Namespace DALContab
	''' <summary>
	''' This is an ActiveRecord class which wraps the D_FolioDuodecimosDiscriminacao table.
	''' </summary>
    <Serializable()> _
	Public Class D_FolioDuodecimosDiscriminacao
        Inherits ActiveRecord(Of D_FolioDuodecimosDiscriminacao)
		#Region ".ctors and Default Settings"
		
		''' <summary>
		''' Builds the schema first, then applies SetDefaults, then MarkNew, so a later Save inserts
		''' a row instead of updating one.
		''' </summary>
		Public Sub New()
			SetSQLProps()
            InitSetDefaults()
			MarkNew()
		End Sub
		
		''' <summary>
		''' Unlike the parameterless constructor, neither branch calls SetDefaults: True applies
		''' ForceDefaults, and False leaves the columns without any defaults.
		''' </summary>
		Public Sub New(ByVal useDatabaseDefaults As Boolean)
			SetSQLProps()
			If useDatabaseDefaults Then
				ForceDefaults()
			End If
			MarkNew()
		End Sub

        Private Sub InitSetDefaults()
            SetDefaults()
        End Sub
		
		''' <summary>
		''' Loads the row whose primary key equals keyID; the record is not marked new, so Save
		''' updates that row.
		''' </summary>
		Public Sub New(ByVal keyID As Object)
			SetSQLProps()
            InitSetDefaults()
			LoadByKey( keyID )
		End Sub
		 
		''' <summary>
		''' columnName should be one of the Columns constants, which match the ColumnName values
		''' declared in GetTableSchema.
		''' </summary>
		Public Sub New(ByVal columnName As String, ByVal columnValue As Object)
            SetSQLProps()
            InitSetDefaults()
			LoadByParam( columnName,columnValue )
		End Sub
		
		''' <summary>
		''' Every constructor calls this first, so BaseSchema is set before any base-class load or
		''' default logic reads it.
		''' </summary>
		Protected Shared Sub SetSQLProps()
			GetTableSchema()
		End Sub
		
		#End Region

        #Region "Schema and Query Accessor"

        ''' <summary>
        ''' Builds the schema on first access. The result is shared by all instances, so later reads
        ''' only return the cached table.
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
		''' The IsSchemaInitialized guard makes the column list get built once. Columns are added in
		''' a fixed order (PK, FK_Folio, NumMes, NomeMes, Valor, Data, CreatedOn, CreatedBy,
		''' ModifiedOn, ModifiedBy), and the Typed Columns accessors read them back by position 0 to
		''' 9. Reordering these Add calls would change what those accessors return.
		''' </summary>
		Private Shared Sub GetTableSchema()
			If Not IsSchemaInitialized Then
                'Schema declaration
                Dim tblSchema As TableSchema.Table = New TableSchema.Table("D_FolioDuodecimosDiscriminacao", TableType.Table, DataService.GetInstance("SubSonicProviderContabilidade"))
                tblSchema.Columns = New TableSchema.TableColumnCollection()
                tblSchema.SchemaName = "dbo"

                ' The key is auto-increment, so Insert never assigns it and the database supplies
                ' the value.
                Dim colvarPKFolioDuodecimoDiscriminacao As TableSchema.TableColumn = New TableSchema.TableColumn(tblSchema)
				colvarPKFolioDuodecimoDiscriminacao.ColumnName = "PK_FolioDuodecimoDiscriminacao"
				colvarPKFolioDuodecimoDiscriminacao.DataType = DbType.Int32
				colvarPKFolioDuodecimoDiscriminacao.MaxLength = 0
				colvarPKFolioDuodecimoDiscriminacao.AutoIncrement = True
				colvarPKFolioDuodecimoDiscriminacao.IsNullable = False
				colvarPKFolioDuodecimoDiscriminacao.IsPrimaryKey = True
				colvarPKFolioDuodecimoDiscriminacao.IsForeignKey = False
				colvarPKFolioDuodecimoDiscriminacao.IsReadOnly = False
				
				tblSchema.Columns.Add(colvarPKFolioDuodecimoDiscriminacao)
				
				' FK_Folio is nullable and not declared as a foreign key here, so the schema
				' carries no relation to another table. Nullability is why the property has a
				' FK_FolioHasValue companion.
				Dim colvarFKFolio As TableSchema.TableColumn = New TableSchema.TableColumn(tblSchema)
				colvarFKFolio.ColumnName = "FK_Folio"
				colvarFKFolio.DataType = DbType.Int32
				colvarFKFolio.MaxLength = 0
				colvarFKFolio.AutoIncrement = False
				colvarFKFolio.IsNullable = True
				colvarFKFolio.IsPrimaryKey = False
				colvarFKFolio.IsForeignKey = False
				colvarFKFolio.IsReadOnly = False
				
				tblSchema.Columns.Add(colvarFKFolio)
				
				Dim colvarNumMes As TableSchema.TableColumn = New TableSchema.TableColumn(tblSchema)
				colvarNumMes.ColumnName = "NumMes"
				colvarNumMes.DataType = DbType.Int32
				colvarNumMes.MaxLength = 0
				colvarNumMes.AutoIncrement = False
				colvarNumMes.IsNullable = True
				colvarNumMes.IsPrimaryKey = False
				colvarNumMes.IsForeignKey = False
				colvarNumMes.IsReadOnly = False
				
				tblSchema.Columns.Add(colvarNumMes)
				
				' NomeMes, CreatedBy and ModifiedBy are declared as AnsiString with MaxLength 50.
				Dim colvarNomeMes As TableSchema.TableColumn = New TableSchema.TableColumn(tblSchema)
				colvarNomeMes.ColumnName = "NomeMes"
				colvarNomeMes.DataType = DbType.AnsiString
				colvarNomeMes.MaxLength = 50
				colvarNomeMes.AutoIncrement = False
				colvarNomeMes.IsNullable = True
				colvarNomeMes.IsPrimaryKey = False
				colvarNomeMes.IsForeignKey = False
				colvarNomeMes.IsReadOnly = False
				
				tblSchema.Columns.Add(colvarNomeMes)
				
				Dim colvarValor As TableSchema.TableColumn = New TableSchema.TableColumn(tblSchema)
				colvarValor.ColumnName = "Valor"
				colvarValor.DataType = DbType.Double
				colvarValor.MaxLength = 0
				colvarValor.AutoIncrement = False
				colvarValor.IsNullable = True
				colvarValor.IsPrimaryKey = False
				colvarValor.IsForeignKey = False
				colvarValor.IsReadOnly = False
				
				tblSchema.Columns.Add(colvarValor)
				
				Dim colvarData As TableSchema.TableColumn = New TableSchema.TableColumn(tblSchema)
				colvarData.ColumnName = "Data"
				colvarData.DataType = DbType.DateTime
				colvarData.MaxLength = 0
				colvarData.AutoIncrement = False
				colvarData.IsNullable = True
				colvarData.IsPrimaryKey = False
				colvarData.IsForeignKey = False
				colvarData.IsReadOnly = False
				
				tblSchema.Columns.Add(colvarData)
				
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
				
				' BaseSchema is assigned before the provider registration, so the Schema property
				' sees a non-null table from this point on.
				BaseSchema = tblSchema
				'add this schema to the provider
				'so we can query it later
                DataService.Providers("SubSonicProviderContabilidade").AddSchema("D_FolioDuodecimosDiscriminacao",tblSchema)
            End If
        End Sub

        ''' <summary>
        ''' Reads through Schema, so a query can be created before any instance exists; the schema
        ''' is built on demand.
        ''' </summary>
        Public Shared Function CreateQuery() As Query
            Return New Query(Schema)
        End Function

        #End Region

        #Region "Props"
		
		<XmlAttribute("PK_FolioDuodecimoDiscriminacao")> _
		Public Property PK_FolioDuodecimoDiscriminacao() As Integer
			Get
				Return GetColumnValue(Of Integer)(Columns.PK_FolioDuodecimoDiscriminacao)
			End Get
			Set
				SetColumnValue(Columns.PK_FolioDuodecimoDiscriminacao, Value)
			End Set
		End Property
		
		<XmlAttribute("FK_Folio")> _
		Public Property FK_Folio() As Integer
			Get
				' A NULL FK_Folio reads as 0, so 0 cannot be told apart from a stored 0 here;
				' check FK_FolioHasValue to distinguish them.
				Dim tmpValue As Integer? = GetColumnValue(Of Integer?)(Columns.FK_Folio)
				If (Not tmpValue.HasValue) Then
					Return 0
				Else
					Return tmpValue.Value
				End If
			End Get
			Set
				SetColumnValue(Columns.FK_Folio, Value)
			End Set
		End Property
		
		''' <summary>
		''' Setting False writes NULL. Setting True writes 0 only when the column is currently NULL,
		''' so an existing value survives. For example, with FK_Folio = 7, setting True keeps 7,
		''' while setting False makes the getter return 0 and this flag return False.
		''' </summary>
		<XmlIgnore()> _
		Public Property FK_FolioHasValue() As Boolean
			Get
				Return Not GetColumnValue(Of Integer?)(Columns.FK_Folio) Is Nothing
			End Get
			Set(ByVal value As Boolean)
				Dim nullable As Integer? = GetColumnValue(Of Integer?)(Columns.FK_Folio)
				If (Not value) Then
					SetColumnValue(Columns.FK_Folio, Nothing)
				ElseIf (value And Not nullable.HasValue) Then
					SetColumnValue(Columns.FK_Folio, 0)
				End If
			End Set
		End Property
		
		<XmlAttribute("NumMes")> _
		Public Property NumMes() As Integer
			Get
				' Same NULL-to-0 substitution as FK_Folio; NumMesHasValue reports whether the
				' stored value is really NULL.
				Dim tmpValue As Integer? = GetColumnValue(Of Integer?)(Columns.NumMes)
				If (Not tmpValue.HasValue) Then
					Return 0
				Else
					Return tmpValue.Value
				End If
			End Get
			Set
				SetColumnValue(Columns.NumMes, Value)
			End Set
		End Property
		
		<XmlIgnore()> _
		Public Property NumMesHasValue() As Boolean
			Get
				Return Not GetColumnValue(Of Integer?)(Columns.NumMes) Is Nothing
			End Get
			Set(ByVal value As Boolean)
				Dim nullable As Integer? = GetColumnValue(Of Integer?)(Columns.NumMes)
				If (Not value) Then
					SetColumnValue(Columns.NumMes, Nothing)
				ElseIf (value And Not nullable.HasValue) Then
					SetColumnValue(Columns.NumMes, 0)
				End If
			End Set
		End Property
		
		<XmlAttribute("NomeMes")> _
		Public Property NomeMes() As String
			Get
				Return GetColumnValue(Of String)(Columns.NomeMes)
			End Get
			Set
				SetColumnValue(Columns.NomeMes, Value)
			End Set
		End Property
		
		<XmlAttribute("Valor")> _
		Public Property Valor() As Double
			Get
				' A NULL Valor reads as 0.0; ValorHasValue below follows the same True/False rules
				' as FK_FolioHasValue.
				Dim tmpValue As Double? = GetColumnValue(Of Double?)(Columns.Valor)
				If (Not tmpValue.HasValue) Then
					Return 0.0
				Else
					Return tmpValue.Value
				End If
			End Get
			Set
				SetColumnValue(Columns.Valor, Value)
			End Set
		End Property
		
		<XmlIgnore()> _
		Public Property ValorHasValue() As Boolean
			Get
				Return Not GetColumnValue(Of Double?)(Columns.Valor) Is Nothing
			End Get
			Set(ByVal value As Boolean)
				Dim nullable As Double? = GetColumnValue(Of Double?)(Columns.Valor)
				If (Not value) Then
					SetColumnValue(Columns.Valor, Nothing)
				ElseIf (value And Not nullable.HasValue) Then
					SetColumnValue(Columns.Valor, 0)
				End If
			End Set
		End Property
		
		<XmlAttribute("Data")> _
		Public Property Data() As DateTime
			Get
				' A NULL Data reads as 1 January 1900. That same date is what DataHasValue = True
				' writes into a NULL column, so a record flagged this way reads back 1900-01-01.
				Dim tmpValue As DateTime? = GetColumnValue(Of DateTime?)(Columns.Data)
				If (Not tmpValue.HasValue) Then
					Return New DateTime(1900, 1, 1)
				Else
					Return tmpValue.Value
				End If
			End Get
			Set
				SetColumnValue(Columns.Data, Value)
			End Set
		End Property
		
		<XmlIgnore()> _
		Public Property DataHasValue() As Boolean
			Get
				Return Not GetColumnValue(Of DateTime?)(Columns.Data) Is Nothing
			End Get
			Set(ByVal value As Boolean)
				Dim nullable As DateTime? = GetColumnValue(Of DateTime?)(Columns.Data)
				If (Not value) Then
					SetColumnValue(Columns.Data, Nothing)
				ElseIf (value And Not nullable.HasValue) Then
					SetColumnValue(Columns.Data, New DateTime(1900, 1, 1))
				End If
			End Set
		End Property
		
		<XmlAttribute("CreatedOn")> _
		Public Property CreatedOn() As DateTime
			Get
				' CreatedOn and ModifiedOn use the same 1 January 1900 substitute for NULL as
				' Data.
				Dim tmpValue As DateTime? = GetColumnValue(Of DateTime?)(Columns.CreatedOn)
				If (Not tmpValue.HasValue) Then
					Return New DateTime(1900, 1, 1)
				Else
					Return tmpValue.Value
				End If
			End Get
			Set
				SetColumnValue(Columns.CreatedOn, Value)
			End Set
		End Property
		
		<XmlIgnore()> _
		Public Property CreatedOnHasValue() As Boolean
			Get
				Return Not GetColumnValue(Of DateTime?)(Columns.CreatedOn) Is Nothing
			End Get
			Set(ByVal value As Boolean)
				Dim nullable As DateTime? = GetColumnValue(Of DateTime?)(Columns.CreatedOn)
				If (Not value) Then
					SetColumnValue(Columns.CreatedOn, Nothing)
				ElseIf (value And Not nullable.HasValue) Then
					SetColumnValue(Columns.CreatedOn, New DateTime(1900, 1, 1))
				End If
			End Set
		End Property
		
		<XmlAttribute("CreatedBy")> _
		Public Property CreatedBy() As String
			Get
				Return GetColumnValue(Of String)(Columns.CreatedBy)
			End Get
			Set
				SetColumnValue(Columns.CreatedBy, Value)
			End Set
		End Property
		
		<XmlAttribute("ModifiedOn")> _
		Public Property ModifiedOn() As DateTime
			Get
				Dim tmpValue As DateTime? = GetColumnValue(Of DateTime?)(Columns.ModifiedOn)
				If (Not tmpValue.HasValue) Then
					Return New DateTime(1900, 1, 1)
				Else
					Return tmpValue.Value
				End If
			End Get
			Set
				SetColumnValue(Columns.ModifiedOn, Value)
			End Set
		End Property
		
		<XmlIgnore()> _
		Public Property ModifiedOnHasValue() As Boolean
			Get
				Return Not GetColumnValue(Of DateTime?)(Columns.ModifiedOn) Is Nothing
			End Get
			Set(ByVal value As Boolean)
				Dim nullable As DateTime? = GetColumnValue(Of DateTime?)(Columns.ModifiedOn)
				If (Not value) Then
					SetColumnValue(Columns.ModifiedOn, Nothing)
				ElseIf (value And Not nullable.HasValue) Then
					SetColumnValue(Columns.ModifiedOn, New DateTime(1900, 1, 1))
				End If
			End Set
		End Property
		
		<XmlAttribute("ModifiedBy")> _
		Public Property ModifiedBy() As String
			Get
				Return GetColumnValue(Of String)(Columns.ModifiedBy)
			End Get
			Set
				SetColumnValue(Columns.ModifiedBy, Value)
			End Set
		End Property
		
		#End Region

        ''' <summary>
        ''' Starts from the parameterless constructor, so the item is marked new and Save inserts
        ''' it. The primary key is left unset for the database to generate. Every parameter is a
        ''' plain value or a string, so this path cannot store NULL in FK_Folio, NumMes, Valor or
        ''' the date columns.
        ''' </summary>
        Public Shared Sub Insert(varFK_Folio As Integer, varNumMes As Integer, varNomeMes As String, varValor As Double, varData As Date, varCreatedOn As Date, varCreatedBy As String, varModifiedOn As Date, varModifiedBy As String)
            Dim item As New D_FolioDuodecimosDiscriminacao()

            item.FK_Folio = varFK_Folio
            item.NumMes = varNumMes
            item.NomeMes = varNomeMes
            item.Valor = varValor
            item.Data = varData
            item.CreatedOn = varCreatedOn
            item.CreatedBy = varCreatedBy
            item.ModifiedOn = varModifiedOn
            item.ModifiedBy = varModifiedBy

            ' Inside a web request, the save is attributed to the request user's name; outside
            ' one, it falls back to the current thread principal's name.
            If System.Web.HttpContext.Current IsNot Nothing Then
                item.Save(System.Web.HttpContext.Current.User.Identity.Name)
            Else
                item.Save(System.Threading.Thread.CurrentPrincipal.Identity.Name)
            End If
        End Sub

        ''' <summary>
        ''' Builds a fresh object from the arguments without loading the row first, so every column,
        ''' including the creation fields, is overwritten with the values passed in. The row to
        ''' change is identified only by varPK_FolioDuodecimoDiscriminacao.
        ''' </summary>
        Public Shared Sub Update(varPK_FolioDuodecimoDiscriminacao As Integer, varFK_Folio As Integer, varNumMes As Integer, varNomeMes As String, varValor As Double, varData As Date, varCreatedOn As Date, varCreatedBy As String, varModifiedOn As Date, varModifiedBy As String)
            Dim item As New D_FolioDuodecimosDiscriminacao()

		    item.PK_FolioDuodecimoDiscriminacao = varPK_FolioDuodecimoDiscriminacao
		    item.FK_Folio = varFK_Folio
		    item.NumMes = varNumMes
		    item.NomeMes = varNomeMes
		    item.Valor = varValor
		    item.Data = varData
		    item.CreatedOn = varCreatedOn
		    item.CreatedBy = varCreatedBy
		    item.ModifiedOn = varModifiedOn
		    item.ModifiedBy = varModifiedBy
    
		    ' Without this, the new object would still be marked new and Save would insert a
		    ' duplicate row instead of updating the existing one.
		    item.IsNew = false

            If System.Web.HttpContext.Current IsNot Nothing Then
                item.Save(System.Web.HttpContext.Current.User.Identity.Name)
            Else
                item.Save(System.Threading.Thread.CurrentPrincipal.Identity.Name)
            End If
        End Sub

        #Region "Typed Columns"

        ''' <summary>
        ''' Each Typed Columns accessor returns the column at the position where GetTableSchema
        ''' added it, so these indices must stay in step with that order.
        ''' </summary>
        Public Shared ReadOnly Property PK_FolioDuodecimoDiscriminacaoColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(0)
            End Get
        End Property

        Public Shared ReadOnly Property FK_FolioColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(1)
            End Get
        End Property

        Public Shared ReadOnly Property NumMesColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(2)
            End Get
        End Property

        Public Shared ReadOnly Property NomeMesColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(3)
            End Get
        End Property

        Public Shared ReadOnly Property ValorColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(4)
            End Get
        End Property

        Public Shared ReadOnly Property DataColumn() As TableSchema.TableColumn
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

        #End Region

        #Region "Columns Struct"
		''' <summary>
		''' The shared strings equal the ColumnName values in the schema. The property accessors and
		''' LoadByParam callers use them as the lookup keys.
		''' </summary>
		Public Structure Columns
			
			Dim x As Integer
			
			Public Shared PK_FolioDuodecimoDiscriminacao As String = "PK_FolioDuodecimoDiscriminacao"
			
			Public Shared FK_Folio As String = "FK_Folio"
			
			Public Shared NumMes As String = "NumMes"
			
			Public Shared NomeMes As String = "NomeMes"
			
			Public Shared Valor As String = "Valor"
			
			Public Shared Data As String = "Data"
			
			Public Shared CreatedOn As String = "CreatedOn"
			
			Public Shared CreatedBy As String = "CreatedBy"
			
			Public Shared ModifiedOn As String = "ModifiedOn"
			
			Public Shared ModifiedBy As String = "ModifiedBy"
			
		End Structure
		#End Region
	End Class
End Namespace
