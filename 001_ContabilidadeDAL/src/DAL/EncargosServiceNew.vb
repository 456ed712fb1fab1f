' Stands in for EncargosServiceNew: the look-up of an extra-budget charge by its guide number.
Imports ContabilidadeDAL.DALContab

Namespace DAL
    Public Class EncargosServiceNew

        ''' <summary>
        ''' Returns the key of the first extra-budget charge of the school and year whose guide number
        ''' is NumeroGuia, or 0 when none matches.
        ''' </summary>
        Function GetPKEncargoExtraOrcPeloNumGuia(ByVal IDEscola As Integer, ByVal AnoEconomico As Integer, ByVal NumeroGuia As String) As Integer
            Dim UtilService As New UtilService
            Dim PkEncargo As Integer = 0
            Dim ds As DataSet = DALContab.DB.Select(M_Encargo.Columns.PK_Encargo).From(M_Encargo.Schema) _
                                                                               .Where(M_Encargo.Columns.AnoEconomico).IsEqualTo(AnoEconomico).And(M_Encargo.Columns.FK_Escola).IsEqualTo(IDEscola) _
                                                                               .And(M_Encargo.Columns.ExtraOrcamental).IsEqualTo(True) _
                                                                               .And(M_Encargo.Columns.NumeroGuiaExtraOrcamental).IsEqualTo(NumeroGuia).ExecuteDataSet()
            If ds.Tables(0).Rows.Count <> 0 Then
                PkEncargo = UtilService.TryGetValue(ds.Tables(0).Rows(0)(0), 0)
            End If

            Return PkEncargo
        End Function

    End Class
End Namespace
