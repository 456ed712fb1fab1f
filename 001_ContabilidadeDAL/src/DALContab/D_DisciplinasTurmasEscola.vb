' Maps the dbo D_DisciplinasTurmasEscola table onto a SubSonic ActiveRecord class. Besides an
' auto-increment integer key, every column is nullable: two integer references, and created,
' modified and deleted timestamps with user names. Constructors and the Schema property call
' SetSQLProps first, which builds the nine-column list once and registers it with the
' SubSonicProviderContabilidade provider. Nullable integer and date columns are exposed as plain
' values that read as 0 or 1 January 1900 when null. Each is paired with a HasValue flag that
' tests or clears the null. Shared Insert and Update fill every column from arguments and save
' under the current web or thread user name.
Imports System
Imports System.ComponentModel
Imports System.Data
Imports System.Data.SqlClient
Imports System.Xml.Serialization
Imports SubSonic
Imports SubSonic.Utilities

Namespace DALContab
    ''' <summary>
    ''' This is an ActiveRecord class which wraps the D_DisciplinasTurmasEscola table.
    ''' </summary>
    <Serializable()>
    Public Class D_DisciplinasTurmasEscola
        Inherits ActiveRecord(Of D_DisciplinasTurmasEscola)
#Region " .ctors and Default Settings "

        ''' <summary>
        ''' Starts a new, unsaved record with the values from SetDefaults applied.
        ''' </summary>
        Public Sub New()
            SetSQLProps()
            InitSetDefaults()
            MarkNew()
        End Sub
        ''' <summary>
        ''' When useDatabaseDefaults is False no defaults are applied; when True, ForceDefaults
        ''' replaces the SetDefaults step.
        ''' </summary>
        Public Sub New(ByVal useDatabaseDefaults As Boolean)
            SetSQLProps()
            If useDatabaseDefaults Then ForceDefaults()
            MarkNew()
        End Sub

        Private Sub InitSetDefaults()
            SetDefaults()
        End Sub


        ''' <summary>
        ''' Defaults are set first and then overwritten by the row loaded for keyID.
        ''' </summary>
        Public Sub New(ByVal keyID As Object)
            SetSQLProps()
            InitSetDefaults()
            LoadByKey(keyID)
        End Sub

        ''' <summary>
        ''' Loads a row by matching columnName against columnValue instead of by key.
        ''' </summary>
        Public Sub New(ByVal columnName As String, ByVal columnValue As Object)
            SetSQLProps()
            InitSetDefaults()
            LoadByParam(columnName, columnValue)
        End Sub

        Protected Shared Sub SetSQLProps()
            GetTableSchema()
        End Sub

#End Region
#Region " Schema and Query Accessor  "
        Public Shared ReadOnly Property Schema As TableSchema.Table
            Get
                ' Builds the schema lazily, so shared members work before any instance has been
                ' constructed.
                If BaseSchema Is Nothing Then SetSQLProps()
                Return BaseSchema
            End Get
        End Property

        ''' <summary>
        ''' Runs only while the schema is not yet initialized. The nine columns are added in the
        ''' order that the typed column properties index them, from 0 for the key to 8 for
        ''' DeletedBy.
        ''' </summary>
        Private Shared Sub GetTableSchema()
            If Not IsSchemaInitialized Then
                Dim tbl As TableSchema.Table = New TableSchema.Table("D_DisciplinasTurmasEscola", TableType.Table, DataService.GetInstance("SubSonicProviderContabilidade"))
                tbl.Columns = New TableSchema.TableColumnCollection()
                tbl.SchemaName = "dbo"

                ' The key is the only non-nullable, auto-increment column, so inserts never supply
                ' it.
                Dim colvarPK_DisciplinasTurmasEscola As TableSchema.TableColumn = New TableSchema.TableColumn(tbl)
                colvarPK_DisciplinasTurmasEscola.ColumnName = "PK_DisciplinasTurmasEscola"
                colvarPK_DisciplinasTurmasEscola.DataType = DbType.Int32
                colvarPK_DisciplinasTurmasEscola.MaxLength = 0
                colvarPK_DisciplinasTurmasEscola.AutoIncrement = True
                colvarPK_DisciplinasTurmasEscola.IsNullable = False
                colvarPK_DisciplinasTurmasEscola.IsPrimaryKey = True
                colvarPK_DisciplinasTurmasEscola.IsForeignKey = False
                colvarPK_DisciplinasTurmasEscola.IsReadOnly = False
                tbl.Columns.Add(colvarPK_DisciplinasTurmasEscola)

                ' Declared with IsForeignKey False, so this schema records no relation for the
                ' column.
                Dim colvarFK_TurmasEscolas As TableSchema.TableColumn = New TableSchema.TableColumn(tbl)
                colvarFK_TurmasEscolas.ColumnName = "FK_TurmasEscolas"
                colvarFK_TurmasEscolas.DataType = DbType.Int32
                colvarFK_TurmasEscolas.MaxLength = 0
                colvarFK_TurmasEscolas.AutoIncrement = False
                colvarFK_TurmasEscolas.IsNullable = True
                colvarFK_TurmasEscolas.IsPrimaryKey = False
                colvarFK_TurmasEscolas.IsForeignKey = False
                colvarFK_TurmasEscolas.IsReadOnly = False
                tbl.Columns.Add(colvarFK_TurmasEscolas)

                Dim colvarFk_Disciplina As TableSchema.TableColumn = New TableSchema.TableColumn(tbl)
                colvarFk_Disciplina.ColumnName = "Fk_Disciplina"
                colvarFk_Disciplina.DataType = DbType.Int32
                colvarFk_Disciplina.MaxLength = 0
                colvarFk_Disciplina.AutoIncrement = False
                colvarFk_Disciplina.IsNullable = True
                colvarFk_Disciplina.IsPrimaryKey = False
                colvarFk_Disciplina.IsForeignKey = False
                colvarFk_Disciplina.IsReadOnly = False
                tbl.Columns.Add(colvarFk_Disciplina)

                ' The created, modified and deleted pairs share one layout: a nullable DateTime
                ' and a nullable AnsiString of at most 250 characters.
                Dim colvarCreatedOn As TableSchema.TableColumn = New TableSchema.TableColumn(tbl)
                colvarCreatedOn.ColumnName = "CreatedOn"
                colvarCreatedOn.DataType = DbType.DateTime
                colvarCreatedOn.MaxLength = 0
                colvarCreatedOn.AutoIncrement = False
                colvarCreatedOn.IsNullable = True
                colvarCreatedOn.IsPrimaryKey = False
                colvarCreatedOn.IsForeignKey = False
                colvarCreatedOn.IsReadOnly = False
                tbl.Columns.Add(colvarCreatedOn)

                Dim colvarCreatedBy As TableSchema.TableColumn = New TableSchema.TableColumn(tbl)
                colvarCreatedBy.ColumnName = "CreatedBy"
                colvarCreatedBy.DataType = DbType.AnsiString
                colvarCreatedBy.MaxLength = 250
                colvarCreatedBy.AutoIncrement = False
                colvarCreatedBy.IsNullable = True
                colvarCreatedBy.IsPrimaryKey = False
                colvarCreatedBy.IsForeignKey = False
                colvarCreatedBy.IsReadOnly = False
                tbl.Columns.Add(colvarCreatedBy)

                Dim colvarModifiedOn As TableSchema.TableColumn = New TableSchema.TableColumn(tbl)
                colvarModifiedOn.ColumnName = "ModifiedOn"
                colvarModifiedOn.DataType = DbType.DateTime
                colvarModifiedOn.MaxLength = 0
                colvarModifiedOn.AutoIncrement = False
                colvarModifiedOn.IsNullable = True
                colvarModifiedOn.IsPrimaryKey = False
                colvarModifiedOn.IsForeignKey = False
                colvarModifiedOn.IsReadOnly = False
                tbl.Columns.Add(colvarModifiedOn)

                Dim colvarModifiedBy As TableSchema.TableColumn = New TableSchema.TableColumn(tbl)
                colvarModifiedBy.ColumnName = "ModifiedBy"
                colvarModifiedBy.DataType = DbType.AnsiString
                colvarModifiedBy.MaxLength = 250
                colvarModifiedBy.AutoIncrement = False
                colvarModifiedBy.IsNullable = True
                colvarModifiedBy.IsPrimaryKey = False
                colvarModifiedBy.IsForeignKey = False
                colvarModifiedBy.IsReadOnly = False
                tbl.Columns.Add(colvarModifiedBy)

                Dim colvarDeletedOn As TableSchema.TableColumn = New TableSchema.TableColumn(tbl)
                colvarDeletedOn.ColumnName = "DeletedOn"
                colvarDeletedOn.DataType = DbType.DateTime
                colvarDeletedOn.MaxLength = 0
                colvarDeletedOn.AutoIncrement = False
                colvarDeletedOn.IsNullable = True
                colvarDeletedOn.IsPrimaryKey = False
                colvarDeletedOn.IsForeignKey = False
                colvarDeletedOn.IsReadOnly = False
                tbl.Columns.Add(colvarDeletedOn)

                Dim colvarDeletedBy As TableSchema.TableColumn = New TableSchema.TableColumn(tbl)
                colvarDeletedBy.ColumnName = "DeletedBy"
                colvarDeletedBy.DataType = DbType.AnsiString
                colvarDeletedBy.MaxLength = 250
                colvarDeletedBy.AutoIncrement = False
                colvarDeletedBy.IsNullable = True
                colvarDeletedBy.IsPrimaryKey = False
                colvarDeletedBy.IsForeignKey = False
                colvarDeletedBy.IsReadOnly = False
                tbl.Columns.Add(colvarDeletedBy)

                ' Keeps the table as this type's schema and registers it with the provider under
                ' the table name, so later SetSQLProps calls skip the rebuild.
                BaseSchema = tbl
                DataService.Providers("SubSonicProviderContabilidade").AddSchema("D_DisciplinasTurmasEscola", tbl)
            End If
        End Sub

        Public Shared Function CreateQuery() As Query
            Return New Query(Schema)
        End Function
#End Region
#Region " Props "
        <XmlAttribute("PK_DisciplinasTurmasEscola")>
        Public Property PK_DisciplinasTurmasEscola As Integer
            Get
                Return GetColumnValue(Of Integer)(Columns.PK_DisciplinasTurmasEscola)
            End Get
            Set
                SetColumnValue(Columns.PK_DisciplinasTurmasEscola, value)
            End Set
        End Property


        ''' <summary>
        ''' Reads the column as Integer? and returns 0 for null. A null reference and a stored 0
        ''' therefore look alike here; FK_TurmasEscolasHasValue tells them apart.
        ''' </summary>
        <XmlAttribute("FK_TurmasEscolas")>
        Public Property FK_TurmasEscolas As Integer
            Get

                Dim idx = GetColumnValue(Of Integer?)(Columns.FK_TurmasEscolas)
                If Not idx.HasValue Then
                    Return 0
                Else
                    Return idx.Value
                End If

            End Get
            Set
                ' Assigning any Integer, 0 included, stores a value, so the column is no longer
                ' null.
                SetColumnValue(Columns.FK_TurmasEscolas, value)
            End Set
        End Property
        ''' <summary>
        ''' Kept out of XML. It reports whether FK_TurmasEscolas holds a value. Setting False writes
        ''' Nothing; setting True writes 0 only when the column is empty. Example: a column holding
        ''' 7, set True, stays 7; a null column, set True, becomes 0.
        ''' </summary>
        <XmlIgnore()>
        Public Property FK_TurmasEscolasHasValue As Boolean
            Get

                If GetColumnValue(Of Integer?)(Columns.FK_TurmasEscolas).HasValue Then
                    Return True
                Else
                    Return False
                End If
            End Get
            Set
                Dim idx = GetColumnValue(Of Integer?)(Columns.FK_TurmasEscolas)
                If value = False Then
                    SetColumnValue(Columns.FK_TurmasEscolas, Nothing)
                ElseIf value And Not idx.HasValue Then
                    SetColumnValue(Columns.FK_TurmasEscolas, 0)
                End If
            End Set
        End Property

        ''' <summary>
        ''' Same null handling as FK_TurmasEscolas: null reads as 0, and any assigned Integer is
        ''' stored as a value.
        ''' </summary>
        <XmlAttribute("Fk_Disciplina")>
        Public Property Fk_Disciplina As Integer
            Get

                Dim idx = GetColumnValue(Of Integer?)(Columns.Fk_Disciplina)
                If Not idx.HasValue Then
                    Return 0
                Else
                    Return idx.Value
                End If

            End Get
            Set
                SetColumnValue(Columns.Fk_Disciplina, value)
            End Set
        End Property
        ''' <summary>
        ''' Setting False clears Fk_Disciplina to Nothing; setting True fills 0 only when it is
        ''' null, keeping any existing number.
        ''' </summary>
        <XmlIgnore()>
        Public Property Fk_DisciplinaHasValue As Boolean
            Get

                If GetColumnValue(Of Integer?)(Columns.Fk_Disciplina).HasValue Then
                    Return True
                Else
                    Return False
                End If
            End Get
            Set
                Dim idx = GetColumnValue(Of Integer?)(Columns.Fk_Disciplina)
                If value = False Then
                    SetColumnValue(Columns.Fk_Disciplina, Nothing)
                ElseIf value And Not idx.HasValue Then
                    SetColumnValue(Columns.Fk_Disciplina, 0)
                End If
            End Set
        End Property

        ''' <summary>
        ''' Returns 1 January 1900 when the column is null. A stored 1900-01-01 can only be told
        ''' apart from null through CreatedOnHasValue.
        ''' </summary>
        <XmlAttribute("CreatedOn")>
        Public Property CreatedOn As DateTime
            Get

                Dim idx = GetColumnValue(Of DateTime?)(Columns.CreatedOn)
                If Not idx.HasValue Then
                    Return New DateTime(1900, 1, 1)
                Else
                    Return idx.Value
                End If

            End Get
            Set
                SetColumnValue(Columns.CreatedOn, value)
            End Set
        End Property
        ''' <summary>
        ''' Setting True on a null column stores 1 January 1900, the same placeholder the getter
        ''' returns; setting False writes Nothing.
        ''' </summary>
        <XmlIgnore()>
        Public Property CreatedOnHasValue As Boolean
            Get

                If GetColumnValue(Of DateTime?)(Columns.CreatedOn).HasValue Then
                    Return True
                Else
                    Return False
                End If
            End Get
            Set
                Dim idx = GetColumnValue(Of DateTime?)(Columns.CreatedOn)
                If value = False Then
                    SetColumnValue(Columns.CreatedOn, Nothing)
                ElseIf value And Not idx.HasValue Then
                    SetColumnValue(Columns.CreatedOn, New DateTime(1900, 1, 1))
                End If
            End Set
        End Property

        ''' <summary>
        ''' Null passes through as Nothing, unlike the integer and date properties, which substitute
        ''' a placeholder.
        ''' </summary>
        <XmlAttribute("CreatedBy")>
        Public Property CreatedBy As String
            Get
                Return GetColumnValue(Of String)(Columns.CreatedBy)
            End Get
            Set
                SetColumnValue(Columns.CreatedBy, value)
            End Set
        End Property

        ''' <summary>
        ''' Null reads as 1 January 1900; assigning any DateTime stores it as a value.
        ''' </summary>
        <XmlAttribute("ModifiedOn")>
        Public Property ModifiedOn As DateTime
            Get

                Dim idx = GetColumnValue(Of DateTime?)(Columns.ModifiedOn)
                If Not idx.HasValue Then
                    Return New DateTime(1900, 1, 1)
                Else
                    Return idx.Value
                End If

            End Get
            Set
                SetColumnValue(Columns.ModifiedOn, value)
            End Set
        End Property
        ''' <summary>
        ''' False clears ModifiedOn; True fills 1 January 1900 only when the column is empty.
        ''' </summary>
        <XmlIgnore()>
        Public Property ModifiedOnHasValue As Boolean
            Get

                If GetColumnValue(Of DateTime?)(Columns.ModifiedOn).HasValue Then
                    Return True
                Else
                    Return False
                End If
            End Get
            Set
                Dim idx = GetColumnValue(Of DateTime?)(Columns.ModifiedOn)
                If value = False Then
                    SetColumnValue(Columns.ModifiedOn, Nothing)
                ElseIf value And Not idx.HasValue Then
                    SetColumnValue(Columns.ModifiedOn, New DateTime(1900, 1, 1))
                End If
            End Set
        End Property

        <XmlAttribute("ModifiedBy")>
        Public Property ModifiedBy As String
            Get
                Return GetColumnValue(Of String)(Columns.ModifiedBy)
            End Get
            Set
                SetColumnValue(Columns.ModifiedBy, value)
            End Set
        End Property

        ''' <summary>
        ''' Same placeholder rule as CreatedOn: null reads as 1 January 1900.
        ''' </summary>
        <XmlAttribute("DeletedOn")>
        Public Property DeletedOn As DateTime
            Get

                Dim idx = GetColumnValue(Of DateTime?)(Columns.DeletedOn)
                If Not idx.HasValue Then
                    Return New DateTime(1900, 1, 1)
                Else
                    Return idx.Value
                End If

            End Get
            Set
                SetColumnValue(Columns.DeletedOn, value)
            End Set
        End Property
        ''' <summary>
        ''' False clears DeletedOn; True stores 1 January 1900 only if no date is present, so an
        ''' existing date survives.
        ''' </summary>
        <XmlIgnore()>
        Public Property DeletedOnHasValue As Boolean
            Get

                If GetColumnValue(Of DateTime?)(Columns.DeletedOn).HasValue Then
                    Return True
                Else
                    Return False
                End If
            End Get
            Set
                Dim idx = GetColumnValue(Of DateTime?)(Columns.DeletedOn)
                If value = False Then
                    SetColumnValue(Columns.DeletedOn, Nothing)
                ElseIf value And Not idx.HasValue Then
                    SetColumnValue(Columns.DeletedOn, New DateTime(1900, 1, 1))
                End If
            End Set
        End Property

        <XmlAttribute("DeletedBy")>
        Public Property DeletedBy As String
            Get
                Return GetColumnValue(Of String)(Columns.DeletedBy)
            End Get
            Set
                SetColumnValue(Columns.DeletedBy, value)
            End Set
        End Property

#End Region

#Region " Columns Struct "
        ''' <summary>
        ''' Holds the column names used by every property accessor. The field x exists because a
        ''' Visual Basic structure needs at least one instance member.
        ''' </summary>
        Public Structure Columns

            Dim x As Int32

            Public Shared PK_DisciplinasTurmasEscola As String = "PK_DisciplinasTurmasEscola"
            Public Shared FK_TurmasEscolas As String = "FK_TurmasEscolas"
            Public Shared Fk_Disciplina As String = "Fk_Disciplina"
            Public Shared CreatedOn As String = "CreatedOn"
            Public Shared CreatedBy As String = "CreatedBy"
            Public Shared ModifiedOn As String = "ModifiedOn"
            Public Shared ModifiedBy As String = "ModifiedBy"
            Public Shared DeletedOn As String = "DeletedOn"
            Public Shared DeletedBy As String = "DeletedBy"
        End Structure
#End Region
#Region " Shared Query Methods "
        ''' <summary>
        ''' Every argument is a non-nullable value, so each optional integer and date column is
        ''' saved with a value and never as null. Example: varFk_Disciplina = 0 saves 0, not null.
        ''' The key is left to the database.
        ''' </summary>
        Public Shared Sub Insert(ByVal varFK_TurmasEscolas As Integer, ByVal varFk_Disciplina As Integer, ByVal varCreatedOn As DateTime, ByVal varCreatedBy As String, ByVal varModifiedOn As DateTime, ByVal varModifiedBy As String, ByVal varDeletedOn As DateTime, ByVal varDeletedBy As String)
            Dim item As New D_DisciplinasTurmasEscola()

            item.FK_TurmasEscolas = varFK_TurmasEscolas

            item.Fk_Disciplina = varFk_Disciplina

            item.CreatedOn = varCreatedOn

            item.CreatedBy = varCreatedBy

            item.ModifiedOn = varModifiedOn

            item.ModifiedBy = varModifiedBy

            item.DeletedOn = varDeletedOn

            item.DeletedBy = varDeletedBy

            ' The ASP.NET request user's name is used when a request is active, otherwise the
            ' thread principal's name; it is the user name handed to Save.
            If System.Web.HttpContext.Current IsNot Nothing Then
                item.Save(System.Web.HttpContext.Current.User.Identity.Name)
            Else
                item.Save(System.Threading.Thread.CurrentPrincipal.Identity.Name)
            End If
        End Sub

        ''' <summary>
        ''' Overwrites all eight non-key columns of the row with key varPK_DisciplinasTurmasEscola,
        ''' because every property is assigned before saving.
        ''' </summary>
        Public Shared Sub Update(ByVal varPK_DisciplinasTurmasEscola As Integer, ByVal varFK_TurmasEscolas As Integer, ByVal varFk_Disciplina As Integer, ByVal varCreatedOn As DateTime, ByVal varCreatedBy As String, ByVal varModifiedOn As DateTime, ByVal varModifiedBy As String, ByVal varDeletedOn As DateTime, ByVal varDeletedBy As String)
            Dim item As New D_DisciplinasTurmasEscola()

            item.PK_DisciplinasTurmasEscola = varPK_DisciplinasTurmasEscola

            item.FK_TurmasEscolas = varFK_TurmasEscolas

            item.Fk_Disciplina = varFk_Disciplina

            item.CreatedOn = varCreatedOn

            item.CreatedBy = varCreatedBy

            item.ModifiedOn = varModifiedOn

            item.ModifiedBy = varModifiedBy

            item.DeletedOn = varDeletedOn

            item.DeletedBy = varDeletedBy

            ' Marks the new instance as existing, so Save updates the keyed row rather than
            ' inserting a new one.
            item.IsNew = False

            If System.Web.HttpContext.Current IsNot Nothing Then
                item.Save(System.Web.HttpContext.Current.User.Identity.Name)
            Else
                item.Save(System.Threading.Thread.CurrentPrincipal.Identity.Name)
            End If
        End Sub
#End Region
#Region " Typed Columns "
        Public Shared ReadOnly Property PK_DisciplinasTurmasEscolaColumn As TableSchema.TableColumn
            Get
                ' Index 0 relies on the key being the first column added in GetTableSchema.
                Return Schema.Columns(0)
            End Get
        End Property

        Public Shared ReadOnly Property FK_TurmasEscolasColumn As TableSchema.TableColumn
            Get
                ' Indexes 1 to 8 in these properties follow the Add order in GetTableSchema;
                ' reordering the columns there changes which column each property returns.
                Return Schema.Columns(1)
            End Get
        End Property

        Public Shared ReadOnly Property Fk_DisciplinaColumn As TableSchema.TableColumn
            Get
                Return Schema.Columns(2)
            End Get
        End Property

        Public Shared ReadOnly Property CreatedOnColumn As TableSchema.TableColumn
            Get
                Return Schema.Columns(3)
            End Get
        End Property

        Public Shared ReadOnly Property CreatedByColumn As TableSchema.TableColumn
            Get
                Return Schema.Columns(4)
            End Get
        End Property

        Public Shared ReadOnly Property ModifiedOnColumn As TableSchema.TableColumn
            Get
                Return Schema.Columns(5)
            End Get
        End Property

        Public Shared ReadOnly Property ModifiedByColumn As TableSchema.TableColumn
            Get
                Return Schema.Columns(6)
            End Get
        End Property

        Public Shared ReadOnly Property DeletedOnColumn As TableSchema.TableColumn
            Get
                ' Index 7 matches DeletedOn being the eighth column added.
                Return Schema.Columns(7)
            End Get
        End Property

        Public Shared ReadOnly Property DeletedByColumn As TableSchema.TableColumn
            Get
                Return Schema.Columns(8)
            End Get
        End Property
#End Region
    End Class
End Namespace
