' Stands in for MilaLia.Core.Extensions.Data.DataTables, the core library's helpers over DataTable columns.
Imports System.IO
Imports System.Runtime.CompilerServices
Imports System.Xml

Namespace Global.MilaLia.Core.Extensions.Data

    Public Module DataTables

        ''' <summary>The distinct whole-number values of a column, in order of first appearance.</summary>
        <Extension>
        Public Function Distinct(table As DataTable, column As String) As List(Of Integer)
            Return Distinct(Of Integer)(table, column)
        End Function

        ''' <summary>The distinct values of a column converted to T, in order of first appearance.</summary>
        <Extension>
        Public Function Distinct(Of T)(table As DataTable, column As String) As List(Of T)
            Return ColumnAsList(Of T)(table, column).Distinct().ToList()
        End Function

        ''' <summary>The distinct whole-number values of the first column.</summary>
        <Extension>
        Public Function Distinct(table As DataTable) As List(Of Integer)
            Return Distinct(Of Integer)(table, table.Columns(0).ColumnName)
        End Function

        ''' <summary>The distinct whole-number values of a column of the rows, in order of first appearance.</summary>
        <Extension>
        Public Function Distinct(rows As DataRow(), column As String) As List(Of Integer)
            Return Distinct(Of Integer)(rows, column)
        End Function

        ''' <summary>The distinct values of a column of the rows converted to T, in order of first appearance.</summary>
        <Extension>
        Public Function Distinct(Of T)(rows As DataRow(), column As String) As List(Of T)
            Return rows.Select(Function(r) DataRows.Converte(Of T)(r(column), Nothing)).Distinct().ToList()
        End Function

        ''' <summary>The distinct values of the first column of the rows.</summary>
        Public Function Distinct(Of T)(rows As DataRow()) As List(Of T)
            Return rows.Select(Function(r) DataRows.Converte(Of T)(r(0), Nothing)).Distinct().ToList()
        End Function

        ''' <summary>The whole-number values of a column, one per row.</summary>
        <Extension>
        Public Function ColumnAsList(table As DataTable, column As String) As List(Of Integer)
            Return ColumnAsList(Of Integer)(table, column)
        End Function

        ''' <summary>The values of a column converted to T, one per row (NULL gives the default of T).</summary>
        <Extension>
        Public Function ColumnAsList(Of T)(table As DataTable, column As String) As List(Of T)
            Return table.Rows.Cast(Of DataRow)().Select(Function(r) DataRows.Converte(Of T)(r(column), Nothing)).ToList()
        End Function

        ''' <summary>The names of the table's columns.</summary>
        <Extension>
        Public Function ColumnNames(table As DataTable) As List(Of String)
            Return table.Columns.Cast(Of DataColumn)().Select(Function(c) c.ColumnName).ToList()
        End Function

        ''' <summary>A dictionary of the first column (key) to the second (value).</summary>
        <Extension>
        Public Function ToDictionary(table As DataTable) As Dictionary(Of Integer, String)
            Return ToDictionary(Of Integer, String)(table, table.Columns(0).ColumnName, table.Columns(1).ColumnName)
        End Function

        ''' <summary>A dictionary of keyColumn to valueColumn, as whole numbers to text.</summary>
        <Extension>
        Public Function ToDictionary(table As DataTable, keyColumn As String, valueColumn As String) As Dictionary(Of Integer, String)
            Return ToDictionary(Of Integer, String)(table, keyColumn, valueColumn)
        End Function

        ''' <summary>
        ''' A dictionary of keyColumn to valueColumn. Rows with a NULL key are left out; a repeated key
        ''' keeps the value of its last row.
        ''' </summary>
        <Extension>
        Public Function ToDictionary(Of TKey, TValue)(table As DataTable, keyColumn As String, valueColumn As String) As Dictionary(Of TKey, TValue)
            Dim res As New Dictionary(Of TKey, TValue)
            For Each r As DataRow In table.Rows
                If TypeOf r(keyColumn) Is DBNull Then Continue For
                res(DataRows.Converte(Of TKey)(r(keyColumn), Nothing)) = DataRows.Converte(Of TValue)(r(valueColumn), Nothing)
            Next
            Return res
        End Function

        ''' <summary>The value of the first column of the first row, or the default when there is none.</summary>
        <Extension>
        Public Function FirstCell(Of T)(table As DataTable, Optional [default] As T = Nothing) As T
            If table Is Nothing OrElse table.Rows.Count = 0 OrElse table.Columns.Count = 0 Then Return [default]
            Return DataRows.Converte(Of T)(table.Rows(0)(0), [default])
        End Function

        ''' <summary>
        ''' Replaces NULL with an empty text, 0 or False in the text, number and boolean columns.
        ''' </summary>
        <Extension>
        Public Sub UnNullify(table As DataTable)
            For Each col As DataColumn In table.Columns
                Dim valor As Object = ValorVazio(col.DataType)
                If valor Is Nothing Then Continue For
                Dim soLeitura As Boolean = col.ReadOnly
                col.ReadOnly = False
                For Each r As DataRow In table.Rows
                    If r.RowState <> DataRowState.Deleted AndAlso TypeOf r(col) Is DBNull Then r(col) = valor
                Next
                col.ReadOnly = soLeitura
            Next
        End Sub

        Private Function ValorVazio(tipo As Type) As Object
            If tipo Is GetType(String) Then Return ""
            If tipo Is GetType(Boolean) Then Return False
            Select Case Type.GetTypeCode(tipo)
                Case TypeCode.Byte, TypeCode.SByte, TypeCode.Int16, TypeCode.UInt16, TypeCode.Int32, TypeCode.UInt32,
                     TypeCode.Int64, TypeCode.UInt64, TypeCode.Single, TypeCode.Double, TypeCode.Decimal
                    Return Convert.ChangeType(0, tipo)
            End Select
            Return Nothing
        End Function

        ''' <summary>
        ''' Sorts the table's default view on a column (or several, separated by commas, each in the
        ''' same direction) and returns that view.
        ''' </summary>
        <Extension>
        Public Function Sort(table As DataTable, column As String, Optional ascending As Boolean = True) As DataView
            table.DefaultView.Sort = String.Join(", ", column.Split(","c).Select(Function(c) "[" & c.Trim() & "]" & If(ascending, " ASC", " DESC")))
            Return table.DefaultView
        End Function

        ''' <summary>
        ''' Writes the table to the stream as an Excel workbook (XML Spreadsheet): one sheet, a header
        ''' row with the column names, then one row per data row.
        ''' </summary>
        <Extension>
        Public Sub ToExcelStream(table As DataTable, stream As Stream)
            Const ss As String = "urn:schemas-microsoft-com:office:spreadsheet"
            Dim settings As New XmlWriterSettings With {.Indent = True, .CloseOutput = False}
            Using w As XmlWriter = XmlWriter.Create(stream, settings)
                w.WriteStartDocument()
                w.WriteProcessingInstruction("mso-application", "progid=""Excel.Sheet""")
                w.WriteStartElement("Workbook", ss)
                w.WriteAttributeString("xmlns", "ss", Nothing, ss)
                w.WriteStartElement("Worksheet", ss)
                w.WriteAttributeString("Name", ss, If(String.IsNullOrEmpty(table.TableName), "Sheet1", table.TableName))
                w.WriteStartElement("Table", ss)
                w.WriteStartElement("Row", ss)
                For Each col As DataColumn In table.Columns
                    Celula(w, ss, "String", col.ColumnName)
                Next
                w.WriteEndElement()
                For Each r As DataRow In table.Rows
                    w.WriteStartElement("Row", ss)
                    For Each col As DataColumn In table.Columns
                        Dim v As Object = r(col)
                        If TypeOf v Is DBNull Then
                            Celula(w, ss, "String", "")
                        ElseIf IsNumeric(v) AndAlso Not TypeOf v Is String Then
                            Celula(w, ss, "Number", Convert.ToString(v, Globalization.CultureInfo.InvariantCulture))
                        ElseIf TypeOf v Is Date Then
                            Celula(w, ss, "String", CDate(v).ToString("dd/MM/yyyy"))
                        Else
                            Celula(w, ss, "String", v.ToString())
                        End If
                    Next
                    w.WriteEndElement()
                Next
                w.WriteEndElement()
                w.WriteEndElement()
                w.WriteEndElement()
                w.WriteEndDocument()
            End Using
        End Sub

        Private Sub Celula(w As XmlWriter, ss As String, tipo As String, texto As String)
            w.WriteStartElement("Cell", ss)
            w.WriteStartElement("Data", ss)
            w.WriteAttributeString("Type", ss, tipo)
            w.WriteString(texto)
            w.WriteEndElement()
            w.WriteEndElement()
        End Sub

    End Module

End Namespace
