' Stands in for the DTOOrcamentoLinha members its callers use.
Namespace DALDTOs
Partial Public Class DTOOrcamentoLinha

    Public ReadOnly Property PK As Integer
        Get
            Return PK_OrcamentoLinha
        End Get
    End Property

    Public ReadOnly Property _codClassificacao As String
        Get
            Return CStr(FK_ClassificacaoEconomica)
        End Get
    End Property

    Public Property PKQuadro As Integer
End Class
End Namespace
