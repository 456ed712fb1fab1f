' Maps one table in the "dbo" schema to an active-record class (M_CabimentosRelNecessidades) and a
' list class (M_CabimentosRelNecessidadesCollection), both built on SubSonic. The table schema is
' built lazily, only once, and registered with the "SubSonicProviderContabilidade" provider; every
' constructor and the Schema property go through SetSQLProps first, so column metadata exists
' before any value is read or written. Each property reads or writes its column by name, using the
' strings in the Columns structure. Each nullable column has a plain accessor that returns a
' fallback value when the column is null, plus a HasValue companion that tells a real null apart
' from that fallback. The shared Insert and Update methods fill a new instance from their
' arguments and save it under the name of the current web user or thread principal. The
' collection's Filter method removes loaded items that fail its equality criteria, working in
' memory.
Option Strict On
Option Explicit On

Imports System
Imports System.Data
Imports System.Xml.Serialization

Imports SubSonic
Imports SubSonic.Utilities

Namespace DALContab
    ''' <summary>
    ''' Strongly-typed collection for the M_CabimentosRelNecessidades class.
    ''' </summary>
    <Serializable()> _
    Public Class M_CabimentosRelNecessidadesCollection
        Inherits ActiveList(Of M_CabimentosRelNecessidades, M_CabimentosRelNecessidadesCollection)
        Public Sub New()
        End Sub

        ''' <summary>
        ''' Filters an existing collection based on the set criteria. This is an in-memory filter
        ''' </summary>
        ''' <returns>M_CabimentosRelNecessidadesCollection</returns>
        Public Function Filter() As M_CabimentosRelNecessidadesCollection
            ' Walks from the last index down to 0, so removing the current item never shifts the
            ' positions of items not yet visited. For example, with Count 3, removing index 2
            ' leaves indexes 1 and 0 where they were.
            For i As Integer = Me.Count - 1 To 0 Step -1
                Dim item As M_CabimentosRelNecessidades = Me(i)
                ' The criteria are combined with AND: an item goes as soon as one criterion fails.
                ' Only Comparison.Equals is acted on, so criteria with any other comparison leave
                ' bRemove False and never remove an item.
                For Each where As SubSonic.Where In Me.wheres
                    Dim bRemove As Boolean = False
                    ' The criterion's ColumnName must match a public property name, which holds
                    ' here because every column has a property of the same name. A name with no
                    ' matching property leaves pi as Nothing, and the CanRead check then raises a
                    ' NullReferenceException.
                    Dim pi As System.Reflection.PropertyInfo = item.GetType().GetProperty(where.ColumnName)
                    If pi.CanRead Then
                        Dim val As Object = pi.GetValue(item, Nothing)
                        Select Case where.Comparison
                            Case SubSonic.Comparison.Equals
                                ' Object.Equals compares boxed values by type as well as value, so
                                ' a boxed Integer 5 does not equal a boxed Long 5. Nullable
                                ' columns read as 0 or 1900-01-01 here rather than Nothing, so a
                                ' criterion value of Nothing removes every item for those columns.
                                If Not Object.Equals(val, where.ParameterValue) Then
                                    bRemove = True
                                End If
                        End Select
                    End If
                    ' Exit For stops checking the rest of the criteria once the item has been
                    ' removed, so the same item is never removed twice.
                    If bRemove Then
                        Me.Remove(item)
                        Exit For
                    End If
                Next
            Next
            ' The filtering happens in place and returns the same instance, so the caller's
            ' collection is changed rather than copied.
            Return Me
        End Function


    End Class

    ''' <summary>
    ''' This is an ActiveRecord class which wraps the M_CabimentosRelNecessidades table.
    ''' </summary>
    <Serializable()> _
    Partial Public Class M_CabimentosRelNecessidades
        Inherits ActiveRecord(Of M_CabimentosRelNecessidades)


#Region " Prevent Inheritance "
#End Region

#Region ".ctors and Default Settings"

        ''' <summary>
        ''' The schema is set up before SetDefaults so the column metadata exists when defaults are
        ''' applied. MarkNew then flags the record as new; Update later clears this by setting IsNew
        ''' to False.
        ''' </summary>
        Public Sub New()
            SetSQLProps()
            InitSetDefaults()
            MarkNew()
        End Sub

        ''' <summary>
        ''' When useDatabaseDefaults is True, ForceDefaults runs in place of SetDefaults. When it is
        ''' False, neither runs and the columns stay unset until they are assigned.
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
        ''' Unlike the parameterless constructor, this one does not call MarkNew. The record's state
        ''' is left to LoadByKey.
        ''' </summary>
        Public Sub New(ByVal keyID As Object)
            SetSQLProps()
            InitSetDefaults()
            LoadByKey(keyID)
        End Sub

        ''' <summary>
        ''' Loads the record through LoadByParam, using a single column name and value pair. The
        ''' column name should be one of the strings in Columns.
        ''' </summary>
        Public Sub New(ByVal columnName As String, ByVal columnValue As Object)
            SetSQLProps()
            InitSetDefaults()
            LoadByParam(columnName, columnValue)
        End Sub

#End Region

#Region "Schema and Query Accessor"

        ''' <summary>
        ''' Just forwards to GetTableSchema. It is called first by every constructor and by Schema
        ''' whenever BaseSchema is still Nothing.
        ''' </summary>
        Protected Shared Sub SetSQLProps()
            GetTableSchema()
        End Sub

        ''' <summary>
        ''' Builds the schema on first access, so shared helpers such as CreateQuery and the typed
        ''' column properties work before any instance exists.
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
        ''' The IsSchemaInitialized guard stops the schema from being rebuilt and registered again.
        ''' The columns are added in a fixed order, indexes 0 to 10, and the typed column properties
        ''' further down rely on those positions.
        ''' </summary>
        Private Shared Sub GetTableSchema()
            If Not IsSchemaInitialized Then
                'Schema declaration
                Dim schema As New TableSchema.Table("M_CabimentosRelNecessidades", TableType.Table, DataService.GetInstance("SubSonicProviderContabilidade"))
                schema.Columns = New TableSchema.TableColumnCollection()
                schema.SchemaName = "dbo"
                'columns

                Dim colvarPKCabimentosRelNecessidades As New TableSchema.TableColumn(schema)
                colvarPKCabimentosRelNecessidades.ColumnName = "PK_CabimentosRelNecessidades"
                colvarPKCabimentosRelNecessidades.DataType = DbType.Int32
                colvarPKCabimentosRelNecessidades.MaxLength = 0
                ' An auto-increment primary key: Insert never assigns it, while Update must supply
                ' it so Save can target the existing row.
                colvarPKCabimentosRelNecessidades.AutoIncrement = True
                colvarPKCabimentosRelNecessidades.IsNullable = False
                colvarPKCabimentosRelNecessidades.IsPrimaryKey = True
                colvarPKCabimentosRelNecessidades.IsForeignKey = False
                colvarPKCabimentosRelNecessidades.IsReadOnly = False
                schema.Columns.Add(colvarPKCabimentosRelNecessidades)

                Dim colvarFKRelacaoNecessidades As New TableSchema.TableColumn(schema)
                colvarFKRelacaoNecessidades.ColumnName = "FK_RelacaoNecessidades"
                colvarFKRelacaoNecessidades.DataType = DbType.Int32
                colvarFKRelacaoNecessidades.MaxLength = 0
                colvarFKRelacaoNecessidades.AutoIncrement = False
                ' Although named like keys, both FK_ columns are declared nullable with
                ' IsForeignKey False, so the schema records no relation for them.
                colvarFKRelacaoNecessidades.IsNullable = True
                colvarFKRelacaoNecessidades.IsPrimaryKey = False
                colvarFKRelacaoNecessidades.IsForeignKey = False
                colvarFKRelacaoNecessidades.IsReadOnly = False
                schema.Columns.Add(colvarFKRelacaoNecessidades)

                Dim colvarFKRelacaoNecessidadesSASE As New TableSchema.TableColumn(schema)
                colvarFKRelacaoNecessidadesSASE.ColumnName = "FK_RelacaoNecessidadesSASE"
                colvarFKRelacaoNecessidadesSASE.DataType = DbType.Int32
                colvarFKRelacaoNecessidadesSASE.MaxLength = 0
                colvarFKRelacaoNecessidadesSASE.AutoIncrement = False
                colvarFKRelacaoNecessidadesSASE.IsNullable = True
                colvarFKRelacaoNecessidadesSASE.IsPrimaryKey = False
                colvarFKRelacaoNecessidadesSASE.IsForeignKey = False
                colvarFKRelacaoNecessidadesSASE.IsReadOnly = False
                schema.Columns.Add(colvarFKRelacaoNecessidadesSASE)

                Dim colvarAnoEconomico As New TableSchema.TableColumn(schema)
                colvarAnoEconomico.ColumnName = "AnoEconomico"
                colvarAnoEconomico.DataType = DbType.Int32
                colvarAnoEconomico.MaxLength = 0
                colvarAnoEconomico.AutoIncrement = False
                ' Both AnoEconomico and NumeroCabimento are nullable integers; their properties
                ' report a null as 0.
                colvarAnoEconomico.IsNullable = True
                colvarAnoEconomico.IsPrimaryKey = False
                colvarAnoEconomico.IsForeignKey = False
                colvarAnoEconomico.IsReadOnly = False
                schema.Columns.Add(colvarAnoEconomico)

                Dim colvarNumeroCabimento As New TableSchema.TableColumn(schema)
                colvarNumeroCabimento.ColumnName = "NumeroCabimento"
                colvarNumeroCabimento.DataType = DbType.Int32
                colvarNumeroCabimento.MaxLength = 0
                colvarNumeroCabimento.AutoIncrement = False
                colvarNumeroCabimento.IsNullable = True
                colvarNumeroCabimento.IsPrimaryKey = False
                colvarNumeroCabimento.IsForeignKey = False
                colvarNumeroCabimento.IsReadOnly = False
                schema.Columns.Add(colvarNumeroCabimento)

                Dim colvarCreatedOn As New TableSchema.TableColumn(schema)
                colvarCreatedOn.ColumnName = "CreatedOn"
                ' The three DateTime audit columns are nullable; their properties report a null as
                ' 1900-01-01.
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
                colvarCreatedBy.DataType = DbType.AnsiString
                ' AnsiString with MaxLength 250 describes a non-Unicode text column of up to 250
                ' characters; the same applies to ModifiedBy and DeletedBy.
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

                ' BaseSchema is set before the schema is registered, so Schema returns this
                ' instance from now on. Registering it under the table name lets provider-level
                ' lookups by name find it.
                BaseSchema = schema
                'add this schema to the provider
                'so we can query it later
                DataService.Providers("SubSonicProviderContabilidade").AddSchema("M_CabimentosRelNecessidades", schema)
            End If
        End Sub

        ''' <summary>
        ''' Goes through the Schema property, so calling it also triggers the lazy schema setup if
        ''' nothing else has yet.
        ''' </summary>
        Public Shared Function CreateQuery() As Query
            Return New Query(Schema)
        End Function

#End Region

#Region "Props"

        ''' <summary>
        ''' Each XmlAttribute uses the column name, so the XML form of a record uses the database
        ''' column names as attribute names.
        ''' </summary>
        <XmlAttribute("PK_CabimentosRelNecessidades")> _
        Public Property PK_CabimentosRelNecessidades() As Integer
            Get
                ' Read as a plain Integer because the column is the non-nullable primary key.
                Return GetColumnValue(Of Integer)(Columns.PK_CabimentosRelNecessidades)
            End Get
            Set(ByVal Value As Integer)
                SetColumnValue(Columns.PK_CabimentosRelNecessidades, Value)
            End Set
        End Property

        <XmlAttribute("FK_RelacaoNecessidades")> _
        Public Property FK_RelacaoNecessidades() As Integer
            Get
                ' A null column reads as 0, the same as a stored 0. Use
                ' FK_RelacaoNecessidadesHasValue to tell them apart.
                Dim tmpFK_RelacaoNecessidades As Nullable(Of Integer)
                tmpFK_RelacaoNecessidades = GetColumnValue(Of Nullable(Of Integer))(Columns.FK_RelacaoNecessidades)
                If Not tmpFK_RelacaoNecessidades.HasValue Then
                    Return 0
                End If
                Return tmpFK_RelacaoNecessidades.Value
            End Get
            Set(ByVal Value As Integer)
                SetColumnValue(Columns.FK_RelacaoNecessidades, Value)
            End Set
        End Property

        ''' <summary>
        ''' Marked XmlIgnore, so the flag stays out of the XML output. Setting it False writes a
        ''' database null. Setting it True writes 0 only if the column is currently null: a null
        ''' becomes 0, while an existing 7 stays 7.
        ''' </summary>
        <XmlIgnore()> _
        Public Property FK_RelacaoNecessidadesHasValue() As Boolean
            Get
                Return Not GetColumnValue(Of Nullable(Of Integer))(Columns.FK_RelacaoNecessidades) Is Nothing
            End Get
            Set(ByVal Value As Boolean)
                If Not Value Then
                    SetColumnValue(Columns.FK_RelacaoNecessidades, Nothing)
                ElseIf Value And GetColumnValue(Of Nullable(Of Integer))(Columns.FK_RelacaoNecessidades) Is Nothing Then
                    SetColumnValue(Columns.FK_RelacaoNecessidades, 0)
                End If
            End Set
        End Property

        <XmlAttribute("FK_RelacaoNecessidadesSASE")> _
        Public Property FK_RelacaoNecessidadesSASE() As Integer
            Get
                Dim tmpFK_RelacaoNecessidadesSASE As Nullable(Of Integer)
                ' Same read pattern as FK_RelacaoNecessidades: a null reads as 0.
                tmpFK_RelacaoNecessidadesSASE = GetColumnValue(Of Nullable(Of Integer))(Columns.FK_RelacaoNecessidadesSASE)
                If Not tmpFK_RelacaoNecessidadesSASE.HasValue Then
                    Return 0
                End If
                Return tmpFK_RelacaoNecessidadesSASE.Value
            End Get
            Set(ByVal Value As Integer)
                SetColumnValue(Columns.FK_RelacaoNecessidadesSASE, Value)
            End Set
        End Property

        <XmlIgnore()> _
        Public Property FK_RelacaoNecessidadesSASEHasValue() As Boolean
            Get
                ' True exactly when the column is not null, regardless of what the plain property
                ' reports.
                Return Not GetColumnValue(Of Nullable(Of Integer))(Columns.FK_RelacaoNecessidadesSASE) Is Nothing
            End Get
            Set(ByVal Value As Boolean)
                If Not Value Then
                    SetColumnValue(Columns.FK_RelacaoNecessidadesSASE, Nothing)
                ElseIf Value And GetColumnValue(Of Nullable(Of Integer))(Columns.FK_RelacaoNecessidadesSASE) Is Nothing Then
                    SetColumnValue(Columns.FK_RelacaoNecessidadesSASE, 0)
                End If
            End Set
        End Property

        <XmlAttribute("AnoEconomico")> _
        Public Property AnoEconomico() As Integer
            Get
                Dim tmpAnoEconomico As Nullable(Of Integer)
                ' A null AnoEconomico reads as 0, so code that compares years should check
                ' AnoEconomicoHasValue first.
                tmpAnoEconomico = GetColumnValue(Of Nullable(Of Integer))(Columns.AnoEconomico)
                If Not tmpAnoEconomico.HasValue Then
                    Return 0
                End If
                Return tmpAnoEconomico.Value
            End Get
            Set(ByVal Value As Integer)
                SetColumnValue(Columns.AnoEconomico, Value)
            End Set
        End Property

        <XmlIgnore()> _
        Public Property AnoEconomicoHasValue() As Boolean
            Get
                Return Not GetColumnValue(Of Nullable(Of Integer))(Columns.AnoEconomico) Is Nothing
            End Get
            Set(ByVal Value As Boolean)
                ' Setting False clears the column to null. Setting True fills in 0 only when the
                ' column is empty.
                If Not Value Then
                    SetColumnValue(Columns.AnoEconomico, Nothing)
                ElseIf Value And GetColumnValue(Of Nullable(Of Integer))(Columns.AnoEconomico) Is Nothing Then
                    SetColumnValue(Columns.AnoEconomico, 0)
                End If
            End Set
        End Property

        <XmlAttribute("NumeroCabimento")> _
        Public Property NumeroCabimento() As Integer
            Get
                Dim tmpNumeroCabimento As Nullable(Of Integer)
                ' Same null-to-0 rule as the other integer columns.
                tmpNumeroCabimento = GetColumnValue(Of Nullable(Of Integer))(Columns.NumeroCabimento)
                If Not tmpNumeroCabimento.HasValue Then
                    Return 0
                End If
                Return tmpNumeroCabimento.Value
            End Get
            Set(ByVal Value As Integer)
                SetColumnValue(Columns.NumeroCabimento, Value)
            End Set
        End Property

        <XmlIgnore()> _
        Public Property NumeroCabimentoHasValue() As Boolean
            Get
                Return Not GetColumnValue(Of Nullable(Of Integer))(Columns.NumeroCabimento) Is Nothing
            End Get
            Set(ByVal Value As Boolean)
                ' Setting True never overwrites an existing number; it fills in 0 only when the
                ' column is null.
                If Not Value Then
                    SetColumnValue(Columns.NumeroCabimento, Nothing)
                ElseIf Value And GetColumnValue(Of Nullable(Of Integer))(Columns.NumeroCabimento) Is Nothing Then
                    SetColumnValue(Columns.NumeroCabimento, 0)
                End If
            End Set
        End Property

        <XmlAttribute("CreatedOn")> _
        Public Property CreatedOn() As DateTime
            Get
                Dim tmpDateCreatedOn As Nullable(Of DateTime)
                ' A null date reads as 1900-01-01, so a stored 1900-01-01 looks the same as no
                ' date. CreatedOnHasValue separates the two.
                tmpDateCreatedOn = (GetColumnValue(Of Nullable(Of DateTime))(Columns.CreatedOn))
                If Not tmpDateCreatedOn.HasValue Then
                    Return New DateTime(1900, 1, 1)
                End If
                Return tmpDateCreatedOn.Value
            End Get
            Set(ByVal Value As DateTime)
                SetColumnValue(Columns.CreatedOn, Value)
            End Set
        End Property

        <XmlIgnore()> _
        Public Property CreatedOnHasValue() As Boolean
            Get
                Return Not GetColumnValue(Of Nullable(Of DateTime))(Columns.CreatedOn) Is Nothing
            End Get
            Set(ByVal Value As Boolean)
                ' Setting False stores null. Setting True on a null column stores the 1900-01-01
                ' fallback, which the getter then returns as a real value.
                If Not Value Then
                    SetColumnValue(Columns.CreatedOn, Nothing)
                ElseIf Value And GetColumnValue(Of Nullable(Of DateTime))(Columns.CreatedOn) Is Nothing Then
                    SetColumnValue(Columns.CreatedOn, New DateTime(1900, 1, 1))
                End If
            End Set
        End Property

        <XmlAttribute("CreatedBy")> _
        Public Property CreatedBy() As String
            Get
                ' String columns have no fallback and no HasValue companion; the value is returned
                ' as GetColumnValue gives it.
                Return GetColumnValue(Of String)(Columns.CreatedBy)
            End Get
            Set(ByVal Value As String)
                SetColumnValue(Columns.CreatedBy, Value)
            End Set
        End Property

        <XmlAttribute("ModifiedOn")> _
        Public Property ModifiedOn() As DateTime
            Get
                Dim tmpDateModifiedOn As Nullable(Of DateTime)
                ' Same 1900-01-01 fallback as CreatedOn.
                tmpDateModifiedOn = (GetColumnValue(Of Nullable(Of DateTime))(Columns.ModifiedOn))
                If Not tmpDateModifiedOn.HasValue Then
                    Return New DateTime(1900, 1, 1)
                End If
                Return tmpDateModifiedOn.Value
            End Get
            Set(ByVal Value As DateTime)
                SetColumnValue(Columns.ModifiedOn, Value)
            End Set
        End Property

        <XmlIgnore()> _
        Public Property ModifiedOnHasValue() As Boolean
            Get
                Return Not GetColumnValue(Of Nullable(Of DateTime))(Columns.ModifiedOn) Is Nothing
            End Get
            Set(ByVal Value As Boolean)
                ' Same clear-or-fill behavior as CreatedOnHasValue.
                If Not Value Then
                    SetColumnValue(Columns.ModifiedOn, Nothing)
                ElseIf Value And GetColumnValue(Of Nullable(Of DateTime))(Columns.ModifiedOn) Is Nothing Then
                    SetColumnValue(Columns.ModifiedOn, New DateTime(1900, 1, 1))
                End If
            End Set
        End Property

        <XmlAttribute("ModifiedBy")> _
        Public Property ModifiedBy() As String
            Get
                Return GetColumnValue(Of String)(Columns.ModifiedBy)
            End Get
            Set(ByVal Value As String)
                SetColumnValue(Columns.ModifiedBy, Value)
            End Set
        End Property

        <XmlAttribute("DeletedOn")> _
        Public Property DeletedOn() As DateTime
            Get
                Dim tmpDateDeletedOn As Nullable(Of DateTime)
                ' Same 1900-01-01 fallback as CreatedOn.
                tmpDateDeletedOn = (GetColumnValue(Of Nullable(Of DateTime))(Columns.DeletedOn))
                If Not tmpDateDeletedOn.HasValue Then
                    Return New DateTime(1900, 1, 1)
                End If
                Return tmpDateDeletedOn.Value
            End Get
            Set(ByVal Value As DateTime)
                SetColumnValue(Columns.DeletedOn, Value)
            End Set
        End Property

        <XmlIgnore()> _
        Public Property DeletedOnHasValue() As Boolean
            Get
                Return Not GetColumnValue(Of Nullable(Of DateTime))(Columns.DeletedOn) Is Nothing
            End Get
            Set(ByVal Value As Boolean)
                ' Setting False clears DeletedOn to null; setting True stores 1900-01-01 only if
                ' the column is null.
                If Not Value Then
                    SetColumnValue(Columns.DeletedOn, Nothing)
                ElseIf Value And GetColumnValue(Of Nullable(Of DateTime))(Columns.DeletedOn) Is Nothing Then
                    SetColumnValue(Columns.DeletedOn, New DateTime(1900, 1, 1))
                End If
            End Set
        End Property

        <XmlAttribute("DeletedBy")> _
        Public Property DeletedBy() As String
            Get
                Return GetColumnValue(Of String)(Columns.DeletedBy)
            End Get
            Set(ByVal Value As String)
                SetColumnValue(Columns.DeletedBy, Value)
            End Set
        End Property

#End Region


        ''' <summary>
        ''' Inserts a record, can be used with the Object Data Source
        ''' </summary>
        Public Shared Sub Insert(ByVal varFK_RelacaoNecessidades As Integer, _
            ByVal varFK_RelacaoNecessidadesSASE As Integer, _
            ByVal varAnoEconomico As Integer, _
            ByVal varNumeroCabimento As Integer, _
            ByVal varCreatedOn As DateTime, _
            ByVal varCreatedBy As String, _
            ByVal varModifiedOn As DateTime, _
            ByVal varModifiedBy As String, _
            ByVal varDeletedOn As DateTime, _
            ByVal varDeletedBy As String)
            ' Built with the parameterless constructor, so the item is marked new and Save inserts
            ' it. The primary key is left unset because the column auto-increments.
            Dim item As New M_CabimentosRelNecessidades
            ' Every column is assigned from an Integer or DateTime argument, so this path never
            ' stores null in a nullable column. A caller who passes 0 or 1900-01-01 gets those
            ' values stored.
            item.FK_RelacaoNecessidades = varFK_RelacaoNecessidades
            item.FK_RelacaoNecessidadesSASE = varFK_RelacaoNecessidadesSASE
            item.AnoEconomico = varAnoEconomico
            item.NumeroCabimento = varNumeroCabimento
            item.CreatedOn = varCreatedOn
            item.CreatedBy = varCreatedBy
            item.ModifiedOn = varModifiedOn
            item.ModifiedBy = varModifiedBy
            item.DeletedOn = varDeletedOn
            item.DeletedBy = varDeletedBy

            ' Inside a web request, the save is attributed to the request user's name; otherwise
            ' it uses the current thread principal's name.
            If Not System.Web.HttpContext.Current Is Nothing Then
                item.Save(System.Web.HttpContext.Current.User.Identity.Name)
            Else
                item.Save(System.Threading.Thread.CurrentPrincipal.Identity.Name)
            End If
        End Sub


        ''' <summary>
        ''' Updates a record, can be used with the Object Data Source
        ''' </summary>
        Public Shared Sub Update(ByVal varPK_CabimentosRelNecessidades As Integer, _
             ByVal varFK_RelacaoNecessidades As Integer, _
             ByVal varFK_RelacaoNecessidadesSASE As Integer, _
             ByVal varAnoEconomico As Integer, _
             ByVal varNumeroCabimento As Integer, _
             ByVal varCreatedOn As DateTime, _
             ByVal varCreatedBy As String, _
             ByVal varModifiedOn As DateTime, _
             ByVal varModifiedBy As String, _
             ByVal varDeletedOn As DateTime, _
             ByVal varDeletedBy As String)
            ' The item is never loaded from the database. Every column is overwritten with the
            ' arguments, so each value must be supplied, including the audit fields that should
            ' stay unchanged.
            Dim item As New M_CabimentosRelNecessidades
            item.PK_CabimentosRelNecessidades = varPK_CabimentosRelNecessidades
            item.FK_RelacaoNecessidades = varFK_RelacaoNecessidades
            item.FK_RelacaoNecessidadesSASE = varFK_RelacaoNecessidadesSASE
            item.AnoEconomico = varAnoEconomico
            item.NumeroCabimento = varNumeroCabimento
            item.CreatedOn = varCreatedOn
            item.CreatedBy = varCreatedBy
            item.ModifiedOn = varModifiedOn
            item.ModifiedBy = varModifiedBy
            item.DeletedOn = varDeletedOn
            item.DeletedBy = varDeletedBy

            ' Setting IsNew to False overrides the MarkNew call from the constructor, so Save
            ' treats the item as an existing row identified by the primary key set above.
            item.IsNew = False
            If Not System.Web.HttpContext.Current Is Nothing Then
                item.Save(System.Web.HttpContext.Current.User.Identity.Name)
            Else
                item.Save(System.Threading.Thread.CurrentPrincipal.Identity.Name)
            End If
        End Sub


#Region "Typed Columns"

        Public Shared ReadOnly Property PK_CabimentosRelNecessidadesColumn() As TableSchema.TableColumn
            Get
                ' Each typed column property looks up its column by position, matching the Add
                ' order in GetTableSchema. For example, index 3 is AnoEconomico; reordering the
                ' Add calls would make these properties return the wrong columns.
                Return Schema.Columns(0)
            End Get
        End Property

        Public Shared ReadOnly Property FK_RelacaoNecessidadesColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(1)
            End Get
        End Property

        Public Shared ReadOnly Property FK_RelacaoNecessidadesSASEColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(2)
            End Get
        End Property

        Public Shared ReadOnly Property AnoEconomicoColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(3)
            End Get
        End Property

        Public Shared ReadOnly Property NumeroCabimentoColumn() As TableSchema.TableColumn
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
        ''' Holds the column names as shared strings, used by the properties and the schema so each
        ''' name is spelled in one place.
        ''' </summary>
        Public Structure Columns

            ''' <summary>
            ''' A Visual Basic structure must declare at least one instance member, so this field is
            ''' needed even though nothing reads it.
            ''' </summary>
            Dim x As Integer
            Public Shared PK_CabimentosRelNecessidades As String = "PK_CabimentosRelNecessidades"
            Public Shared FK_RelacaoNecessidades As String = "FK_RelacaoNecessidades"
            Public Shared FK_RelacaoNecessidadesSASE As String = "FK_RelacaoNecessidadesSASE"
            Public Shared AnoEconomico As String = "AnoEconomico"
            Public Shared NumeroCabimento As String = "NumeroCabimento"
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
