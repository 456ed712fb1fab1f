' Maps the D_FolioDuodecimoAntecipacao table onto a SubSonic active record and a matching list
' type. The record builds its twelve-column schema once, registers it with the
' SubSonicProviderContabilidade provider, and reads and writes every column through GetColumnValue
' and SetColumnValue, keyed by the name strings in the Columns structure. Nullable numeric and
' date columns are exposed as plain values with a fallback (0, 0.0 or 1 January 1900). Each has a
' HasValue companion that reports or clears the null. The shared Insert and Update methods build a
' record from arguments and save it under the current web or thread user name. The collection's
' Filter prunes an already loaded list in memory.
Imports System
Imports System.Data
Imports System.Collections.Generic
Imports System.Xml.Serialization
Imports SubSonic


Namespace DALContab
	''' <summary>
	''' List type paired with the record; the wheres criteria that Filter reads are inherited from
	''' ActiveList, and Filter changes the list itself rather than running a new query.
	''' </summary>
	<Serializable()> _
	Public Class D_FolioDuodecimoAntecipacaoCollection
		Inherits ActiveList(Of D_FolioDuodecimoAntecipacao, D_FolioDuodecimoAntecipacaoCollection)
		#Region ".ctors and Default List Methods"
		Public Sub New()
		End Sub
		
		''' <summary>
		''' Filters an existing collection based on the set criteria. This is an in-memory filter
		''' </summary>
		''' <returns>D_FolioDuodecimoAntecipacaoCollection</returns>
		Public Function Filter() As D_FolioDuodecimoAntecipacaoCollection
			' Walks from the last index down so Remove does not shift the positions still to be
			' visited; a forward loop would skip the element that follows each removed one.
			For i As Integer = Me.Count - 1 To 0 Step -1
				Dim item As D_FolioDuodecimoAntecipacao = Me(i)
				' Criteria are tested in turn. The first one that fails removes the item, and Exit
				' For below stops the check there, because the item is already gone and later
				' criteria would only repeat work.
				For Each where As SubSonic.Where In Me.wheres
					Dim isMatch As Boolean = False
					' The criterion's ColumnName is looked up as a public property name, and
					' GetProperty without binding flags is case-sensitive, so it must match a
					' property such as Mes or Nome exactly.
					Dim pi As System.Reflection.PropertyInfo = item.GetType().GetProperty(where.ColumnName)
					If pi.CanRead Then
						Dim val As Object = pi.GetValue(item, Nothing)
						' Only Equals criteria can remove an item; any other comparison leaves
						' isMatch False, so items are kept whatever such a criterion says.
						Select Case where.Comparison
							Case SubSonic.Comparison.Equals
								' isMatch becomes True when the value differs, so an item survives
								' only if it equals every Equals criterion. Boxed values also
								' compare by type: a Mes of 3 against a parameter of 3L is
								' unequal, so the item is removed. A property value of Nothing
								' matches only a Nothing parameter.
								If Not Object.Equals(val, where.ParameterValue) Then
									isMatch = True
								End If
						End Select
					End If
					If isMatch Then
						Me.Remove(item)
						Exit For
					End If
				Next
			Next
			' Returns the same instance it pruned, not a copy, so the caller's reference has
			' already lost the removed items.
			Return Me
		End Function
		
		
		#End Region
	End Class

	''' <summary>
	''' One row of the table. ActiveRecord holds the column values and the IsNew flag that Save
	''' consults to choose between insert and update, which Update below relies on.
	''' </summary>
	<Serializable()> _
	Public Class D_FolioDuodecimoAntecipacao
        Inherits ActiveRecord(Of D_FolioDuodecimoAntecipacao)
		#Region ".ctors and Default Settings"
		
        ''' <summary>
        ''' Blank record. The schema is ensured first so the column collection exists before
        ''' SetDefaults fills in values, and MarkNew comes last so a later Save inserts.
        ''' </summary>
        Public Sub New()
            SetSQLProps()
			InitSetDefaults()
			MarkNew()
		End Sub
		
		''' <summary>
		''' With True, database-side defaults are applied through ForceDefaults. With False, no
		''' defaults are applied at all, because unlike the parameterless constructor this one never
		''' calls InitSetDefaults.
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
        ''' Loads the row whose primary key equals keyID, after code defaults have been set. Unlike
        ''' the two constructors above, MarkNew is not called here; the record's state comes from
        ''' LoadByKey.
        ''' </summary>
        Public Sub New(ByVal keyID As Object)
			SetSQLProps()
			InitSetDefaults()
    		LoadByKey(keyID)
		End Sub
		
		''' <summary>
		''' Loads by any column, for example New D_FolioDuodecimoAntecipacao(Columns.Mes, 3);
		''' columnName should be one of the Columns strings so it matches a schema column.
		''' </summary>
		Public Sub New(ByVal columnName As String, ByVal columnValue As Object)
			SetSQLProps()
			InitSetDefaults()
    		LoadByParam(columnName,columnValue)
		End Sub
		
		''' <summary>
		''' Called by every constructor and by Schema. The real work in GetTableSchema is guarded,
		''' so repeated calls cost only the initialization check.
		''' </summary>
		Protected Shared Sub SetSQLProps()
			GetTableSchema()
		End Sub
		
		#End Region
		
		#Region "Schema and Query Accessor"
		''' <summary>
		''' Builds the schema on first access. Because of this, shared members such as CreateQuery
		''' and the typed column properties work before any instance has been constructed.
		''' </summary>
		Public Shared ReadOnly Property Schema() As TableSchema.Table
			Get
                If BaseSchema Is Nothing Then
					SetSQLProps()
				End If
				Return BaseSchema
			End Get
		End Property
		
		Private Shared Sub GetTableSchema() 
			' The guard keeps the schema from being rebuilt and registered with the provider again
			' on every construction.
			If Not IsSchemaInitialized Then
				'Schema declaration
				Dim schema As TableSchema.Table = New TableSchema.Table("D_FolioDuodecimoAntecipacao", TableType.Table, DataService.GetInstance("SubSonicProviderContabilidade"))
                ' Columns are added in a fixed order, and the typed column properties read them
                ' back by position 0 to 11. Adding, removing or moving a column here shifts those
                ' indices.
                schema.Columns = New TableSchema.TableColumnCollection
                schema.SchemaName = "dbo"
				Dim colvarPKFolioDuodecimoDiscriminacao As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
				colvarPKFolioDuodecimoDiscriminacao.ColumnName = "PK_FolioDuodecimoDiscriminacao"
				colvarPKFolioDuodecimoDiscriminacao.DataType = DbType.Int32
				colvarPKFolioDuodecimoDiscriminacao.MaxLength = 0
				' The database assigns the key on insert, which is why Insert takes no key
				' argument and never sets it.
				colvarPKFolioDuodecimoDiscriminacao.AutoIncrement = True
				colvarPKFolioDuodecimoDiscriminacao.IsNullable = False
				colvarPKFolioDuodecimoDiscriminacao.IsPrimaryKey = True
				colvarPKFolioDuodecimoDiscriminacao.IsForeignKey = False
				colvarPKFolioDuodecimoDiscriminacao.IsReadOnly = False
				schema.Columns.Add(colvarPKFolioDuodecimoDiscriminacao)
				Dim colvarFKFolioDuodecimoDiscriminacao As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
				colvarFKFolioDuodecimoDiscriminacao.ColumnName = "FK_FolioDuodecimoDiscriminacao"
				colvarFKFolioDuodecimoDiscriminacao.DataType = DbType.Int32
				colvarFKFolioDuodecimoDiscriminacao.MaxLength = 0
				colvarFKFolioDuodecimoDiscriminacao.AutoIncrement = False
				colvarFKFolioDuodecimoDiscriminacao.IsNullable = True
				colvarFKFolioDuodecimoDiscriminacao.IsPrimaryKey = False
				colvarFKFolioDuodecimoDiscriminacao.IsForeignKey = False
				colvarFKFolioDuodecimoDiscriminacao.IsReadOnly = False
				schema.Columns.Add(colvarFKFolioDuodecimoDiscriminacao)
				Dim colvarMes As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
				colvarMes.ColumnName = "Mes"
				colvarMes.DataType = DbType.Int32
				colvarMes.MaxLength = 0
				colvarMes.AutoIncrement = False
				colvarMes.IsNullable = True
				colvarMes.IsPrimaryKey = False
				colvarMes.IsForeignKey = False
				colvarMes.IsReadOnly = False
				schema.Columns.Add(colvarMes)
				Dim colvarNome As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
				colvarNome.ColumnName = "Nome"
				' AnsiString is the non-Unicode string type. Nome allows 50 characters,
				' Observacoes 500, and the CreatedBy, ModifiedBy and DeletedBy columns 250 each.
				colvarNome.DataType = DbType.AnsiString
				colvarNome.MaxLength = 50
				colvarNome.AutoIncrement = False
				colvarNome.IsNullable = True
				colvarNome.IsPrimaryKey = False
				colvarNome.IsForeignKey = False
				colvarNome.IsReadOnly = False
				schema.Columns.Add(colvarNome)
				Dim colvarValorAntecipacao As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
				colvarValorAntecipacao.ColumnName = "ValorAntecipacao"
				' Stored as Double, so ValorAntecipacao is binary floating point; amounts such as
				' 0.1 + 0.2 do not sum to exactly 0.3.
				colvarValorAntecipacao.DataType = DbType.Double
				colvarValorAntecipacao.MaxLength = 0
				colvarValorAntecipacao.AutoIncrement = False
				colvarValorAntecipacao.IsNullable = True
				colvarValorAntecipacao.IsPrimaryKey = False
				colvarValorAntecipacao.IsForeignKey = False
				colvarValorAntecipacao.IsReadOnly = False
				schema.Columns.Add(colvarValorAntecipacao)
				Dim colvarObservacoes As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
				colvarObservacoes.ColumnName = "Observacoes"
				colvarObservacoes.DataType = DbType.AnsiString
				colvarObservacoes.MaxLength = 500
				colvarObservacoes.AutoIncrement = False
				colvarObservacoes.IsNullable = True
				colvarObservacoes.IsPrimaryKey = False
				colvarObservacoes.IsForeignKey = False
				colvarObservacoes.IsReadOnly = False
				schema.Columns.Add(colvarObservacoes)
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
				' BaseSchema is assigned before the provider registration, so from here on Schema
				' returns this same instance instead of rebuilding.
				BaseSchema = schema
				'add this schema to the provider
				'so we can query it later
				DataService.Providers("SubSonicProviderContabilidade").AddSchema("D_FolioDuodecimoAntecipacao", schema)
			End If
		End Sub
		
		''' <summary>
		''' Starts a SubSonic Query bound to this table, building the schema first if no record has
		''' been created yet.
		''' </summary>
		Public Shared Function CreateQuery() As Query
			Return New Query(Schema)
		End Function
		#End Region
		
		#Region "Props"
		  
		''' <summary>
		''' Each mapped property serializes to XML as an attribute named after its column.
		''' </summary>
		<XmlAttribute("PK_FolioDuodecimoDiscriminacao")> _
		Public Property PK_FolioDuodecimoDiscriminacao() As Integer
			Get
				Return GetColumnValue(Of Integer)(Columns.PK_FolioDuodecimoDiscriminacao)
			End Get
			Set(ByVal value As Integer)
				SetColumnValue(Columns.PK_FolioDuodecimoDiscriminacao, value)
			End Set
		End Property
		  
		<XmlAttribute("FK_FolioDuodecimoDiscriminacao")> _
		Public Property FK_FolioDuodecimoDiscriminacao() As Integer
			Get
                ' A null column reads as 0, because Return Nothing in an Integer getter yields the
                ' type's default. A stored 0 and a null look the same here;
                ' FK_FolioDuodecimoDiscriminacaoHasValue tells them apart.
                Dim Valor As Integer? = GetColumnValue(Of Integer?)(Columns.FK_FolioDuodecimoDiscriminacao)

                If Valor Is Nothing Then
                    Return Nothing
                Else
                    Return CType(Valor, Integer)
                End If
			End Get
			Set(ByVal value As Integer)
				SetColumnValue(Columns.FK_FolioDuodecimoDiscriminacao, value)
			End Set
		End Property
        ''' <summary>
        ''' XmlIgnore keeps the flag out of XML. A null FK is therefore written as 0 and comes back
        ''' through the Integer setter as a stored 0.
        ''' </summary>
        <XmlIgnore()> _
		Public Property FK_FolioDuodecimoDiscriminacaoHasValue() As Boolean 
			Get
                Dim Result As Boolean

                If GetColumnValue(Of Integer?)(Columns.FK_FolioDuodecimoDiscriminacao) Is Nothing Then
                    Result = False
                Else
                    Result = True
                End If

                Return Result
			End Get
			Set(ByVal value As Boolean)
                Dim Valor As Integer? = GetColumnValue(Of Integer?)(Columns.FK_FolioDuodecimoDiscriminacao)

                ' False clears the column to null. True writes 0 only when the column is currently
                ' null and otherwise leaves it alone: with a stored 7, setting True keeps 7, and
                ' with null it becomes 0.
                If Not value Then
                    SetColumnValue(Columns.FK_FolioDuodecimoDiscriminacao, Nothing)
                ElseIf value And Valor Is Nothing Then
                    SetColumnValue(Columns.FK_FolioDuodecimoDiscriminacao, 0)
                End If
			End Set
		End Property
		  
		<XmlAttribute("Mes")> _
		Public Property Mes() As Integer
			Get
                ' Null reads as 0, the same fallback as the FK; MesHasValue distinguishes a real
                ' 0.
                Dim Valor As Integer? = GetColumnValue(Of Integer?)(Columns.Mes)

                If Valor Is Nothing Then
                    Return Nothing
                Else
                    Return CType(Valor, Integer)
                End If
			End Get
			Set(ByVal value As Integer)
				' Any Integer assigned here, 0 included, is stored as a value; only MesHasValue =
				' False writes null.
				SetColumnValue(Columns.Mes, value)
			End Set
		End Property
        <XmlIgnore()> _
		Public Property MesHasValue() As Boolean 
			Get
                Dim Result As Boolean

                If GetColumnValue(Of Integer?)(Columns.Mes) Is Nothing Then
                    Result = False
                Else
                    Result = True
                End If

                Return Result
			End Get
			Set(ByVal value As Boolean)
                Dim Valor As Integer? = GetColumnValue(Of Integer?)(Columns.Mes)

                If Not value Then
                    SetColumnValue(Columns.Mes, Nothing)
                ElseIf value And Valor Is Nothing Then
                    ' Follows the same rule as the FK flag: 0 is written only when Mes is null, so
                    ' an existing month value survives setting True.
                    SetColumnValue(Columns.Mes, 0)
                End If
			End Set
		End Property
		  
		<XmlAttribute("Nome")> _
		Public Property Nome() As String
			Get
				Return GetColumnValue(Of String)(Columns.Nome)
			End Get
			Set(ByVal value As String)
				SetColumnValue(Columns.Nome, value)
			End Set
		End Property
		  
		<XmlAttribute("ValorAntecipacao")> _
		Public Property ValorAntecipacao() As Double
			Get
                ' Null reads as 0.0; ValorAntecipacaoHasValue separates a null amount from a
                ' stored zero.
                Dim Valor As Double? = GetColumnValue(Of Double?)(Columns.ValorAntecipacao)

                If Valor Is Nothing Then
                    Return Nothing
                Else
                    Return CType(Valor, Double)
                End If
			End Get
			Set(ByVal value As Double)
				SetColumnValue(Columns.ValorAntecipacao, value)
			End Set
		End Property
        <XmlIgnore()> _
		Public Property ValorAntecipacaoHasValue() As Boolean 
			Get
                Dim Result As Boolean

                If GetColumnValue(Of Double?)(Columns.ValorAntecipacao) Is Nothing Then
                    Result = False
                Else
                    Result = True
                End If

                Return Result
			End Get
			Set(ByVal value As Boolean)
                Dim Valor As Double? = GetColumnValue(Of Double?)(Columns.ValorAntecipacao)

                If Not value Then
                    SetColumnValue(Columns.ValorAntecipacao, Nothing)
                ElseIf value And Valor Is Nothing Then
                    SetColumnValue(Columns.ValorAntecipacao, 0)
                End If
			End Set
		End Property
		  
		<XmlAttribute("Observacoes")> _
		Public Property Observacoes() As String
			Get
				Return GetColumnValue(Of String)(Columns.Observacoes)
			End Get
			Set(ByVal value As String)
				SetColumnValue(Columns.Observacoes, value)
			End Set
		End Property
		  
		<XmlAttribute("CreatedOn")> _
		Public Property CreatedOn() As DateTime
			Get
                Dim Result As DateTime
                Dim Valor As DateTime? = GetColumnValue(Of DateTime?)(Columns.CreatedOn)

                If Valor Is Nothing Then
                    ' Null dates read as 1 January 1900, so a date genuinely stored as 1900-01-01
                    ' looks the same as null; CreatedOnHasValue tells them apart.
                    Result = New DateTime(1900, 1, 1)
                Else
                    Result = CType(Valor, DateTime)
                End If

                Return Result
			End Get
			Set(ByVal value As DateTime)
				SetColumnValue(Columns.CreatedOn, value)
			End Set
		End Property
        <XmlIgnore()> _
		Public Property CreatedOnHasValue() As Boolean 
			Get
                Dim Result As Boolean

                If GetColumnValue(Of DateTime?)(Columns.CreatedOn) Is Nothing Then
                    Result = False
                Else
                    Result = True
                End If

                Return Result
			End Get
			Set(ByVal value As Boolean)
                Dim Valor As DateTime? = GetColumnValue(Of DateTime?)(Columns.CreatedOn)

                If Not value Then
                    SetColumnValue(Columns.CreatedOn, Nothing)
                ElseIf value And Valor Is Nothing Then
                    ' Writes the same 1900-01-01 the getter uses for null. After setting True on a
                    ' null column the getter returns the same date as before, but the column now
                    ' holds a real value.
                    SetColumnValue(Columns.CreatedOn, New DateTime(1900, 1, 1))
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
                Dim Result As DateTime
                Dim Valor As DateTime? = GetColumnValue(Of DateTime?)(Columns.ModifiedOn)

                If Valor Is Nothing Then
                    ' Same 1900-01-01 fallback as CreatedOn; ModifiedOnHasValue separates it from
                    ' a stored date.
                    Result = New DateTime(1900, 1, 1)
                Else
                    Result = CType(Valor, DateTime)
                End If

                Return Result
			End Get
			Set(ByVal value As DateTime)
				SetColumnValue(Columns.ModifiedOn, value)
			End Set
		End Property
        <XmlIgnore()> _
		Public Property ModifiedOnHasValue() As Boolean 
			Get
                Dim Result As Boolean

                If GetColumnValue(Of DateTime?)(Columns.ModifiedOn) Is Nothing Then
                    Result = False
                Else
                    Result = True
                End If

                Return Result
			End Get
			Set(ByVal value As Boolean)
                Dim Valor As DateTime? = GetColumnValue(Of DateTime?)(Columns.ModifiedOn)

                If Not value Then
                    SetColumnValue(Columns.ModifiedOn, Nothing)
                ElseIf value And Valor Is Nothing Then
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
		  
		<XmlAttribute("DeletedOn")> _
		Public Property DeletedOn() As DateTime
			Get
                Dim Result As DateTime
                Dim Valor As DateTime? = GetColumnValue(Of DateTime?)(Columns.DeletedOn)

                If Valor Is Nothing Then
                    ' Same 1900-01-01 fallback as CreatedOn; DeletedOnHasValue separates it from a
                    ' stored date.
                    Result = New DateTime(1900, 1, 1)
                Else
                    Result = CType(Valor, DateTime)
                End If

                Return Result
			End Get
			Set(ByVal value As DateTime)
				SetColumnValue(Columns.DeletedOn, value)
			End Set
		End Property
        <XmlIgnore()> _
		Public Property DeletedOnHasValue() As Boolean 
			Get
                Dim Result As Boolean

                If GetColumnValue(Of DateTime?)(Columns.DeletedOn) Is Nothing Then
                    Result = False
                Else
                    Result = True
                End If

                Return Result
			End Get
			Set(ByVal value As Boolean)
                Dim Valor As DateTime? = GetColumnValue(Of DateTime?)(Columns.DeletedOn)

                If Not value Then
                    SetColumnValue(Columns.DeletedOn, Nothing)
                ElseIf value And Valor Is Nothing Then
                    SetColumnValue(Columns.DeletedOn, New DateTime(1900, 1, 1))
                End If
			End Set
		End Property
		  
		<XmlAttribute("DeletedBy")> _
		Public Property DeletedBy() As String
			Get
				Return GetColumnValue(Of String)(Columns.DeletedBy)
			End Get
			Set(ByVal value As String)
				SetColumnValue(Columns.DeletedBy, value)
			End Set
		End Property
		
		#End Region
		
		

		#Region "Methods"
		
        ''' <summary>
        ''' Builds the record through the parameterless constructor, so code defaults apply first
        ''' and the record is new; Save then inserts it and the database assigns the key. No
        ''' nullable column can be left null this way, because the Integer, Double and DateTime
        ''' arguments always carry a value: Mes = 0 stores 0, not null.
        ''' </summary>
        Public Shared Sub Insert(ByVal varFK_FolioDuodecimoDiscriminacao As Integer, ByVal varMes As Integer, ByVal varNome As String, ByVal varValorAntecipacao As Double, ByVal varObservacoes As String, ByVal varCreatedOn As DateTime, ByVal varCreatedBy As String, ByVal varModifiedOn As DateTime, ByVal varModifiedBy As String, ByVal varDeletedOn As DateTime, ByVal varDeletedBy As String)
			Dim item As New D_FolioDuodecimoAntecipacao()

            item.FK_FolioDuodecimoDiscriminacao = varFK_FolioDuodecimoDiscriminacao
            item.Mes = varMes
            item.Nome = varNome
            item.ValorAntecipacao = varValorAntecipacao
            item.Observacoes = varObservacoes
            item.CreatedOn = varCreatedOn
            item.CreatedBy = varCreatedBy
            item.ModifiedOn = varModifiedOn
            item.ModifiedBy = varModifiedBy
            item.DeletedOn = varDeletedOn
            item.DeletedBy = varDeletedBy

            ' The user name handed to Save comes from the web request when one exists, and
            ' otherwise from the thread's principal, so the same call serves both web and non-web
            ' callers.
            If (System.Web.HttpContext.Current IsNot Nothing) Then
                item.Save(System.Web.HttpContext.Current.User.Identity.Name)
            Else
                item.Save(System.Threading.Thread.CurrentPrincipal.Identity.Name)
            End If
		End Sub
		
		''' <summary>
		''' Nothing is read from the database first. The record is built from the arguments alone,
		''' with its key taken from varPK_FolioDuodecimoDiscriminacao, so the saved row reflects
		''' these values rather than what was stored before.
		''' </summary>
		Public Shared Sub Update(ByVal varPK_FolioDuodecimoDiscriminacao As Integer, ByVal varFK_FolioDuodecimoDiscriminacao As Integer, ByVal varMes As Integer, ByVal varNome As String, ByVal varValorAntecipacao As Double, ByVal varObservacoes As String, ByVal varCreatedOn As DateTime, ByVal varCreatedBy As String, ByVal varModifiedOn As DateTime, ByVal varModifiedBy As String, ByVal varDeletedOn As DateTime, ByVal varDeletedBy As String)
        	Dim item As New D_FolioDuodecimoAntecipacao()
        	
				item.PK_FolioDuodecimoDiscriminacao = varPK_FolioDuodecimoDiscriminacao
            
				item.FK_FolioDuodecimoDiscriminacao = varFK_FolioDuodecimoDiscriminacao
            
				item.Mes = varMes
            
				item.Nome = varNome
            
				item.ValorAntecipacao = varValorAntecipacao
            
				item.Observacoes = varObservacoes
            
				item.CreatedOn = varCreatedOn
            
				item.CreatedBy = varCreatedBy
            
				item.ModifiedOn = varModifiedOn
            
				item.ModifiedBy = varModifiedBy
            
				item.DeletedOn = varDeletedOn
            
				item.DeletedBy = varDeletedBy
            ' Clearing IsNew after the constructor's MarkNew makes Save update the row with this
            ' key instead of inserting a new one.
            item.IsNew = False
        
	        If (System.Web.HttpContext.Current IsNot Nothing) Then
				item.Save(System.Web.HttpContext.Current.User.Identity.Name)
            Else
				item.Save(System.Threading.Thread.CurrentPrincipal.Identity.Name)
            End If
		End Sub
		
		#End Region
		
			
		#Region "Typed Columns"
		
        
        ''' <summary>
        ''' Returns the schema column by position, matching the Add order in GetTableSchema. Going
        ''' through Schema means the schema is built on demand.
        ''' </summary>
        Public Shared ReadOnly Property PK_FolioDuodecimoDiscriminacaoColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(0)
            End Get
        End Property
        
        Public Shared ReadOnly Property FK_FolioDuodecimoDiscriminacaoColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(1)
            End Get
        End Property
        
        Public Shared ReadOnly Property MesColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(2)
            End Get
        End Property
        
        Public Shared ReadOnly Property NomeColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(3)
            End Get
        End Property
        
        Public Shared ReadOnly Property ValorAntecipacaoColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(4)
            End Get
        End Property
        
        Public Shared ReadOnly Property ObservacoesColumn() As TableSchema.TableColumn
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
                ' Index 11 is the last of the twelve columns added in GetTableSchema.
                Return Schema.Columns(11)
            End Get
        End Property
        
        
		#End Region

        #Region "Columns Struct"
		''' <summary>
		''' Holds the column name strings used as keys by every property accessor, the typed load
		''' calls and query building.
		''' </summary>
		Public Structure Columns
			
			 ''' <summary>
			 ''' A Visual Basic Structure must declare at least one instance field, which x
			 ''' supplies; all other members are shared.
			 ''' </summary>
			 Dim x As Integer
			 ''' <summary>
			 ''' These strings must equal the ColumnName values set in GetTableSchema exactly, since
			 ''' GetColumnValue and SetColumnValue resolve columns by these names.
			 ''' </summary>
			 Public Shared PK_FolioDuodecimoDiscriminacao As String = "PK_FolioDuodecimoDiscriminacao"
			 Public Shared FK_FolioDuodecimoDiscriminacao As String = "FK_FolioDuodecimoDiscriminacao"
			 Public Shared Mes As String = "Mes"
			 Public Shared Nome As String = "Nome"
			 Public Shared ValorAntecipacao As String = "ValorAntecipacao"
			 Public Shared Observacoes As String = "Observacoes"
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
