' Maps one row of the dbo.R_ContasSNCAnosAntigos table onto SubSonic's ActiveRecord base class.
' Every constructor first calls SetSQLProps, which builds the column schema once for the type,
' stores it in BaseSchema and registers it with the SubSonicProviderContabilidade provider. The
' typed properties then read and write row values by the names kept in the Columns structure. The
' shared Insert and Update methods fill a fresh instance from flat arguments and save it under the
' current web or thread user name. The shared column accessors index the schema by position, so
' they depend on the order in which GetTableSchema adds columns.
Option Strict Off
Imports System
Imports SubSonic
Imports SubSonic.Schema
Imports SubSonic.Extensions
Imports System.Data
Imports System.Data.Common
Imports System.Linq.Expressions
Imports System.ComponentModel
Imports System.Web.UI.WebControls
Imports System.Xml.Serialization


Namespace DALContab

	''' <summary>
	''' This is an ActiveRecord class which wraps the R_ContasSNCAnosAntigos table.
	''' </summary>
	<Serializable()> _
	Public Class R_ContasSNCAnosAntigos
        Inherits ActiveRecord(Of R_ContasSNCAnosAntigos)
        #Region ".ctors and Default Settings"

		''' <summary>
		''' Builds or reuses the schema before SetDefaults and MarkNew, because both work against
		''' it. The instance is flagged new, so a later Save inserts a row.
		''' </summary>
		Public Sub New()
            SetSQLProps()
            InitSetDefaults()
            MarkNew()
        End Sub

		''' <summary>
		''' Unlike the parameterless constructor, this one never calls SetDefaults. When
		''' useDatabaseDefaults is True, ForceDefaults runs instead; when it is False, no defaults
		''' are applied at all. The record is still marked new.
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
		''' Defaults are applied first, then LoadByKey fills the columns from the row whose primary
		''' key matches keyID.
		''' </summary>
		Public Sub New(ByVal keyID As Object)
            SetSQLProps()
            InitSetDefaults()
            LoadByKey(keyID)
        End Sub

		''' <summary>
		''' Loads by matching one column to a value; columnName should be one of the names held in
		''' the Columns structure.
		''' </summary>
		Public Sub New(ByVal columnName As String, ByVal columnValue As Object)
            SetSQLProps()
            InitSetDefaults()
            LoadByParam(columnName, columnValue)
        End Sub

		''' <summary>
		''' Shared and protected so that every constructor, and the Schema property, can trigger the
		''' one-time schema build without needing an instance.
		''' </summary>
		Protected Shared Sub SetSQLProps()
            GetTableSchema()
        End Sub

#End Region

#Region "Schema Accessor"

		''' <summary>
		''' Builds the schema lazily on first access, so shared members such as CreateQuery and the
		''' column accessors work even if no instance was ever created.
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
            ' This guard limits the schema build and the provider registration to a single run;
            ' later calls reuse BaseSchema.
            If Not IsSchemaInitialized Then
                'Schema declaration
                Dim schemaTable As TableSchema.Table = New TableSchema.Table("R_ContasSNCAnosAntigos", TableType.Table, DataService.GetInstance("SubSonicProviderContabilidade"))
                schemaTable.Columns = New TableSchema.TableColumnCollection()
                schemaTable.SchemaName = "dbo"
                'columns

                Dim colvarPKContasSNCAnosAntigos As TableSchema.TableColumn = New TableSchema.TableColumn(schemaTable)
                colvarPKContasSNCAnosAntigos.ColumnName = "PK_ContasSNCAnosAntigos"
                colvarPKContasSNCAnosAntigos.DataType = DbType.Int32
                colvarPKContasSNCAnosAntigos.MaxLength = 0
                ' Identity column whose value the database assigns on insert, so this property
                ' holds a real key only after Save or a load.
                colvarPKContasSNCAnosAntigos.AutoIncrement = True
                colvarPKContasSNCAnosAntigos.IsNullable = False
                colvarPKContasSNCAnosAntigos.IsPrimaryKey = True
                colvarPKContasSNCAnosAntigos.IsForeignKey = False
                colvarPKContasSNCAnosAntigos.IsReadOnly = False
                schemaTable.Columns.Add(colvarPKContasSNCAnosAntigos)

                ' Despite the name, IsForeignKey is False, so this schema declares no relation to
                ' another table. Null is allowed.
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

                Dim colvarFKFolhaCofre As TableSchema.TableColumn = New TableSchema.TableColumn(schemaTable)
                colvarFKFolhaCofre.ColumnName = "FK_FolhaCofre"
                colvarFKFolhaCofre.DataType = DbType.Int32
                colvarFKFolhaCofre.MaxLength = 0
                colvarFKFolhaCofre.AutoIncrement = False
                colvarFKFolhaCofre.IsNullable = True
                colvarFKFolhaCofre.IsPrimaryKey = False
                colvarFKFolhaCofre.IsForeignKey = False
                colvarFKFolhaCofre.IsReadOnly = False
                schemaTable.Columns.Add(colvarFKFolhaCofre)

                Dim colvarContaSNC As TableSchema.TableColumn = New TableSchema.TableColumn(schemaTable)
                colvarContaSNC.ColumnName = "ContaSNC"
                ' Non-Unicode text limited to 100 characters in the database.
                colvarContaSNC.DataType = DbType.AnsiString
                colvarContaSNC.MaxLength = 100
                colvarContaSNC.AutoIncrement = False
                colvarContaSNC.IsNullable = True
                colvarContaSNC.IsPrimaryKey = False
                colvarContaSNC.IsForeignKey = False
                colvarContaSNC.IsReadOnly = False
                schemaTable.Columns.Add(colvarContaSNC)

                ' The six audit columns that follow, three dates and three user names, are all
                ' nullable. The user-name columns are AnsiString with a limit of 250.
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

                ' BaseSchema is set here, so the Schema property stops rebuilding from this point
                ' on.
                BaseSchema = schemaTable
                'add this schema to the provider
                'so we can query it later
                DataService.Providers("SubSonicProviderContabilidade").AddSchema("R_ContasSNCAnosAntigos", schemaTable)
            End If
        End Sub

#End Region

#Region "Query Accessor"
		''' <summary>
		''' Returns a query over this table and builds the schema first if it is not yet present.
		''' </summary>
		Public Shared Function CreateQuery() As Query
			Return New Query(Schema)
		End Function
#End Region

#Region "Props"

		''' <summary>
		''' Read as a plain Integer with no null handling, because the column is declared
		''' non-nullable.
		''' </summary>
		<XmlAttribute("PK_ContasSNCAnosAntigos")> _
		Public Property PK_ContasSNCAnosAntigos() As Integer
			Get
				Return MyBase.GetColumnValue(Of Integer)(Columns.PK_ContasSNCAnosAntigos)
			End Get
			Set(ByVal value As Integer)
				SetColumnValue(Columns.PK_ContasSNCAnosAntigos, value)
			End Set
		End Property

		''' <summary>
		''' A null stored value reads as 0, so null and a real 0 look the same here; use
		''' FK_EscolaHasValue to tell them apart. The setter always stores a number, so it cannot
		''' clear the column.
		''' </summary>
		<XmlAttribute("FK_Escola")> _
		Public Property FK_Escola() As Integer
			Get
				Dim result As Nullable(Of Integer) = MyBase.GetColumnValue(Of Nullable(Of Integer))(Columns.FK_Escola)
				If Not result.HasValue Then
					Return 0
				End If
				Return result.Value
			End Get
			Set(ByVal value As Integer)
				SetColumnValue(Columns.FK_Escola, value)
			End Set
		End Property

		''' <summary>
		''' Setting this to False writes null. Setting it to True writes 0 only when the column is
		''' currently null. For example, a stored 7 stays 7, while null becomes 0. It is left out of
		''' XML serialization.
		''' </summary>
		<XmlIgnore()> _
		Public Property FK_EscolaHasValue() As Boolean
			Get
				Return MyBase.GetColumnValue(Of Nullable(Of Integer))(Columns.FK_Escola).HasValue
			End Get
			Set(ByVal value As Boolean)
				Dim val As Integer? = MyBase.GetColumnValue(Of Integer?)(Columns.FK_Escola)
				If (Not value) Then
					SetColumnValue(Columns.FK_Escola, Nothing)
				ElseIf value And Not val.HasValue Then
					SetColumnValue(Columns.FK_Escola, 0)
				End If
			End Set
		End Property

		''' <summary>
		''' Null reads as 0, as with FK_Escola; check FK_FolhaCofreHasValue before trusting a 0.
		''' </summary>
		<XmlAttribute("FK_FolhaCofre")> _
		Public Property FK_FolhaCofre() As Integer
			Get
				Dim result As Nullable(Of Integer) = MyBase.GetColumnValue(Of Nullable(Of Integer))(Columns.FK_FolhaCofre)
				If Not result.HasValue Then
					Return 0
				End If
				Return result.Value
			End Get
			Set(ByVal value As Integer)
				SetColumnValue(Columns.FK_FolhaCofre, value)
			End Set
		End Property

		''' <summary>
		''' Follows the same rules as FK_EscolaHasValue: False clears the column to null, and True
		''' fills only a null column with 0.
		''' </summary>
		<XmlIgnore()> _
		Public Property FK_FolhaCofreHasValue() As Boolean
			Get
				Return MyBase.GetColumnValue(Of Nullable(Of Integer))(Columns.FK_FolhaCofre).HasValue
			End Get
			Set(ByVal value As Boolean)
				Dim val As Integer? = MyBase.GetColumnValue(Of Integer?)(Columns.FK_FolhaCofre)
				If (Not value) Then
					SetColumnValue(Columns.FK_FolhaCofre, Nothing)
				ElseIf value And Not val.HasValue Then
					SetColumnValue(Columns.FK_FolhaCofre, 0)
				End If
			End Set
		End Property

		<XmlAttribute("ContaSNC")> _
		Public Property ContaSNC() As String
			Get
				Return MyBase.GetColumnValue(Of String)(Columns.ContaSNC)
			End Get
			Set(ByVal value As String)
				SetColumnValue(Columns.ContaSNC, value)
			End Set
		End Property

		''' <summary>
		''' A null date reads as 1 January 1900 rather than DateTime.MinValue, so that date cannot
		''' be told apart from a real one without CreatedOnHasValue.
		''' </summary>
		<XmlAttribute("CreatedOn")> _
		Public Property CreatedOn() As DateTime
			Get
				Dim result As Nullable(Of DateTime) = MyBase.GetColumnValue(Of Nullable(Of DateTime))(Columns.CreatedOn)
				If result.HasValue Then
					Return result.Value
				End If
				Return New DateTime(1900, 1, 1)
			End Get
			Set(ByVal value As DateTime)
				SetColumnValue(Columns.CreatedOn, value)
			End Set
		End Property

		<XmlIgnore()> _
		Public Property CreatedOnHasValue() As Boolean
			Get
				Return MyBase.GetColumnValue(Of Nullable(Of DateTime))(Columns.CreatedOn).HasValue
			End Get
			Set(ByVal value As Boolean)
				' False writes null. True fills only a null column with 1 January 1900 and leaves
				' an existing date untouched.
				Dim val As DateTime? = MyBase.GetColumnValue(Of DateTime?)(Columns.CreatedOn)
				If (Not value) Then
					SetColumnValue(Columns.CreatedOn, Nothing)
				ElseIf value And Not val.HasValue Then
					SetColumnValue(Columns.CreatedOn, New DateTime(1900, 1, 1))
				End If
			End Set
		End Property

		<XmlAttribute("CreatedBy")> _
		Public Property CreatedBy() As String
			Get
				Return MyBase.GetColumnValue(Of String)(Columns.CreatedBy)
			End Get
			Set(ByVal value As String)
				SetColumnValue(Columns.CreatedBy, value)
			End Set
		End Property

		''' <summary>
		''' Null reads as 1 January 1900, as with CreatedOn; ModifiedOnHasValue distinguishes a real
		''' value.
		''' </summary>
		<XmlAttribute("ModifiedOn")> _
		Public Property ModifiedOn() As DateTime
			Get
				Dim result As Nullable(Of DateTime) = MyBase.GetColumnValue(Of Nullable(Of DateTime))(Columns.ModifiedOn)
				If result.HasValue Then
					Return result.Value
				End If
				Return New DateTime(1900, 1, 1)
			End Get
			Set(ByVal value As DateTime)
				SetColumnValue(Columns.ModifiedOn, value)
			End Set
		End Property

		<XmlIgnore()> _
		Public Property ModifiedOnHasValue() As Boolean
			Get
				Return MyBase.GetColumnValue(Of Nullable(Of DateTime))(Columns.ModifiedOn).HasValue
			End Get
			Set(ByVal value As Boolean)
				' Same rules as CreatedOnHasValue: False clears the column, and True fills only a
				' null column with 1 January 1900.
				Dim val As DateTime? = MyBase.GetColumnValue(Of DateTime?)(Columns.ModifiedOn)
				If (Not value) Then
					SetColumnValue(Columns.ModifiedOn, Nothing)
				ElseIf value And Not val.HasValue Then
					SetColumnValue(Columns.ModifiedOn, New DateTime(1900, 1, 1))
				End If
			End Set
		End Property

		<XmlAttribute("ModifiedBy")> _
		Public Property ModifiedBy() As String
			Get
				Return MyBase.GetColumnValue(Of String)(Columns.ModifiedBy)
			End Get
			Set(ByVal value As String)
				SetColumnValue(Columns.ModifiedBy, value)
			End Set
		End Property

		''' <summary>
		''' Null reads as 1 January 1900; check DeletedOnHasValue before treating that date as real.
		''' </summary>
		<XmlAttribute("DeletedOn")> _
		Public Property DeletedOn() As DateTime
			Get
				Dim result As Nullable(Of DateTime) = MyBase.GetColumnValue(Of Nullable(Of DateTime))(Columns.DeletedOn)
				If result.HasValue Then
					Return result.Value
				End If
				Return New DateTime(1900, 1, 1)
			End Get
			Set(ByVal value As DateTime)
				SetColumnValue(Columns.DeletedOn, value)
			End Set
		End Property

		<XmlIgnore()> _
		Public Property DeletedOnHasValue() As Boolean
			Get
				Return MyBase.GetColumnValue(Of Nullable(Of DateTime))(Columns.DeletedOn).HasValue
			End Get
			Set(ByVal value As Boolean)
				' False clears the column; True substitutes 1 January 1900 only when the column is
				' null.
				Dim val As DateTime? = MyBase.GetColumnValue(Of DateTime?)(Columns.DeletedOn)
				If (Not value) Then
					SetColumnValue(Columns.DeletedOn, Nothing)
				ElseIf value And Not val.HasValue Then
					SetColumnValue(Columns.DeletedOn, New DateTime(1900, 1, 1))
				End If
			End Set
		End Property

		<XmlAttribute("DeletedBy")> _
		Public Property DeletedBy() As String
			Get
				Return MyBase.GetColumnValue(Of String)(Columns.DeletedBy)
			End Get
			Set(ByVal value As String)
				SetColumnValue(Columns.DeletedBy, value)
			End Set
		End Property

#End Region

#Region "Inserts and Updates"

		''' <summary>
		''' Inserts a record, can be used with the Object Data Source
		''' </summary>
		Public Shared Sub Insert(ByVal varFK_Escola As Integer, ByVal varFK_FolhaCofre As Integer, ByVal varContaSNC As String, ByVal varCreatedOn As DateTime, ByVal varCreatedBy As String, ByVal varModifiedOn As DateTime, ByVal varModifiedBy As String, ByVal varDeletedOn As DateTime, ByVal varDeletedBy As String)
            ' Each non-key column is set through a setter that takes a non-nullable type, so the
            ' integer and date columns are always written with the given values and cannot be left
            ' null this way. For example, varFK_Escola = 0 stores 0, not null.
            Dim item As New R_ContasSNCAnosAntigos()
            item.FK_Escola = varFK_Escola
            item.FK_FolhaCofre = varFK_FolhaCofre
            item.ContaSNC = varContaSNC
            item.CreatedOn = varCreatedOn
            item.CreatedBy = varCreatedBy
            item.ModifiedOn = varModifiedOn
            item.ModifiedBy = varModifiedBy
            item.DeletedOn = varDeletedOn
            item.DeletedBy = varDeletedBy

            ' HttpContext.Current is Nothing outside a web request, so the thread principal's
            ' identity name is passed to Save instead.
            If System.Web.HttpContext.Current IsNot Nothing Then
                item.Save(System.Web.HttpContext.Current.User.Identity.Name)
            Else
                item.Save(System.Threading.Thread.CurrentPrincipal.Identity.Name)
            End If
        End Sub

        ''' <summary>
        ''' Updates a record, can be used with the Object Data Source
        ''' </summary>
        Public Shared Sub Update(ByVal varPK_ContasSNCAnosAntigos As Integer, ByVal varFK_Escola As Integer, ByVal varFK_FolhaCofre As Integer, ByVal varContaSNC As String, ByVal varCreatedOn As DateTime, ByVal varCreatedBy As String, ByVal varModifiedOn As DateTime, ByVal varModifiedBy As String, ByVal varDeletedOn As DateTime, ByVal varDeletedBy As String)
            ' Builds a new instance rather than loading the row, so every column, including the
            ' Created and Deleted audit columns, is overwritten with the arguments given.
            Dim item As New R_ContasSNCAnosAntigos()
            item.PK_ContasSNCAnosAntigos = varPK_ContasSNCAnosAntigos
            item.FK_Escola = varFK_Escola
            item.FK_FolhaCofre = varFK_FolhaCofre
            item.ContaSNC = varContaSNC
            item.CreatedOn = varCreatedOn
            item.CreatedBy = varCreatedBy
            item.ModifiedOn = varModifiedOn
            item.ModifiedBy = varModifiedBy
            item.DeletedOn = varDeletedOn
            item.DeletedBy = varDeletedBy
            ' Without this line Save would treat the item as new and insert it. With IsNew set to
            ' False, Save updates the row whose key equals varPK_ContasSNCAnosAntigos.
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
		''' These accessors return columns by position, so each index must stay aligned with the Add
		''' order in GetTableSchema; for example, index 3 is ContaSNC.
		''' </summary>
		Public Shared ReadOnly Property PK_ContasSNCAnosAntigosColumn() As TableSchema.TableColumn
			Get
				Return Schema.Columns(0)
			End Get
		End Property

		Public Shared ReadOnly Property FK_EscolaColumn() As TableSchema.TableColumn
			Get
				Return Schema.Columns(1)
			End Get
		End Property

		Public Shared ReadOnly Property FK_FolhaCofreColumn() As TableSchema.TableColumn
			Get
				Return Schema.Columns(2)
			End Get
		End Property

		Public Shared ReadOnly Property ContaSNCColumn() As TableSchema.TableColumn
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
		''' Holds the column names that the property getters and setters pass as keys. They must
		''' match the ColumnName values set in GetTableSchema.
		''' </summary>
		Public Structure Columns
			''' <summary>
			''' A Visual Basic Structure must declare at least one instance member, and this field
			''' meets that requirement.
			''' </summary>
			Dim x As Integer
            Public Shared PK_ContasSNCAnosAntigos As String = "PK_ContasSNCAnosAntigos"
			Public Shared FK_Escola As String = "FK_Escola"
			Public Shared FK_FolhaCofre As String = "FK_FolhaCofre"
			Public Shared ContaSNC As String = "ContaSNC"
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
