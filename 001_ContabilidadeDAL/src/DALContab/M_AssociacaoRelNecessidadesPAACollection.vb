' Holds a list of M_AssociacaoRelNecessidadesPAA records and can drop, in place, those that do not
' satisfy the list's Equals conditions.
Option Strict Off
Option Explicit On

Imports SubSonic

Namespace DALContab
  <System.Serializable()> _
    Public Class M_AssociacaoRelNecessidadesPAACollection
        Inherits ActiveList(Of M_AssociacaoRelNecessidadesPAA, M_AssociacaoRelNecessidadesPAACollection)
        Public Function Filter() As M_AssociacaoRelNecessidadesPAACollection
            ' Walking from the end means removing an item does not shift entries still to be
            ' visited.
            For i As Integer = Me.Count - 1 To 0 Step -1
                Dim item As M_AssociacaoRelNecessidadesPAA = Me(i)
                For Each wh As SubSonic.Where In wheres
                    Dim remove As Boolean = False
                    ' Each condition's column name is looked up as a property name on the item, so
                    ' the two must match; only Equals comparisons ever cause removal.
                    Dim prop = item.GetType().GetProperty(wh.ColumnName)

                    If prop.CanRead Then
                        Dim val = prop.GetValue(item, Nothing)
                        Select Case wh.Comparison
                            Case SubSonic.Comparison.Equals
                                If Not Object.Equals(val, wh.ParameterValue) Then remove = True
                        End Select
                    End If

                    If remove Then
                        Me.Remove(item)
                        Exit For
                    End If
                Next
            Next
            Return Me
        End Function
    End Class

End Namespace
