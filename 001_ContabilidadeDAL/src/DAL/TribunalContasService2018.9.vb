' Builds the XML file for the statement of changes in net equity and returns a status text instead
' of throwing. Rows come from SNCMapasService for the school, year and date range. Rows whose DAPL
' rubric is Nenhum are dropped, and each remaining row is mapped to a DAPLRegisto whose rubric
' code comes from the DTO's equivalence dictionary. The assembled DAPL is serialized to
' CaminhoFicheiro and then checked by GetErrosValidacao against the XSD and global-type schemas.
' The method writes the shared members CaminhoFicheiroXML and NumeroLinhasParaErrosXML and reads
' PlanoContasLocal, which come from outside this method.
Imports InovarDal
Imports System.Data.SqlClient
Imports System.Xml.Serialization
Imports TribunalContasModels.Ano2018
Imports SubSonic
Imports System.IO
Imports ContabilidadeDAL.DALDTOs

Namespace DAL
    Partial Public Class TribunalContasService2018
        Inherits BaseDAL2


        ''' <summary>
        ''' Cria XML da Demonstração de Alterações no Patrimonio Líquido
        ''' </summary>
        Public Function CreateXML_DemoAlteracoesPatrimonioLiquido(IdEscola As Integer,
                                                                  AnoEconomico As Integer,
                                                                  NIFEscola As String,
                                                                  CaminhoFicheiro As String,
                                                                  CaminhoXSD As String,
                                                                  LstFicheiroXSDGlobalTypes As List(Of String),
                                                                  ByVal DataInicio As Date,
                                                                  ByVal DataFim As Date) As String
            ' Obter todos os registos da demonstração de alterações no patrimonio líquido
            Dim ListaDemoAlteracoesPatrimonioLiquido = (New SNCMapasService).GetDemonstacaoAlteracoesPatrimonioLiquido(IdEscola, AnoEconomico, DataInicio, DataFim)

            ' Apenas os registos da demonstração de alterações no patrimonio liquido que tenham rubrica
            ' (Os que têm rubrica a Nenhum não são para exportar)
            ListaDemoAlteracoesPatrimonioLiquido = ListaDemoAlteracoesPatrimonioLiquido.FindAll(Function(x) x.RubricaDAPL <> DTODemoAlteracoesPatrimonioLiquido.TipoRubricaDAPL.Nenhum)

            ' Obter lista de códigos DAPL a partir do tipo de rubrica DAPL
            Dim dcEquivalenciaCodigoDAPL As Dictionary(Of DTODemoAlteracoesPatrimonioLiquido.TipoRubricaDAPL, RubricaDAPL) = DTODemoAlteracoesPatrimonioLiquido.GetDcEquivalenciaRubricaDAPL()

            ' This is stored before the empty-list check, so the shared path changes even when no
            ' file is produced.
            CaminhoFicheiroXML = CaminhoFicheiro

            ' Número de linhas que vai ter o ficheiro de erros XML
            NumeroLinhasParaErrosXML = 10

            ' Objecto com o DAPL
            ' Criar cabeçalho 
            ' Inicializar lista de linhas ,de forma a eliminar elementos nullreference exceptions

            Dim DAPL As New DAPL
            ' The count is taken after the Nenhum filter, so a year that has only unmapped rows
            ' also ends here, and no file is written.
            If ListaDemoAlteracoesPatrimonioLiquido.Count = 0 Then
                Return "Não há registos."
            Else
                DAPL.Cabecalho = New DAPLCabecalho
                DAPL.Cabecalho.Ano = AnoEconomico.ToString()
                DAPL.Cabecalho.Data = Date.Now.ToString("yyyy-MM-ddTHH:mm:ss")
                DAPL.Cabecalho.Entidade = NIFEscola
                DAPL.Cabecalho.Periodicidade = PeriodicidadeDAPL.Anual
                ' The period is fixed and the periodicity is annual whatever DataInicio and
                ' DataFim are, so only the row values reflect the date range.
                DAPL.Cabecalho.Periodo = "012"
                DAPL.Cabecalho.PlanoContasLocal = PlanoContasLocal
            End If

            Dim ListaRegistos As New List(Of DAPLRegisto)

            ' IDs are numbered only over exported rows. For example, the third row kept after
            ' filtering gets "3", whatever its position in the original query.
            Dim IdRegisto = 1

            Dim MsgErro As String = ""

            ' Percorrer a lista de registos e exportar para o ficheiro XML
            For Each DemoAlteracoesPatrimonioLiquido In ListaDemoAlteracoesPatrimonioLiquido

                ' Verificar se o tipo de rubrica da linha tem equivalência num código DAPL
                If dcEquivalenciaCodigoDAPL.ContainsKey(DemoAlteracoesPatrimonioLiquido.RubricaDAPL) = False Then

                    ' Only the first unmapped row is reported. Rows built so far are discarded,
                    ' because the check after the loop returns this message before anything is
                    ' serialized.
                    MsgErro = "O registo " + DemoAlteracoesPatrimonioLiquido.Descricao + " não tem o tipo de rubrica DAPL válida."

                    Exit For
                End If

                Dim NovoDAPLRegisto As New DAPLRegisto

                NovoDAPLRegisto.AjustamentosAtivosFinanceiros = CriaValorParaXML(DemoAlteracoesPatrimonioLiquido.ajustamentosativosfinanceiros)
                NovoDAPLRegisto.CapitalPatrimonioRealizado = CriaValorParaXML(DemoAlteracoesPatrimonioLiquido.CapitalPatrimonioRealizado)

                'checks if year is  at or before 18, since in previous years some values where not specified 
                If AnoEconomico <= 2018 Then
                    ' XmlSerializer writes a member that has a matching ...Specified flag only
                    ' when that flag is True, so this branch picks the column set. Year 2018 or
                    ' earlier emits realized capital, legal reserves, asset-transfer reserves and
                    ' other reserves. Year 2019 or later emits subscribed capital, own shares,
                    ' share premiums and reserves.
                    NovoDAPLRegisto.CapitalPatrimonioRealizadoSpecified = True
                    NovoDAPLRegisto.ReservasLegaisSpecified = True
                    NovoDAPLRegisto.ReservasDecorrentesTransferenciaAtivosSpecified = True
                    NovoDAPLRegisto.OutrasReservasSpecified = True
                Else
                    NovoDAPLRegisto.CapitalPatrimonioSubscritoSpecified = True
                    NovoDAPLRegisto.CapitalPatrimonioSubscrito = CriaValorParaXML(DemoAlteracoesPatrimonioLiquido.CapitalPatrimonioSubscrito)
                    NovoDAPLRegisto.AcoesQuotasPropriasSpecified = True
                    NovoDAPLRegisto.AcoesQuotasProprias = CriaValorParaXML(DemoAlteracoesPatrimonioLiquido.AcoesQuotasProprias)
                    NovoDAPLRegisto.PremiosEmissaoSpecified = True
                    NovoDAPLRegisto.PremiosEmissao = CriaValorParaXML(DemoAlteracoesPatrimonioLiquido.PremiosEmissao)
                    NovoDAPLRegisto.ReservasSpecified = True
                    NovoDAPLRegisto.Reservas = CriaValorParaXML(DemoAlteracoesPatrimonioLiquido.Reservas)
                End If

                ' The older-column values below are assigned in every year, but they reach the XML
                ' only when the 2018 branch has set their flags.
                NovoDAPLRegisto.ExcedentesRevalorizacao = CriaValorParaXML(DemoAlteracoesPatrimonioLiquido.ExcedentesRevalorizacao)
                NovoDAPLRegisto.ID_Registo = IdRegisto.ToString()
                NovoDAPLRegisto.InteressesQueNaoControlam = CriaValorParaXML(DemoAlteracoesPatrimonioLiquido.InteressesQueNaoControlam)
                NovoDAPLRegisto.Notas = DemoAlteracoesPatrimonioLiquido.Notas
                NovoDAPLRegisto.OutrasReservas = CriaValorParaXML(DemoAlteracoesPatrimonioLiquido.OutrasReservas)
                NovoDAPLRegisto.OutrasVariacoesPatrimonioLiquido = CriaValorParaXML(DemoAlteracoesPatrimonioLiquido.OutrasVariacoesPatrimonioLiquido)
                NovoDAPLRegisto.OutrosInstrumentosCapitalProprio = CriaValorParaXML(DemoAlteracoesPatrimonioLiquido.OutrosInstrumentosCapitalProprio)
                NovoDAPLRegisto.ReservasDecorrentesTransferenciaAtivos = CriaValorParaXML(DemoAlteracoesPatrimonioLiquido.ReservasDecorrentesTransfAtivos)
                NovoDAPLRegisto.ReservasLegais = CriaValorParaXML(DemoAlteracoesPatrimonioLiquido.ReservasLegais)
                NovoDAPLRegisto.ResultadoLiquidoPeriodo = CriaValorParaXML(DemoAlteracoesPatrimonioLiquido.ResultadoLiquidoPeriodo)
                NovoDAPLRegisto.ResultadosTransitados = CriaValorParaXML(DemoAlteracoesPatrimonioLiquido.ResultadosTransitado)
                ' This lookup cannot raise KeyNotFoundException, because the ContainsKey test at
                ' the top of the loop exits first for unmapped rubrics.
                NovoDAPLRegisto.Rubrica = dcEquivalenciaCodigoDAPL(DemoAlteracoesPatrimonioLiquido.RubricaDAPL)
                NovoDAPLRegisto.Total = CriaValorParaXML(DemoAlteracoesPatrimonioLiquido.Total)
                NovoDAPLRegisto.TotalPatrimonioLiquido = CriaValorParaXML(DemoAlteracoesPatrimonioLiquido.TotalPatrimonioLiquido)
                ListaRegistos.Add(NovoDAPLRegisto)
                IdRegisto = IdRegisto + 1
            Next

            ' A non-empty MsgErro means the loop stopped early, so no XML is written for a partial
            ' list.
            If MsgErro <> "" Then
                Return MsgErro
            Else
                DAPL.Registos = ListaRegistos.ToArray

                ' The serializer always uses the Ano2018 DAPL type, including when AnoEconomico is
                ' later than 2018. Only the Specified flags change the output.
                Dim DemonstracaoAlteracoesPatrimoniosLiquidos As New XmlSerializer(GetType(TribunalContasModels.Ano2018.DAPL))
                ' The Using block flushes and closes the file before validation runs, so the
                ' validator reads the complete document. Any existing file at the path is
                ' overwritten.
                Using SW As New StreamWriter(CaminhoFicheiro)
                    DemonstracaoAlteracoesPatrimoniosLiquidos.Serialize(SW, DAPL)
                End Using

                ' The caller gets the validation result text. This follows the no-records and
                ' unmapped-rubric messages, which are returned as plain strings too.
                Return GetErrosValidacao(CaminhoFicheiro, CaminhoXSD, LstFicheiroXSDGlobalTypes)
            End If


        End Function


    End Class
End Namespace
