' Stands in for SubSonic: the older Query object (a table, a select list, WHERE text or column = value, an order).
Imports System.Data.SqlClient
Imports System.Text

Namespace SubSonic

    Public Class OrderBy

        Private ReadOnly _sql As String

        Private Sub New(ByVal sql As String)
            _sql = sql
        End Sub

        Public Shared Function Asc(ByVal columnName As String) As OrderBy
            Return New OrderBy(columnName & " ASC")
        End Function

        Friend ReadOnly Property Sql() As String
            Get
                Return _sql
            End Get
        End Property

    End Class

    Public Class Query

        Private ReadOnly _provider As DataProvider
        Private ReadOnly _tableRef As String
        Private _selectList As String
        Private _orderBy As OrderBy
        Private ReadOnly _conditions As New List(Of String)
        Private ReadOnly _parameters As New List(Of SqlParameter)

        Public Sub New(ByVal table As TableSchema.Table)
            _provider = table.Provider
            _tableRef = table.QualifiedName
        End Sub

        ''' <summary>A table a record registered under that name, or else the name as written.</summary>
        Public Sub New(ByVal tableName As String, ByVal providerName As String)
            _provider = DataService.Providers(providerName)
            Dim table As TableSchema.Table = _provider.GetSchema(tableName)
            _tableRef = If(table Is Nothing, tableName, table.QualifiedName)
        End Sub

        ''' <summary>The columns to return, as SQL text; all of them when empty.</summary>
        Public Property SelectList() As String
            Get
                Return _selectList
            End Get
            Set(ByVal value As String)
                _selectList = value
            End Set
        End Property

        Public Property OrderBy() As OrderBy
            Get
                Return _orderBy
            End Get
            Set(ByVal value As OrderBy)
                _orderBy = value
            End Set
        End Property

        ''' <summary>A condition given as SQL text, used as written.</summary>
        Public Function WHERE(ByVal whereExpression As String) As Query
            _conditions.Add("(" & whereExpression & ")")
            Return Me
        End Function

        ''' <summary>columnName = value, the value sent as a parameter.</summary>
        Public Function WHERE(ByVal columnName As String, ByVal paramValue As Object) As Query
            _conditions.Add(ConditionSql.Build("[" & columnName & "]", Comparison.Equals, paramValue, Nothing, _parameters))
            Return Me
        End Function

        Public Function ExecuteDataSet() As DataSet
            Dim sql As New StringBuilder()
            sql.Append("SELECT ").Append(If(String.IsNullOrEmpty(_selectList), "*", _selectList))
            sql.Append(" FROM ").Append(_tableRef)
            If _conditions.Count > 0 Then sql.Append(" WHERE ").Append(String.Join(" AND ", _conditions))
            If _orderBy IsNot Nothing Then sql.Append(" ORDER BY ").Append(_orderBy.Sql)
            ' The parameters are copied, so the query can be run again.
            Dim parameters As New List(Of SqlParameter)
            For Each p As SqlParameter In _parameters
                parameters.Add(New SqlParameter(p.ParameterName, p.Value))
            Next
            Return _provider.ExecuteDataSet(sql.ToString(), parameters)
        End Function

    End Class

End Namespace
