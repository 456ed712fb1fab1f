' Stands in for the members of ContaGerenciaService its callers use.
Imports ContabilidadeDAL.DALDTOs

Namespace DAL
Partial Public Class ContaGerenciaService

    ''' <summary>
    ''' True for a balance-replacement line of another (current) expense: not a capital rubric
    ''' (economic classification starting "07") and not one of the DGEST rubrics 04.03.01 and 04.05.01.
    ''' </summary>
    Private Shared Function NotFilter_DespRec_Outras(x As DTOGuiaDescSaldos) As Boolean
        Dim Rubrica As String = If(x.Rubrica, "")
        Return Left(Rubrica, 2) <> "07" AndAlso Mid(Rubrica, 1, 8) <> "04.03.01" AndAlso Mid(Rubrica, 1, 8) <> "04.05.01"
    End Function

    ''' <summary>
    ''' True for a balance-replacement line of a capital expense (economic classification starting "07").
    ''' </summary>
    Private Shared Function NotFilter_DespRec_Capital(x As DTOGuiaDescSaldos) As Boolean
        Return Left(If(x.Rubrica, ""), 2) = "07"
    End Function

End Class
End Namespace
