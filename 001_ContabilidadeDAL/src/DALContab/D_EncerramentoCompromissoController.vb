Namespace DALContab
' Controller class for D_EncerramentoCompromisso
  '<summary>
  ' Controller class for dbo.D_EncerramentoCompromisso
  '</summary>
  <System.ComponentModel.DataObject()> _
  Partial Public Class D_EncerramentoCompromissoController
    Inherits SubSonic.ActiveController(Of D_EncerramentoCompromisso, D_EncerramentoCompromissoCollection)
  End Class
End Namespace
