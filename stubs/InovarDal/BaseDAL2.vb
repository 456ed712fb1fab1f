' Stands in for the other product's data-access base class: TribunalContasService2018 inherits it and uses none of its members.
Namespace InovarDal

    Public Class BaseDAL2
    End Class

End Namespace
