Imports System.ComponentModel

Namespace DALDTOs
    ''' <summary>
    ''' Labels come from the Description attributes. Numbers have gaps; sorted by value, corrections
    ''' (73) fall between saldos (70) and SubTotal (75).
    ''' </summary>
    Public Enum TipoDeFundo As Integer
        ''' <summary>
        ''' Underlying type is Integer, so CInt(TipoDeFundo.Duodecimo) gives 10, and any Integer
        ''' converts to this type even when no member carries it.
        ''' </summary>
        <Description("Duodécimo")>
        Duodecimo = 10
        <Description("Previsão da receita")>
        PrevisaoDaReceita = 20
        <Description("Receita recebida")>
        ReceitaRecebia = 30
        ''' <summary>
        ''' No member holds 40, so values jump from 30 to 50; CType(40, TipoDeFundo).ToString()
        ''' returns "40" rather than a name.
        ''' </summary>
        <Description("Transferências do QREN ainda não efetuadas")>
        TransferenciasQRENAindaNaoEfetuadas = 50
        <Description("Autorizado IGEFE - Receita efetiva própria")>
        AutorizadoIGEFEReceitaEfetivaPropria = 60
        <Description("Autorizado IGEFE - Aplicação de saldos da gerência ")>
        AutorizadoIGEFEAplicacaoDeSaldosDaGerencia = 70
        <Description("Autorizado IGEFE - Correções de receitas próprias")>
        CorrecoesDeReceitas = 73
        <Description("SubTotal")>
        SubTotal = 75
        <Description("Compromissos assumidos")>
        CompromissosAssumidos = 80
        <Description("Pagamentos")>
        Pagamentos = 90
        <Description("Compromissos por pagar")>
        CompromissosPorPagar = 100
        ''' <summary>
        ''' At 120 this is the largest value, so ascending order puts it last, after
        ''' CompromissosPorPagar at 100.
        ''' </summary>
        <Description("Fundo disponível")>
        FundoDisponivel = 120
    End Enum
End Namespace
