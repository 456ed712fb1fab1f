' Maps one database table of nine columns to an ActiveRecord class, and adds a strongly typed
' collection that can prune its own items in memory against equality conditions. Every constructor
' first builds or reuses the shared table schema and registers it with the
' "SubSonicProviderContabilidade" provider. Only then does it apply defaults or load a row,
' because property access and queries depend on that schema. Properties read and write column
' values by the names held in Columns. Nullable columns surface as plain Integer or Date with
' fallback values and have companion HasValue flags. The shared Insert and Update helpers fill a
' fresh instance from arguments and save it under the current user's name.
Imports System.Collections.Generic
Imports System.Linq
Imports System.Web
Imports System.Security.Cryptography
Imports System.Threading
Imports System.Xml.Serialization
Imports SubSonic

Namespace DALContab

    ''' <summary>
    ''' Strongly-typed collection for the D_TipoMovimentoFolhaCofre class.
    ''' </summary>
    <Serializable()>
    Public Class D_TipoMovimentoFolhaCofreCollection
        Inherits ActiveList(Of D_TipoMovimentoFolhaCofre, D_TipoMovimentoFolhaCofreCollection)

        ''' <summary>
        ''' Removes, in place, every item that fails any Equals condition in the inherited wheres
        ''' list, then returns this same collection so calls can be chained.
        ''' </summary>
        Public Function Filter() As D_TipoMovimentoFolhaCofreCollection
            ' Walks from the last index down so removing an item never shifts an index not yet
            ' visited; with Count 3 it visits 2, 1, 0, and removing index 2 leaves 0 and 1 where
            ' they were.
            For i As Integer = Me.Count - 1 To 0 Step -1
                Dim item As D_TipoMovimentoFolhaCofre = Me(i)
                ' An item survives only if it passes every condition; the first failing condition
                ' removes it.
                For Each w As Where In wheres
                    Dim shouldRemove As Boolean = False
                    ' Looks up, by reflection, the item property whose name equals the condition's
                    ' column name, so the condition must use the property name exactly as
                    ' declared.
                    Dim pi As System.Reflection.PropertyInfo = item.GetType().GetProperty(w.ColumnName)
                    If pi.CanRead Then
                        Dim value As Object = pi.GetValue(item, Nothing)
                        ' Only Equals comparisons are evaluated; a condition with any other
                        ' comparison leaves shouldRemove False and never removes an item.
                        Select Case w.Comparison
                            Case SubSonic.Comparison.Equals
                                ' A value of Nothing matches only a Nothing parameter.
                                If Not Object.Equals(value, w.ParameterValue) Then
                                    shouldRemove = True
                                End If
                        End Select
                    End If
                    If shouldRemove Then
                        ' Exit For follows because the item is already gone, and testing more
                        ' conditions against it would be pointless.
                        Me.Remove(item)
                        Exit For
                    End If
                Next
            Next
            Return Me
        End Function


    End Class
    ''' <summary>
    ''' This is an ActiveRecord class which wraps the D_TipoAcessoUtilizador table.
    ''' </summary>
    <Serializable()>
    Public Class D_TipoAcessoUtilizador
        Inherits ActiveRecord(Of D_TipoAcessoUtilizador)

#Region "Default Settings"
        ''' <summary>
        ''' Creates an unsaved record with the class defaults applied; MarkNew flags it as new, so
        ''' saving it inserts a row.
        ''' </summary>
        Public Sub New()
            SetSQLProps()
            InitSetDefaults()
            MarkNew()
        End Sub
        ''' <summary>
        ''' With True, the column defaults come from the database schema through ForceDefaults; with
        ''' False, no defaults are applied at all, unlike the parameterless constructor.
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
        ''' Defaults are set first and then replaced by whatever LoadByKey reads for the given
        ''' primary key.
        ''' </summary>
        Public Sub New(ByVal keyID As Object)
            SetSQLProps()
            InitSetDefaults()
            LoadByKey(keyID)
        End Sub

        ''' <summary>
        ''' Same order as the key constructor, but the row is located by the value of the named
        ''' column instead of the primary key.
        ''' </summary>
        Public Sub New(ByVal columnName As String, ByVal columnValue As Object)
            SetSQLProps()
            InitSetDefaults()
            LoadByParam(columnName, columnValue)
        End Sub

        ''' <summary>
        ''' Every constructor calls this first, so the schema exists before any column value is set,
        ''' defaulted or loaded.
        ''' </summary>
        Protected Shared Sub SetSQLProps()
            GetTableSchema()
        End Sub
#End Region


#Region "Schema and Query Accessor"
        ''' <summary>
        ''' Builds the schema on first use when BaseSchema is still Nothing, so shared members such
        ''' as CreateQuery and the column accessors work before any instance exists.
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
        ''' Runs the build only while IsSchemaInitialized is false. The order of the Add calls fixes
        ''' each column's index: 0 is the key and 8 is DeletedBy, and the positional column
        ''' accessors at the end of the class depend on that order.
        ''' </summary>
        Private Shared Sub GetTableSchema()
            If (Not IsSchemaInitialized) Then
                'Schema declaration
                Dim schema As TableSchema.Table = New TableSchema.Table("D_TipoAcessoUtilizador", TableType.Table, DataService.GetInstance("SubSonicProviderContabilidade"))
                schema.Columns = New TableSchema.TableColumnCollection()
                schema.SchemaName = "dbo"
                'columns

                Dim colvarPK_TipoAcessoUtilizador As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
                ' Identity key; AutoIncrement True means the database supplies the value on insert
                ' rather than the object.
                colvarPK_TipoAcessoUtilizador.ColumnName = "PK_TipoAcessoUtilizador"
                colvarPK_TipoAcessoUtilizador.DataType = DbType.Int32
                colvarPK_TipoAcessoUtilizador.MaxLength = 0
                colvarPK_TipoAcessoUtilizador.AutoIncrement = True
                colvarPK_TipoAcessoUtilizador.IsNullable = False
                colvarPK_TipoAcessoUtilizador.IsPrimaryKey = True
                colvarPK_TipoAcessoUtilizador.IsForeignKey = False
                colvarPK_TipoAcessoUtilizador.IsReadOnly = False
                schema.Columns.Add(colvarPK_TipoAcessoUtilizador)

                Dim colvarFk_TipoAcesso As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
                ' Declared as a plain nullable Int32 with IsForeignKey False, so the schema
                ' records no relation to another table for it.
                colvarFk_TipoAcesso.ColumnName = "Fk_TipoAcesso"
                colvarFk_TipoAcesso.DataType = DbType.Int32
                colvarFk_TipoAcesso.MaxLength = 0
                colvarFk_TipoAcesso.AutoIncrement = False
                colvarFk_TipoAcesso.IsNullable = True
                colvarFk_TipoAcesso.IsPrimaryKey = False
                colvarFk_TipoAcesso.IsForeignKey = False
                colvarFk_TipoAcesso.IsReadOnly = False
                schema.Columns.Add(colvarFk_TipoAcesso)

                Dim colvarFk_Utilizador As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
                colvarFk_Utilizador.ColumnName = "Fk_Utilizador"
                colvarFk_Utilizador.DataType = DbType.Int32
                colvarFk_Utilizador.MaxLength = 0
                colvarFk_Utilizador.AutoIncrement = False
                colvarFk_Utilizador.IsNullable = True
                colvarFk_Utilizador.IsPrimaryKey = False
                colvarFk_Utilizador.IsForeignKey = False
                colvarFk_Utilizador.IsReadOnly = False
                schema.Columns.Add(colvarFk_Utilizador)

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
                ' AnsiString with MaxLength 250 describes a non-Unicode text column of at most 250
                ' characters.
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

                ' BaseSchema is assigned before the provider registration, so Schema returns this
                ' table even if AddSchema throws.
                BaseSchema = schema
                'add this schema to the provider
                'so we can query it later
                DataService.Providers("SubSonicProviderContabilidade").AddSchema("D_TipoAcessoUtilizador", schema)
            End If
        End Sub
        ''' <summary>
        ''' Returns a query bound to this table's schema, building the schema first if needed.
        ''' </summary>
        Public Shared Function CreateQuery() As Query
            Return New Query(Schema)
        End Function
#End Region

#Region "Props"
        <XmlAttribute("PK_TipoAcessoUtilizador")>
        Public Property PK_TipoAcessoUtilizador() As Integer
            Get
                ' The key column is non-nullable, so it is read straight as Integer with no
                ' fallback.
                Return GetColumnValue(Of Integer)(Columns.PK_TipoAcessoUtilizador)
            End Get
            Set(ByVal value As Integer)
                SetColumnValue(Columns.PK_TipoAcessoUtilizador, value)
            End Set
        End Property

        <XmlAttribute("Fk_TipoAcesso")>
        Public Property Fk_TipoAcesso() As Integer
            Get
                ' A database NULL reads as 0, so a real 0 and a missing value look the same here;
                ' Fk_TipoAcessoHasValue tells them apart.
                Dim l As Nullable(Of Integer) = GetColumnValue(Of Nullable(Of Integer))(Columns.Fk_TipoAcesso)
                Return If(l Is Nothing, 0, l.Value)
            End Get
            Set(ByVal value As Integer)
                SetColumnValue(Columns.Fk_TipoAcesso, value)
            End Set
        End Property

        <XmlIgnore()>
        Public Property Fk_TipoAcessoHasValue As Boolean
            Get
                ' True exactly when the stored column value is not NULL.
                Return If(GetColumnValue(Of Nullable(Of Integer))(Columns.Fk_TipoAcesso) Is Nothing, False, True)
            End Get
            Set
                ' Setting False stores NULL. Setting True on a NULL column stores 0, and setting
                ' True on a column that already holds a value leaves it unchanged: NULL becomes 0,
                ' but 7 stays 7.
                Dim value_ As Nullable(Of Integer) = GetColumnValue(Of Nullable(Of Integer))(Columns.Fk_TipoAcesso)
                If Not value Then
                    SetColumnValue(Columns.Fk_TipoAcesso, Nothing)
                ElseIf value And value_ Is Nothing Then
                    SetColumnValue(Columns.Fk_TipoAcesso, 0)
                End If
            End Set
        End Property

        <XmlAttribute("Fk_Utilizador")>
        Public Property Fk_Utilizador() As Integer
            Get
                ' Same NULL-to-0 fallback as Fk_TipoAcesso; check Fk_UtilizadorHasValue before
                ' treating 0 as a real value.
                Dim l As Nullable(Of Integer) = GetColumnValue(Of Nullable(Of Integer))(Columns.Fk_Utilizador)
                Return If(l Is Nothing, 0, l.Value)
            End Get
            Set(ByVal value As Integer)
                SetColumnValue(Columns.Fk_Utilizador, value)
            End Set
        End Property

        <XmlIgnore()> _
        Public Property Fk_UtilizadorHasValue As Boolean
            Get
                Return If(GetColumnValue(Of Nullable(Of Integer))(Columns.Fk_Utilizador) Is Nothing, False, True)
            End Get
            Set
                Dim value_ As Nullable(Of Integer) = GetColumnValue(Of Nullable(Of Integer))(Columns.Fk_Utilizador)
                ' False clears the column to NULL; True fills a NULL column with 0 and leaves an
                ' existing value alone.
                If Not value Then
                    SetColumnValue(Columns.Fk_Utilizador, Nothing)
                ElseIf value And value_ Is Nothing Then
                    SetColumnValue(Columns.Fk_Utilizador, 0)
                End If
            End Set
        End Property

        <XmlAttribute("CreatedOn")>
        Public Property CreatedOn() As Date
            Get
                Dim l As Nullable(Of Date) = GetColumnValue(Of Nullable(Of Date))(Columns.CreatedOn)
                ' A NULL date reads as 1 January 1900, so a stored 1900-01-01 cannot be told from
                ' NULL through this property alone.
                Return If(l Is Nothing, New Date(1900, 1, 1), l.Value)
            End Get
            Set(ByVal value As Date)
                SetColumnValue(Columns.CreatedOn, value)
            End Set
        End Property

        <XmlIgnore()> _
        Public Property CreatedOnHasValue As Boolean
            Get
                Return If(GetColumnValue(Of Nullable(Of Date))(Columns.CreatedOn) Is Nothing, False, True)
            End Get
            Set(ByVal value As Boolean)
                ' Setting True on a NULL column stores 1900-01-01, the same value the getter
                ' reports for NULL; setting True on an existing date keeps that date.
                Dim d As Nullable(Of Date) = GetColumnValue(Of Nullable(Of Date))(Columns.CreatedOn)
                If Not value Then
                    SetColumnValue(Columns.CreatedOn, Nothing)
                ElseIf value And d Is Nothing Then
                    SetColumnValue(Columns.CreatedOn, New Date(1900, 1, 1))
                End If
            End Set
        End Property

        <XmlAttribute("CreatedBy")>
        Public Property CreatedBy() As String
            Get
                ' String columns have no fallback, so a NULL column reads as Nothing.
                Return GetColumnValue(Of String)(Columns.CreatedBy)
            End Get
            Set(ByVal value As String)
                SetColumnValue(Columns.CreatedBy, value)
            End Set
        End Property

        <XmlAttribute("ModifiedOn")>
        Public Property ModifiedOn() As Date
            Get
                ' Same 1900-01-01 fallback as CreatedOn; ModifiedOnHasValue distinguishes NULL.
                Dim l As Nullable(Of Date) = GetColumnValue(Of Nullable(Of Date))(Columns.ModifiedOn)
                Return If(l Is Nothing, New Date(1900, 1, 1), l.Value)
            End Get
            Set(ByVal value As Date)
                SetColumnValue(Columns.ModifiedOn, value)
            End Set
        End Property

        <XmlIgnore()> _
        Public Property ModifiedOnHasValue As Boolean
            Get
                Return If(GetColumnValue(Of Nullable(Of Date))(Columns.ModifiedOn) Is Nothing, False, True)
            End Get
            Set(ByVal value As Boolean)
                ' False clears to NULL; True on a NULL column writes 1900-01-01, and on an
                ' existing date keeps that date.
                Dim d As Nullable(Of Date) = GetColumnValue(Of Nullable(Of Date))(Columns.ModifiedOn)
                If Not value Then
                    SetColumnValue(Columns.ModifiedOn, Nothing)
                ElseIf value And d Is Nothing Then
                    SetColumnValue(Columns.ModifiedOn, New Date(1900, 1, 1))
                End If
            End Set
        End Property

        <XmlAttribute("ModifiedBy")>
        Public Property ModifiedBy() As String
            Get
                Return GetColumnValue(Of String)(Columns.ModifiedBy)
            End Get
            Set(ByVal value As String)
                SetColumnValue(Columns.ModifiedBy, value)
            End Set
        End Property

        <XmlAttribute("DeletedOn")>
        Public Property DeletedOn() As Date
            Get
                ' Same 1900-01-01 fallback; DeletedOnHasValue distinguishes a NULL column from a
                ' stored date.
                Dim l As Nullable(Of Date) = GetColumnValue(Of Nullable(Of Date))(Columns.DeletedOn)
                Return If(l Is Nothing, New Date(1900, 1, 1), l.Value)
            End Get
            Set(ByVal value As Date)
                SetColumnValue(Columns.DeletedOn, value)
            End Set
        End Property

        <XmlIgnore()> _
        Public Property DeletedOnHasValue As Boolean
            Get
                Return If(GetColumnValue(Of Nullable(Of Date))(Columns.DeletedOn) Is Nothing, False, True)
            End Get
            Set(ByVal value As Boolean)
                ' False clears to NULL; True on a NULL column writes 1900-01-01, and on an
                ' existing date keeps that date.
                Dim d As Nullable(Of Date) = GetColumnValue(Of Nullable(Of Date))(Columns.DeletedOn)
                If Not value Then
                    SetColumnValue(Columns.DeletedOn, Nothing)
                ElseIf value And d Is Nothing Then
                    SetColumnValue(Columns.DeletedOn, New Date(1900, 1, 1))
                End If
            End Set
        End Property

        <XmlAttribute("DeletedBy")>
        Public Property DeletedBy() As String
            Get
                Return GetColumnValue(Of String)(Columns.DeletedBy)
            End Get
            Set(ByVal value As String)
                SetColumnValue(Columns.DeletedBy, value)
            End Set
        End Property

#End Region

#Region "Foreign Keys"

#End Region


#Region "Columns Struct"
        ''' <summary>
        ''' Shared column-name strings used as keys by every property getter and setter; each must
        ''' match a ColumnName given in GetTableSchema exactly.
        ''' </summary>
        Public Structure Columns
            Dim x As Integer
            Public Shared PK_TipoAcessoUtilizador As String = "PK_TipoAcessoUtilizador"
            Public Shared Fk_TipoAcesso As String = "Fk_TipoAcesso"
            Public Shared Fk_Utilizador As String = "Fk_Utilizador"
            Public Shared CreatedOn As String = "CreatedOn"
            Public Shared CreatedBy As String = "CreatedBy"
            Public Shared ModifiedOn As String = "ModifiedOn"
            Public Shared ModifiedBy As String = "ModifiedBy"
            Public Shared DeletedOn As String = "DeletedOn"
            Public Shared DeletedBy As String = "DeletedBy"

        End Structure

#End Region


#Region "Update PK Collections"

#End Region


#Region "Deep Save"

#End Region

#Region "Inserir/Actualizar"

        ''' <summary>
        ''' Inserir um novo registo
        ''' </summary>
        Public Shared Sub Insert(varFk_TipoAcesso As Integer, varFk_Utilizador As Integer, varCreatedOn As Date, varCreatedBy As String, varModifiedOn As Date, varModifiedBy As String, varDeletedOn As Date, varDeletedBy As String)
            ' A fresh instance is marked new, so Save inserts a row. Every column is assigned from
            ' the arguments, so no column is left NULL by this helper; a nullable foreign key
            ' passed as 0 is stored as 0.
            Dim item As New D_TipoAcessoUtilizador()

            item.Fk_TipoAcesso = varFk_TipoAcesso
            item.Fk_Utilizador = varFk_Utilizador
            item.CreatedOn = varCreatedOn
            item.CreatedBy = varCreatedBy
            item.ModifiedOn = varModifiedOn
            item.ModifiedBy = varModifiedBy
            item.DeletedOn = varDeletedOn
            item.DeletedBy = varDeletedBy

            ' Saves under the web request's user name when a request context exists, and otherwise
            ' under the current thread principal's name.
            If Web.HttpContext.Current IsNot Nothing Then
                item.Save(Web.HttpContext.Current.User.Identity.Name)
            Else
                item.Save(Thread.CurrentPrincipal.Identity.Name)
            End If
        End Sub

        ''' <summary>
        ''' Actualizar um registo
        ''' </summary>
        Public Shared Sub Update(varPK_TipoAcessoUtilizador As Integer, varFk_TipoAcesso As Integer, varFk_Utilizador As Integer, varCreatedOn As Date, varCreatedBy As String, varModifiedOn As Date, varModifiedBy As String, varDeletedOn As Date, varDeletedBy As String)
            ' Builds a detached object instead of loading the row, so every non-key column is
            ' overwritten with the arguments, including the audit columns.
            Dim item As New D_TipoAcessoUtilizador()

            item.PK_TipoAcessoUtilizador = varPK_TipoAcessoUtilizador
            item.Fk_TipoAcesso = varFk_TipoAcesso
            item.Fk_Utilizador = varFk_Utilizador
            item.CreatedOn = varCreatedOn
            item.CreatedBy = varCreatedBy
            item.ModifiedOn = varModifiedOn
            item.ModifiedBy = varModifiedBy
            item.DeletedOn = varDeletedOn
            item.DeletedBy = varDeletedBy

            ' Clearing IsNew makes Save issue an update for the row whose key equals
            ' varPK_TipoAcessoUtilizador instead of an insert.
            item.IsNew = False

            ' Same identity choice as Insert: the request user when a web context exists, the
            ' thread principal otherwise.
            If Web.HttpContext.Current IsNot Nothing Then
                item.Save(Web.HttpContext.Current.User.Identity.Name)
            Else
                item.Save(Thread.CurrentPrincipal.Identity.Name)
            End If
        End Sub


#End Region

#Region "Fields Strings"
        ''' <summary>
        ''' Returns the key column by position, relying on it being added first in GetTableSchema.
        ''' </summary>
        Public Shared ReadOnly Property PK_TipoAcessoUtilizadorColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(0)
            End Get
        End Property

        ''' <summary>
        ''' Index 1 is Fk_TipoAcesso because it is the second column added to the schema.
        ''' </summary>
        Public Shared ReadOnly Property Fk_TipoAcessoColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(1)
            End Get
        End Property

        ''' <summary>
        ''' Index 2 holds only while Fk_Utilizador stays the third Add call in GetTableSchema.
        ''' </summary>
        Public Shared ReadOnly Property Fk_UtilizadorColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(2)
            End Get
        End Property

        ''' <summary>
        ''' Index 3 matches CreatedOn as the fourth column added.
        ''' </summary>
        Public Shared ReadOnly Property CreatedOnColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(3)
            End Get
        End Property
        ''' <summary>
        ''' Index 4 matches CreatedBy as the fifth column added.
        ''' </summary>
        Public Shared ReadOnly Property CreatedByColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(4)
            End Get
        End Property
        ''' <summary>
        ''' Index 5 matches ModifiedOn as the sixth column added.
        ''' </summary>
        Public Shared ReadOnly Property ModifiedOnColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(5)
            End Get
        End Property
        ''' <summary>
        ''' Index 6 matches ModifiedBy as the seventh column added.
        ''' </summary>
        Public Shared ReadOnly Property ModifiedByColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(6)
            End Get
        End Property
        ''' <summary>
        ''' Index 7 matches DeletedOn as the eighth column added.
        ''' </summary>
        Public Shared ReadOnly Property DeletedOnColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(7)
            End Get
        End Property
        ''' <summary>
        ''' Index 8 is the last column added, DeletedBy; inserting a column earlier in
        ''' GetTableSchema would shift this and every later index.
        ''' </summary>
        Public Shared ReadOnly Property DeletedByColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(8)
            End Get
        End Property

#End Region
    End Class
End Namespace
