' Builds the monthly IGEFE export for one school: each enabled section is loaded by its own Exp
' builder, serialized to JSON with ServiceStack and written as a named entry into a SharpZipLib
' zip held in memory. GerarZip only returns the zip bytes. EnviarFicheiros first checks that the
' school exports, may recalculate and log monthly balances, then saves each section to disk, sends
' it through ContabilidadeManager, adds it to the zip, writes the zip to disk and can lock the
' month. The budget proposal and bank reconciliation methods follow the same build, serialize and
' send pattern for single documents. GetGuiasFromIGEFE compares locally built deposit guides with
' the documents returned by GetInfoGuiaFromIGEFE and reports mismatches and errors.
Imports ContabilidadeDAL.EXP_POCE
Imports ContabilidadeDAL.DAL
Imports System.IO
Imports ICSharpCode.SharpZipLib
Imports ICSharpCode.SharpZipLib.Zip
Imports System.Text
Imports IgefeLIB
Imports IgefeLIB.Models
Imports IgefeLIB.Services


Public Class AgregadorExportacaoIgefe
    ''' <summary>
    ''' Returns the export zip as bytes without touching disk, sending anything, recalculating
    ''' balances or locking the month; each Boolean flag switches one section on. A section whose
    ''' builder returns Nothing adds no entry, so the zip can hold any number of entries, zero
    ''' included.
    ''' </summary>
    Public Shared Function GerarZip(IDEscola As Integer, dataExp As Date, versaoSoftware As String, codigoEscola As Integer, anoEconomico As Integer, mes As Integer, periodo As Integer, anoLetivoText As String,
                                    BalanceteAnalitico As Boolean,
                           BalanceteFinanceiro As Boolean,
                           BalanceteOrcamental As Boolean,
                           FundosDisponiveis As Boolean,
                           Guias As Boolean,
                           Movimentos As Boolean,
                           ObrigacoesPorPagar As Boolean,
                           PagamentosAtraso As Boolean,
                           ReceitaLiquidaPCobrar As Boolean,
                           RequisicaoFundosPessoal As Boolean,
                           RequisicaoFundosMaterial As Boolean, NIFEscola As String, LogUtilizadorIP As String, TemProgramaASE As Boolean,
                           GuiasPrePagamento As Boolean,
                           CnnContab As String,
                           CnnPessoal As String) As Byte()
        ' The same dd-mm-yyyy text date is passed to every builder that takes a string date;
        ' Movimentos and the fund requisition builders receive dataExp as a Date instead.
        Dim dataStr As String = UtilService.ToDDMMYYYY_ComTracos(dataExp)
        ' Holds every month from 1 to 12, so the Mods.Contains(mes) checks below only let sections
        ' through when mes is a valid month number; a mes of 0 or 13 skips them.
        Dim Mods As New List(Of Integer) From {1, 2, 3, 4, 5, 6, 7, 8, 9, 10, 11, 12}
        Dim RFP As Boolean = RequisicaoFundosPessoal

        ' Starts with two empty lists so ldtoSS is never Nothing, even when personnel requisition
        ' is off and it is still handed to ExReqFundos for material-only exports.
        Dim ldtoSS As New ExpRequisicaoFundos.dtoVencExpReqFundosPessoal(New List(Of ExpRequisicaoFundos.dtoVencEntPatronal), New List(Of ExpRequisicaoFundos.dtoVencFuncAbDesc))
        If RFP Then
            ' Loaded once, before the zip is opened, so RequisicaoFundos.json and
            ' RequisicaoFundosDetalhes.json are built from the same salary data.
            ldtoSS = New ExpRequisicaoFundos().GetListaAbonosDescontos_DosVencimentos(anoEconomico,
                                        mes,
                                        New List(Of Integer) From {0, 2, 3, 4, 5},
                                        CnnPessoal)
        End If

        Using ms As New MemoryStream()
            Using zip As New ICSharpCode.SharpZipLib.Zip.ZipOutputStream(ms)
                ' With IsStreamOwner off, disposing the zip stream at End Using leaves ms open for
                ' ms.ToArray below.
                zip.IsStreamOwner = False
                ' Level 9 is SharpZipLib's highest deflate compression.
                zip.SetLevel(9)


                If BalanceteAnalitico Then
                    ' The balance sections use periodo, not mes, as the period argument; the two
                    ' can differ when the caller passes different values.
                    Dim obj = New ExpBalanceteAnalitico().CarregaDados(dataStr, versaoSoftware, codigoEscola.ToString, anoEconomico, periodo)
                    AddAsJsonToZip(zip, obj, "BalanceteAnalitico.json")
                End If


                'BALANCETE FINANCEIRO
                If BalanceteFinanceiro Then
                    Dim obj = New ExpBalanceteFinanceiro().Build(dataStr, versaoSoftware, codigoEscola.ToString, anoEconomico, periodo)
                    AddAsJsonToZip(zip, obj, "BalanceteFinanceiro.json")
                End If

                'BALANCETE ORCAMENTAL
                If BalanceteOrcamental Then
                    Dim obj = New ExpBalanceteOrcamental().CarregaDados(dataStr, versaoSoftware, codigoEscola.ToString, anoEconomico, periodo)
                    AddAsJsonToZip(zip, obj, "BalanceteOrcamental.json")
                End If

                'FUNDOS DISPONIVEIS
                If Mods.Contains(mes) AndAlso FundosDisponiveis Then
                    ' Only the balance, Movimentos and requisition sections use Mods; the three
                    ' balance sections and Movimentos run for any mes.
                    Dim obj = New ExpFundosDisponiveis().CarregaDados(dataStr, versaoSoftware, codigoEscola.ToString, IDEscola, anoEconomico, periodo, TemProgramaASE)
                    AddAsJsonToZip(zip, obj, "FundosDisponiveis.json")
                End If
                'Guias de DEPOSITOS PRE PAGAMENTO
                If Mods.Contains(mes) AndAlso GuiasPrePagamento Then
                    ' An empty connection string is replaced by the default SubSonic Contabilidade
                    ' or Pessoal connection, so callers may pass "" for either.
                    Dim obj = New ExpGuiasDepositoReceitasPropriasTesouro().CarregaDados_PrePagamento(dataStr, versaoSoftware, codigoEscola.ToString, anoEconomico, periodo, LogUtilizadorIP, If(CnnContab = "", SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, CnnContab),
                                                                                            If(CnnPessoal = "", SubSonicHelper.ConnString.SubsonicProviderHelpers.Pessoal, CnnPessoal))
                    AddAsJsonToZip(zip, obj, "GuiasDepositoReceitasPropriasTesouro.json")
                End If

                'Guias de DEPOSITOS
                If Mods.Contains(mes) AndAlso Guias Then
                    ' Writes under the same entry name as the pre-payment guides above, so when
                    ' both flags are on the zip receives two entries called
                    ' GuiasDepositoReceitasPropriasTesouro.json.
                    Dim obj = New ExpGuiasDepositoReceitasPropriasTesouro().CarregaDados(dataStr, versaoSoftware, codigoEscola.ToString, anoEconomico, periodo, LogUtilizadorIP, If(CnnContab = "", SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, CnnContab),
                                                                                            If(CnnPessoal = "", SubSonicHelper.ConnString.SubsonicProviderHelpers.Pessoal, CnnPessoal))
                    AddAsJsonToZip(zip, obj, "GuiasDepositoReceitasPropriasTesouro.json")
                End If

                'ANOECONOMICO CONFIGURACAO de movimentos
                If Movimentos Then
                    ' Unlike the other builders this one takes the school id, the Date value, the
                    ' numeric school code, both mes and periodo, and the school-year text.
                    Dim obj = New DAL.ExpMovimentos().Get_ExpMovimentos(IDEscola, dataExp, versaoSoftware, codigoEscola, anoEconomico, mes, periodo, anoLetivoText)
                    AddAsJsonToZip(zip, obj, "Movimentos.json")
                End If

                'OBRIGACOES POR PAGAR
                If Mods.Contains(mes) AndAlso ObrigacoesPorPagar Then
                    Dim obj = New ExpObrigacoesPorPagar().Build(dataStr, versaoSoftware, codigoEscola.ToString, anoEconomico, periodo)
                    AddAsJsonToZip(zip, obj, "ObrigacoesPorPagar.json")
                End If

                'PAGAMENTOS EM ATRASO
                If Mods.Contains(mes) AndAlso PagamentosAtraso Then
                    Dim obj = New ExpPagamentosEmAtraso().Build(dataStr, versaoSoftware, codigoEscola.ToString, anoEconomico, periodo)
                    AddAsJsonToZip(zip, obj, "PagamentosEmAtraso.json")
                End If

                'RECEITA LIQUIDA POR COBRAR
                If Mods.Contains(mes) AndAlso ReceitaLiquidaPCobrar Then
                    Dim obj = New ExpReceitaLiquidaPorCobrar().Build(dataStr, versaoSoftware, codigoEscola.ToString, anoEconomico, periodo)
                    AddAsJsonToZip(zip, obj, "ReceitaLiquidaPorCobrar.json")
                End If


                'requisição de fundos
                If Mods.Contains(mes) AndAlso (RequisicaoFundosPessoal Or RequisicaoFundosMaterial) Then
                    ' Runs when either requisition flag is set; both flags are passed on so the
                    ' builder can choose the material part, the personnel part or both, using the
                    ' salary data in ldtoSS.
                    Dim obj = New ExpRequisicaoFundos().ExReqFundos(IDEscola,
                                                dataExp,
                                                anoEconomico,
                                                mes,
                                                versaoSoftware, codigoEscola.ToString, RequisicaoFundosMaterial, RequisicaoFundosPessoal, ldtoSS, CnnPessoal, CnnContab)
                    AddAsJsonToZip(zip, obj, "RequisicaoFundos.json")

                End If

                'detalhes requisição de fundos
                If Mods.Contains(mes) AndAlso RequisicaoFundosPessoal Then
                    ' Built only for personnel requisitions and fed from the same ldtoSS as the
                    ' summary above.
                    Dim obj = New ExpRequisicaoFundos().ExReqFundos_Detalhes(IDEscola,
                                                               NIFEscola,
                                                                dataExp,
                                                                 anoEconomico,
                                                                 anoLetivoText,
                                                                 mes,
                                                                 versaoSoftware, codigoEscola.ToString, CnnPessoal, ldtoSS)
                    AddAsJsonToZip(zip, obj, "RequisicaoFundosDetalhes.json")
                End If

                ' Finish writes the zip's central directory; without it the bytes in ms would not
                ' form a readable archive.
                zip.Finish()
            End Using

            ' MemoryStream.ToArray still returns the full contents after Close, so closing first
            ' does not lose data.
            ms.Close()
            Return ms.ToArray()
        End Using
    End Function

    ''' <summary>
    ''' Shared by every zip-building path. Data that is Nothing adds no entry, so a builder with
    ''' nothing to export simply leaves its file out of the zip.
    ''' </summary>
    Private Shared Sub AddAsJsonToZip(ByVal zip As ZipOutputStream, ByVal data As Object, ByVal filename As String)
        If data Is Nothing Then Return

        ' JsConfig is ServiceStack's global static configuration, so this setting affects every
        ' later serialization in the process, not only this call.
        ServiceStack.Text.JsConfig.IncludeNullValues = True
        Dim json As String = ServiceStack.Text.JsonSerializer.SerializeToString(data)
        ' UTF8Encoding keeps accented text intact inside the zip entries. SaveAsJson writes the
        ' same objects to disk with File.WriteAllText, which also uses UTF-8.
        Dim NovoEncoding As New Text.UTF8Encoding()
        Dim toBytes() As Byte = NovoEncoding.GetBytes(json)

        ' Each entry is stamped with the current time, not with dataExp.
        Dim ze As New ZipEntry(filename)
        ze.DateTime = DateTime.Now
        ' PutNextEntry, Write and CloseEntry must run in this order for each entry; writing before
        ' PutNextEntry would have no entry to hold the bytes.
        zip.PutNextEntry(ze)
        zip.Write(toBytes, 0, toBytes.Length)
        zip.CloseEntry()
    End Sub

    ''' <summary>
    ''' Full send path. It does nothing and returns "" when the school is not set to export for
    ''' anoEconomico. Otherwise it may recalculate balances, then for each enabled section saves its
    ''' JSON under Caminho, sends it, appends the reply to the returned text and adds it to a zip
    ''' written as NomeFicheiroZIP. When BloquearMes is set it finally locks mes.
    ''' </summary>
    Public Shared Function EnviarFicheiros(IDEscola As Integer, dataExp As Date, versaoSoftware As String, codigoEscola As Integer, anoEconomico As Integer, mes As Integer, periodo As Integer, anoLetivoText As String, Caminho As String,
                          BalanceteAnalitico As Boolean,
                          BalanceteFinanceiro As Boolean,
                          BalanceteOrcamental As Boolean,
                          FundosDisponiveis As Boolean,
                          Guias As Boolean,
                          Movimentos As Boolean,
                          ObrigacoesPorPagar As Boolean,
                          PagamentosAtraso As Boolean,
                          ReceitaLiquidaPCobrar As Boolean,
                          RequisicaoFundosPessoal As Boolean,
                          RequisicaoFundosMaterial As Boolean, NomeFicheiroZIP As String, LogUtilizadorIP As String, TemProgramaASE As Boolean, BloquearMes As Boolean, EnvioAtravesInovarPessoal As Boolean, NIFEscola As String, GuiasPrePagamento As Boolean,
                                                                 Optional CnnPessoal As String = "", Optional CnnContab As String = "") As String
        ' IM performs every upload below; each Enviar call receives the saved file path plus a
        ' section label and fills msg with its reply.
        Dim IM As New ContabilidadeManager()
        ' Accumulates one line per section sent, each ending in vbNewLine, and becomes the return
        ' value.
        Dim msgHJ As String = "" 'msg de hora para hora

        Dim daoAge As New IGEFEService

        If daoAge.checkEscolaExportaIGEFE(anoEconomico, CnnContab) = False Then Return msgHJ

        ' Fixed file names under Caminho, so a new run overwrites the files of the previous run in
        ' the same folder.
        Dim BalAnaFile As String = Path.Combine(Caminho, "BalanceteAnalitico.json")
        Dim BalFinFile As String = Path.Combine(Caminho, "BalanceteFinanceiro.json")
        Dim BalOrcFile As String = Path.Combine(Caminho, "BalanceteOrcamental.json")
        Dim FundosDispFile As String = Path.Combine(Caminho, "FundosDisponiveis.json")
        Dim GuisDepFile As String = Path.Combine(Caminho, "GuiasDepositoReceitasPropriasTesouro.json")
        Dim MovFile As String = Path.Combine(Caminho, "Movimentos.json")
        Dim ObrPagFile As String = Path.Combine(Caminho, "ObrigacoesPorPagar.json")
        Dim PagAtrFile As String = Path.Combine(Caminho, "PagamentosEmAtraso.json")
        Dim RecliqFile As String = Path.Combine(Caminho, "ReceitaLiquidaPorCobrar.json")
        Dim ReqFunFile As String = Path.Combine(Caminho, "RequisicaoFundos.json")
        Dim ReqFunDetFile As String = Path.Combine(Caminho, "RequisicaoFundosDetalhes.json")

        ' The zip is written beside the JSON files; NomeFicheiroZIP is used exactly as given.
        Dim fileZIP As String = Path.Combine(Caminho, NomeFicheiroZIP)

        Dim dataStr As String = UtilService.ToDDMMYYYY_ComTracos(dataExp)
        Dim Mods As New List(Of Integer) From {1, 2, 3, 4, 5, 6, 7, 8, 9, 10, 11, 12}
        Dim RFP As Boolean = RequisicaoFundosPessoal
        Dim idLOG As Integer
        Dim msg As String = ""
        'autoenvio
        If EnvioAtravesInovarPessoal = False Then
            Dim daoU As New DAL.UtilService
            Dim daoMB As New DAL.MapaBalanceteService

            ' Year 2017 with month 12 recalculates nothing; every other year and month combination
            ' goes to one of the two branches below.
            If (anoEconomico = 2017 AndAlso mes = 12) Then
            Else

                'ver se precisa de recalcular
                If (anoEconomico >= 2019) Then
                    If BalanceteAnalitico = True OrElse BalanceteFinanceiro = True OrElse BalanceteOrcamental = True OrElse FundosDisponiveis = True OrElse Movimentos = True OrElse ObrigacoesPorPagar = True OrElse PagamentosAtraso = True OrElse ReceitaLiquidaPCobrar = True Then
                        'sempre desde janeiro
                        For index = 0 To periodo

                            ' Each recalculation is bracketed by two log records: the first is
                            ' saved with id 0 and returns idLOG, which the second call reuses to
                            ' mark the month as recalculated.
                            idLOG = daoU.SaveRegistoLOG(0, anoEconomico, "GRAVAÇÃO-BALANCETE-CONTAS-EXPORTAÇÃO-IGEFE", "Mes:" & index, Nothing, LogUtilizadorIP)
                            daoMB.RecalcularGravarMesBalancete(IDEscola, anoEconomico, index, TemProgramaASE, LogUtilizadorIP)

                            daoU.SaveRegistoLOG(idLOG, anoEconomico, "GRAVAÇÃO-BALANCETE-CONTAS-EXPORTAÇÃO-IGEFE", "Mes:" & index & " recalculado", Nothing, LogUtilizadorIP)
                        Next

                        ' Later months are recalculated only when ChekPrecisarRecalcParaExpIGEFE
                        ' reports that they need it; with periodo 3 the check runs for months 4 to
                        ' 12, nine months, and periodo 12 gives an empty loop.
                        For index = periodo + 1 To 12
                            If daoMB.ChekPrecisarRecalcParaExpIGEFE(IDEscola, anoEconomico, index) = True Then
                                idLOG = daoU.SaveRegistoLOG(0, anoEconomico, "GRAVAÇÃO-BALANCETE-CONTAS-EXPORTAÇÃO-IGEFE", "Mes:" & index, Nothing, LogUtilizadorIP)
                                daoMB.RecalcularGravarMesBalancete(IDEscola, anoEconomico, index, TemProgramaASE, LogUtilizadorIP)

                                daoU.SaveRegistoLOG(idLOG, anoEconomico, "GRAVAÇÃO-BALANCETE-CONTAS-EXPORTAÇÃO-IGEFE", "Mes:" & index & " recalculado", Nothing, LogUtilizadorIP)
                            End If
                        Next
                    End If
                Else
                    ' Before 2019 only the single month mes is recalculated, whichever sections
                    ' are requested, and with the same pair of log records.
                    idLOG = daoU.SaveRegistoLOG(0, anoEconomico, "GRAVAÇÃO-BALANCETE-CONTAS-EXPORTAÇÃO-IGEFE", "Mes:" & mes, Nothing, LogUtilizadorIP)
                    daoMB.RecalcularGravarMesBalancete(IDEscola, anoEconomico, mes, TemProgramaASE, LogUtilizadorIP)

                    daoU.SaveRegistoLOG(idLOG, anoEconomico, "GRAVAÇÃO-BALANCETE-CONTAS-EXPORTAÇÃO-IGEFE", "Mes:" & mes & " recalculado", Nothing, LogUtilizadorIP)
                End If

            End If

        End If


        ' Same preparation as in GerarZip: two empty lists by default and salary data loaded once,
        ' so both requisition sections share it.
        Dim ldtoSS As New ExpRequisicaoFundos.dtoVencExpReqFundosPessoal(New List(Of ExpRequisicaoFundos.dtoVencEntPatronal), New List(Of ExpRequisicaoFundos.dtoVencFuncAbDesc))
        If RFP Then
            ldtoSS = New ExpRequisicaoFundos().GetListaAbonosDescontos_DosVencimentos(anoEconomico,
                                        mes,
                                        New List(Of Integer) From {0, 2, 3, 4, 5},
                                        CnnPessoal)
        End If

        Using ms As New MemoryStream()
            Using zip As New ICSharpCode.SharpZipLib.Zip.ZipOutputStream(ms)


                ' Keeps ms open after the zip stream is disposed so its bytes can still be written
                ' to fileZIP.
                zip.IsStreamOwner = False
                zip.SetLevel(9)


                If BalanceteAnalitico Then
                    'hora pra hora
                    Dim Obj = New ExpBalanceteAnalitico().CarregaDados(dataStr, versaoSoftware, codigoEscola.ToString, anoEconomico, periodo)
                    ' Each section follows the same order: save to disk, send that file, append
                    ' the reply, then add the same object to the zip. A send therefore always uses
                    ' the file just saved for that section.
                    SaveAsJson(Obj, BalAnaFile)
                    IM.EnviarBalAnalitico(BalAnaFile, "BalanceteAnalitico", msg) : msgHJ &= msg & vbNewLine
                    ' msg starts as "" from its declaration, so the first section needs no reset;
                    ' later sections clear it before their send.
                    AddAsJsonToZip(zip, Obj, "BalanceteAnalitico.json")
                End If


                'BALANCETE FINANCEIRO
                If BalanceteFinanceiro Then
                    'hora pra hora
                    Dim jsBF = New ExpBalanceteFinanceiro().Build(dataStr, versaoSoftware, codigoEscola.ToString, anoEconomico, periodo)
                    ' Builders return objects; SaveAsJson serializes them with the same
                    ' null-including settings used for the zip entries.
                    SaveAsJson(jsBF, BalFinFile)
                    msg = ""
                    ' The label passed here, like the ones below, differs from the JSON file name;
                    ' each section keeps its own label.
                    IM.EnviarBalFinanceiro(BalFinFile, "BalanceteFinaceiro", msg) : msgHJ &= msg & vbNewLine
                    AddAsJsonToZip(zip, jsBF, "BalanceteFinanceiro.json")
                End If

                'BALANCETE ORCAMENTAL
                If BalanceteOrcamental Then
                    'hora pra hora
                    Dim JsBO = New ExpBalanceteOrcamental().CarregaDados(dataStr, versaoSoftware, codigoEscola.ToString, anoEconomico, periodo)
                    SaveAsJson(JsBO, BalOrcFile)
                    msg = ""
                    IM.EnviarBalOrcamental(BalOrcFile, "BalanceteOrcamental", msg) : msgHJ &= msg & vbNewLine
                    AddAsJsonToZip(zip, JsBO, "BalanceteOrcamental.json")
                End If

                'FUNDOS DISPONIVEIS
                If Mods.Contains(mes) AndAlso FundosDisponiveis Then
                    Dim Obj = New ExpFundosDisponiveis().CarregaDados(dataStr, versaoSoftware, codigoEscola.ToString, IDEscola, anoEconomico, periodo, TemProgramaASE)
                    ' When a builder returns Nothing, SaveAsJson writes no file and any file
                    ' already at that path from an earlier run stays as it was, and that path is
                    ' what the send call receives.
                    SaveAsJson(Obj, FundosDispFile)
                    msg = ""
                    IM.EnviarFundosDisponiveis(FundosDispFile, "FundosDisponiveis", msg) : msgHJ &= msg & vbNewLine
                    AddAsJsonToZip(zip, Obj, "FundosDisponiveis.json")
                End If

                'Guias de DEPOSITOS PrePagamento
                If Mods.Contains(mes) AndAlso GuiasPrePagamento Then
                    'hora pra hora
                    Dim Obj = New ExpGuiasDepositoReceitasPropriasTesouro().CarregaDados_PrePagamento(dataStr, versaoSoftware, codigoEscola.ToString, anoEconomico, periodo, LogUtilizadorIP, If(CnnContab = "", SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, CnnContab),
                                                                                            If(CnnPessoal = "", SubSonicHelper.ConnString.SubsonicProviderHelpers.Pessoal, CnnPessoal))
                    ' Saved to the same path as the regular guides below; when both flags are on,
                    ' this file is sent before the Guias block overwrites it.
                    SaveAsJson(Obj, GuisDepFile)
                    msg = ""
                    IM.EnviarGuiasDeposito(GuisDepFile, "GuiasDeposito", msg) : msgHJ &= msg & vbNewLine
                    AddAsJsonToZip(zip, Obj, "GuiasDepositoReceitasPropriasTesouro.json")
                End If

                'Guias de DEPOSITOS
                If Mods.Contains(mes) AndAlso Guias Then
                    'hora pra hora
                    Dim Obj = New ExpGuiasDepositoReceitasPropriasTesouro().CarregaDados(dataStr, versaoSoftware, codigoEscola.ToString, anoEconomico, periodo, LogUtilizadorIP, If(CnnContab = "", SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, CnnContab),
                                                                                            If(CnnPessoal = "", SubSonicHelper.ConnString.SubsonicProviderHelpers.Pessoal, CnnPessoal))
                    ' Overwrites the pre-payment guides file when that section also ran, then
                    ' sends the new content.
                    SaveAsJson(Obj, GuisDepFile)
                    msg = ""
                    IM.EnviarGuiasDeposito(GuisDepFile, "GuiasDeposito", msg) : msgHJ &= msg & vbNewLine
                    AddAsJsonToZip(zip, Obj, "GuiasDepositoReceitasPropriasTesouro.json")
                End If

                'ANOECONOMICO CONFIGURACAO de movimentos
                If Movimentos Then
                    ' Same argument shape as in GerarZip; the saved file is sent under the
                    ' Movimentos label.
                    Dim Obj = New DAL.ExpMovimentos().Get_ExpMovimentos(IDEscola, dataExp, versaoSoftware, codigoEscola, anoEconomico, mes, periodo, anoLetivoText)
                    SaveAsJson(Obj, MovFile)
                    msg = ""
                    IM.EnviarMovimentos(MovFile, "Movimentos", msg) : msgHJ &= msg & vbNewLine
                    AddAsJsonToZip(zip, Obj, "Movimentos.json")
                End If

                'OBRIGACOES POR PAGAR
                If Mods.Contains(mes) AndAlso ObrigacoesPorPagar Then
                    'hora pra hora
                    Dim JsOP = New ExpObrigacoesPorPagar().Build(dataStr, versaoSoftware, codigoEscola.ToString, anoEconomico, periodo)
                    SaveAsJson(JsOP, ObrPagFile)
                    msg = ""
                    IM.EnviarObrigacoesPorPagar(ObrPagFile, "ObrigacoesPagar", msg) : msgHJ &= msg & vbNewLine
                    AddAsJsonToZip(zip, JsOP, "ObrigacoesPorPagar.json")
                End If

                'PAGAMENTOS EM ATRASO
                If Mods.Contains(mes) AndAlso PagamentosAtraso Then
                    Dim JsPA = New ExpPagamentosEmAtraso().Build(dataStr, versaoSoftware, codigoEscola.ToString, anoEconomico, periodo)
                    SaveAsJson(JsPA, PagAtrFile)
                    msg = ""
                    IM.EnviarPagamentosAtraso(PagAtrFile, "PagamAtraso", msg) : msgHJ &= msg & vbNewLine
                    AddAsJsonToZip(zip, JsPA, "PagamentosEmAtraso.json")
                End If

                'RECEITA LIQUIDA POR COBRAR
                If Mods.Contains(mes) AndAlso ReceitaLiquidaPCobrar Then
                    'hora pra hora
                    Dim JsRC = New ExpReceitaLiquidaPorCobrar().Build(dataStr, versaoSoftware, codigoEscola.ToString, anoEconomico, periodo)
                    SaveAsJson(JsRC, RecliqFile)
                    msg = ""
                    IM.EnviarRecLiqCobrar(RecliqFile, "ReceitaCobrar", msg) : msgHJ &= msg & vbNewLine
                    AddAsJsonToZip(zip, JsRC, "ReceitaLiquidaPorCobrar.json")
                End If


                'requisição de fundos
                If Mods.Contains(mes) AndAlso (RequisicaoFundosPessoal Or RequisicaoFundosMaterial) Then
                    ' Requisition summary for material, personnel or both, built from the ldtoSS
                    ' loaded before the zip was opened.
                    Dim Obj = New ExpRequisicaoFundos().ExReqFundos(IDEscola,
                                                dataExp,
                                                anoEconomico,
                                                mes,
                                                versaoSoftware, codigoEscola.ToString, RequisicaoFundosMaterial, RequisicaoFundosPessoal, ldtoSS, CnnPessoal, CnnContab)
                    SaveAsJson(Obj, ReqFunFile)
                    msg = ""
                    IM.EnviarRequisicaoFundos(ReqFunFile, "RequisicaoFundos", msg) : msgHJ &= msg & vbNewLine
                    AddAsJsonToZip(zip, Obj, "RequisicaoFundos.json")
                End If

                'detalhes requisição de fundos
                If Mods.Contains(mes) AndAlso RequisicaoFundosPessoal Then
                    ' Detail file for personnel requisitions only, built from the same ldtoSS as
                    ' the summary.
                    Dim Obj = New ExpRequisicaoFundos().ExReqFundos_Detalhes(IDEscola,
                                                                NIFEscola,
                                                                dataExp,
                                                                 anoEconomico,
                                                                 anoLetivoText,
                                                                 mes,
                                                                 versaoSoftware, codigoEscola.ToString, CnnPessoal, ldtoSS)
                    SaveAsJson(Obj, ReqFunDetFile)
                    msg = ""
                    IM.EnviarRequisicaoFundosDetalhes(ReqFunDetFile, "RequisicaoFundosDetalhes", msg) : msgHJ &= msg & vbNewLine
                    AddAsJsonToZip(zip, Obj, "RequisicaoFundosDetalhes.json")
                End If

                ' Completes the archive before its bytes are copied out; the zip file is written
                ' only after every section has been sent.
                zip.Finish()
            End Using

            ms.Close()
            ' WriteAllBytes replaces any existing file of the same name.
            IO.File.WriteAllBytes(fileZIP, ms.ToArray())
        End Using

        ' Reached only if no exception escaped the steps above, so the month is locked only after
        ' every requested section has been saved and sent.
        If BloquearMes Then
            'Se tudo correu bem grava confirmado flag no ano economico para este mes
            Dim daoS As New DAL.AnoEconomicoConfService
            daoS.SaveBloqMeses(IDEscola, anoEconomico, mes)
        End If

        Return msgHJ
    End Function

    ''' <summary>
    ''' Public writer used for the on-disk copies; Data that is Nothing leaves Path untouched.
    ''' WriteAllText replaces an existing file.
    ''' </summary>
    Public Shared Sub SaveAsJson(ByVal Data As Object, ByVal Path As String)
        If Data Is Nothing Then Return

        ServiceStack.Text.JsConfig.IncludeNullValues = True

        Dim json As String = ServiceStack.Text.JsonSerializer.SerializeToString(Data)
        IO.File.WriteAllText(Path, json)
    End Sub

    ''' <summary>
    ''' Sends only the personnel fund requisition, plus the regular guides when EnviarGuias is set,
    ''' through EnviarFicheiros. The date is today's, periodo equals Mes, the month is never locked,
    ''' and recalculation is skipped because EnvioAtravesInovarPessoal is passed as True.
    ''' </summary>
    Public Function EnviarRequisicaoFundosPessoal(VersaoSW_IGEF As String, cnn As String, IDEscola As Integer, Ano As Integer, Mes As Integer, AnoLetivo As String, CodigoEscola As String, Caminho As String, CnnPessoal As String, LogUtilizadorIP As String, TemProgramaASE As Boolean, EnviarGuias As Boolean, NIFEscola As String) As String

        ' Month and year are concatenated without padding; Mes 3 with CodigoEscola "123" gives
        ' "F3", then the year, then "123IGEFE.zip", so one-digit and two-digit months give names
        ' of different lengths.
        Dim ficheiroZIP As String = "F" & Mes & Ano & CodigoEscola & "IGEFE.zip"
        ' Arguments are positional: the nine section flags after Caminho are all False except
        ' Guias, which takes EnviarGuias, and RequisicaoFundosPessoal, which is True. cnn is
        ' passed as the accounting connection and CnnPessoal as the personnel one. The string
        ' CodigoEscola goes into an Integer parameter through VB conversion.
        Dim msg As String = EnviarFicheiros(IDEscola, Date.Now.Date, VersaoSW_IGEF, CodigoEscola, Ano, Mes, Mes, AnoLetivo, Caminho,
                                            False, False, False, False, EnviarGuias, False, False, False, False, True, False, ficheiroZIP, LogUtilizadorIP, TemProgramaASE, False, True, NIFEscola, False, CnnPessoal, cnn)

        Try
            ' Removes only the summary JSON left by EnviarFicheiros; any error, such as a missing
            ' file, is swallowed so the send result is still returned.
            IO.File.Delete(Caminho & "\RequisicaoFundos.json")
        Catch ex1 As Exception
            'não faz nada...file not found..etc
        End Try

        Return msg
    End Function

    ''' <summary>
    ''' Returns the budget proposal as UTF-8 JSON bytes, or Nothing when the builder returns no
    ''' data; LogUtilizadorIP is not used in building it.
    ''' </summary>
    Public Shared Function GerarPropostaOrcamento(IDEscola As Integer, dataExp As Date, versaoSoftware As String, codigoEscola As Integer, anoEconomico As Integer, LogUtilizadorIP As String) As Byte()
        Dim dataStr As String = UtilService.ToDDMMYYYY_ComTracos(dataExp)

        Dim obj = (New ExpPropostaOrcamento().CarregaDados(dataStr, versaoSoftware, codigoEscola.ToString, IDEscola, anoEconomico))
        If obj Is Nothing Then Return Nothing

        ServiceStack.Text.JsConfig.IncludeNullValues = True
        Dim json As String = ServiceStack.Text.JsonSerializer.SerializeToString(obj)

        ' UTF-8 keeps accented text intact, as in the zip entries.
        Dim utfEncoding As New System.Text.UTF8Encoding()
        Return utfEncoding.GetBytes(json)
    End Function

    ''' <summary>
    ''' Saves the proposal bytes as PropostaOrcamento.json under Caminho, replacing any earlier
    ''' file, sends that file and returns the reply followed by a newline.
    ''' </summary>
    Public Shared Function EnviarFicheirosPropostaOrcamento(IDEscola As Integer, dataExp As Date, versaoSoftware As String, codigoEscola As Integer, anoEconomico As Integer, Caminho As String, LogUtilizadorIP As String) As String
        Dim IM As New ContabilidadeManager()
        Dim msgTotal As String = ""
        Dim dataStr As String = UtilService.ToDDMMYYYY_ComTracos(dataExp)
        Dim msg As String = ""


        Dim toBytes = GerarPropostaOrcamento(IDEscola, dataExp, versaoSoftware, codigoEscola, anoEconomico, LogUtilizadorIP)

        Dim fileJson = Path.Combine(Caminho, "PropostaOrcamento.json")
        IO.File.WriteAllBytes(fileJson, toBytes)
        IM.EnvioPropostaOrcamento(fileJson, "PropostaOrcamento", msg) : msgTotal &= msg & vbNewLine

        Return msgTotal

    End Function
    ''' <summary>
    ''' Fetches the assigned budget from IGEFE and copies it into DAL DTOs. Both failure cases are
    ''' logged through SaveLOGImportacaoOrcamentoAtribuido and then thrown, so callers only get a
    ''' list that has at least one entry.
    ''' </summary>
    Public Shared Function GetPropostaOrcamentoAtribuido(IdEscola As Integer, codigoEscola As String, AnoEconomico As Integer, Versao As String, Ip As String, UtilizadorLOG As String) As List(Of ContabilidadeDAL.DALDTOs.DTOOrcamentoAtribuido)
        Dim IM As New ContabilidadeManager()
        Dim daoC As New DAL.ContasOrcamentoService
        Dim daoIgefe As New DAL.IGEFEService
        Dim datautil = Date.Today
        Dim MsgErr As String = ""
        ' MsgErr is filled by the query; any non-empty text is treated as failure even if records
        ' were returned.
        Dim orcAtrib As List(Of OrcamentoAtribuido) = IM.ConsultaOrcamentoAtribuido(AnoEconomico, codigoEscola, True, MsgErr)
        If MsgErr <> "" Then
            daoIgefe.SaveLOGImportacaoOrcamentoAtribuido(AnoEconomico, MsgErr, Versao, Ip, "ErrosOrcAtribuido.txt", False, UtilizadorLOG)
            Throw New Exception(MsgErr)
        End If
        ' An empty result is logged under its own file name and raised as an exception, so callers
        ' never receive an empty list.
        If orcAtrib.Count = 0 Then
            daoIgefe.SaveLOGImportacaoOrcamentoAtribuido(AnoEconomico, "Não há registos com valores atribuidos", Versao, Ip, "SemOrcAtribuido.txt", False, UtilizadorLOG)
            Throw New Exception("Não há registo para importar valores")
        End If


        Dim res As New List(Of DALDTOs.DTOOrcamentoAtribuido)

        For Each obj In orcAtrib
            Dim newObj As New DALDTOs.DTOOrcamentoAtribuido
            newObj.ANO = obj.ANO
            newObj.UO = obj.UO
            newObj.O_LINHAS = New List(Of DALDTOs.LinhasOrcamentoAtribuido)
            For Each lin In obj.O_LINHAS
                Dim l As New DALDTOs.LinhasOrcamentoAtribuido
                l.ACT = lin.ACT
                ' Only ATRIB is changed while copying; it is rounded to two decimals by
                ' UtilService.Arredonda, and every other field is copied as received.
                l.ATRIB = UtilService.Arredonda(lin.ATRIB, 2)
                l.BLC = lin.BLC
                l.CE1 = lin.CE1
                l.CE2 = lin.CE2
                l.CT = lin.CT
                l.FOFI = lin.FOFI

                newObj.O_LINHAS.Add(l)
            Next
            res.Add(newObj)

        Next

        Return res

    End Function

    ''' <summary>
    ''' Same as GerarPropostaOrcamento but built by CarregaDadosPropAux; returns Nothing when there
    ''' is no data.
    ''' </summary>
    Public Shared Function GerarPropostaOrcamentoAux(IDEscola As Integer, dataExp As Date, versaoSoftware As String, codigoEscola As Integer, anoEconomico As Integer, LogUtilizadorIP As String) As Byte()
        Dim dataStr As String = UtilService.ToDDMMYYYY_ComTracos(dataExp)

        Dim obj = (New ExpPropostaOrcamento().CarregaDadosPropAux(dataStr, versaoSoftware, codigoEscola.ToString, IDEscola, anoEconomico))
        If obj Is Nothing Then Return Nothing

        ServiceStack.Text.JsConfig.IncludeNullValues = True
        Dim json As String = ServiceStack.Text.JsonSerializer.SerializeToString(obj)

        Dim utfEncoding As New System.Text.UTF8Encoding()
        Return utfEncoding.GetBytes(json)
    End Function

    ''' <summary>
    ''' Saves the auxiliary proposal as PropostaOrcamentoAux.json under Caminho and sends it through
    ''' the auxiliary proposal call, returning the reply followed by a newline.
    ''' </summary>
    Public Shared Function EnviarFicheirosPropostaOrcamentoAux(IDEscola As Integer, dataExp As Date, versaoSoftware As String, codigoEscola As Integer, anoEconomico As Integer, Caminho As String, LogUtilizadorIP As String) As String
        Dim IM As New ContabilidadeManager()
        Dim msgTotal As String = ""
        Dim dataStr As String = UtilService.ToDDMMYYYY_ComTracos(dataExp)
        Dim msg As String = ""


        Dim toBytes = GerarPropostaOrcamentoAux(IDEscola, dataExp, versaoSoftware, codigoEscola, anoEconomico, LogUtilizadorIP)

        Dim fileJson = Path.Combine(Caminho, "PropostaOrcamentoAux.json")
        IO.File.WriteAllBytes(fileJson, toBytes)
        IM.EnvioPropostaOrcamentoAuxiliar(fileJson, "PropostaOrcamentoAux", msg) : msgTotal &= msg & vbNewLine

        Return msgTotal

    End Function


    ''' <summary>
    ''' Builds the bank reconciliation from the lines given by the caller, sends the object unless
    ''' SoGerarFicheiro is set, and always returns the accumulated message together with the UTF-8
    ''' JSON bytes. Caminho is not used.
    ''' </summary>
    Public Shared Function EnviarFicheiroReconciliacaoBancaria(IDEscola As Integer, dataExp As Date, versaoSoftware As String, codigoEscola As String, anoEconomico As Integer, Mes As Integer, Caminho As String, Ldto As List(Of DALDTOs.DTOExpRecBancariaIGEFE), LogUtilizadorIP As String, SoGerarFicheiro As Boolean, EnviarParaTestes As Boolean) As Tuple(Of String, Byte())
        Dim IM As New ContabilidadeManager()
        Dim msgTotal As String = ""
        Dim dataStr As String = UtilService.ToDDMMYYYY_ComTracos(dataExp)

        Dim Json As ReconcBancaria = GerarRecBancaria(IDEscola, dataStr, versaoSoftware, codigoEscola, anoEconomico, Mes, Ldto)

        ServiceStack.Text.JsConfig.IncludeNullValues = True
        ' The JSON string is used only for the returned bytes; the send call receives the object
        ' itself.
        Dim jsonStr As String = ServiceStack.Text.JsonSerializer.SerializeToString(Json)

        Dim utfEncoding As New System.Text.UTF8Encoding()

        ' With SoGerarFicheiro set, no upload is made and the message part of the result stays "".
        If SoGerarFicheiro = False Then
            Dim ResEnvio = IM.EnviaReconciliacaoBancaria(Json, EnviarParaTestes)
            msgTotal = msgTotal & ResEnvio.Msg & vbNewLine
        End If
        Return Tuple.Create(msgTotal, utfEncoding.GetBytes(jsonStr))
    End Function

    ''' <summary>
    ''' Maps the caller's reconciliation lines into a ReconcBancaria document. Nothing input gives a
    ''' Nothing result, and an empty list gives a document with no lines.
    ''' </summary>
    Public Shared Function GerarRecBancaria(IDEscola As Integer, dataExp As String, versaoSoftware As String, codigoEscola As String, anoEconomico As Integer, Mes As Integer, Ldto As List(Of DALDTOs.DTOExpRecBancariaIGEFE)) As ReconcBancaria
        If Ldto Is Nothing Then Return Nothing

        Dim L2 As New ReconcBancaria

        L2.dt_ext = dataExp
        ' Fixed software name written into every reconciliation document.
        L2.sw = "CybeLioilidade"
        L2.sw_ver = versaoSoftware
        L2.uo = codigoEscola
        L2.ano = anoEconomico
        L2.periodo = Mes

        L2.linhas = New List(Of ReconcBancaria.Dados)
        ' Lines flagged for deletion are left out, so the document holds only the lines that
        ' remain.
        For Each obj In Ldto.Where(Function(x) x._DeleteLinha = False)
            Dim newObj As New ReconcBancaria.Dados

            newObj.banco = obj._DescricaoBanco
            ' Dots and dashes are removed from the IBAN; "12.34-56" becomes "123456".
            newObj.conta = Replace(Replace(obj._IBAN, ".", ""), "-", "")
            newObj.saldo_banco = obj._SaldoBancario
            newObj.ot_adic = obj._TransitoAdicionar
            newObj.ot_sub = obj._TransitoSubtrair
            newObj.saldo_contab = obj._SaldoContabilistico
            newObj.comis = obj._Comissoes
            ' iban is the cleaned account text with the fixed "PT50" prefix placed in front;
            ' "123456" gives "PT50123456".
            newObj.iban = "PT50" & newObj.conta

            L2.linhas.Add(newObj)
        Next

        Return L2

    End Function


    ''' <summary>
    ''' Checks every local deposit guide, pre-payment and regular, against the receipt document
    ''' IGEFE returns for it. A guide that matches in full adds nothing, so the result lists only
    ''' missing guides, DUC or line differences, lookup messages and exceptions.
    ''' </summary>
    Public Shared Function GetGuiasFromIGEFE(dataExpString As String, versaoSoftware As String, NIFEscola As String, codigoEscola As String, AnoEconomico As Integer, Mes As Integer, UtilizadorLOG As String, cnnContab As String, cnnPessoal As String) As List(Of JS_GuiasDepositoReceitasPropriasTesouro.ValidacaoGuiaIGEFE)
        Dim res As New List(Of JS_GuiasDepositoReceitasPropriasTesouro.ValidacaoGuiaIGEFE)
        Dim daoG As New DAL.GuiasService
        Dim daoE As New DAL.EncargosServiceNew

        Dim jsp = New ExpGuiasDepositoReceitasPropriasTesouro().CarregaDados_PrePagamento(dataExpString, versaoSoftware, codigoEscola.ToString, AnoEconomico, Mes, UtilizadorLOG, cnnContab, cnnPessoal)
        Dim jsg = New ExpGuiasDepositoReceitasPropriasTesouro().CarregaDados(dataExpString, versaoSoftware, codigoEscola.ToString, AnoEconomico, Mes, UtilizadorLOG, cnnContab, cnnPessoal)
        Dim listaG As New List(Of JS_GuiasDepositoReceitasPropriasTesouro.Guia)
        ' Pre-payment guides are added first, so when a number appears in both lists the
        ' pre-payment version is the one checked.
        If jsp.guias IsNot Nothing AndAlso jsp.guias.Count > 0 Then listaG.AddRange(jsp.guias)
        If jsg.guias IsNot Nothing AndAlso jsg.guias.Count > 0 Then listaG.AddRange(jsg.guias)

        Dim list_ngu As New List(Of String)
        For Each obj In listaG
            Dim n_guia As String = obj.n_guia
            ' A number already handled is skipped, so each guide number is checked at most once.
            If list_ngu.Contains(n_guia) Then
                'não devia ter duplicadas
                Continue For
            End If

            Try
                ' Empty FC arguments make GetInfoGuiaFromIGEFE use n_guia exactly as given.
                Dim ResIGEFE = GetInfoGuiaFromIGEFE(n_guia, NIFEscola, codigoEscola, AnoEconomico, "", "")
                ' A message from the lookup is recorded with False and empty guide data. Exit Try
                ' still reaches list_ngu.Add below, so the number is not checked again.
                If ResIGEFE.Msg <> "" Then
                    res.Add(New JS_GuiasDepositoReceitasPropriasTesouro.ValidacaoGuiaIGEFE(n_guia, False, ResIGEFE.Msg, "", 0, 0, 0, New JS_GuiasDepositoReceitasPropriasTesouro.Guia, New DocumentoReceita))
                    Exit Try
                End If

                Dim n_duc_pagSalRec As Integer = 0
                Dim n_duc_pnd As Integer = 0
                Dim id_guia As Integer = 0

                ' Replace removes every occurrence of the three-letter prefix, not only the first;
                ' "RNF123" gives "123".
                Dim sNuGuia As String = Replace(n_guia, Left(n_guia, 3), "")
                Select Case Left(n_guia, 3)
                    ' Local keys are only looked up for known prefixes and numeric remainders;
                    ' when a lookup finds nothing, or no prefix matches, the keys stay 0.
                    Case "RNF", "RAF"
                        'SALDOS
                        If IsNumeric(sNuGuia) Then
                            n_duc_pagSalRec = daoG.GetPKGuiaRepSaldosPeloNumero(1, AnoEconomico, sNuGuia)
                            ' A 0 from the balances guide lookup falls back to the extra-budget
                            ' charge with the same number.
                            If n_duc_pagSalRec = 0 Then
                                'tem de ver os PND a saldos
                                n_duc_pnd = daoE.GetPKEncargoExtraOrcPeloNumGuia(1, AnoEconomico, sNuGuia)
                            End If
                        End If
                    Case "REF"
                        'PND
                        If IsNumeric(sNuGuia) Then n_duc_pnd = daoE.GetPKEncargoExtraOrcPeloNumGuia(1, AnoEconomico, sNuGuia)
                    ' Unlike the other cases, this lookup runs without the IsNumeric check.
                    Case "GRF"
                        'comprov rec
                        id_guia = daoG.GetPKGuiaCompRecPeloNumero(1, AnoEconomico, sNuGuia)
                    Case Else
                        'dep retorno....sem info
                End Select

                For Each elGuiaSalRec In obj.p_guia
                    ' The lookup does not depend on the current line, so every pass finds the same
                    ' IGEFE guide.
                    Dim linIGEFE = ResIGEFE.Dados.guias.FirstOrDefault(Function(x) x.n_doc = n_guia)
                    If linIGEFE Is Nothing Then
                        ' No IGEFE guide with this number: recorded as INEXISTENTE and the
                        ' remaining lines are skipped.
                        res.Add(New JS_GuiasDepositoReceitasPropriasTesouro.ValidacaoGuiaIGEFE(n_guia, True, "", "INEXISTENTE", 0, 0, 0, obj, ResIGEFE.Dados))
                        Exit For
                    End If
                    ' A DUC difference is recorded only if this guide has no result yet, so each
                    ' guide gets at most one entry.
                    If elGuiaSalRec.duc <> linIGEFE.duc.num_duc AndAlso res.Exists(Function(x) x._NGuia = n_guia) = False Then res.Add(New JS_GuiasDepositoReceitasPropriasTesouro.ValidacaoGuiaIGEFE(n_guia, True, "", "DUC", n_duc_pagSalRec, id_guia, n_duc_pnd, obj, ResIGEFE.Dados))

                    Dim elPRG = elGuiaSalRec.eco.prg
                    Dim elMED = elGuiaSalRec.eco.med
                    ' The economic code is the three parts joined; rub "01", ali "02" and sali
                    ' "03" give "010203", compared with the IGEFE line's ce.
                    Dim elEC = elGuiaSalRec.eco.cl_eco.rub & elGuiaSalRec.eco.cl_eco.ali & elGuiaSalRec.eco.cl_eco.sali
                    Dim elFF = elGuiaSalRec.ff
                    Dim elMNT = elGuiaSalRec.mnt

                    ' A local line passes when some IGEFE line matches programme, measure,
                    ' economic code, funding source (compared as text through CStr) and amount;
                    ' otherwise OUTROS is recorded, unless this guide already has an entry.
                    If linIGEFE.linhas.Exists(Function(x) x.prg = elPRG AndAlso x.med = elMED AndAlso x.ce = elEC AndAlso CStr(x.ff) = elFF AndAlso x.mnt = elMNT) = False AndAlso res.Exists(Function(x) x._NGuia = n_guia) = False Then
                        res.Add(New JS_GuiasDepositoReceitasPropriasTesouro.ValidacaoGuiaIGEFE(n_guia, True, "", "OUTROS", n_duc_pagSalRec, id_guia, n_duc_pnd, obj, ResIGEFE.Dados))
                    End If
                Next

            Catch ex As Exception
                ' Any exception is recorded with its full text and False, and the loop moves on to
                ' the next guide.
                res.Add(New JS_GuiasDepositoReceitasPropriasTesouro.ValidacaoGuiaIGEFE(n_guia, False, ex.ToString, "", 0, 0, 0, New JS_GuiasDepositoReceitasPropriasTesouro.Guia, New DocumentoReceita))
            End Try
            list_ngu.Add(n_guia)
        Next
        Return res
    End Function

    ''' <summary>
    ''' Fetches the IGEFE receipt document for one guide. It never throws: failures come back with
    ''' Success False, an empty document and the reason in Msg.
    ''' </summary>
    Public Shared Function GetInfoGuiaFromIGEFE(NGuia As String, NIFEscola As String, codigoEscola As String, AnoEconomico As Integer, NGuiaFC As String, TipoGuiaFC As String) As Models.Resultado(Of Models.DocumentoReceita)
        Dim res As New Models.Resultado(Of Models.DocumentoReceita)
        res.Success = False
        res.Dados = New Models.DocumentoReceita
        Try
            Dim IM As New ContabilidadeManager()

            ' When no number is given, one is built from the FC number and type: type "RS" with
            ' "45" gives "RNF45", "COMPREC" with "45" gives "GRF45".
            If NGuia = "" Then
                Select Case TipoGuiaFC
                    Case "RS"
                        NGuia = "RNF" & NGuiaFC
                    Case "COMPREC"
                        NGuia = "GRF" & NGuiaFC
                    Case Else
                        'dep retorno
                End Select
            End If

            ' Any other type, or empty FC data, leaves the number empty and returns this message
            ' without calling IGEFE.
            If NGuia = "" Then
                res.Msg = "Número de guia vazio"
                Return res
            End If

            ' On this path the result comes straight from GetDocumentoReceita, not from the
            ' defaults set above.
            Return IM.GetDocumentoReceita(codigoEscola, AnoEconomico, NIFEscola, NGuia)
        Catch ex As Exception
            ' The full exception text, stack trace included, is returned in Msg.
            res.Msg = ex.ToString
            Return res
        End Try
    End Function


End Class
