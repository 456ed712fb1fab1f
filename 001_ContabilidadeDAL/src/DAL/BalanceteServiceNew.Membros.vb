' Stands in for the BalanceteServiceNew members its callers use.
Imports ContabilidadeDAL.DALDTOs

Namespace DAL
Partial Public Class BalanceteServiceNew

    ''' <summary>
    ''' The month's trial balance as BalanceteService.GenerateBalancete asks it of this class
    ''' (GenerateBalancete_APartir2023_V2).
    ''' </summary>
    Friend Function GenerateBalancete(IDEscola As Integer, Ano As Integer, Mes As Integer, UsaSase As Boolean) As List(Of DTOBalancete)
        Return GenerateBalancete_APartir2023_V2(IDEscola, Ano, Mes, UsaSase)
    End Function

    ''' <summary>
    ''' A staff funds-request rubric line of the Pessoal program as this project's request rubric
    ''' (the fields GenerateBalancete_APartir2023_V2 reads: key, rubric, code, total, payment date).
    ''' </summary>
    Private Shared Function ParaRubricaRequisicao(r As InovarServices.DALDTOs.DTORequisicaoFundos.Rubrica) As DTORequisicaoFundosRubrica
        Dim dto As New DTORequisicaoFundosRubrica(r.PK_RequisicaoFundosRubrica, r.FK_Rubrica, r.Sigla_Rubrica, "", "", 0, "", 0, "", r.Valor_Total, 0, 0, 0, 0, 0, r.Data_Pagamento, Nothing, 0, 0, 0)
        dto.Sigla_Rubrica = r.Sigla_Rubrica
        dto.Valor_Total = r.Valor_Total
        Return dto
    End Function

    ''' <summary>
    ''' Paid FF 111 request lines the trial balance leaves out: lines with no amount.
    ''' </summary>
    Private Shared Function FiltroRequisicao_111_RemoveRubricas(Ano As Integer, x As DTORequisicaoFundosRubrica) As Boolean
        Return x.Valor_Total = 0
    End Function

    ''' <summary>
    ''' Paid FF 123 request lines the trial balance leaves out: lines with no amount.
    ''' </summary>
    Private Shared Function FiltroRequisicao_123_RemoveRubricas(Ano As Integer, x As DTORequisicaoFundosRubrica) As Boolean
        Return x.Valor_Total = 0
    End Function

    ''' <summary>
    ''' Paid request lines of the extra-personnel FF 123 the trial balance leaves out: lines with no
    ''' amount.
    ''' </summary>
    Private Shared Function FiltroRequisicao_123ExtraPessoal_RemoveRubricas(Ano As Integer, x As DTORequisicaoFundosRubrica) As Boolean
        Return x.Valor_Total = 0
    End Function

End Class
End Namespace
