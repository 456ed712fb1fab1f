' Stands in for the other product's use of DTO classes it shares with the accounting library: such a DTO is made by name, since this stand-in cannot reference that library.
Imports System.Reflection

Namespace InovarServices

    Friend Module DtoDoChamador

        ''' <summary>The loaded type of that full name.</summary>
        Friend Function Tipo(nomeCompleto As String) As Type
            For Each a As Assembly In AppDomain.CurrentDomain.GetAssemblies()
                Dim t As Type = a.GetType(nomeCompleto, False)
                If t IsNot Nothing Then Return t
            Next
            Throw New TypeLoadException("The type " & nomeCompleto & " is not loaded.")
        End Function

        ''' <summary>A new instance of the type, each column of the row set on the writable property of the same name (case ignored).</summary>
        Friend Function Criar(nomeCompleto As String, row As DataRow) As Object
            Dim t As Type = Tipo(nomeCompleto)
            Dim o As Object = Activator.CreateInstance(t, True)
            For Each c As DataColumn In row.Table.Columns
                Dim p As PropertyInfo = t.GetProperty(c.ColumnName, BindingFlags.Public Or BindingFlags.Instance Or BindingFlags.IgnoreCase)
                If p Is Nothing OrElse Not p.CanWrite OrElse row.IsNull(c) Then Continue For
                Dim destino As Type = If(Nullable.GetUnderlyingType(p.PropertyType), p.PropertyType)
                p.SetValue(o, If(destino Is GetType(String), CStr(row(c)), Convert.ChangeType(row(c), destino)))
            Next
            Return o
        End Function

    End Module

End Namespace
