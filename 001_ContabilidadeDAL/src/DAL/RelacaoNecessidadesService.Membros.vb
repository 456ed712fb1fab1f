' Stands in for the RelacaoNecessidadesService members its callers use that the first commit does not hold.
Imports MilaLia.Core.Extensions.Data

Namespace DAL
    Partial Public Class RelacaoNecessidadesService

        ''' <summary>
        ''' Distinct commitments (FK_Encargo) whose products are linked to values of the relation
        ''' of needs IdRelacaoNecessidades.
        ''' </summary>
        Public Function GetLstPkCompromissosAssociados(ByVal IdRelacaoNecessidades As Integer) As List(Of Integer)
            Dim L As New List(Of Integer)
            If IdRelacaoNecessidades = 0 Then Return L

            Dim dt = DALContab.DB.Select("DISTINCT " & DALContab.M_EncargoProduto.Columns.FK_Encargo).From(DALContab.M_RelacaoNecessidadesValores.Schema).InnerJoin(DALContab.M_EncargoProdutoRelNecessidadesValor.FK_RelacaoNecessidadesValorColumn, DALContab.M_RelacaoNecessidadesValores.PK_RelacaoNecessidadesValorColumn).InnerJoin(DALContab.M_EncargoProduto.PK_EncargoProdutoColumn, DALContab.M_EncargoProdutoRelNecessidadesValor.FK_EncargoProdutoColumn).Where(DALContab.M_RelacaoNecessidadesValores.Columns.FK_RelacaoNecessidades).IsEqualTo(IdRelacaoNecessidades).ExecuteDataSet.Tables(0)
            For Each rw As DataRow In dt.Rows
                L.Add(DataRows.Try(rw, DALContab.M_EncargoProduto.Columns.FK_Encargo, 0))
            Next
            Return L.Distinct.ToList
        End Function

    End Class
End Namespace
