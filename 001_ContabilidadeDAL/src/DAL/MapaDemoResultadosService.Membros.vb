' Stands in for the MapaDemoResultadosService members its callers use that the first commit does not hold.
Imports ContabilidadeDAL.DALContab

Namespace DAL
Partial Public Class MapaDemoResultadosService

    ''' <summary>
    ''' Key of the school's income statement for the economic year, or 0 when none is saved.
    ''' </summary>
    Public Function GetPKDemonstracaoResultados(ByVal FKEscola As Integer, ByVal FKAnoEconomico As Integer) As Integer
        Dim ds As DataSet = DB.Select(M_DemonstracaoResultadoPOC.Columns.PK_DemonstracaoResultadoPOC).From(M_DemonstracaoResultadoPOC.Schema) _
                    .Where(M_DemonstracaoResultadoPOC.Columns.FK_Escola).IsEqualTo(FKEscola) _
                    .And(M_DemonstracaoResultadoPOC.Columns.FK_AnoEconomico).IsEqualTo(FKAnoEconomico).ExecuteDataSet
        If ds.Tables(0).Rows.Count > 0 AndAlso Not ds.Tables(0).Rows(0)(0) Is DBNull.Value Then
            Return CInt(ds.Tables(0).Rows(0)(0))
        End If
        Return 0
    End Function

    ''' <summary>
    ''' True when the year holds final-month entries of the income statement.
    ''' </summary>
    Public Function Existe_LancamentosMesFinal(ByVal IdEscola As Integer, ByVal AnoEconomico As Integer) As Boolean
        Return GetLancamentoContaPOC_MesFinal(IdEscola, AnoEconomico).Count > 0
    End Function

End Class
End Namespace
