' Stands in for WSPosto, a point of sale as the SIGE3 web service returns it; members its callers here use only.
Namespace InovarServices.Sige3ws36

    Public Class WSPosto
        Public Property ID As Long
    End Class

End Namespace
