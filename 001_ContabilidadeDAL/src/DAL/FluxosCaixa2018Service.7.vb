' Supports building a cash-flow statement. It builds a lookup from classification codes to
' descriptions, drawn from three sources. It post-processes the assembled list of Dados entries by
' dropping empty blocks, setting display flags and blanking the values of some lines. It also maps
' line types to aggregate and detail rubric codes. Dados pairs one display line with its sublines,
' and its CalculaTotais and SomaValores derive that line's N and N-1 totals, rounded to two
' decimals, with refreshed text forms. The list helpers change the caller's list and its entries
' in place, so what runs after them sees the changes.
Imports System.Data.SqlClient
Imports ContabilidadeDAL.DALContab
Imports InovarDal.DALPESSOAL
Imports MilaLia.Core.Extensions.Collections
Imports MilaLia.Core.Extensions.Data
Imports TribunalContasModels.Ano2018

Namespace DAL
Partial Public Class FluxosCaixa2018Service


    ''' <summary>
    ''' Builds one dictionary from three sources in this order: economic classifications linked to
    ''' the year, state revenue rubrics for the year, then the rubric table read through the other
    ''' data layer. Keys already present are skipped, so when sources overlap the first description
    ''' found wins.
    ''' </summary>
    Private Function GetDcRubricasDescricoes(IdEscola As Integer, AnoEconomico As Integer) As Dictionary(Of String, String)
        Dim Ret As New Dictionary(Of String, String)
        Dim ClaEcService As New ClassificacaoEconomicaService
        Dim DtRub As DataTable

        ' The inner join with the per-year link table keeps only classifications associated with
        ' AnoEconomico.
        DtRub = DALContab.DB.Select(D_ClassificacaoEconomica.Columns.Classif1, D_ClassificacaoEconomica.Columns.Classif2,
                       D_ClassificacaoEconomica.Columns.Classif3, D_ClassificacaoEconomica.Columns.Alinea,
                       D_ClassificacaoEconomica.Columns.SubAlinea, D_ClassificacaoEconomica.Columns.Descricao).From(D_ClassificacaoEconomica.Schema).
            InnerJoin(D_ClassificacaoEcAnoEc.FK_Classificacao_EconomicaColumn, D_ClassificacaoEconomica.PK_ClassificacaoEconomicaColumn).
            Where(D_ClassificacaoEcAnoEc.Columns.AnoEconomico).IsEqualTo(AnoEconomico).
            ExecuteDataSet.Tables(0)

        For Each Row As DataRow In DtRub.Rows
            ' Missing parts default to an empty string, so an absent alinea or subalinea simply
            ' drops out of the key before padding.
            Dim Classif1 As String = Row.Try(Of String)(D_ClassificacaoEconomica.Columns.Classif1, "")
            Dim Classif2 As String = Row.Try(Of String)(D_ClassificacaoEconomica.Columns.Classif2, "")
            Dim Classif3 As String = Row.Try(Of String)(D_ClassificacaoEconomica.Columns.Classif3, "")
            Dim Classif4 As String = Row.Try(Of String)(D_ClassificacaoEconomica.Columns.Alinea, "")
            Dim Classif5 As String = Row.Try(Of String)(D_ClassificacaoEconomica.Columns.SubAlinea, "")
            Dim Descricao As String = Row.Try(Of String)(D_ClassificacaoEconomica.Columns.Descricao, "")

            ' Keeping only the first two characters gives this part the same width as the
            ' two-digit codes, e.g. "021" becomes "02".
            If Classif3.Length = 3 Then Classif3 = Left(Classif3, 2) 'para contemplar SNC-AP que usam 3 digitos

            ' Example: parts "01", "02", "03", "04" and an empty subalinea give "01.02.0304",
            ' which the padding below turns into "01.02.030400".
            Dim Rub As String = Classif1 & "." & Classif2 & "." & Classif3 & Classif4 & Classif5
            'Formatar para 12 digitos
            Rub = Rub.PadRight(12, "0"c)
            ' Duplicate keys within this query keep the description of the first row returned.
            If Ret.ContainsKey(Rub) = False Then
                Ret.Add(Rub, Descricao)
            End If
        Next

        Dim DtRubsReceita As DataTable
        ' Revenue rubrics are used exactly as stored, with no splitting or padding, so they only
        ' coincide with earlier keys when stored in the same dotted 12-character shape.
        DtRubsReceita = DALContab.DB.Select(D_ReceitasEstado.Columns.Rubrica, D_ReceitasEstado.Columns.Designacao).From(D_ReceitasEstado.Schema).
                   Where(D_ReceitasEstado.Columns.AnoEconomico).IsEqualTo(AnoEconomico).ExecuteDataSet.Tables(0)
        For Each Row As DataRow In DtRubsReceita.Rows
            Dim Rub As String = Row.Try(Of String)(D_ReceitasEstado.Columns.Rubrica, "")
            Dim Designacao As String = Row.Try(Of String)(D_ReceitasEstado.Columns.Designacao, "")
            If Ret.ContainsKey(Rub) = False Then
                Ret.Add(Rub, Designacao)
            End If
        Next

        ' Any failure while reading or parsing this third source is swallowed, and the dictionary
        ' built from the first two sources is still returned.
        Try
            DtRub = InovarDal.DALPESSOAL.DB.Select(TabelaRubrica.Columns.ClassificacaoEconomica, TabelaRubrica.Columns.Designacao).From(TabelaRubrica.Schema).ExecuteDataSet.Tables(0)
            For Each Row As DataRow In DtRub.Rows
                ' Spaces are removed before the length check, so codes stored with separating
                ' spaces still qualify.
                Dim ClassEc As String = Row.Try(Of String)(TabelaRubrica.Columns.ClassificacaoEconomica, "").Replace(" ", "")
                Dim Designacao As String = Row.Try(Of String)(TabelaRubrica.Columns.Designacao, "")

                ' Only codes of exactly ten characters are split; any other length is ignored.
                If ClassEc.Length <> 10 Then Continue For

                Dim Classif1 As String = ClassEc.Substring(0, 2)
                Dim Classif2 As String = ClassEc.Substring(2, 2)
                Dim Classif3 As String = ClassEc.Substring(4, 2)
                Dim Classif4_5 As String = ClassEc.Substring(6, 4)
                ' Example: "0102030405" becomes "01.02.030405", the same 12-character shape as the
                ' padded classification keys.
                Dim Rub As String = Classif1 & "." & Classif2 & "." & Classif3 & Classif4_5

                If Ret.ContainsKey(Rub) = False Then
                    Ret.Add(Rub, Designacao)
                End If
            Next

        Catch ex As Exception

        End Try

        Return Ret
    End Function

    ''' <summary>
    ''' Treats all entries whose line type is in ListaItems as one block. If no entry in the block
    ''' has a subline with values, every entry of the block is removed; otherwise all are kept. An
    ''' empty ListaItems removes nothing.
    ''' </summary>
    Private Sub RemoveBlocoSeNaoTemValores(ByRef Lst As List(Of Dados), ListaItems As List(Of TipoItem))
        Dim Daux As List(Of Dados) = Lst.FindAll(Function(y) ListaItems.Contains(y.Linha.Tipo))
        'Para estes items, se nenhum dos blocos de cascata tiver valor, não colocar
        If Daux.Any(Function(x) x.SubLinhasTemValores) = False Then
            Lst.RemoveAll(Function(y) ListaItems.Contains(y.Linha.Tipo))
        End If
    End Sub

    ''' <summary>
    ''' Flags are only ever set to True, never cleared, so a type found in more than one list
    ''' receives each flag, and flags set earlier on the entries stay.
    ''' </summary>
    Private Sub FormataItems(ByRef Lst As List(Of Dados))
        'Se a linha é Para sublinhado
        Dim Daux As List(Of Dados) = Lst.FindAll(Function(x) x.Linha.Tipo.IsIn(TipoItem.FluxosCaixaAtividadesOperacionais, TipoItem.FluxosCaixaAtividadesInvestimento, TipoItem.FluxosCaixaAtividadesFinanciamento))
        For Each Item In Daux
            Item.Linha.FormatacaoLinha.Sublinhado = True
        Next

        ' The bold list mixes section headers, totals and some detail line types.
        Dim ListaNegrito As TipoItem() = New TipoItem() {TipoItem.PagamentosRespeitantes, TipoItem.RecebimentosProvenientes,
                                                        TipoItem.Financ_RecebimentosProvenientes, TipoItem.Financ_pagmtoRespeitantes, TipoItem.VariacaoCaixaEquivalentes,
                                                        TipoItem.EfeitoDiferencasCambio, TipoItem.CaixaEquivalentesInicioPeriodo, TipoItem.CaixaEquivalentesFimPeriodo,
                                                        TipoItem.ConciliacaoCaixaEquivalentesSaldoGerencia, TipoItem.SaldoGer_CaixaEquivalentesInicioPeriodo, TipoItem.SaldoGer_EquivalentesCaixaFimPeriodo,
                                                        TipoItem.RecebClientes, TipoItem.RecebContribuintes, TipoItem.RecebUtentes, TipoItem.PagmtoFornecedores,
                                                        TipoItem.PagmtoPessoal, TipoItem.OutrosRecebimentos, TipoItem.OutrosPagamentos,
                                                        TipoItem.SaldoGer_EquivalentesCaixaInicioPeriodo, TipoItem.SaldoGer_VariacoesCambiaisCaixaInicioPeriodo,
                                                        TipoItem.SaldoGer_SaldoGerenciaAnterior, TipoItem.SaldoGer_VariacoesCambiaisCaixaFimPeriodo,
                                                        TipoItem.SaldoGer_SaldoGerenciaSeguinte}

        Daux = Lst.FindAll(Function(x) ListaNegrito.Contains(x.Linha.Tipo))
        For Each Item In Daux
            Item.Linha.FormatacaoLinha.Negrito = True
        Next

        ' These four types are the same ones mapped to the first four aggregate rubrics in
        ' GetDicEquivalenciasTribContasRubAgregadoras.
        Daux = Lst.FindAll(Function(x) x.Linha.Tipo.IsIn(TipoItem.CaixaGeradaOperacoes, TipoItem.FluxosCaixaAtividadesOperacionais_Alinea_A,
                                                                           TipoItem.FluxosCaixaAtividadesInvestimento_Aliena_B, TipoItem.FluxosCaixaAtividadesFinanciamento_Alinea_C))
        For Each Item In Daux
            Item.Linha.FormatacaoLinha.AlinhaDireita = True
        Next

    End Sub

    ''' <summary>
    ''' Blanks both the text and the numeric values for periods N and N-1 of the listed types.
    ''' Anything computed into those lines beforehand is lost, and a later SomaValores that reads
    ''' them adds zero.
    ''' </summary>
    Private Sub RetirarValoresColunas(ByRef Lst As List(Of Dados))
        Dim ListaZerar As TipoItem() = New TipoItem() {TipoItem.FluxosCaixaAtividadesOperacionais, TipoItem.RecebClientes, TipoItem.RecebContribuintes,
               TipoItem.RecebUtentes, TipoItem.PagmtoFornecedores, TipoItem.OutrosRecebimentos, TipoItem.OutrosPagamentos, TipoItem.FluxosCaixaAtividadesInvestimento,
               TipoItem.PagamentosRespeitantes, TipoItem.PagmtoPessoal, TipoItem.SaldoGer_EquivalentesCaixaFimPeriodo, TipoItem.SaldoGer_EquivalentesCaixaInicioPeriodo,
               TipoItem.PagmtoAtivosFixosTangiveis, TipoItem.PagmtoAtivosIntangiveis}

        Dim Daux As List(Of Dados) = Lst.FindAll(Function(x) ListaZerar.Contains(x.Linha.Tipo))
        For Each Item In Daux
            Item.Linha.ValorNstr = ""
            Item.Linha.ValorN1str = ""
            Item.Linha.ValorN = 0
            Item.Linha.ValorN1 = 0
        Next
    End Sub

    ''' <summary>
    ''' Retorna as equivalencias com os codigos criados pelo Tribunal Contas DFC
    ''' </summary>
    Public Function GetDicEquivalenciasTribContasRubAgregadoras() As Dictionary(Of TipoItem, RubricaAgregadoraDFC)
        ' Fixed mapping of twelve entries, independent of the year; each type may appear only
        ' once, since Dictionary.Add throws on a repeated key.
        Dim RetDic As New Dictionary(Of TipoItem, RubricaAgregadoraDFC)

        'Novo mapa DFC 2018
        RetDic.Add(TipoItem.CaixaGeradaOperacoes, RubricaAgregadoraDFC.Rub_DFC1)
        RetDic.Add(TipoItem.FluxosCaixaAtividadesOperacionais_Alinea_A, RubricaAgregadoraDFC.Rub_DFC2)
        RetDic.Add(TipoItem.FluxosCaixaAtividadesInvestimento_Aliena_B, RubricaAgregadoraDFC.Rub_DFC3)
        RetDic.Add(TipoItem.FluxosCaixaAtividadesFinanciamento_Alinea_C, RubricaAgregadoraDFC.Rub_DFC4)
        RetDic.Add(TipoItem.VariacaoCaixaEquivalentes, RubricaAgregadoraDFC.Rub_DFC5)
        RetDic.Add(TipoItem.EfeitoDiferencasCambio, RubricaAgregadoraDFC.Rub_DFC6)
        RetDic.Add(TipoItem.SaldoGer_SaldoGerenciaAnterior, RubricaAgregadoraDFC.Rub_DFC7)
        RetDic.Add(TipoItem.SaldoGer_ExecucaoOrcamentalInicioPeriodo, RubricaAgregadoraDFC.Rub_DFC8)
        RetDic.Add(TipoItem.SaldoGer_OperacoesTesourariaInicioPeriodo, RubricaAgregadoraDFC.Rub_DFC9)
        RetDic.Add(TipoItem.SaldoGer_SaldoGerenciaSeguinte, RubricaAgregadoraDFC.Rub_DFC10)
        RetDic.Add(TipoItem.SaldoGer_ExecucaoOrcamentalFimPeriodo, RubricaAgregadoraDFC.Rub_DFC11)
        RetDic.Add(TipoItem.SaldoGer_OperacoesTesourariaFimPeriodo, RubricaAgregadoraDFC.Rub_DFC12)

        Return RetDic
    End Function

    ''' <summary>
    ''' Detail rubrics 1 to 36 are mapped for every year, grouped in the same order as the
    ''' statement: operating, investment payments and receipts, financing, then opening and closing
    ''' cash.
    ''' </summary>
    Public Function GetDicEquivalenciasTribContasRubricas(AnoEconomico As Integer) As Dictionary(Of TipoItem, RubricaDFC)
        Dim RetDic As New Dictionary(Of TipoItem, RubricaDFC)
        RetDic.Add(TipoItem.RecebClientes, RubricaDFC.Rub_DFC1)
        RetDic.Add(TipoItem.RecebContribuintes, RubricaDFC.Rub_DFC2)
        RetDic.Add(TipoItem.RecebUtentes, RubricaDFC.Rub_DFC3)
        RetDic.Add(TipoItem.PagmtoFornecedores, RubricaDFC.Rub_DFC4)
        RetDic.Add(TipoItem.PagmtoPessoal, RubricaDFC.Rub_DFC5)
        RetDic.Add(TipoItem.OutrosRecebimentos, RubricaDFC.Rub_DFC6)

        RetDic.Add(TipoItem.PagmtoAtivosFixosTangiveis, RubricaDFC.Rub_DFC7)
        RetDic.Add(TipoItem.PagmtoAtivosIntangiveis, RubricaDFC.Rub_DFC8)
        RetDic.Add(TipoItem.PagmtoPropriedadesInvestimento, RubricaDFC.Rub_DFC9)
        RetDic.Add(TipoItem.PagmtoInvestimentosFinanceiros, RubricaDFC.Rub_DFC10)
        RetDic.Add(TipoItem.PagmtoOutrosAtivos, RubricaDFC.Rub_DFC11)

        RetDic.Add(TipoItem.RecebAtivosFixosTangiveis, RubricaDFC.Rub_DFC12)
        RetDic.Add(TipoItem.RecebAtivosIntangiveis, RubricaDFC.Rub_DFC13)
        RetDic.Add(TipoItem.RecebPropriedadesInvestimento, RubricaDFC.Rub_DFC14)
        RetDic.Add(TipoItem.recebInvestimentosFinanceiros, RubricaDFC.Rub_DFC15)
        RetDic.Add(TipoItem.RecebOutrosAtivos, RubricaDFC.Rub_DFC16)

        RetDic.Add(TipoItem.RecebSubsidiosInvestimento, RubricaDFC.Rub_DFC17)
        RetDic.Add(TipoItem.RecebTransfCapital, RubricaDFC.Rub_DFC18)
        RetDic.Add(TipoItem.RecebJurosRendimentosSimilares, RubricaDFC.Rub_DFC19)
        RetDic.Add(TipoItem.RecebDividendos, RubricaDFC.Rub_DFC20)

        RetDic.Add(TipoItem.Financ_RecebFinanciamentosObtidos, RubricaDFC.Rub_DFC21)
        RetDic.Add(TipoItem.Financ_RecebRealizCapitalOutrosInstrumentosCapital, RubricaDFC.Rub_DFC22)
        RetDic.Add(TipoItem.Financ_RecebCoberturaPrejuizos, RubricaDFC.Rub_DFC23)
        RetDic.Add(TipoItem.Financ_RecebDoacoes, RubricaDFC.Rub_DFC24)
        RetDic.Add(TipoItem.Financ_RecebOutrasOperacoesFinanciamento, RubricaDFC.Rub_DFC25)
        RetDic.Add(TipoItem.Financ_pagmtoFinanciamentoObtidos, RubricaDFC.Rub_DFC26)
        RetDic.Add(TipoItem.Financ_pagmtoJurosGastosSimilares, RubricaDFC.Rub_DFC27)
        RetDic.Add(TipoItem.Financ_pagmtoDividendos, RubricaDFC.Rub_DFC28)
        RetDic.Add(TipoItem.Financ_pagmtoReducoesCapitalOutosInstrumentosCapital, RubricaDFC.Rub_DFC29)
        RetDic.Add(TipoItem.Financ_pagmtoOutrasOperacoesFinanciamento, RubricaDFC.Rub_DFC30)

        RetDic.Add(TipoItem.CaixaEquivalentesInicioPeriodo, RubricaDFC.Rub_DFC31)
        RetDic.Add(TipoItem.SaldoGer_EquivalentesCaixaInicioPeriodo, RubricaDFC.Rub_DFC32)
        RetDic.Add(TipoItem.SaldoGer_VariacoesCambiaisCaixaInicioPeriodo, RubricaDFC.Rub_DFC33)

        RetDic.Add(TipoItem.CaixaEquivalentesFimPeriodo, RubricaDFC.Rub_DFC34)
        RetDic.Add(TipoItem.SaldoGer_EquivalentesCaixaFimPeriodo, RubricaDFC.Rub_DFC35)
        RetDic.Add(TipoItem.SaldoGer_VariacoesCambiaisCaixaFimPeriodo, RubricaDFC.Rub_DFC36)

        ' Rubrics 37 to 43 are added only from 2019 on, so AnoEconomico 2018 yields 36 entries and
        ' 2019 or later yields 43.
        If AnoEconomico >= 2019 Then
            RetDic.Add(TipoItem.Rub_DFC37, RubricaDFC.Rub_DFC37)
            RetDic.Add(TipoItem.Rub_DFC38, RubricaDFC.Rub_DFC38)
            RetDic.Add(TipoItem.Rub_DFC39, RubricaDFC.Rub_DFC39)
            RetDic.Add(TipoItem.Rub_DFC40, RubricaDFC.Rub_DFC40)
            RetDic.Add(TipoItem.Rub_DFC41, RubricaDFC.Rub_DFC41)
            RetDic.Add(TipoItem.Rub_DFC42, RubricaDFC.Rub_DFC42)
            RetDic.Add(TipoItem.Rub_DFC43, RubricaDFC.Rub_DFC43)
        End If

        Return RetDic
    End Function

    Partial Public Class Dados

        ''' <summary>
        ''' The line shown in the statement, whose values the methods below overwrite or accumulate
        ''' into.
        ''' </summary>
        Property Linha As DadosLinha
        ''' <summary>
        ''' Detail lines that CalculaTotais sums into Linha and that SubLinhasTemValores inspects.
        ''' </summary>
        Property SubLinhas As List(Of DadosLinha)

        Sub New(Linha As DadosLinha, SubLinhas As List(Of DadosLinha))
            Me.Linha = Linha
            Me.SubLinhas = SubLinhas
        End Sub

        ''' <summary>
        ''' With no sublines the method exits and leaves Linha untouched. Otherwise it replaces
        ''' ValorN and ValorN1 with the rounded sums of the sublines. Example: sublines of 100.25
        ''' and 50.50 give ValorN 150.75 and text "150.75", written with the current culture's
        ''' decimal separator.
        ''' </summary>
        Sub CalculaTotais()
            If SubLinhas.Count = 0 Then Exit Sub
            Linha.ValorN = UtilService.Arredonda(SubLinhas.Sum(Function(x) x.ValorN), 2)
            Linha.ValorN1 = UtilService.Arredonda(SubLinhas.Sum(Function(x) x.ValorN1), 2)
            Linha.ValorNstr = Linha.ValorN.ToString("0.00")
            Linha.ValorN1str = Linha.ValorN1.ToString("0.00")
        End Sub

        ''' <summary>
        ''' Returns False for an empty sublist; RemoveBlocoSeNaoTemValores relies on this to decide
        ''' whether a whole block is kept.
        ''' </summary>
        Function SubLinhasTemValores() As Boolean
            Return SubLinhas.Any(Function(x) x.TemValores)
        End Function

        ''' <summary>
        ''' Adds each entry's values onto Linha's current values instead of replacing them, so
        ''' Linha's own starting values count, and calling it twice counts the entries twice.
        ''' Example: starting at 0 with entries of 120.40 and -20.15 gives 100.25. An empty list
        ''' only rounds and refreshes the text.
        ''' </summary>
        Sub SomaValores(LstDados As List(Of Dados))
            For Each Item In LstDados
                Linha.ValorN += Item.Linha.ValorN
                Linha.ValorN1 += Item.Linha.ValorN1
            Next
            ' Rounding happens once, after all entries are added, rather than after each addition.
            Linha.ValorN = UtilService.Arredonda(Linha.ValorN, 2)
            Linha.ValorN1 = UtilService.Arredonda(Linha.ValorN1, 2)
            Linha.ValorNstr = Linha.ValorN.ToString("0.00")
            Linha.ValorN1str = Linha.ValorN1.ToString("0.00")
        End Sub

    End Class

End Class
End Namespace
