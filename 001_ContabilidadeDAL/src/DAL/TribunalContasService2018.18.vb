' Builds XML files from the 2018 TribunalContasModels types: investment property, the bank
' reconciliation summary and the lists of people responsible for the accounts. Each public
' CreateXML_ function fills a model object, serializes it with XmlSerializer to CaminhoFicheiro,
' and returns whatever GetErrosValidacao reports for that file and the XSD at CaminhoXSD. The bank
' and responsibles exports return the text "Não há registos." instead when there is nothing to
' export, and in that case they write no file. Before serializing, each export sets the
' class-level CaminhoFicheiroXML to the target path and NumeroLinhasParaErrosXML to 10, so other
' members of the partial class see these values. The private helpers turn one responsible-person
' DTO and a responsibility code into one record.
Imports System.Data.SqlClient
Imports System.IO
Imports ContabilidadeDAL.DALDTOs
Imports ContabilidadeDAL.DTOs
Imports System.Xml.Serialization
Namespace DAL
Partial Public Class TribunalContasService2018



#Region "Patrimonio"

  ''' <summary>
  ''' Produces the investment-property document for both the cost model and the fair-value model,
  ''' each with a main block and breakdowns of additions and reductions. Nothing here reads data for
  ''' IdEscola, so every record array is zero-length and every summary total comes from
  ''' CriaValorParaXML(0). The header carries AnoEconomico, the current time and PlanoContasLocal.
  ''' </summary>
  Function CreateXML_PropriedadesInvestimento(IdEscola As Integer, AnoEconomico As Integer, CaminhoFicheiro As String, CaminhoXSD As String) As String
    CaminhoFicheiroXML = CaminhoFicheiro
    NumeroLinhasParaErrosXML = 10

    Dim z As New TribunalContasModels.Ano2018.PI
    z.Cabecalho = New TribunalContasModels.Ano2018.PICabecalho()
    z.Cabecalho.Ano = AnoEconomico.ToString
    ' The letter T is not a .NET format specifier, so it is copied literally between the date and
    ' the time. The value is local time with no offset.
    z.Cabecalho.Data = DateTime.Now.ToString("yyyy-MM-ddTHH:mm:ss")
    z.Cabecalho.Entidade = ""
    ' The enum member Item0 is assigned as it stands; the same goes for the RubricaAgregadora
    ' members set below.
    z.Cabecalho.Periodicidade = TribunalContasModels.Ano2018.PeriodicidadePI.Item0
    z.Cabecalho.Periodo = ""
    z.Cabecalho.PlanoContasLocal = PlanoContasLocal


    'Modelo de Custo
    z.ModeloCusto = New TribunalContasModels.Ano2018.PIModeloCusto()
    z.ModeloCusto.PropriedadesInvestimento = New TribunalContasModels.Ano2018.PIModeloCustoPropriedadesInvestimento()

    Dim Tds As New List(Of TribunalContasModels.Ano2018.PIModeloCustoPropriedadesInvestimentoRegisto)


    ' Tds gets no items before this point, so ToArray yields a zero-length array rather than
    ' Nothing. The same holds for TdsA, TdsD, TdsJ, TdsJA and TdsJD below.
    z.ModeloCusto.PropriedadesInvestimento.Registos = Tds.ToArray

    z.ModeloCusto.PropriedadesInvestimento.Resumo = New TribunalContasModels.Ano2018.PIModeloCustoPropriedadesInvestimentoResumo()
    z.ModeloCusto.PropriedadesInvestimento.Resumo.ID_Resumo = ""
    z.ModeloCusto.PropriedadesInvestimento.Resumo.RubricaAgregadora = TribunalContasModels.Ano2018.RubricaAgregadoraPI.Item0
    ' Every summary amount is built through CriaValorParaXML, so zero takes the same shape as any
    ' real amount passed through that helper.
    z.ModeloCusto.PropriedadesInvestimento.Resumo.TotalAdicoes = (CriaValorParaXML(0))
    z.ModeloCusto.PropriedadesInvestimento.Resumo.TotalDepreciacoesPeriodo = (CriaValorParaXML(0))
    z.ModeloCusto.PropriedadesInvestimento.Resumo.TotalDiferencasCambiais = (CriaValorParaXML(0))
    z.ModeloCusto.PropriedadesInvestimento.Resumo.TotalDiminuicoes = (CriaValorParaXML(0))
    z.ModeloCusto.PropriedadesInvestimento.Resumo.TotalGastosPeriodo = (CriaValorParaXML(0))
    z.ModeloCusto.PropriedadesInvestimento.Resumo.TotalPerdasImparidade = (CriaValorParaXML(0))
    z.ModeloCusto.PropriedadesInvestimento.Resumo.TotalQuantiaEscrituradaFinal = (CriaValorParaXML(0))
    z.ModeloCusto.PropriedadesInvestimento.Resumo.TotalQuantiaEscrituradaInicial = (CriaValorParaXML(0))
    z.ModeloCusto.PropriedadesInvestimento.Resumo.TotalRendimentosPeriodoOutros = (CriaValorParaXML(0))
    z.ModeloCusto.PropriedadesInvestimento.Resumo.TotalRendimentosPeriodoRendas = (CriaValorParaXML(0))
    z.ModeloCusto.PropriedadesInvestimento.Resumo.TotalReversoesPerdasImparidade = (CriaValorParaXML(0))
    z.ModeloCusto.PropriedadesInvestimento.Resumo.TotalTransferenciasInternasEntidade = (CriaValorParaXML(0))

    z.ModeloCusto.PropriedadesInvestimentoDesagregacaoAdicoes = New TribunalContasModels.Ano2018.PIModeloCustoPropriedadesInvestimentoDesagregacaoAdicoes()

    Dim TdsA As New List(Of TribunalContasModels.Ano2018.PIModeloCustoPropriedadesInvestimentoDesagregacaoAdicoesRegisto)


    z.ModeloCusto.PropriedadesInvestimentoDesagregacaoAdicoes.Registos = TdsA.ToArray

    z.ModeloCusto.PropriedadesInvestimentoDesagregacaoAdicoes.Resumo = New TribunalContasModels.Ano2018.PIModeloCustoPropriedadesInvestimentoDesagregacaoAdicoesResumo()
    z.ModeloCusto.PropriedadesInvestimentoDesagregacaoAdicoes.Resumo.ID_Resumo = ""
    z.ModeloCusto.PropriedadesInvestimentoDesagregacaoAdicoes.Resumo.RubricaAgregadora = TribunalContasModels.Ano2018.RubricaAgregadoraPI.Item0
    z.ModeloCusto.PropriedadesInvestimentoDesagregacaoAdicoes.Resumo.TotalCessao = (CriaValorParaXML(0))
    z.ModeloCusto.PropriedadesInvestimentoDesagregacaoAdicoes.Resumo.TotalCompra = (CriaValorParaXML(0))
    z.ModeloCusto.PropriedadesInvestimentoDesagregacaoAdicoes.Resumo.TotalDacaoPagamento = (CriaValorParaXML(0))
    z.ModeloCusto.PropriedadesInvestimentoDesagregacaoAdicoes.Resumo.TotalDoacaoHerancaLegadoOuPerdidoFavorEstado = (CriaValorParaXML(0))
    z.ModeloCusto.PropriedadesInvestimentoDesagregacaoAdicoes.Resumo.TotalFusaoCisaoReestruturacao = (CriaValorParaXML(0))
    z.ModeloCusto.PropriedadesInvestimentoDesagregacaoAdicoes.Resumo.TotalGeral = (CriaValorParaXML(0))
    z.ModeloCusto.PropriedadesInvestimentoDesagregacaoAdicoes.Resumo.TotalInternas = (CriaValorParaXML(0))
    z.ModeloCusto.PropriedadesInvestimentoDesagregacaoAdicoes.Resumo.TotalLocacaoFinanceira = (CriaValorParaXML(0))
    z.ModeloCusto.PropriedadesInvestimentoDesagregacaoAdicoes.Resumo.TotalOutras = (CriaValorParaXML(0))
    z.ModeloCusto.PropriedadesInvestimentoDesagregacaoAdicoes.Resumo.TotalTransferenciaTroca = (CriaValorParaXML(0))

    z.ModeloCusto.PropriedadesInvestimentoDesagregacaoDiminuicoes = New TribunalContasModels.Ano2018.PIModeloCustoPropriedadesInvestimentoDesagregacaoDiminuicoes()
    Dim TdsD As New List(Of TribunalContasModels.Ano2018.PIModeloCustoPropriedadesInvestimentoDesagregacaoDiminuicoesRegisto)


    z.ModeloCusto.PropriedadesInvestimentoDesagregacaoDiminuicoes.Registos = TdsD.ToArray

    z.ModeloCusto.PropriedadesInvestimentoDesagregacaoDiminuicoes.Resumo = New TribunalContasModels.Ano2018.PIModeloCustoPropriedadesInvestimentoDesagregacaoDiminuicoesResumo()
    z.ModeloCusto.PropriedadesInvestimentoDesagregacaoDiminuicoes.Resumo.ID_Resumo = ""
    z.ModeloCusto.PropriedadesInvestimentoDesagregacaoDiminuicoes.Resumo.RubricaAgregadora = TribunalContasModels.Ano2018.RubricaAgregadoraPI.Item0
    z.ModeloCusto.PropriedadesInvestimentoDesagregacaoDiminuicoes.Resumo.TotalAlienacaoTituloOneroso = (CriaValorParaXML(0))
    z.ModeloCusto.PropriedadesInvestimentoDesagregacaoDiminuicoes.Resumo.TotalFusaoCisaoReestruturacao = (CriaValorParaXML(0))
    z.ModeloCusto.PropriedadesInvestimentoDesagregacaoDiminuicoes.Resumo.TotalGeral = (CriaValorParaXML(0))
    z.ModeloCusto.PropriedadesInvestimentoDesagregacaoDiminuicoes.Resumo.TotalOutras = (CriaValorParaXML(0))
    z.ModeloCusto.PropriedadesInvestimentoDesagregacaoDiminuicoes.Resumo.TotalTransferenciaTroca = (CriaValorParaXML(0))

    ' The fair-value block repeats the cost-model layout but swaps depreciation and impairment
    ' totals for fair-value gains and losses.
    z.ModeloJustoValor = New TribunalContasModels.Ano2018.PIModeloJustoValor()
    z.ModeloJustoValor.PropriedadesInvestimento = New TribunalContasModels.Ano2018.PIModeloJustoValorPropriedadesInvestimento()

    Dim TdsJ As New List(Of TribunalContasModels.Ano2018.PIModeloJustoValorPropriedadesInvestimentoRegisto)

    z.ModeloJustoValor.PropriedadesInvestimento.Registos = TdsJ.ToArray
    z.ModeloJustoValor.PropriedadesInvestimento.Resumo = New TribunalContasModels.Ano2018.PIModeloJustoValorPropriedadesInvestimentoResumo()
    z.ModeloJustoValor.PropriedadesInvestimento.Resumo.ID_Resumo = ""
    z.ModeloJustoValor.PropriedadesInvestimento.Resumo.RubricaAgregadora = TribunalContasModels.Ano2018.RubricaAgregadoraPI.Item0
    z.ModeloJustoValor.PropriedadesInvestimento.Resumo.TotalAdicoes = (CriaValorParaXML(0))
    z.ModeloJustoValor.PropriedadesInvestimento.Resumo.TotalDiferencasCambiais = (CriaValorParaXML(0))
    z.ModeloJustoValor.PropriedadesInvestimento.Resumo.TotalDiminuicoes = (CriaValorParaXML(0))
    z.ModeloJustoValor.PropriedadesInvestimento.Resumo.TotalGanhosJustoValor = (CriaValorParaXML(0))
    z.ModeloJustoValor.PropriedadesInvestimento.Resumo.TotalGastosPeriodo = (CriaValorParaXML(0))
    z.ModeloJustoValor.PropriedadesInvestimento.Resumo.TotalPerdasJustoValor = (CriaValorParaXML(0))
    z.ModeloJustoValor.PropriedadesInvestimento.Resumo.TotalQuantiaEscrituradaFinal = (CriaValorParaXML(0))
    z.ModeloJustoValor.PropriedadesInvestimento.Resumo.TotalQuantiaEscrituradaInicial = (CriaValorParaXML(0))
    z.ModeloJustoValor.PropriedadesInvestimento.Resumo.TotalRendimentosPeriodoOutros = (CriaValorParaXML(0))
    z.ModeloJustoValor.PropriedadesInvestimento.Resumo.TotalRendimentosPeriodoRendas = (CriaValorParaXML(0))
    z.ModeloJustoValor.PropriedadesInvestimento.Resumo.TotalTransferenciasInternasEntidade = (CriaValorParaXML(0))

    z.ModeloJustoValor.PropriedadesInvestimentoDesagregacaoAdicoes = New TribunalContasModels.Ano2018.PIModeloJustoValorPropriedadesInvestimentoDesagregacaoAdicoes()

    Dim TdsJA As New List(Of TribunalContasModels.Ano2018.PIModeloJustoValorPropriedadesInvestimentoDesagregacaoAdicoesRegisto)


    z.ModeloJustoValor.PropriedadesInvestimentoDesagregacaoAdicoes.Registos = TdsJA.ToArray
    z.ModeloJustoValor.PropriedadesInvestimentoDesagregacaoAdicoes.Resumo = New TribunalContasModels.Ano2018.PIModeloJustoValorPropriedadesInvestimentoDesagregacaoAdicoesResumo()
    z.ModeloJustoValor.PropriedadesInvestimentoDesagregacaoAdicoes.Resumo.ID_Resumo = ""
    z.ModeloJustoValor.PropriedadesInvestimentoDesagregacaoAdicoes.Resumo.RubricaAgregadora = TribunalContasModels.Ano2018.RubricaAgregadoraPI.Item0
    z.ModeloJustoValor.PropriedadesInvestimentoDesagregacaoAdicoes.Resumo.TotalCessao = (CriaValorParaXML(0))
    z.ModeloJustoValor.PropriedadesInvestimentoDesagregacaoAdicoes.Resumo.TotalCompra = (CriaValorParaXML(0))
    z.ModeloJustoValor.PropriedadesInvestimentoDesagregacaoAdicoes.Resumo.TotalDacaoPagamento = (CriaValorParaXML(0))
    z.ModeloJustoValor.PropriedadesInvestimentoDesagregacaoAdicoes.Resumo.TotalDoacaoHerancaLegadoOuPerdidoFavorEstado = (CriaValorParaXML(0))
    z.ModeloJustoValor.PropriedadesInvestimentoDesagregacaoAdicoes.Resumo.TotalFusaoCisaoReestruturacao = (CriaValorParaXML(0))
    z.ModeloJustoValor.PropriedadesInvestimentoDesagregacaoAdicoes.Resumo.TotalGeral = (CriaValorParaXML(0))
    z.ModeloJustoValor.PropriedadesInvestimentoDesagregacaoAdicoes.Resumo.TotalInternas = (CriaValorParaXML(0))
    z.ModeloJustoValor.PropriedadesInvestimentoDesagregacaoAdicoes.Resumo.TotalLocacaoFinanceira = (CriaValorParaXML(0))
    z.ModeloJustoValor.PropriedadesInvestimentoDesagregacaoAdicoes.Resumo.TotalOutras = (CriaValorParaXML(0))
    z.ModeloJustoValor.PropriedadesInvestimentoDesagregacaoAdicoes.Resumo.TotalTransferenciaTroca = (CriaValorParaXML(0))

    z.ModeloJustoValor.PropriedadesInvestimentoDesagregacaoDiminuicoes = New TribunalContasModels.Ano2018.PIModeloJustoValorPropriedadesInvestimentoDesagregacaoDiminuicoes()
    Dim TdsJD As New List(Of TribunalContasModels.Ano2018.PIModeloJustoValorPropriedadesInvestimentoDesagregacaoDiminuicoesRegisto)


    z.ModeloJustoValor.PropriedadesInvestimentoDesagregacaoDiminuicoes.Registos = TdsJD.ToArray

    z.ModeloJustoValor.PropriedadesInvestimentoDesagregacaoDiminuicoes.Resumo = New TribunalContasModels.Ano2018.PIModeloJustoValorPropriedadesInvestimentoDesagregacaoDiminuicoesResumo()
    z.ModeloJustoValor.PropriedadesInvestimentoDesagregacaoDiminuicoes.Resumo.ID_Resumo = ""
    z.ModeloJustoValor.PropriedadesInvestimentoDesagregacaoDiminuicoes.Resumo.RubricaAgregadora = TribunalContasModels.Ano2018.RubricaAgregadoraPI.Item0
    z.ModeloJustoValor.PropriedadesInvestimentoDesagregacaoDiminuicoes.Resumo.TotalAlienacaoTituloOneroso = (CriaValorParaXML(0))
    z.ModeloJustoValor.PropriedadesInvestimentoDesagregacaoDiminuicoes.Resumo.TotalFusaoCisaoReestruturacao = (CriaValorParaXML(0))
    z.ModeloJustoValor.PropriedadesInvestimentoDesagregacaoDiminuicoes.Resumo.TotalGeral = (CriaValorParaXML(0))
    z.ModeloJustoValor.PropriedadesInvestimentoDesagregacaoDiminuicoes.Resumo.TotalOutras = (CriaValorParaXML(0))
    z.ModeloJustoValor.PropriedadesInvestimentoDesagregacaoDiminuicoes.Resumo.TotalTransferenciaTroca = (CriaValorParaXML(0))

    Dim writer1 As New XmlSerializer(GetType(TribunalContasModels.Ano2018.PI))

    'create a new file stream to write the serialized object to a file

    Using file As StreamWriter = New StreamWriter(CaminhoFicheiro)

      writer1.Serialize(file, z)
    End Using

    ' The result is whatever text GetErrosValidacao produces for this file and schema.
    Return GetErrosValidacao(CaminhoFicheiro, CaminhoXSD, Nothing)

  End Function

#End Region

#Region "ReconciliacoesBancarias"

  ''' <summary>
  ''' Builds the bank reconciliation summary from the IGEFE export lines and the closing cash-book
  ''' balance. Only IdEscola and AnoEconomico are passed on to the services called here. The result
  ''' is "Não há registos." when there are no lines, and otherwise the validation text for the
  ''' written file.
  ''' </summary>
  Function CreateXML_SinteseReconciliacoesBancarias(IdEscola As Integer, AnoEconomico As Integer, CaminhoFicheiro As String, CaminhoXSD As String, UsaAse As Boolean, DataInicio As Date, DataFim As Date) As String
    Dim IgefeService As New IGEFEService
    'Daqui trago já o saldo inicial
    Dim DadosExportacaoAno = IgefeService.GetDadosExpRecBancariaIGEFE(IdEscola, AnoEconomico, 12, True)
    Dim Linhas = IgefeService.GetExpRecBancariaIGEFE_Linhas(IdEscola, AnoEconomico, 12, DadosExportacaoAno.PK_Exportacao, False)
    ' This early return happens before CaminhoFicheiroXML is set or any file is written, so both
    ' the shared state and any existing file at the path stay as they were.
    If Linhas.Count = 0 Then
      Return "Não há registos."
    End If

    Dim ServiceFC As New FolhaCofreService
    ' The date argument is the string "31-12-" joined to the year, giving the last day of
    ' AnoEconomico in day-month-year form.
    Dim FC = ServiceFC.GetSaldoAnteriorFolhaCofre(IdEscola, AnoEconomico, "31-12-" & AnoEconomico, True)
    ' The closing balance is school debit minus cash credit, rounded to two places. For example,
    ' 1500.456 minus 200.1 gives 1300.356, which becomes 1300.36.
    Dim SaldoFinalFC As Double = UtilService.Arredonda(FC.Escola_Debito - FC.Caixa_Credito, 2)

    CaminhoFicheiroXML = CaminhoFicheiro
    NumeroLinhasParaErrosXML = 10

    Dim z As New TribunalContasModels.Ano2018.m1000502

    Dim Tms As New List(Of TribunalContasModels.Ano2018.m1000502Registo)

    For Each r In Linhas
      Dim t As New TribunalContasModels.Ano2018.m1000502Registo
      ' Each amount is converted to Decimal and rounded to two places before it is stored, so the
      ' XML carries at most two decimals.
      t.c1003322 = UtilService.Arredonda(CDec(r._SaldoBancario), 2)
      t.c1003323 = UtilService.Arredonda(CDec(r._TransitoAdicionar), 2)
      ' Taking the absolute value first and then negating makes this amount zero or negative
      ' whatever sign the source has. For example, 45.5 and -45.5 both become -45.5.
      t.c1003324 = -UtilService.Arredonda(CDec(Math.Abs(r._TransitoSubtrair)), 2)
      t.c1003325 = UtilService.Arredonda(CDec(r._SaldoContabilistico), 2)

      t.c2035 = r._DescricaoBanco
      t.c2036 = r._IBAN
      Tms.Add(t)
    Next


    z.s271001474 = Tms.ToArray
    z.s271002655 = New TribunalContasModels.Ano2018.m1000502S271002655
    z.s271002655.c1002462 = CDec(SaldoFinalFC)
    ' XmlSerializer only writes a value-type member that has a matching XxxSpecified property when
    ' that property is True, so without this line c1002462 would be left out of the output.
    z.s271002655.c1002462Specified = True

    ' This second list always holds exactly one record, with zero amounts and empty bank name and
    ' IBAN, whatever the data.
    Dim Tms1 As New List(Of TribunalContasModels.Ano2018.m1000502Registo1)
    Dim t1 As New TribunalContasModels.Ano2018.m1000502Registo1
    t1.c1003322 = 0
    t1.c1003323 = 0
    t1.c1003324 = 0
    t1.c1003325 = 0
    t1.c2035 = ""
    t1.c2036 = ""
    Tms1.Add(t1)

    z.s271002656 = Tms1.ToArray

    Dim writer1 As New XmlSerializer(GetType(TribunalContasModels.Ano2018.m1000502))

    ' As in the investment-property export, this overwrites the file, and the writer is closed
    ' before validation reads from the same path.
    Using file As StreamWriter = New StreamWriter(CaminhoFicheiro)

      writer1.Serialize(file, z)
    End Using

    Return GetErrosValidacao(CaminhoFicheiro, CaminhoXSD, Nothing)

  End Function

#End Region

#Region "ContasGerencia"

  ''' <summary>
  ''' Copies the post name and the person's name from the DTO and attaches the given responsibility
  ''' code. CG is accepted but not read.
  ''' </summary>
  Private Function CriaRegistoResponsaveisDemoFinanceiras(Info As DTOContaGerenciaReponsavel, CG As DTOContaGerenciaDados, Responsabilidade As TribunalContasModels.Ano2018.c1003213) As TribunalContasModels.Ano2018.m1000627Registo

    Dim Rp As New TribunalContasModels.Ano2018.m1000627Registo
    Rp.c1003210 = Info.Nome_Cargo
    Rp.c1003211 = Info.Nome_Responsavel
    Rp.c1003213 = Responsabilidade
    Return Rp

  End Function

  ''' <summary>
  ''' Gathers responsible persons from CG.Relacao_Responsaveis by post type and emits one or two
  ''' records per person, depending on the post and the year. Records appear in this order:
  ''' presidents (only before 2024), type 2, type 3, then directors (only from 2024). For example, a
  ''' 2023 account with one president, one type-2 and one type-3 person yields 2+1+2 = 5 records. In
  ''' 2024 the same people plus one director also yield 5, because the president is skipped. People
  ''' with any other post type are never exported.
  ''' </summary>
  Function CreateXML_ResponsaveisDemoFinanceiras(IdEscola As Integer, AnoEconomico As Integer, CG As DTOContaGerenciaDados, CaminhoFicheiro As String, CaminhoXSD As String) As String
    CaminhoFicheiroXML = CaminhoFicheiro
    NumeroLinhasParaErrosXML = 10

    Dim str1 As String

    Dim CGS As New ContaGerenciaService
    Dim z As New TribunalContasModels.Ano2018.m1000627
    Dim Rps As New List(Of TribunalContasModels.Ano2018.m1000627Registo)

    Dim RespInline As New List(Of DTOContaGerenciaReponsavel)

    ' The year test splits at 2024, and the later test uses >= 2024, so every year runs exactly
    ' one of the president and director blocks.
    If AnoEconomico < 2024 Then
      ' FindAll returns a new list, so reassigning RespInline leaves CG.Relacao_Responsaveis
      ' unchanged. A Nothing relation list throws here.
      RespInline = CG.Relacao_Responsaveis.FindAll(Function(x) x.Tipo_Cargo = DTOContaGerenciaReponsavel.TipoCargoENUM.PresidenteConselhoAdministracao)
      For Each r In RespInline
        ' Each president gets two records carrying the same names, one with responsibility Item1
        ' and one with Item2.
        Rps.Add(CriaRegistoResponsaveisDemoFinanceiras(r, CG, TribunalContasModels.Ano2018.c1003213.Item1))
        Rps.Add(CriaRegistoResponsaveisDemoFinanceiras(r, CG, TribunalContasModels.Ano2018.c1003213.Item2))
      Next

    End If
    ' This post type is compared with the literal 2 rather than an enum member, and each matching
    ' person gets a single Item1 record.
    RespInline = CG.Relacao_Responsaveis.FindAll(Function(x) x.Tipo_Cargo = 2)
    For Each r In RespInline
      Rps.Add(CriaRegistoResponsaveisDemoFinanceiras(r, CG, TribunalContasModels.Ano2018.c1003213.Item1))
    Next

    RespInline = CG.Relacao_Responsaveis.FindAll(Function(x) x.Tipo_Cargo = 3)
    For Each r In RespInline
      Rps.Add(CriaRegistoResponsaveisDemoFinanceiras(r, CG, TribunalContasModels.Ano2018.c1003213.Item1))
      ' Each type-3 person gets Item1 and then Item0, so the two records for a person appear next
      ' to each other in that order.
      Rps.Add(CriaRegistoResponsaveisDemoFinanceiras(r, CG, TribunalContasModels.Ano2018.c1003213.Item0))
    Next


    If AnoEconomico >= 2024 Then
      RespInline = CG.Relacao_Responsaveis.FindAll(Function(x) x.Tipo_Cargo = DTOContaGerenciaReponsavel.TipoCargoENUM.DiretorAgrupamento)
      For Each r In RespInline
        Rps.Add(CriaRegistoResponsaveisDemoFinanceiras(r, CG, TribunalContasModels.Ano2018.c1003213.Item1))
        Rps.Add(CriaRegistoResponsaveisDemoFinanceiras(r, CG, TribunalContasModels.Ano2018.c1003213.Item2))
      Next

    End If


    ' With no matching people, no file is written. CaminhoFicheiroXML has still been set to the
    ' target path above, unlike in the bank export.
    If Rps.Count = 0 Then
      str1 = "Não há registos."
    Else
      z.s271000841 = Rps.ToArray


      Dim writer1 As New XmlSerializer(GetType(TribunalContasModels.Ano2018.m1000627))

      Using file As StreamWriter = New StreamWriter(CaminhoFicheiro)

        writer1.Serialize(file, z)
      End Using

      ' str1 ends up holding either the no-records message or the validation text. Both are plain
      ' strings, so callers can only tell them apart by their content.
      str1 = GetErrosValidacao(CaminhoFicheiro, CaminhoXSD, Nothing)
    End If
    Return str1

  End Function

  ''' <summary>
  ''' Builds a budget-statement responsibles record the same way as the financial-statement helper,
  ''' with the responsibility stored in c1003214. CG is accepted but not read.
  ''' </summary>
  Private Function CriaRegistoResponsaveisDemoOrcamentais(Info As DTOContaGerenciaReponsavel, CG As DTOContaGerenciaDados, Responsabilidade As TribunalContasModels.Ano2018.c1003214) As TribunalContasModels.Ano2018.m1000628Registo

    Dim Rp As New TribunalContasModels.Ano2018.m1000628Registo
    Rp.c1003210 = Info.Nome_Cargo
    Rp.c1003211 = Info.Nome_Responsavel
    Rp.c1003214 = Responsabilidade
    Return Rp
  End Function

#End Region


End Class
End Namespace
