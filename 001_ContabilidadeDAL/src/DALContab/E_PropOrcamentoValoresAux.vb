' Maps one row of the E_PropOrcamentoValoresAux table to an ActiveRecord object and a matching
' list type, for the provider named SubSonicProviderContabilidade. Every constructor first makes
' sure the shared column schema is built and registered with that provider. The typed properties
' then read and write row values through the base class, keyed by the names in Columns. The
' positional Column accessors depend on the order in which the schema adds its columns. Nullable
' columns pair a plain property, which substitutes a fixed value for NULL, with a HasValue flag.
' The shared Insert and Update helpers fill a fresh instance from arguments and save it under the
' current web or thread user's name.
#Region "Imports"
Imports System
Imports System.Data
Imports System.Data.Common
Imports System.Collections.Generic
Imports System.Xml.Serialization
Imports SubSonic
Imports SubSonic.Utilities
#End Region

Namespace DALContab
    '''<summary>
    ''' A class which represents the E_PropOrcamentoValoresAux table in the SubSonicProviderContabilidade Database.
    '''</summary>
    <Serializable()> _
    Public Class E_PropOrcamentoValoresAuxCollection
        Inherits ActiveList(Of E_PropOrcamentoValoresAux, E_PropOrcamentoValoresAuxCollection)
        Public Sub New()
        End Sub
        ''' <summary>
        ''' Applies the where conditions held in the inherited wheres collection to the items
        ''' already in memory. It removes each item that fails one of them and returns this same
        ''' list, not a copy, and it sends no query to the database.
        ''' </summary>
        Public Overloads Function Filter() As E_PropOrcamentoValoresAuxCollection
            ' Walks from the last index down, so removing item i only shifts items already
            ' visited; an upward loop would skip the element that slides into a removed slot. An
            ' empty list runs no passes and comes back unchanged.
            For i As Integer = Me.Count - 1 To 0 Step -1
                Dim item As E_PropOrcamentoValoresAux = Me(i)
                For Each w As Where In wheres
                    Dim compare As Boolean = False
                    ' Each ColumnName must equal a public property name of the record, such as
                    ' Alinea. For any other name GetProperty gives Nothing, and the CanRead call
                    ' on it would then raise.
                    Dim pi As System.Reflection.PropertyInfo = item.GetType().GetProperty(w.ColumnName)
                    If pi.CanRead Then
                        Dim val As Object = pi.GetValue(item, Nothing)
                        ' Only Equals conditions are tested. Any other comparison leaves compare
                        ' False, so such a condition never removes an item.
                        Select Case w.Comparison
                            Case SubSonic.Comparison.Equals
                                ' Object.Equals compares boxed values by both type and value, so
                                ' the parameter must have the property's own type. Integer 5
                                ' matches NumMeses 5, but a Long 5 or the string "5" does not, and
                                ' that item is removed. Example: with wheres holding Alinea = "A",
                                ' an item whose Alinea is "B" is removed and one with "A" stays.
                                If Not Object.Equals(val, w.ParameterValue) Then
                                    compare = True
                                End If
                        End Select
                    End If
                    If compare Then
                        Me.Remove(item)
                        ' One failing condition is enough, so the remaining conditions for this
                        ' item are skipped. An item survives only if every Equals condition holds.
                        Exit For
                    End If
                Next
            Next
            Return Me
        End Function
    End Class
    '''<summary>
    ''' This is an ActiveRecord class which wraps the E_PropOrcamentoValoresAux table.
    '''</summary>
    <Serializable()> _
    Public Class E_PropOrcamentoValoresAux
        Inherits ActiveRecord(Of E_PropOrcamentoValoresAux)
        #Region ".ctors and Default Settings"
        ''' <summary>
        ''' Builds a blank row. The schema comes first because the defaults work on the table's
        ''' columns, then the column defaults are applied, and MarkNew last makes Save insert the
        ''' row.
        ''' </summary>
        Public Sub New()
            Me.SetSQLProps()
            InitSetDefaults()
            MarkNew()
        End Sub

        ''' <summary>
        ''' Unlike the parameterless constructor, this one never calls SetDefaults. When
        ''' useDatabaseDefaults is True, ForceDefaults applies instead; when it is False, the
        ''' columns get neither.
        ''' </summary>
        Public Sub New(ByVal useDatabaseDefaults As Boolean)
            Me.SetSQLProps()
            If useDatabaseDefaults Then
                ForceDefaults()
            End If
            ' MarkNew runs after either branch, so Save inserts this row.
            MarkNew()
        End Sub

        ''' <summary>
        ''' Shared by the parameterless and loading constructors, so each applies SetDefaults before
        ''' it loads or marks the record new.
        ''' </summary>
        Private Sub InitSetDefaults()
            SetDefaults()
        End Sub

        ''' <summary>
        ''' Applies defaults and then loads the row whose primary key equals keyID, so loaded values
        ''' overwrite the defaults. Unlike the blank-row constructors, it does not call MarkNew.
        ''' </summary>
        Public Sub New(ByVal keyID As Object)
            Me.SetSQLProps()
            InitSetDefaults()
            LoadByKey(keyID)
        End Sub

        ''' <summary>
        ''' Loads by a single column match, such as Columns.CodInstal and a value, instead of by the
        ''' key. columnName should be one of the Columns names.
        ''' </summary>
        Public Sub New(ByVal columnName As String, ByVal columnValue As Object)
            Me.SetSQLProps()
            InitSetDefaults()
            LoadByParam(columnName, columnValue)
        End Sub

        ''' <summary>
        ''' Shared, so the schema is built per type rather than per instance. Every constructor
        ''' calls it before touching column values.
        ''' </summary>
        Protected Shared Sub SetSQLProps()
            GetTableSchema()
        End Sub
        #End Region

        #Region "Schema and Query Accessor"
        ''' <summary>
        ''' Lazy accessor: the first read builds and registers the schema if no constructor has run
        ''' yet. Static users such as CreateQuery and the Column accessors therefore work without an
        ''' instance.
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
            ' The IsSchemaInitialized guard makes repeat calls cheap and keeps one shared schema
            ' object. Without it, each new instance would rebuild the columns and register them
            ' with the provider again.
            If Not IsSchemaInitialized Then
                'Schema declaration
                Dim schema As TableSchema.Table = New TableSchema.Table("E_PropOrcamentoValoresAux", TableType.Table, DataService.GetInstance("SubSonicProviderContabilidade"))
                ' Columns are added in a fixed order that sets their indexes from 0 to 12. The
                ' Column accessors below read by those indexes, so inserting or reordering a
                ' column here shifts what each accessor returns.
                schema.Columns = New TableSchema.TableColumnCollection()
                schema.SchemaName = "dbo"
                'columns
                Dim colvarPK_PropOrcamentoValoresAux As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
                colvarPK_PropOrcamentoValoresAux.ColumnName = "PK_PropOrcamentoValoresAux"
                colvarPK_PropOrcamentoValoresAux.DataType = DbType.Int32
                colvarPK_PropOrcamentoValoresAux.MaxLength = 0
                ' AutoIncrement marks the key as generated by the database. That is why Insert
                ' never sets it and Update must supply it.
                colvarPK_PropOrcamentoValoresAux.AutoIncrement = True
                colvarPK_PropOrcamentoValoresAux.IsNullable = False
                colvarPK_PropOrcamentoValoresAux.IsPrimaryKey = True
                colvarPK_PropOrcamentoValoresAux.IsForeignKey = False
                colvarPK_PropOrcamentoValoresAux.IsReadOnly = False
                schema.Columns.Add(colvarPK_PropOrcamentoValoresAux)

                Dim colvarInstalacao As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
                colvarInstalacao.ColumnName = "Instalacao"
                colvarInstalacao.DataType = DbType.AnsiString
                ' AnsiString columns take a MaxLength of 255 here and 250 for the user-name audit
                ' columns, while numeric and date columns use 0.
                colvarInstalacao.MaxLength = 255
                colvarInstalacao.AutoIncrement = False
                colvarInstalacao.IsNullable = True
                colvarInstalacao.IsPrimaryKey = False
                colvarInstalacao.IsForeignKey = False
                colvarInstalacao.IsReadOnly = False
                schema.Columns.Add(colvarInstalacao)

                Dim colvarAlinea As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
                colvarAlinea.ColumnName = "Alinea"
                colvarAlinea.DataType = DbType.AnsiString
                colvarAlinea.MaxLength = 255
                colvarAlinea.AutoIncrement = False
                colvarAlinea.IsNullable = True
                colvarAlinea.IsPrimaryKey = False
                colvarAlinea.IsForeignKey = False
                colvarAlinea.IsReadOnly = False
                schema.Columns.Add(colvarAlinea)

                Dim colvarValor As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
                colvarValor.ColumnName = "Valor"
                colvarValor.DataType = DbType.Double
                colvarValor.MaxLength = 0
                colvarValor.AutoIncrement = False
                colvarValor.IsNullable = True
                colvarValor.IsPrimaryKey = False
                colvarValor.IsForeignKey = False
                colvarValor.IsReadOnly = False
                schema.Columns.Add(colvarValor)

                Dim colvarNumMeses As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
                colvarNumMeses.ColumnName = "NumMeses"
                colvarNumMeses.DataType = DbType.Int32
                colvarNumMeses.MaxLength = 0
                colvarNumMeses.AutoIncrement = False
                colvarNumMeses.IsNullable = True
                colvarNumMeses.IsPrimaryKey = False
                colvarNumMeses.IsForeignKey = False
                colvarNumMeses.IsReadOnly = False
                schema.Columns.Add(colvarNumMeses)

                Dim colvarCodInstal As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
                colvarCodInstal.ColumnName = "CodInstal"
                colvarCodInstal.DataType = DbType.AnsiString
                colvarCodInstal.MaxLength = 255
                colvarCodInstal.AutoIncrement = False
                colvarCodInstal.IsNullable = True
                colvarCodInstal.IsPrimaryKey = False
                colvarCodInstal.IsForeignKey = False
                colvarCodInstal.IsReadOnly = False
                schema.Columns.Add(colvarCodInstal)

                Dim colvarFK_PropOrcamentoAux As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
                colvarFK_PropOrcamentoAux.ColumnName = "FK_PropOrcamentoAux"
                colvarFK_PropOrcamentoAux.DataType = DbType.Int32
                colvarFK_PropOrcamentoAux.MaxLength = 0
                colvarFK_PropOrcamentoAux.AutoIncrement = False
                colvarFK_PropOrcamentoAux.IsNullable = True
                colvarFK_PropOrcamentoAux.IsPrimaryKey = False
                colvarFK_PropOrcamentoAux.IsForeignKey = False
                colvarFK_PropOrcamentoAux.IsReadOnly = False
                schema.Columns.Add(colvarFK_PropOrcamentoAux)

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

                ' BaseSchema is set before the provider registration, so from here on Schema
                ' returns this same object.
                BaseSchema = schema
                'add this schema to the provider
                'so we can query it later
                DataService.Providers("SubSonicProviderContabilidade").AddSchema("E_PropOrcamentoValoresAux", schema)
            End If
        End Sub
        ''' <summary>
        ''' Returns a Query bound to the shared schema. Reading Schema builds the schema if needed,
        ''' so this works before any record is created.
        ''' </summary>
        Public Shared Function CreateQuery() As Query
            Return New Query(Schema)
        End Function
        #End Region

        #Region "Props"
        ''' <summary>
        ''' Property names equal the column names in Columns, which Filter relies on when it looks
        ''' properties up by ColumnName. The key has no nullable handling because its column is not
        ''' nullable.
        ''' </summary>
        <XmlAttribute("PK_PropOrcamentoValoresAux")> _
        Public Property PK_PropOrcamentoValoresAux() As Integer
            Get
                Return GetColumnValue(Of Integer)(Columns.PK_PropOrcamentoValoresAux)
            End Get
            Set(ByVal value As Integer)
                SetColumnValue(Columns.PK_PropOrcamentoValoresAux, value)
            End Set
        End Property

        ''' <summary>
        ''' Strings pass a NULL column through as Nothing, so they need no HasValue companion.
        ''' </summary>
        <XmlAttribute("Instalacao")> _
        Public Property Instalacao() As String
            Get
                Return GetColumnValue(Of String)(Columns.Instalacao)
            End Get
            Set(ByVal value As String)
                SetColumnValue(Columns.Instalacao, value)
            End Set
        End Property

        <XmlAttribute("Alinea")> _
        Public Property Alinea() As String
            Get
                Return GetColumnValue(Of String)(Columns.Alinea)
            End Get
            Set(ByVal value As String)
                SetColumnValue(Columns.Alinea, value)
            End Set
        End Property

        <XmlAttribute("Valor")> _
        Public Property Valor() As Double
            Get
                ' If() turns a NULL column into 0, so a stored zero and a NULL both read as 0
                ' here. ValorHasValue tells the two apart.
                Return If(GetColumnValue(Of Nullable(Of Double))(Columns.Valor), CType(0, Double))
            End Get
            Set(ByVal value As Double)
                ' Any assignment, including 0, makes the column non-null.
                SetColumnValue(Columns.Valor, value)
            End Set
        End Property

        ''' <summary>
        ''' XmlIgnore keeps the flag out of serialized output, so XML carries only the substituted
        ''' value; a NULL Valor serializes as 0.
        ''' </summary>
        <XmlIgnore()> _
        Public Property ValorHasValue() As Boolean
            Get
                ' Reads the raw column as a nullable. This is the only way the typed API exposes a
                ' NULL Valor.
                Return GetColumnValue(Of Nullable(Of Double))(Columns.Valor) IsNot Nothing
            End Get
            Set(ByVal value As Boolean)
                Dim o as nullable(of double) = GetColumnValue(Of Nullable(Of Double))(Columns.Valor)
                ' False clears the column to NULL. True writes 0 only when the column is currently
                ' NULL and leaves an existing value alone. With Valor NULL, setting True gives 0;
                ' with Valor 12.5, it stays 12.5.
                If Not value Then
                    SetColumnValue(Columns.Valor, Nothing)
                ElseIf value And Not o.HasValue Then
                    SetColumnValue(Columns.Valor, 0)
                End If
            End Set
        End Property

        <XmlAttribute("NumMeses")> _
        Public Property NumMeses() As Integer
            Get
                ' A NULL reads as 0, the same as Valor; NumMesesHasValue is the exact test for
                ' NULL.
                Return If(GetColumnValue(Of Nullable(Of Integer))(Columns.NumMeses), CType(0, Integer))
            End Get
            Set(ByVal value As Integer)
                SetColumnValue(Columns.NumMeses, value)
            End Set
        End Property

        <XmlIgnore()> _
        Public Property NumMesesHasValue() As Boolean
            Get
                Return GetColumnValue(Of Nullable(Of Integer))(Columns.NumMeses) IsNot Nothing
            End Get
            Set(ByVal value As Boolean)
                Dim o as nullable(of Integer) = GetColumnValue(Of Nullable(Of Integer))(Columns.NumMeses)
                If Not value Then
                    SetColumnValue(Columns.NumMeses, Nothing)
                ElseIf value And Not o.HasValue Then
                    ' Writes a zero only when the column was NULL; setting True on a column that
                    ' already has a value changes nothing.
                    SetColumnValue(Columns.NumMeses, DirectCast(0, Integer))
                End If
            End Set
        End Property

        <XmlAttribute("CodInstal")> _
        Public Property CodInstal() As String
            Get
                Return GetColumnValue(Of String)(Columns.CodInstal)
            End Get
            Set(ByVal value As String)
                SetColumnValue(Columns.CodInstal, value)
            End Set
        End Property

        <XmlAttribute("FK_PropOrcamentoAux")> _
        Public Property FK_PropOrcamentoAux() As Integer
            Get
                ' A NULL reads as 0, so callers must check FK_PropOrcamentoAuxHasValue before
                ' treating a 0 as a stored value.
                Return If(GetColumnValue(Of Nullable(Of Integer))(Columns.FK_PropOrcamentoAux), CType(0, Integer))
            End Get
            Set(ByVal value As Integer)
                SetColumnValue(Columns.FK_PropOrcamentoAux, value)
            End Set
        End Property

        <XmlIgnore()> _
        Public Property FK_PropOrcamentoAuxHasValue() As Boolean
            Get
                Return GetColumnValue(Of Nullable(Of Integer))(Columns.FK_PropOrcamentoAux) IsNot Nothing
            End Get
            Set(ByVal value As Boolean)
                Dim o as nullable(of Integer) = GetColumnValue(Of Nullable(Of Integer))(Columns.FK_PropOrcamentoAux)
                If Not value Then
                    SetColumnValue(Columns.FK_PropOrcamentoAux, Nothing)
                ElseIf value And Not o.HasValue Then
                    SetColumnValue(Columns.FK_PropOrcamentoAux, DirectCast(0, Integer))
                End If
            End Set
        End Property

        <XmlAttribute("CreatedOn")> _
        Public Property CreatedOn() As DateTime
            Get
                ' A NULL date reads as the fixed DateTime built here, not DateTime.MinValue. Code
                ' comparing dates must allow that this value may stand for NULL; CreatedOnHasValue
                ' is the exact test.
                Return If(GetColumnValue(of Nullable(Of DateTime))(Columns.CreatedOn), New DateTime(1900, 1, 1))
            End Get
            Set(ByVal value As DateTime)
                SetColumnValue(Columns.CreatedOn, value)
            End Set
        End Property

        <XmlIgnore()> _
        Public Property CreatedOnHasValue() As Boolean
            Get
                Return GetColumnValue(Of Nullable(Of DateTime))(Columns.CreatedOn) IsNot Nothing
            End Get
            Set(ByVal value As Boolean)
                Dim o as nullable(of DateTime) = GetColumnValue(Of Nullable(Of DateTime))(Columns.CreatedOn)
                if not value then
                    SetColumnValue(Columns.CreatedOn, Nothing)
                ElseIf value And not o.HasValue Then
                    ' Turning the flag on for a NULL date stores the same fixed value the getter
                    ' substitutes. The getter's result is therefore unchanged while the column
                    ' stops being NULL.
                    setcolumnvalue(Columns.CreatedOn, New DateTime(1900, 1, 1))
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
                ' NULL is replaced by the same fixed DateTime as in CreatedOn; ModifiedOnHasValue
                ' tells the two apart.
                Return If(GetColumnValue(of Nullable(Of DateTime))(Columns.ModifiedOn), New DateTime(1900, 1, 1))
            End Get
            Set(ByVal value As DateTime)
                SetColumnValue(Columns.ModifiedOn, value)
            End Set
        End Property

        <XmlIgnore()> _
        Public Property ModifiedOnHasValue() As Boolean
            Get
                Return GetColumnValue(Of Nullable(Of DateTime))(Columns.ModifiedOn) IsNot Nothing
            End Get
            Set(ByVal value As Boolean)
                Dim o as nullable(of DateTime) = GetColumnValue(Of Nullable(Of DateTime))(Columns.ModifiedOn)
                if not value then
                    SetColumnValue(Columns.ModifiedOn, Nothing)
                ElseIf value And not o.HasValue Then
                    ' Applies the CreatedOn rule: the fixed value is written only if the column is
                    ' NULL.
                    setcolumnvalue(Columns.ModifiedOn, New DateTime(1900, 1, 1))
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
                ' NULL is replaced by the same fixed DateTime; only DeletedOnHasValue shows
                ' whether a deletion date was actually stored.
                Return If(GetColumnValue(of Nullable(Of DateTime))(Columns.DeletedOn), New DateTime(1900, 1, 1))
            End Get
            Set(ByVal value As DateTime)
                SetColumnValue(Columns.DeletedOn, value)
            End Set
        End Property

        <XmlIgnore()> _
        Public Property DeletedOnHasValue() As Boolean
            Get
                Return GetColumnValue(Of Nullable(Of DateTime))(Columns.DeletedOn) IsNot Nothing
            End Get
            Set(ByVal value As Boolean)
                Dim o as nullable(of DateTime) = GetColumnValue(Of Nullable(Of DateTime))(Columns.DeletedOn)
                if not value then
                    SetColumnValue(Columns.DeletedOn, Nothing)
                ElseIf value And not o.HasValue Then
                    ' Writes the fixed date only when the column is NULL; an existing deletion
                    ' date is kept.
                    setcolumnvalue(Columns.DeletedOn, New DateTime(1900, 1, 1))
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

        #Region "Helper Methods"
        ''' <summary>
        ''' Shared shortcut that inserts one row from its arguments. The key is not assigned and is
        ''' left to the auto-increment column. Every value-typed argument is stored as given, so
        ''' this helper cannot write NULL into Valor, NumMeses, FK_PropOrcamentoAux or the date
        ''' columns; an instance with the HasValue flags can.
        ''' </summary>
        Public Shared Sub Insert(ByVal varInstalacao As String, varAlinea As String, varValor As Double, varNumMeses As Integer, varCodInstal As String, varFK_PropOrcamentoAux As Integer, varCreatedOn As DateTime, varCreatedBy As String, varModifiedOn As DateTime, varModifiedBy As String, varDeletedOn As DateTime, varDeletedBy As String)
            ' New() applies defaults and marks the record new, so the Save below inserts.
            Dim item As New E_PropOrcamentoValoresAux()

            item.Instalacao = varInstalacao
            item.Alinea = varAlinea
            item.Valor = varValor
            item.NumMeses = varNumMeses
            item.CodInstal = varCodInstal
            item.FK_PropOrcamentoAux = varFK_PropOrcamentoAux
            item.CreatedOn = varCreatedOn
            item.CreatedBy = varCreatedBy
            item.ModifiedOn = varModifiedOn
            item.ModifiedBy = varModifiedBy
            item.DeletedOn = varDeletedOn
            item.DeletedBy = varDeletedBy

            ' Save receives a user name. Inside an ASP.NET request it is the request user's
            ' identity name; otherwise it is the current thread principal's. Outside a web request
            ' the thread principal must be set, since its Identity is read directly.
            If System.Web.HttpContext.Current IsNot Nothing Then
                item.Save(System.Web.HttpContext.Current.User.Identity.Name)
            Else
                item.Save(System.Threading.Thread.CurrentPrincipal.Identity.Name)
            End If
        End Sub

        ''' <summary>
        ''' Overwrites every column of the row with this key using the arguments. Nothing is loaded
        ''' first, so columns that should not change must be passed their current values, and
        ''' nullable columns cannot be set to NULL here.
        ''' </summary>
        Public Shared Sub Update(ByVal varPK_PropOrcamentoValoresAux As Integer, ByVal varInstalacao As String, varAlinea As String, varValor As Double, varNumMeses As Integer, varCodInstal As String, varFK_PropOrcamentoAux As Integer, varCreatedOn As DateTime, varCreatedBy As String, varModifiedOn As DateTime, varModifiedBy As String, varDeletedOn As DateTime, varDeletedBy As String)
            Dim item As New E_PropOrcamentoValoresAux
            item.PK_PropOrcamentoValoresAux = varPK_PropOrcamentoValoresAux
            item.Instalacao = varInstalacao
            item.Alinea = varAlinea
            item.Valor = varValor
            item.NumMeses = varNumMeses
            item.CodInstal = varCodInstal
            item.FK_PropOrcamentoAux = varFK_PropOrcamentoAux
            item.CreatedOn = varCreatedOn
            item.CreatedBy = varCreatedBy
            item.ModifiedOn = varModifiedOn
            item.ModifiedBy = varModifiedBy
            item.DeletedOn = varDeletedOn
            item.DeletedBy = varDeletedBy

            ' The instance came from New(), which marked it new. Clearing IsNew makes Save update
            ' the row with this primary key instead of inserting a second row.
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
        ''' Positional lookups into the shared schema. Each index must match the order of the Add
        ''' calls in GetTableSchema, where 0 is the key and 12 is DeletedBy.
        ''' </summary>
        Public Shared ReadOnly Property PK_PropOrcamentoValoresAuxColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(0)
            End Get
        End Property

        Public Shared ReadOnly Property InstalacaoColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(1)
            End Get
        End Property

        Public Shared ReadOnly Property AlineaColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(2)
            End Get
        End Property

        Public Shared ReadOnly Property ValorColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(3)
            End Get
        End Property

        Public Shared ReadOnly Property NumMesesColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(4)
            End Get
        End Property

        Public Shared ReadOnly Property CodInstalColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(5)
            End Get
        End Property

        Public Shared ReadOnly Property FK_PropOrcamentoAuxColumn() As TableSchema.TableColumn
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
                Return Schema.Columns(12)
            End Get
        End Property

        ''' <summary>
        ''' Column-name keys used by the properties with GetColumnValue and SetColumnValue. Each
        ''' string must equal a ColumnName set in GetTableSchema.
        ''' </summary>
        Public Structure Columns
            ''' <summary>
            ''' Visual Basic requires a Structure to declare at least one instance member, and every
            ''' name below is Shared.
            ''' </summary>
            Dim x As Integer
            Public Shared PK_PropOrcamentoValoresAux As String = "PK_PropOrcamentoValoresAux"
            Public Shared Instalacao As String = "Instalacao"
            Public Shared Alinea As String = "Alinea"
            Public Shared Valor As String = "Valor"
            Public Shared NumMeses As String = "NumMeses"
            Public Shared CodInstal As String = "CodInstal"
            Public Shared FK_PropOrcamentoAux As String = "FK_PropOrcamentoAux"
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
