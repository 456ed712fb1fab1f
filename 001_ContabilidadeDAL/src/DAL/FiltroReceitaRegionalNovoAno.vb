' Stands in for FiltroReceitaRegionalNovoAno, the same match as FiltroReceitaRegional for the revenues copied into a new year.
Namespace DAL
    Public Class FiltroReceitaRegionalNovoAno
        Inherits FiltroReceitaRegional
    End Class
End Namespace
