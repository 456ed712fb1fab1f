' Groups a set of routines for the accounting data layer into one class with no fields, so calls
' share no state and need no particular order. Every Sub returns without reading its arguments or
' changing any data, whether its body is empty or holds only Exit Sub. Every Function returns a
' newly created, empty List or Dictionary. The #Disable and #Enable Warning pairs limit the
' suppression of BC42105 and BC42353 to the declarations they surround.
Imports System.Diagnostics.Contracts
Imports ContabilidadeDAL.DALDTOs
Imports InovarDAL

Namespace DAL
''' <summary>
''' Used only to group functions not used
''' </summary>
Public Class UnusedFunctionsService


#Disable Warning BC42105
#Disable Warning BC42353
    ''' <summary>
    ''' Returns without reading Ano, L or LogV, so the list passed in as L keeps exactly the items
    ''' it had.
    ''' </summary>
    Public Sub RetificaEncargoAutorizPagamentoDiferenteClassifEcon(Ano As Integer, L As List(Of DTOValidadorDadosGerais), LogV As String)
#Enable Warning BC42353
#Enable Warning BC42105
    End Sub

#Disable Warning BC42105
#Disable Warning BC42353
    Public Sub CheckEntradaReqFundosMaterial_FF121019(Ano As Integer, UtilizadorLOG As String)
#Enable Warning BC42353
#Enable Warning BC42105
    End Sub

#Disable Warning BC42105
#Disable Warning BC42353
    Public Sub CorrigeDataAnaliticaCompromissos2016(DescLOG As String)
#Enable Warning BC42353
#Enable Warning BC42105
    End Sub

#Disable Warning BC42105
#Disable Warning BC42353
#Disable Warning BC42105
#Disable Warning BC42353
    ''' <summary>
    ''' Being Private, this can only be reached from inside this class; its body is empty, so a call
    ''' has no effect.
    ''' </summary>
    Private Sub AlteraConta25211_Para6988_AutPagam_Comp(IdEscola As Integer, AnoEconomico As Integer, UtilizadorLOG As String)
#Enable Warning BC42353
#Enable Warning BC42105
#Enable Warning BC42353
#Enable Warning BC42105
    End Sub

#Disable Warning BC42105
#Disable Warning BC42353
    Public Sub AnulaLancamentosAutorizacaoPagASE(IdEscola As Integer, AnoEconomico As Integer, UtilizadorLOG As String)
#Enable Warning BC42353
#Enable Warning BC42105
    End Sub

#Disable Warning BC42105
#Disable Warning BC42353
#Disable Warning BC42105
#Disable Warning BC42353
    Private Sub AlteraConta2517211_Para25139_LiquidacaoCol6(IdEscola As Integer, UtilizadorLOG As String)
#Enable Warning BC42353
#Enable Warning BC42105
#Enable Warning BC42353
#Enable Warning BC42105
    End Sub

#Disable Warning BC42105
#Disable Warning BC42353
    Public Sub AnulaLancamentosLiquidacaoColuna6(IdEscola As Integer, UtilizadorLOG As String)
#Enable Warning BC42353
#Enable Warning BC42105
    End Sub

#Disable Warning BC42105
#Disable Warning BC42353
    Public Sub CorrigeContasSNC(Ano As Integer, IdEscola As Integer, UtilizadorLOG As String)
#Enable Warning BC42353
#Enable Warning BC42105
    End Sub

#Disable Warning BC42105
#Disable Warning BC42353
#Disable Warning BC42105
#Disable Warning BC42353
    Public Sub CorrigeDataPOC_DifDataExtraOrcamental(AnoEconomico As Integer, IdEscola As Integer, UtilizadorLOG As String)
#Enable Warning BC42353
#Enable Warning BC42105
#Enable Warning BC42353
#Enable Warning BC42105
    End Sub


#Disable Warning BC42105
#Disable Warning BC42353
    Public Sub CorrigeAnaliticaBalancoMercadoriasASE2018(UtilizadorLOG As String)
#Enable Warning BC42353
#Enable Warning BC42105
    End Sub

#Disable Warning BC42105
#Disable Warning BC42353
    Public Sub CorrigeAnaliticaCompromissosASE2018(UtilizadorLOG As String, TemASE As Boolean)
#Enable Warning BC42353
#Enable Warning BC42105
    End Sub


#Disable Warning BC42105
#Disable Warning BC42353
    Public Sub CorrigeContaRelNecTipoFolioErrado(IdEscola As Integer, AnoEconomico As Integer)
#Enable Warning BC42353
#Enable Warning BC42105
    End Sub

#Disable Warning BC42105
#Disable Warning BC42353
    Public Sub CheckContaRelNecTipoFolioErrado(IdEscola As Integer, AnoEconomico As Integer)
#Enable Warning BC42353
#Enable Warning BC42105
    End Sub

#Disable Warning BC42105
#Disable Warning BC42353
    Public Sub CheckConta_ReqMaterial_2018_243019(IdEscola As Integer, AnoEconomico As Integer, UtilizadorLOG As String, EnviaEmail As Boolean)
#Enable Warning BC42353
#Enable Warning BC42105
    End Sub

#Disable Warning BC42105
#Disable Warning BC42353
    Public Sub CheckConta_SAD_2452231(IdEscola As Integer, AnoEconomico As Integer, UtilizadorLOG As String)
#Enable Warning BC42353
#Enable Warning BC42105
    End Sub

    ''' <summary>
    ''' Builds and returns a fresh empty list on every call. Its element type, a DataTable paired
    ''' with a list of DTOLancamentoContaPOC, is the same type CorrigeFolhasVencPagas2FF takes as T,
    ''' so the result can be passed straight there, where it is accepted and left untouched.
    ''' </summary>
    Public Function GetFolhasVencPagas2FF(Ano As Integer, FF242 As Integer, LogV As String) As List(Of Tuple(Of DataTable, List(Of DTOLancamentoContaPOC)))
        Dim L As New List(Of Tuple(Of DataTable, List(Of DTOLancamentoContaPOC)))


        Return L
    End Function


#Disable Warning BC42105
#Disable Warning BC42353
    Public Sub UpdateContas6LeiteEscolarOutros(IDEscola As Integer, Ano As Integer, UtilizadorLOG As String)
#Enable Warning BC42353
#Enable Warning BC42105
    End Sub

    ''' <summary>
    ''' Returns a new empty list whatever the arguments are. DcContasPOC is neither read nor
    ''' modified, so the caller's dictionary stays as it was.
    ''' </summary>
    Private Function GenerateBalanceteMesFinal(IDEscola As Integer, AnoEconomico As Integer, DcContasPOC As Dictionary(Of String, String)) As List(Of DTOBalancetePOC)
        Dim LRes As New List(Of DTOBalancetePOC)
        Return LRes
    End Function

    ''' <summary>
    ''' Hands back a new, empty dictionary on each call. A caller looking up an account key must use
    ''' TryGetValue or ContainsKey, because the indexer throws KeyNotFoundException on any key here.
    ''' </summary>
    Private Function GetLancamentosSaldosIniciais(IDEscola As Integer, AnoEconomico As Integer) As Dictionary(Of String, DTOBalancetePOC)
        Dim RES As New Dictionary(Of String, DTOBalancetePOC)
        Return RES
    End Function

#Disable Warning BC42105
#Disable Warning BC42353
    Public Sub CheckPagamentoRDFDuplicados(Ano As Integer, UtilizadorLOG As String)
#Enable Warning BC42353
#Enable Warning BC42105
    End Sub

#Disable Warning BC42105
#Disable Warning BC42353
    Public Sub AnularPacoteLancamentos(anoEconomico As Integer, idEscola As Integer, LpksLancamento As List(Of Integer), utilizador As String, DataAnulacao As Date)
#Enable Warning BC42353
#Enable Warning BC42105
    End Sub

    ''' <summary>
    ''' FF : 2019
    ''' </summary>
#Disable Warning BC42105
#Disable Warning BC42353
    Public Sub RetificaFolhasVenc_Negativos_AuxFolhas2FF(Ano As Integer, LogV As String)
#Enable Warning BC42353
#Enable Warning BC42105
    End Sub

#Disable Warning BC42105
#Disable Warning BC42353
    Public Sub CheckEntradaReqFundosMaterialComGuiasReceita_2017(EscolaUsaContaTesouro As Boolean, UtilizadorLOG As String)
#Enable Warning BC42353
#Enable Warning BC42105
    End Sub

#Disable Warning BC42105
#Disable Warning BC42353
    Public Sub CheckEntradaReqFundos0202990110(EscolaUsaContaTesouro As Boolean, UtilizadorLOG As String)
#Enable Warning BC42353
#Enable Warning BC42105
    End Sub

    ''' <summary>
    ''' Ignores both arguments and returns a new empty list, so iterating the result does zero
    ''' passes.
    ''' </summary>
    Private Function GetLancamentosExecucaoOrcmReceita(IdEscola As Integer, AnoEconomico As Integer) As List(Of DTOLancamentoContaPOC)

        Dim RES As New List(Of DTOLancamentoContaPOC)
        Return RES
    End Function

#Disable Warning BC42105
#Disable Warning BC42353
    Public Sub CheckFolhaCofreGuiasCompRec_Conta205(IDEscola As Integer, Ano As Integer, UsaAse As Boolean, UtilizadorLOG As String)
#Enable Warning BC42353
#Enable Warning BC42105
    End Sub

#Disable Warning BC42105
#Disable Warning BC42353
    Public Sub CheckRelNec2017ComContas2018(UtilizadorLOG As String)
#Enable Warning BC42353
#Enable Warning BC42105
    End Sub

#Disable Warning BC42105
#Disable Warning BC42353
    Public Sub CheckConta_02521_ReqMaterial_2018(IdEscola As Integer, AnoEconomico As Integer, UtilizadorLOG As String)
#Enable Warning BC42353
#Enable Warning BC42105
    End Sub

#Disable Warning BC42105
#Disable Warning BC42353
    Public Sub CheckConta_Analitica2018em2019(UtilizadorLOG As String, LocalHost As Boolean)
#Enable Warning BC42353
#Enable Warning BC42105
    End Sub

#Disable Warning BC42105
#Disable Warning BC42353
    Public Sub CheckEntradasReqFundosPessoal_243(EscolaUsaContaTesouro As Boolean, UtilizadorLOG As String)
#Enable Warning BC42353
#Enable Warning BC42105
    End Sub


#Disable Warning BC42105
#Disable Warning BC42353
    Public Sub CorrigeContas_026_027_CompromissosASE(IdEscola As Integer, AnoEconomico As Integer, TemAse As Boolean, ClassfEcoAtual As String, FFAtual As String, AtivAtual As String, ClassifEconNova As String)
#Enable Warning BC42353
#Enable Warning BC42105
    End Sub


#Disable Warning BC42105
#Disable Warning BC42353
    Public Function CorrigeContas_026_027_CompromissosASE_BolsaMerito(IdEscola As Integer, AnoEconomico As Integer, TemAse As Boolean, ClassifEconNova As String, DescricaoLOG As String) As List(Of String)
#Enable Warning BC42353
#Enable Warning BC42105

        ' Both paths give an empty result: the early return when TemAse is False, and the final
        ' return otherwise. Each is a separate new instance, so a caller can add messages to it
        ' without affecting the list from any other call.
        If TemAse = False Then Return New List(Of String)

        Dim Res As New List(Of String)

        Return Res
    End Function


#Disable Warning BC42105
#Disable Warning BC42353
    Public Function CorrigeContas_023_026_RelNecessidades_ASE_BolsaMerito(IdEscola As Integer, AnoEconomico As Integer, TemASE As Boolean, ClassifEconNova As String, DescricaoLOG As String) As List(Of String)
#Enable Warning BC42353
#Enable Warning BC42105

        ' Works like the BolsaMerito compromissos routine above: TemASE False and True both end
        ' with a new empty list of strings.
        If TemASE = False Then Return New List(Of String)

        Dim RES As New List(Of String)

        Return RES
    End Function

#Disable Warning BC42105
#Disable Warning BC42353
    ''' <summary>
    ''' Ignores IdEscola and AnoEconomico and returns a new empty list; a caller that reports each
    ''' returned string reports nothing.
    ''' </summary>
    Public Function CorrigeContas_026_027_Compromissos(IdEscola As Integer, AnoEconomico As Integer) As List(Of String)
#Enable Warning BC42353
#Enable Warning BC42105

        Dim RES As New List(Of String)

        Return RES
    End Function

#Disable Warning BC42105
#Disable Warning BC42353
    ''' <summary>
    ''' Unlike its neighbours, the Enable lines come after End Sub here, so the suppression covers
    ''' the empty body as well as the signature.
    ''' </summary>
    Private Sub CorrigeContasSNCLancamentos(ContaASubstituir As String, ContaNova As String, AnoEconomico As Integer, IdEscola As Integer, UtilizadorLOG As String)

    End Sub
#Enable Warning BC42353
#Enable Warning BC42105

    ''' <summary>
    ''' This and the FF243 variant below each return a separate empty list of the type that
    ''' CorrigeLancFolhaCofreReqMaterial_Guias_Invalido accepts as Ldto. Combining both with
    ''' AddRange still yields zero items.
    ''' </summary>
    Public Function GetLancFolhaCofreReqMaterial_Guias_Invalido_FF288() As List(Of DTOLancamentoContaPOC)
        Dim res As New List(Of DTOLancamentoContaPOC)
        Return res
    End Function

    Public Function GetLancFolhaCofreReqMaterial_Guias_Invalido_FF243() As List(Of DTOLancamentoContaPOC)
        Dim res As New List(Of DTOLancamentoContaPOC)
        Return res
    End Function


#Disable Warning BC42105
#Disable Warning BC42353
    ''' <summary>
    ''' Accepts the list from either Guias_Invalido getter, but the empty body means Ldto is neither
    ''' iterated nor changed.
    ''' </summary>
    Public Sub CorrigeLancFolhaCofreReqMaterial_Guias_Invalido(Ano As Integer, Ldto As List(Of DTOLancamentoContaPOC), EscolaUsaContaTesouro As Boolean, LogV As String)
#Enable Warning BC42353
#Enable Warning BC42105
    End Sub

#Disable Warning BC42105
#Disable Warning BC42353
    ''' <summary>
    ''' Takes the same tuple list that GetFolhasVencPagas2FF produces; nothing in it is read, so the
    ''' DataTables inside are left as they were.
    ''' </summary>
    Public Sub CorrigeFolhasVencPagas2FF(Ano As Integer, FF242 As Integer, T As List(Of Tuple(Of DataTable, List(Of DTOLancamentoContaPOC))), LogV As String)
#Enable Warning BC42353
#Enable Warning BC42105
    End Sub

#Disable Warning BC42105
#Disable Warning BC42353
    Public Sub CheckOrcDespesaComClassifErradosEContaPOC(Ano As Integer, UtilizadorLOG As String)
#Enable Warning BC42353
#Enable Warning BC42105
    End Sub

#Disable Warning BC42105
#Disable Warning BC42353
    ''' <summary>
    ''' Empty body: a call returns at once with nothing produced.
    ''' </summary>
    Public Sub ExpIGEFE_Dez_2017()
#Enable Warning BC42353
#Enable Warning BC42105

    End Sub

    Private Sub EnviaMovimentos()

    End Sub

    ''' <summary>
    ''' Exit Sub leaves immediately. This routine and every Task routine below that begins with it
    ''' therefore return without touching data, and any statement placed after that Exit Sub would
    ''' never run.
    ''' </summary>
    Private Sub TaskExecutaRecalculoMesesGravadosBalancete()
        Exit Sub

    End Sub

    Private Sub TaskExecutaRecalculoMesesBalanceteApartirDoMes12()
        Exit Sub

    End Sub


    Private Sub TaskCorrigeContaRelNecTipoFolioErrado()
        Exit Sub

    End Sub

    Private Sub TaskVerificaContaRelNecTipoFolioErrado()
        Exit Sub

    End Sub


    Private Sub TaskExecutaCorrecaoContasSNC2018_V2()
        Exit Sub

    End Sub


    Private Sub TaskCorrigeAnaliticaBalancoMercadoriasCompromissosASE2018()
        Exit Sub

    End Sub

    Private Sub TaskExecutaCriaContasFornecedorPlano2018()
        Exit Sub

    End Sub

    Private Sub TaskExecutaCorrecaoContasSNC2018()
        Exit Sub

    End Sub

    Private Sub TaskExecutaAnulacaoOrcamentoInicial2018()
        Exit Sub

    End Sub

    Private Sub TaskExecutaAnulacaoAutorizacaoPagASE_2018()
        Exit Sub

    End Sub

    Private Sub TaskExecutaAnulacaoLiquidacaoCol6_2018()
        Exit Sub

    End Sub

    Private Sub TaskExecutaCorrecoesContaSNC_FornecedorSemDescricao2018()
        Exit Sub

    End Sub

    Private Sub TaskExecutaCorrecoesCentimosCompromissos()
        Exit Sub

    End Sub

    Private Sub TaskExecutaCorrecoesCentimosSaldosIniciais()
        Exit Sub

    End Sub

    ''' <summary>
    ''' Public, unlike most of the Task routines, so code outside the class can call it; it still
    ''' returns at once through Exit Sub.
    ''' </summary>
    Public Sub TaskExecutaCorrecoesCentimosInventario()
        Exit Sub

    End Sub

    Private Sub TaskExecutaCorrecoesCentimosVencimentos()
        Exit Sub

    End Sub

    ''' <summary>
    ''' Public entry that returns immediately through Exit Sub, with no data read or written.
    ''' </summary>
    Public Sub CorreTarefasCorrecaoContasFornecedorSemDescricao2018()
        Exit Sub

    End Sub

    ''' <summary>
    ''' Public with an empty body and no Exit Sub; a call returns straight away with no effect.
    ''' </summary>
    Public Sub TaskExportaIGEFE_Dezembro2017()


    End Sub

End Class
End Namespace
