' Stands in for ContasServiceNew, the chart-of-accounts service its callers use.
Imports ContabilidadeDAL.DALDTOs

Namespace DAL
    Public Class ContasServiceNew

        ''' <summary>
        ''' Para cada código de linha da demonstração de resultados (rubricas BLC/DR das contas, começadas por "DR"),
        ''' as contas do plano do ano (escola 1) que o têm.
        ''' </summary>
        Public Function GetDicCodigoDR_Contas(AnoEconomico As Integer) As Dictionary(Of String, List(Of String))
            Return GetDicCodigoRubrica_Contas(AnoEconomico, "DR")
        End Function

        ''' <summary>
        ''' Para cada código de linha do balanço (rubricas BLC/DR das contas, começadas por "B"),
        ''' as contas do plano do ano (escola 1) que o têm.
        ''' </summary>
        Public Function GetDicCodigoB_Contas(AnoEconomico As Integer) As Dictionary(Of String, List(Of String))
            Return GetDicCodigoRubrica_Contas(AnoEconomico, "B")
        End Function

        Private Function GetDicCodigoRubrica_Contas(AnoEconomico As Integer, Prefixo As String) As Dictionary(Of String, List(Of String))
            Dim Dic As New Dictionary(Of String, List(Of String))
            Dim Contas As Dictionary(Of String, DTOContas) = New ContasService().GetContasEscola(1, AnoEconomico)
            For Each C As DTOContas In Contas.Values
                For Each Rubrica As String In {C._RubricaBCL1, C._RubricaBCL2}
                    Dim Codigo As String = If(Rubrica, "").Trim
                    If Not Codigo.StartsWith(Prefixo, StringComparison.OrdinalIgnoreCase) Then Continue For
                    If Not Dic.ContainsKey(Codigo) Then Dic.Add(Codigo, New List(Of String))
                    If Not Dic(Codigo).Contains(C._CodigoConta) Then Dic(Codigo).Add(C._CodigoConta)
                Next
            Next
            Return Dic
        End Function

        ''' <summary>
        ''' True quando o compromisso (PKEncargo, ou o da SASE PKEncargoSASE com PKEncargo 0) tem lançamentos de
        ''' autorização de pagamento (RDFAUT) no ano que não são anulações nem foram anulados.
        ''' </summary>
        Public Function checkCompromissoComAutorizacaoPagamento(PKEncargo As Integer, PKEncargoSASE As Integer, AnoEconomico As Integer) As Boolean
            Dim T As TabMLancPoc = UtilsSNCService.GetTableNameLancamentosPOC(AnoEconomico)
            Dim P As String = T._NomeTabelaPCampos
            Dim sSQL As String = "SELECT COUNT(*) AS Total FROM " & T._NomeTabela & " "
            sSQL &= "WHERE (" & P & "CodigoTipoLancamento = @CodigoTipoLancamento) AND (" & P & "AnoEconomico = @AnoEconomico) "
            If PKEncargo <> 0 Then
                sSQL &= "AND (" & P & "FK_Encargo = @PKEncargo) "
            Else
                sSQL &= "AND (" & P & "FK_EncargoSASE = @PKEncargoSASE) "
            End If
            sSQL &= "AND (" & P & "AnulacaoDePK_LancamentoPOC IS NULL) "
            sSQL &= "AND " & UtilsSNCService.GetQuerySemAnulacoesLancPoc(AnoEconomico, "")
            Dim dt As DataTable = MilaLia.Core.SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, sSQL,
                                                     MilaLia.Core.SQL.Parameter("CodigoTipoLancamento", OrigemLancamento.RDFAUT.NomeReduzido),
                                                     MilaLia.Core.SQL.Parameter("AnoEconomico", AnoEconomico),
                                                     MilaLia.Core.SQL.Parameter("PKEncargo", PKEncargo),
                                                     MilaLia.Core.SQL.Parameter("PKEncargoSASE", PKEncargoSASE))
            Return dt.Rows.Count > 0 AndAlso CInt(dt.Rows(0)("Total")) > 0
        End Function

    End Class
End Namespace
