' Declares a data-object controller for M_LancamentoPOC_2025 whose only state is the table schema,
' read into a field each time an instance is built.
Imports System
Imports System.Data.SqlClient
Imports SubSonic
Imports SubSonic.Utilities
Imports System.ComponentModel
Namespace DALContab
	''' <summary>
	''' Controller class for M_LancamentoPOC_2025
	''' </summary>
	<System.ComponentModel.DataObject()> _
	Partial Public Class M_LancamentoPOC_2025Controller
        ' Preload our schema..
		Dim thisSchema As TableSchema.Table = M_LancamentoPOC_2025.Schema
		#Region ".ctors and Default Settings"
		
		Public Sub New()
		End Sub
		
		#End Region
		
	End Class
End Namespace
