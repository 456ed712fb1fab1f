' Stands in for the members of GuiasService its callers use and no first-commit file declares.
Imports ContabilidadeDAL.DALContab
Imports ContabilidadeDAL.DALDTOs
Imports MilaLia.Core.Extensions.Data

Namespace DAL
    Partial Public Class GuiasService

        ''' <summary>
        ''' The lines of the balance-replacement guide PKGuia (G_GuiaRepSaldosDiscriminada), with the
        ''' activity and funding source numbers; only the lines of funding source FKFF when FKFF is
        ''' not 0. The balances of a guide not yet saved (PKGuia 0) are not computed here.
        ''' </summary>
        Public Function GetListaGuiaDescSaldos(PKGuia As Integer, IDEscola As Integer, AnoEconomico As Integer, FKFF As Integer, UsaSase As Boolean) As List(Of DTOGuiaDescSaldos)
            If PKGuia = 0 Then Throw New NotSupportedException("GetListaGuiaDescSaldos: os saldos de uma guia nova (PKGuia 0) não são calculados.")

            Dim sSQL As String = "SELECT D.*, A." & D_Atividade.Columns.NumAtividade & " AS NumAtividade, F." & D_FonteFinanciamento.Columns.NumFonteFinanciamento & " AS NumFF " &
                                 "FROM " & Tables.G_GuiaRepSaldosDiscriminada & " AS D " &
                                 "LEFT JOIN " & Tables.D_Atividade & " AS A ON A." & D_Atividade.Columns.PK_Atividade & " = D." & G_GuiaRepSaldosDiscriminada.Columns.FK_Atividade & " " &
                                 "LEFT JOIN " & Tables.D_FonteFinanciamento & " AS F ON F." & D_FonteFinanciamento.Columns.PK_FonteFinanciamento & " = D." & G_GuiaRepSaldosDiscriminada.Columns.FK_FonteFinanciamento & " " &
                                 "WHERE D." & G_GuiaRepSaldosDiscriminada.Columns.FK_GuiaRepSaldos & " = @PKGuia AND (@FKFF = 0 OR D." & G_GuiaRepSaldosDiscriminada.Columns.FK_FonteFinanciamento & " = @FKFF) " &
                                 "ORDER BY D." & G_GuiaRepSaldosDiscriminada.Columns.Rubrica
            Dim dt As DataTable = MilaLia.Core.SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, sSQL, MilaLia.Core.SQL.Parameter("PKGuia", PKGuia), MilaLia.Core.SQL.Parameter("FKFF", FKFF))

            Dim L As New List(Of DTOGuiaDescSaldos)
            For Each r As DataRow In dt.Rows
                L.Add(New DTOGuiaDescSaldos(r.Try(G_GuiaRepSaldosDiscriminada.Columns.PK_GuiaRepSaldosDesc, 0), r.Try(G_GuiaRepSaldosDiscriminada.Columns.FK_Rubrica, 0),
                                            r.Try(G_GuiaRepSaldosDiscriminada.Columns.Rubrica, ""), r.Try(G_GuiaRepSaldosDiscriminada.Columns.RubricaMaterial, False),
                                            r.Try(G_GuiaRepSaldosDiscriminada.Columns.FK_Atividade, 0), r.Try("NumAtividade", ""),
                                            r.Try(G_GuiaRepSaldosDiscriminada.Columns.FK_FonteFinanciamento, 0), r.Try("NumFF", ""),
                                            r.Try(G_GuiaRepSaldosDiscriminada.Columns.FundosRecebidos, 0.0), r.Try(G_GuiaRepSaldosDiscriminada.Columns.ValorPagamento, 0.0),
                                            r.Try(G_GuiaRepSaldosDiscriminada.Columns.Saldo, 0.0), r.Try(G_GuiaRepSaldosDiscriminada.Columns.FK_ClassifEconomica, 0)))
            Next
            Return L
        End Function

    End Class
End Namespace
