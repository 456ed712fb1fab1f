' Declares three enumerations nested in the partial ContabilidadeAnaliticaService class, and the
' import supplies the Description attribute that gives each teaching type its display text.
Imports System.ComponentModel

Namespace DAL

    Partial Public Class ContabilidadeAnaliticaService

        ''' <summary>
        ''' No values are given, so members are numbered from zero in declaration order: Geral is 0
        ''' and Nenhum is 14, and reordering changes each member's number.
        ''' </summary>
        Public Enum TipoEnsino
            <Description("Geral")> Geral
            <Description("NEE")> NEE
            <Description("Básico Geral")> BasicoGeral
            <Description("AEC")> AEC
            <Description("Artístico Especializado")> Artistico
            <Description("Ensino Vocacional")> Vocacional
            <Description("Ensino Recorrente")> Recorrente
            <Description("PIEF")> PIEF
            <Description("CEF")> CEF
            <Description("EFA")> EFA
            <Description("Outros não Especificados")> Outros
            <Description("Cientifico-humanístico")> CientificoHumanistico
            <Description("Profissionais")> Profissionais
            <Description("Todos")> Todos
            <Description("Nenhum")> Nenhum
        End Enum

        ''' <summary>
        ''' IdSaldosIniciaisAnalitica comes after IdDesconhecido, so its implicit value is 8.
        ''' </summary>
        Public Enum IdentificadorTabela
            IdEncargo
            IdEncargoSASE
            IdBalancoSASE
            IdCargaHoraria
            IdExistencias
            IdAmortizacoes
            IdAbateBens
            IdDesconhecido
            IdSaldosIniciaisAnalitica
        End Enum

        Public Enum TipoCusto
            Todos
            PDocente
            PNDocente
            Funcionamento
            Amortizacoes
            Outros
        End Enum

    End Class

End Namespace
