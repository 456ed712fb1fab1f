' Maps the dbo.D_EncerramentoLiquidacao table onto a SubSonic ActiveRecord. A shared schema is
' built once and registered with the SubSonicProviderContabilidade provider, and constructors,
' queries and column accessors reach it through SetSQLProps or Schema. Typed properties read and
' write column values by the names in the Columns structure, turning database nulls into 0 or 1
' January 1900, and HasValue companions expose and set the null state. The shared Insert and
' Update helpers fill a fresh instance from arguments and save it under the current web or thread
' user name. The indexed Column properties depend on the column order fixed in GetTableSchema.
Imports SubSonic
Imports System.Web
Imports System.Xml.Serialization

Namespace DALContab

    ''' <summary>
    ''' This is an ActiveRecord class which wraps the D_EncerramentoLiquidacao table.
    ''' </summary>
    <Serializable()>
    Public Class D_EncerramentoLiquidacao
        Inherits ActiveRecord(Of D_EncerramentoLiquidacao)

        ''' <summary>
        ''' The schema is ensured before defaults are applied. MarkNew then flags the record as new,
        ''' so a later Save inserts a row instead of updating one.
        ''' </summary>
        Public Sub New()
            SetSQLProps()
            InitSetDefaults()
            MarkNew()
        End Sub

        ''' <summary>
        ''' Alternative new-record constructor that never calls SetDefaults. When
        ''' useDatabaseDefaults is True, ForceDefaults runs instead; when False, no defaults are
        ''' applied at all. Either way the record is still marked new.
        ''' </summary>
        Public Sub New(useDatabaseDefaults As Boolean)
            SetSQLProps()
            If useDatabaseDefaults Then
                ForceDefaults()
            End If
            MarkNew()
        End Sub

        ''' <summary>
        ''' The single place the loading and parameterless constructors go through to apply column
        ''' defaults.
        ''' </summary>
        Private Sub InitSetDefaults()
            SetDefaults()
        End Sub

        ''' <summary>
        ''' Loads an existing row by primary key value; for example, New D_EncerramentoLiquidacao(5)
        ''' looks up PK_EncerramentoLiquidacao = 5. Defaults are applied before the load.
        ''' </summary>
        Public Sub New(keyID As Object)
            SetSQLProps()
            InitSetDefaults()
            LoadByKey(keyID)
        End Sub

        ''' <summary>
        ''' Loads by an arbitrary column, for example ("FK_Escola", 3). The name should match one of
        ''' the ColumnName values defined in GetTableSchema.
        ''' </summary>
        Public Sub New(columnName As String, columnValue As Object)
            SetSQLProps()
            InitSetDefaults()
            LoadByParam(columnName, columnValue)
        End Sub

        ''' <summary>
        ''' Every constructor calls this before touching column values. It only delegates to
        ''' GetTableSchema, whose IsSchemaInitialized guard keeps the build to once per type.
        ''' </summary>
        Protected Shared Sub SetSQLProps()
            GetTableSchema()
        End Sub

        ''' <summary>
        ''' Shadows the base Schema so callers get this table's definition. It is built lazily on
        ''' first access, so shared members such as CreateQuery and the Column properties work
        ''' before any instance exists.
        ''' </summary>
        Public Shared Shadows ReadOnly Property Schema() As TableSchema.Table
            Get
                If BaseSchema Is Nothing Then
                    SetSQLProps()
                End If
                Return BaseSchema
            End Get
        End Property

        ''' <summary>
        ''' Columns are added in a fixed order: PK at index 0 through DeletedBy at index 10. The
        ''' Column properties at the end of the class read them by that index, so adding, removing
        ''' or reordering a column here means renumbering them too.
        ''' </summary>
        Private Shared Sub GetTableSchema()
            If Not IsSchemaInitialized Then
                ' The table is tied to the SubSonicProviderContabilidade provider, under schema
                ' dbo. The same provider name is used when the schema is registered at the end of
                ' this method.
                Dim schemaTable As TableSchema.Table = New TableSchema.Table("D_EncerramentoLiquidacao", TableType.Table, DataService.GetInstance("SubSonicProviderContabilidade"))
                schemaTable.Columns = New TableSchema.TableColumnCollection()
                schemaTable.SchemaName = "dbo"

                ' The primary key is an Int32 identity (AutoIncrement) and is not nullable. It is
                ' the only non-nullable column, which is why only its property reads a plain
                ' Integer with no HasValue companion.
                Dim colvarPKEncerramentoLiquidacao As TableSchema.TableColumn = New TableSchema.TableColumn(schemaTable)
                colvarPKEncerramentoLiquidacao.ColumnName = "PK_EncerramentoLiquidacao"
                colvarPKEncerramentoLiquidacao.DataType = DbType.Int32
                colvarPKEncerramentoLiquidacao.MaxLength = 0
                colvarPKEncerramentoLiquidacao.AutoIncrement = True
                colvarPKEncerramentoLiquidacao.IsNullable = False
                colvarPKEncerramentoLiquidacao.IsPrimaryKey = True
                colvarPKEncerramentoLiquidacao.IsForeignKey = False
                colvarPKEncerramentoLiquidacao.IsReadOnly = False
                schemaTable.Columns.Add(colvarPKEncerramentoLiquidacao)

                ' This and the other FK_ columns are nullable Int32 and carry IsForeignKey = False
                ' in this schema, so no relation is declared here.
                Dim colvarFKReceitaNC As TableSchema.TableColumn = New TableSchema.TableColumn(schemaTable)
                colvarFKReceitaNC.ColumnName = "FK_ReceitaNC"
                colvarFKReceitaNC.DataType = DbType.Int32
                colvarFKReceitaNC.MaxLength = 0
                colvarFKReceitaNC.AutoIncrement = False
                colvarFKReceitaNC.IsNullable = True
                colvarFKReceitaNC.IsPrimaryKey = False
                colvarFKReceitaNC.IsForeignKey = False
                colvarFKReceitaNC.IsReadOnly = False
                schemaTable.Columns.Add(colvarFKReceitaNC)

                Dim colvarFKReceitaNCAbertura As TableSchema.TableColumn = New TableSchema.TableColumn(schemaTable)
                colvarFKReceitaNCAbertura.ColumnName = "FK_ReceitaNCAbertura"
                colvarFKReceitaNCAbertura.DataType = DbType.Int32
                colvarFKReceitaNCAbertura.MaxLength = 0
                colvarFKReceitaNCAbertura.AutoIncrement = False
                colvarFKReceitaNCAbertura.IsNullable = True
                colvarFKReceitaNCAbertura.IsPrimaryKey = False
                colvarFKReceitaNCAbertura.IsForeignKey = False
                colvarFKReceitaNCAbertura.IsReadOnly = False
                schemaTable.Columns.Add(colvarFKReceitaNCAbertura)

                Dim colvarAnoEncerramento As TableSchema.TableColumn = New TableSchema.TableColumn(schemaTable)
                colvarAnoEncerramento.ColumnName = "AnoEncerramento"
                colvarAnoEncerramento.DataType = DbType.Int32
                colvarAnoEncerramento.MaxLength = 0
                colvarAnoEncerramento.AutoIncrement = False
                colvarAnoEncerramento.IsNullable = True
                colvarAnoEncerramento.IsPrimaryKey = False
                colvarAnoEncerramento.IsForeignKey = False
                colvarAnoEncerramento.IsReadOnly = False
                schemaTable.Columns.Add(colvarAnoEncerramento)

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

                ' The string columns are AnsiString with MaxLength 250; the Int32 and DateTime
                ' columns use MaxLength 0.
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
                ' Stores the finished definition in the shared base field that Schema returns. The
                ' same table instance is then handed to the provider.
                BaseSchema = schemaTable
                'add this schema to the provider
                'so we can query it later
                DataService.Providers("SubSonicProviderContabilidade").AddSchema("D_EncerramentoLiquidacao", schemaTable)
            End If
        End Sub

        ''' <summary>
        ''' Returns a SubSonic Query over this table. Going through Schema guarantees the schema
        ''' exists even if no record has been constructed yet.
        ''' </summary>
        Public Shared Function CreateQuery() As Query
            Return New Query(Schema)
        End Function

#Region "Props"
        ''' <summary>
        ''' Read as a plain Integer because the column is non-nullable. Setting it is how Update
        ''' targets an existing row.
        ''' </summary>
        <XmlAttribute("PK_EncerramentoLiquidacao")>
        Public Property PK_EncerramentoLiquidacao() As Integer
            Get
                Return GetColumnValue(Of Integer)(Columns.PK_EncerramentoLiquidacao)
            End Get
            Set(value As Integer)
                SetColumnValue(Columns.PK_EncerramentoLiquidacao, value)
            End Set
        End Property

        ''' <summary>
        ''' A database null reads as 0 here, so a stored 0 and a null look the same; use
        ''' FK_ReceitaNCHasValue to tell them apart.
        ''' </summary>
        <XmlAttribute("FK_ReceitaNC")>
        Public Property FK_ReceitaNC() As Integer
            Get
                Dim value As Integer? = GetColumnValue(Of Integer?)(Columns.FK_ReceitaNC)
                Return If(value Is Nothing, 0, value.Value)
            End Get
            Set(value As Integer)
                SetColumnValue(Columns.FK_ReceitaNC, value)
            End Set
        End Property

        ''' <summary>
        ''' Companion that is excluded from XML serialization. Getting it returns True when the
        ''' column holds a value. Setting it to False writes Nothing (null). Setting it to True
        ''' writes 0 only when the column is currently null, so a stored 42 stays 42 while a null
        ''' becomes 0.
        ''' </summary>
        <XmlIgnore()>
        Public Property FK_ReceitaNCHasValue() As Boolean
            Get
                Return Not GetColumnValue(Of Integer?)(Columns.FK_ReceitaNC) Is Nothing
            End Get
            Set(value As Boolean)
                Dim currentValue As Integer? = GetColumnValue(Of Integer?)(Columns.FK_ReceitaNC)
                If Not value Then
                    SetColumnValue(Columns.FK_ReceitaNC, Nothing)
                ElseIf value And currentValue Is Nothing Then
                    SetColumnValue(Columns.FK_ReceitaNC, 0)
                End If
            End Set
        End Property

        ''' <summary>
        ''' Same null handling as FK_ReceitaNC: a null reads as 0.
        ''' </summary>
        <XmlAttribute("FK_ReceitaNCAbertura")>
        Public Property FK_ReceitaNCAbertura() As Integer
            Get
                Dim value As Integer? = GetColumnValue(Of Integer?)(Columns.FK_ReceitaNCAbertura)
                Return If(value Is Nothing, 0, value.Value)
            End Get
            Set(value As Integer)
                SetColumnValue(Columns.FK_ReceitaNCAbertura, value)
            End Set
        End Property

        ''' <summary>
        ''' Same rules as FK_ReceitaNCHasValue, applied to FK_ReceitaNCAbertura.
        ''' </summary>
        <XmlIgnore()>
        Public Property FK_ReceitaNCAberturaHasValue() As Boolean
            Get
                Return Not GetColumnValue(Of Integer?)(Columns.FK_ReceitaNCAbertura) Is Nothing
            End Get
            Set(value As Boolean)
                Dim currentValue As Integer? = GetColumnValue(Of Integer?)(Columns.FK_ReceitaNCAbertura)
                If Not value Then
                    SetColumnValue(Columns.FK_ReceitaNCAbertura, Nothing)
                ElseIf value And currentValue Is Nothing Then
                    SetColumnValue(Columns.FK_ReceitaNCAbertura, 0)
                End If
            End Set
        End Property

        ''' <summary>
        ''' A null year reads as 0, which a caller can't tell from a real 0 without
        ''' AnoEncerramentoHasValue.
        ''' </summary>
        <XmlAttribute("AnoEncerramento")>
        Public Property AnoEncerramento() As Integer
            Get
                Dim value As Integer? = GetColumnValue(Of Integer?)(Columns.AnoEncerramento)
                Return If(value Is Nothing, 0, value.Value)
            End Get
            Set(value As Integer)
                SetColumnValue(Columns.AnoEncerramento, value)
            End Set
        End Property

        ''' <summary>
        ''' Setting it to True on a null year stores 0; setting it to False clears the year to null.
        ''' </summary>
        <XmlIgnore()>
        Public Property AnoEncerramentoHasValue() As Boolean
            Get
                Return Not GetColumnValue(Of Integer?)(Columns.AnoEncerramento) Is Nothing
            End Get
            Set(value As Boolean)
                Dim currentValue As Integer? = GetColumnValue(Of Integer?)(Columns.AnoEncerramento)
                If Not value Then
                    SetColumnValue(Columns.AnoEncerramento, Nothing)
                ElseIf value And currentValue Is Nothing Then
                    SetColumnValue(Columns.AnoEncerramento, 0)
                End If
            End Set
        End Property

        ''' <summary>
        ''' Same null-as-0 reading as the other nullable Int32 columns.
        ''' </summary>
        <XmlAttribute("FK_Escola")>
        Public Property FK_Escola() As Integer
            Get
                Dim value As Integer? = GetColumnValue(Of Integer?)(Columns.FK_Escola)
                Return If(value Is Nothing, 0, value.Value)
            End Get
            Set(value As Integer)
                SetColumnValue(Columns.FK_Escola, value)
            End Set
        End Property

        ''' <summary>
        ''' Same rules as FK_ReceitaNCHasValue, applied to FK_Escola.
        ''' </summary>
        <XmlIgnore()>
        Public Property FK_EscolaHasValue() As Boolean
            Get
                Return Not GetColumnValue(Of Integer?)(Columns.FK_Escola) Is Nothing
            End Get
            Set(value As Boolean)
                Dim currentValue As Integer? = GetColumnValue(Of Integer?)(Columns.FK_Escola)
                If Not value Then
                    SetColumnValue(Columns.FK_Escola, Nothing)
                ElseIf value And currentValue Is Nothing Then
                    SetColumnValue(Columns.FK_Escola, 0)
                End If
            End Set
        End Property

        ''' <summary>
        ''' A null date reads as 1 January 1900, so a real 1900-01-01 stored in the column can't be
        ''' told apart from null here; check CreatedOnHasValue.
        ''' </summary>
        <XmlAttribute("CreatedOn")>
        Public Property CreatedOn() As DateTime
            Get
                Dim value As DateTime? = GetColumnValue(Of DateTime?)(Columns.CreatedOn)
                Return If(value Is Nothing, New DateTime(1900, 1, 1), value.Value)
            End Get
            Set(value As DateTime)
                SetColumnValue(Columns.CreatedOn, value)
            End Set
        End Property

        ''' <summary>
        ''' Setting it to True on a null column stores 1900-01-01, the same value the getter
        ''' substitutes for null. CreatedOn therefore reads the same before and after, while
        ''' CreatedOnHasValue flips from False to True.
        ''' </summary>
        <XmlIgnore()>
        Public Property CreatedOnHasValue() As Boolean
            Get
                Return Not GetColumnValue(Of DateTime?)(Columns.CreatedOn) Is Nothing
            End Get
            Set(value As Boolean)
                Dim currentValue As DateTime? = GetColumnValue(Of DateTime?)(Columns.CreatedOn)
                If Not value Then
                    SetColumnValue(Columns.CreatedOn, Nothing)
                ElseIf value And currentValue Is Nothing Then
                    SetColumnValue(Columns.CreatedOn, New DateTime(1900, 1, 1))
                End If
            End Set
        End Property

        ''' <summary>
        ''' String columns pass null straight through, so they need no HasValue companion.
        ''' </summary>
        <XmlAttribute("CreatedBy")>
        Public Property CreatedBy() As String
            Get
                Return GetColumnValue(Of String)(Columns.CreatedBy)
            End Get
            Set(value As String)
                SetColumnValue(Columns.CreatedBy, value)
            End Set
        End Property

        ''' <summary>
        ''' Same 1900-01-01 substitution for null as CreatedOn.
        ''' </summary>
        <XmlAttribute("ModifiedOn")>
        Public Property ModifiedOn() As DateTime
            Get
                Dim value As DateTime? = GetColumnValue(Of DateTime?)(Columns.ModifiedOn)
                Return If(value Is Nothing, New DateTime(1900, 1, 1), value.Value)
            End Get
            Set(value As DateTime)
                SetColumnValue(Columns.ModifiedOn, value)
            End Set
        End Property

        ''' <summary>
        ''' Same rules as CreatedOnHasValue, applied to ModifiedOn.
        ''' </summary>
        <XmlIgnore()>
        Public Property ModifiedOnHasValue() As Boolean
            Get
                Return Not GetColumnValue(Of DateTime?)(Columns.ModifiedOn) Is Nothing
            End Get
            Set(value As Boolean)
                Dim currentValue As DateTime? = GetColumnValue(Of DateTime?)(Columns.ModifiedOn)
                If Not value Then
                    SetColumnValue(Columns.ModifiedOn, Nothing)
                ElseIf value And currentValue Is Nothing Then
                    SetColumnValue(Columns.ModifiedOn, New DateTime(1900, 1, 1))
                End If
            End Set
        End Property

        <XmlAttribute("ModifiedBy")>
        Public Property ModifiedBy() As String
            Get
                Return GetColumnValue(Of String)(Columns.ModifiedBy)
            End Get
            Set(value As String)
                SetColumnValue(Columns.ModifiedBy, value)
            End Set
        End Property

        ''' <summary>
        ''' Same 1900-01-01 substitution for null as CreatedOn.
        ''' </summary>
        <XmlAttribute("DeletedOn")>
        Public Property DeletedOn() As DateTime
            Get
                Dim value As DateTime? = GetColumnValue(Of DateTime?)(Columns.DeletedOn)
                Return If(value Is Nothing, New DateTime(1900, 1, 1), value.Value)
            End Get
            Set(value As DateTime)
                SetColumnValue(Columns.DeletedOn, value)
            End Set
        End Property

        ''' <summary>
        ''' Same rules as CreatedOnHasValue, applied to DeletedOn.
        ''' </summary>
        <XmlIgnore()>
        Public Property DeletedOnHasValue() As Boolean
            Get
                Return Not GetColumnValue(Of DateTime?)(Columns.DeletedOn) Is Nothing
            End Get
            Set(value As Boolean)
                Dim currentValue As DateTime? = GetColumnValue(Of DateTime?)(Columns.DeletedOn)
                If Not value Then
                    SetColumnValue(Columns.DeletedOn, Nothing)
                ElseIf value And currentValue Is Nothing Then
                    SetColumnValue(Columns.DeletedOn, New DateTime(1900, 1, 1))
                End If
            End Set
        End Property

        <XmlAttribute("DeletedBy")>
        Public Property DeletedBy() As String
            Get
                Return GetColumnValue(Of String)(Columns.DeletedBy)
            End Get
            Set(value As String)
                SetColumnValue(Columns.DeletedBy, value)
            End Set
        End Property
#End Region


#Region "Inserir/Alterar"
        ''' <summary>
        ''' Fills a fresh instance from plain values and saves it as a new row. Every Int32 and
        ''' DateTime argument is a non-nullable value, so those nullable columns always receive one;
        ''' for example, passing 0 for FK_Escola stores 0, not null. Only the string arguments can
        ''' carry Nothing into a column.
        ''' </summary>
        Public Overloads Shared Sub Insert(varFK_ReceitaNC As Integer, varFK_ReceitaNCAbertura As Integer, varAnoEncerramento As Integer, varFK_Escola As Integer, varCreatedOn As DateTime, varCreatedBy As String, varModifiedOn As DateTime, varModifiedBy As String, varDeletedOn As DateTime, varDeletedBy As String)
            Dim item As D_EncerramentoLiquidacao = New D_EncerramentoLiquidacao()

            item.FK_ReceitaNC = varFK_ReceitaNC
            item.FK_ReceitaNCAbertura = varFK_ReceitaNCAbertura
            item.AnoEncerramento = varAnoEncerramento
            item.FK_Escola = varFK_Escola
            item.CreatedOn = varCreatedOn
            item.CreatedBy = varCreatedBy
            item.ModifiedOn = varModifiedOn
            item.ModifiedBy = varModifiedBy
            item.DeletedOn = varDeletedOn
            item.DeletedBy = varDeletedBy

            ' Save gets the user name from the web request when an HttpContext exists. Otherwise
            ' it uses the current thread principal's name.
            If System.Web.HttpContext.Current IsNot Nothing Then
                item.Save(System.Web.HttpContext.Current.User.Identity.Name)
            Else
                item.Save(System.Threading.Thread.CurrentPrincipal.Identity.Name)
            End If
        End Sub

        ''' <summary>
        ''' Updates by primary key without loading the row first. All eleven columns, including the
        ''' Created and Deleted ones, are overwritten with the arguments, so callers must pass the
        ''' current values of any column they don't mean to change.
        ''' </summary>
        Public Overloads Shared Sub Update(varPK_EncerramentoLiquidacao As Integer, varFK_ReceitaNC As Integer, varFK_ReceitaNCAbertura As Integer, varAnoEncerramento As Integer, varFK_Escola As Integer, varCreatedOn As DateTime, varCreatedBy As String, varModifiedOn As DateTime, varModifiedBy As String, varDeletedOn As DateTime, varDeletedBy As String)
            Dim item As D_EncerramentoLiquidacao = New D_EncerramentoLiquidacao()

            item.PK_EncerramentoLiquidacao = varPK_EncerramentoLiquidacao
            item.FK_ReceitaNC = varFK_ReceitaNC
            item.FK_ReceitaNCAbertura = varFK_ReceitaNCAbertura
            item.AnoEncerramento = varAnoEncerramento
            item.FK_Escola = varFK_Escola
            item.CreatedOn = varCreatedOn
            item.CreatedBy = varCreatedBy
            item.ModifiedOn = varModifiedOn
            item.ModifiedBy = varModifiedBy
            item.DeletedOn = varDeletedOn
            item.DeletedBy = varDeletedBy

            ' The parameterless constructor marked the record new. Clearing IsNew makes Save write
            ' to the existing row identified by PK_EncerramentoLiquidacao instead of inserting a
            ' new one.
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
        ''' Column names as shared strings, used by every property accessor. Each must equal the
        ''' ColumnName set for that column in GetTableSchema.
        ''' </summary>
        Public Structure Columns
            ''' <summary>
            ''' A Visual Basic Structure must declare at least one instance member, and this field
            ''' meets that requirement; nothing here reads it.
            ''' </summary>
            Dim x As Integer
            Public Shared PK_EncerramentoLiquidacao As String = "PK_EncerramentoLiquidacao"
            Public Shared FK_ReceitaNC As String = "FK_ReceitaNC"
            Public Shared FK_ReceitaNCAbertura As String = "FK_ReceitaNCAbertura"
            Public Shared AnoEncerramento As String = "AnoEncerramento"
            Public Shared FK_Escola As String = "FK_Escola"
            Public Shared CreatedOn As String = "CreatedOn"
            Public Shared CreatedBy As String = "CreatedBy"
            Public Shared ModifiedOn As String = "ModifiedOn"
            Public Shared ModifiedBy As String = "ModifiedBy"
            Public Shared DeletedOn As String = "DeletedOn"
            Public Shared DeletedBy As String = "DeletedBy"
        End Structure
#End Region

#Region "Columns TableColumn"
        ''' <summary>
        ''' Index 0 is the PK column because it is added first in GetTableSchema. Each following
        ''' Column property uses the next index in that order.
        ''' </summary>
        Public Shared ReadOnly Property PK_EncerramentoLiquidacaoColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(0)
            End Get
        End Property

        Public Shared ReadOnly Property FK_ReceitaNCColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(1)
            End Get
        End Property

        Public Shared ReadOnly Property FK_ReceitaNCAberturaColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(2)
            End Get
        End Property

        Public Shared ReadOnly Property AnoEncerramentoColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(3)
            End Get
        End Property

        Public Shared ReadOnly Property FK_EscolaColumn() As TableSchema.TableColumn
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
                ' Index 10 is DeletedBy, the last column added in GetTableSchema.
                Return Schema.Columns(10)
            End Get
        End Property

#End Region

    End Class
End Namespace
