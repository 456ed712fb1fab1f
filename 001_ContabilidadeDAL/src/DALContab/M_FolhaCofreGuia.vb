' Maps one row of the dbo.M_FolhaCofreGuia table, reached through the
' SubSonicProviderContabilidade data provider, onto a SubSonic ActiveRecord. The table schema is
' built once on first use, stored in the shared base schema and registered with the provider.
' Every constructor and the Schema property go through SetSQLProps, so the schema exists before
' anything else runs. Each property reads or writes a column by the name held in the Columns
' structure. Nullable columns are exposed as plain values with fallbacks, each paired with a
' HasValue property that reports or sets null. The shared Insert and Update build a record from
' plain arguments and save it under the current user's name.
Imports SubSonic
Imports System
Imports SubSonic.Utilities
Imports System.Data
Imports System.Security.Permissions
Imports System.ComponentModel
Imports System.Xml.Serialization

Namespace DALContab

    ''' <summary>
    ''' Column values live in the base class and are reached only through GetColumnValue and
    ''' SetColumnValue with the names in Columns, so the column list in GetTableSchema, the Columns
    ''' names and the positional typed-column properties must stay in step.
    ''' </summary>
    <Serializable>
    Public Class M_FolhaCofreGuia
        Inherits ActiveRecord(Of M_FolhaCofreGuia)

#Region "Default Settings"
        ''' <summary>
        ''' Builds an empty record for insertion. The schema is ensured first so the default-setting
        ''' step has column definitions to read. Defaults are then applied, and the record is marked
        ''' new so that Save inserts it.
        ''' </summary>
        Public Sub New()
            SetSQLProps()
            InitSetDefaults()
            MarkNew()
        End Sub

        ''' <summary>
        ''' Unlike the parameterless constructor, passing False here applies no defaults at all and
        ''' leaves every column unset. Passing True uses ForceDefaults instead of SetDefaults.
        ''' Either way the record is marked new.
        ''' </summary>
        Public Sub New(useDatabaseDefaults As Boolean)
            SetSQLProps()
            If useDatabaseDefaults Then
                ForceDefaults()
            End If
            MarkNew()
        End Sub

        ''' <summary>
        ''' Thin wrapper so the constructors share one call to the base SetDefaults.
        ''' </summary>
        Private Sub InitSetDefaults()

            SetDefaults()

        End Sub

        ''' <summary>
        ''' Loads an existing row by primary key after defaults are applied; unlike the first two
        ''' constructors it does not call MarkNew itself.
        ''' </summary>
        Public Sub New(keyID As Object)
            SetSQLProps()
            InitSetDefaults()
            LoadByKey(keyID)
        End Sub

        ''' <summary>
        ''' Loads by matching a single column, named as in Columns, against the given value;
        ''' defaults are applied first, as in the key constructor.
        ''' </summary>
        Public Sub New(columnName As String, columnValue As Object)
            SetSQLProps()
            InitSetDefaults()
            LoadByParam(columnName, columnValue)
        End Sub

        ''' <summary>
        ''' Called from every constructor and from Schema; because GetTableSchema checks
        ''' IsSchemaInitialized, repeat calls do no rebuilding work.
        ''' </summary>
        Protected Shared Sub SetSQLProps()

            GetTableSchema()

        End Sub

#End Region

#Region "Schema and Query Accessor"
        ''' <summary>
        ''' Builds the schema lazily while BaseSchema is still Nothing, so shared members such as
        ''' CreateQuery and the typed-column properties work before any instance exists.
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
        ''' Builds the table definition only when IsSchemaInitialized is false. Columns are added in
        ''' a fixed order, with the primary key at position 0 and ModifiedBy at position 9. The
        ''' typed-column properties read them back by that position, so inserting or reordering a
        ''' column here shifts every one of them.
        ''' </summary>
        Private Shared Sub GetTableSchema()
            If Not IsSchemaInitialized Then
                'Schema declaration
                Dim schemaTable As New TableSchema.Table("M_FolhaCofreGuia", TableType.Table, DataService.GetInstance("SubSonicProviderContabilidade"))
                schemaTable.Columns = New TableSchema.TableColumnCollection()
                schemaTable.SchemaName = "dbo"
                'columns

                Dim colvarPK_FolhaCofreGuia As New TableSchema.TableColumn(schemaTable)
                colvarPK_FolhaCofreGuia.ColumnName = "PK_FolhaCofreGuia"
                colvarPK_FolhaCofreGuia.DataType = DbType.Int32
                colvarPK_FolhaCofreGuia.MaxLength = 0
                ' Identity key: AutoIncrement True means the database supplies the value, which is
                ' why Insert never sets PK_FolhaCofreGuia.
                colvarPK_FolhaCofreGuia.AutoIncrement = True
                colvarPK_FolhaCofreGuia.IsNullable = False
                colvarPK_FolhaCofreGuia.IsPrimaryKey = True
                colvarPK_FolhaCofreGuia.IsForeignKey = False
                colvarPK_FolhaCofreGuia.IsReadOnly = False
                schemaTable.Columns.Add(colvarPK_FolhaCofreGuia)

                ' Nullable integer declared with IsForeignKey False despite its FK prefix, so this
                ' schema defines no relation for it.
                Dim colvarFK_FolhaCofre As New TableSchema.TableColumn(schemaTable)
                colvarFK_FolhaCofre.ColumnName = "FK_FolhaCofre"
                colvarFK_FolhaCofre.DataType = DbType.Int32
                colvarFK_FolhaCofre.MaxLength = 0
                colvarFK_FolhaCofre.AutoIncrement = False
                colvarFK_FolhaCofre.IsNullable = True
                colvarFK_FolhaCofre.IsPrimaryKey = False
                colvarFK_FolhaCofre.IsForeignKey = False
                colvarFK_FolhaCofre.IsReadOnly = False
                schemaTable.Columns.Add(colvarFK_FolhaCofre)

                ' Declared the same way as FK_FolhaCofre: a nullable integer with no foreign-key
                ' flag.
                Dim colvarFK_Guia As New TableSchema.TableColumn(schemaTable)
                colvarFK_Guia.ColumnName = "FK_Guia"
                colvarFK_Guia.DataType = DbType.Int32
                colvarFK_Guia.MaxLength = 0
                colvarFK_Guia.AutoIncrement = False
                colvarFK_Guia.IsNullable = True
                colvarFK_Guia.IsPrimaryKey = False
                colvarFK_Guia.IsForeignKey = False
                colvarFK_Guia.IsReadOnly = False
                schemaTable.Columns.Add(colvarFK_Guia)

                ' The three Guia columns are nullable booleans, so a row can hold True, False or
                ' null for each; the matching properties collapse null to False.
                Dim colvarGuiaRepSaldo As New TableSchema.TableColumn(schemaTable)
                colvarGuiaRepSaldo.ColumnName = "GuiaRepSaldo"
                colvarGuiaRepSaldo.DataType = DbType.Boolean
                colvarGuiaRepSaldo.MaxLength = 0
                colvarGuiaRepSaldo.AutoIncrement = False
                colvarGuiaRepSaldo.IsNullable = True
                colvarGuiaRepSaldo.IsPrimaryKey = False
                colvarGuiaRepSaldo.IsForeignKey = False
                colvarGuiaRepSaldo.IsReadOnly = False
                schemaTable.Columns.Add(colvarGuiaRepSaldo)

                Dim colvarGuiaCompRec As New TableSchema.TableColumn(schemaTable)
                colvarGuiaCompRec.ColumnName = "GuiaCompRec"
                colvarGuiaCompRec.DataType = DbType.Boolean
                colvarGuiaCompRec.MaxLength = 0
                colvarGuiaCompRec.AutoIncrement = False
                colvarGuiaCompRec.IsNullable = True
                colvarGuiaCompRec.IsPrimaryKey = False
                colvarGuiaCompRec.IsForeignKey = False
                colvarGuiaCompRec.IsReadOnly = False
                schemaTable.Columns.Add(colvarGuiaCompRec)

                Dim colvarGuiaPessoal As New TableSchema.TableColumn(schemaTable)
                colvarGuiaPessoal.ColumnName = "GuiaPessoal"
                colvarGuiaPessoal.DataType = DbType.Boolean
                colvarGuiaPessoal.MaxLength = 0
                colvarGuiaPessoal.AutoIncrement = False
                colvarGuiaPessoal.IsNullable = True
                colvarGuiaPessoal.IsPrimaryKey = False
                colvarGuiaPessoal.IsForeignKey = False
                colvarGuiaPessoal.IsReadOnly = False
                schemaTable.Columns.Add(colvarGuiaPessoal)

                ' Audit columns: the two dates are nullable DateTime values, and the two By
                ' columns are AnsiString with MaxLength 50.
                Dim colvarCreatedOn As New TableSchema.TableColumn(schemaTable)
                colvarCreatedOn.ColumnName = "CreatedOn"
                colvarCreatedOn.DataType = DbType.DateTime
                colvarCreatedOn.MaxLength = 0
                colvarCreatedOn.AutoIncrement = False
                colvarCreatedOn.IsNullable = True
                colvarCreatedOn.IsPrimaryKey = False
                colvarCreatedOn.IsForeignKey = False
                colvarCreatedOn.IsReadOnly = False
                schemaTable.Columns.Add(colvarCreatedOn)

                Dim colvarCreatedBy As New TableSchema.TableColumn(schemaTable)
                colvarCreatedBy.ColumnName = "CreatedBy"
                colvarCreatedBy.DataType = DbType.AnsiString
                colvarCreatedBy.MaxLength = 50
                colvarCreatedBy.AutoIncrement = False
                colvarCreatedBy.IsNullable = True
                colvarCreatedBy.IsPrimaryKey = False
                colvarCreatedBy.IsForeignKey = False
                colvarCreatedBy.IsReadOnly = False
                schemaTable.Columns.Add(colvarCreatedBy)

                Dim colvarModifiedOn As New TableSchema.TableColumn(schemaTable)
                colvarModifiedOn.ColumnName = "ModifiedOn"
                colvarModifiedOn.DataType = DbType.DateTime
                colvarModifiedOn.MaxLength = 0
                colvarModifiedOn.AutoIncrement = False
                colvarModifiedOn.IsNullable = True
                colvarModifiedOn.IsPrimaryKey = False
                colvarModifiedOn.IsForeignKey = False
                colvarModifiedOn.IsReadOnly = False
                schemaTable.Columns.Add(colvarModifiedOn)

                Dim colvarModifiedBy As New TableSchema.TableColumn(schemaTable)
                colvarModifiedBy.ColumnName = "ModifiedBy"
                colvarModifiedBy.DataType = DbType.AnsiString
                colvarModifiedBy.MaxLength = 50
                colvarModifiedBy.AutoIncrement = False
                colvarModifiedBy.IsNullable = True
                colvarModifiedBy.IsPrimaryKey = False
                colvarModifiedBy.IsForeignKey = False
                colvarModifiedBy.IsReadOnly = False
                schemaTable.Columns.Add(colvarModifiedBy)

                ' BaseSchema is assigned before registration so that Schema returns this
                ' definition from now on. Adding it to the provider under the table name lets
                ' queries built from that name find the same definition.
                BaseSchema = schemaTable
                'add this schema to the provider
                'so we can query it later
                DataService.Providers("SubSonicProviderContabilidade").AddSchema("M_FolhaCofreGuia", schemaTable)
            End If
        End Sub

        ''' <summary>
        ''' Starts a SubSonic Query on this table; it goes through Schema, so the schema is built
        ''' first if needed.
        ''' </summary>
        Public Shared Function CreateQuery() As Query
            Return New Query(Schema)
        End Function
#End Region

#Region "Props"

        ''' <summary>
        ''' Read as a plain Integer because the column is declared non-nullable.
        ''' </summary>
        <XmlAttribute("PK_FolhaCofreGuia")>
        Public Property PK_FolhaCofreGuia As Integer
            Get
                Return GetColumnValue(Of Integer)(Columns.PK_FolhaCofreGuia)
            End Get
            Set(value As Integer)
                SetColumnValue(Columns.PK_FolhaCofreGuia, value)
            End Set
        End Property

        ''' <summary>
        ''' Null reads as 0, so 0 alone cannot tell an unset column from a stored zero;
        ''' FK_FolhaCofreHasValue makes that distinction. The setter always stores a value and never
        ''' null.
        ''' </summary>
        <XmlAttribute("FK_FolhaCofre")>
        Public Property FK_FolhaCofre As Integer
            Get
                Dim itemValue As Integer? = GetColumnValue(Of Integer?)(Columns.FK_FolhaCofre)
                If Not itemValue.HasValue Then
                    Return 0
                Else
                    Return itemValue.Value
                End If
            End Get
            Set(value As Integer)
                SetColumnValue(Columns.FK_FolhaCofre, value)
            End Set
        End Property

        ''' <summary>
        ''' Reports whether the column is non-null. Setting False stores null. Setting True stores 0
        ''' only when the column is currently null, and otherwise keeps the existing value. Example:
        ''' if the column holds 7, setting True leaves 7; if it is null, setting True gives 0;
        ''' setting False gives null whatever it held.
        ''' </summary>
        <XmlIgnore>
        Public Property FK_FolhaCofreHasValue As Boolean
            Get
                If GetColumnValue(Of Integer?)(Columns.FK_FolhaCofre).HasValue Then
                    Return True
                Else
                    Return False
                End If
            End Get
            Set(value As Boolean)
                Dim itemCheck As Integer? = GetColumnValue(Of Integer?)(Columns.FK_FolhaCofre)

                If Not value Then
                    SetColumnValue(Columns.FK_FolhaCofre, Nothing)
                Else
                    If value And Not itemCheck.HasValue Then
                        SetColumnValue(Columns.FK_FolhaCofre, 0)
                    End If
                End If

            End Set
        End Property

        ''' <summary>
        ''' Same as FK_FolhaCofre: null reads as 0, and FK_GuiaHasValue tells null apart from a
        ''' stored zero.
        ''' </summary>
        <XmlAttribute("FK_Guia")>
        Public Property FK_Guia As Integer
            Get
                Dim itemValue As Integer? = GetColumnValue(Of Integer?)(Columns.FK_Guia)
                If Not itemValue.HasValue Then
                    Return 0
                Else
                    Return itemValue.Value
                End If
            End Get
            Set(value As Integer)
                SetColumnValue(Columns.FK_Guia, value)
            End Set
        End Property

        ''' <summary>
        ''' Same switch as FK_FolhaCofreHasValue: False clears the column to null, and True fills in
        ''' 0 only when it is currently null.
        ''' </summary>
        <XmlIgnore>
        Public Property FK_GuiaHasValue As Boolean
            Get
                If GetColumnValue(Of Integer?)(Columns.FK_Guia).HasValue Then
                    Return True
                Else
                    Return False
                End If
            End Get
            Set(value As Boolean)
                Dim itemCheck As Integer? = GetColumnValue(Of Integer?)(Columns.FK_Guia)

                If Not value Then
                    SetColumnValue(Columns.FK_Guia, Nothing)
                Else
                    If value And Not itemCheck.HasValue Then
                        SetColumnValue(Columns.FK_Guia, 0)
                    End If
                End If

            End Set
        End Property

        ''' <summary>
        ''' Null reads as False, so False alone does not show whether the flag was stored;
        ''' GuiaRepSaldoHasValue tells the two apart.
        ''' </summary>
        <XmlAttribute("GuiaRepSaldo")>
        Public Property GuiaRepSaldo As Boolean
            Get
                Dim itemValue As Boolean? = GetColumnValue(Of Boolean?)(Columns.GuiaRepSaldo)
                If Not itemValue.HasValue Then
                    Return False
                Else
                    Return itemValue.Value
                End If
            End Get
            Set(value As Boolean)
                SetColumnValue(Columns.GuiaRepSaldo, value)
            End Set
        End Property

        ''' <summary>
        ''' False stores null. True stores False only when the column is null, so switching it on
        ''' never turns an existing True into False.
        ''' </summary>
        <XmlIgnore>
        Public Property GuiaRepSaldoHasValue As Boolean
            Get
                If GetColumnValue(Of Boolean?)(Columns.GuiaRepSaldo).HasValue Then
                    Return True
                Else
                    Return False
                End If
            End Get
            Set(value As Boolean)
                Dim itemCheck As Boolean? = GetColumnValue(Of Boolean?)(Columns.GuiaRepSaldo)

                If Not value Then
                    SetColumnValue(Columns.GuiaRepSaldo, Nothing)
                Else
                    If value And Not itemCheck.HasValue Then
                        SetColumnValue(Columns.GuiaRepSaldo, False)
                    End If
                End If

            End Set
        End Property

        ''' <summary>
        ''' Null reads as False; GuiaCompRecHasValue separates a stored False from null.
        ''' </summary>
        <XmlAttribute("GuiaCompRec")>
        Public Property GuiaCompRec As Boolean
            Get
                Dim itemValue As Boolean? = GetColumnValue(Of Boolean?)(Columns.GuiaCompRec)
                If Not itemValue.HasValue Then
                    Return False
                Else
                    Return itemValue.Value
                End If
            End Get
            Set(value As Boolean)
                SetColumnValue(Columns.GuiaCompRec, value)
            End Set
        End Property

        ''' <summary>
        ''' Same rule as GuiaRepSaldoHasValue: False clears the column to null, and True fills in
        ''' False only when it is null.
        ''' </summary>
        <XmlIgnore>
        Public Property GuiaCompRecHasValue As Boolean
            Get
                If GetColumnValue(Of Boolean?)(Columns.GuiaCompRec).HasValue Then
                    Return True
                Else
                    Return False
                End If
            End Get
            Set(value As Boolean)
                Dim itemCheck As Boolean? = GetColumnValue(Of Boolean?)(Columns.GuiaCompRec)

                If Not value Then
                    SetColumnValue(Columns.GuiaCompRec, Nothing)
                Else
                    If value And Not itemCheck.HasValue Then
                        SetColumnValue(Columns.GuiaCompRec, False)
                    End If
                End If

            End Set
        End Property

        ''' <summary>
        ''' Null reads as False; GuiaPessoalHasValue separates a stored False from null.
        ''' </summary>
        <XmlAttribute("GuiaPessoal")>
        Public Property GuiaPessoal As Boolean
            Get
                Dim itemValue As Boolean? = GetColumnValue(Of Boolean?)(Columns.GuiaPessoal)
                If Not itemValue.HasValue Then
                    Return False
                Else
                    Return itemValue.Value
                End If
            End Get
            Set(value As Boolean)
                SetColumnValue(Columns.GuiaPessoal, value)
            End Set
        End Property

        ''' <summary>
        ''' Same switch rule as the other flag HasValue properties: False clears to null, and True
        ''' fills in False only when null.
        ''' </summary>
        <XmlIgnore>
        Public Property GuiaPessoalHasValue As Boolean
            Get
                If GetColumnValue(Of Boolean?)(Columns.GuiaPessoal).HasValue Then
                    Return True
                Else
                    Return False
                End If
            End Get
            Set(value As Boolean)
                Dim itemCheck As Boolean? = GetColumnValue(Of Boolean?)(Columns.GuiaPessoal)

                If Not value Then
                    SetColumnValue(Columns.GuiaPessoal, Nothing)
                Else
                    If value And Not itemCheck.HasValue Then
                        SetColumnValue(Columns.GuiaPessoal, False)
                    End If
                End If

            End Set
        End Property

        ''' <summary>
        ''' Null reads as the fixed date 1 January 1900 instead of failing on an empty nullable.
        ''' Callers should check CreatedOnHasValue rather than compare against that date.
        ''' </summary>
        <XmlAttribute("CreatedOn")>
        Public Property CreatedOn As DateTime
            Get
                Dim result As DateTime
                Dim itemValue As DateTime? = GetColumnValue(Of DateTime?)(Columns.CreatedOn)
                If Not itemValue.HasValue Then
                    result = New DateTime(1900, 1, 1)
                Else
                    result = itemValue.Value
                End If
                Return result
            End Get
            Set(value As DateTime)
                SetColumnValue(Columns.CreatedOn, value)
            End Set
        End Property

        <XmlIgnore>
        Public Property CreatedOnHasValue As Boolean
            Get
                If GetColumnValue(Of DateTime?)(Columns.CreatedOn).HasValue Then
                    Return True
                Else
                    Return False
                End If
            End Get
            Set(value As Boolean)
                Dim itemCheck As DateTime? = GetColumnValue(Of DateTime?)(Columns.CreatedOn)

                If Not value Then
                    SetColumnValue(Columns.CreatedOn, Nothing)
                Else
                    ' When switched on while null, this stores the same 1900-01-01 value the
                    ' getter returns for null. The date read before and after is then identical,
                    ' and only HasValue changes.
                    If value And Not itemCheck.HasValue Then
                        SetColumnValue(Columns.CreatedOn, New DateTime(1900, 1, 1))
                    End If
                End If

            End Set
        End Property

        <XmlAttribute("CreatedBy")>
        Public Property CreatedBy As String
            Get
                Return GetColumnValue(Of String)(Columns.CreatedBy)
            End Get
            Set(value As String)
                SetColumnValue(Columns.CreatedBy, value)
            End Set
        End Property

        ''' <summary>
        ''' Same fallback as CreatedOn: null reads as 1 January 1900, and ModifiedOnHasValue tells
        ''' it apart from a stored date.
        ''' </summary>
        <XmlAttribute("ModifiedOn")>
        Public Property ModifiedOn As DateTime
            Get
                Dim result As DateTime
                Dim itemValue As DateTime? = GetColumnValue(Of DateTime?)(Columns.ModifiedOn)
                If Not itemValue.HasValue Then
                    result = New DateTime(1900, 1, 1)
                Else
                    result = itemValue.Value
                End If
                Return result
            End Get
            Set(value As DateTime)
                SetColumnValue(Columns.ModifiedOn, value)
            End Set
        End Property

        ''' <summary>
        ''' Same switch rule as CreatedOnHasValue, with 1900-01-01 as the value filled in.
        ''' </summary>
        <XmlIgnore>
        Public Property ModifiedOnHasValue As Boolean
            Get
                If GetColumnValue(Of DateTime?)(Columns.ModifiedOn).HasValue Then
                    Return True
                Else
                    Return False
                End If
            End Get
            Set(value As Boolean)
                Dim itemCheck As DateTime? = GetColumnValue(Of DateTime?)(Columns.ModifiedOn)

                If Not value Then
                    SetColumnValue(Columns.ModifiedOn, Nothing)
                Else
                    If value And Not itemCheck.HasValue Then
                        SetColumnValue(Columns.ModifiedOn, New DateTime(1900, 1, 1))
                    End If
                End If

            End Set
        End Property

        <XmlAttribute("ModifiedBy")>
        Public Property ModifiedBy As String
            Get
                Return GetColumnValue(Of String)(Columns.ModifiedBy)
            End Get
            Set(value As String)
                SetColumnValue(Columns.ModifiedBy, value)
            End Set
        End Property

#End Region

#Region "Inserir, Atualizar e Eliminar"

        ''' <summary>
        ''' Inserts a new row from plain values. The record comes from the parameterless
        ''' constructor, so it is marked new and Save inserts it. The key is left for the database
        ''' to generate and is not returned. Every nullable column receives a value, since these
        ''' setters never store null.
        ''' </summary>
        Public Shared Sub Insert(varFK_FolhaCofre As Integer, varFK_Guia As Integer, varGuiaRepSaldo As Boolean, varGuiaCompRec As Boolean, varGuiaPessoal As Boolean, varCreatedOn As DateTime, varCreatedBy As String, varModifiedOn As DateTime, varModifiedBy As String)
            Dim varM_FolhaCofreGuia As M_FolhaCofreGuia = New M_FolhaCofreGuia

            varM_FolhaCofreGuia.FK_FolhaCofre = varFK_FolhaCofre
            varM_FolhaCofreGuia.FK_Guia = varFK_Guia
            varM_FolhaCofreGuia.GuiaRepSaldo = varGuiaRepSaldo
            varM_FolhaCofreGuia.GuiaCompRec = varGuiaCompRec
            varM_FolhaCofreGuia.GuiaPessoal = varGuiaPessoal
            varM_FolhaCofreGuia.CreatedOn = varCreatedOn
            varM_FolhaCofreGuia.CreatedBy = varCreatedBy
            varM_FolhaCofreGuia.ModifiedOn = varModifiedOn
            varM_FolhaCofreGuia.ModifiedBy = varModifiedBy


            ' Outside a web request HttpContext.Current is Nothing, so the name comes from the
            ' thread's principal instead; the chosen name is what Save receives.
            If System.Web.HttpContext.Current IsNot Nothing Then
                varM_FolhaCofreGuia.Save(System.Web.HttpContext.Current.User.Identity.Name)
            Else
                varM_FolhaCofreGuia.Save(System.Threading.Thread.CurrentPrincipal.Identity.Name)

            End If
        End Sub

        ''' <summary>
        ''' Overwrites an existing row, found by key, with all supplied values. No row is loaded
        ''' first, so every column comes from the arguments, including CreatedOn and CreatedBy.
        ''' Nullable columns cannot be set to null through this method.
        ''' </summary>
        Public Shared Sub Update(varPK_FolhaCofreGuia As Integer, varFK_FolhaCofre As Integer, varFK_Guia As Integer, varGuiaRepSaldo As Boolean, varGuiaCompRec As Boolean, varGuiaPessoal As Boolean, varCreatedOn As DateTime, varCreatedBy As String, varModifiedOn As DateTime, varModifiedBy As String)
            Dim varM_FolhaCofreGuia As M_FolhaCofreGuia = New M_FolhaCofreGuia

            varM_FolhaCofreGuia.PK_FolhaCofreGuia = varPK_FolhaCofreGuia
            varM_FolhaCofreGuia.FK_FolhaCofre = varFK_FolhaCofre
            varM_FolhaCofreGuia.FK_Guia = varFK_Guia
            varM_FolhaCofreGuia.GuiaRepSaldo = varGuiaRepSaldo
            varM_FolhaCofreGuia.GuiaCompRec = varGuiaCompRec
            varM_FolhaCofreGuia.GuiaPessoal = varGuiaPessoal
            varM_FolhaCofreGuia.CreatedOn = varCreatedOn
            varM_FolhaCofreGuia.CreatedBy = varCreatedBy
            varM_FolhaCofreGuia.ModifiedOn = varModifiedOn
            varM_FolhaCofreGuia.ModifiedBy = varModifiedBy

            ' The constructor called MarkNew, so without clearing IsNew here Save would insert a
            ' new row instead of updating the one with varPK_FolhaCofreGuia.
            varM_FolhaCofreGuia.IsNew = False
            If System.Web.HttpContext.Current IsNot Nothing Then
                varM_FolhaCofreGuia.Save(System.Web.HttpContext.Current.User.Identity.Name)
            Else
                varM_FolhaCofreGuia.Save(System.Threading.Thread.CurrentPrincipal.Identity.Name)
            End If
        End Sub


#End Region

#Region "Typed Columns"

        ''' <summary>
        ''' Each typed-column property returns a column by its position in the order GetTableSchema
        ''' adds them, from 0 for PK_FolhaCofreGuia to 9 for ModifiedBy. Going through Schema also
        ''' builds the schema if needed.
        ''' </summary>
        Public Shared ReadOnly Property PK_FolhaCofreGuiaColumn As TableSchema.TableColumn
            Get
                Return Schema.Columns(0)
            End Get
        End Property


        Public Shared ReadOnly Property FK_FolhaCofreColumn As TableSchema.TableColumn
            Get
                Return Schema.Columns(1)
            End Get
        End Property


        Public Shared ReadOnly Property FK_GuiaColumn As TableSchema.TableColumn
            Get
                Return Schema.Columns(2)
            End Get
        End Property


        Public Shared ReadOnly Property GuiaRepSaldoColumn As TableSchema.TableColumn
            Get
                Return Schema.Columns(3)
            End Get
        End Property


        Public Shared ReadOnly Property GuiaCompRecColumn As TableSchema.TableColumn
            Get
                Return Schema.Columns(4)
            End Get
        End Property


        Public Shared ReadOnly Property GuiaPessoalColumn As TableSchema.TableColumn
            Get
                Return Schema.Columns(5)
            End Get
        End Property


        Public Shared ReadOnly Property CreatedOnColumn As TableSchema.TableColumn
            Get
                Return Schema.Columns(6)
            End Get
        End Property


        Public Shared ReadOnly Property CreatedByColumn As TableSchema.TableColumn
            Get
                Return Schema.Columns(7)
            End Get
        End Property


        Public Shared ReadOnly Property ModifiedOnColumn As TableSchema.TableColumn
            Get
                Return Schema.Columns(8)
            End Get
        End Property


        Public Shared ReadOnly Property ModifiedByColumn As TableSchema.TableColumn
            Get
                Return Schema.Columns(9)
            End Get
        End Property

#End Region

#Region "Columns Struct"
        ''' <summary>
        ''' Column names used as keys by every property getter and setter; each must match a
        ''' ColumnName in GetTableSchema exactly.
        ''' </summary>
        Public Structure Columns
            Dim x As Integer
            Public Shared PK_FolhaCofreGuia As String = "PK_FolhaCofreGuia"
            Public Shared FK_FolhaCofre As String = "FK_FolhaCofre"
            Public Shared FK_Guia As String = "FK_Guia"
            Public Shared GuiaRepSaldo As String = "GuiaRepSaldo"
            Public Shared GuiaCompRec As String = "GuiaCompRec"
            Public Shared GuiaPessoal As String = "GuiaPessoal"
            Public Shared CreatedOn As String = "CreatedOn"
            Public Shared CreatedBy As String = "CreatedBy"
            Public Shared ModifiedOn As String = "ModifiedOn"
            Public Shared ModifiedBy As String = "ModifiedBy"
        End Structure

#End Region
    End Class
End Namespace
