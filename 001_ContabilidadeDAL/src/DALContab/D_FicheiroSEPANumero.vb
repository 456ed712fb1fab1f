' Maps one row of the dbo.D_FicheiroSEPANumero table to a SubSonic ActiveRecord object bound to
' the SubSonicProviderContabilidade provider. Every constructor first runs SetSQLProps, which
' builds the ten-column schema once and registers it with the provider. The typed properties then
' read and write values by the column names held in the Columns structure. Nullable integer and
' date columns read as plain values, giving 0 or 1 January 1900 when null, and each has a HasValue
' flag that tells null from a real value. The shared Insert and Update methods build a record from
' their arguments and save it under the current web or thread user name. The typed column
' accessors depend on the order in which GetTableSchema adds its columns.
Imports System
Imports SubSonic
Imports SubSonic.Utilities
Imports System.ComponentModel
Imports System.Data
Imports System.Data.Common
Imports System.Xml.Serialization

Namespace DALContab
    ''' <summary>
    ''' This is an ActiveRecord class which wraps the D_FicheiroSEPANumero table.
    ''' </summary>
    <Serializable()> _
    Public Class D_FicheiroSEPANumero
        Inherits ActiveRecord(Of D_FicheiroSEPANumero)

#Region ".ctors and Default Settings"

        ''' <summary>
        ''' Creates a blank record. The schema is set up first because SetDefaults and the column
        ''' accessors need it; MarkNew then flags the object so a later Save inserts a row rather
        ''' than updating one.
        ''' </summary>
        Public Sub New()
            SetSQLProps()
            InitSetDefaults()
            MarkNew()
        End Sub


        ''' <summary>
        ''' Unlike the parameterless constructor, this one skips SetDefaults. With True it calls
        ''' ForceDefaults instead; with False the record starts with no defaults applied. Either way
        ''' it is still marked new.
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
        ''' Loads the row whose primary key equals keyID. Defaults are applied first, so values read
        ''' from the row replace them. Unlike the two constructors above, this one does not call
        ''' MarkNew.
        ''' </summary>
        Public Sub New(ByVal keyID As Object)
            SetSQLProps()
            InitSetDefaults()
            LoadByKey(keyID)
        End Sub

        ''' <summary>
        ''' Works like the key constructor but loads by matching the named column against
        ''' columnValue. Pass a name from the Columns structure so it matches a column defined in
        ''' GetTableSchema.
        ''' </summary>
        Public Sub New(ByVal columnName As String, ByVal columnValue As Object)
            SetSQLProps()
            InitSetDefaults()
            LoadByParam(columnName, columnValue)
        End Sub

        ''' <summary>
        ''' Shared entry point into GetTableSchema. Every constructor calls it before touching
        ''' column values, because GetColumnValue and SetColumnValue work against BaseSchema.
        ''' </summary>
        Protected Shared Sub SetSQLProps()
            GetTableSchema()
        End Sub

#End Region

#Region "Schema and Query Accessor"

        ''' <summary>
        ''' Builds the schema on demand when a shared member such as CreateQuery or a typed column
        ''' property runs before any instance has been created. Once BaseSchema is set, later calls
        ''' return it directly.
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
        ''' Builds the column definitions only while IsSchemaInitialized is false, so repeated calls
        ''' from constructors do no work. Columns are added in a fixed order, from
        ''' PK_FicheiroSEPANumero at index 0 to DeletedBy at index 9. The typed column properties
        ''' read them by that index, so inserting, removing or reordering a column here means
        ''' renumbering those properties too.
        ''' </summary>
        Private Shared Sub GetTableSchema()
            If Not IsSchemaInitialized Then
                'Schema declaration
                Dim schemaTable As New TableSchema.Table("D_FicheiroSEPANumero", TableType.Table, DataService.GetInstance("SubSonicProviderContabilidade"))
                schemaTable.Columns = New TableSchema.TableColumnCollection()
                schemaTable.SchemaName = "dbo"
                'columns

                Dim colvarPKFicheiroSEPANumero As New TableSchema.TableColumn(schemaTable)
                ' AutoIncrement marks the key as generated by the database. This is the only
                ' column declared non-nullable; every other column allows null.
                colvarPKFicheiroSEPANumero.ColumnName = "PK_FicheiroSEPANumero"
                colvarPKFicheiroSEPANumero.DataType = DbType.Int32
                colvarPKFicheiroSEPANumero.MaxLength = 0
                colvarPKFicheiroSEPANumero.AutoIncrement = True
                colvarPKFicheiroSEPANumero.IsNullable = False
                colvarPKFicheiroSEPANumero.IsPrimaryKey = True
                colvarPKFicheiroSEPANumero.IsForeignKey = False
                colvarPKFicheiroSEPANumero.IsReadOnly = False
                schemaTable.Columns.Add(colvarPKFicheiroSEPANumero)

                ' Nullable, so the FK_Escola property needs FK_EscolaHasValue to tell a stored 0
                ' from a null.
                Dim colvarFKEscola As New TableSchema.TableColumn(schemaTable)
                colvarFKEscola.ColumnName = "FK_Escola"
                colvarFKEscola.DataType = DbType.Int32
                colvarFKEscola.MaxLength = 0
                colvarFKEscola.AutoIncrement = False
                colvarFKEscola.IsNullable = True
                colvarFKEscola.IsPrimaryKey = False
                colvarFKEscola.IsForeignKey = False
                colvarFKEscola.IsReadOnly = False
                schemaTable.Columns.Add(colvarFKEscola)

                ' Nullable integer column handled the same way as FK_Escola: the AnoEconomico
                ' property reads null as 0.
                Dim colvarAnoEconomico As New TableSchema.TableColumn(schemaTable)
                colvarAnoEconomico.ColumnName = "AnoEconomico"
                colvarAnoEconomico.DataType = DbType.Int32
                colvarAnoEconomico.MaxLength = 0
                colvarAnoEconomico.AutoIncrement = False
                colvarAnoEconomico.IsNullable = True
                colvarAnoEconomico.IsPrimaryKey = False
                colvarAnoEconomico.IsForeignKey = False
                colvarAnoEconomico.IsReadOnly = False
                schemaTable.Columns.Add(colvarAnoEconomico)

                Dim colvarNumeroFicheiro As New TableSchema.TableColumn(schemaTable)
                colvarNumeroFicheiro.ColumnName = "NumeroFicheiro"
                ' AnsiString with MaxLength 50 describes a non-Unicode text column of up to 50
                ' characters. The NumeroFicheiro setter passes its value through without checking
                ' length.
                colvarNumeroFicheiro.DataType = DbType.AnsiString
                colvarNumeroFicheiro.MaxLength = 50
                colvarNumeroFicheiro.AutoIncrement = False
                colvarNumeroFicheiro.IsNullable = True
                colvarNumeroFicheiro.IsPrimaryKey = False
                colvarNumeroFicheiro.IsForeignKey = False
                colvarNumeroFicheiro.IsReadOnly = False
                schemaTable.Columns.Add(colvarNumeroFicheiro)

                ' The audit columns follow as three DateTime and AnsiString pairs, for creation,
                ' modification and deletion. All are nullable, and the user-name columns are
                ' capped at 250 characters.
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
                colvarCreatedBy.MaxLength = 250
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
                colvarModifiedBy.MaxLength = 250
                colvarModifiedBy.AutoIncrement = False
                colvarModifiedBy.IsNullable = True
                colvarModifiedBy.IsPrimaryKey = False
                colvarModifiedBy.IsForeignKey = False
                colvarModifiedBy.IsReadOnly = False
                schemaTable.Columns.Add(colvarModifiedBy)

                Dim colvarDeletedOn As New TableSchema.TableColumn(schemaTable)
                colvarDeletedOn.ColumnName = "DeletedOn"
                colvarDeletedOn.DataType = DbType.DateTime
                colvarDeletedOn.MaxLength = 0
                colvarDeletedOn.AutoIncrement = False
                colvarDeletedOn.IsNullable = True
                colvarDeletedOn.IsPrimaryKey = False
                colvarDeletedOn.IsForeignKey = False
                colvarDeletedOn.IsReadOnly = False
                schemaTable.Columns.Add(colvarDeletedOn)

                Dim colvarDeletedBy As New TableSchema.TableColumn(schemaTable)
                colvarDeletedBy.ColumnName = "DeletedBy"
                colvarDeletedBy.DataType = DbType.AnsiString
                colvarDeletedBy.MaxLength = 250
                colvarDeletedBy.AutoIncrement = False
                colvarDeletedBy.IsNullable = True
                colvarDeletedBy.IsPrimaryKey = False
                colvarDeletedBy.IsForeignKey = False
                colvarDeletedBy.IsReadOnly = False
                schemaTable.Columns.Add(colvarDeletedBy)

                ' BaseSchema is assigned before registration, so the Schema property stops calling
                ' SetSQLProps from here on. AddSchema makes the definition known to the provider
                ' under the table name.
                BaseSchema = schemaTable
                'add this schema to the provider
                DataService.Providers("SubSonicProviderContabilidade").AddSchema("D_FicheiroSEPANumero", schemaTable)
            End If
        End Sub

        ''' <summary>
        ''' Starts a SubSonic Query against this table. Going through Schema means the definition
        ''' exists even if no record has been constructed yet.
        ''' </summary>
        Public Shared Function CreateQuery() As Query
            Return New Query(Schema)
        End Function

#End Region

#Region "Props"


        ''' <summary>
        ''' The only column property read without a null check, which matches the schema declaring
        ''' this column non-nullable.
        ''' </summary>
        <XmlAttribute("PK_FicheiroSEPANumero")> _
        Public Property PK_FicheiroSEPANumero() As Integer
            Get
                Return GetColumnValue(Of Integer)(Columns.PK_FicheiroSEPANumero)
            End Get
            Set(ByVal value As Integer)
                SetColumnValue(Columns.PK_FicheiroSEPANumero, value)
            End Set
        End Property

        ''' <summary>
        ''' Returns 0 when the column is null, so a 0 here can't be told apart from null; check
        ''' FK_EscolaHasValue for that. The setter always stores the Integer it is given, never
        ''' null.
        ''' </summary>
        <XmlAttribute("FK_Escola")> _
        Public Property FK_Escola() As Integer
            Get
                Dim storedValue As Nullable(Of Integer) = GetColumnValue(Of Nullable(Of Integer))(Columns.FK_Escola)
                If Not storedValue.HasValue Then
                    Return 0
                Else
                    Return storedValue.Value
                End If
            End Get
            Set(ByVal value As Integer)
                SetColumnValue(Columns.FK_Escola, value)
            End Set
        End Property

        ''' <summary>
        ''' XmlIgnore keeps this flag out of serialized output, where only the column attributes
        ''' appear. Setting False writes null. Setting True writes 0 only when the column is
        ''' currently null and leaves an existing value, such as 7, untouched.
        ''' </summary>
        <XmlIgnore()> _
        Public Property FK_EscolaHasValue() As Boolean
            Get
                If GetColumnValue(Of Nullable(Of Integer))(Columns.FK_Escola) Is Nothing Then
                    Return False
                Else
                    Return True
                End If
            End Get
            Set(ByVal value As Boolean)
                Dim storedValue As Nullable(Of Integer) = GetColumnValue(Of Nullable(Of Integer))(Columns.FK_Escola)
                If Not value Then
                    SetColumnValue(Columns.FK_Escola, Nothing)
                Else
                    If value And Not storedValue.HasValue Then
                        SetColumnValue(Columns.FK_Escola, 0)
                    End If
                End If
            End Set
        End Property

        ''' <summary>
        ''' Same null handling as FK_Escola: an unset year reads as 0.
        ''' </summary>
        <XmlAttribute("AnoEconomico")> _
        Public Property AnoEconomico() As Integer
            Get
                Dim storedValue As Nullable(Of Integer) = GetColumnValue(Of Nullable(Of Integer))(Columns.AnoEconomico)
                If Not storedValue.HasValue Then
                    Return 0
                Else
                    Return storedValue.Value
                End If
            End Get
            Set(ByVal value As Integer)
                SetColumnValue(Columns.AnoEconomico, value)
            End Set
        End Property

        ''' <summary>
        ''' Works the same way as FK_EscolaHasValue, for AnoEconomico: False clears the column to
        ''' null, and True fills a null with 0.
        ''' </summary>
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
                Dim storedValue As Nullable(Of Integer) = GetColumnValue(Of Nullable(Of Integer))(Columns.AnoEconomico)
                If Not value Then
                    SetColumnValue(Columns.AnoEconomico, Nothing)
                Else
                    If value And Not storedValue.HasValue Then
                        SetColumnValue(Columns.AnoEconomico, 0)
                    End If
                End If
            End Set
        End Property

        ''' <summary>
        ''' The value goes straight to SetColumnValue. Nothing passes through the same call the
        ''' HasValue setters use to clear a column.
        ''' </summary>
        <XmlAttribute("NumeroFicheiro")> _
        Public Property NumeroFicheiro() As String
            Get
                Return GetColumnValue(Of String)(Columns.NumeroFicheiro)
            End Get
            Set(ByVal value As String)
                SetColumnValue(Columns.NumeroFicheiro, value)
            End Set
        End Property

        ''' <summary>
        ''' A null date reads back as 1 January 1900, not DateTime.MinValue, so a comparison against
        ''' MinValue will not detect a missing date; use CreatedOnHasValue.
        ''' </summary>
        <XmlAttribute("CreatedOn")> _
        Public Property CreatedOn() As DateTime
            Get
                Dim result As DateTime
                Dim storedValue As Nullable(Of DateTime) = GetColumnValue(Of Nullable(Of DateTime))(Columns.CreatedOn)
                If Not storedValue.HasValue Then
                    result = New DateTime(1900, 1, 1)
                Else
                    result = storedValue.Value
                End If
                Return result
            End Get
            Set(ByVal value As DateTime)
                SetColumnValue(Columns.CreatedOn, value)
            End Set
        End Property

        ''' <summary>
        ''' Setting True on a null CreatedOn stores 1 January 1900, the same date the getter reports
        ''' for null. CreatedOn therefore reads the same before and after, while CreatedOnHasValue
        ''' changes from False to True.
        ''' </summary>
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
                Dim storedValue As Nullable(Of DateTime) = GetColumnValue(Of Nullable(Of DateTime))(Columns.CreatedOn)
                If Not value Then
                    SetColumnValue(Columns.CreatedOn, Nothing)
                Else
                    If value And Not storedValue.HasValue Then
                        SetColumnValue(Columns.CreatedOn, New DateTime(1900, 1, 1))
                    End If
                End If
            End Set
        End Property

        ''' <summary>
        ''' Like NumeroFicheiro, this passes the string through unchanged. The schema allows up to
        ''' 250 characters, but the setter does not check that limit.
        ''' </summary>
        <XmlAttribute("CreatedBy")> _
        Public Property CreatedBy() As String
            Get
                Return GetColumnValue(Of String)(Columns.CreatedBy)
            End Get
            Set(ByVal value As String)
                SetColumnValue(Columns.CreatedBy, value)
            End Set
        End Property

        ''' <summary>
        ''' Same 1 January 1900 rule as CreatedOn; use ModifiedOnHasValue to find a null.
        ''' </summary>
        <XmlAttribute("ModifiedOn")> _
        Public Property ModifiedOn() As DateTime
            Get
                Dim result As DateTime
                Dim storedValue As Nullable(Of DateTime) = GetColumnValue(Of Nullable(Of DateTime))(Columns.ModifiedOn)
                If Not storedValue.HasValue Then
                    result = New DateTime(1900, 1, 1)
                Else
                    result = storedValue.Value
                End If
                Return result
            End Get
            Set(ByVal value As DateTime)
                SetColumnValue(Columns.ModifiedOn, value)
            End Set
        End Property

        ''' <summary>
        ''' Same pattern as CreatedOnHasValue: False stores null, and True fills only a null with 1
        ''' January 1900.
        ''' </summary>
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
                Dim storedValue As Nullable(Of DateTime) = GetColumnValue(Of Nullable(Of DateTime))(Columns.ModifiedOn)
                If Not value Then
                    SetColumnValue(Columns.ModifiedOn, Nothing)
                Else
                    If value And Not storedValue.HasValue Then
                        SetColumnValue(Columns.ModifiedOn, New DateTime(1900, 1, 1))
                    End If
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

        ''' <summary>
        ''' Same 1 January 1900 rule as CreatedOn. A null DeletedOn and a stored 1900 date read
        ''' identically here; only DeletedOnHasValue tells them apart.
        ''' </summary>
        <XmlAttribute("DeletedOn")> _
        Public Property DeletedOn() As DateTime
            Get
                Dim result As DateTime
                Dim storedValue As Nullable(Of DateTime) = GetColumnValue(Of Nullable(Of DateTime))(Columns.DeletedOn)
                If Not storedValue.HasValue Then
                    result = New DateTime(1900, 1, 1)
                Else
                    result = storedValue.Value
                End If
                Return result
            End Get
            Set(ByVal value As DateTime)
                SetColumnValue(Columns.DeletedOn, value)
            End Set
        End Property

        ''' <summary>
        ''' Same pattern as CreatedOnHasValue, applied to DeletedOn.
        ''' </summary>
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
                Dim storedValue As Nullable(Of DateTime) = GetColumnValue(Of Nullable(Of DateTime))(Columns.DeletedOn)
                If Not value Then
                    SetColumnValue(Columns.DeletedOn, Nothing)
                Else
                    If value And Not storedValue.HasValue Then
                        SetColumnValue(Columns.DeletedOn, New DateTime(1900, 1, 1))
                    End If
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

#Region "PrimaryKey Methods"

#End Region


        '''<summary>
        ''' Creates a new D_FicheiroSEPANumero item and saves it to the database immediately.
        '''</summary>
        Public Shared Sub Insert(ByVal varFK_Escola As Integer, ByVal varAnoEconomico As Integer, ByVal varNumeroFicheiro As String, ByVal varCreatedOn As DateTime, ByVal varCreatedBy As String, ByVal varModifiedOn As DateTime, ByVal varModifiedBy As String, ByVal varDeletedOn As DateTime, ByVal varDeletedBy As String)
            ' Every argument is assigned, so the saved row has values in all nine non-key columns.
            ' A DateTime argument can't hold null, so passing Nothing for varDeletedOn sets
            ' DeletedOn to DateTime.MinValue rather than leaving it null.
            Dim item As New D_FicheiroSEPANumero()

            item.FK_Escola = varFK_Escola
            item.AnoEconomico = varAnoEconomico
            item.NumeroFicheiro = varNumeroFicheiro
            item.CreatedOn = varCreatedOn
            item.CreatedBy = varCreatedBy
            item.ModifiedOn = varModifiedOn
            item.ModifiedBy = varModifiedBy
            item.DeletedOn = varDeletedOn
            item.DeletedBy = varDeletedBy

            ' Save gets the user name from the active web request when there is one, and otherwise
            ' from the thread's principal. This lets the same method serve web and non-web
            ' callers.
            If System.Web.HttpContext.Current IsNot Nothing Then
                item.Save(System.Web.HttpContext.Current.User.Identity.Name)
            Else
                item.Save(System.Threading.Thread.CurrentPrincipal.Identity.Name)
            End If
        End Sub

        '''<summary>
        ''' Updates a record, can be used with the Find Method
        '''</summary>
        Public Shared Sub Update(ByVal varPK_FicheiroSEPANumero As Integer, ByVal varFK_Escola As Integer, ByVal varAnoEconomico As Integer, ByVal varNumeroFicheiro As String, ByVal varCreatedOn As DateTime, ByVal varCreatedBy As String, ByVal varModifiedOn As DateTime, ByVal varModifiedBy As String, ByVal varDeletedOn As DateTime, ByVal varDeletedBy As String)
            ' Builds a fresh object instead of loading the existing row. Every column, including
            ' the audit columns, is therefore overwritten with the arguments; no column keeps its
            ' stored value.
            Dim item As New D_FicheiroSEPANumero()

            item.PK_FicheiroSEPANumero = varPK_FicheiroSEPANumero
            item.FK_Escola = varFK_Escola
            item.AnoEconomico = varAnoEconomico
            item.NumeroFicheiro = varNumeroFicheiro
            item.CreatedOn = varCreatedOn
            item.CreatedBy = varCreatedBy
            item.ModifiedOn = varModifiedOn
            item.ModifiedBy = varModifiedBy
            item.DeletedOn = varDeletedOn
            item.DeletedBy = varDeletedBy

            ' The constructor's MarkNew left the object flagged as new. Without clearing that
            ' flag, Save would insert another row instead of updating the row identified by
            ' varPK_FicheiroSEPANumero.
            item.IsNew = False

            If System.Web.HttpContext.Current IsNot Nothing Then
                item.Save(System.Web.HttpContext.Current.User.Identity.Name)
            Else
                item.Save(System.Threading.Thread.CurrentPrincipal.Identity.Name)
            End If
        End Sub

#Region "Typed Columns"

        ''' <summary>
        ''' Index 0 matches the first column added in GetTableSchema. Each accessor below assumes
        ''' that same order, up to DeletedBy at index 9.
        ''' </summary>
        Public Shared ReadOnly Property PK_FicheiroSEPANumeroColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(0)
            End Get
        End Property

        Public Shared ReadOnly Property FK_EscolaColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(1)
            End Get
        End Property

        Public Shared ReadOnly Property AnoEconomicoColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(2)
            End Get
        End Property

        Public Shared ReadOnly Property NumeroFicheiroColumn() As TableSchema.TableColumn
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
        ''' Holds the column-name strings that the property getters and setters pass to
        ''' GetColumnValue and SetColumnValue. Each one must equal the ColumnName set in
        ''' GetTableSchema, or the lookup will not find the column.
        ''' </summary>
        Public Structure Columns
            ''' <summary>
            ''' Visual Basic requires a structure to declare at least one instance member, and this
            ''' field supplies it. Nothing here reads it.
            ''' </summary>
            Dim x As Integer
            Public Shared PK_FicheiroSEPANumero As String = "PK_FicheiroSEPANumero"
            Public Shared FK_Escola As String = "FK_Escola"
            Public Shared AnoEconomico As String = "AnoEconomico"
            Public Shared NumeroFicheiro As String = "NumeroFicheiro"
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
