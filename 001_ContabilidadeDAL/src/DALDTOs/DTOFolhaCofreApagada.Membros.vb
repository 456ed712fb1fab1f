' Stands in for the DTOFolhaCofreApagada members its callers use under other names.
Namespace DALDTOs
Partial Public Class DTOFolhaCofreApagada
    ''' <summary>
    ''' The removed cash-sheet entry's key (_FKFolhaCofre), under the names the exporters use.
    ''' </summary>
    Public ReadOnly Property _PKFolhaCofre As Integer
        Get
            Return _FKFolhaCofre
        End Get
    End Property
    Public ReadOnly Property _FC_FolhaCofre As Integer
        Get
            Return _FKFolhaCofre
        End Get
    End Property

    ''' <summary>
    ''' The ASE cash-sheet movement key (_FKFolhaCofreMovimentoASE).
    ''' </summary>
    Public ReadOnly Property _FKFolhaCofreASE As Integer
        Get
            Return _FKFolhaCofreMovimentoASE
        End Get
    End Property
End Class
End Namespace
