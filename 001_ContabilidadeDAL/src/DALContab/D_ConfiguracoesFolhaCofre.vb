' Maps the D_ConfiguracoesFolhaCofre table, in the "dbo" schema of the
' SubSonicProviderContabilidade provider, to a SubSonic ActiveRecord and a matching list type. The
' record builds its table schema once, on first use, and registers it with the provider. Each
' typed property reads and writes through GetColumnValue and SetColumnValue, keyed by the name
' strings in Columns. Nullable integer and date columns expose a plain value that falls back to 0
' or 1 January 1900, plus a HasValue flag that can clear or seed the column. Shared Insert and
' Update build a record from flat arguments and save it under the current web or thread identity,
' and the collection's Filter prunes loaded items in memory.
Imports SubSonic
Imports SubSonic.Utilities
Imports System.Data.Common
Imports System.Xml.Serialization


Namespace DALContab
	''' <summary>
''' Strongly-typed collection for the D_ConfiguracoesFolhaCofre class.
''' </summary>
<Serializable()> _
Public Partial Class D_ConfiguracoesFolhaCofreCollection
    Inherits ActiveList(Of D_ConfiguracoesFolhaCofre, D_ConfiguracoesFolhaCofreCollection)
    Public Sub New()
    End Sub

    ''' <summary>
    ''' Removes, in place, each item whose properties fail any of the list's where-conditions. It
    ''' returns this same list rather than a copy, so a caller chaining on the result and a caller
    ''' holding the original both see the reduced collection.
    ''' </summary>
    Public Function Filter() as D_ConfiguracoesFolhaCofreCollection
        ' Counting down from the last index means a removal only shifts items that were already
        ' visited. With 5 items, removing index 3 moves old index 4 down to 3, which was checked
        ' before. On an empty list c is -1 and the loop body never runs.
        Dim c as Integer = me.Count - 1
        For i as Integer = c to 0 Step - 1
            Dim item as D_ConfiguracoesFolhaCofre = Me(i)
            For Each where as Where In wheres
                Dim fail as Boolean = false
                ' The property is looked up by the condition's column name through reflection, so
                ' a condition applies only when ColumnName equals a public property name of the
                ' item, such as "TipoConta".
                Dim prop as Reflection.PropertyInfo = item.GetType().GetProperty(where.ColumnName)
                If prop.CanRead Then 
                    Dim val as Object = prop.GetValue(item, nothing)
                    ' Only Equals comparisons are evaluated. A condition with any other comparison
                    ' never sets fail, so it never removes an item.
                    Select Case where.Comparison
                        Case Comparison.Equals
                            ' Object.Equals compares boxed values including their type, so a
                            ' stored Integer 5 against a Long 5 parameter counts as unequal and
                            ' the item is removed. Values come through the typed getters, so a
                            ' null FK_Escola reads as 0 and matches a condition value of 0.
                            If Not Object.Equals(val, where.ParameterValue) Then fail = True
                    End Select
                End If
                If fail Then
                    ' Exit For skips the remaining conditions once the item has been removed, so
                    ' it is never removed twice.
                    me.Remove(item)
                    Exit For
                End If
            Next
        Next
        return Me
    End Function
    
End Class

''' <summary>
''' This is an ActiveRecord class which wraps the D_ConfiguracoesFolhaCofre table.
''' </summary>
<Serializable()> _
Public Partial Class D_ConfiguracoesFolhaCofre
    Inherits ActiveRecord(Of D_ConfiguracoesFolhaCofre)
    
    #Region ".ctors and Default Settings"
    
    ''' <summary>
    ''' Creates a new, unsaved record. The schema is ensured first, SetDefaults applies column
    ''' defaults, and MarkNew flags the record so that Save inserts rather than updates.
    ''' </summary>
    Public Sub New()
		MyBase.New
        SetSQLProps()
        InitSetDefaults()
		MarkNew()
    End Sub
    
    Public Sub New(ByVal useDatabaseDefaults As Boolean)
		MyBase.New
        SetSQLProps()
        ' When True, ForceDefaults is applied instead of SetDefaults. When False, no defaults are
        ' applied at all, unlike the parameterless constructor.
        If useDatabaseDefaults then
            ForceDefaults()
		End If
		MarkNew()

    End Sub
    
    Private Sub InitSetDefaults()
		SetDefaults()
    End Sub
    
    ''' <summary>
    ''' Loads an existing row by primary key. SetSQLProps runs first so that the schema the load
    ''' relies on exists, and defaults are set before the load rather than after it. This
    ''' constructor does not call MarkNew.
    ''' </summary>
    Public Sub New(ByVal keyID As Object)
		MyBase.New
		SetSQLProps()
		InitSetDefaults()
        LoadByKey(keyID)
	End Sub
	
	''' <summary>
	''' Follows the same sequence as the key constructor but loads by any column name and value.
	''' columnName is expected to be one of the Columns strings.
	''' </summary>
	Public Sub New(ByVal columnName As String, ByVal columnValue As Object)
		MyBase.New
        SetSQLProps
		InitSetDefaults
		LoadByParam(columnName,columnValue)
	End Sub
	
	''' <summary>
	''' Shared, and cheap to repeat, because GetTableSchema returns at once after the first build.
	''' That is why every constructor can call it.
	''' </summary>
	Protected Shared Sub SetSQLProps()
        GetTableSchema()
    End Sub
    
    #End Region
    
    #Region "Schema and Query Accessor"
	
	Public Shared ReadOnly Property Schema() As TableSchema.Table
        Get
            ' Builds the schema lazily on first access, so static members such as CreateQuery and
            ' the ...Column accessors work before any record is constructed.
            If BaseSchema Is Nothing Then
                SetSQLProps
            End If
            Return BaseSchema
        End Get
    End Property
    
    Private Shared Sub GetTableSchema()
        ' Column definitions are built only while the schema is not yet initialized, so later
        ' calls leave BaseSchema and the provider registration unchanged.
        If Not IsSchemaInitialized Then
            'Schema declaration
            Dim schema As TableSchema.Table = New TableSchema.Table("D_ConfiguracoesFolhaCofre", TableType.Table, DataService.GetInstance("SubSonicProviderContabilidade"))
            schema.Columns = New TableSchema.TableColumnCollection
            schema.SchemaName = "dbo"
            'columns
            
            Dim colvarPK_ConfiguracaoFolhaCofre As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
            colvarPK_ConfiguracaoFolhaCofre.ColumnName = "PK_ConfiguracaoFolhaCofre"
            colvarPK_ConfiguracaoFolhaCofre.DataType = DbType.Int32
            colvarPK_ConfiguracaoFolhaCofre.MaxLength = 0
            ' The primary key is an auto-increment, non-nullable column, so inserts leave its
            ' value to the database.
            colvarPK_ConfiguracaoFolhaCofre.AutoIncrement = true
            colvarPK_ConfiguracaoFolhaCofre.IsNullable = false
            colvarPK_ConfiguracaoFolhaCofre.IsPrimaryKey = true
            colvarPK_ConfiguracaoFolhaCofre.IsForeignKey = false
            colvarPK_ConfiguracaoFolhaCofre.IsReadOnly = false
            
            ' The order of the Add calls fixes the column indexes 0 to 12 that the ...Column
            ' accessors read by position. Adding, removing or reordering columns here means
            ' renumbering those accessors to match.
            schema.Columns.Add(colvarPK_ConfiguracaoFolhaCofre)
            
            Dim colvarFK_Escola As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
            colvarFK_Escola.ColumnName = "FK_Escola"
            colvarFK_Escola.DataType = DbType.Int32
            colvarFK_Escola.MaxLength = 0
            colvarFK_Escola.AutoIncrement = false
            colvarFK_Escola.IsNullable = true
            colvarFK_Escola.IsPrimaryKey = false
            ' FK_Escola is nullable and not flagged as a foreign key, so no relationship is
            ' derived from it; the ForeignKey and relationship regions below are empty.
            colvarFK_Escola.IsForeignKey = false
            colvarFK_Escola.IsReadOnly = false
            
            schema.Columns.Add(colvarFK_Escola)
            
            Dim colvarAnoEconomico As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
            colvarAnoEconomico.ColumnName = "AnoEconomico"
            colvarAnoEconomico.DataType = DbType.Int32
            colvarAnoEconomico.MaxLength = 0
            colvarAnoEconomico.AutoIncrement = false
            colvarAnoEconomico.IsNullable = true
            colvarAnoEconomico.IsPrimaryKey = false
            colvarAnoEconomico.IsForeignKey = false
            colvarAnoEconomico.IsReadOnly = false
            
            schema.Columns.Add(colvarAnoEconomico)
            
            Dim colvarTipoConta As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
            colvarTipoConta.ColumnName = "TipoConta"
            colvarTipoConta.DataType = DbType.Int32
            colvarTipoConta.MaxLength = 0
            colvarTipoConta.AutoIncrement = false
            colvarTipoConta.IsNullable = true
            colvarTipoConta.IsPrimaryKey = false
            colvarTipoConta.IsForeignKey = false
            colvarTipoConta.IsReadOnly = false
            
            schema.Columns.Add(colvarTipoConta)
            
            Dim colvarDescricaoTipoConta As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
            colvarDescricaoTipoConta.ColumnName = "DescricaoTipoConta"
            ' AnsiString with MaxLength 100 describes a non-Unicode text column of up to 100
            ' characters. ContaSugerida and ContaPretendida are declared the same way.
            colvarDescricaoTipoConta.DataType = DbType.AnsiString
            colvarDescricaoTipoConta.MaxLength = 100
            colvarDescricaoTipoConta.AutoIncrement = false
            colvarDescricaoTipoConta.IsNullable = true
            colvarDescricaoTipoConta.IsPrimaryKey = false
            colvarDescricaoTipoConta.IsForeignKey = false
            colvarDescricaoTipoConta.IsReadOnly = false
            
            schema.Columns.Add(colvarDescricaoTipoConta)
            
            Dim colvarContaSugerida As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
            colvarContaSugerida.ColumnName = "ContaSugerida"
            colvarContaSugerida.DataType = DbType.AnsiString
            colvarContaSugerida.MaxLength = 100
            colvarContaSugerida.AutoIncrement = false
            colvarContaSugerida.IsNullable = true
            colvarContaSugerida.IsPrimaryKey = false
            colvarContaSugerida.IsForeignKey = false
            colvarContaSugerida.IsReadOnly = false
            
            schema.Columns.Add(colvarContaSugerida)
            
            Dim colvarContaPretendida As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
            colvarContaPretendida.ColumnName = "ContaPretendida"
            colvarContaPretendida.DataType = DbType.AnsiString
            colvarContaPretendida.MaxLength = 100
            colvarContaPretendida.AutoIncrement = false
            colvarContaPretendida.IsNullable = true
            colvarContaPretendida.IsPrimaryKey = false
            colvarContaPretendida.IsForeignKey = false
            colvarContaPretendida.IsReadOnly = false
            
            schema.Columns.Add(colvarContaPretendida)
            
            ' The audit columns, CreatedOn through DeletedBy, are all nullable. Their date columns
            ' surface through properties that substitute 1 January 1900 for null.
            Dim colvarCreatedOn As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
            colvarCreatedOn.ColumnName = "CreatedOn"
            colvarCreatedOn.DataType = DbType.DateTime
            colvarCreatedOn.MaxLength = 0
            colvarCreatedOn.AutoIncrement = false
            colvarCreatedOn.IsNullable = true
            colvarCreatedOn.IsPrimaryKey = false
            colvarCreatedOn.IsForeignKey = false
            colvarCreatedOn.IsReadOnly = false
            
            schema.Columns.Add(colvarCreatedOn)
            
            Dim colvarCreatedBy As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
            colvarCreatedBy.ColumnName = "CreatedBy"
            colvarCreatedBy.DataType = DbType.AnsiString
            ' The audit user columns allow 250 characters, while the descriptive text columns
            ' above allow 100.
            colvarCreatedBy.MaxLength = 250
            colvarCreatedBy.AutoIncrement = false
            colvarCreatedBy.IsNullable = true
            colvarCreatedBy.IsPrimaryKey = false
            colvarCreatedBy.IsForeignKey = false
            colvarCreatedBy.IsReadOnly = false
            
            schema.Columns.Add(colvarCreatedBy)
            
            Dim colvarModifiedOn As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
            colvarModifiedOn.ColumnName = "ModifiedOn"
            colvarModifiedOn.DataType = DbType.DateTime
            colvarModifiedOn.MaxLength = 0
            colvarModifiedOn.AutoIncrement = false
            colvarModifiedOn.IsNullable = true
            colvarModifiedOn.IsPrimaryKey = false
            colvarModifiedOn.IsForeignKey = false
            colvarModifiedOn.IsReadOnly = false
            
            schema.Columns.Add(colvarModifiedOn)
            
            Dim colvarModifiedBy As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
            colvarModifiedBy.ColumnName = "ModifiedBy"
            colvarModifiedBy.DataType = DbType.AnsiString
            colvarModifiedBy.MaxLength = 250
            colvarModifiedBy.AutoIncrement = false
            colvarModifiedBy.IsNullable = true
            colvarModifiedBy.IsPrimaryKey = false
            colvarModifiedBy.IsForeignKey = false
            colvarModifiedBy.IsReadOnly = false
            
            schema.Columns.Add(colvarModifiedBy)
            
            Dim colvarDeletedOn As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
            colvarDeletedOn.ColumnName = "DeletedOn"
            colvarDeletedOn.DataType = DbType.DateTime
            colvarDeletedOn.MaxLength = 0
            colvarDeletedOn.AutoIncrement = false
            colvarDeletedOn.IsNullable = true
            colvarDeletedOn.IsPrimaryKey = false
            colvarDeletedOn.IsForeignKey = false
            colvarDeletedOn.IsReadOnly = false
            
            schema.Columns.Add(colvarDeletedOn)
            
            Dim colvarDeletedBy As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
            colvarDeletedBy.ColumnName = "DeletedBy"
            colvarDeletedBy.DataType = DbType.AnsiString
            colvarDeletedBy.MaxLength = 250
            colvarDeletedBy.AutoIncrement = false
            colvarDeletedBy.IsNullable = true
            colvarDeletedBy.IsPrimaryKey = false
            colvarDeletedBy.IsForeignKey = false
            colvarDeletedBy.IsReadOnly = false
            
            schema.Columns.Add(colvarDeletedBy)
            
            ' BaseSchema is assigned before provider registration. The Schema property returns it
            ' on later calls without rebuilding.
            BaseSchema = schema
            'add this schema to the provider
            'so we can query it later
            DataService.Providers("SubSonicProviderContabilidade").AddSchema("D_ConfiguracoesFolhaCofre",schema)
        End If
    End Sub
    
    Public Shared Function CreateQuery() As Query
        ' Goes through Schema rather than BaseSchema, so a query can be created before any record
        ' exists.
        Return New Query(Schema)
    End Function
    
    #End Region
    
    #Region "Props"
    
    <XmlAttribute("PK_ConfiguracaoFolhaCofre")> _
    Public Property PK_ConfiguracaoFolhaCofre As Integer
        Get
            ' The key is read as a non-nullable Integer. Setting it on a fresh record is how
            ' Update points at an existing row.
            Return GetColumnValue(Of Integer)(Columns.PK_ConfiguracaoFolhaCofre)
        End Get
        Set
            SetColumnValue(Columns.PK_ConfiguracaoFolhaCofre, Value)
        End Set
    End Property
    
    <XmlAttribute("FK_Escola")> _
    Public Property FK_Escola As Integer
        Get
            ' A null FK_Escola reads as 0, so 0 and null look the same here. FK_EscolaHasValue
            ' tells them apart.
            Dim varResult As Integer? = GetColumnValue(Of Integer?)(Columns.FK_Escola)
            If varResult.HasValue
                Return varResult.Value
            Else
                Return 0
            End If
        End Get
        Set
            SetColumnValue(Columns.FK_Escola, Value)
        End Set
    End Property
    
    ''' <summary>
    ''' Excluded from XML serialization, so only the value attribute is written and a null column
    ''' serializes as 0.
    ''' </summary>
    <XmlIgnore > _
    Public Property FK_EscolaHasValue As Boolean
        Get
            If GetColumnValue(Of Integer?)(Columns.FK_Escola).HasValue
                Return True
            Else
                Return False
            End If
        End Get
        Set
            Dim varNullable as Integer? = GetColumnValue(Of Integer?)(Columns.FK_Escola)
            ' Setting False writes null. Setting True fills in 0 only when the column is currently
            ' null and leaves an existing value alone, so 7 stays 7.
            If Not Value Then
                SetColumnValue(Columns.FK_Escola, Nothing)
            ElseIf Value And Not varNullable.HasValue Then
                SetColumnValue(Columns.FK_Escola, 0)
            End If
        End Set
    End Property
    
    <XmlAttribute("AnoEconomico")> _
    Public Property AnoEconomico As Integer
        Get
            ' Follows the same null-to-0 rule as FK_Escola, so a null year reads as 0.
            Dim varResult As Integer? = GetColumnValue(Of Integer?)(Columns.AnoEconomico)
            If varResult.HasValue
                Return varResult.Value
            Else
                Return 0
            End If
        End Get
        Set
            SetColumnValue(Columns.AnoEconomico, Value)
        End Set
    End Property
    
    <XmlIgnore > _
    Public Property AnoEconomicoHasValue As Boolean
        Get
            If GetColumnValue(Of Integer?)(Columns.AnoEconomico).HasValue
                Return True
            Else
                Return False
            End If
        End Get
        Set
            Dim varNullable as Integer? = GetColumnValue(Of Integer?)(Columns.AnoEconomico)
            ' Follows the same rule as FK_EscolaHasValue: False clears the year, and True seeds 0
            ' only if it is null.
            If Not Value Then
                SetColumnValue(Columns.AnoEconomico, Nothing)
            ElseIf Value And Not varNullable.HasValue Then
                SetColumnValue(Columns.AnoEconomico, 0)
            End If
        End Set
    End Property
    
    <XmlAttribute("TipoConta")> _
    Public Property TipoConta As Integer
        Get
            ' A null TipoConta also reads as 0, so 0 cannot serve as a distinct account type while
            ' the column is nullable.
            Dim varResult As Integer? = GetColumnValue(Of Integer?)(Columns.TipoConta)
            If varResult.HasValue
                Return varResult.Value
            Else
                Return 0
            End If
        End Get
        Set
            SetColumnValue(Columns.TipoConta, Value)
        End Set
    End Property
    
    <XmlIgnore > _
    Public Property TipoContaHasValue As Boolean
        Get
            If GetColumnValue(Of Integer?)(Columns.TipoConta).HasValue
                Return True
            Else
                Return False
            End If
        End Get
        Set
            Dim varNullable as Integer? = GetColumnValue(Of Integer?)(Columns.TipoConta)
            ' False clears TipoConta. True seeds 0 only when it is currently null.
            If Not Value Then
                SetColumnValue(Columns.TipoConta, Nothing)
            ElseIf Value And Not varNullable.HasValue Then
                SetColumnValue(Columns.TipoConta, 0)
            End If
        End Set
    End Property
    
    <XmlAttribute("DescricaoTipoConta")> _
    Public Property DescricaoTipoConta As String
        Get
            ' String columns pass through unchanged, so a null column comes back as Nothing rather
            ' than an empty string.
            Return GetColumnValue(Of String)(Columns.DescricaoTipoConta)
        End Get
        Set
            SetColumnValue(Columns.DescricaoTipoConta, Value)
        End Set
    End Property
    
    <XmlAttribute("ContaSugerida")> _
    Public Property ContaSugerida As String
        Get
            Return GetColumnValue(Of String)(Columns.ContaSugerida)
        End Get
        Set
            SetColumnValue(Columns.ContaSugerida, Value)
        End Set
    End Property
    
    <XmlAttribute("ContaPretendida")> _
    Public Property ContaPretendida As String
        Get
            Return GetColumnValue(Of String)(Columns.ContaPretendida)
        End Get
        Set
            SetColumnValue(Columns.ContaPretendida, Value)
        End Set
    End Property
    
    <XmlAttribute("CreatedOn")> _
    Public Property CreatedOn As DateTime
        Get
            ' A null CreatedOn reads as 1 January 1900. CreatedOnHasValue is the way to tell that
            ' sentinel from a stored date.
            Dim varResult As DateTime? = GetColumnValue(Of DateTime?)(Columns.CreatedOn)
            If varResult.HasValue
                Return varResult.Value
            Else
                Return New DateTime(1900, 1, 1)
            End If
        End Get
        Set
            SetColumnValue(Columns.CreatedOn, Value)
        End Set
    End Property
    
    <XmlIgnore > _
    Public Property CreatedOnHasValue As Boolean
        Get
            If GetColumnValue(Of DateTime?)(Columns.CreatedOn).HasValue
                Return True
            Else
                Return False
            End If
        End Get
        Set
            Dim varNullable as DateTime? = GetColumnValue(Of DateTime?)(Columns.CreatedOn)
            ' False clears the date. True on a null column stores 1 January 1900, the same
            ' sentinel the getter returns, and leaves an existing date alone.
            If Not Value Then
                SetColumnValue(Columns.CreatedOn, Nothing)
            ElseIf Value And Not varNullable.HasValue Then
                SetColumnValue(Columns.CreatedOn, New DateTime(1900, 1, 1))
            End If
        End Set
    End Property
    
    <XmlAttribute("CreatedBy")> _
    Public Property CreatedBy As String
        Get
            Return GetColumnValue(Of String)(Columns.CreatedBy)
        End Get
        Set
            SetColumnValue(Columns.CreatedBy, Value)
        End Set
    End Property
    
    <XmlAttribute("ModifiedOn")> _
    Public Property ModifiedOn As DateTime
        Get
            ' Follows the same 1 January 1900 fallback as CreatedOn.
            Dim varResult As DateTime? = GetColumnValue(Of DateTime?)(Columns.ModifiedOn)
            If varResult.HasValue
                Return varResult.Value
            Else
                Return New DateTime(1900, 1, 1)
            End If
        End Get
        Set
            SetColumnValue(Columns.ModifiedOn, Value)
        End Set
    End Property
    
    <XmlIgnore > _
    Public Property ModifiedOnHasValue As Boolean
        Get
            If GetColumnValue(Of DateTime?)(Columns.ModifiedOn).HasValue
                Return True
            Else
                Return False
            End If
        End Get
        Set
            Dim varNullable as DateTime? = GetColumnValue(Of DateTime?)(Columns.ModifiedOn)
            ' Follows the same rule as CreatedOnHasValue, applied to ModifiedOn.
            If Not Value Then
                SetColumnValue(Columns.ModifiedOn, Nothing)
            ElseIf Value And Not varNullable.HasValue Then
                SetColumnValue(Columns.ModifiedOn, New DateTime(1900, 1, 1))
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
    
    <XmlAttribute("DeletedOn")> _
    Public Property DeletedOn As DateTime
        Get
            ' Follows the same 1 January 1900 fallback, so reading DeletedOn never yields null;
            ' check DeletedOnHasValue instead.
            Dim varResult As DateTime? = GetColumnValue(Of DateTime?)(Columns.DeletedOn)
            If varResult.HasValue
                Return varResult.Value
            Else
                Return New DateTime(1900, 1, 1)
            End If
        End Get
        Set
            SetColumnValue(Columns.DeletedOn, Value)
        End Set
    End Property
    
    <XmlIgnore > _
    Public Property DeletedOnHasValue As Boolean
        Get
            If GetColumnValue(Of DateTime?)(Columns.DeletedOn).HasValue
                Return True
            Else
                Return False
            End If
        End Get
        Set
            Dim varNullable as DateTime? = GetColumnValue(Of DateTime?)(Columns.DeletedOn)
            ' False clears DeletedOn. True seeds 1 January 1900 only if it is null.
            If Not Value Then
                SetColumnValue(Columns.DeletedOn, Nothing)
            ElseIf Value And Not varNullable.HasValue Then
                SetColumnValue(Columns.DeletedOn, New DateTime(1900, 1, 1))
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
    
    #Region "ForeignKey Properties"
	
	
	#End Region

    #Region "Inner Classes dos relacionamentos"
        
    #End Region
    
    #Region "Fetch By ..."
    
    #End Region
    
    #Region "ObjectDataSource support"
    
    
    ''' <summary>
    ''' Inserts a record, can be used with the Object Data Source
    ''' </summary>
    Public Shared Sub Insert(varFK_Escola as Integer,varAnoEconomico as Integer,varTipoConta as Integer,varDescricaoTipoConta as String,varContaSugerida as String,varContaPretendida as String,varCreatedOn as DateTime,varCreatedBy as String,varModifiedOn as DateTime,varModifiedBy as String,varDeletedOn as DateTime,varDeletedBy as String)
        ' The parameterless constructor applies defaults and marks the record as new, so the Save
        ' below inserts. Because the parameters are plain Integer and DateTime, nullable columns
        ' receive 0 or the given date, never null.
        Dim item As New D_ConfiguracoesFolhaCofre()
        
        item.FK_Escola = varFK_Escola
        
        item.AnoEconomico = varAnoEconomico
        
        item.TipoConta = varTipoConta
        
        item.DescricaoTipoConta = varDescricaoTipoConta
        
        item.ContaSugerida = varContaSugerida
        
        item.ContaPretendida = varContaPretendida
        
        item.CreatedOn = varCreatedOn
        
        item.CreatedBy = varCreatedBy
        
        item.ModifiedOn = varModifiedOn
        
        item.ModifiedBy = varModifiedBy
        
        item.DeletedOn = varDeletedOn
        
        item.DeletedBy = varDeletedBy
        
        ' HttpContext.Current is Nothing outside an ASP.NET request, so the thread principal's
        ' name is passed to Save instead of the web user's.
        If System.Web.HttpContext.Current IsNot Nothing Then
        	item.Save(System.Web.HttpContext.Current.User.Identity.Name)
        Else
            item.Save(System.Threading.Thread.CurrentPrincipal.Identity.Name)
        End If
    End Sub

    ''' <summary>
    ''' Updates a record, can be used with the Object Data Source
    ''' </summary>
    Public Shared Sub Update(varPK_ConfiguracaoFolhaCofre as Integer,varFK_Escola as Integer,varAnoEconomico as Integer,varTipoConta as Integer,varDescricaoTipoConta as String,varContaSugerida as String,varContaPretendida as String,varCreatedOn as DateTime,varCreatedBy as String,varModifiedOn as DateTime,varModifiedBy as String,varDeletedOn as DateTime,varDeletedBy as String)
        ' Builds a fresh record instead of loading the row, so every column, including the audit
        ' columns, is overwritten with the arguments rather than merged with stored values.
        Dim item As New D_ConfiguracoesFolhaCofre()
        
        item.PK_ConfiguracaoFolhaCofre = varPK_ConfiguracaoFolhaCofre
        
        item.FK_Escola = varFK_Escola
        
        item.AnoEconomico = varAnoEconomico
        
        item.TipoConta = varTipoConta
        
        item.DescricaoTipoConta = varDescricaoTipoConta
        
        item.ContaSugerida = varContaSugerida
        
        item.ContaPretendida = varContaPretendida
        
        item.CreatedOn = varCreatedOn
        
        item.CreatedBy = varCreatedBy
        
        item.ModifiedOn = varModifiedOn
        
        item.ModifiedBy = varModifiedBy
        
        item.DeletedOn = varDeletedOn
        
        item.DeletedBy = varDeletedBy
        
        ' Clearing IsNew makes Save treat the record as existing and update the row identified by
        ' PK_ConfiguracaoFolhaCofre instead of inserting.
        item.IsNew = false
        ' Follows the same identity choice as Insert: the web user inside a request, otherwise the
        ' thread principal.
        If System.Web.HttpContext.Current IsNot Nothing Then
        	item.Save(System.Web.HttpContext.Current.User.Identity.Name)
        Else
            item.Save(System.Threading.Thread.CurrentPrincipal.Identity.Name)
        End If
    End Sub
    
    #End Region
    
        
    #Region "Columns Struct"
    Public Shared ReadOnly Property PK_ConfiguracaoFolhaCofreColumn() As TableSchema.TableColumn
        Get
            ' Reads by position. Index 0 matches the first Add in GetTableSchema, and each
            ' accessor below follows the Add order.
            Return Schema.Columns(0)
        End Get
    End Property
    
    Public Shared ReadOnly Property FK_EscolaColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(1)
        End Get
    End Property
    
    Public Shared ReadOnly Property AnoEconomicoColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(2)
        End Get
    End Property
    
    Public Shared ReadOnly Property TipoContaColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(3)
        End Get
    End Property
    
    Public Shared ReadOnly Property DescricaoTipoContaColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(4)
        End Get
    End Property
    
    Public Shared ReadOnly Property ContaSugeridaColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(5)
        End Get
    End Property
    
    Public Shared ReadOnly Property ContaPretendidaColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(6)
        End Get
    End Property
    
    Public Shared ReadOnly Property CreatedOnColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(7)
        End Get
    End Property
    
    Public Shared ReadOnly Property CreatedByColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(8)
        End Get
    End Property
    
    Public Shared ReadOnly Property ModifiedOnColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(9)
        End Get
    End Property
    
    Public Shared ReadOnly Property ModifiedByColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(10)
        End Get
    End Property
    
    Public Shared ReadOnly Property DeletedOnColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(11)
        End Get
    End Property
    
    Public Shared ReadOnly Property DeletedByColumn() As TableSchema.TableColumn
        Get
            ' Index 12 is the last column added, DeletedBy, so the 13 accessors cover indexes 0 to
            ' 12 exactly.
            Return Schema.Columns(12)
        End Get
    End Property
    
    #End Region	
    
    #Region "Columns Strings"
    
    ''' <summary>
    ''' Holds the column-name keys that the property accessors and Filter conditions use.
    ''' </summary>
    Public Structure Columns
        ''' <summary>
        ''' A Visual Basic structure must declare at least one instance member, and x meets that
        ''' rule.
        ''' </summary>
        Dim x As Integer
        ''' <summary>
        ''' Each string must equal the ColumnName set in GetTableSchema, because GetColumnValue and
        ''' SetColumnValue look columns up by these names.
        ''' </summary>
        Public Shared PK_ConfiguracaoFolhaCofre As String = "PK_ConfiguracaoFolhaCofre"
        Public Shared FK_Escola As String = "FK_Escola"
        Public Shared AnoEconomico As String = "AnoEconomico"
        Public Shared TipoConta As String = "TipoConta"
        Public Shared DescricaoTipoConta As String = "DescricaoTipoConta"
        Public Shared ContaSugerida As String = "ContaSugerida"
        Public Shared ContaPretendida As String = "ContaPretendida"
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
