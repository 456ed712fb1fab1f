' Maps one database table (twelve columns, schema "dbo", reached through the
' "SubSonicProviderContabilidade" provider) onto a SubSonic ActiveRecord, so one instance holds
' one row. The table schema is built once, lazily, by GetTableSchema and then shared by every
' instance, by CreateQuery and by the typed column accessors. Each constructor calls SetSQLProps
' before touching any column. Nullable integer and date columns are exposed as plain values with a
' paired HasValue flag. The shared Insert and Update methods fill a fresh instance from arguments
' and save it under the current web or thread user name.
Option Explicit On 

Imports System
Imports System.Xml.Serialization
Imports SubSonic
Imports SubSonic.Utilities

Namespace DALContab
    ''' <summary>
    ''' This is an ActiveRecord class which wraps the M_LogProdInovarSIGE table.
    ''' </summary>
    <Serializable()> _
    Public Class M_LogProdInovarSIGE
        Inherits ActiveRecord(Of M_LogProdInovarSIGE)

#Region ". Constructors ."
        ''' <summary>
        ''' Default constructor for a new, unsaved row: it builds the schema, applies the base class
        ''' defaults, then marks the record new so a later Save inserts it.
        ''' </summary>
        Public Sub New()
            SetSQLProps()
            InitSetDefaults()
            MarkNew()
        End Sub

        ''' <summary>
        ''' When useDatabaseDefaults is False, neither ForceDefaults nor SetDefaults runs, so the
        ''' columns keep whatever the base class starts them with. MarkNew still runs in both cases,
        ''' so Save inserts either way.
        ''' </summary>
        Public Sub New(ByVal useDatabaseDefaults As Boolean)
            SetSQLProps()
            If useDatabaseDefaults Then
                ForceDefaults()
            End If
            MarkNew()
        End Sub

        ''' <summary>
        ''' Wrapper that applies the schema defaults; the loading constructors call it before
        ''' loading, so the loaded row's values replace the defaults.
        ''' </summary>
        Private Sub InitSetDefaults()
            SetDefaults()
        End Sub

        ''' <summary>
        ''' Loads the row whose primary key PK_LogProdInovarSIGE equals keyID. The schema must exist
        ''' before the load, which is why SetSQLProps comes first.
        ''' </summary>
        Public Sub New(ByVal keyID As Object)
            SetSQLProps()
            InitSetDefaults()
            LoadByKey(keyID)
        End Sub

        ''' <summary>
        ''' Loads a row by matching columnName against columnValue. columnName should be one of the
        ''' strings in the Columns structure.
        ''' </summary>
        Public Sub New(ByVal columnName As String, ByVal columnValue As Object)
            SetSQLProps()
            InitSetDefaults()
            LoadByParam(columnName, columnValue)
        End Sub

#End Region

#Region ". Schema and Query Accessor  ."
        ''' <summary>
        ''' Every constructor and the Schema property go through here, so the schema is always
        ''' registered before any column value is read or written.
        ''' </summary>
        Protected Shared Sub SetSQLProps()
            GetTableSchema()
        End Sub

        ''' <summary>
        ''' Lazy shared accessor: the first read builds the schema if BaseSchema is still Nothing,
        ''' and every later read returns that same shared object.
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
        ''' Runs its body only while IsSchemaInitialized is False, so the columns are added once per
        ''' process and not once per instance. The order of the Add calls fixes each column's
        ''' position, and the typed column properties below read columns by those positions.
        ''' </summary>
        Private Shared Sub GetTableSchema()
            If Not IsSchemaInitialized Then
                'Schema declaration
                Dim schema As New TableSchema.Table("M_LogProdInovarSIGE", TableType.Table, DataService.GetInstance("SubSonicProviderContabilidade"))
                schema.Columns = New TableSchema.TableColumnCollection
                schema.SchemaName = "dbo"
                '
                'columns
                '
                Dim colvarPKLogProdInovarSIGE As New TableSchema.TableColumn(schema)
                colvarPKLogProdInovarSIGE.ColumnName = "PK_LogProdInovarSIGE"
                colvarPKLogProdInovarSIGE.DataType = DbType.Int32
                colvarPKLogProdInovarSIGE.MaxLength = 0
                ' AutoIncrement marks the key as assigned by the database on insert, which is why
                ' Insert never sets PK_LogProdInovarSIGE.
                colvarPKLogProdInovarSIGE.AutoIncrement = True
                colvarPKLogProdInovarSIGE.IsNullable = False
                colvarPKLogProdInovarSIGE.IsPrimaryKey = True
                colvarPKLogProdInovarSIGE.IsForeignKey = False
                colvarPKLogProdInovarSIGE.IsReadOnly = False
                schema.Columns.Add(colvarPKLogProdInovarSIGE)

                Dim colvarFkEscola As New TableSchema.TableColumn(schema)
                colvarFkEscola.ColumnName = "Fk_Escola"
                colvarFkEscola.DataType = DbType.Int32
                colvarFkEscola.MaxLength = 0
                colvarFkEscola.AutoIncrement = False
                colvarFkEscola.IsNullable = True
                colvarFkEscola.IsPrimaryKey = False
                colvarFkEscola.IsForeignKey = False
                colvarFkEscola.IsReadOnly = False
                schema.Columns.Add(colvarFkEscola)

                Dim colvarAnoEconomico As New TableSchema.TableColumn(schema)
                colvarAnoEconomico.ColumnName = "AnoEconomico"
                colvarAnoEconomico.DataType = DbType.Int32
                colvarAnoEconomico.MaxLength = 0
                colvarAnoEconomico.AutoIncrement = False
                colvarAnoEconomico.IsNullable = True
                colvarAnoEconomico.IsPrimaryKey = False
                colvarAnoEconomico.IsForeignKey = False
                colvarAnoEconomico.IsReadOnly = False
                schema.Columns.Add(colvarAnoEconomico)

                Dim colvarFkEncargoASE As New TableSchema.TableColumn(schema)
                colvarFkEncargoASE.ColumnName = "Fk_EncargoASE"
                colvarFkEncargoASE.DataType = DbType.Int32
                colvarFkEncargoASE.MaxLength = 0
                colvarFkEncargoASE.AutoIncrement = False
                colvarFkEncargoASE.IsNullable = True
                colvarFkEncargoASE.IsPrimaryKey = False
                colvarFkEncargoASE.IsForeignKey = False
                colvarFkEncargoASE.IsReadOnly = False
                schema.Columns.Add(colvarFkEncargoASE)

                Dim colvarIdsProdutosNaoAssociado As New TableSchema.TableColumn(schema)
                colvarIdsProdutosNaoAssociado.ColumnName = "IdsProdutosNaoAssociado"
                colvarIdsProdutosNaoAssociado.DataType = DbType.AnsiString
                ' A MaxLength of -1 marks this text column as having no fixed length, unlike the
                ' 250-character user-name columns.
                colvarIdsProdutosNaoAssociado.MaxLength = -1
                colvarIdsProdutosNaoAssociado.AutoIncrement = False
                colvarIdsProdutosNaoAssociado.IsNullable = True
                colvarIdsProdutosNaoAssociado.IsPrimaryKey = False
                colvarIdsProdutosNaoAssociado.IsForeignKey = False
                colvarIdsProdutosNaoAssociado.IsReadOnly = False
                schema.Columns.Add(colvarIdsProdutosNaoAssociado)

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
                colvarCreatedBy.DataType = DbType.AnsiString
                ' CreatedBy, ModifiedBy and DeletedBy share the 250-character limit.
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

                Dim colvarFkRelNecASE As New TableSchema.TableColumn(schema)
                colvarFkRelNecASE.ColumnName = "Fk_RelNecASE"
                colvarFkRelNecASE.DataType = DbType.Int32
                colvarFkRelNecASE.MaxLength = 0
                colvarFkRelNecASE.AutoIncrement = False
                colvarFkRelNecASE.IsNullable = True
                colvarFkRelNecASE.IsPrimaryKey = False
                colvarFkRelNecASE.IsForeignKey = False
                colvarFkRelNecASE.IsReadOnly = False
                schema.Columns.Add(colvarFkRelNecASE)

                ' BaseSchema is set before the provider registration, so the Schema property stops
                ' rebuilding from here on.
                BaseSchema = schema
                '
                'add this schema to the provider
                '
                DataService.Providers("SubSonicProviderContabilidade").AddSchema("M_LogProdInovarSIGE", schema)
            End If
        End Sub

        ''' <summary>
        ''' Returns a query bound to the shared schema; reading Schema builds it first if no
        ''' instance has been created yet.
        ''' </summary>
        Public Shared Function CreateQuery() As Query
            Return New Query(Schema)
        End Function

#End Region

#Region ". Properties  ."
        ''' <summary>
        ''' Read as a plain Integer with no null handling, unlike the other integer columns; the key
        ''' is non-nullable in the schema.
        ''' </summary>
        <XmlAttribute("PK_LogProdInovarSIGE")> _
        Public Property PK_LogProdInovarSIGE() As Integer
            Get
                Return GetColumnValue(Of Integer)(Columns.PK_LogProdInovarSIGE)
            End Get
            Set(ByVal Value As Integer)
                SetColumnValue(Columns.PK_LogProdInovarSIGE, Value)
            End Set
        End Property

        <XmlAttribute("Fk_Escola")> _
        Public Property Fk_Escola() As Integer
            Get
                ' A database NULL is returned as 0, so a stored 0 and a missing value look the
                ' same here; read Fk_EscolaHasValue to tell them apart.
                Dim tempResult As Nullable(Of Integer) = GetColumnValue(Of Nullable(Of Integer))(Columns.Fk_Escola)
                If Not tempResult.HasValue Then
                    Return 0
                Else
                    Return tempResult.Value
                End If
            End Get
            Set(ByVal Value As Integer)
                SetColumnValue(Columns.Fk_Escola, Value)
            End Set
        End Property
        ''' <summary>
        ''' Excluded from XML serialization, so only the Fk_Escola attribute is written; a NULL row
        ''' serializes as Fk_Escola="0".
        ''' </summary>
        <XmlIgnore()> _
        Public Property Fk_EscolaHasValue() As Boolean
            Get
                If GetColumnValue(Of Nullable(Of Integer))(Columns.Fk_Escola) Is Nothing Then
                    Return False
                Else
                    Return True
                End If
            End Get
            Set(ByVal value As Boolean)
                ' Setting False always writes NULL. Setting True writes 0 only when the column is
                ' currently NULL and otherwise leaves the stored value alone. Example: NULL, then
                ' True, stores 0; 17, then True, stays 17.
                Dim currentValue As Nullable(Of Integer) = GetColumnValue(Of Nullable(Of Integer))(Columns.Fk_Escola)
                If Not value Then
                    SetColumnValue(Columns.Fk_Escola, Nothing)
                ElseIf value And Not currentValue.HasValue Then
                    SetColumnValue(Columns.Fk_Escola, CType(0, Integer))
                End If

            End Set
        End Property

        ''' <summary>
        ''' Same pattern as Fk_Escola: NULL reads as 0 and AnoEconomicoHasValue reports whether the
        ''' column really holds a value.
        ''' </summary>
        <XmlAttribute("AnoEconomico")> _
        Public Property AnoEconomico() As Integer
            Get
                Dim tempResult As Nullable(Of Integer) = GetColumnValue(Of Nullable(Of Integer))(Columns.AnoEconomico)
                If Not tempResult.HasValue Then
                    Return 0
                Else
                    Return tempResult.Value
                End If
            End Get
            Set(ByVal Value As Integer)
                SetColumnValue(Columns.AnoEconomico, Value)
            End Set
        End Property
        <XmlIgnore()> _
        Public Property AnoEconomicoHasValue() As Boolean
            Get
                If GetColumnValue(Of Nullable(Of Integer))(Columns.AnoEconomico) Is Nothing Then
                    Return False
                Else
                    Return True
                End If
            End Get
            Set(ByVal value As Boolean)
                ' As with Fk_EscolaHasValue, only the transition from NULL to True stores 0. An
                ' existing year is kept when True is set again.
                Dim currentValue As Nullable(Of Integer) = GetColumnValue(Of Nullable(Of Integer))(Columns.AnoEconomico)
                If Not value Then
                    SetColumnValue(Columns.AnoEconomico, Nothing)
                ElseIf value And Not currentValue.HasValue Then
                    SetColumnValue(Columns.AnoEconomico, CType(0, Integer))
                End If

            End Set
        End Property

        ''' <summary>
        ''' NULL reads as 0. Fk_EncargoASEHasValue below distinguishes a stored 0 from a missing
        ''' value.
        ''' </summary>
        <XmlAttribute("Fk_EncargoASE")> _
        Public Property Fk_EncargoASE() As Integer
            Get
                Dim tempResult As Nullable(Of Integer) = GetColumnValue(Of Nullable(Of Integer))(Columns.Fk_EncargoASE)
                If Not tempResult.HasValue Then
                    Return 0
                Else
                    Return tempResult.Value
                End If
            End Get
            Set(ByVal Value As Integer)
                SetColumnValue(Columns.Fk_EncargoASE, Value)
            End Set
        End Property
        <XmlIgnore()> _
        Public Property Fk_EncargoASEHasValue() As Boolean
            Get
                If GetColumnValue(Of Nullable(Of Integer))(Columns.Fk_EncargoASE) Is Nothing Then
                    Return False
                Else
                    Return True
                End If
            End Get
            Set(ByVal value As Boolean)
                Dim currentValue As Nullable(Of Integer) = GetColumnValue(Of Nullable(Of Integer))(Columns.Fk_EncargoASE)
                If Not value Then
                    SetColumnValue(Columns.Fk_EncargoASE, Nothing)
                ElseIf value And Not currentValue.HasValue Then
                    SetColumnValue(Columns.Fk_EncargoASE, CType(0, Integer))
                End If

            End Set
        End Property

        ''' <summary>
        ''' Strings need no HasValue companion: the value comes back straight from GetColumnValue,
        ''' with no substitute for NULL.
        ''' </summary>
        <XmlAttribute("IdsProdutosNaoAssociado")> _
        Public Property IdsProdutosNaoAssociado() As String
            Get
                Return GetColumnValue(Of String)(Columns.IdsProdutosNaoAssociado)
            End Get
            Set(ByVal Value As String)
                SetColumnValue(Columns.IdsProdutosNaoAssociado, Value)
            End Set
        End Property

        <XmlAttribute("CreatedOn")> _
        Public Property CreatedOn() As DateTime
            Get
                Dim varResult As DateTime
                Dim tempResult As Nullable(Of DateTime) = GetColumnValue(Of Nullable(Of DateTime))(Columns.CreatedOn)
                If (tempResult Is Nothing) Then
                    varResult = New DateTime(1900, 1, 1)
                Else
                    varResult = tempResult.Value
                End If
                Return varResult
            End Get
            Set(ByVal Value As DateTime)
                SetColumnValue(Columns.CreatedOn, Value)
            End Set
        End Property
        <XmlIgnore()> _
        Public Property CreatedOnHasValue() As Boolean
            Get
                If GetColumnValue(Of Nullable(Of DateTime))(Columns.CreatedOn) Is Nothing Then
                    Return False
                Else
                    Return True
                End If
            End Get
            Set(ByVal value As Boolean)
                Dim currentValue As Nullable(Of DateTime) = GetColumnValue(Of Nullable(Of DateTime))(Columns.CreatedOn)
                If Not value Then
                    SetColumnValue(Columns.CreatedOn, Nothing)
                ElseIf value And Not currentValue.HasValue Then
                    ' Setting True on a NULL CreatedOn stores the same 1900-01-01 value that the
                    ' getter reports for NULL, so the reading does not change but HasValue becomes
                    ' True.
                    SetColumnValue(Columns.CreatedOn, CType(New DateTime(1900, 1, 1), DateTime))
                End If

            End Set
        End Property

        <XmlAttribute("CreatedBy")> _
        Public Property CreatedBy() As String
            Get
                Return GetColumnValue(Of String)(Columns.CreatedBy)
            End Get
            Set(ByVal Value As String)
                SetColumnValue(Columns.CreatedBy, Value)
            End Set
        End Property

        ''' <summary>
        ''' Same NULL-to-1900-01-01 rule as CreatedOn; ModifiedOnHasValue reports whether a value is
        ''' actually stored.
        ''' </summary>
        <XmlAttribute("ModifiedOn")> _
        Public Property ModifiedOn() As DateTime
            Get
                Dim varResult As DateTime
                Dim tempResult As Nullable(Of DateTime) = GetColumnValue(Of Nullable(Of DateTime))(Columns.ModifiedOn)
                If (tempResult Is Nothing) Then
                    varResult = New DateTime(1900, 1, 1)
                Else
                    varResult = tempResult.Value
                End If
                Return varResult
            End Get
            Set(ByVal Value As DateTime)
                SetColumnValue(Columns.ModifiedOn, Value)
            End Set
        End Property
        <XmlIgnore()> _
        Public Property ModifiedOnHasValue() As Boolean
            Get
                If GetColumnValue(Of Nullable(Of DateTime))(Columns.ModifiedOn) Is Nothing Then
                    Return False
                Else
                    Return True
                End If
            End Get
            Set(ByVal value As Boolean)
                ' False clears the column to NULL; True fills in 1900-01-01 only if the column is
                ' NULL.
                Dim currentValue As Nullable(Of DateTime) = GetColumnValue(Of Nullable(Of DateTime))(Columns.ModifiedOn)
                If Not value Then
                    SetColumnValue(Columns.ModifiedOn, Nothing)
                ElseIf value And Not currentValue.HasValue Then
                    SetColumnValue(Columns.ModifiedOn, CType(New DateTime(1900, 1, 1), DateTime))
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
                Dim varResult As DateTime
                Dim tempResult As Nullable(Of DateTime) = GetColumnValue(Of Nullable(Of DateTime))(Columns.DeletedOn)
                If (tempResult Is Nothing) Then
                    varResult = New DateTime(1900, 1, 1)
                Else
                    varResult = tempResult.Value
                End If
                Return varResult
            End Get
            Set(ByVal Value As DateTime)
                SetColumnValue(Columns.DeletedOn, Value)
            End Set
        End Property
        <XmlIgnore()> _
        Public Property DeletedOnHasValue() As Boolean
            Get
                If GetColumnValue(Of Nullable(Of DateTime))(Columns.DeletedOn) Is Nothing Then
                    Return False
                Else
                    Return True
                End If
            End Get
            Set(ByVal value As Boolean)
                ' Follows the same rules as the other date flags: False clears to NULL, and True
                ' writes 1900-01-01 only over NULL.
                Dim currentValue As Nullable(Of DateTime) = GetColumnValue(Of Nullable(Of DateTime))(Columns.DeletedOn)
                If Not value Then
                    SetColumnValue(Columns.DeletedOn, Nothing)
                ElseIf value And Not currentValue.HasValue Then
                    SetColumnValue(Columns.DeletedOn, CType(New DateTime(1900, 1, 1), DateTime))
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

        ''' <summary>
        ''' NULL reads as 0; pair it with Fk_RelNecASEHasValue when 0 must not be read as a real
        ''' reference.
        ''' </summary>
        <XmlAttribute("Fk_RelNecASE")> _
        Public Property Fk_RelNecASE() As Integer
            Get
                Dim tempResult As Nullable(Of Integer) = GetColumnValue(Of Nullable(Of Integer))(Columns.Fk_RelNecASE)
                If Not tempResult.HasValue Then
                    Return 0
                Else
                    Return tempResult.Value
                End If
            End Get
            Set(ByVal Value As Integer)
                SetColumnValue(Columns.Fk_RelNecASE, Value)
            End Set
        End Property
        <XmlIgnore()> _
        Public Property Fk_RelNecASEHasValue() As Boolean
            Get
                If GetColumnValue(Of Nullable(Of Integer))(Columns.Fk_RelNecASE) Is Nothing Then
                    Return False
                Else
                    Return True
                End If
            End Get
            Set(ByVal value As Boolean)
                ' False writes NULL; True writes 0 only when the column is currently NULL.
                Dim currentValue As Nullable(Of Integer) = GetColumnValue(Of Nullable(Of Integer))(Columns.Fk_RelNecASE)
                If Not value Then
                    SetColumnValue(Columns.Fk_RelNecASE, Nothing)
                ElseIf value And Not currentValue.HasValue Then
                    SetColumnValue(Columns.Fk_RelNecASE, CType(0, Integer))
                End If

            End Set
        End Property

#End Region


#Region ". Inserts, Updates, Deletes  ."
        ''' <summary>
        ''' Inserts a record, can be used with the Object Data Source
        ''' </summary>
        Public Shared Sub Insert(ByVal varFk_Escola As Integer, ByVal varAnoEconomico As Integer, ByVal varFk_EncargoASE As Integer, ByVal varIdsProdutosNaoAssociado As String, ByVal varCreatedOn As DateTime, ByVal varCreatedBy As String, ByVal varModifiedOn As DateTime, ByVal varModifiedBy As String, ByVal varDeletedOn As DateTime, ByVal varDeletedBy As String, ByVal varFk_RelNecASE As Integer)
            ' The record is built with the default constructor, so it is marked new and Save
            ' inserts it. Every nullable column is set from a non-nullable argument, so this
            ' method always stores values and never NULL; passing 0 or 1900-01-01 stores exactly
            ' those values.
            Dim item As New M_LogProdInovarSIGE()

            item.Fk_Escola = varFk_Escola

            item.AnoEconomico = varAnoEconomico

            item.Fk_EncargoASE = varFk_EncargoASE

            item.IdsProdutosNaoAssociado = varIdsProdutosNaoAssociado

            item.CreatedOn = varCreatedOn

            item.CreatedBy = varCreatedBy

            item.ModifiedOn = varModifiedOn

            item.ModifiedBy = varModifiedBy

            item.DeletedOn = varDeletedOn

            item.DeletedBy = varDeletedBy

            item.Fk_RelNecASE = varFk_RelNecASE

            ' Inside a web request the request user's name is passed to Save; otherwise the
            ' current thread principal's name is used. Outside a web request,
            ' Thread.CurrentPrincipal must be set, since its Identity is read directly.
            If System.Web.HttpContext.Current IsNot Nothing Then
                item.Save(System.Web.HttpContext.Current.User.Identity.Name)
            Else
                item.Save(System.Threading.Thread.CurrentPrincipal.Identity.Name)
            End If
        End Sub

        ''' <summary>
        ''' Updates a record, can be used with the Object Data Source
        ''' </summary>
        Public Shared Sub Update(ByVal varPK_LogProdInovarSIGE As Integer, ByVal varFk_Escola As Integer, ByVal varAnoEconomico As Integer, ByVal varFk_EncargoASE As Integer, ByVal varIdsProdutosNaoAssociado As String, ByVal varCreatedOn As DateTime, ByVal varCreatedBy As String, ByVal varModifiedOn As DateTime, ByVal varModifiedBy As String, ByVal varDeletedOn As DateTime, ByVal varDeletedBy As String, ByVal varFk_RelNecASE As Integer)
            ' Writes every column of the row identified by varPK_LogProdInovarSIGE from the
            ' arguments without loading the row first, so any column a caller omits is overwritten
            ' rather than kept.
            Dim item As New M_LogProdInovarSIGE()

            item.PK_LogProdInovarSIGE = varPK_LogProdInovarSIGE

            item.Fk_Escola = varFk_Escola

            item.AnoEconomico = varAnoEconomico

            item.Fk_EncargoASE = varFk_EncargoASE

            item.IdsProdutosNaoAssociado = varIdsProdutosNaoAssociado

            item.CreatedOn = varCreatedOn

            item.CreatedBy = varCreatedBy

            item.ModifiedOn = varModifiedOn

            item.ModifiedBy = varModifiedBy

            item.DeletedOn = varDeletedOn

            item.DeletedBy = varDeletedBy

            item.Fk_RelNecASE = varFk_RelNecASE

            ' The default constructor marked the record new. Clearing IsNew makes Save issue an
            ' update keyed on the primary key instead of inserting a second row.
            item.IsNew = False

            ' The user name for Save is chosen the same way as in Insert.
            If System.Web.HttpContext.Current IsNot Nothing Then
                item.Save(System.Web.HttpContext.Current.User.Identity.Name)
            Else
                item.Save(System.Threading.Thread.CurrentPrincipal.Identity.Name)
            End If
        End Sub
#End Region

#Region ". Typed Columns  ."
        ''' <summary>
        ''' Typed column accessors index Schema.Columns by position, matching the order of the Add
        ''' calls in GetTableSchema. Index 0 is the first column added, PK_LogProdInovarSIGE.
        ''' Reordering those calls would silently change what each accessor returns.
        ''' </summary>
        Public Shared ReadOnly Property PK_LogProdInovarSIGEColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(0)
            End Get
        End Property

        Public Shared ReadOnly Property Fk_EscolaColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(1)
            End Get
        End Property

        Public Shared ReadOnly Property AnoEconomicoColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(2)
            End Get
        End Property

        Public Shared ReadOnly Property Fk_EncargoASEColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(3)
            End Get
        End Property

        Public Shared ReadOnly Property IdsProdutosNaoAssociadoColumn() As TableSchema.TableColumn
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

        Public Shared ReadOnly Property Fk_RelNecASEColumn() As TableSchema.TableColumn
            Get
                ' Index 11 is the twelfth and last Add call, Fk_RelNecASE.
                Return Schema.Columns(11)
            End Get
        End Property

#End Region

#Region "Columns Struct"
        ''' <summary>
        ''' Holds the column names that the property accessors pass to GetColumnValue and
        ''' SetColumnValue. Each string must equal the ColumnName given in GetTableSchema.
        ''' </summary>
        Public Structure Columns
            ''' <summary>
            ''' A Visual Basic structure must declare at least one instance member, and this field
            ''' meets that rule; the useful members are the shared names.
            ''' </summary>
            Dim x As Integer

            Public Shared PK_LogProdInovarSIGE As String = "PK_LogProdInovarSIGE"
            Public Shared Fk_Escola As String = "Fk_Escola"
            Public Shared AnoEconomico As String = "AnoEconomico"
            Public Shared Fk_EncargoASE As String = "Fk_EncargoASE"
            Public Shared IdsProdutosNaoAssociado As String = "IdsProdutosNaoAssociado"
            Public Shared CreatedOn As String = "CreatedOn"
            Public Shared CreatedBy As String = "CreatedBy"
            Public Shared ModifiedOn As String = "ModifiedOn"
            Public Shared ModifiedBy As String = "ModifiedBy"
            Public Shared DeletedOn As String = "DeletedOn"
            Public Shared DeletedBy As String = "DeletedBy"
            Public Shared Fk_RelNecASE As String = "Fk_RelNecASE"
        End Structure

#End Region

    End Class

End Namespace
