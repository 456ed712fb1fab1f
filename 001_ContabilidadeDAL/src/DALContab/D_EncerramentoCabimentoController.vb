Namespace DALContab
' Controller class for D_EncerramentoCabimento
  '<summary>
  ' Controller class for dbo.D_EncerramentoCabimento
  '</summary>
  <System.ComponentModel.DataObject()> _
  Partial Public Class D_EncerramentoCabimentoController
    Inherits SubSonic.ActiveController(Of D_EncerramentoCabimento, D_EncerramentoCabimentoCollection)
  End Class
End Namespace
