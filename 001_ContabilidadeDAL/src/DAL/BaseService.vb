' Stands in for BaseService, the base class MapaBalanceteService and ContabilidadeAnaliticaService name.
Namespace DAL
''' <summary>
''' Base of MapaBalanceteService and ContabilidadeAnaliticaService. The derived classes use no member
''' of it that they do not declare themselves.
''' </summary>
Public Class BaseService
End Class
End Namespace
