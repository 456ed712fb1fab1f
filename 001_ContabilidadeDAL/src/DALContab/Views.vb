' Holds a single public integer field named x inside a value type.
Namespace DALContab
    Public Structure Views
        Public x As Integer
    End Structure
End Namespace
