' Holds the data of a monthly cash-flow map: a list of rows plus receipt and expense totals for a
' given year and month. Each nested Linha row keeps its three values both as display text and as
' numbers parsed from that text, together with a bold flag, a TipoRegisto category and an FF
' string. TipoRegisto lists the categories a row can be tagged with, and SemTipo is the default
' for untagged rows. The constructors only copy their arguments and compute no totals, so
' TotalReceita and TotalDespesa are whatever the caller passes in.
Imports System
Imports System.Collections.Generic

Namespace DALDTOs
Public Class DTOFluxosCaixa
    Public Overloads Property TotalReceita As Double
    Public Overloads Property TotalDespesa As Double

    Public Overloads Property Ano As Integer

    Public Overloads Property Mes As Integer
    Public Overloads Property Linhas As List(Of Linha)

    Public Sub New(Lista As List(Of Linha), TotalReceita As Double, TotalDespesa As Double, Ano As Integer, Mes As Integer)
        ' Stores the caller's list reference rather than a copy, so rows the caller adds to that
        ' list later also appear in Linhas.
        Linhas = Lista
        Me.TotalReceita = TotalReceita
        Me.TotalDespesa = TotalDespesa
        Me.Ano = Ano
        Me.Mes = Mes
    End Sub

    Public Class Linha
        Public Overloads Property Descricao As String

        Public Overloads Property ClEconomica As String

        Public Overloads Property Valor1 As String

        Public Overloads Property Valor2 As String

        Public Overloads Property Valor3 As String

        Public Overloads Property DescricaoNegrito As Boolean

        Public Overloads Property TipoReg As TipoRegisto
        ''' <summary>
        ''' Val0 is never set by the constructor, so it stays 0 unless a caller assigns it
        ''' afterwards.
        ''' </summary>
        Public Overloads Property Val0 As Double
        Public Overloads Property Val1 As Double
        Public Overloads Property Val2 As Double
        Public Overloads Property Val3 As Double
        Public Overloads Property FF As String

        ''' <summary>
        ''' Only the code and description and the first two values are required; an omitted Valor3
        ''' defaults to an empty string, so its Val3 ends up as 0.
        ''' </summary>
        Public Sub New(ClEconomica As String, Descricao As String, Valor1 As String, Valor2 As String, Optional Valor3 As String = "", Optional DescricaoNegrito As Boolean = False, Optional TipeReg As TipoRegisto = TipoRegisto.SemTipo, Optional FF As String = "")
            Me.ClEconomica = ClEconomica
            Me.Descricao = Descricao
            Me.Valor1 = Valor1
            Me.Valor2 = Valor2
            Me.Valor3 = Valor3
            Me.DescricaoNegrito = DescricaoNegrito
            Me.TipoReg = TipeReg
            ' Each numeric value mirrors its text: for example "12.5" passes IsNumeric and becomes
            ' 12.5, while "" or "n/a" fails and becomes 0. Both IsNumeric and CDbl use the current
            ' culture's number format.
            Me.Val1 = If(IsNumeric(Valor1), CDbl(Valor1), 0)
            Me.Val2 = If(IsNumeric(Valor2), CDbl(Valor2), 0)
            Me.Val3 = If(IsNumeric(Valor3), CDbl(Valor3), 0)
            Me.FF = FF
        End Sub
    End Class

    ''' <summary>
    ''' Every member has an explicit value from 0 to 40, so a row's category keeps the same integer
    ''' even if members are reordered.
    ''' </summary>
    Public Enum TipoRegisto
        SemTipo = 0
        Rec_SaldoGerAnteriorOE = 1
        Rec_SaldoGerAnteriorDeReceitaDoEstado = 2
        Rec_SaldoGerAnteriorDeOperDeTesouraria = 3
        Rec_SaldoGerAnteriorDescontosVencimentosSalariosReceitaDoEstado = 4
        Rec_SaldoGerAnteriorExecuOrcamentalDeReceitasPropriasNaPosseTesouro = 5
        Rec_RecebidoTesouroEmContaReceitasProprias = 6
        Rec_ImportRetidasEntregaEstadoOutrasEntReceitasEstado = 7
        Rec_ImportRetidasEntregaEstadoOutrasEntOperTesouraria = 8
        Rec_DescontosVencSalariosReceitasEstado = 9
        Rec_DescontosVencSalariosOperTesouraria = 10
        Rec_SASESaldoGerenciaAnterior = 11
        Rec_SASERecebimentos = 12
        Rec_LstFFSaldoGerAnteriorRecPropPosseServico = 13
        Rec_LstFFTotalReceitas = 14
        Rec_LstClassEcoFFReceitas = 15                                        'linhas da tabela das receitas
        Rec_LstClassEcoFFReceitasCapital = 16                                 'linhas da tabela das receitas
        Pag_EntregaTesouroContaReceitasProprias = 17
        Pag_DescontosVencSalariosReceitasEstado = 18
        Pag_DescontosVencSalariosOperTesouraria = 19
        Pag_ImportEntreguesEstadoOutrasEntReceitasEstado = 20
        Pag_ImportEntreguesEstadoOutrasEntOperTesouraria = 21
        Pag_SaldoGerSeguinteReceitaEstado = 22
        Pag_SaldoGerSeguinteOperTesouraria = 23
        Pag_SaldoGerSeguinteDescontosVencSalariosReceitaEstado = 24
        Pag_SaldoGerSeguinteExecOrcReceitasPropPosseTesouro = 25
        Pag_RealizadosContaGerencia = 26                                      'DotacaoOE
        Pag_EfectuadosAnoContaGerenciaAnterior = 27
        Pag_SASESaldoGerenciaSeguinte = 28
        Pag_SASEPagamentos = 29
        Pag_LstClassEcoFFDespesas = 30                                        'linhas da tabela das despesas POSD e OPC
        Pag_SaldoGerSeguinteLstFFRecPropPosseServico = 31                     'saldo das fontes de financiamento
        Pag_SaldoGerSeguinteDotacoesOrcamentaisOE = 32
        Pag_Valor_Total_Da_FonteFinanciamento = 33                            'líquido usado na conta de cada fonte de financiamento
        Rec_Valor_Total_Da_FonteFinanciamento = 34
        Pag_TotalSaldoGerenciaPosseServico = 35
        Pag_TotalGeralMapaFluxosCaixa = 36
        Rec_TotalGeralMapaFluxosCaixa = 37
        Rec_TotalReceitasFundosProprios = 38
        Pag_TotalDespesaExercicio = 39
        Rec_TotalSaldoGerenciaPosseServico = 40
    End Enum


End Class
End Namespace
