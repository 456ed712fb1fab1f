' Stands in for the FluxosCaixa2018Service members its callers use (TipoLinha, ValoresConta.Data).
Imports MilaLia.Core.Extensions.Collections

Namespace DAL
Partial Public Class FluxosCaixa2018Service

    ''' <summary>
    ''' Kind of a cash-flow line for the Court of Auditors export: Item lines go to Registos and Conciliação, CabecTotal lines to Resumo.
    ''' </summary>
    Public Enum TipoLinha
        Item
        CabecTotal
    End Enum

    Partial Public Class Dados
        Partial Public Class DadosLinha
            ''' <summary>
            ''' CabecTotal for the aggregating lines (the keys of GetDicEquivalenciasTribContasRubAgregadoras), Item for every other line.
            ''' </summary>
            Public ReadOnly Property TipoLinha As TipoLinha
                Get
                    If Tipo.IsIn(TipoItem.CaixaGeradaOperacoes, TipoItem.FluxosCaixaAtividadesOperacionais_Alinea_A, TipoItem.FluxosCaixaAtividadesInvestimento_Aliena_B,
                                 TipoItem.FluxosCaixaAtividadesFinanciamento_Alinea_C, TipoItem.VariacaoCaixaEquivalentes, TipoItem.EfeitoDiferencasCambio,
                                 TipoItem.SaldoGer_SaldoGerenciaAnterior, TipoItem.SaldoGer_ExecucaoOrcamentalInicioPeriodo, TipoItem.SaldoGer_OperacoesTesourariaInicioPeriodo,
                                 TipoItem.SaldoGer_SaldoGerenciaSeguinte, TipoItem.SaldoGer_ExecucaoOrcamentalFimPeriodo, TipoItem.SaldoGer_OperacoesTesourariaFimPeriodo) Then
                        Return FluxosCaixa2018Service.TipoLinha.CabecTotal
                    End If
                    Return FluxosCaixa2018Service.TipoLinha.Item
                End Get
            End Property
        End Class
    End Class

    Partial Public Class ValoresConta
        ''' <summary>
        ''' The posting date of the line (set where the line is built from a posting), for the date filters of
        ''' the cash-flow readers.
        ''' </summary>
        Public Property Data As Date
    End Class

End Class
End Namespace
