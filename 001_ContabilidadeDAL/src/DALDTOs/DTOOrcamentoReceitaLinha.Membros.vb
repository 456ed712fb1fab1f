' Stands in for the DTOOrcamentoReceitaLinha members its callers use.
Namespace DALDTOs
Partial Public Class DTOOrcamentoReceitaLinha
    ''' <summary>
    ''' The three-character funding source code the line was read for (set by the audit court export).
    ''' </summary>
    Public Property _FFCod As String

    ''' <summary>
    ''' The revenue heading of the line, under the names the callers use.
    ''' </summary>
    Public ReadOnly Property _RubricaLinha As String
        Get
            Return _RubricaReceitaEstado
        End Get
    End Property
    Public ReadOnly Property _ClassificacaoOrc As String
        Get
            Return _RubricaReceitaEstado
        End Get
    End Property

    ''' <summary>
    ''' The funding source of the line; PFF is its three-character code (_FFCod).
    ''' </summary>
    Public ReadOnly Property _DescFF As DescFF
        Get
            Return New DescFF With {.PFF = _FFCod}
        End Get
    End Property

    Public Class DescFF
        Public Property PFF As String
    End Class
End Class
End Namespace
