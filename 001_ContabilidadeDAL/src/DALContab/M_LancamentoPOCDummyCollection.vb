' Stands in for M_LancamentoPOCDummyCollection, the strongly-typed collection of the M_LancamentoPOCDummy records.
Imports SubSonic

Namespace DALContab
    ''' <summary>
    ''' Strongly-typed collection for the M_LancamentoPOCDummy class.
    ''' </summary>
    <Serializable()> _
    Public Class M_LancamentoPOCDummyCollection
        Inherits ActiveList(Of M_LancamentoPOCDummy, M_LancamentoPOCDummyCollection)
        Public Sub New()

        End Sub
    End Class

End Namespace
