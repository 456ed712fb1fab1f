' Maps the dbo.M_DemonstracaoResultadoPOC table to a SubSonic ActiveRecord class, and supplies a
' typed list class for M_DemonstracaoResultadoPOCValor items with an in-memory filter. The record
' class builds its table schema once, on first construction or on first read of Schema, and
' registers it with the SubSonicProviderContabilidade provider. Each constructor, CreateQuery and
' the column accessors then read that shared schema. Typed properties read and write values
' through the base class by the names in Columns, turning NULL into fixed defaults; companion
' HasValue properties detect or set NULL. Static Insert and Update build a record from their
' arguments and save it under the current web or thread user name.
Imports System
Imports System.Collections.Generic
Imports System.Data
Imports System.Xml.Serialization
Imports SubSonic

Namespace DALContab

    ''' <summary>
    ''' Strongly-typed collection for the M_DemonstracaoResultadoPOCValor class.
    ''' </summary>
    <Serializable()> _
    Public Class M_DemonstracaoResultadoPOCValorCollection
        Inherits ActiveList(Of M_DemonstracaoResultadoPOCValor, M_DemonstracaoResultadoPOCValorCollection)
        Public Sub New()
        End Sub

        ''' <summary>
        ''' Removes, in place, every item that fails any of the collection's Where conditions, so
        ''' the conditions combine as AND. Each ColumnName is resolved by reflection against the
        ''' item's public properties, so it must name such a property exactly; a name with no
        ''' matching property leaves propInfo as Nothing before CanRead is read.
        ''' </summary>
        Public Function Filter() As M_DemonstracaoResultadoPOCValorCollection
            ' Walks from the last index down so that removing the current item does not shift the
            ' positions of items still to be visited.
            For i As Integer = Me.Count - 1 To 0 Step -1
                Dim item As M_DemonstracaoResultadoPOCValor = Me(i)
                For Each whereSql As Where In Me.wheres
                    Dim moveNext As Boolean = False
                    Dim propInfo As System.Reflection.PropertyInfo = item.GetType().GetProperty(whereSql.ColumnName)
                    If propInfo.CanRead Then
                        Dim propValue As Object = propInfo.GetValue(item, Nothing)
                        ' Only Comparison.Equals is evaluated; a condition with any other
                        ' comparison leaves moveNext False and so never removes an item.
                        Select Case whereSql.Comparison
                            Case Comparison.Equals
                                ' Object.Equals compares boxed values by type as well as value, so
                                ' a property holding Integer 5 does not match a ParameterValue of
                                ' Long 5, and that item is removed.
                                If Not Object.Equals(propValue, whereSql.ParameterValue) Then
                                    moveNext = True
                                End If
                        End Select
                    End If
                    If moveNext Then
                        ' One failed condition is enough to drop the item, so Exit For skips its
                        ' remaining conditions.
                        Me.Remove(item)
                        Exit For

                    End If
                Next

            Next

            ' Returns the same collection instance that was filtered, not a copy.
            Return Me
        End Function

    End Class
    ''' <summary>
    ''' This is an ActiveRecord class which wraps the M_DemonstracaoResultadoPOC table.
    ''' </summary>
    <Serializable()> _
    Public Class M_DemonstracaoResultadoPOC
        Inherits ActiveRecord(Of M_DemonstracaoResultadoPOC)
        ''' <summary>
        ''' Column names as the table spells them, used as keys by every typed property below.
        ''' </summary>
        Structure Columns
            ''' <summary>
            ''' A Visual Basic Structure must declare at least one instance member, and every other
            ''' member here is Shared.
            ''' </summary>
            Dim x As Integer
            Public Shared PK_DemonstracaoResultadoPOC As String = "PK_DemonstracaoResultadoPOC"
            Public Shared FK_Escola As String = "FK_Escola"
            Public Shared FK_AnoEconomico As String = "FK_AnoEconomico"
            Public Shared CreatedOn As String = "CreatedOn"
            Public Shared CreatedBy As String = "CreatedBy"
            Public Shared ModifiedOn As String = "ModifiedOn"
            Public Shared ModifiedBy As String = "ModifiedBy"
        End Structure

        ''' <summary>
        ''' Creates a new unsaved record with defaults applied; the schema must be in place before
        ''' defaults and column values can be set.
        ''' </summary>
        Public Sub New()
            MyBase.New()
            SetSQLProps()
            InitSetDefaults()
            MarkNew()
        End Sub

        ''' <summary>
        ''' Skips SetDefaults; when useDatabaseDefaults is True, ForceDefaults is called instead,
        ''' otherwise the columns keep no defaults. The record is still marked new.
        ''' </summary>
        Public Sub New(useDatabaseDefaults As Boolean)
            MyBase.New()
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
        ''' Loads an existing row by primary key. Defaults are applied first, then overwritten by
        ''' the loaded values.
        ''' </summary>
        Public Sub New(keyID As Object)
            MyBase.New()
            SetSQLProps()
            InitSetDefaults()
            LoadByKey(keyID)
        End Sub

        ''' <summary>
        ''' Loads a row by matching one column, named as in Columns, against columnValue.
        ''' </summary>
        Public Sub New(columnName As String, columnValue As Object)
            MyBase.New()
            SetSQLProps()
            InitSetDefaults()
            LoadByParam(columnName, columnValue)
        End Sub


        Protected Shared Sub SetSQLProps()
            GetTableSchema()
        End Sub


        ''' <summary>
        ''' Builds the schema lazily when nothing has read or constructed this class yet, so static
        ''' callers such as CreateQuery work without an instance.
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

            ' The guard keeps the schema from being built and registered more than once.
            If Not IsSchemaInitialized Then
                'Schema declaration
                Dim schema As TableSchema.Table = New TableSchema.Table("M_DemonstracaoResultadoPOC", TableType.Table, DataService.GetInstance("SubSonicProviderContabilidade"))
                schema.Columns = New TableSchema.TableColumnCollection()
                schema.SchemaName = "dbo"
                'columns

                Dim colvarPK_DemonstracaoResultadoPOC As New TableSchema.TableColumn(schema)
                colvarPK_DemonstracaoResultadoPOC.ColumnName = "PK_DemonstracaoResultadoPOC"
                colvarPK_DemonstracaoResultadoPOC.DataType = DbType.Int32
                colvarPK_DemonstracaoResultadoPOC.MaxLength = 0
                ' The key is generated by the database, so Insert never sets it and a new record's
                ' key is only meaningful after saving.
                colvarPK_DemonstracaoResultadoPOC.AutoIncrement = True
                colvarPK_DemonstracaoResultadoPOC.IsNullable = False
                colvarPK_DemonstracaoResultadoPOC.IsPrimaryKey = True
                colvarPK_DemonstracaoResultadoPOC.IsForeignKey = False
                colvarPK_DemonstracaoResultadoPOC.IsReadOnly = False
                schema.Columns.Add(colvarPK_DemonstracaoResultadoPOC)

                Dim colvarFK_Escola As New TableSchema.TableColumn(schema)
                colvarFK_Escola.ColumnName = "FK_Escola"
                colvarFK_Escola.DataType = DbType.Int32
                colvarFK_Escola.MaxLength = 0
                colvarFK_Escola.AutoIncrement = False
                ' The two Int32 columns after the key are nullable; their typed getters report
                ' NULL as 0.
                colvarFK_Escola.IsNullable = True
                colvarFK_Escola.IsPrimaryKey = False
                colvarFK_Escola.IsForeignKey = False
                colvarFK_Escola.IsReadOnly = False
                schema.Columns.Add(colvarFK_Escola)

                Dim colvarFK_AnoEconomico As New TableSchema.TableColumn(schema)
                colvarFK_AnoEconomico.ColumnName = "FK_AnoEconomico"
                colvarFK_AnoEconomico.DataType = DbType.Int32
                colvarFK_AnoEconomico.MaxLength = 0
                colvarFK_AnoEconomico.AutoIncrement = False
                colvarFK_AnoEconomico.IsNullable = True
                colvarFK_AnoEconomico.IsPrimaryKey = False
                colvarFK_AnoEconomico.IsForeignKey = False
                colvarFK_AnoEconomico.IsReadOnly = False
                schema.Columns.Add(colvarFK_AnoEconomico)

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
                ' Both user-name columns are ANSI strings capped at 100 characters.
                colvarCreatedBy.DataType = DbType.AnsiString
                colvarCreatedBy.MaxLength = 100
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
                colvarModifiedBy.MaxLength = 100
                colvarModifiedBy.AutoIncrement = False
                colvarModifiedBy.IsNullable = True
                colvarModifiedBy.IsPrimaryKey = False
                colvarModifiedBy.IsForeignKey = False
                colvarModifiedBy.IsReadOnly = False
                schema.Columns.Add(colvarModifiedBy)

                ' Stored as the shared base schema, which the Schema property returns from now on.
                BaseSchema = schema
                'add this schema to the provider
                'so we can query it later
                DataService.Providers("SubSonicProviderContabilidade").AddSchema("M_DemonstracaoResultadoPOC", schema)
            End If
        End Sub


        ''' <summary>
        ''' Each call returns a fresh Query over this table, building the schema first if needed.
        ''' </summary>
        Public Shared Function CreateQuery() As Query
            Return New Query(Schema)
        End Function


#Region "Props"

        <XmlAttribute("PK_DemonstracaoResultadoPOC")> _
        Public Property PK_DemonstracaoResultadoPOC As Integer
            Get
                Return GetColumnValue(Of Integer)(Columns.PK_DemonstracaoResultadoPOC)
            End Get
            Set(value As Integer)
                SetColumnValue(Columns.PK_DemonstracaoResultadoPOC, value)
            End Set
        End Property

        <XmlAttribute("FK_Escola")> _
        Public Property FK_Escola As Integer
            Get
                ' A NULL column reads as 0, so 0 alone cannot tell NULL from a stored zero;
                ' FK_EscolaHasValue makes that distinction.
                Dim columnValue As Integer? = GetColumnValue(Of Integer?)(Columns.FK_Escola)
                If Not columnValue.HasValue Then
                    Return 0
                Else
                    Return columnValue.Value
                End If
            End Get
            Set(value As Integer)
                SetColumnValue(Columns.FK_Escola, value)
            End Set
        End Property

        ''' <summary>
        ''' Not serialized; reports whether FK_Escola holds a non-NULL value.
        ''' </summary>
        <XmlIgnore()> _
        Public Property FK_EscolaHasValue As Boolean
            Get
                If GetColumnValue(Of Integer?)(Columns.FK_Escola).HasValue Then
                    Return True
                Else
                    Return False
                End If
            End Get
            Set
                Dim hasvalue As Integer? = GetColumnValue(Of Integer?)(Columns.FK_Escola)
                ' Setting False stores NULL. Setting True stores 0 only when the column is NULL,
                ' so an existing value such as 7 is kept rather than reset.
                If value = False Then
                    SetColumnValue(Columns.FK_Escola, Nothing)
                ElseIf value = True And Not hasvalue.HasValue Then
                    SetColumnValue(Columns.FK_Escola, 0)
                End If
            End Set
        End Property

        <XmlAttribute("FK_AnoEconomico")> _
        Public Property FK_AnoEconomico As Integer
            Get
                Dim columnValue As Integer? = GetColumnValue(Of Integer?)(Columns.FK_AnoEconomico)
                If Not columnValue.HasValue Then
                    Return 0
                Else
                    Return columnValue.Value
                End If
            End Get
            Set(value As Integer)
                SetColumnValue(Columns.FK_AnoEconomico, value)
            End Set
        End Property

        <XmlIgnore()> _
        Public Property FK_AnoEconomicoHasValue As Boolean
            Get
                If GetColumnValue(Of Integer?)(Columns.FK_AnoEconomico).HasValue Then
                    Return True
                Else
                    Return False
                End If
            End Get
            Set
                ' Same rule as FK_EscolaHasValue: False clears to NULL, True fills a NULL with 0
                ' and leaves any stored value alone.
                Dim hasvalue As Integer? = GetColumnValue(Of Integer?)(Columns.FK_AnoEconomico)
                If value = False Then
                    SetColumnValue(Columns.FK_AnoEconomico, Nothing)
                ElseIf value = True And Not hasvalue.HasValue Then
                    SetColumnValue(Columns.FK_AnoEconomico, 0)
                End If
            End Set
        End Property

        <XmlAttribute("CreatedOn")> _
        Public Property CreatedOn As DateTime
            Get
                Dim result As DateTime
                Dim columnValue As DateTime? = GetColumnValue(Of DateTime?)(Columns.CreatedOn)
                If Not columnValue.HasValue Then
                    ' A NULL CreatedOn reads as the fixed DateTime built here; a real row holding
                    ' that same instant looks identical, so CreatedOnHasValue is the reliable NULL
                    ' check.
                    result = New DateTime(1900, 1, 1)
                Else
                    result = columnValue.Value
                End If
                Return result
            End Get
            Set(value As DateTime)
                SetColumnValue(Columns.CreatedOn, value)
            End Set
        End Property

        <XmlIgnore()> _
        Public Property CreatedOnHasValue As Boolean
            Get
                If GetColumnValue(Of DateTime?)(Columns.CreatedOn).HasValue Then
                    Return True
                Else
                    Return False
                End If
            End Get
            Set
                ' False stores NULL; True fills a NULL with the same fixed DateTime the getter
                ' returns for NULL, keeping any existing date.
                Dim hasvalue As DateTime? = GetColumnValue(Of DateTime?)(Columns.CreatedOn)
                If value = False Then
                    SetColumnValue(Columns.CreatedOn, Nothing)
                ElseIf value = True And Not hasvalue.HasValue Then
                    SetColumnValue(Columns.CreatedOn, New DateTime(1900, 1, 1))
                End If
            End Set
        End Property

        <XmlAttribute("CreatedBy")> _
        Public Property CreatedBy As String
            Get
                ' Returns the raw column value, so a NULL reads as Nothing rather than an empty
                ' string.
                Return GetColumnValue(Of String)(Columns.CreatedBy)
            End Get
            Set(value As String)
                SetColumnValue(Columns.CreatedBy, value)
            End Set
        End Property

        <XmlAttribute("ModifiedOn")> _
        Public Property ModifiedOn As DateTime
            Get
                Dim result As DateTime
                Dim columnValue As DateTime? = GetColumnValue(Of DateTime?)(Columns.ModifiedOn)
                If Not columnValue.HasValue Then
                    ' As with CreatedOn, NULL reads as a fixed DateTime, and ModifiedOnHasValue
                    ' tells it apart from a stored value.
                    result = New DateTime(1900, 1, 1)
                Else
                    result = columnValue.Value
                End If
                Return result
            End Get
            Set(value As DateTime)
                SetColumnValue(Columns.ModifiedOn, value)
            End Set
        End Property

        <XmlIgnore()> _
        Public Property ModifiedOnHasValue As Boolean
            Get
                If GetColumnValue(Of DateTime?)(Columns.ModifiedOn).HasValue Then
                    Return True
                Else
                    Return False
                End If
            End Get
            Set
                ' False stores NULL; True writes the fixed DateTime only when the column is NULL.
                Dim hasvalue As DateTime? = GetColumnValue(Of DateTime?)(Columns.ModifiedOn)
                If value = False Then
                    SetColumnValue(Columns.ModifiedOn, Nothing)
                ElseIf value = True And Not hasvalue.HasValue Then
                    SetColumnValue(Columns.ModifiedOn, New DateTime(1900, 1, 1))
                End If
            End Set
        End Property

        <XmlAttribute("ModifiedBy")> _
        Public Property ModifiedBy As String
            Get
                Return GetColumnValue(Of String)(Columns.ModifiedBy)
            End Get
            Set(value As String)
                SetColumnValue(Columns.ModifiedBy, value)
            End Set
        End Property

#End Region


        ''' <summary>
        ''' Inserts a record, can be used with the Object Data Source
        ''' </summary>
        Public Shared Sub Insert(varFK_Escola As Integer, varFK_AnoEconomico As Integer, varCreatedOn As DateTime, varCreatedBy As String, varModifiedOn As DateTime, varModifiedBy As String)
            ' The parameterless constructor applies defaults and marks the record new, so Save
            ' inserts. Every column argument is written as given; for example, passing 0 for
            ' varFK_Escola stores 0, not NULL.
            Dim item As New M_DemonstracaoResultadoPOC()

            item.FK_Escola = varFK_Escola
            item.FK_AnoEconomico = varFK_AnoEconomico
            item.CreatedOn = varCreatedOn
            item.CreatedBy = varCreatedBy
            item.ModifiedOn = varModifiedOn
            item.ModifiedBy = varModifiedBy
            ' Outside a web request HttpContext.Current is Nothing, so the save falls back to the
            ' thread's principal for the user name.
            If Web.HttpContext.Current IsNot Nothing Then
                item.Save(Web.HttpContext.Current.User.Identity.Name)
            Else
                item.Save(Threading.Thread.CurrentPrincipal.Identity.Name)
            End If
        End Sub

        ''' <summary>
        ''' Updates a record, can be used with the Object Data Source
        ''' </summary>
        Public Shared Sub Update(varPK_DemonstracaoResultadoPOC As Integer, varFK_Escola As Integer, varFK_AnoEconomico As Integer, varCreatedOn As DateTime, varCreatedBy As String, varModifiedOn As DateTime, varModifiedBy As String)
            ' Builds a detached record instead of loading the row, so every column is overwritten
            ' with the arguments; callers must pass current values for columns they mean to keep.
            Dim item As New M_DemonstracaoResultadoPOC()

            item.PK_DemonstracaoResultadoPOC = varPK_DemonstracaoResultadoPOC
            item.FK_Escola = varFK_Escola
            item.FK_AnoEconomico = varFK_AnoEconomico
            item.CreatedOn = varCreatedOn
            item.CreatedBy = varCreatedBy
            item.ModifiedOn = varModifiedOn
            item.ModifiedBy = varModifiedBy
            ' Clearing IsNew makes Save update the row identified by
            ' varPK_DemonstracaoResultadoPOC instead of inserting a new one.
            item.IsNew = False
            ' Chooses the user name the same way Insert does, from the web request when one
            ' exists, otherwise from the thread principal.
            If Web.HttpContext.Current IsNot Nothing Then
                item.Save(Web.HttpContext.Current.User.Identity.Name)
            Else
                item.Save(Threading.Thread.CurrentPrincipal.Identity.Name)
            End If
        End Sub


        ''' <summary>
        ''' Each of these accessors returns a column by its position in the schema, following the
        ''' order in which GetTableSchema adds the columns.
        ''' </summary>
        Public Shared ReadOnly Property PK_DemonstracaoResultadoPOCColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(0)
            End Get
        End Property

        Public Shared ReadOnly Property FK_EscolaColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(1)
            End Get
        End Property

        Public Shared ReadOnly Property FK_AnoEconomicoColumn() As TableSchema.TableColumn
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


    End Class

End Namespace
