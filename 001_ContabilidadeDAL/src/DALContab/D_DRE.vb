' Maps the dbo D_DRE table onto a SubSonic ActiveRecord class and a matching typed list. The table
' has an auto-increment integer key PK_DRE and an optional Descricao text of up to 255 characters.
' Every constructor, and the Schema property, goes through SetSQLProps, so the column list is
' built and registered with the SubSonicProviderContabilidade provider before any load, query or
' save. Shared Insert and Update build a record in memory and save it under the current web or
' thread user name. The collection's Filter prunes already loaded items in memory against its
' equality conditions.
Imports System
Imports System.Collections.Generic
Imports System.ComponentModel
Imports System.Data
Imports System.Data.SqlClient
Imports System.Linq
Imports System.Reflection
Imports System.Xml.Serialization
Imports SubSonic
Imports SubSonic.Utilities

Namespace DALContab
    ''' <summary>
    ''' Strongly-typed collection for the D_DRE class.
    ''' </summary>
    <Serializable()>
    Public Class D_DRECollection
        Inherits ActiveList(Of D_DRE, D_DRECollection)
        Public Sub New()
        End Sub
        ''' <summary>
        ''' Removes, in place, each item for which any where condition of the list fails, then
        ''' returns the same list so calls can chain. Each condition's ColumnName is looked up by
        ''' reflection as a property of D_DRE. Example: the conditions Descricao = "A" and PK_DRE =
        ''' 3 keep only items that match both.
        ''' </summary>
        Public Function Filter() As D_DRECollection
            ' Walks from the last index down, so removing an item does not shift the positions
            ' still to be visited.
            For i As Integer = Me.Count - 1 To 0 Step -1
                Dim item As D_DRE = Me(i)
                For Each test As Where In wheres
                    Dim removeItem As Boolean = False
                    Dim compare As Object
                    Dim prop As PropertyInfo = item.GetType().GetProperty(test.ColumnName)
                    If prop.CanRead Then
                        compare = prop.GetValue(item, Nothing)
                        ' Only an Equals comparison can remove an item; conditions of any other
                        ' comparison kind leave it in the list.
                        Select Case test.Comparison
                            Case Comparison.Equals
                                If Not Object.Equals(compare, test.ParameterValue) Then removeItem = True
                        End Select
                    End If
                    If removeItem Then
                        Me.Remove(item)
                        ' Once one condition fails the item is already gone, so its remaining
                        ' conditions are skipped.
                        Exit For
                    End If
                Next
            Next
            Return Me
        End Function
    End Class
    ''' <summary>
    ''' This is an ActiveRecord class which wraps the D_DRE table.
    ''' </summary>
    <Serializable()>
    Public Class D_DRE
        Inherits ActiveRecord(Of D_DRE)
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
        ''' When useDatabaseDefaults is False no defaults are applied at all; when True,
        ''' ForceDefaults takes the place of the SetDefaults step.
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
        ''' Applies defaults first and then loads the row whose primary key equals keyID over them.
        ''' </summary>
        Public Sub New(ByVal keyID As Object)
            SetSQLProps()
            InitSetDefaults()
            LoadByKey(keyID)
        End Sub

        ''' <summary>
        ''' Loads a row by matching the named column against columnValue rather than by key.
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
                ' Builds the schema on first access, so shared members such as CreateQuery and the
                ' typed columns work before any instance exists.
                If BaseSchema Is Nothing Then SetSQLProps()
                Return BaseSchema
            End Get
        End Property

        ''' <summary>
        ''' Builds the columns only while the schema is not yet initialized. The order of the Add
        ''' calls fixes the indexes used by PK_DREColumn and DescricaoColumn.
        ''' </summary>
        Private Shared Sub GetTableSchema()
            If Not IsSchemaInitialized Then
                Dim tbl As TableSchema.Table = New TableSchema.Table("D_DRE", TableType.Table, DataService.GetInstance("SubSonicProviderContabilidade"))
                tbl.Columns = New TableSchema.TableColumnCollection()
                tbl.SchemaName = "dbo"

                Dim colvarPK_DRE As TableSchema.TableColumn = New TableSchema.TableColumn(tbl)
                colvarPK_DRE.ColumnName = "PK_DRE"
                colvarPK_DRE.DataType = DbType.Int32
                colvarPK_DRE.MaxLength = 0
                colvarPK_DRE.AutoIncrement = True
                colvarPK_DRE.IsNullable = False
                colvarPK_DRE.IsPrimaryKey = True
                colvarPK_DRE.IsForeignKey = False
                colvarPK_DRE.IsReadOnly = False
                tbl.Columns.Add(colvarPK_DRE)

                Dim colvarDescricao As TableSchema.TableColumn = New TableSchema.TableColumn(tbl)
                colvarDescricao.ColumnName = "Descricao"
                colvarDescricao.DataType = DbType.AnsiString
                colvarDescricao.MaxLength = 255
                colvarDescricao.AutoIncrement = False
                colvarDescricao.IsNullable = True
                colvarDescricao.IsPrimaryKey = False
                colvarDescricao.IsForeignKey = False
                colvarDescricao.IsReadOnly = False
                tbl.Columns.Add(colvarDescricao)

                ' Stores the table for this record type and registers it under the name D_DRE with
                ' the provider, so queries built from it resolve.
                BaseSchema = tbl
                DataService.Providers("SubSonicProviderContabilidade").AddSchema("D_DRE", tbl)
            End If
        End Sub

        Public Shared Function CreateQuery() As Query
            Return New Query(Schema)
        End Function
#End Region
#Region " Props "
        <XmlAttribute("PK_DRE")>
        Public Property PK_DRE As Integer
            Get
                Return GetColumnValue(Of Integer)(Columns.PK_DRE)
            End Get
            Set
                SetColumnValue(Columns.PK_DRE, value)
            End Set
        End Property

        <XmlAttribute("Descricao")>
        Public Property Descricao As String
            Get
                Return GetColumnValue(Of String)(Columns.Descricao)
            End Get
            Set
                SetColumnValue(Columns.Descricao, value)
            End Set
        End Property

#End Region

#Region " Columns Struct "
        ''' <summary>
        ''' Holds column names as shared strings, used by the properties to read and write row
        ''' values. The instance field x is there because a Visual Basic structure must declare at
        ''' least one instance member.
        ''' </summary>
        Public Structure Columns
            Dim x As Int32

            Public Shared PK_DRE As String = "PK_DRE"
            Public Shared Descricao As String = "Descricao"
        End Structure
#End Region
#Region " Shared Query Methods "
        ''' <summary>
        ''' Saves a new row with only Descricao set; PK_DRE is left to the database because the
        ''' column is auto-increment.
        ''' </summary>
        Public Shared Sub Insert(ByVal varDescricao As String)
            Dim item As New D_DRE()

            item.Descricao = varDescricao

            ' Under ASP.NET the request user's name is passed to Save; otherwise the current
            ' thread principal's name is used.
            If System.Web.HttpContext.Current IsNot Nothing Then
                item.Save(System.Web.HttpContext.Current.User.Identity.Name)
            Else
                item.Save(System.Threading.Thread.CurrentPrincipal.Identity.Name)
            End If
        End Sub

        Public Shared Sub Update(ByVal varPK_DRE As Integer, ByVal varDescricao As String)
            Dim item As New D_DRE()

            item.PK_DRE = varPK_DRE
            item.Descricao = varDescricao
            ' Marks the freshly built record as existing, so Save updates the row with key
            ' varPK_DRE instead of inserting a new one.
            item.IsNew = False

            If System.Web.HttpContext.Current IsNot Nothing Then
                item.Save(System.Web.HttpContext.Current.User.Identity.Name)
            Else
                item.Save(System.Threading.Thread.CurrentPrincipal.Identity.Name)
            End If
        End Sub


#End Region
#Region " Typed Columns "
        Public Shared ReadOnly Property PK_DREColumn As TableSchema.TableColumn
            Get
                ' Index 0 depends on PK_DRE being the first column added in GetTableSchema.
                Return Schema.Columns(0)
            End Get
        End Property

        Public Shared ReadOnly Property DescricaoColumn As TableSchema.TableColumn
            Get
                ' Index 1 depends on Descricao being the second column added.
                Return Schema.Columns(1)
            End Get
        End Property
#End Region
    End Class
End Namespace
