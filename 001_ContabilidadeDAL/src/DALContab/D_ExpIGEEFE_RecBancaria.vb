' Maps one database table to a SubSonic active record and a matching list type, so callers can
' load, edit and save its rows as typed objects. Every record constructor calls SetSQLProps first,
' which builds the table schema once and registers it with the SubSonicProviderContabilidade
' provider. Loading, the typed column properties and CreateQuery all read that shared schema.
' Property accessors read and write column values by the names held in the Columns structure. They
' turn null integers into 0 and null dates into 1 January 1900 unless the matching HasValue
' property is checked. The shared Insert and Update methods build a record from plain arguments
' and save it under the current user's name.
Imports System
Imports System.Data
Imports SubSonic
Imports System.Data.SqlClient
Imports System.Collections.Generic
Imports System.Xml.Serialization

Namespace DALContab
''' <summary>
''' List of records that Filter can narrow in memory, using the where clauses the list already
''' holds; Filter itself sends no query to the database.
''' </summary>
<Serializable()> _
Public Class D_ExpIGEEFE_RecBancariaCollection
    Inherits ActiveList(Of D_ExpIGEEFE_RecBancaria, D_ExpIGEEFE_RecBancariaCollection)

    Public Sub New()
    End Sub

    ''' <summary>
    ''' Removes, in place, each item that fails an Equals where clause, and returns the same list so
    ''' the call can be chained. For each item, the property named by the clause's column is read by
    ''' reflection and compared with Object.Equals, so types must match as well as values: a boxed
    ''' Integer 2020 and a boxed Long 2020 are not equal. Example: with the clause Ano Equals 2020,
    ''' an item whose Ano is 2019 is dropped and one whose Ano is 2020 stays.
    ''' </summary>
    Public Function Filter() As D_ExpIGEEFE_RecBancariaCollection
        ' Walks from the last index down, so removing an item never shifts the positions of items
        ' not yet visited.
        For i As Integer = Me.Count - 1 To 0 Step -1
            Dim o As D_ExpIGEEFE_RecBancaria = Me(i)
            ' shouldRemove is reset for each clause, so an item goes as soon as any single clause
            ' fails, and it stays only if it passes every Equals clause.
            For Each w As SubSonic.Where In Me.wheres
                Dim shouldRemove As Boolean = False
                ' The clause's column name has to match a public property name on the record. The
                ' strings in the Columns structure equal the property names, so those strings work
                ' here.
                Dim pi As System.Reflection.PropertyInfo = o.GetType().GetProperty(w.ColumnName)
                If pi.CanRead Then
                    Dim val As Object = pi.GetValue(o, Nothing)
                    ' Only the Equals comparison is checked; a clause with any other comparison
                    ' never removes an item.
                    Select Case w.Comparison
                        Case SubSonic.Comparison.Equals
                            If Not Object.Equals(val, w.ParameterValue) Then
                                shouldRemove = True
                            End If
                    End Select
                End If
                ' Once the first failing clause has removed the item, Exit For skips that item's
                ' remaining clauses, so the same item is not removed a second time.
                If shouldRemove Then
                    Me.Remove(o)
                    Exit For
                End If
            Next
        Next
        Return Me
    End Function

End Class

<Serializable()> _
Partial Public Class D_ExpIGEEFE_RecBancaria
    Inherits ActiveRecord(Of D_ExpIGEEFE_RecBancaria)

#Region " Contructors "

    ''' <summary>
    ''' Creates a new record with the values from SetDefaults and marks it new, so its first Save
    ''' inserts a row. SetSQLProps runs first in every constructor, so the shared schema exists
    ''' before any column value is touched.
    ''' </summary>
    Public Sub New()
        SetSQLProps()
        InitSetDefaults()
        MarkNew()
    End Sub

    ''' <summary>
    ''' Works like the parameterless constructor, but the defaults come from ForceDefaults when
    ''' useDatabaseDefaults is True. When it is False, neither SetDefaults nor ForceDefaults is
    ''' called.
    ''' </summary>
    Public Sub New(useDatabaseDefaults As Boolean)
        SetSQLProps()
        If (useDatabaseDefaults) Then
            ForceDefaults()
        End If
        MarkNew()
    End Sub

    Private Sub InitSetDefaults()
        SetDefaults()
    End Sub
    ''' <summary>
    ''' Loads the row whose primary key equals keyID. Defaults are set before the load, so columns
    ''' filled by the load replace them.
    ''' </summary>
    Public Sub New(keyID As Object)
        SetSQLProps()
        InitSetDefaults()
        LoadByKey(keyID)
    End Sub

    ''' <summary>
    ''' Loads a row by the value of one named column, after the same schema and default setup as the
    ''' key constructor.
    ''' </summary>
    Public Sub New(columnName As String, columnValue As Object)
        SetSQLProps()
        InitSetDefaults()
        LoadByParam(columnName, columnValue)
    End Sub

#End Region

#Region " Schema and Query Accessor  "

    Protected Shared Sub SetSQLProps()
        GetTableSchema()
    End Sub

    ''' <summary>
    ''' Returns the shared table schema and builds it on first access while BaseSchema is still
    ''' Nothing. Because of this, static callers such as CreateQuery and the typed column properties
    ''' work before any record has been constructed.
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
    ''' Builds the schema only once, guarded by IsSchemaInitialized. Columns are added in a fixed
    ''' order, and the typed column properties below read them back by position. Inserting, removing
    ''' or reordering a column here therefore shifts those indexes; for example, DeletedByColumn
    ''' returns Columns(10), the eleventh column added.
    ''' </summary>
    Private Shared Sub GetTableSchema()
        If Not IsSchemaInitialized Then
            'Schema declaration
            Dim schema As TableSchema.Table = New TableSchema.Table("D_ExpIGEEFE_RecBancaria", TableType.Table, DataService.GetInstance("SubSonicProviderContabilidade"))
            schema.Columns = New TableSchema.TableColumnCollection()
            schema.SchemaName = "dbo"
            'columns

            Dim colvarPK_ExpIGEEFE_RecBancaria As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
            colvarPK_ExpIGEEFE_RecBancaria.ColumnName = "PK_ExpIGEEFE_RecBancaria"
            colvarPK_ExpIGEEFE_RecBancaria.DataType = DbType.Int32
            colvarPK_ExpIGEEFE_RecBancaria.MaxLength = 0
            ' The key is generated by the database, which is why Insert never assigns it.
            colvarPK_ExpIGEEFE_RecBancaria.AutoIncrement = True
            colvarPK_ExpIGEEFE_RecBancaria.IsNullable = False
            colvarPK_ExpIGEEFE_RecBancaria.IsPrimaryKey = True
            colvarPK_ExpIGEEFE_RecBancaria.IsForeignKey = False
            colvarPK_ExpIGEEFE_RecBancaria.IsReadOnly = False
            schema.Columns.Add(colvarPK_ExpIGEEFE_RecBancaria)

            Dim colvarFK_Escola As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
            colvarFK_Escola.ColumnName = "FK_Escola"
            colvarFK_Escola.DataType = DbType.Int32
            colvarFK_Escola.MaxLength = 0
            colvarFK_Escola.AutoIncrement = False
            ' Every column except the key is nullable, which is why the integer and date
            ' properties below come with HasValue companions.
            colvarFK_Escola.IsNullable = True
            colvarFK_Escola.IsPrimaryKey = False
            colvarFK_Escola.IsForeignKey = False
            colvarFK_Escola.IsReadOnly = False
            schema.Columns.Add(colvarFK_Escola)

            Dim colvarAno As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
            colvarAno.ColumnName = "Ano"
            colvarAno.DataType = DbType.Int32
            colvarAno.MaxLength = 0
            colvarAno.AutoIncrement = False
            colvarAno.IsNullable = True
            colvarAno.IsPrimaryKey = False
            colvarAno.IsForeignKey = False
            colvarAno.IsReadOnly = False
            schema.Columns.Add(colvarAno)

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

            Dim colvarCodigoEscolaAgrupamento As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
            colvarCodigoEscolaAgrupamento.ColumnName = "CodigoEscolaAgrupamento"
            ' AnsiString with MaxLength 50 describes a non-Unicode string of up to 50 characters.
            colvarCodigoEscolaAgrupamento.DataType = DbType.AnsiString
            colvarCodigoEscolaAgrupamento.MaxLength = 50
            colvarCodigoEscolaAgrupamento.AutoIncrement = False
            colvarCodigoEscolaAgrupamento.IsNullable = True
            colvarCodigoEscolaAgrupamento.IsPrimaryKey = False
            colvarCodigoEscolaAgrupamento.IsForeignKey = False
            colvarCodigoEscolaAgrupamento.IsReadOnly = False
            schema.Columns.Add(colvarCodigoEscolaAgrupamento)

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

            ' After BaseSchema is assigned, the Schema property no longer calls SetSQLProps.
            BaseSchema = schema
            'add this schema to the provider
            'so we can query it later
            DataService.Providers("SubSonicProviderContabilidade").AddSchema("D_ExpIGEEFE_RecBancaria", schema)
        End If
    End Sub

    ''' <summary>
    ''' Starts a query on this table from the shared schema. Calling it builds the schema if no
    ''' record has been created yet.
    ''' </summary>
    Public Shared Function CreateQuery() As Query
        Return New Query(Schema)
    End Function

#End Region

#Region " Props "

    <XmlAttribute("PK_ExpIGEEFE_RecBancaria")> _
    Public Property PK_ExpIGEEFE_RecBancaria() As Integer
        Get
            ' Read as a plain Integer because the key column is declared non-nullable.
            Return GetColumnValue(Of Integer)(Columns.PK_ExpIGEEFE_RecBancaria)
        End Get
        Set
            SetColumnValue(Columns.PK_ExpIGEEFE_RecBancaria, Value)
        End Set
    End Property

    <XmlAttribute("FK_Escola")> _
    Public Property FK_Escola() As Integer
        Get
            ' A null FK_Escola reads as 0, so a stored 0 and a missing value look the same here;
            ' use FK_EscolaHasValue to tell them apart.
            Dim result As System.Nullable(Of Integer) = GetColumnValue(Of System.Nullable(Of Integer))(Columns.FK_Escola)
            Return (If(Result Is Nothing, 0, Result))
        End Get
        Set
            SetColumnValue(Columns.FK_Escola, Value)
        End Set
    End Property

    <XmlIgnore()> _
    Public Property FK_EscolaHasValue() As Boolean
        Get
            If GetColumnValue(Of System.Nullable(Of Integer))(Columns.FK_Escola) Is Nothing Then
                Return False
            Else
                Return True
            End If
        End Get
        Set
            ' Setting False clears the column to null. Setting True writes 0 only when the column
            ' is null and leaves a stored value alone: with FK_Escola at 7, True keeps 7; with
            ' FK_Escola null, True stores 0.
            Dim colValue As System.Nullable(Of Integer) = GetColumnValue(Of System.Nullable(Of Integer))(Columns.FK_Escola)
            If Not Value Then
                SetColumnValue(Columns.FK_Escola, Nothing)
            ElseIf Value And Colvalue Is Nothing Then
                SetColumnValue(Columns.FK_Escola, 0)
            End If
        End Set
    End Property

    <XmlAttribute("Ano")> _
    Public Property Ano() As Integer
        Get
            ' Same rule as FK_Escola: a null year reads as 0.
            Dim result As System.Nullable(Of Integer) = GetColumnValue(Of System.Nullable(Of Integer))(Columns.Ano)
            Return (If(Result Is Nothing, 0, Result))
        End Get
        Set
            SetColumnValue(Columns.Ano, Value)
        End Set
    End Property

    <XmlIgnore()> _
    Public Property AnoHasValue() As Boolean
        Get
            If GetColumnValue(Of System.Nullable(Of Integer))(Columns.Ano) Is Nothing Then
                Return False
            Else
                Return True
            End If
        End Get
        Set
            ' Example: setting AnoHasValue to True on a null Ano stores 0, so AnoHasValue then
            ' reads True while Ano reads 0.
            Dim colValue As System.Nullable(Of Integer) = GetColumnValue(Of System.Nullable(Of Integer))(Columns.Ano)
            If Not Value Then
                SetColumnValue(Columns.Ano, Nothing)
            ElseIf Value And Colvalue Is Nothing Then
                SetColumnValue(Columns.Ano, 0)
            End If
        End Set
    End Property

    <XmlAttribute("Mes")> _
    Public Property Mes() As Integer
        Get
            ' A null month also reads as 0; MesHasValue tells the two cases apart.
            Dim result As System.Nullable(Of Integer) = GetColumnValue(Of System.Nullable(Of Integer))(Columns.Mes)
            Return (If(Result Is Nothing, 0, Result))
        End Get
        Set
            SetColumnValue(Columns.Mes, Value)
        End Set
    End Property

    <XmlIgnore()> _
    Public Property MesHasValue() As Boolean
        Get
            If GetColumnValue(Of System.Nullable(Of Integer))(Columns.Mes) Is Nothing Then
                Return False
            Else
                Return True
            End If
        End Get
        Set
            Dim colValue As System.Nullable(Of Integer) = GetColumnValue(Of System.Nullable(Of Integer))(Columns.Mes)
            If Not Value Then
                SetColumnValue(Columns.Mes, Nothing)
            ElseIf Value And Colvalue Is Nothing Then
                SetColumnValue(Columns.Mes, 0)
            End If
        End Set
    End Property

    <XmlAttribute("CodigoEscolaAgrupamento")> _
    Public Property CodigoEscolaAgrupamento() As String
        Get
            ' Returns Nothing when the column is null. String columns have no HasValue companion,
            ' so a test for Nothing takes its place.
            Return GetColumnValue(Of String)(Columns.CodigoEscolaAgrupamento)
        End Get
        Set
            SetColumnValue(Columns.CodigoEscolaAgrupamento, Value)
        End Set
    End Property

    <XmlAttribute("CreatedOn")> _
    Public Property CreatedOn() As Date
        Get
            Dim result As System.Nullable(Of Date) = GetColumnValue(Of System.Nullable(Of Date))(Columns.CreatedOn)
            ' A null CreatedOn reads as 1 January 1900. CreatedOnHasValue set to True writes that
            ' same date into a null column, so reading 1900-01-01 can mean either case.
            Return (If(Result Is Nothing, New System.DateTime(1900, 1, 1), Result))
        End Get
        Set
            SetColumnValue(Columns.CreatedOn, Value)
        End Set
    End Property

    <XmlIgnore()> _
    Public Property CreatedOnHasValue() As Boolean
        Get
            If GetColumnValue(Of System.Nullable(Of Date))(Columns.CreatedOn) Is Nothing Then
                Return False
            Else
                Return True
            End If
        End Get
        Set
            ' As with the integer flags, True fills only a null column, here with 1 January 1900,
            ' and keeps any stored date.
            Dim colValue As System.Nullable(Of Date) = GetColumnValue(Of System.Nullable(Of Date))(Columns.CreatedOn)
            If Not Value Then
                SetColumnValue(Columns.CreatedOn, Nothing)
            ElseIf Value And Colvalue Is Nothing Then
                SetColumnValue(Columns.CreatedOn, New System.DateTime(1900, 1, 1))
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
    Public Property ModifiedOn() As Date
        Get
            Dim result As System.Nullable(Of Date) = GetColumnValue(Of System.Nullable(Of Date))(Columns.ModifiedOn)
            ' Same 1 January 1900 fallback as CreatedOn.
            Return (If(Result Is Nothing, New System.DateTime(1900, 1, 1), Result))
        End Get
        Set
            SetColumnValue(Columns.ModifiedOn, Value)
        End Set
    End Property

    <XmlIgnore()> _
    Public Property ModifiedOnHasValue() As Boolean
        Get
            If GetColumnValue(Of System.Nullable(Of Date))(Columns.ModifiedOn) Is Nothing Then
                Return False
            Else
                Return True
            End If
        End Get
        Set
            Dim colValue As System.Nullable(Of Date) = GetColumnValue(Of System.Nullable(Of Date))(Columns.ModifiedOn)
            If Not Value Then
                SetColumnValue(Columns.ModifiedOn, Nothing)
            ElseIf Value And Colvalue Is Nothing Then
                SetColumnValue(Columns.ModifiedOn, New System.DateTime(1900, 1, 1))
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

    <XmlAttribute("DeletedOn")> _
    Public Property DeletedOn() As Date
        Get
            ' Same 1 January 1900 fallback as CreatedOn.
            Dim result As System.Nullable(Of Date) = GetColumnValue(Of System.Nullable(Of Date))(Columns.DeletedOn)
            Return (If(Result Is Nothing, New System.DateTime(1900, 1, 1), Result))
        End Get
        Set
            SetColumnValue(Columns.DeletedOn, Value)
        End Set
    End Property

    <XmlIgnore()> _
    Public Property DeletedOnHasValue() As Boolean
        Get
            If GetColumnValue(Of System.Nullable(Of Date))(Columns.DeletedOn) Is Nothing Then
                Return False
            Else
                Return True
            End If
        End Get
        Set
            Dim colValue As System.Nullable(Of Date) = GetColumnValue(Of System.Nullable(Of Date))(Columns.DeletedOn)
            If Not Value Then
                SetColumnValue(Columns.DeletedOn, Nothing)
            ElseIf Value And Colvalue Is Nothing Then
                SetColumnValue(Columns.DeletedOn, New System.DateTime(1900, 1, 1))
            End If
        End Set
    End Property

    <XmlAttribute("DeletedBy")> _
    Public Property DeletedBy() As String
        Get
            Return GetColumnValue(Of String)(Columns.DeletedBy)
        End Get
        Set
            SetColumnValue(Columns.DeletedBy, Value)
        End Set
    End Property

#End Region

#Region " ObjectDataSource support "


    ''' <summary>
    ''' Creates and saves a new row from plain arguments, in the shape an ObjectDataSource insert
    ''' method takes. The integer and date arguments are not nullable, so each of those columns
    ''' receives the value passed: passing 0 for varAno stores 0, not null. The key is left for the
    ''' database to generate.
    ''' </summary>
    Public Shared Sub Insert(varFK_Escola As Integer, varAno As Integer, varMes As Integer, varCodigoEscolaAgrupamento As String, varCreatedOn As Date, varCreatedBy As String, varModifiedOn As Date, varModifiedBy As String, varDeletedOn As Date, varDeletedBy As String)
        Dim item As New D_ExpIGEEFE_RecBancaria()

        item.FK_Escola = varFK_Escola

        item.Ano = varAno

        item.Mes = varMes

        item.CodigoEscolaAgrupamento = varCodigoEscolaAgrupamento

        item.CreatedOn = varCreatedOn

        item.CreatedBy = varCreatedBy

        item.ModifiedOn = varModifiedOn

        item.ModifiedBy = varModifiedBy

        item.DeletedOn = varDeletedOn

        item.DeletedBy = varDeletedBy

        ' Inside a web request, Save gets the request user's name; otherwise it gets the name from
        ' the thread's principal, so the method can run both inside and outside a web request.
        If System.Web.HttpContext.Current IsNot Nothing Then
            item.Save(System.Web.HttpContext.Current.User.Identity.Name)
        Else
            item.Save(System.Threading.Thread.CurrentPrincipal.Identity.Name)
        End If
    End Sub

    ''' <summary>
    ''' Writes over an existing row identified by varPK_ExpIGEEFE_RecBancaria without loading it
    ''' first. Every column, including the Created and Deleted ones, takes the argument values, so
    ''' callers must pass the current values of any columns they do not mean to change.
    ''' </summary>
    Public Shared Sub Update(varPK_ExpIGEEFE_RecBancaria As Integer, varFK_Escola As Integer, varAno As Integer, varMes As Integer, varCodigoEscolaAgrupamento As String, varCreatedOn As Date, varCreatedBy As String, varModifiedOn As Date, varModifiedBy As String, varDeletedOn As Date, varDeletedBy As String)
        Dim item As New D_ExpIGEEFE_RecBancaria()

        item.PK_ExpIGEEFE_RecBancaria = varPK_ExpIGEEFE_RecBancaria

        item.FK_Escola = varFK_Escola

        item.Ano = varAno

        item.Mes = varMes

        item.CodigoEscolaAgrupamento = varCodigoEscolaAgrupamento

        item.CreatedOn = varCreatedOn

        item.CreatedBy = varCreatedBy

        item.ModifiedOn = varModifiedOn

        item.ModifiedBy = varModifiedBy

        item.DeletedOn = varDeletedOn

        item.DeletedBy = varDeletedBy

        ' With IsNew cleared, Save updates the row that has the given key instead of inserting a
        ' new one.
        item.IsNew = False

        ' The same choice of user name as in Insert.
        If System.Web.HttpContext.Current IsNot Nothing Then
            item.Save(System.Web.HttpContext.Current.User.Identity.Name)
        Else
            item.Save(System.Threading.Thread.CurrentPrincipal.Identity.Name)
        End If
    End Sub

#End Region

#Region " Typed Columns "

    Public Shared ReadOnly Property PK_ExpIGEEFE_RecBancariaColumn() As TableSchema.TableColumn
        Get
            ' Positions 0 to 10 follow the order in which GetTableSchema adds the columns.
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


    Public Shared ReadOnly Property MesColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(3)
        End Get
    End Property


    Public Shared ReadOnly Property CodigoEscolaAgrupamentoColumn() As TableSchema.TableColumn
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
    ''' Shared column-name strings that the property accessors pass to GetColumnValue and
    ''' SetColumnValue. Each string also equals its property's name, which Filter relies on when it
    ''' looks properties up by column name.
    ''' </summary>
    Public Structure Columns

        Dim x As Integer

        Public Shared PK_ExpIGEEFE_RecBancaria As String = "PK_ExpIGEEFE_RecBancaria"
        Public Shared FK_Escola As String = "FK_Escola"
        Public Shared Ano As String = "Ano"
        Public Shared Mes As String = "Mes"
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
