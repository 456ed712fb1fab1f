' Typed SubSonic list of D_FicheiroSEPANumero records whose Filter prunes already-loaded items in
' memory against the list's where clauses instead of querying again.
Imports SubSonic

Namespace DALContab

	''' <summary>
	''' Collection class for the D_FicheiroSEPANumero class.
	''' </summary>
	<Serializable()> _
    Public Class D_FicheiroSEPANumeroCollection
        Inherits ActiveList(Of D_FicheiroSEPANumero, D_FicheiroSEPANumeroCollection)
		Public Function Filter() As D_FicheiroSEPANumeroCollection
			' Walks backwards so removing item i shifts only visited indices. An item goes when
			' any Equals where differs from its property, read by reflection; other comparison
			' kinds never remove.
			For i As Integer = Me.Count - 1 To 0 Step -1
				Dim item As D_FicheiroSEPANumero = Me(i)
				For Each o As Where In Me.wheres
					Dim bRemove As Boolean = False
					Dim pi As System.Reflection.PropertyInfo = item.GetType().GetProperty(o.ColumnName)
					If pi.CanRead Then
						Dim val As Object = pi.GetValue(item, Nothing)
						Select Case o.Comparison
							Case Comparison.Equals
								If Not Object.Equals(val, o.ParameterValue) Then
									bRemove = True
								End If
						End Select
					End If
					If bRemove Then
						Me.Remove(item)
						Exit For
					End If
				Next
			Next
			Return Me
		End Function
		
    End Class

End Namespace
