' Maps the D_ExpIGEEFE_PropOrc table in the dbo schema to SubSonic ActiveRecord objects, and
' provides a typed list of them with an in-memory filter. The table schema is built once, on first
' need, by GetTableSchema and registered with the SubSonicProviderContabilidade provider. Every
' constructor and the Schema property go through it before any column is touched. Properties read
' and write column values by the names held in the Columns structure. The shared column accessors
' fetch schema columns by their position in the order GetTableSchema adds them. Insert and Update
' build a fresh record from plain values and save it under the current web or thread user name.
Imports SubSonic
Imports System.Xml.Serialization

Namespace DALContab
''' <summary>
''' Strongly-typed collection for the D_ExpIGEEFE_PropOrc class.
''' </summary>
<Serializable()> _
Public Class D_ExpIGEEFE_PropOrcCollection
    Inherits ActiveList(Of D_ExpIGEEFE_PropOrc, D_ExpIGEEFE_PropOrcCollection)
    Public Sub New()
    End Sub
    ''' <summary>
    ''' Filters an existing collection based on the set criteria. This is an in-memory filter
    ''' </summary>
    ''' <returns>D_ExpIGEEFE_PropOrcCollection</returns>
    Public Function Filter() As D_ExpIGEEFE_PropOrcCollection
        ' Walks the list from the end so that removing an item does not shift the indices of items
        ' not yet visited; with 5 items, removing index 3 leaves indices 0 to 2 unchanged for the
        ' next steps. The list is changed in place and the same instance is returned.
        For i As Integer = Me.Count - 1 To 0 Step -1
            Dim item As D_ExpIGEEFE_PropOrc = Me(i)
            ' Each Where added to the collection is a condition: an item stays only if it passes
            ' every one, and the first condition it fails removes it.
            For Each wh As SubSonic.Where In Me.wheres
                Dim found As Boolean = False
                ' The column name is looked up as a public property of the record by reflection,
                ' so it must match a property name rather than only a database column.
                Dim pi As System.Reflection.PropertyInfo = item.GetType().GetProperty(wh.ColumnName)
                If pi.CanRead Then
                    Dim val As Object = pi.GetValue(item, Nothing)
                    ' Only Equals conditions are evaluated; any other comparison leaves found
                    ' False and so never removes an item. Despite its name, found is True when the
                    ' value does not match: with a Where of Ano = 2020, an item whose Ano is 2019
                    ' is removed and one with 2020 stays.
                    Select Case wh.Comparison
                        Case SubSonic.Comparison.Equals
                            ' Object.Equals on boxed values also compares types, so a Long
                            ' parameter never equals an Integer property even when the numbers
                            ' agree.
                            If Not Object.Equals(val, wh.ParameterValue) Then
                                found = True
                            End If
                    End Select
                End If
                If found Then
                    Me.Remove(item)
                    ' Once the item is removed, the remaining conditions are not checked for it.
                    Exit For
                End If
            Next
        Next
        Return Me
    End Function

End Class
''' <summary>
''' This is an ActiveRecord class which wraps the D_ExpIGEEFE_PropOrc table.
''' </summary>
<Serializable()> _
Public Class D_ExpIGEEFE_PropOrc
    Inherits ActiveRecord(Of D_ExpIGEEFE_PropOrc)
#Region ".ctors and Default Settings"
    ''' <summary>
    ''' Creates a new, unsaved record with the SetDefaults values applied; SetSQLProps runs first so
    ''' the shared schema exists before any column value is set.
    ''' </summary>
    Public Sub New()
      SetSQLProps()
      InitSetDefaults()
      MarkNew()
    End Sub

    ''' <summary>
    ''' Unlike the parameterless constructor, this one skips SetDefaults; database defaults are
    ''' applied through ForceDefaults only when the flag is True, otherwise neither is applied.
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
    ''' Loads the row whose primary key equals keyID; unlike the two new-record constructors, it
    ''' does not call MarkNew.
    ''' </summary>
    Public Sub New(ByVal keyID As Object)
      SetSQLProps()
      InitSetDefaults()
      LoadByKey(keyID)
    End Sub

    ''' <summary>
    ''' Loads a row by matching columnName against columnValue through LoadByParam; columnName is a
    ''' table column name such as those held in the Columns structure.
    ''' </summary>
    Public Sub New(ByVal columnName As String, ByVal columnValue As Object)
      SetSQLProps()
      InitSetDefaults()
      LoadByParam(columnName, columnValue)
    End Sub

    ''' <summary>
    ''' Only ensures the shared schema is built; calling it repeatedly does no extra work because
    ''' GetTableSchema returns early once the schema is initialized.
    ''' </summary>
    Protected Shared Sub SetSQLProps()
            GetTableSchema()
    End Sub

#End Region

#Region "Schema and Query Accessor"
    ''' <summary>
    ''' Builds the schema on first access, so shared helpers such as CreateQuery and the column
    ''' accessors work even before any instance is constructed.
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
        ' The guard makes schema construction a one-time step; BaseSchema and the provider
        ' registration are then shared by all instances.
        If Not IsSchemaInitialized Then
            'Schema declaration
            Dim schemaTable As TableSchema.Table = New TableSchema.Table("D_ExpIGEEFE_PropOrc", TableType.Table, DataService.GetInstance("SubSonicProviderContabilidade"))
            ' Columns are added in a fixed order that the index-based accessors rely on
            ' (FK_EscolaColumn reads index 1), so inserting or reordering a column here shifts
            ' every later index.
            schemaTable.Columns = New TableSchema.TableColumnCollection
            schemaTable.SchemaName = "dbo"
            'columns

            Dim colvarPKExpIGEEFEPropOrc As TableSchema.TableColumn = New TableSchema.TableColumn(schemaTable)
            colvarPKExpIGEEFEPropOrc.ColumnName = "PK_ExpIGEEFE_PropOrc"
            colvarPKExpIGEEFEPropOrc.DataType = DbType.Int32
            colvarPKExpIGEEFEPropOrc.MaxLength = 0
            ' The key is an auto-increment column, so the database assigns its value on insert and
            ' the Insert helper never sets it.
            colvarPKExpIGEEFEPropOrc.AutoIncrement = True
            colvarPKExpIGEEFEPropOrc.IsNullable = False
            colvarPKExpIGEEFEPropOrc.IsPrimaryKey = True
            colvarPKExpIGEEFEPropOrc.IsForeignKey = False
            colvarPKExpIGEEFEPropOrc.IsReadOnly = False
            schemaTable.Columns.Add(colvarPKExpIGEEFEPropOrc)

            Dim colvarFKEscola As TableSchema.TableColumn = New TableSchema.TableColumn(schemaTable)
            colvarFKEscola.ColumnName = "FK_Escola"
            colvarFKEscola.DataType = DbType.Int32
            colvarFKEscola.MaxLength = 0
            colvarFKEscola.AutoIncrement = False
            colvarFKEscola.IsNullable = True
            colvarFKEscola.IsPrimaryKey = False
            colvarFKEscola.IsForeignKey = False
            colvarFKEscola.IsReadOnly = False
            schemaTable.Columns.Add(colvarFKEscola)

            Dim colvarAno As TableSchema.TableColumn = New TableSchema.TableColumn(schemaTable)
            colvarAno.ColumnName = "Ano"
            colvarAno.DataType = DbType.Int32
            colvarAno.MaxLength = 0
            colvarAno.AutoIncrement = False
            colvarAno.IsNullable = True
            colvarAno.IsPrimaryKey = False
            colvarAno.IsForeignKey = False
            colvarAno.IsReadOnly = False
            schemaTable.Columns.Add(colvarAno)

            Dim colvarCodigoEscolaAgrupamento As TableSchema.TableColumn = New TableSchema.TableColumn(schemaTable)
            colvarCodigoEscolaAgrupamento.ColumnName = "CodigoEscolaAgrupamento"
            ' AnsiString with MaxLength 50 describes a non-Unicode text column of at most 50
            ' characters; no code in this class shortens longer values.
            colvarCodigoEscolaAgrupamento.DataType = DbType.AnsiString
            colvarCodigoEscolaAgrupamento.MaxLength = 50
            colvarCodigoEscolaAgrupamento.AutoIncrement = False
            colvarCodigoEscolaAgrupamento.IsNullable = True
            colvarCodigoEscolaAgrupamento.IsPrimaryKey = False
            colvarCodigoEscolaAgrupamento.IsForeignKey = False
            colvarCodigoEscolaAgrupamento.IsReadOnly = False
            schemaTable.Columns.Add(colvarCodigoEscolaAgrupamento)

            ' The columns from CreatedOn to DeletedBy are all nullable: the dates are DateTime and
            ' the user names AnsiString of length 250.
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

            ' BaseSchema is set before the provider registration, so later Schema reads find it
            ' without rebuilding.
            BaseSchema = schemaTable
            ' Add this table to the database ProviderContabilidade
            DataService.Providers("SubSonicProviderContabilidade").AddSchema("D_ExpIGEEFE_PropOrc", schemaTable)
        End If
    End Sub

    ''' <summary>
    ''' Returns a SubSonic Query bound to this table's schema, building the schema first if needed.
    ''' </summary>
    Public Shared Function CreateQuery() As Query
        Return New Query(Schema)
    End Function
#End Region

#Region "Required"
    <XmlAttribute("PK_ExpIGEEFE_PropOrc")> _
    Public Property PK_ExpIGEEFE_PropOrc() As Integer 
        Get
            ' Read as a plain Integer because the key column is declared not nullable.
            Return GetColumnValue(Of Integer)(Columns.PK_ExpIGEEFE_PropOrc)
        End Get
        Set(value As Integer)
            SetColumnValue(Columns.PK_ExpIGEEFE_PropOrc, value)
        End Set
    End Property
    
#End Region

#Region "Nullable"
    <XmlAttribute("FK_Escola")> _
    Public Property FK_Escola() As Integer
        Get
            ' A database null is reported as 0, so callers cannot tell null from a real 0 without
            ' FK_EscolaHasValue; the setter always stores a value, never null.
            Dim result As Integer? = GetColumnValue(Of Integer?)(Columns.FK_Escola)
            If Not result Is Nothing Then
                Return result
            End If
            Return 0
        End Get
        Set(value As Integer)
            SetColumnValue(Columns.FK_Escola, value)
        End Set
    End Property

    <XmlIgnore()> _
    Public Property FK_EscolaHasValue() As Boolean
        Get
            If Not GetColumnValue(Of Integer?)(Columns.FK_Escola) Is Nothing Then
                Return True
            Else
                Return False
            End If
        End Get
        Set(value As Boolean)
            ' Setting False writes null; setting True keeps any existing value and writes 0 only
            ' when the column is null, so after FK_Escola = 7, setting FK_EscolaHasValue = True
            ' leaves 7 in place.
            Dim currentValue As Integer? = GetColumnValue(Of Integer?)(Columns.FK_Escola)
            If Not value Then
                SetColumnValue(Columns.FK_Escola, Nothing)
            Else
                ' Is binds tighter than And, so this reads value And (currentValue Is Nothing);
                ' value is already True on this branch.
                If value And currentValue Is Nothing Then
                    SetColumnValue(Columns.FK_Escola, 0)
                End If
            End If
        End Set
    End Property

    <XmlAttribute("Ano")> _
    Public Property Ano() As Integer
        Get
            ' Same null-to-0 mapping as FK_Escola; AnoHasValue shows whether a value is really
            ' stored.
            Dim result As Integer? = GetColumnValue(Of Integer?)(Columns.Ano)
            If Not result Is Nothing Then
                Return result
            End If
            Return 0
        End Get
        Set(value As Integer)
            SetColumnValue(Columns.Ano, value)
        End Set
    End Property

    <XmlIgnore()> _
    Public Property AnoHasValue() As Boolean
        Get
            If Not GetColumnValue(Of Integer?)(Columns.Ano) Is Nothing Then
                Return True
            Else
                Return False
            End If
        End Get
        Set(value As Boolean)
            ' Same rules as FK_EscolaHasValue: False clears the column to null, True fills 0 only
            ' when it is empty.
            Dim currentValue As Integer? = GetColumnValue(Of Integer?)(Columns.Ano)
            If Not value Then
                SetColumnValue(Columns.Ano, Nothing)
            Else
                If value And currentValue Is Nothing Then
                    SetColumnValue(Columns.Ano, 0)
                End If
            End If
        End Set
    End Property

    <XmlAttribute("CodigoEscolaAgrupamento")> _
    Public Property CodigoEscolaAgrupamento() As String
        Get
            Return GetColumnValue(Of String)(Columns.CodigoEscolaAgrupamento)
        End Get
        Set(value As String)
            SetColumnValue(Columns.CodigoEscolaAgrupamento, value)
        End Set
    End Property

    <XmlAttribute("CreatedOn")> _
    Public Property CreatedOn() As DateTime
        Get
            ' A null date comes back as the fixed placeholder date built below rather than
            ' DateTime.MinValue; a stored value equal to that placeholder can only be told apart
            ' from null through CreatedOnHasValue.
            Dim result As DateTime? = GetColumnValue(Of DateTime?)(Columns.CreatedOn)
            If Not result Is Nothing Then
                Return result
            End If
            Return New DateTime(1900,1,1)
        End Get
        Set(value As DateTime)
            SetColumnValue(Columns.CreatedOn, value)
        End Set
    End Property

    <XmlIgnore()> _
    Public Property CreatedOnHasValue() As Boolean
        Get
            If Not GetColumnValue(Of DateTime?)(Columns.CreatedOn) Is Nothing Then
                Return True
            Else
                Return False
            End If
        End Get
        Set(value As Boolean)
            ' Setting True on a null column stores the same placeholder date the getter already
            ' returns, so the getter's output is unchanged but HasValue becomes True.
            Dim currentValue As DateTime? = GetColumnValue(Of DateTime?)(Columns.CreatedOn)
            If Not value Then
                SetColumnValue(Columns.CreatedOn, Nothing)
            Else
                If value And currentValue Is Nothing Then
                    SetColumnValue(Columns.CreatedOn, New DateTime(1900,1,1))
                End If
            End If
        End Set
    End Property

    <XmlAttribute("CreatedBy")> _
    Public Property CreatedBy() As String
        Get
            Return GetColumnValue(Of String)(Columns.CreatedBy)
        End Get
        Set(value As String)
            SetColumnValue(Columns.CreatedBy, value)
        End Set
    End Property

    <XmlAttribute("ModifiedOn")> _
    Public Property ModifiedOn() As DateTime
        Get
            ' Same placeholder-date mapping as CreatedOn; ModifiedOnHasValue distinguishes null.
            Dim result As DateTime? = GetColumnValue(Of DateTime?)(Columns.ModifiedOn)
            If Not result Is Nothing Then
                Return result
            End If
            Return New DateTime(1900,1,1)
        End Get
        Set(value As DateTime)
            SetColumnValue(Columns.ModifiedOn, value)
        End Set
    End Property

    <XmlIgnore()> _
    Public Property ModifiedOnHasValue() As Boolean
        Get
            If Not GetColumnValue(Of DateTime?)(Columns.ModifiedOn) Is Nothing Then
                Return True
            Else
                Return False
            End If
        End Get
        Set(value As Boolean)
            ' Same rules as CreatedOnHasValue: False clears to null, True stores the placeholder
            ' date only when empty.
            Dim currentValue As DateTime? = GetColumnValue(Of DateTime?)(Columns.ModifiedOn)
            If Not value Then
                SetColumnValue(Columns.ModifiedOn, Nothing)
            Else
                If value And currentValue Is Nothing Then
                    SetColumnValue(Columns.ModifiedOn, New DateTime(1900,1,1))
                End If
            End If
        End Set
    End Property

    <XmlAttribute("ModifiedBy")> _
    Public Property ModifiedBy() As String
        Get
            Return GetColumnValue(Of String)(Columns.ModifiedBy)
        End Get
        Set(value As String)
            SetColumnValue(Columns.ModifiedBy, value)
        End Set
    End Property

    <XmlAttribute("DeletedOn")> _
    Public Property DeletedOn() As DateTime
        Get
            ' Same placeholder-date mapping as CreatedOn; DeletedOnHasValue distinguishes null.
            Dim result As DateTime? = GetColumnValue(Of DateTime?)(Columns.DeletedOn)
            If Not result Is Nothing Then
                Return result
            End If
            Return New DateTime(1900,1,1)
        End Get
        Set(value As DateTime)
            SetColumnValue(Columns.DeletedOn, value)
        End Set
    End Property

    <XmlIgnore()> _
    Public Property DeletedOnHasValue() As Boolean
        Get
            If Not GetColumnValue(Of DateTime?)(Columns.DeletedOn) Is Nothing Then
                Return True
            Else
                Return False
            End If
        End Get
        Set(value As Boolean)
            ' Same rules as CreatedOnHasValue, applied to DeletedOn.
            Dim currentValue As DateTime? = GetColumnValue(Of DateTime?)(Columns.DeletedOn)
            If Not value Then
                SetColumnValue(Columns.DeletedOn, Nothing)
            Else
                If value And currentValue Is Nothing Then
                    SetColumnValue(Columns.DeletedOn, New DateTime(1900,1,1))
                End If
            End If
        End Set
    End Property

    <XmlAttribute("DeletedBy")> _
    Public Property DeletedBy() As String
        Get
            Return GetColumnValue(Of String)(Columns.DeletedBy)
        End Get
        Set(value As String)
            SetColumnValue(Columns.DeletedBy, value)
        End Set
    End Property

#End Region


#Region "Foreign Key Properties"

#End Region

#Region "ForeignKey Properties"

#End Region

#Region "Many To Many Helpers"

#End Region

#Region "ObjectDataSource support"

    ''' <summary>
    ''' Inserts a record, can be used with the Object Data Source
    ''' </summary>
    Public Shared Sub Insert(varFK_Escola As Integer, varAno As Integer, varCodigoEscolaAgrupamento As String, varCreatedOn As DateTime, varCreatedBy As String, varModifiedOn As DateTime, varModifiedBy As String, varDeletedOn As DateTime, varDeletedBy As String)
        ' Parameters are plain Integer and DateTime, so every nullable numeric and date column
        ' gets a value: an Ano of 0 is stored as 0, not null. The key is left to the database.
        Dim item As New D_ExpIGEEFE_PropOrc()

        item.FK_Escola = varFK_Escola

        item.Ano = varAno

        item.CodigoEscolaAgrupamento = varCodigoEscolaAgrupamento

        item.CreatedOn = varCreatedOn

        item.CreatedBy = varCreatedBy

        item.ModifiedOn = varModifiedOn

        item.ModifiedBy = varModifiedBy

        item.DeletedOn = varDeletedOn

        item.DeletedBy = varDeletedBy

        ' The user name passed to Save comes from the web request's user when running inside
        ' ASP.NET, otherwise from the current thread's principal.
        If System.Web.HttpContext.Current IsNot Nothing Then
            item.Save(System.Web.HttpContext.Current.User.Identity.Name)
        Else
            item.Save(System.Threading.Thread.CurrentPrincipal.Identity.Name)
        End If
    End Sub

    ''' <summary>
    ''' Updates a record, can be used with the Object Data Source
    ''' </summary>
    Public Shared Sub Update(varPK_ExpIGEEFE_PropOrc As Integer, varFK_Escola As Integer, varAno As Integer, varCodigoEscolaAgrupamento As String, varCreatedOn As DateTime, varCreatedBy As String, varModifiedOn As DateTime, varModifiedBy As String, varDeletedOn As DateTime, varDeletedBy As String)
        ' Builds a fresh object instead of loading the row, so every listed column is overwritten
        ' with the given values; callers must pass all of them, including the Created fields, or
        ' those columns receive 0, Nothing or the default DateTime.
        Dim item As New D_ExpIGEEFE_PropOrc()

        item.PK_ExpIGEEFE_PropOrc = varPK_ExpIGEEFE_PropOrc
        item.FK_Escola = varFK_Escola

        item.Ano = varAno

        item.CodigoEscolaAgrupamento = varCodigoEscolaAgrupamento

        item.CreatedOn = varCreatedOn

        item.CreatedBy = varCreatedBy

        item.ModifiedOn = varModifiedOn

        item.ModifiedBy = varModifiedBy

        item.DeletedOn = varDeletedOn

        item.DeletedBy = varDeletedBy

        ' Marking the object as not new makes Save update the row identified by
        ' varPK_ExpIGEEFE_PropOrc instead of inserting a new one.
        item.IsNew = False
        If System.Web.HttpContext.Current IsNot Nothing Then
            item.Save(System.Web.HttpContext.Current.User.Identity.Name)
        Else
            item.Save(System.Threading.Thread.CurrentPrincipal.Identity.Name)
        End If
    End Sub
#End Region


#Region "Columns Struct"
    ''' <summary>
    ''' Each column accessor indexes Schema.Columns by position, matching the order in
    ''' GetTableSchema: 0 is the key and 9 is DeletedBy.
    ''' </summary>
    Public Shared ReadOnly Property PK_ExpIGEEFE_PropOrcColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(0)
        End Get
    End Property

    Public Shared ReadOnly Property FK_EscolaColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(1)
        End Get
    End Property

    Public Shared ReadOnly Property AnoColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(2)
        End Get
    End Property

    Public Shared ReadOnly Property CodigoEscolaAgrupamentoColumn() As TableSchema.TableColumn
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

    Public Shared ReadOnly Property DeletedOnColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(8)
        End Get
    End Property

    Public Shared ReadOnly Property DeletedByColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(9)
        End Get
    End Property

#End Region
#Region "Columns Struct"
    ''' <summary>
    ''' Holds the column names used by the properties and by callers building queries, so a
    ''' misspelled name is caught at compile time rather than by a failed lookup at run time.
    ''' </summary>
    Public Structure Columns
        ''' <summary>
        ''' A Visual Basic Structure must declare at least one instance member variable; this field
        ''' satisfies that rule and holds no column name.
        ''' </summary>
        Dim x as Integer
        ''' <summary>
        ''' Each value must match the ColumnName set in GetTableSchema, because GetColumnValue and
        ''' SetColumnValue look columns up by this string.
        ''' </summary>
        Public Shared PK_ExpIGEEFE_PropOrc As String = "PK_ExpIGEEFE_PropOrc"
        Public Shared FK_Escola As String = "FK_Escola"
        Public Shared Ano As String = "Ano"
        Public Shared CodigoEscolaAgrupamento As String = "CodigoEscolaAgrupamento"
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
