' Maps the dbo table D_POCECustAuxTipoEnsEscola to a SubSonic ActiveRecord class and a matching
' list class. The table schema is built once, on first use through a constructor or the Schema
' property, and registered with the SubSonicProviderContabilidade provider. The typed properties
' then read and write values through the name strings in the Columns structure, while the typed
' column accessors read columns by position. The shared Insert and Update helpers fill a fresh
' record from arguments and save it under the current web or thread user name. The list's Filter
' trims already loaded records in memory against its equality where clauses.
Imports SubSonic
Imports System.Xml.Serialization

Namespace DALContab

'<summary>
'Strongly-typed collection for the D_POCECustAuxTipoEnsEscola class.
'</summary>
<Serializable()> _
Public Class D_POCECustAuxTipoEnsEscolaCollection
    Inherits ActiveList(Of D_POCECustAuxTipoEnsEscola, D_POCECustAuxTipoEnsEscolaCollection)
  Public Sub New()
  End Sub
  
    ''' <summary>
    ''' Removes, in place, each loaded item that fails an Equals where clause held by the list. For
    ''' example, with items whose NomeEscola is A, B and A and one clause NomeEscola = A, indexes 2,
    ''' 1 and 0 are visited, only B is removed, and two items remain.
    ''' </summary>
    Public Function Filter() As D_POCECustAuxTipoEnsEscolaCollection
        ' Walking from the last index down means a Remove only shifts items already visited, so no
        ' unvisited item is skipped.
        For i As Integer = Me.Count - 1 To 0 Step -1
            Dim item As D_POCECustAuxTipoEnsEscola = Me(i)
            ' An item stays only if it passes every clause; removeItem starts False again for each
            ' clause.
            For Each col As SubSonic.Where In Me.wheres
                Dim removeItem As Boolean = False
                ' The clause's column name is looked up as a property name on the item, which
                ' matches here because each typed property carries the same name as its column.
                Dim prop As System.Reflection.PropertyInfo = item.GetType.GetProperty(col.ColumnName)
                If prop.CanRead Then
                    Dim val As Object = prop.GetValue(item, Nothing)
                    ' Only Equals clauses can remove an item; clauses with any other comparison
                    ' fall into Case Else and leave the item in place.
                    Select Case col.Comparison
                        Case Comparison.Equals
                            ' Object.Equals compares the boxed value together with its type, so an
                            ' Integer value 5 does not equal a Long parameter 5 and that item is
                            ' removed; a null numeric column arrives here as 0, because that is
                            ' what its property returns.
                            If Not Object.Equals(val, col.ParameterValue) Then
                                removeItem = True
                            End If
                        Case Else
                           'Not Implimented
                    End Select
                End If
                
                ' Once the item is removed, the remaining clauses are skipped so the same item is
                ' not removed a second time.
                If removeItem Then
                    Me.Remove(item)
                    Exit For
                End If
            Next
        Next
        ' Returns Me rather than a new collection, so every holder of this list sees the filtered
        ' contents.
        Return Me
    End Function
End Class

'<summary>
''' This is an ActiveRecord class which wraps the D_POCECustAuxTipoEnsEscola table.
'''</summary>
<Serializable()> _
Public Class D_POCECustAuxTipoEnsEscola
    Inherits ActiveRecord(Of D_POCECustAuxTipoEnsEscola)
#Region ".ctors and Default Settings"
    
    ''' <summary>
    ''' Builds the schema if needed, applies defaults through SetDefaults and marks the record as
    ''' new for Save; Insert and Update both start from this constructor.
    ''' </summary>
    Public Sub New()
        Me.SetSQLProps()
        Me.InitSetDefaults()
        MarkNew()
    End Sub
    
    ''' <summary>
    ''' Unlike the parameterless form, this never calls SetDefaults: True applies ForceDefaults
    ''' instead, and False applies no defaults at all before the record is marked new.
    ''' </summary>
    Public Sub New(ByVal useDatabaseDefaults As Boolean)
        Me.SetSQLProps()
        If useDatabaseDefaults Then
            ForceDefaults()
        End If
        MarkNew()
    End Sub
    
    ''' <summary>
    ''' Lets the key and parameter constructors apply the same defaults as the parameterless one
    ''' before they load.
    ''' </summary>
    Private Sub InitSetDefaults()
        SetDefaults()
    End Sub
    
    ''' <summary>
    ''' Applies defaults, then loads by the primary key value keyID; unlike the new-record
    ''' constructors it does not call MarkNew.
    ''' </summary>
    Public Sub New(ByVal keyID As Object)
        Me.SetSQLProps()
        InitSetDefaults()
        LoadByKey(keyID)
    End Sub
        
    ''' <summary>
    ''' Same order as the key constructor, but loads by a column name and value; the name is
    ''' expected to be one of the Columns strings.
    ''' </summary>
    Public Sub New(ByVal columnName As String, ByVal columnValue As Object)
        Me.SetSQLProps()
        InitSetDefaults()
        LoadByParam(columnName,columnValue)
    End Sub
    
    ''' <summary>
    ''' Shared so that both the constructors and the shared Schema property can trigger the one-time
    ''' schema build; each constructor calls it first, ahead of defaults and loading.
    ''' </summary>
    Protected Shared Sub SetSQLProps()
        GetTableSchema()
    End Sub
#End Region
    
#Region "Schema and Query Accessor"
    ''' <summary>
    ''' Builds the schema lazily on first access, so shared members such as CreateQuery and the
    ''' typed column accessors work before any record has been constructed.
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
        ' The table is described and registered below only while IsSchemaInitialized is false.
        If Not IsSchemaInitialized Then
            'Schema declaration
            Dim tblSchema As TableSchema.Table = New TableSchema.Table("D_POCECustAuxTipoEnsEscola", TableType.Table, DataService.GetInstance("SubSonicProviderContabilidade"))
            ' Columns are added in a fixed order, and that order defines positions 0 to 9 read by
            ' the typed column properties, so inserting or reordering a column here shifts those
            ' indexes.
            tblSchema.Columns = New TableSchema.TableColumnCollection()
            tblSchema.SchemaName = "dbo"
            'columns
            
            Dim colvarPKPoceCustAuxTipoEnsEscola As TableSchema.TableColumn = New TableSchema.TableColumn(tblSchema)
            ' The key is a non-nullable, auto-increment Int32, which is why Insert never assigns
            ' it.
            colvarPKPoceCustAuxTipoEnsEscola.ColumnName = "PK_PoceCustAuxTipoEnsEscola"
            colvarPKPoceCustAuxTipoEnsEscola.DataType = DbType.Int32
            colvarPKPoceCustAuxTipoEnsEscola.MaxLength = 0
            colvarPKPoceCustAuxTipoEnsEscola.AutoIncrement = True
            colvarPKPoceCustAuxTipoEnsEscola.IsNullable = False
            colvarPKPoceCustAuxTipoEnsEscola.IsPrimaryKey = True
            colvarPKPoceCustAuxTipoEnsEscola.IsForeignKey = False
            colvarPKPoceCustAuxTipoEnsEscola.IsReadOnly = False
            
            tblSchema.Columns.Add(colvarPKPoceCustAuxTipoEnsEscola)
            
            ' Integer columns other than the key are nullable; their properties read null as 0 and
            ' expose the null state through the matching HasValue properties.
            Dim colvarFKPoceCustAuxTipoEnsino As TableSchema.TableColumn = New TableSchema.TableColumn(tblSchema)
            colvarFKPoceCustAuxTipoEnsino.ColumnName = "FK_PoceCustAuxTipoEnsino"
            colvarFKPoceCustAuxTipoEnsino.DataType = DbType.Int32
            colvarFKPoceCustAuxTipoEnsino.MaxLength = 0
            colvarFKPoceCustAuxTipoEnsino.AutoIncrement = False
            colvarFKPoceCustAuxTipoEnsino.IsNullable = True
            colvarFKPoceCustAuxTipoEnsino.IsPrimaryKey = False
            colvarFKPoceCustAuxTipoEnsino.IsForeignKey = False
            colvarFKPoceCustAuxTipoEnsino.IsReadOnly = False
            
            tblSchema.Columns.Add(colvarFKPoceCustAuxTipoEnsino)
            
            Dim colvarFKEscolaAgrupamento As TableSchema.TableColumn = New TableSchema.TableColumn(tblSchema)
            colvarFKEscolaAgrupamento.ColumnName = "FK_EscolaAgrupamento"
            colvarFKEscolaAgrupamento.DataType = DbType.Int32
            colvarFKEscolaAgrupamento.MaxLength = 0
            colvarFKEscolaAgrupamento.AutoIncrement = False
            colvarFKEscolaAgrupamento.IsNullable = True
            colvarFKEscolaAgrupamento.IsPrimaryKey = False
            colvarFKEscolaAgrupamento.IsForeignKey = False
            colvarFKEscolaAgrupamento.IsReadOnly = False
            
            tblSchema.Columns.Add(colvarFKEscolaAgrupamento)
            
            Dim colvarCodigoEscola As TableSchema.TableColumn = New TableSchema.TableColumn(tblSchema)
            colvarCodigoEscola.ColumnName = "CodigoEscola"
            colvarCodigoEscola.DataType = DbType.Int32
            colvarCodigoEscola.MaxLength = 0
            colvarCodigoEscola.AutoIncrement = False
            colvarCodigoEscola.IsNullable = True
            colvarCodigoEscola.IsPrimaryKey = False
            colvarCodigoEscola.IsForeignKey = False
            colvarCodigoEscola.IsReadOnly = False
            
            tblSchema.Columns.Add(colvarCodigoEscola)
            
            ' Declared as AnsiString with MaxLength 50, a non-Unicode text column.
            Dim colvarCodigoPOCTipoEnsEscola As TableSchema.TableColumn = New TableSchema.TableColumn(tblSchema)
            colvarCodigoPOCTipoEnsEscola.ColumnName = "CodigoPOCTipoEnsEscola"
            colvarCodigoPOCTipoEnsEscola.DataType = DbType.AnsiString
            colvarCodigoPOCTipoEnsEscola.MaxLength = 50
            colvarCodigoPOCTipoEnsEscola.AutoIncrement = False
            colvarCodigoPOCTipoEnsEscola.IsNullable = True
            colvarCodigoPOCTipoEnsEscola.IsPrimaryKey = False
            colvarCodigoPOCTipoEnsEscola.IsForeignKey = False
            colvarCodigoPOCTipoEnsEscola.IsReadOnly = False
            
            tblSchema.Columns.Add(colvarCodigoPOCTipoEnsEscola)
            
            ' NomeEscola, CreatedBy and ModifiedBy are all declared as AnsiString with MaxLength
            ' 100.
            Dim colvarNomeEscola As TableSchema.TableColumn = New TableSchema.TableColumn(tblSchema)
            colvarNomeEscola.ColumnName = "NomeEscola"
            colvarNomeEscola.DataType = DbType.AnsiString
            colvarNomeEscola.MaxLength = 100
            colvarNomeEscola.AutoIncrement = False
            colvarNomeEscola.IsNullable = True
            colvarNomeEscola.IsPrimaryKey = False
            colvarNomeEscola.IsForeignKey = False
            colvarNomeEscola.IsReadOnly = False
            
            tblSchema.Columns.Add(colvarNomeEscola)
            
            ' The two DateTime columns are nullable; their properties read null as a fixed
            ' DateTime and expose nullness through CreatedOnHasValue and ModifiedOnHasValue.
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
            colvarCreatedBy.MaxLength = 100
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
            colvarModifiedBy.MaxLength = 100
            colvarModifiedBy.AutoIncrement = False
            colvarModifiedBy.IsNullable = True
            colvarModifiedBy.IsPrimaryKey = False
            colvarModifiedBy.IsForeignKey = False
            colvarModifiedBy.IsReadOnly = False
            
            tblSchema.Columns.Add(colvarModifiedBy)
            
            ' Assigning BaseSchema is what lets the Schema property skip the rebuild on later
            ' calls.
            BaseSchema = tblSchema
            'add this schema to the provider
            'so we can query it later
            DataService.Providers("SubSonicProviderContabilidade").AddSchema("D_POCECustAuxTipoEnsEscola", tblSchema)
        End If
    End Sub
#End Region
    
#Region "Query Accessor"
    ''' <summary>
    ''' Going through Schema builds the schema first if no record has been created yet.
    ''' </summary>
    Public Shared Function CreateQuery() As Query
        Return New Query(Schema)
    End Function
#End Region
    
#Region "Properties"
    
    ''' <summary>
    ''' The key reads as a plain Integer because its column is not nullable; it is serialized as an
    ''' XML attribute of the same name.
    ''' </summary>
    <XmlAttribute("PK_PoceCustAuxTipoEnsEscola")> _
    Public Property PK_PoceCustAuxTipoEnsEscola() As Integer
        Get
            Return GetColumnValue(Of Integer)(Columns.PK_PoceCustAuxTipoEnsEscola)
        End Get
        Set (ByVal value As Integer)
            SetColumnValue(Columns.PK_PoceCustAuxTipoEnsEscola, value)
        End Set
    End Property
    
    ''' <summary>
    ''' Returns 0 when the column is null, so a stored 0 and a null look alike here;
    ''' FK_PoceCustAuxTipoEnsinoHasValue tells them apart. The setter always stores a value, never
    ''' null.
    ''' </summary>
    <XmlAttribute("FK_PoceCustAuxTipoEnsino")> _
    Public Property FK_PoceCustAuxTipoEnsino() As Integer
        Get
            Dim varFK_PoceCustAuxTipoEnsino As Nullable(Of Integer) = GetColumnValue(Of Nullable(Of Integer))(Columns.FK_PoceCustAuxTipoEnsino)
            If Not varFK_PoceCustAuxTipoEnsino.HasValue Then
                Return 0
            Else
                Return varFK_PoceCustAuxTipoEnsino.Value
            End If
        End Get
        Set (ByVal value As Integer)
            SetColumnValue(Columns.FK_PoceCustAuxTipoEnsino, value)
        End Set
    End Property
    ''' <summary>
    ''' Excluded from XML serialization, so serialized records carry only the 0-for-null value of
    ''' FK_PoceCustAuxTipoEnsino.
    ''' </summary>
    <XmlIgnore()> _
    Public Property FK_PoceCustAuxTipoEnsinoHasValue() As Boolean
        Get
            If GetColumnValue(Of Nullable(Of Integer))(Columns.FK_PoceCustAuxTipoEnsino).HasValue Then
                Return True
            Else
                Return False
            End If
        End Get
        Set(ByVal value As Boolean)
            ' Setting False writes null; setting True writes 0 only when the column is null and
            ' leaves any existing value alone, so 7 stays 7 while null becomes 0.
            Dim colValue As Nullable(Of Integer) = GetColumnValue(Of Nullable(Of Integer))(Columns.FK_PoceCustAuxTipoEnsino)
            If Not value Then
                SetColumnValue(Columns.FK_PoceCustAuxTipoEnsino, Nothing)
            Else
                If value And Not colValue.HasValue Then
                    SetColumnValue(Columns.FK_PoceCustAuxTipoEnsino, 0)
                End If
            End If
        End Set
    End Property
    
    ''' <summary>
    ''' Same null handling as FK_PoceCustAuxTipoEnsino: null reads as 0, and
    ''' FK_EscolaAgrupamentoHasValue reports whether a value is really held.
    ''' </summary>
    <XmlAttribute("FK_EscolaAgrupamento")> _
    Public Property FK_EscolaAgrupamento() As Integer
        Get
            Dim varFK_EscolaAgrupamento As Nullable(Of Integer) = GetColumnValue(Of Nullable(Of Integer))(Columns.FK_EscolaAgrupamento)
            If Not varFK_EscolaAgrupamento.HasValue Then
                Return 0
            Else
                Return varFK_EscolaAgrupamento.Value
            End If
        End Get
        Set (ByVal value As Integer)
            SetColumnValue(Columns.FK_EscolaAgrupamento, value)
        End Set
    End Property
    <XmlIgnore()> _
    Public Property FK_EscolaAgrupamentoHasValue() As Boolean
        Get
            If GetColumnValue(Of Nullable(Of Integer))(Columns.FK_EscolaAgrupamento).HasValue Then
                Return True
            Else
                Return False
            End If
        End Get
        Set(ByVal value As Boolean)
            ' As in the other HasValue setters, True fills 0 only into a null column and False
            ' always writes null.
            Dim colValue As Nullable(Of Integer) = GetColumnValue(Of Nullable(Of Integer))(Columns.FK_EscolaAgrupamento)
            If Not value Then
                SetColumnValue(Columns.FK_EscolaAgrupamento, Nothing)
            Else
                If value And Not colValue.HasValue Then
                    SetColumnValue(Columns.FK_EscolaAgrupamento, 0)
                End If
            End If
        End Set
    End Property
    
    ''' <summary>
    ''' Null reads as 0; use CodigoEscolaHasValue to see whether the column actually holds a value.
    ''' </summary>
    <XmlAttribute("CodigoEscola")> _
    Public Property CodigoEscola() As Integer
        Get
            Dim varCodigoEscola As Nullable(Of Integer) = GetColumnValue(Of Nullable(Of Integer))(Columns.CodigoEscola)
            If Not varCodigoEscola.HasValue Then
                Return 0
            Else
                Return varCodigoEscola.Value
            End If
        End Get
        Set (ByVal value As Integer)
            SetColumnValue(Columns.CodigoEscola, value)
        End Set
    End Property
    <XmlIgnore()> _
    Public Property CodigoEscolaHasValue() As Boolean
        Get
            If GetColumnValue(Of Nullable(Of Integer))(Columns.CodigoEscola).HasValue Then
                Return True
            Else
                Return False
            End If
        End Get
        Set(ByVal value As Boolean)
            ' True sets 0 only when the column is null; False clears it to null.
            Dim colValue As Nullable(Of Integer) = GetColumnValue(Of Nullable(Of Integer))(Columns.CodigoEscola)
            If Not value Then
                SetColumnValue(Columns.CodigoEscola, Nothing)
            Else
                If value And Not colValue.HasValue Then
                    SetColumnValue(Columns.CodigoEscola, 0)
                End If
            End If
        End Set
    End Property
    
    ''' <summary>
    ''' Passes the column value straight through with no substitution for null, unlike the numeric
    ''' and date properties.
    ''' </summary>
    <XmlAttribute("CodigoPOCTipoEnsEscola")> _
    Public Property CodigoPOCTipoEnsEscola() As String
        Get
            Return GetColumnValue(Of String)(Columns.CodigoPOCTipoEnsEscola)
        End Get
        Set (ByVal value As String)
            SetColumnValue(Columns.CodigoPOCTipoEnsEscola, value)
        End Set
    End Property
    
    <XmlAttribute("NomeEscola")> _
    Public Property NomeEscola() As String
        Get
            Return GetColumnValue(Of String)(Columns.NomeEscola)
        End Get
        Set (ByVal value As String)
            SetColumnValue(Columns.NomeEscola, value)
        End Set
    End Property
    
    ''' <summary>
    ''' A null column reads as the fixed DateTime built on the null branch, indistinguishable from
    ''' that value actually being stored; CreatedOnHasValue tells them apart.
    ''' </summary>
    <XmlAttribute("CreatedOn")> _
    Public Property CreatedOn() As DateTime
        Get
            Dim varCreatedOn As Nullable(Of DateTime) = GetColumnValue(Of Nullable(Of DateTime))(Columns.CreatedOn)
            If Not varCreatedOn.HasValue Then
                Return New DateTime(1900, 1, 1)
            Else
                Return varCreatedOn.Value
            End If
        End Get
        Set (ByVal value As DateTime)
            SetColumnValue(Columns.CreatedOn, value)
        End Set
    End Property
    <XmlIgnore()> _
    Public Property CreatedOnHasValue() As Boolean
        Get
            If GetColumnValue(Of Nullable(Of DateTime))(Columns.CreatedOn).HasValue Then
                Return True
            Else
                Return False
            End If
        End Get
        Set(ByVal value As Boolean)
            ' Setting True on a null column writes the same fixed DateTime the getter returns for
            ' null, so the visible value stays the same while HasValue becomes True.
            Dim colValue As Nullable(Of DateTime) = GetColumnValue(Of Nullable(Of DateTime))(Columns.CreatedOn)
            If Not value Then
                SetColumnValue(Columns.CreatedOn, Nothing)
            Else
                If value And Not colValue.HasValue Then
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
        Set (ByVal value As String)
            SetColumnValue(Columns.CreatedBy, value)
        End Set
    End Property
    
    ''' <summary>
    ''' Same null handling as CreatedOn, with ModifiedOnHasValue reporting the real null state.
    ''' </summary>
    <XmlAttribute("ModifiedOn")> _
    Public Property ModifiedOn() As DateTime
        Get
            Dim varModifiedOn As Nullable(Of DateTime) = GetColumnValue(Of Nullable(Of DateTime))(Columns.ModifiedOn)
            If Not varModifiedOn.HasValue Then
                Return New DateTime(1900, 1, 1)
            Else
                Return varModifiedOn.Value
            End If
        End Get
        Set (ByVal value As DateTime)
            SetColumnValue(Columns.ModifiedOn, value)
        End Set
    End Property
    <XmlIgnore()> _
    Public Property ModifiedOnHasValue() As Boolean
        Get
            If GetColumnValue(Of Nullable(Of DateTime))(Columns.ModifiedOn).HasValue Then
                Return True
            Else
                Return False
            End If
        End Get
        Set(ByVal value As Boolean)
            ' False writes null; True fills in the getter's fixed DateTime only when the column is
            ' null.
            Dim colValue As Nullable(Of DateTime) = GetColumnValue(Of Nullable(Of DateTime))(Columns.ModifiedOn)
            If Not value Then
                SetColumnValue(Columns.ModifiedOn, Nothing)
            Else
                If value And Not colValue.HasValue Then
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
        Set (ByVal value As String)
            SetColumnValue(Columns.ModifiedBy, value)
        End Set
    End Property
    
#End Region
    
#Region "Methods"
    
    ''' <summary>
    ''' Starts from the parameterless constructor, so defaults are applied and the record is marked
    ''' new, then assigns every column but the auto-increment key. Because the Integer and DateTime
    ''' parameters are not nullable, each of those columns is saved with a value and never as null;
    ''' passing 0 stores 0.
    ''' </summary>
    Public Shared Sub Insert(ByVal varFK_PoceCustAuxTipoEnsino As Integer, ByVal varFK_EscolaAgrupamento As Integer, ByVal varCodigoEscola As Integer, ByVal varCodigoPOCTipoEnsEscola As String, ByVal varNomeEscola As String, ByVal varCreatedOn As DateTime, ByVal varCreatedBy As String, ByVal varModifiedOn As DateTime, ByVal varModifiedBy As String)
        Dim item As New D_POCECustAuxTipoEnsEscola()
        
        item.FK_PoceCustAuxTipoEnsino = varFK_PoceCustAuxTipoEnsino
        
        item.FK_EscolaAgrupamento = varFK_EscolaAgrupamento
        
        item.CodigoEscola = varCodigoEscola
        
        item.CodigoPOCTipoEnsEscola = varCodigoPOCTipoEnsEscola
        
        item.NomeEscola = varNomeEscola
        
        item.CreatedOn = varCreatedOn
        
        item.CreatedBy = varCreatedBy
        
        item.ModifiedOn = varModifiedOn
        
        item.ModifiedBy = varModifiedBy
        
        ' The user name passed to Save comes from the web request's user when an HttpContext
        ' exists, otherwise from the current thread's principal.
        If System.Web.HttpContext.Current IsNot Nothing Then
            item.Save(System.Web.HttpContext.Current.User.Identity.Name)
        Else
            item.Save(System.Threading.Thread.CurrentPrincipal.Identity.Name)
        End If
    End Sub
    
    ''' <summary>
    ''' Builds the record from the arguments without reading the row first, so every column,
    ''' CreatedOn and CreatedBy included, is overwritten with what the caller passes.
    ''' </summary>
    Public Shared Sub Update(ByVal varPK_PoceCustAuxTipoEnsEscola As Integer, ByVal varFK_PoceCustAuxTipoEnsino As Integer, ByVal varFK_EscolaAgrupamento As Integer, ByVal varCodigoEscola As Integer, ByVal varCodigoPOCTipoEnsEscola As String, ByVal varNomeEscola As String, ByVal varCreatedOn As DateTime, ByVal varCreatedBy As String, ByVal varModifiedOn As DateTime, ByVal varModifiedBy As String)
        Dim item As New D_POCECustAuxTipoEnsEscola()
        
        item.PK_PoceCustAuxTipoEnsEscola = varPK_PoceCustAuxTipoEnsEscola
        
        item.FK_PoceCustAuxTipoEnsino = varFK_PoceCustAuxTipoEnsino
        
        item.FK_EscolaAgrupamento = varFK_EscolaAgrupamento
        
        item.CodigoEscola = varCodigoEscola
        
        item.CodigoPOCTipoEnsEscola = varCodigoPOCTipoEnsEscola
        
        item.NomeEscola = varNomeEscola
        
        item.CreatedOn = varCreatedOn
        
        item.CreatedBy = varCreatedBy
        
        item.ModifiedOn = varModifiedOn
        
        item.ModifiedBy = varModifiedBy
        
        ' Clearing IsNew after the constructor's MarkNew makes Save treat the record as the
        ' existing row with this key instead of inserting it.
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
    ''' Position 0 is the key because it is added first in GetTableSchema; each accessor here reads
    ''' through Schema, so it also triggers the one-time build.
    ''' </summary>
    Public Shared ReadOnly Property PK_PoceCustAuxTipoEnsEscolaColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(0)
        End Get
    End Property
    
    Public Shared ReadOnly Property FK_PoceCustAuxTipoEnsinoColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(1)
        End Get
    End Property
    
    Public Shared ReadOnly Property FK_EscolaAgrupamentoColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(2)
        End Get
    End Property
    
    Public Shared ReadOnly Property CodigoEscolaColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(3)
        End Get
    End Property
    
    Public Shared ReadOnly Property CodigoPOCTipoEnsEscolaColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(4)
        End Get
    End Property
    
    Public Shared ReadOnly Property NomeEscolaColumn() As TableSchema.TableColumn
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
    
    ''' <summary>
    ''' Position 9 is the last of the ten columns added; a column appended at the end of
    ''' GetTableSchema would move none of these indexes.
    ''' </summary>
    Public Shared ReadOnly Property ModifiedByColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(9)
        End Get
    End Property
    
#End Region
    
#Region "Columns Struct"
    ''' <summary>
    ''' Each string must equal the ColumnName given in GetTableSchema, since the typed properties
    ''' look up column values by these names.
    ''' </summary>
    Public Structure Columns
        
        ''' <summary>
        ''' A Visual Basic structure must declare at least one instance member, and x meets that
        ''' rule while the names themselves are shared.
        ''' </summary>
        Dim x As Integer
        
        Public Shared PK_PoceCustAuxTipoEnsEscola As String = "PK_PoceCustAuxTipoEnsEscola"
        Public Shared FK_PoceCustAuxTipoEnsino As String = "FK_PoceCustAuxTipoEnsino"
        Public Shared FK_EscolaAgrupamento As String = "FK_EscolaAgrupamento"
        Public Shared CodigoEscola As String = "CodigoEscola"
        Public Shared CodigoPOCTipoEnsEscola As String = "CodigoPOCTipoEnsEscola"
        Public Shared NomeEscola As String = "NomeEscola"
        Public Shared CreatedOn As String = "CreatedOn"
        Public Shared CreatedBy As String = "CreatedBy"
        Public Shared ModifiedOn As String = "ModifiedOn"
        Public Shared ModifiedBy As String = "ModifiedBy"
    End Structure
    
#End Region
    
End Class
End Namespace
