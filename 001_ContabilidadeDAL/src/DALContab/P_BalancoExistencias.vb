' Maps the dbo.P_BalancoExistencias table onto a SubSonic ActiveRecord and adds a collection class
' that can prune its loaded items in memory. The table schema is built once, in a fixed column
' order, and registered with the SubSonicProviderContabilidade provider. Every constructor, the
' Schema property and the ColumnN accessors go through SetSQLProps, so the schema exists before
' any load, query or save. Typed properties read and write column values by the names in the
' Columns structure and map database nulls to placeholder values. The shared Insert and Update
' helpers fill a fresh record from their arguments and save it under the current user's name.
Imports SubSonic
Imports System
Imports System.ComponentModel
Imports System.Data
Imports System.Data.Common
Imports System.Linq.Expressions
Imports System.Collections.Generic
Imports System.Xml.Serialization
Imports System.Web


Namespace DALContab

	''' <summary>
	''' Strongly-typed collection for the P_BalancoExistenciasValores class.
	''' </summary>
    <Serializable()> _
	Public Class P_BalancoExistenciasValoresCollection
        Inherits ActiveList(Of P_BalancoExistenciasValores, P_BalancoExistenciasValoresCollection)

        ''' <summary>
        ''' Removes, in place, each loaded item that fails an Equals condition held in the list's
        ''' where clauses, and returns the same list so calls can chain. Only Comparison.Equals
        ''' clauses are tested; a clause with any other comparison never causes removal. The
        ''' property to compare is found by reflection from the clause's column name, so that name
        ''' has to match a property name on the item type.
        ''' </summary>
        Public Function Filter() As P_BalancoExistenciasValoresCollection

            ' Walks from the last index down to 0 so that removing an item only shifts items
            ' already visited. For example, with 3 items, removing index 2 leaves indices 0 and 1
            ' in place for the next passes.
            For i As Int32 = Me.Count - 1 To 0 Step -1
                Dim rec As P_BalancoExistenciasValores = Me(i)
                For Each wh As SubSonic.Where In Me.wheres
                    ' This flag is set when the value does not match, and it marks the record for
                    ' removal.
                    Dim foundMatch As Boolean = False
                    Dim prop As Reflection.PropertyInfo = rec.GetType().GetProperty(wh.ColumnName)
                    If prop.CanRead Then
                        Dim propValue As Object = prop.GetValue(rec, Nothing)
                        Select Case wh.Comparison
                            Case SubSonic.Comparison.Equals
                                ' Object.Equals compares the boxed values. For example, a where
                                ' AnoEconomico = 2020 removes an item holding 2019 and keeps one
                                ' holding 2020; two Nothing values count as equal.
                                If Not Object.Equals(propValue, wh.ParameterValue) Then foundMatch = True
                        End Select

                    End If
                    If foundMatch Then
                        Me.Remove(rec)
                        ' One failing clause is enough to drop the record, so the clause loop
                        ' stops at once instead of testing a record already removed.
                        Exit For
                    End If
                Next
            Next
            Return Me

        End Function

    End Class

	''' <summary>
	''' This is an ActiveRecord class which wraps the P_BalancoExistencias table.
	''' </summary>
    <Serializable()> _
	Public Class P_BalancoExistencias
        Inherits ActiveRecord(Of P_BalancoExistencias)

#Region "Default Settings"
        ''' <summary>
        ''' Wraps the base SetDefaults so the constructors that want default values share one call.
        ''' </summary>
        Private Sub InitSetDefaults()
            SetDefaults()
        End Sub
        ''' <summary>
        ''' Creates an unsaved record with default values; MarkNew makes the next Save an insert.
        ''' </summary>
        Public Sub New()
            SetSQLProps()
			InitSetDefaults()
            MarkNew()
        End Sub

        ''' <summary>
        ''' When useDatabaseDefaults is True, column defaults come from ForceDefaults. When it is
        ''' False, neither ForceDefaults nor SetDefaults runs. In both cases the record is marked
        ''' new.
        ''' </summary>
        Public Sub New(ByVal useDatabaseDefaults As Boolean)
            SetSQLProps()
            If useDatabaseDefaults Then
                ForceDefaults()
            End If
            MarkNew()
        End Sub

        ''' <summary>
        ''' Loads an existing row by primary key; defaults are applied before the load runs.
        ''' </summary>
        Public Sub New(ByVal keyID As Object)
            SetSQLProps()
			InitSetDefaults()
            LoadByKey(keyID)
        End Sub

        ''' <summary>
        ''' Loads the row matching one column value through LoadByParam, after the schema and
        ''' defaults are in place.
        ''' </summary>
        Public Sub New(ByVal columnName As String, ByVal columnValue As Object)
            SetSQLProps()
            InitSetDefaults()
            LoadByParam(columnName,columnValue)
        End Sub

        ''' <summary>
        ''' Each constructor calls this first so the shared schema exists before any column is read
        ''' or written.
        ''' </summary>
        Protected Shared Sub SetSQLProps()
            GetTableSchema()
        End Sub
#End Region

#Region ".ctors and Default Settings"


#End Region


#Region "Schema and Query Accessor"
	    ''' <summary>
	    ''' Builds the schema on first access, so code that needs only column metadata or a query
	    ''' gets it without creating a record.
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
        ''' The body runs only while IsSchemaInitialized is false; once the schema is set, later
        ''' calls do nothing. Columns are added in a fixed order that the ColumnN accessors rely on,
        ''' indices 0 to 8.
        ''' </summary>
        Private Shared Sub GetTableSchema()
            If Not IsSchemaInitialized Then
                'Schema declaration
                Dim schema As TableSchema.Table = New TableSchema.Table("P_BalancoExistencias", TableType.Table, DataService.GetInstance("SubSonicProviderContabilidade"))
                schema.Columns = New TableSchema.TableColumnCollection()
                schema.SchemaName = "dbo"
                'columns

                Dim colvarPKBalancoExistencias As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
                colvarPKBalancoExistencias.ColumnName = "PK_BalancoExistencias"
                colvarPKBalancoExistencias.DataType = DbType.Int32
                colvarPKBalancoExistencias.MaxLength = 0
                ' The key is generated by the database, so Insert never sets it and Update must
                ' supply it.
                colvarPKBalancoExistencias.AutoIncrement = True
                colvarPKBalancoExistencias.IsNullable = False
                colvarPKBalancoExistencias.IsPrimaryKey = True
                colvarPKBalancoExistencias.IsForeignKey = False
                colvarPKBalancoExistencias.IsReadOnly = False

                schema.Columns.Add(colvarPKBalancoExistencias)

                Dim colvarAnoEconomico As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
                colvarAnoEconomico.ColumnName = "AnoEconomico"
                colvarAnoEconomico.DataType = DbType.Int32
                colvarAnoEconomico.MaxLength = 0
                colvarAnoEconomico.AutoIncrement = False
                colvarAnoEconomico.IsNullable = True
                colvarAnoEconomico.IsPrimaryKey = False
                colvarAnoEconomico.IsForeignKey = False
                colvarAnoEconomico.IsReadOnly = False

                schema.Columns.Add(colvarAnoEconomico)

				Dim colvarFK_Trimestre As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
                colvarFK_Trimestre.ColumnName = "FK_Trimestre"
                colvarFK_Trimestre.DataType = DbType.Int32
                colvarFK_Trimestre.MaxLength = 0
                colvarFK_Trimestre.AutoIncrement = False
                colvarFK_Trimestre.IsNullable = True
                colvarFK_Trimestre.IsPrimaryKey = False
                colvarFK_Trimestre.IsForeignKey = False
                colvarFK_Trimestre.IsReadOnly = False

                schema.Columns.Add(colvarFK_Trimestre)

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
                ' AnsiString with MaxLength 250 describes non-Unicode text of up to 250
                ' characters; ModifiedBy and DeletedBy use the same shape.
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


                ' Once BaseSchema is assigned, the Schema property returns this table and no
                ' longer calls SetSQLProps.
                BaseSchema = schema
                'add this schema to the provider
                'so we can query it later
                DataService.Providers("SubSonicProviderContabilidade").AddSchema("P_BalancoExistencias",schema)
            End If
        End Sub

        ''' <summary>
        ''' Reading Schema here ensures the schema is built before the query is created over it.
        ''' </summary>
        Public Shared Function CreateQuery() As Query
            Return New Query(Schema)
        End Function
#End Region

#Region "Props"

		''' <summary>
		''' The key is read as a plain Integer with no null mapping, matching its non-nullable
		''' column.
		''' </summary>
		<XmlAttribute("PK_BalancoExistencias")> _
		Public Property PK_BalancoExistencias() As Integer
			Get
				Return GetColumnValue(Of Integer)(Columns.PK_BalancoExistencias)
			End Get
			Set(ByVal value As Integer)
				SetColumnValue(Columns.PK_BalancoExistencias, value)
			End Set
		End Property

		''' <summary>
		''' A null year reads as 0, so a stored 0 and a missing value look the same here;
		''' AnoEconomicoHasValue tells them apart.
		''' </summary>
		<XmlAttribute("AnoEconomico")> _
		Public Property AnoEconomico() As Integer
			Get
                Dim val As Nullable(Of Integer) = GetColumnValue(Of Nullable(Of Integer))(Columns.AnoEconomico)
                If Not val.HasValue Then
                    Return 0
                Else
                    Return val.Value
                End If
			End Get
			Set(ByVal value As Integer)
				SetColumnValue(Columns.AnoEconomico, value)
			End Set
		End Property

        ''' <summary>
        ''' Kept out of XML serialization. Reading it reports whether the column holds a value.
        ''' Setting it to False stores Nothing. Setting it to True fills a null column with 0 and
        ''' leaves an existing value untouched, so a stored 2021 stays 2021.
        ''' </summary>
        <XmlIgnore()> _
        Public Property AnoEconomicoHasValue() As Boolean
            Get
                Return GetColumnValue(Of Nullable(Of Integer))(Columns.AnoEconomico).HasValue
            End Get
            Set(ByVal value As Boolean)

                Dim val As Nullable(Of Integer) = GetColumnValue(Of Nullable(Of Integer))(Columns.AnoEconomico)

                If Not (value) Then
                    SetColumnValue(Columns.AnoEconomico, Nothing)
                ElseIf (value And Not val.HasValue) Then
                    SetColumnValue(Columns.AnoEconomico, 0)
                End If
            End Set
        End Property

		''' <summary>
		''' Same null mapping as AnoEconomico: a null FK_Trimestre reads as 0.
		''' </summary>
		<XmlAttribute("FK_Trimestre")> _
		Public Property FK_Trimestre() As Integer
			Get
                Dim val As Nullable(Of Integer) = GetColumnValue(Of Nullable(Of Integer))(Columns.FK_Trimestre)
                If Not val.HasValue Then
                    Return 0
                Else
                    Return val.Value
                End If
			End Get
			Set(ByVal value As Integer)
				SetColumnValue(Columns.FK_Trimestre, value)
			End Set
		End Property

        ''' <summary>
        ''' Same pattern as AnoEconomicoHasValue. Setting it to True on a null FK_Trimestre stores
        ''' 0.
        ''' </summary>
        <XmlIgnore()> _
        Public Property FK_TrimestreHasValue() As Boolean
            Get
                Return GetColumnValue(Of Nullable(Of Integer))(Columns.FK_Trimestre).HasValue
            End Get
            Set(ByVal value As Boolean)

                Dim val As Nullable(Of Integer) = GetColumnValue(Of Nullable(Of Integer))(Columns.FK_Trimestre)

                If Not (value) Then
                    SetColumnValue(Columns.FK_Trimestre, Nothing)
                ElseIf (value And Not val.HasValue) Then
                    SetColumnValue(Columns.FK_Trimestre, 0)
                End If
            End Set
        End Property

		''' <summary>
		''' A null CreatedOn reads as 1 January 1900; CreatedOnHasValue separates that from a real
		''' stored date.
		''' </summary>
		<XmlAttribute("CreatedOn")> _
		Public Property CreatedOn() As DateTime
			Get
                Dim val As Nullable(Of DateTime) = GetColumnValue(Of Nullable(Of DateTime))(Columns.CreatedOn)
                If Not val.HasValue Then
                    Return New DateTime(1900, 1, 1)
                Else
                    Return val.Value
                End If
			End Get
			Set(ByVal value As DateTime)
				SetColumnValue(Columns.CreatedOn, value)
			End Set
		End Property

        ''' <summary>
        ''' Same pattern as AnoEconomicoHasValue, except that switching a null column on stores 1
        ''' January 1900.
        ''' </summary>
        <XmlIgnore()> _
        Public Property CreatedOnHasValue() As Boolean
            Get
                Return GetColumnValue(Of Nullable(Of DateTime))(Columns.CreatedOn).HasValue
            End Get
            Set(ByVal value As Boolean)

                Dim val As Nullable(Of DateTime) = GetColumnValue(Of Nullable(Of DateTime))(Columns.CreatedOn)

                If Not (value) Then
                    SetColumnValue(Columns.CreatedOn, Nothing)
                ElseIf (value And Not val.HasValue) Then
                    SetColumnValue(Columns.CreatedOn, New DateTime(1900, 1, 1))
                End If
            End Set
        End Property

		''' <summary>
		''' Unlike the Integer and DateTime columns, no placeholder mapping is applied to this text
		''' column.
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
		''' Same null-to-1900 mapping as CreatedOn.
		''' </summary>
		<XmlAttribute("ModifiedOn")> _
		Public Property ModifiedOn() As DateTime
			Get
                Dim val As Nullable(Of DateTime) = GetColumnValue(Of Nullable(Of DateTime))(Columns.ModifiedOn)
                If Not val.HasValue Then
                    Return New DateTime(1900, 1, 1)
                Else
                    Return val.Value
                End If
			End Get
			Set(ByVal value As DateTime)
				SetColumnValue(Columns.ModifiedOn, value)
			End Set
		End Property

        ''' <summary>
        ''' Same pattern as CreatedOnHasValue, applied to ModifiedOn.
        ''' </summary>
        <XmlIgnore()> _
        Public Property ModifiedOnHasValue() As Boolean
            Get
                Return GetColumnValue(Of Nullable(Of DateTime))(Columns.ModifiedOn).HasValue
            End Get
            Set(ByVal value As Boolean)

                Dim val As Nullable(Of DateTime) = GetColumnValue(Of Nullable(Of DateTime))(Columns.ModifiedOn)

                If Not (value) Then
                    SetColumnValue(Columns.ModifiedOn, Nothing)
                ElseIf (value And Not val.HasValue) Then
                    SetColumnValue(Columns.ModifiedOn, New DateTime(1900, 1, 1))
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
		''' Same null-to-1900 mapping as CreatedOn.
		''' </summary>
		<XmlAttribute("DeletedOn")> _
		Public Property DeletedOn() As DateTime
			Get
                Dim val As Nullable(Of DateTime) = GetColumnValue(Of Nullable(Of DateTime))(Columns.DeletedOn)
                If Not val.HasValue Then
                    Return New DateTime(1900, 1, 1)
                Else
                    Return val.Value
                End If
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
                Return GetColumnValue(Of Nullable(Of DateTime))(Columns.DeletedOn).HasValue
            End Get
            Set(ByVal value As Boolean)

                Dim val As Nullable(Of DateTime) = GetColumnValue(Of Nullable(Of DateTime))(Columns.DeletedOn)

                If Not (value) Then
                    SetColumnValue(Columns.DeletedOn, Nothing)
                ElseIf (value And Not val.HasValue) Then
                    SetColumnValue(Columns.DeletedOn, New DateTime(1900, 1, 1))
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


        ''' <summary>
        ''' Creates and saves a new row from plain arguments. Every Integer and DateTime argument is
        ''' non-nullable, so those columns always receive a value: passing 0 or 1 January 1900
        ''' stores that value, not null.
        ''' </summary>
        Public Shared Sub Insert(ByVal varAnoEconomico As Integer, ByVal varFK_Trimestre As Integer, ByVal varCreatedOn As DateTime, ByVal varCreatedBy As String, ByVal varModifiedOn As DateTime, ByVal varModifiedBy As String, ByVal varDeletedOn As DateTime, ByVal varDeletedBy As String)
            Dim item As New P_BalancoExistencias()

            item.AnoEconomico = varAnoEconomico

            item.FK_Trimestre = varFK_Trimestre

            item.CreatedOn = varCreatedOn

            item.CreatedBy = varCreatedBy

            item.ModifiedOn = varModifiedOn

            item.ModifiedBy = varModifiedBy

            item.DeletedOn = varDeletedOn

            item.DeletedBy = varDeletedBy

            ' HttpContext.Current is Nothing outside a web request, so the thread principal
            ' supplies the name passed to Save in that case.
            If HttpContext.Current IsNot Nothing Then
                item.Save(HttpContext.Current.User.Identity.Name)
            Else
                item.Save(System.Threading.Thread.CurrentPrincipal.Identity.Name)
            End If
        End Sub

        ''' <summary>
        ''' Updates a row without loading it first. A fresh record gets the key and every column
        ''' from the arguments, so all columns are overwritten, including audit columns.
        ''' </summary>
        Public Shared Sub Update(ByVal varPK_BalancoExistencias As Integer, ByVal varAnoEconomico As Integer, ByVal varFK_Trimestre As Integer, ByVal varCreatedOn As DateTime, ByVal varCreatedBy As String, ByVal varModifiedOn As DateTime, ByVal varModifiedBy As String, ByVal varDeletedOn As DateTime, ByVal varDeletedBy As String)
            Dim item As New P_BalancoExistencias()

            item.PK_BalancoExistencias = varPK_BalancoExistencias

            item.AnoEconomico = varAnoEconomico

            item.FK_Trimestre = varFK_Trimestre

            item.CreatedOn = varCreatedOn

            item.CreatedBy = varCreatedBy

            item.ModifiedOn = varModifiedOn

            item.ModifiedBy = varModifiedBy

            item.DeletedOn = varDeletedOn

            item.DeletedBy = varDeletedBy

            ' Clearing IsNew makes Save write to the row with the given key; left as new, the
            ' record would be saved as an insert.
            item.IsNew = False

            If HttpContext.Current IsNot Nothing Then
                item.Save(HttpContext.Current.User.Identity.Name)
            Else
                item.Save(System.Threading.Thread.CurrentPrincipal.Identity.Name)
            End If
        End Sub

#End Region

#Region "Columns Struct"
		''' <summary>
		''' Index 0 is the first column added in GetTableSchema; reordering the Add calls there
		''' would shift every ColumnN accessor.
		''' </summary>
		Public Shared ReadOnly Property PK_BalancoExistenciasColumn() As TableSchema.TableColumn
			Get
				Return Schema.Columns(0)
			End Get
		End Property

		Public Shared ReadOnly Property AnoEconomicoColumn() As TableSchema.TableColumn
			Get
				Return Schema.Columns(1)
			End Get
		End Property

		Public Shared ReadOnly Property FK_TrimestreColumn() As TableSchema.TableColumn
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

		Public Shared ReadOnly Property DeletedOnColumn() As TableSchema.TableColumn
			Get
				Return Schema.Columns(7)
			End Get
		End Property

		Public Shared ReadOnly Property DeletedByColumn() As TableSchema.TableColumn
			Get
				Return Schema.Columns(8)
			End Get
		End Property


		''' <summary>
		''' Holds the column-name constants used by the property accessors; each string must match a
		''' ColumnName set in GetTableSchema.
		''' </summary>
		Public Structure Columns
			''' <summary>
			''' A Visual Basic Structure must declare at least one instance member, and this field
			''' provides it.
			''' </summary>
			Dim x As Integer
			Public Shared PK_BalancoExistencias As String = "PK_BalancoExistencias"
			Public Shared AnoEconomico As String = "AnoEconomico"
			Public Shared FK_Trimestre As String = "FK_Trimestre"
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
