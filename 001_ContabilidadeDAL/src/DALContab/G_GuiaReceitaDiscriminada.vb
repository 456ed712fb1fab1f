' Maps one eleven-column database table to a SubSonic active-record class and a matching list
' class. The record class builds the table schema once and registers it with the named data
' provider. It exposes each column as a typed property that reads and writes through
' GetColumnValue and SetColumnValue by column name. Nullable number and date columns appear as
' plain values plus a companion HasValue flag, with null read as zero or as 1 January 1900. Shared
' Insert and Update helpers fill every column from their arguments and save under the current web
' or thread user name, and the list class can prune loaded items in memory against its equality
' conditions.
Option Explicit On 

Imports System
Imports System.Data
Imports System.Reflection
Imports System.Xml.Serialization
Imports SubSonic
Imports System.Collections.Generic

Namespace DALContab
	''' <summary>
	''' Strongly-typed collection for the G_GuiaReceitaDiscriminada class.
	''' </summary>
	<Serializable()> _
	Public Class G_GuiaReceitaDiscriminadaCollection
        Inherits ActiveList(Of G_GuiaReceitaDiscriminada, G_GuiaReceitaDiscriminadaCollection)
        Public Sub New()
        End Sub

        ''' <summary>
        ''' Removes, in place, every loaded item that fails any equality condition in wheres, and
        ''' returns the same list so calls can be chained. Only Comparison.Equals conditions can
        ''' remove an item; a condition with any other comparison is passed over and never excludes
        ''' anything here. Each condition's ColumnName must be the name of a public property of the
        ''' record, because the property is found by reflection.
        ''' </summary>
        Public Function Filter() As G_GuiaReceitaDiscriminadaCollection
            Dim i As Integer
            ' Walks from the last index down to zero so that removing the current item only shifts
            ' indexes already visited; a forward loop would skip the element that slides into the
            ' removed slot. An empty list runs no iterations and is returned unchanged.
            For i = Me.Count - 1 To 0 Step -1
                Dim item As G_GuiaReceitaDiscriminada = Me(i)
                For Each col As SubSonic.Where In Me.wheres
                    Dim removeItem As Boolean = False
                    Dim compareTo As PropertyInfo = item.GetType.GetProperty(col.ColumnName)
                    If compareTo.CanRead Then
                        ' The value comes from the typed property, not the raw column, so a null
                        ' FK_GuiaReceita is read as 0 and a null CreatedOn as 1 January 1900; a
                        ' condition FK_GuiaReceita = 0 therefore keeps rows whose column is null.
                        Dim val As Object = compareTo.GetValue(item, Nothing)
                        Select Case col.Comparison
                            Case Comparison.Equals
                                ' Object.Equals on boxed values needs the same runtime type as
                                ' well as the same value. Against a condition value of 7 as Int32,
                                ' an item with FK_GuiaReceita 7 is kept and one with 3 is removed,
                                ' while a condition value of 7 as Long or as the string "7"
                                ' matches nothing and removes every item.
                                If Not Object.Equals(val, col.ParameterValue) Then
                                    removeItem = True
                                End If
                        End Select
                    End If
                    ' Once one condition fails, the item is already gone, so the inner loop stops
                    ' instead of testing it against the remaining conditions.
                    If removeItem Then
                        Me.Remove(item)
                        Exit For
                    End If
                Next
            Next
            Return Me
        End Function

    End Class
    ''' <summary>
    ''' This is an ActiveRecord class which wraps the G_GuiaReceitaDiscriminada table.
    ''' </summary>
    <Serializable()> _
    Public Class G_GuiaReceitaDiscriminada
        Inherits ActiveRecord(Of G_GuiaReceitaDiscriminada)

#Region ".ctors and Default Settings"

        ''' <summary>
        ''' Constructor for a fresh record: the schema is prepared first, then the defaults are set,
        ''' then the record is flagged as new so that a later Save inserts a row instead of updating
        ''' one.
        ''' </summary>
        Public Sub New()
            Me.SetSQLProps()
            Me.InitSetDefaults()
            MarkNew()
        End Sub

        ''' <summary>
        ''' Unlike the parameterless constructor, this one skips InitSetDefaults. Defaults are
        ''' applied through ForceDefaults only when useDatabaseDefaults is True, and otherwise the
        ''' record starts without them. Either way the record is marked new.
        ''' </summary>
        Public Sub New(ByVal useDatabaseDefaults As Boolean)
            Me.SetSQLProps()
            If useDatabaseDefaults Then
                ForceDefaults()
            End If
            MarkNew()
        End Sub

        ''' <summary>
        ''' Every constructor except the Boolean one calls this wrapper after SetSQLProps, so the
        ''' schema-then-defaults order is kept in one place.
        ''' </summary>
        Private Sub InitSetDefaults()
            SetDefaults()

        End Sub

        ''' <summary>
        ''' Loads the row whose primary key PK_GuiaReceitaDiscriminada equals keyID. Defaults are
        ''' applied before LoadByKey fills the record from the database.
        ''' </summary>
        Public Sub New(ByVal keyID As Object)
            Me.SetSQLProps()
            Me.InitSetDefaults()
            LoadByKey(keyID)
        End Sub

        ''' <summary>
        ''' Loads by matching columnName against columnValue. columnName should be one of the names
        ''' in the Columns structure so that it resolves against the schema built in GetTableSchema.
        ''' </summary>
        Public Sub New(ByVal columnName As String, ByVal columnValue As Object)
            Me.SetSQLProps()
            Me.InitSetDefaults()
            LoadByParam(columnName, columnValue)
        End Sub

        ''' <summary>
        ''' Repeated calls are harmless, because GetTableSchema does work only while
        ''' IsSchemaInitialized is false; this is what lets each constructor call it without
        ''' rebuilding the schema.
        ''' </summary>
        Protected Shared Sub SetSQLProps()
            GetTableSchema()
        End Sub

#End Region

#Region ".Schema Access"

        ''' <summary>
        ''' Return a TableSchema.Table object based on this class.
        ''' </summary>
        Public Shared ReadOnly Property Schema() As TableSchema.Table
            Get
                ' Lazy initialization for callers that reach the schema through shared members,
                ' such as CreateQuery or the typed column properties, before any instance has been
                ' constructed.
                If BaseSchema Is Nothing Then
                    SetSQLProps()
                End If
                Return BaseSchema
            End Get
        End Property
        ''' <summary>
        ''' Describes the eleven columns in a fixed order. The position of each Columns.Add call is
        ''' the index that the Typed Columns properties read back, so inserting, removing or
        ''' reordering a column here must be matched there, or ValorColumn, for example, would
        ''' return a different column.
        ''' </summary>
        Private Shared Sub GetTableSchema()
            If Not IsSchemaInitialized Then
                'Schema declaration
                Dim schema As New TableSchema.Table("G_GuiaReceitaDiscriminada", TableType.Table, DataService.GetInstance("SubSonicProviderContabilidade"))
                ' The table is bound to the provider SubSonicProviderContabilidade, the same name
                ' used when the schema is registered at the end of this method, so the two strings
                ' must change together.
                schema.Columns = New TableSchema.TableColumnCollection()
                ' Queries built from this schema address the table under the dbo schema.
                schema.SchemaName = "dbo"
                'columns
                Dim colvarPK_GuiaReceitaDiscriminada As New TableSchema.TableColumn(schema)
                colvarPK_GuiaReceitaDiscriminada.ColumnName = "PK_GuiaReceitaDiscriminada"
                colvarPK_GuiaReceitaDiscriminada.DataType = DbType.Int32
                colvarPK_GuiaReceitaDiscriminada.MaxLength = 0
                ' The key is generated by the database and cannot be null. Insert leaves it unset,
                ' and Update supplies it together with IsNew False to select the row to change.
                colvarPK_GuiaReceitaDiscriminada.AutoIncrement = True
                colvarPK_GuiaReceitaDiscriminada.IsNullable = False
                colvarPK_GuiaReceitaDiscriminada.IsPrimaryKey = True
                colvarPK_GuiaReceitaDiscriminada.IsForeignKey = False
                colvarPK_GuiaReceitaDiscriminada.IsReadOnly = False
                schema.Columns.Add(colvarPK_GuiaReceitaDiscriminada)

                ' FK_GuiaReceita and Fk_ReceitaEstado are plain nullable integers here:
                ' IsForeignKey is False for both, so the schema records no relationship for them.
                Dim colvarFK_GuiaReceita As New TableSchema.TableColumn(schema)
                colvarFK_GuiaReceita.ColumnName = "FK_GuiaReceita"
                colvarFK_GuiaReceita.DataType = DbType.Int32
                colvarFK_GuiaReceita.MaxLength = 0
                colvarFK_GuiaReceita.AutoIncrement = False
                colvarFK_GuiaReceita.IsNullable = True
                colvarFK_GuiaReceita.IsPrimaryKey = False
                colvarFK_GuiaReceita.IsForeignKey = False
                colvarFK_GuiaReceita.IsReadOnly = False
                schema.Columns.Add(colvarFK_GuiaReceita)

                ' This column is spelled with a lowercase k, and that exact spelling is what the
                ' property, the Columns constant and the reflection lookup in Filter rely on.
                Dim colvarFk_ReceitaEstado As New TableSchema.TableColumn(schema)
                colvarFk_ReceitaEstado.ColumnName = "Fk_ReceitaEstado"
                colvarFk_ReceitaEstado.DataType = DbType.Int32
                colvarFk_ReceitaEstado.MaxLength = 0
                colvarFk_ReceitaEstado.AutoIncrement = False
                colvarFk_ReceitaEstado.IsNullable = True
                colvarFk_ReceitaEstado.IsPrimaryKey = False
                colvarFk_ReceitaEstado.IsForeignKey = False
                colvarFk_ReceitaEstado.IsReadOnly = False
                schema.Columns.Add(colvarFk_ReceitaEstado)

                Dim colvarValor As New TableSchema.TableColumn(schema)
                colvarValor.ColumnName = "Valor"
                ' Valor and Saldo are mapped as DbType.Double to match the Double type of their
                ' properties, so a change to either property's type has to be made here as well.
                colvarValor.DataType = DbType.Double
                colvarValor.MaxLength = 0
                colvarValor.AutoIncrement = False
                colvarValor.IsNullable = True
                colvarValor.IsPrimaryKey = False
                colvarValor.IsForeignKey = False
                colvarValor.IsReadOnly = False
                schema.Columns.Add(colvarValor)

                Dim colvarSaldo As New TableSchema.TableColumn(schema)
                colvarSaldo.ColumnName = "Saldo"
                colvarSaldo.DataType = DbType.Double
                colvarSaldo.MaxLength = 0
                colvarSaldo.AutoIncrement = False
                colvarSaldo.IsNullable = True
                colvarSaldo.IsPrimaryKey = False
                colvarSaldo.IsForeignKey = False
                colvarSaldo.IsReadOnly = False
                schema.Columns.Add(colvarSaldo)

                Dim colvarCreatedOn As New TableSchema.TableColumn(schema)
                colvarCreatedOn.ColumnName = "CreatedOn"
                colvarCreatedOn.DataType = DbType.DateTime
                colvarCreatedOn.MaxLength = 0
                colvarCreatedOn.AutoIncrement = False
                colvarCreatedOn.IsNullable = True
                colvarCreatedOn.IsPrimaryKey = False
                colvarCreatedOn.IsForeignKey = False
                colvarCreatedOn.IsReadOnly = False
                schema.Columns.Add(colvarCreatedOn)

                Dim colvarCreatedBy As New TableSchema.TableColumn(schema)
                colvarCreatedBy.ColumnName = "CreatedBy"
                ' CreatedBy, ModifiedBy and DeletedBy are non-Unicode strings of at most 250
                ' characters, and they are the only columns here with a non-zero MaxLength.
                colvarCreatedBy.DataType = DbType.AnsiString
                colvarCreatedBy.MaxLength = 250
                colvarCreatedBy.AutoIncrement = False
                colvarCreatedBy.IsNullable = True
                colvarCreatedBy.IsPrimaryKey = False
                colvarCreatedBy.IsForeignKey = False
                colvarCreatedBy.IsReadOnly = False
                schema.Columns.Add(colvarCreatedBy)

                Dim colvarModifiedOn As New TableSchema.TableColumn(schema)
                colvarModifiedOn.ColumnName = "ModifiedOn"
                colvarModifiedOn.DataType = DbType.DateTime
                colvarModifiedOn.MaxLength = 0
                colvarModifiedOn.AutoIncrement = False
                colvarModifiedOn.IsNullable = True
                colvarModifiedOn.IsPrimaryKey = False
                colvarModifiedOn.IsForeignKey = False
                colvarModifiedOn.IsReadOnly = False
                schema.Columns.Add(colvarModifiedOn)

                Dim colvarModifiedBy As New TableSchema.TableColumn(schema)
                colvarModifiedBy.ColumnName = "ModifiedBy"
                colvarModifiedBy.DataType = DbType.AnsiString
                colvarModifiedBy.MaxLength = 250
                colvarModifiedBy.AutoIncrement = False
                colvarModifiedBy.IsNullable = True
                colvarModifiedBy.IsPrimaryKey = False
                colvarModifiedBy.IsForeignKey = False
                colvarModifiedBy.IsReadOnly = False
                schema.Columns.Add(colvarModifiedBy)

                Dim colvarDeletedOn As New TableSchema.TableColumn(schema)
                colvarDeletedOn.ColumnName = "DeletedOn"
                colvarDeletedOn.DataType = DbType.DateTime
                colvarDeletedOn.MaxLength = 0
                colvarDeletedOn.AutoIncrement = False
                colvarDeletedOn.IsNullable = True
                colvarDeletedOn.IsPrimaryKey = False
                colvarDeletedOn.IsForeignKey = False
                colvarDeletedOn.IsReadOnly = False
                schema.Columns.Add(colvarDeletedOn)

                Dim colvarDeletedBy As New TableSchema.TableColumn(schema)
                colvarDeletedBy.ColumnName = "DeletedBy"
                colvarDeletedBy.DataType = DbType.AnsiString
                colvarDeletedBy.MaxLength = 250
                colvarDeletedBy.AutoIncrement = False
                colvarDeletedBy.IsNullable = True
                colvarDeletedBy.IsPrimaryKey = False
                colvarDeletedBy.IsForeignKey = False
                colvarDeletedBy.IsReadOnly = False
                schema.Columns.Add(colvarDeletedBy)

                ' BaseSchema is assigned before registration so that the Schema property stops
                ' calling SetSQLProps. AddSchema then makes the table known to the provider under
                ' its name for later queries.
                BaseSchema = schema
                'add this schema to the provider
                'so we can query it later
                DataService.Providers("SubSonicProviderContabilidade").AddSchema("G_GuiaReceitaDiscriminada", schema)
            End If
        End Sub

#End Region

#Region "Query Accessor"

        ''' <summary>
        ''' Starts a SubSonic Query over this table. Going through Schema makes sure the schema
        ''' exists even if no record has been created yet.
        ''' </summary>
        Public Shared Function CreateQuery() As Query
            Return New Query(Schema)
        End Function

#End Region

#Region "Columns Struct"

        ''' <summary>
        ''' Each property has exactly the same name as its column, which Filter relies on when it
        ''' looks up a property by a condition's ColumnName. The key is the only numeric column read
        ''' without a Nullable wrapper, since the schema marks it non-nullable.
        ''' </summary>
        <XmlAttribute("PK_GuiaReceitaDiscriminada")> _
        Public Property PK_GuiaReceitaDiscriminada() As Int32
            Get
                Return GetColumnValue(Of Int32)(G_GuiaReceitaDiscriminada.Columns.PK_GuiaReceitaDiscriminada)
            End Get
            Set(ByVal value As Int32)
                SetColumnValue(G_GuiaReceitaDiscriminada.Columns.PK_GuiaReceitaDiscriminada, value)
            End Set
        End Property

        <XmlAttribute("FK_GuiaReceita")> _
        Public Property FK_GuiaReceita() As Int32
            Get
                ' Return Nothing from a function typed Int32 yields 0 in Visual Basic, so a null
                ' column and a stored 0 read the same; callers that must tell them apart check
                ' FK_GuiaReceitaHasValue.
                Dim val As System.Nullable(Of Int32) = GetColumnValue(Of System.Nullable(Of Int32))(G_GuiaReceitaDiscriminada.Columns.FK_GuiaReceita)
                If Not val.HasValue Then
                    Return Nothing
                Else
                    Return val.Value
                End If
            End Get
            Set(ByVal value As Int32)
                ' This setter always stores a non-null value. To clear the column to null, set
                ' FK_GuiaReceitaHasValue to False.
                SetColumnValue(G_GuiaReceitaDiscriminada.Columns.FK_GuiaReceita, value)
            End Set
        End Property

        <XmlIgnore()> _
        Public Property FK_GuiaReceitaHasValue() As Boolean
            Get
                ' The column is read as Nullable(Of Integer) so that null stays visible, and the
                ' IsNot Nothing test is true only when a value is present.
                If GetColumnValue(Of System.Nullable(Of Integer))(G_GuiaReceitaDiscriminada.Columns.FK_GuiaReceita) IsNot Nothing Then
                    Return True
                Else
                    Return False
                End If
            End Get
            Set(ByVal value As Boolean)
                'check if we're trying to remove the value
                Dim val As System.Nullable(Of Int32) = GetColumnValue(Of System.Nullable(Of Int32))(G_GuiaReceitaDiscriminada.Columns.FK_GuiaReceita)
                ' There are three cases. False clears the column to null. True on a null column
                ' stores 0, so the flag reads True afterwards. True on a column that already holds
                ' a value, for example 15, leaves the 15 in place.
                If value = False Then
                    SetColumnValue(G_GuiaReceitaDiscriminada.Columns.FK_GuiaReceita, Nothing)
                    'check if we're trying to ADD a NULL value
                    'otherwise we'll leave it as is
                ElseIf value And Not val.HasValue Then
                    SetColumnValue(G_GuiaReceitaDiscriminada.Columns.FK_GuiaReceita, 0)
                End If
            End Set
        End Property

        ''' <summary>
        ''' Fk_ReceitaEstado follows the FK_GuiaReceita pattern: null reads as 0, and
        ''' Fk_ReceitaEstadoHasValue tells the two apart.
        ''' </summary>
        <XmlAttribute("Fk_ReceitaEstado")> _
        Public Property Fk_ReceitaEstado() As Int32
            Get
                Dim val As System.Nullable(Of Int32) = GetColumnValue(Of System.Nullable(Of Int32))(G_GuiaReceitaDiscriminada.Columns.Fk_ReceitaEstado)
                If Not val.HasValue Then
                    Return Nothing
                Else
                    Return val.Value
                End If
            End Get
            Set(ByVal value As Int32)
                SetColumnValue(G_GuiaReceitaDiscriminada.Columns.Fk_ReceitaEstado, value)
            End Set
        End Property

        <XmlIgnore()> _
        Public Property Fk_ReceitaEstadoHasValue() As Boolean
            Get
                If GetColumnValue(Of System.Nullable(Of Integer))(G_GuiaReceitaDiscriminada.Columns.Fk_ReceitaEstado) IsNot Nothing Then
                    Return True
                Else
                    Return False
                End If
            End Get
            Set(ByVal value As Boolean)
                'check if we're trying to remove the value
                Dim val As System.Nullable(Of Int32) = GetColumnValue(Of System.Nullable(Of Int32))(G_GuiaReceitaDiscriminada.Columns.Fk_ReceitaEstado)
                If value = False Then
                    SetColumnValue(G_GuiaReceitaDiscriminada.Columns.Fk_ReceitaEstado, Nothing)
                    'check if we're trying to ADD a NULL value
                    'otherwise we'll leave it as is
                ElseIf value And Not val.HasValue Then
                    SetColumnValue(G_GuiaReceitaDiscriminada.Columns.Fk_ReceitaEstado, 0)
                End If
            End Set
        End Property

        <XmlAttribute("Valor")> _
        Public Property Valor() As Double
            Get
                Dim val As System.Nullable(Of Double) = GetColumnValue(Of System.Nullable(Of Double))(G_GuiaReceitaDiscriminada.Columns.Valor)
                If Not val.HasValue Then
                    ' A null Valor reads as 0.0, the Double default that Return Nothing produces.
                    Return Nothing
                Else
                    Return val.Value
                End If
            End Get
            Set(ByVal value As Double)
                SetColumnValue(G_GuiaReceitaDiscriminada.Columns.Valor, value)
            End Set
        End Property

        <XmlIgnore()> _
        Public Property ValorHasValue() As Boolean
            Get
                If GetColumnValue(Of System.Nullable(Of Double))(G_GuiaReceitaDiscriminada.Columns.Valor) IsNot Nothing Then
                    Return True
                Else
                    Return False
                End If
            End Get
            Set(ByVal value As Boolean)
                'check if we're trying to remove the value
                Dim val As System.Nullable(Of Double) = GetColumnValue(Of System.Nullable(Of Double))(G_GuiaReceitaDiscriminada.Columns.Valor)
                If value = False Then
                    SetColumnValue(G_GuiaReceitaDiscriminada.Columns.Valor, Nothing)
                    'check if we're trying to ADD a NULL value
                    'otherwise we'll leave it as is
                ElseIf value And Not val.HasValue Then
                    ' Example: with Valor null, setting ValorHasValue to True stores 0, after
                    ' which Valor reads 0 and ValorHasValue reads True instead of False.
                    SetColumnValue(G_GuiaReceitaDiscriminada.Columns.Valor, 0)
                End If
            End Set
        End Property

        ''' <summary>
        ''' Saldo follows the Valor pattern: null reads as 0.0, and setting SaldoHasValue to True on
        ''' a null column stores 0.
        ''' </summary>
        <XmlAttribute("Saldo")> _
        Public Property Saldo() As Double
            Get
                Dim val As System.Nullable(Of Double) = GetColumnValue(Of System.Nullable(Of Double))(G_GuiaReceitaDiscriminada.Columns.Saldo)
                If Not val.HasValue Then
                    Return Nothing
                Else
                    Return val.Value
                End If
            End Get
            Set(ByVal value As Double)
                SetColumnValue(G_GuiaReceitaDiscriminada.Columns.Saldo, value)
            End Set
        End Property

        <XmlIgnore()> _
        Public Property SaldoHasValue() As Boolean
            Get
                If GetColumnValue(Of System.Nullable(Of Double))(G_GuiaReceitaDiscriminada.Columns.Saldo) IsNot Nothing Then
                    Return True
                Else
                    Return False
                End If
            End Get
            Set(ByVal value As Boolean)
                'check if we're trying to remove the value
                Dim val As System.Nullable(Of Double) = GetColumnValue(Of System.Nullable(Of Double))(G_GuiaReceitaDiscriminada.Columns.Saldo)
                If value = False Then
                    SetColumnValue(G_GuiaReceitaDiscriminada.Columns.Saldo, Nothing)
                    'check if we're trying to ADD a NULL value
                    'otherwise we'll leave it as is
                ElseIf value And Not val.HasValue Then
                    SetColumnValue(G_GuiaReceitaDiscriminada.Columns.Saldo, 0)
                End If
            End Set
        End Property

        <XmlAttribute("CreatedOn")> _
        Public Property CreatedOn() As DateTime
            Get
                Dim val As System.Nullable(Of DateTime) = GetColumnValue(Of System.Nullable(Of DateTime))(G_GuiaReceitaDiscriminada.Columns.CreatedOn)
                If Not val.HasValue Then
                    ' A null date is reported as 1 January 1900. Writing that value back through
                    ' the setter stores a real date, so a read-then-write round trip turns a null
                    ' column into a non-null 1900 date.
                    Return New DateTime(1900, 1, 1)
                Else
                    Return val.Value
                End If
            End Get
            Set(ByVal value As DateTime)
                SetColumnValue(G_GuiaReceitaDiscriminada.Columns.CreatedOn, value)
            End Set
        End Property

        <XmlIgnore()> _
        Public Property CreatedOnHasValue() As Boolean
            Get
                If GetColumnValue(Of System.Nullable(Of DateTime))(G_GuiaReceitaDiscriminada.Columns.CreatedOn) IsNot Nothing Then
                    Return True
                Else
                    Return False
                End If
            End Get
            Set(ByVal value As Boolean)
                'check if we're trying to remove the value
                Dim val As System.Nullable(Of DateTime) = GetColumnValue(Of System.Nullable(Of DateTime))(G_GuiaReceitaDiscriminada.Columns.CreatedOn)
                If value = False Then
                    SetColumnValue(G_GuiaReceitaDiscriminada.Columns.CreatedOn, Nothing)
                    'check if we're trying to ADD a NULL value
                    'otherwise we'll leave it as is
                ElseIf value And Not val.HasValue Then
                    ' Marking a null date as present stores the same 1900 date that the getter
                    ' already returns for null, so CreatedOn reads the same before and after and
                    ' only CreatedOnHasValue changes.
                    SetColumnValue(G_GuiaReceitaDiscriminada.Columns.CreatedOn, New DateTime(1900, 1, 1))
                End If
            End Set
        End Property

        <XmlAttribute("CreatedBy")> _
        Public Property CreatedBy() As String
            Get
                ' String columns are passed straight through, with no replacement value and no
                ' HasValue companion.
                Return GetColumnValue(Of String)(G_GuiaReceitaDiscriminada.Columns.CreatedBy)
            End Get
            Set(ByVal value As String)
                SetColumnValue(G_GuiaReceitaDiscriminada.Columns.CreatedBy, value)
            End Set
        End Property

        ''' <summary>
        ''' ModifiedOn and DeletedOn repeat the CreatedOn pattern, including 1 January 1900 as the
        ''' value read for null and stored when HasValue is set to True on a null column.
        ''' </summary>
        <XmlAttribute("ModifiedOn")> _
        Public Property ModifiedOn() As DateTime
            Get
                Dim val As System.Nullable(Of DateTime) = GetColumnValue(Of System.Nullable(Of DateTime))(G_GuiaReceitaDiscriminada.Columns.ModifiedOn)
                If Not val.HasValue Then
                    Return New DateTime(1900, 1, 1)
                Else
                    Return val.Value
                End If
            End Get
            Set(ByVal value As DateTime)
                SetColumnValue(G_GuiaReceitaDiscriminada.Columns.ModifiedOn, value)
            End Set
        End Property

        <XmlIgnore()> _
        Public Property ModifiedOnHasValue() As Boolean
            Get
                If GetColumnValue(Of System.Nullable(Of DateTime))(G_GuiaReceitaDiscriminada.Columns.ModifiedOn) IsNot Nothing Then
                    Return True
                Else
                    Return False
                End If
            End Get
            Set(ByVal value As Boolean)
                'check if we're trying to remove the value
                Dim val As System.Nullable(Of DateTime) = GetColumnValue(Of System.Nullable(Of DateTime))(G_GuiaReceitaDiscriminada.Columns.ModifiedOn)
                If value = False Then
                    SetColumnValue(G_GuiaReceitaDiscriminada.Columns.ModifiedOn, Nothing)
                    'check if we're trying to ADD a NULL value
                    'otherwise we'll leave it as is
                ElseIf value And Not val.HasValue Then
                    SetColumnValue(G_GuiaReceitaDiscriminada.Columns.ModifiedOn, New DateTime(1900, 1, 1))
                End If
            End Set
        End Property

        <XmlAttribute("ModifiedBy")> _
        Public Property ModifiedBy() As String
            Get
                Return GetColumnValue(Of String)(G_GuiaReceitaDiscriminada.Columns.ModifiedBy)
            End Get
            Set(ByVal value As String)
                SetColumnValue(G_GuiaReceitaDiscriminada.Columns.ModifiedBy, value)
            End Set
        End Property

        <XmlAttribute("DeletedOn")> _
        Public Property DeletedOn() As DateTime
            Get
                Dim val As System.Nullable(Of DateTime) = GetColumnValue(Of System.Nullable(Of DateTime))(G_GuiaReceitaDiscriminada.Columns.DeletedOn)
                If Not val.HasValue Then
                    Return New DateTime(1900, 1, 1)
                Else
                    Return val.Value
                End If
            End Get
            Set(ByVal value As DateTime)
                SetColumnValue(G_GuiaReceitaDiscriminada.Columns.DeletedOn, value)
            End Set
        End Property

        <XmlIgnore()> _
        Public Property DeletedOnHasValue() As Boolean
            Get
                If GetColumnValue(Of System.Nullable(Of DateTime))(G_GuiaReceitaDiscriminada.Columns.DeletedOn) IsNot Nothing Then
                    Return True
                Else
                    Return False
                End If
            End Get
            Set(ByVal value As Boolean)
                'check if we're trying to remove the value
                Dim val As System.Nullable(Of DateTime) = GetColumnValue(Of System.Nullable(Of DateTime))(G_GuiaReceitaDiscriminada.Columns.DeletedOn)
                If value = False Then
                    SetColumnValue(G_GuiaReceitaDiscriminada.Columns.DeletedOn, Nothing)
                    'check if we're trying to ADD a NULL value
                    'otherwise we'll leave it as is
                ElseIf value And Not val.HasValue Then
                    SetColumnValue(G_GuiaReceitaDiscriminada.Columns.DeletedOn, New DateTime(1900, 1, 1))
                End If
            End Set
        End Property

        <XmlAttribute("DeletedBy")> _
        Public Property DeletedBy() As String
            Get
                Return GetColumnValue(Of String)(G_GuiaReceitaDiscriminada.Columns.DeletedBy)
            End Get
            Set(ByVal value As String)
                SetColumnValue(G_GuiaReceitaDiscriminada.Columns.DeletedBy, value)
            End Set
        End Property

#End Region

        ''' <summary>
        ''' Builds a new record, assigns every non-key column and saves it. Because the setters
        ''' always store non-null values, nullable columns receive 0 or the given date rather than
        ''' null; to leave one null, set the record up directly and use its HasValue property. The
        ''' key is not set here.
        ''' </summary>
        Public Shared Sub Insert(ByVal varFK_GuiaReceita As Integer, ByVal varFk_ReceitaEstado As Integer, ByVal varValor As Double, ByVal varSaldo As Double, ByVal varCreatedOn As DateTime, ByVal varCreatedBy As String, ByVal varModifiedOn As DateTime, ByVal varModifiedBy As String, ByVal varDeletedOn As DateTime, ByVal varDeletedBy As String)
            Dim item As New G_GuiaReceitaDiscriminada()

            item.FK_GuiaReceita = varFK_GuiaReceita

            item.Fk_ReceitaEstado = varFk_ReceitaEstado

            item.Valor = varValor

            item.Saldo = varSaldo

            item.CreatedOn = varCreatedOn

            item.CreatedBy = varCreatedBy

            item.ModifiedOn = varModifiedOn

            item.ModifiedBy = varModifiedBy

            item.DeletedOn = varDeletedOn

            item.DeletedBy = varDeletedBy

            ' Under ASP.NET the user name comes from the current request's user, and otherwise
            ' from the thread's principal; Save receives that name. Outside a web request a
            ' principal must therefore be attached to the thread.
            If System.Web.HttpContext.Current IsNot Nothing Then item.Save(System.Web.HttpContext.Current.User.Identity.Name) Else item.Save(System.Threading.Thread.CurrentPrincipal.Identity.Name)
        End Sub

        ''' <summary>
        ''' Writes a full row without reading it first. A fresh record receives the key and all ten
        ''' other columns from the arguments, so every stored column is replaced, including the
        ''' creation fields, which the caller must pass through unchanged to keep them.
        ''' </summary>
        Public Shared Sub Update(ByVal varPK_GuiaReceitaDiscriminada As Integer, ByVal varFK_GuiaReceita As Integer, ByVal varFk_ReceitaEstado As Integer, ByVal varValor As Double, ByVal varSaldo As Double, ByVal varCreatedOn As DateTime, ByVal varCreatedBy As String, ByVal varModifiedOn As DateTime, ByVal varModifiedBy As String, ByVal varDeletedOn As DateTime, ByVal varDeletedBy As String)
            Dim item As New G_GuiaReceitaDiscriminada()

            item.PK_GuiaReceitaDiscriminada = varPK_GuiaReceitaDiscriminada

            item.FK_GuiaReceita = varFK_GuiaReceita

            item.Fk_ReceitaEstado = varFk_ReceitaEstado

            item.Valor = varValor

            item.Saldo = varSaldo

            item.CreatedOn = varCreatedOn

            item.CreatedBy = varCreatedBy

            item.ModifiedOn = varModifiedOn

            item.ModifiedBy = varModifiedBy

            item.DeletedOn = varDeletedOn

            item.DeletedBy = varDeletedBy

            ' Clearing IsNew after the assignments makes Save issue an update keyed on
            ' PK_GuiaReceitaDiscriminada instead of an insert; without it a new row would be
            ' added.
            item.IsNew = False

            If System.Web.HttpContext.Current IsNot Nothing Then item.Save(System.Web.HttpContext.Current.User.Identity.Name) Else item.Save(System.Threading.Thread.CurrentPrincipal.Identity.Name)
        End Sub

#Region "Typed Columns"
        ''' <summary>
        ''' Each typed column property returns a schema column by position, from 0 to 10, in the
        ''' order GetTableSchema adds them: PK_GuiaReceitaDiscriminada is 0, Valor is 3 and
        ''' DeletedBy is 10.
        ''' </summary>
        Public Shared ReadOnly Property PK_GuiaReceitaDiscriminadaColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(0)
            End Get
        End Property
        Public Shared ReadOnly Property FK_GuiaReceitaColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(1)
            End Get
        End Property
        Public Shared ReadOnly Property Fk_ReceitaEstadoColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(2)
            End Get
        End Property
        Public Shared ReadOnly Property ValorColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(3)
            End Get
        End Property
        Public Shared ReadOnly Property SaldoColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(4)
            End Get
        End Property
        Public Shared ReadOnly Property CreatedOnColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(5)
            End Get
        End Property
        Public Shared ReadOnly Property CreatedByColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(6)
            End Get
        End Property
        Public Shared ReadOnly Property ModifiedOnColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(7)
            End Get
        End Property
        Public Shared ReadOnly Property ModifiedByColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(8)
            End Get
        End Property
        Public Shared ReadOnly Property DeletedOnColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(9)
            End Get
        End Property
        Public Shared ReadOnly Property DeletedByColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(10)
            End Get
        End Property
#End Region

#Region "Columns Struct"
        ''' <summary>
        ''' Holds the column names as shared strings for the property bodies to pass to
        ''' GetColumnValue and SetColumnValue, and each one must equal a ColumnName set in
        ''' GetTableSchema.
        ''' </summary>
        Public Structure Columns
            ''' <summary>
            ''' Visual Basic requires a Structure to declare at least one instance field, which is
            ''' what x provides; the members read in this code are all shared.
            ''' </summary>
            Dim x As Integer
            Public Shared PK_GuiaReceitaDiscriminada As String = "PK_GuiaReceitaDiscriminada"
            Public Shared FK_GuiaReceita As String = "FK_GuiaReceita"
            Public Shared Fk_ReceitaEstado As String = "Fk_ReceitaEstado"
            Public Shared Valor As String = "Valor"
            Public Shared Saldo As String = "Saldo"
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
