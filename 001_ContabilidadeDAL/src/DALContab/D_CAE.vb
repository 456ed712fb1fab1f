' Defines two classes for the dbo D_CAE table: a SubSonic ActiveRecord for one row and an
' ActiveList collection of those rows. The record has an auto-increment key, a description and a
' nullable integer FK_DRE. It follows the same pattern as the other table classes: a once-built
' schema registered with the provider, typed properties keyed by the Columns names, and Shared
' Insert and Update helpers. The collection adds Filter, which trims items already in memory using
' the collection's where clauses.
Imports System.Xml.Serialization
Imports SubSonic
Imports SubSonic.Schema
Imports SubSonic.DataService
Imports SubSonic.SqlGeneration.Schema

Namespace DALContab
''' <summary>
''' Strongly-typed collection for the D_CAE class.
''' </summary>
<Serializable()> _
Public Class D_CAECollection
    Inherits ActiveList(Of D_CAE, D_CAECollection)
    Public Sub New()
    End Sub

    ''' <summary>
    ''' Checks each loaded item against every where clause and removes the items that fail. Only
    ''' Equals comparisons are tested, and any other comparison keeps the item. The list changes in
    ''' place, and the same instance is returned.
    ''' </summary>
    Public Function Filter() As D_CAECollection
        ' The loop walks from the end because Remove shifts later items left. Going backwards,
        ' that shift only touches items already checked. With three items and one failing at index
        ' 1, index 0 is still visited next.
        For i As Integer = Me.Count - 1 To 0 Step -1
            Dim item As D_CAE = Me(i)
            For Each whereClause As SubSonic.Where In Me.wheres
                Dim removeItem As Boolean = False
                ' The clause's ColumnName is used as a property name, so it must match a property
                ' of D_CAE, such as PK_CAE or FK_DRE.
                Dim propInfo As Reflection.PropertyInfo = item.GetType().GetProperty(whereClause.ColumnName)
                If propInfo.CanRead Then
                    Dim val As Object = propInfo.GetValue(item, Nothing)
                    Select Case whereClause.Comparison
                        Case SubSonic.Comparison.Equals
                            ' Object.Equals compares the boxed values and their types. An Integer
                            ' 5 from FK_DRE does not equal a Long 5 in the clause, so that item
                            ' would be removed.
                            If Not Object.Equals(val, whereClause.ParameterValue) Then
                                removeItem = True
                            End If

                        Case Else

                    End Select
                End If

                If removeItem Then
                    Me.Remove(item)
                    ' Once an item is removed, its remaining clauses are skipped, because it
                    ' cannot be removed twice.
                    Exit For
                End If
            Next
        Next
        Return Me
    End Function

End Class

''' <summary>
''' This is an ActiveRecord class which wraps the D_CAE table.
''' </summary>
<Serializable()> _
Public Class D_CAE
	Inherits ActiveRecord(Of D_CAE)
#Region ".ctors and Default Settings"

	Public Sub New()
		SetSQLProps
		InitSetDefaults
		MarkNew
	End Sub

    ''' <summary>
    ''' Only ForceDefaults can apply defaults here. With False, no defaults are set before MarkNew.
    ''' </summary>
    Public Sub New(ByVal useDatabaseDefaults As Boolean)
        SetSQLProps
		If useDatabaseDefaults Then
			ForceDefaults()
		End If
		MarkNew()
	End Sub

	Private Sub InitSetDefaults()
		SetDefaults
	End Sub

	Public Sub New(ByVal keyID As Object)
		SetSQLProps
		InitSetDefaults
		LoadByKey(keyID)
	End Sub

	 Public Sub New(ByVal columnName As String, ByVal columnValue As Object)
		SetSQLProps
		InitSetDefaults
		LoadByParam(columnName,columnValue)
	End Sub

	Protected Shared Sub SetSQLProps()
		GetTableSchema()
	End Sub

#End Region

#Region "Schema Accessor"

	Public Shared ReadOnly Property Schema() As TableSchema.Table
		Get
			If BaseSchema Is Nothing Then
				SetSQLProps
			End If
			Return BaseSchema
		End Get
	End Property


	Private Shared Sub GetTableSchema()
		' Builds the three-column definition once. The positional accessors rely on its order:
		' PK_CAE at 0, Descricao at 1 and FK_DRE at 2.
		If Not IsSchemaInitialized Then
			'Schema declaration
			Dim tblSchema As TableSchema.Table = New TableSchema.Table("D_CAE", TableType.Table, DataService.GetInstance("SubSonicProviderContabilidade"))
			tblSchema.Columns = New TableSchema.TableColumnCollection
			tblSchema.SchemaName = "dbo"
			'columns

			Dim colvarPKCAE As TableSchema.TableColumn = New TableSchema.TableColumn(tblSchema)
			colvarPKCAE.ColumnName = "PK_CAE"
			colvarPKCAE.DataType = DbType.Int32
			colvarPKCAE.MaxLength = 0
			colvarPKCAE.AutoIncrement = true
			colvarPKCAE.IsNullable = false
			colvarPKCAE.IsPrimaryKey = true
			colvarPKCAE.IsForeignKey = false
			colvarPKCAE.IsReadOnly = false

			tblSchema.Columns.Add(colvarPKCAE)

			Dim colvarDescricao As TableSchema.TableColumn = New TableSchema.TableColumn(tblSchema)
			colvarDescricao.ColumnName = "Descricao"
			colvarDescricao.DataType = DbType.AnsiString
			colvarDescricao.MaxLength = 255
			colvarDescricao.AutoIncrement = false
			colvarDescricao.IsNullable = true
			colvarDescricao.IsPrimaryKey = false
			colvarDescricao.IsForeignKey = false
			colvarDescricao.IsReadOnly = false

			tblSchema.Columns.Add(colvarDescricao)

			Dim colvarFKDRE As TableSchema.TableColumn = New TableSchema.TableColumn(tblSchema)
			colvarFKDRE.ColumnName = "FK_DRE"
			colvarFKDRE.DataType = DbType.Int32
			colvarFKDRE.MaxLength = 0
			colvarFKDRE.AutoIncrement = false
			colvarFKDRE.IsNullable = true
			colvarFKDRE.IsPrimaryKey = false
			' FK_DRE is declared a plain nullable Int32 and not a foreign key, so the schema
			' defines no relation for it.
			colvarFKDRE.IsForeignKey = false
			colvarFKDRE.IsReadOnly = false

			tblSchema.Columns.Add(colvarFKDRE)

			BaseSchema = tblSchema
			'add this schema to the provider
			'so we can query it later
			DataService.Providers("SubSonicProviderContabilidade").AddSchema("D_CAE",tblSchema)
		End If
	End Sub

#End Region

#Region "Query Accessor"

	Public Shared Function CreateQuery() As Query
		Return New Query(Schema)
	End Function

#End Region

#Region "Props"
  
	<XmlAttribute("PK_CAE")> _
	Public Property PK_CAE() As Integer
		Get
			Return GetColumnValue(Of Integer)(Columns.PK_CAE)
		End Get
		Set(ByVal value As Integer)
			SetColumnValue(Columns.PK_CAE, value)
		End Set
	End Property
	  
	<XmlAttribute("Descricao")> _
	Public Property Descricao() As String
		Get
			Return GetColumnValue(Of String)(Columns.Descricao)
		End Get
		Set(ByVal value As String)
			SetColumnValue(Columns.Descricao, value)
		End Set
	End Property
	  
	<XmlAttribute("FK_DRE")> _
	Public Property FK_DRE() As Integer
		Get
			' A NULL FK_DRE reads as 0. FK_DREHasValue is the only way to tell it apart from a
			' stored 0.
			Dim result As System.Nullable(Of Integer) = GetColumnValue(Of System.Nullable(Of Integer))(Columns.FK_DRE)
			If Not result.HasValue Then
				Return 0
			Else
				Return result.Value
			End If
		End Get
		Set(ByVal value As Integer)
			SetColumnValue(Columns.FK_DRE, value)
		End Set
	End Property
    <XmlIgnore()> _
    Public Property FK_DREHasValue() As Boolean
        Get
            If GetColumnValue(Of System.Nullable(Of Integer))(Columns.FK_DRE) Is Nothing Then
                Return False
            Else
                Return True
            End If
        End Get
        Set(ByVal value As Boolean)
            Dim val = GetColumnValue(Of System.Nullable(Of Integer))(Columns.FK_DRE)

            ' False writes NULL. True writes 0 only when the column is currently NULL, so an
            ' existing 12 stays 12.
            If value = False Then
                SetColumnValue(Columns.FK_DRE, Nothing)
            ElseIf value = True And val Is Nothing Then
                SetColumnValue(Columns.FK_DRE, 0)
            End If
        End Set
    End Property
	

	'no foreign key tables defined (0)


	''' <summary>
	''' Inserts a record, can be used with the Object Data Source
	''' </summary>
	Public Shared Sub Insert(varDescricao As String,varFK_DRE As Integer)
		' PK_CAE is left for the database to generate. Because FK_DRE is an Integer argument, this
		' path always stores a number and never NULL.
		Dim item As D_CAE = new D_CAE()

		item.Descricao = varDescricao
		item.FK_DRE = varFK_DRE
	
		if System.Web.HttpContext.Current IsNot Nothing then
			item.Save(System.Web.HttpContext.Current.User.Identity.Name)
		else
			item.Save(System.Threading.Thread.CurrentPrincipal.Identity.Name)
		end if
	End Sub

	''' <summary>
	''' Updates a record, can be used with the Object Data Source
	''' </summary>
	Public Shared Sub Update(varPK_CAE As Integer,varDescricao As String,varFK_DRE As Integer)
		' Nothing is read from the database first. Descricao and FK_DRE are replaced with the
		' arguments, and FK_DRE is written as a number, never NULL.
		Dim item As D_CAE = new D_CAE()

		item.PK_CAE = varPK_CAE
		item.Descricao = varDescricao
		item.FK_DRE = varFK_DRE
	
		' With IsNew False, Save updates the row whose key is PK_CAE instead of inserting a new
		' one.
		item.IsNew = false
		if System.Web.HttpContext.Current IsNot Nothing then
			item.Save(System.Web.HttpContext.Current.User.Identity.Name)
		else
			item.Save(System.Threading.Thread.CurrentPrincipal.Identity.Name)
		end if
	End Sub
#End Region

#Region "Columns Struct"
	Public Shared ReadOnly Property PK_CAEColumn() As TableSchema.TableColumn
		Get
			Return Schema.Columns(0)
		End Get
	End Property

	Public Shared ReadOnly Property DescricaoColumn() As TableSchema.TableColumn
		Get
			Return Schema.Columns(1)
		End Get
	End Property

	Public Shared ReadOnly Property FK_DREColumn() As TableSchema.TableColumn
		Get
			Return Schema.Columns(2)
		End Get
	End Property

	Public Structure Columns
		 ''' <summary>
		 ''' This field exists only because a VB Structure needs an instance member.
		 ''' </summary>
		 Dim x As Integer
		 Public Shared PK_CAE As String = "PK_CAE"
		 Public Shared Descricao As String = "Descricao"
		 Public Shared FK_DRE As String = "FK_DRE"
	End Structure

#End Region

End Class
End Namespace
