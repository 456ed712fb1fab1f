' Stands in for the OrcamentoService members its callers use.
Imports ContabilidadeDAL.DALDTOs
Imports MilaLia.Core
Imports ContabilidadeDAL.DALContab
Imports ContabilidadeDAL.SubSonicHelper.ConnString

Namespace DAL
    Partial Public Class OrcamentoService

        ''' <summary>
        ''' Revenue budget lines of the funding source for the period, as built by
        ''' SNCOrcamentoService.GetLinhasOrcamentoReceita_2018. Flag is not used.
        ''' </summary>
        Public Function GetLinhasOrcamentoReceita(ByVal FKEscola As Integer, ByVal FKFonteFinanc As Integer, ByVal DataInicio As Date, ByVal DataFim As Date, ByVal Flag As Boolean, ByVal AnoEconomico As Integer) As List(Of DTOOrcamentoReceitaLinha)
            Return New SNCOrcamentoService().GetLinhasOrcamentoReceita_2018(FKEscola, FKFonteFinanc, DataInicio, DataFim, AnoEconomico)
        End Function

        ''' <summary>
        ''' Revenue budget lines of an FF 111 source, as built by
        ''' SNCOrcamentoService.GetLinhasOrcamentoReceita_FF111_2018 for the source's budget.
        ''' </summary>
        Public Function GetLinhasOrcamentoReceita_FF111(ByVal FKEscola As Integer, ByVal DataInicio As Date, ByVal DataFim As Date, ByVal FKFonteFinanc As Integer, ByVal AnoEconomico As Integer) As List(Of DTOOrcamentoReceitaLinha)
            Dim PKOrc As Integer = GetPKOrcamentoReceita(FKEscola, AnoEconomico, FKFonteFinanc)
            Return New SNCOrcamentoService().GetLinhasOrcamentoReceita_FF111_2018(FKEscola, DataInicio, DataFim, FKFonteFinanc, PKOrc, AnoEconomico)
        End Function

        ''' <summary>
        ''' Budgeted value of the revenue line to save, as given by
        ''' SNCOrcamentoService.GetValorOrcamentoReceitaParaGravar_2018.
        ''' </summary>
        Public Function GetValorOrcamentoReceitaParaGravar(ByVal dtoOrcamentoLinha As DTOOrcamentoReceitaLinha, ByVal Ano As Integer) As Double
            Return New SNCOrcamentoService().GetValorOrcamentoReceitaParaGravar_2018(dtoOrcamentoLinha, Ano)
        End Function

        ''' <summary>
        ''' Payroll charges of a budget line: one charge per payroll sheet in LFolhasVenc whose rubric
        ''' (Item1) is the line's classification and whose sheet (Item5) has an entry of the given origin
        ''' in L. The charge carries the sheet's value (Item4).
        ''' </summary>
        Public Function GetOrcamentoDespesaLinhaPessoal(L As List(Of DTOLancamentoContaPOC), FKClassif As Integer, LFolhasVenc As List(Of Tuple(Of Integer, String, String, Double, Integer, String)), Origem As OrigemLancamento) As List(Of DTOEncargo)
            Dim LEncargos As New List(Of DTOEncargo)
            For Each Folha In LFolhasVenc.Where(Function(x) x.Item1 = FKClassif)
                If Not L.Exists(Function(x) x._FKFolhaVencimento = Folha.Item5 AndAlso x._CodigoTipoLancamento = Origem.NomeReduzido) Then Continue For
                Dim sDescricao As String = "Folha de Vencimentos " & Folha.Item6 & " » " & Folha.Item2 & " " & Folha.Item3
                LEncargos.Add(New DTOEncargo(0, 0, "", 0, "", 0, "", "", "", 0, sDescricao, 0, 0, 0, 0, UtilService.Arredonda(Folha.Item4, 2), 0, "", "", "", FKClassif, Folha.Item2, 0, 0, "", "", 0, "", "", "", 0, 0, 0, Nothing, "", "", False, 0, 0, 0, 0, 0, Nothing, 0, "", 0, "", "", New DTOEncargo.DTOEncargoGuiaExtraOrc("", "", "", "", "", "", "", New List(Of DTOEncargo.DTOEncargoGuiaExtraOrc.Rubricas))))
            Next
            Return LEncargos
        End Function

        ''' <summary>
        ''' Value of payroll entries on one side: their debits when Debito is True, their credits
        ''' otherwise (each posting's own side, as SNCOrcamentoService sums the payroll details).
        ''' </summary>
        Public Function GetOrcamentoDespesaLinhaPessoal(L As List(Of DTOLancamentoContaPOC), Debito As Boolean) As Double
            Return If(Debito, L.Sum(Function(x) x._ValorDebito), L.Sum(Function(x) x._ValorCredito))
        End Function

        ''' <summary>
        ''' Cabimento total, computed as GetOrcamentoDespesaLinha_Autorizacoes does: credits of original
        ''' entries, minus debits of annulling entries, minus debits on original entries.
        ''' </summary>
        Private Function GetOrcamentoDespesaLinha_Cabimento(L As List(Of DTOLancamentoContaPOC)) As Double
            Return GetOrcamentoDespesaLinha_Autorizacoes(L)
        End Function

        ''' <summary>
        ''' Entries whose POC account starts with the line's 027 account: the folio's own account (when
        ''' the classification has one) and each official code (prefixed with "027." before 2017).
        ''' </summary>
        Private Function GetOrcamentoDespesaLinha_Compromisso(Ano As Integer, DictClassifFolio As Dictionary(Of String, String), Classif As String, FKClassif As Integer, LPKsClassifPQEscolar As List(Of Integer), LPocEnc As List(Of DTOLancamentoContaPOC), CcOficial As List(Of String)) As List(Of DTOLancamentoContaPOC)
            Dim L As New List(Of DTOLancamentoContaPOC)
            If DictClassifFolio.ContainsKey(Classif) Then
                Dim ccAux As String = Replace("027." & DictClassifFolio(Classif) & "." & Classif, ".", "")
                L.AddRange(LPocEnc.Where(Function(x) x._ContaPOC.StartsWith(ccAux)))
            End If
            For Each OC As String In CcOficial
                Dim ccOficialLimpo = Replace(If(Ano >= 2017, OC, "027." & OC), ".", "").Replace(" ", "")
                L.AddRange(LPocEnc.Where(Function(x) x._ContaPOC.StartsWith(ccOficialLimpo)))
            Next
            Return L
        End Function

        ''' <summary>
        ''' Compromisso total, computed as the cabimento total.
        ''' </summary>
        Private Function GetOrcamentoDespesaLinha_Compromisso(L As List(Of DTOLancamentoContaPOC)) As Double
            Return GetOrcamentoDespesaLinha_Autorizacoes(L)
        End Function

        ''' <summary>
        ''' Classification codes of AnoDe (the year before AnoPara) mapped to the codes of AnoPara that
        ''' replace them, both without dots or spaces and padded to 10: for 2021 the pairs of
        ''' ConversaoClEcoDespesa_2020_21.csv (as GetConversaoPk_Classif2020_2021), for 2023 the codes
        ''' the updates 2012.543/.549/.551/.558 move, for 2024 and 2025 the pairs of
        ''' GetConversaoPk_Classif2023_2024 / _2024_2025 (updates 2012.599/.626) and the 04.05.01B
        ''' regions 2012.629 moves. Codes that stay the same are not listed.
        ''' </summary>
        Public Function GetDcConversaoClassificacaoEconomica(AnoDe As Integer, AnoPara As Integer) As Dictionary(Of String, String)
            Dim Dc As New Dictionary(Of String, String)
            Dim Pares() As String = {}
            Select Case AnoPara
                Case 2021 : Pares = Split(EmbededResourceLoader.LoadEmbeddedText("ConversaoClEcoDespesa_2020_21.csv", System.Text.Encoding.Default), vbCrLf)
                Case 2023 : Pares = {"02.01.010000;02.01.01C000", "02.01.040000;02.01.04C000", "02.01.050000;02.01.05C000", "02.01.060000;02.01.06C000", "02.01.070000;02.01.07C000",
                                     "02.01.110000;02.01.11C000", "02.01.150000;02.01.15C000", "02.01.160000;02.01.16C000", "02.01.180000;02.01.18C000", "02.01.210000;02.01.21C000",
                                     "02.02.020000;02.02.02C000", "02.02.080000;02.02.08C000", "02.02.09F000;02.02.09E000", "02.02.160000;02.02.16C000", "02.02.180000;02.02.18C000"}
                Case 2024 : Pares = {"02.02.01A000;02.02.01MEA0", "02.02.01A009;02.02.01MEA9", "02.02.01E000;02.02.01MEE0", "02.02.01E009;02.02.01MEE9",
                                     "02.02.01F000;02.02.01MEF0", "02.02.01F009;02.02.01MEF9", "02.02.05B000;02.02.05B0A0", "02.02.05B009;02.02.05B0A9"}
                Case 2025 : Pares = {"06.02.03CI00;06.02.03CJ00", "06.02.03CI09;06.02.03CJA9",
                                     "04.05.01B100;04.05.01B0B1", "04.05.01B200;04.05.01B0B2", "04.05.01B300;04.05.01B0B3", "04.05.01B400;04.05.01B0B4", "04.05.01B500;04.05.01B0B5",
                                     "04.05.01B109;04.05.01B0N9", "04.05.01B209;04.05.01B0C9", "04.05.01B309;04.05.01B0L9", "04.05.01B409;04.05.01B0A9", "04.05.01B509;04.05.01B0E9"}
            End Select
            For Each Par As String In Pares
                If Trim(Par) = "" Then Continue For
                Dim sl() As String = Split(Par, ";")
                Dc(ChaveClassificacaoProposta(sl(0))) = ChaveClassificacaoProposta(sl(1))
            Next
            Return Dc
        End Function

        ''' <summary>
        ''' Budgeted values of the expense budget, summed per economic classification as stored on its
        ''' value lines.
        ''' </summary>
        Public Function GetDcClEconomica_ValoresOrcamentoDespesa(FkOrcamento As Integer) As Dictionary(Of String, Double)
            Dim Dc As New Dictionary(Of String, Double)
            Dim dt As DataTable = DALContab.DB.Select(DALContab.E_OrcamentoValores.Columns.ClassificacaoEconomica, DALContab.E_OrcamentoValores.Columns.Valor) _
                .From(DALContab.E_OrcamentoValores.Schema) _
                .Where(DALContab.E_OrcamentoValores.Columns.FK_Orcamento).IsEqualTo(FkOrcamento).ExecuteDataSet().Tables(0)
            For Each Rw As DataRow In dt.Rows
                Dim Classif As String = MilaLia.Core.Extensions.Data.DataRows.Try(Of String)(Rw, "ClassificacaoEconomica", "")
                Dim Valor As Double = MilaLia.Core.Extensions.Data.DataRows.Try(Of Double)(Rw, "Valor", 0)
                If Dc.ContainsKey(Classif) Then Dc(Classif) += Valor Else Dc.Add(Classif, Valor)
            Next
            Return Dc
        End Function

        ''' <summary>
        ''' Re-keys budget values of the year before Ano to Ano's classifications, in the proposal's form
        ''' (no dots or spaces, padded to 10). Codes without a conversion keep their own code. Values
        ''' that land on the same code are summed.
        ''' </summary>
        Public Function ConverteRubricasOrcamentoParaAno(Ano As Integer, DcValores As Dictionary(Of String, Double)) As Dictionary(Of String, Double)
            Dim DcConversao As Dictionary(Of String, String) = GetDcConversaoClassificacaoEconomica(Ano - 1, Ano)
            Dim Dc As New Dictionary(Of String, Double)
            For Each Classif As String In DcValores.Keys
                Dim Chave As String = ChaveClassificacaoProposta(Classif)
                If DcConversao.ContainsKey(Chave) Then Chave = DcConversao(Chave)
                If Dc.ContainsKey(Chave) Then Dc(Chave) += DcValores(Classif) Else Dc.Add(Chave, DcValores(Classif))
            Next
            Return Dc
        End Function

        Private Shared Function ChaveClassificacaoProposta(Classif As String) As String
            Return Classif.Replace(".", "").Replace(" ", "").PadRight(10, "0"c)
        End Function

    End Class
End Namespace

Namespace DAL
Partial Public Class OrcamentoService

    ''' <summary>
    ''' Keeps the budgets of a folio in step with it: budgets (E_Orcamento) of the folio whose
    ''' activity or funding source differ from the folio's get the folio's ones.
    ''' </summary>
    Public Sub CheckAlteracaoFFAtivFolioDoOrcamento(PKFolio As Integer, FKAtividade As Integer, FKFonteFinanciamento As Integer, LogUtilizadorIP As String)
        Dim sSQL As String = "UPDATE " & Tables.E_Orcamento & " SET " & E_Orcamento.Columns.FK_Atividade & " = @FKAtividade, " & E_Orcamento.Columns.FK_FonteFinanciamento & " = @FKFonteFinanciamento, "
        sSQL &= E_Orcamento.Columns.ModifiedOn & " = GETDATE(), " & E_Orcamento.Columns.ModifiedBy & " = @UtilizadorLOG "
        sSQL &= "WHERE (" & E_Orcamento.Columns.Fk_Folio & " = @PKFolio) AND ((ISNULL(" & E_Orcamento.Columns.FK_Atividade & ", 0) <> @FKAtividade) OR (ISNULL(" & E_Orcamento.Columns.FK_FonteFinanciamento & ", 0) <> @FKFonteFinanciamento))"
        SQL.X(SubsonicProviderHelpers.Contabilidade, sSQL, SQL.Parameter(Of Integer)("FKAtividade", FKAtividade), SQL.Parameter(Of Integer)("FKFonteFinanciamento", FKFonteFinanciamento),
              SQL.Parameter("UtilizadorLOG", LogUtilizadorIP), SQL.Parameter(Of Integer)("PKFolio", PKFolio))
    End Sub

End Class
End Namespace

Namespace DAL
Partial Public Class OrcamentoService

    ''' <summary>
    ''' Anula, com data DataAnulacao, todos os lançamentos vivos de orçamento da despesa (ORCDESP*) da linha
    ''' PKOrcamentoValor no ano, um pacote por número de lançamento, com o cabeçalho de alteração orçamental
    ''' DescDocumento ("OD_" &amp; linha), como faz SNCOrcamentoService.SaveLancamentoPOCOrcamentoDespesa_2018.
    ''' </summary>
    Public Sub AnularLancamentosOrcDespDaClassificacao(IDEscola As Integer, Ano As Integer, PKOrcamentoValor As Integer, DescDocumento As String, UtilizadorLOG As String, DataAnulacao As Date)
        Dim LTipos As New List(Of String) From {OrigemLancamento.ORCDESPINIC.NomeReduzido, OrigemLancamento.ORCDESPREF.NomeReduzido, OrigemLancamento.ORCDESPANUL.NomeReduzido,
                                                OrigemLancamento.ORCDESPCRED.NomeReduzido, OrigemLancamento.ORCDESPDOTCAT.NomeReduzido, OrigemLancamento.ORCDESPDOTDESCAT.NomeReduzido}
        Dim LLanc As List(Of DTOLancamentoContaPOC) = New ContasOrcamentoService().GetLancamentosPOCOrcamentoDespesas(IDEscola, Ano, New List(Of Integer) From {PKOrcamentoValor}, LTipos, Nothing,
                                                                                                                    New Date(Ano, 1, 1), New Date(Ano, 12, 31))
        LLanc = ContasService.GetLancamentosSemAnulacoes(LLanc)
        Dim svcLancamento As New ContasService
        For Each id As Integer In LLanc.Select(Function(x) x._NumeroLancamento).Distinct.ToList
            Dim ultimoNumeroExtra As Integer = New LancPocExtraService().GetUltimoNumeroAlteracaoOrcamental(IDEscola, Ano) + 1
            Dim Lpoc = LLanc.Where(Function(x) x._NumeroLancamento = id)
            Dim valor As Double = UtilService.Arredonda(Lpoc.Sum(Function(x) x._ValorCredito) + Lpoc.Sum(Function(x) x._ValorDebito), 2)
            Dim LCDTOE As New List(Of DTOLancamentoContaPOCExtra) From {New DTOLancamentoContaPOCExtra(0, 0, 0, "", 0, "", 0, "", ultimoNumeroExtra, DescDocumento, "", "", "", valor, "", "", "", "", 0)}
            svcLancamento.AnularPacoteLancamentos_V2(Ano, IDEscola, id, UtilizadorLOG, DataAnulacao, LCDTOE, Nothing)
        Next
    End Sub

End Class
End Namespace
