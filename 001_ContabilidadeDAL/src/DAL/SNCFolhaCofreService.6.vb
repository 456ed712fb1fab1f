' Builds the account postings (DTOLancamentoContaPOC) for a material requisition linked to a folha
' de cofre, and returns them as two lists. The first list holds, for each non-zero rubric group,
' the grc 2018 and grc 2023 debit/credit pairs plus four postings across the 0152/014/0171/0153
' accounts. The second list is filled only when the requisition's 01/06/07 rubric total is
' non-zero. It gathers postings for the guias attached to the requisition (comp/desc return guias,
' reposição de saldos guias and receita guias), which other methods of this partial class append
' to a shared list. The year of dataLancamento selects most account codes, and ValidarFF_NasGuias
' turns on the remapping and filtering of guias by their Nome_FF.
Imports ContabilidadeDAL.DALContab
Imports System.Data.SqlClient
Imports GalmelioDal
Imports ContabilidadeDAL.DALDTOs
Imports MilaLia.Core
Imports ContabilidadeDAL.DALContab.ContabDB
Imports TribunalContasModels
Imports GalmelioServices.My.Resources

Namespace DAL
Partial Public Class SNCFolhaCofreService

#Region "Contas 205"

    ''' <summary>
    ''' Visao de prestacao de contas - GRC 2023
    ''' 1. Folha de Cofre de Combustivel e Materiais
    ''' 2. Requisicao de Fundos
    ''' </summary>
    ''' <param name="idFolhaCofre"></param>
    ''' <param name="idRequisicao"></param>
    ''' <param name="rubricas"></param>
    ''' <param name="dataLancamento"></param>
    ''' <returns></returns>
    Public Function ParaEntradaRequisicaoMaterial_2023(
    idFolhaCofre As Integer,
    idRequisicao As Integer,
    rubricas As List(Of DTORequisicaoFundosRubrica),
    dataLancamento As Date,
    UsaContaTesouro As Boolean, ValidarFF_NasGuias As Boolean) As List(Of List(Of DTOLancamentoContaPOC))

        ' Default material accounts. From 2024 the credit side switches, so a dataLancamento in
        ' 2024 or later gives contaCreditoMateria = "10.03.01.01.99".
        Dim contaDebitoMateria As String = "06.03.01.OD.00"
        Dim contaCreditoMateria As String = "09.04.03.00.00"
        If dataLancamento.Year >= 2024 Then
            contaCreditoMateria = "10.03.01.01.99"
        End If
        ' Every posting below is tagged with this origin, and its NomeLongo starts each narrative.
        Dim OrigemLanc As OrigemLancamento = OrigemLancamento.FCREQMATE

        Dim listaPOCReqMat As New List(Of DTOLancamentoContaPOC)
        ' listaPOCReqMat is replaced by a new list after section 1, so listasPoc ends up with two
        ' separate lists: rubric postings first, then guia postings.
        Dim listasPoc As New List(Of List(Of DTOLancamentoContaPOC))
        ' Coarse grouping by rubric name, Nome_FF and activity, summing Valor_Rubrica. Two lines
        ' with the same three keys and values 10 and 15 become one line of 25. This query is only
        ' read in section 2, to compute the total that decides whether guias are processed.
        Dim tupleRequisicao = (
            From rr In rubricas
            Group rr By
                Key = New With {Key rr.Nome_Rubrica, Key rr.Nome_FF, Key rr.Nome_Atividade}
                Into Group
            Select New MapeadorLancamentosPoc.LinhaRequisicaoMaterial With {
                .Rubrica = Key.Nome_Rubrica,
                .FonteFinanciamento = Key.Nome_FF,
                .Atividade = Key.Nome_Atividade,
                .Valor = Group.Sum(Function(l) l.Valor_Rubrica)
            }
        )
        ' Finer grouping that also keys on FK_Rubrica, Alinea_Rubrica and Sub_Alinea. Rubrics
        ' sharing a name but differing in any of these stay as separate lines. Alinea and
        ' Sub_Alinea only split the groups; they are not copied to the result.
        Dim tupleRequisicaoDecreto27 = (
            From rr In rubricas
            Group rr By
                Key = New With {Key rr.Nome_Rubrica, Key rr.Nome_FF, Key rr.Nome_Atividade, Key rr.FK_Rubrica, Key rr.Alinea_Rubrica, Key rr.Sub_Alinea}
                Into Group
            Select New MapeadorLancamentosPoc.LinhaRequisicaoMaterial With {
                .Rubrica = Key.Nome_Rubrica,
                .FonteFinanciamento = Key.Nome_FF,
                .Atividade = Key.Nome_Atividade,
                .PKRubrica = Key.FK_Rubrica,
                .Valor = Group.Sum(Function(l) l.Valor_Rubrica)
            }
        )
        ' Both account lookups are read once for the posting year and passed unchanged to every
        ' guia helper in section 2.
        Dim listaContas205GuiasFolhaCofre_2018 As List(Of Tuple(Of String, String, String)) = (New ContasSNCService).GetConta205_GuiasFolhaCofre_2018(dataLancamento.Year)
        Dim listaContas751ReqMat_GuiasFolhaCofre_2018 As List(Of Tuple(Of String, String, String, String)) = (New ContasSNCService).GetConta751_ReqMatGuiasFolhaCofre_2018(dataLancamento.Year)

        ' Stays empty unless ValidarFF_NasGuias is set. It then holds each distinct Nome_FF of the
        ' rubrics, which ValidarFF_ExisteNasRubricas uses to decide which guias to drop.
        Dim listaFontesFinanciamentoRubricasGuias As New List(Of String)
        If ValidarFF_NasGuias Then
            listaFontesFinanciamentoRubricasGuias = (From x In rubricas Select x.Nome_FF Distinct).ToList
        End If

#Region "1. Requisicao de consumo"

#Region "1.1. Entrada de Requisicao de Material"

        ' Only the first rubric's Nome_FF feeds the conta752 lookup, so one conta752 serves every
        ' item in the loop. With no rubrics the empty string is passed.
        Dim FF_para_Tesouro As String = ""
        If rubricas.Count > 0 Then
            FF_para_Tesouro = rubricas(0).Nome_FF
        End If
        Dim conta752 As String = (New FolhaCofreServiceNew).GetContaConfigFolhaCofre(1, dataLancamento.Year, 10, "12211", FF_para_Tesouro)

        ' Each non-zero group produces a grc 2018 pair, a grc 2023 pair and four transfer
        ' postings, all for item.Valor.
        For Each item In tupleRequisicaoDecreto27
            ' Zero-valued groups produce no postings at all. Negative values are still posted.
            If item.Valor = 0 Then
                Continue For
            End If

            Dim ContaDespesa As String = contaDebitoMateria
            ' Rubrics starting with "07" use contaCreditoMateria. This also changes the
            ' GetContaPocOficial lookups below: only when pocNumConta equals contaDebitoMateria is
            ' the specific official list used; otherwise the bare prefix list ("0152", "014",
            ' "0171", "0153") is passed.
            If item.Rubrica.StartsWith("07") Then
                ContaDespesa = contaCreditoMateria
            End If

            Dim pocNarrativa As String = OrigemLanc.NomeLongo & " - " & ContaDespesa
            Dim pocNumConta As String = ContaDespesa
            ' The official account code changes form from 2025, for example "0152060301OD" instead
            ' of "01520603017".
            Dim listaPocsOficiais = New List(Of String) From {
                If(dataLancamento.Year >= 2025, "0152060301OD", "01520603017")
            }
            ' pocConta752 is also the base for pocDireitoBens further down, so its format
            ' determines both ContaMedida and the 0152 posting account.
            Dim pocConta752 As String = MapeadorPOC_Oficial.BuildContaPoc(dataLancamento.Year,
                                                                          MapeadorPOC_Oficial.GetContaPocOficial(dataLancamento.Year,
                                                                          0,
                                                                          pocNumConta,
                                                                          item.FonteFinanciamento,
                                                                          If(New String() {contaDebitoMateria}.Contains(pocNumConta), listaPocsOficiais, New List(Of String) From {"0152"})),
                                                                          item.FonteFinanciamento)

            ' ContaMedida is "#" plus the segment after the first "#" only. For "A#B#C" it is
            ' "#B". If the segment already ends in _017, _019, _095 or _096 it is kept as is;
            ' otherwise the measure suffix from SetMedidaNaContaSNC is appended. With an empty
            ' account or no "#", ContaMedida stays empty and the codes below are posted without a
            ' suffix.
            Dim ContaMedida As String = ""
            If Not String.IsNullOrEmpty(pocConta752) Then
                Dim pocConta752_Split = Split(pocConta752, "#")
                If pocConta752_Split.Count > 1 Then
                    ContaMedida = "#" & pocConta752_Split(1)

                    If Not ContaMedida.EndsWith("_017") AndAlso Not ContaMedida.EndsWith("_019") AndAlso
                       Not ContaMedida.EndsWith("_095") AndAlso Not ContaMedida.EndsWith("_096") Then
                        ContaMedida = ContaMedida & UtilsSNCService.SetMedidaNaContaSNC(dataLancamento.Year, item.FonteFinanciamento)
                    End If
                End If
            End If

            ' Common rubrics post against the 2011111 account; "07" rubrics post against 2012111
            ' in the branch below.
            If Not item.Rubrica.StartsWith("07") Then 'Rubrica comum

                'grc 2018
                '75.51.11.12.XX Materiais de Consumo
                listaPOCReqMat.Add(MapeadorLancamentosPoc.LancarDebito(Nothing, idFolhaCofre, idRequisicao, Nothing, OrigemLanc, "2011111" & ContaMedida, item.Valor, dataLancamento, pocNarrativa, -2))
                ' Neither material code contains "#", so ContaMedida is always appended to them by
                ' the expression on the next line.
                Dim ContaCreditoMaterial As String = "75111112"
                If dataLancamento.Year >= 2019 Then
                    ContaCreditoMaterial = "751111119"
                End If
                listaPOCReqMat.Add(MapeadorLancamentosPoc.LancarCredito(Nothing, idFolhaCofre, idRequisicao, Nothing, OrigemLanc, ContaCreditoMaterial & If(Not ContaCreditoMaterial.Contains("#"), ContaMedida, ""), item.Valor, dataLancamento, pocNarrativa, -2))

                'grc 2023
                '20.11.11.12.XX FUNDO DE MANEIO - CONSUMO
                listaPOCReqMat.Add(MapeadorLancamentosPoc.LancarCredito(Nothing, idFolhaCofre, idRequisicao, Nothing, OrigemLanc, "2011111" & ContaMedida, item.Valor, dataLancamento, pocNarrativa, -2))
                listaPOCReqMat.Add(MapeadorLancamentosPoc.LancarDebito(Nothing, idFolhaCofre, idRequisicao, Nothing, OrigemLanc, conta752 & If(Not conta752.Contains("#"), ContaMedida, ""), item.Valor, dataLancamento, pocNarrativa, -2))
            Else
                If item.Rubrica.StartsWith("07") Then
                    'grc 2018
                    '20.12.11.1 FUNDO DE MANEIO - INVESTIMENTO
                    'PARA
                    '75.51.11.12.XX #017 Materiais de Consumo
                    listaPOCReqMat.Add(MapeadorLancamentosPoc.LancarDebito(Nothing, idFolhaCofre, idRequisicao, Nothing, OrigemLanc, "2012111" & ContaMedida, item.Valor, dataLancamento, pocNarrativa, -2))
                    Dim ContaCreditoMaterial As String = "7511112"
                    If dataLancamento.Year >= 2019 Then
                        ContaCreditoMaterial = "75111112"
                    End If
                    listaPOCReqMat.Add(MapeadorLancamentosPoc.LancarCredito(Nothing, idFolhaCofre, idRequisicao, Nothing, OrigemLanc, ContaCreditoMaterial & If(Not ContaCreditoMaterial.Contains("#"), ContaMedida, ""), item.Valor, dataLancamento, pocNarrativa, -2))

                    'grc 2023
                    listaPOCReqMat.Add(MapeadorLancamentosPoc.LancarCredito(Nothing, idFolhaCofre, idRequisicao, Nothing, OrigemLanc, "2012111" & ContaMedida, item.Valor, dataLancamento, pocNarrativa, -2))
                    listaPOCReqMat.Add(MapeadorLancamentosPoc.LancarDebito(Nothing, idFolhaCofre, idRequisicao, Nothing, OrigemLanc, conta752 & If(Not conta752.Contains("#"), ContaMedida, ""), item.Valor, dataLancamento, pocNarrativa, -2))
                End If
            End If

            'grc 2023
            '01.52.06.03.01.OD.## Direitos sobre Bens de Consumo Disponibilizados
            'PARA
            '01.53.06.03.01.OD.## Outros Direitos sobre Bens de Consumo Disponibilizados
            Dim pocDireitoBens As String = MapeadorPOC_Oficial.BuildContaPoc("0152.", pocConta752, dataLancamento.Year,
                                                                       5)

            ' Specific official codes used when pocNumConta is the debit material account; they
            ' switch to the OD form from 2025.
            Dim pocNumContaIm As String = "0140603017"
            Dim pocNumContaDT As String = "01710603017"
            Dim pocNumContaOD As String = "01530603017"
            If dataLancamento.Year >= 2025 Then
                pocNumContaIm = "014060301OD"
                pocNumContaDT = "0171060301OD"
                pocNumContaOD = "0153060301OD"
            End If

            ' Same lookup as pocConta752, differing only in the official list. Its result is
            ' rebuilt with the "014." prefix into the amortisation account.
            Dim pocConta101 As String = MapeadorPOC_Oficial.BuildContaPoc(dataLancamento.Year,
                                                                          MapeadorPOC_Oficial.GetContaPocOficial(dataLancamento.Year,
                                                                          0,
                                                                          pocNumConta,
                                                                          item.FonteFinanciamento,
                                                                          If(New String() {contaDebitoMateria}.Contains(pocNumConta), New List(Of String) From {pocNumContaIm}, New List(Of String) From {"014"})),
                                                                          item.FonteFinanciamento)

            Dim pocAmortizacoes As String = MapeadorPOC_Oficial.BuildContaPoc("014.", pocConta101, dataLancamento.Year, 4)

            ' Same pattern for the 0171 account, rebuilt with the "0171." prefix.
            Dim pocConta1020 As String = MapeadorPOC_Oficial.BuildContaPoc(dataLancamento.Year,
                                                                          MapeadorPOC_Oficial.GetContaPocOficial(dataLancamento.Year,
                                                                          0,
                                                                          pocNumConta,
                                                                          item.FonteFinanciamento,
                                                                          If(New String() {contaDebitoMateria}.Contains(pocNumConta), New List(Of String) From {pocNumContaDT}, New List(Of String) From {"0171"})),
                                                                          item.FonteFinanciamento)
            Dim pocDatasTrans As String = MapeadorPOC_Oficial.BuildContaPoc("0171.", pocConta1020, dataLancamento.Year, 5)

            ' Same pattern for the 0153 account, rebuilt with the "0153." prefix.
            Dim pocConta3030 As String = MapeadorPOC_Oficial.BuildContaPoc(dataLancamento.Year,
                                                                          MapeadorPOC_Oficial.GetContaPocOficial(dataLancamento.Year,
                                                                          0,
                                                                          pocNumConta,
                                                                          item.FonteFinanciamento,
                                                                          If(New String() {contaDebitoMateria}.Contains(pocNumConta), New List(Of String) From {pocNumContaOD}, New List(Of String) From {"0153"})),
                                                                          item.FonteFinanciamento)
            Dim pocOutrosDireitos As String = MapeadorPOC_Oficial.BuildContaPoc("0153.", pocConta3030, dataLancamento.Year, 5)

            ' Two balanced pairs for item.Valor: debit 0152 and credit 014, then debit 0171 and
            ' credit 0153.
            listaPOCReqMat.Add(MapeadorLancamentosPoc.LancarDebito(Nothing, idFolhaCofre, idRequisicao, Nothing, OrigemLanc, pocDireitoBens, item.Valor, dataLancamento, pocNarrativa, -1))
            listaPOCReqMat.Add(MapeadorLancamentosPoc.LancarCredito(Nothing, idFolhaCofre, idRequisicao, Nothing, OrigemLanc, pocAmortizacoes, item.Valor, dataLancamento, pocNarrativa, -1))
            listaPOCReqMat.Add(MapeadorLancamentosPoc.LancarDebito(Nothing, idFolhaCofre, idRequisicao, Nothing, OrigemLanc, pocDatasTrans, item.Valor, dataLancamento, pocNarrativa, -1))
            listaPOCReqMat.Add(MapeadorLancamentosPoc.LancarCredito(Nothing, idFolhaCofre, idRequisicao, Nothing, OrigemLanc, pocOutrosDireitos, item.Valor, dataLancamento, pocNarrativa, -1))
        Next
        ' Added even when empty, for example when every group summed to zero.
        listasPoc.Add(listaPOCReqMat)
#End Region

#End Region

#Region "2. Entrada de Requisicao de Material de Guias de Folha Cofre de anos anteriores e Guia de Reposicao de Saldos e Guias Comp/Desc"

        ' Fresh list for section 2. The guia helpers receive it as a parameter and append their
        ' postings to it.
        listaPOCReqMat = New List(Of DTOLancamentoContaPOC)
        ' Totals only coarse lines whose rubric starts with "01", "06" or "07". If they cancel out
        ' (for example +50 and -50), no guias are read and the second list stays empty.
        Dim valorTotalAPagarRequisicao As Double = (From i In tupleRequisicao Where i.Rubrica.StartsWith("01") Or i.Rubrica.StartsWith("06") Or i.Rubrica.StartsWith("07") Select i.Valor).Sum
        If valorTotalAPagarRequisicao <> 0 Then
            ' Of these guias, only those with FK_GuiaCompRec > 0 are kept as return guias for the
            ' comp/desc helper.
            Dim listaRequisicaoGuias = (New RequisicaoFundosService).GetRequisicaoFundosGuias(idRequisicao)

            '1. Importar Folhas de Cofres dos Anos Anteriores
            Dim listaRequisicaoGuiasRetorno = (From rfg In listaRequisicaoGuias Where rfg.FK_GuiaCompRec > 0).ToList


            ' Renames Nome_FF in place before validation: 123 and 129 become 121, their "019"
            ' variants become 121 "019", 282 and 243 become 288, and 243 "019" becomes 288 "019",
            ' all for the posting year. The renamed values are what the helper later receives.
            If ValidarFF_NasGuias AndAlso listaRequisicaoGuiasRetorno IsNot Nothing AndAlso listaRequisicaoGuiasRetorno.Count > 0 Then
                For Each rfg In listaRequisicaoGuiasRetorno.Where(Function(x) x.Nome_FF = FFService.GetFF_123(dataLancamento.Year) OrElse x.Nome_FF = FFService.GetFF_129(dataLancamento.Year) OrElse
                                                                      x.Nome_FF = FFService.GetFF_123(dataLancamento.Year, "019") OrElse x.Nome_FF = FFService.GetFF_129(dataLancamento.Year, "019") OrElse
                                                                      x.Nome_FF = FFService.GetFF_282(dataLancamento.Year) OrElse x.Nome_FF = FFService.GetFF_243(dataLancamento.Year) OrElse
                                                                      x.Nome_FF = FFService.GetFF_243(dataLancamento.Year, "019"))
                    Select Case rfg.Nome_FF
                        Case FFService.GetFF_123(dataLancamento.Year), FFService.GetFF_129(dataLancamento.Year)
                            rfg.Nome_FF = FFService.GetFF_121(dataLancamento.Year)
                        Case FFService.GetFF_123(dataLancamento.Year, "019"), FFService.GetFF_129(dataLancamento.Year, "019")
                            rfg.Nome_FF = FFService.GetFF_121(dataLancamento.Year, "019")
                        Case FFService.GetFF_282(dataLancamento.Year), FFService.GetFF_243(dataLancamento.Year)
                            rfg.Nome_FF = FFService.GetFF_288(dataLancamento.Year)
                        Case FFService.GetFF_243(dataLancamento.Year, "019")
                            rfg.Nome_FF = FFService.GetFF_288(dataLancamento.Year, "019")
                    End Select
                Next
                ' Drops every guia for which ValidarFF_ExisteNasRubricas returns True. Return
                ' guias pass False as the last argument; the later guia lists pass True.
                listaRequisicaoGuiasRetorno.RemoveAll(Function(rfg) ValidarFF_ExisteNasRubricas(dataLancamento.Year, rfg.Valor_Guia, rubricas, listaFontesFinanciamentoRubricasGuias, rfg.Nome_FF, False))
            End If

            Dim listaRequisicaoGuiasRetornoTxilo As New List(Of DTORequisicaoFundosGuia)
            ' Moves current-year txilo guias out of the return list: Nome_FF trimmed and
            ' lowercased starts with "txilo" and ends with "_" plus the year. They are collected
            ' first and removed afterwards, so the list is not changed while the Where query
            ' enumerates it.
            For Each rfgt In listaRequisicaoGuiasRetorno.Where(Function(x) x.Nome_FF IsNot Nothing AndAlso x.Nome_FF.ToLower.Trim.StartsWith("txilo") AndAlso x.Nome_FF.EndsWith("_" & dataLancamento.Year))
                listaRequisicaoGuiasRetornoTxilo.Add(rfgt)
            Next
            For Each rfg In listaRequisicaoGuiasRetornoTxilo
                listaRequisicaoGuiasRetorno.Remove(rfg)
            Next
            ' Only the remaining non-txilo return guias reach the comp/desc helper.
            If listaRequisicaoGuiasRetorno IsNot Nothing AndAlso listaRequisicaoGuiasRetorno.Count > 0 Then _
                ParaEntradaRequisicaoMaterial_GuiasCompDesc_2018(idFolhaCofre, idRequisicao, listaRequisicaoGuiasRetorno,
                                                          dataLancamento, UsaContaTesouro, listaPOCReqMat,
                                                          listaContas205GuiasFolhaCofre_2018)

            '2. Guias de Reposicao de Saldos CCP
            Dim listaRequisicaoGuiasRepSaldos = (From rfg In (New RequisicaoFundosService).GetRequisicaoFundosGuias(idRequisicao) Where rfg.FK_GuiaRepSaldos > 0).ToList
            ' Txilo guias are handled as reposição de saldos guias, so they go through the
            ' remapping and type split below.
            If listaRequisicaoGuiasRetornoTxilo.Count > 0 Then listaRequisicaoGuiasRepSaldos.AddRange(listaRequisicaoGuiasRetornoTxilo)
            If listaRequisicaoGuiasRepSaldos IsNot Nothing AndAlso listaRequisicaoGuiasRepSaldos.Count > 0 Then

                ' This remapping covers the rules above plus these: a current-year 288 becomes 282
                ' only when some rubric uses current-year 288. A 288 "019" of the guia's own year
                ' becomes the current-year 288 "019" only when a rubric uses it. A 121, with or
                ' without "019", of the guia's year becomes the current-year 121. In each of these
                ' cases FK_FonteFinanciamento is reloaded for the new name. Select Case takes the
                ' first matching case.
                If ValidarFF_NasGuias AndAlso listaRequisicaoGuiasRepSaldos IsNot Nothing AndAlso listaRequisicaoGuiasRepSaldos.Count > 0 Then
                    For Each rfg In listaRequisicaoGuiasRepSaldos.Where(Function(x) x.Nome_FF = FFService.GetFF_123(dataLancamento.Year) OrElse x.Nome_FF = FFService.GetFF_129(dataLancamento.Year) OrElse
                                                                            x.Nome_FF = FFService.GetFF_123(dataLancamento.Year, "019") OrElse x.Nome_FF = FFService.GetFF_129(dataLancamento.Year, "019") OrElse
                                                                            x.Nome_FF = FFService.GetFF_282(dataLancamento.Year) OrElse x.Nome_FF = FFService.GetFF_243(dataLancamento.Year) OrElse
                                                                            x.Nome_FF = FFService.GetFF_288(dataLancamento.Year) OrElse x.Nome_FF = FFService.GetFF_243(dataLancamento.Year, "019") OrElse
                                                                            x.Nome_FF = FFService.GetFF_288(x._GuiaAnosAnteriores_Ano, "019") OrElse x.Nome_FF = FFService.GetFF_121(x._GuiaAnosAnteriores_Ano, "019") OrElse
                                                                            x.Nome_FF = FFService.GetFF_121(x._GuiaAnosAnteriores_Ano, ""))
                        Select Case rfg.Nome_FF
                            Case FFService.GetFF_123(dataLancamento.Year), FFService.GetFF_129(dataLancamento.Year)
                                rfg.Nome_FF = FFService.GetFF_121(dataLancamento.Year)
                            Case FFService.GetFF_123(dataLancamento.Year, "019"), FFService.GetFF_129(dataLancamento.Year, "019")
                                rfg.Nome_FF = FFService.GetFF_121(dataLancamento.Year, "019")
                            Case FFService.GetFF_282(dataLancamento.Year), FFService.GetFF_243(dataLancamento.Year)
                                rfg.Nome_FF = FFService.GetFF_288(dataLancamento.Year)
                            Case FFService.GetFF_288(dataLancamento.Year)
                                Dim ValorGuiaAux = rfg.Valor_Guia
                                If rubricas.Exists(Function(r) r.Nome_FF = FFService.GetFF_288(dataLancamento.Year)) Then
                                    rfg.Nome_FF = FFService.GetFF_282(dataLancamento.Year)
                                    rfg.FK_FonteFinanciamento = (New TabelasService).GetPKFonteFinanciamentoPeloNumero(dataLancamento.Year, rfg.Nome_FF)
                                End If
                            Case FFService.GetFF_243(dataLancamento.Year, "019")
                                rfg.Nome_FF = FFService.GetFF_288(dataLancamento.Year, "019")
                            Case FFService.GetFF_288(rfg._GuiaAnosAnteriores_Ano, "019")
                                Dim ValorGuiaAux = rfg.Valor_Guia
                                If rubricas.Exists(Function(r) r.Nome_FF = FFService.GetFF_288(dataLancamento.Year, "019")) Then
                                    rfg.Nome_FF = FFService.GetFF_288(dataLancamento.Year, "019")
                                    rfg.FK_FonteFinanciamento = (New TabelasService).GetPKFonteFinanciamentoPeloNumero(dataLancamento.Year, rfg.Nome_FF)
                                End If
                            Case FFService.GetFF_121(rfg._GuiaAnosAnteriores_Ano, "019")
                                rfg.Nome_FF = FFService.GetFF_121(dataLancamento.Year, "019")
                                rfg.FK_FonteFinanciamento = (New TabelasService).GetPKFonteFinanciamentoPeloNumero(dataLancamento.Year, rfg.Nome_FF)
                            Case FFService.GetFF_121(rfg._GuiaAnosAnteriores_Ano, "")
                                rfg.Nome_FF = FFService.GetFF_121(dataLancamento.Year)
                                rfg.FK_FonteFinanciamento = (New TabelasService).GetPKFonteFinanciamentoPeloNumero(dataLancamento.Year, rfg.Nome_FF)
                        End Select
                    Next
                    ' Same removal rule as for return guias, but with True as the last argument.
                    listaRequisicaoGuiasRepSaldos.RemoveAll(Function(rfg) ValidarFF_ExisteNasRubricas(dataLancamento.Year, rfg.Valor_Guia, rubricas, listaFontesFinanciamentoRubricasGuias, rfg.Nome_FF, True))
                End If


                If listaRequisicaoGuiasRepSaldos IsNot Nothing AndAlso listaRequisicaoGuiasRepSaldos.Count > 0 Then
                    ' Each distinct reposição guia is loaded once. Those that exist and have
                    ' TipoDeGuia "RAP" or "RNAPNC" go to the first helper call with True; every
                    ' other guia, including ones whose record IsNew, goes to the second call with
                    ' False. For guia ids 10 (RAP) and 11 (other), guias of 10 go to the True call
                    ' and guias of 11 to the False call.
                    Dim listaGuiaRsAux = (From rfg In listaRequisicaoGuiasRepSaldos Select rfg.FK_GuiaRepSaldos).Distinct.ToList

                    Dim ClauseNotIn As New List(Of Integer)
                    For Each c In listaGuiaRsAux
                        Dim GuiaRp As New G_GuiaRepSaldos(c)
                        If Not GuiaRp.IsNew AndAlso (GuiaRp.TipoDeGuia = "RAP" OrElse GuiaRp.TipoDeGuia = "RNAPNC") Then ClauseNotIn.Add(c)
                    Next
                    Dim listaGuiaRsFinais As List(Of DTORequisicaoFundosGuia) = listaRequisicaoGuiasRepSaldos.FindAll(Function(rfg) ClauseNotIn.Contains(rfg.FK_GuiaRepSaldos))
                    If listaGuiaRsFinais.Count > 0 Then _
                        ParaEntradaRequisicaoMaterial_GuiasRepSaldos_2018(idFolhaCofre, idRequisicao, listaGuiaRsFinais,
                                                                          dataLancamento, UsaContaTesouro, listaPOCReqMat,
                                                                          listaContas205GuiasFolhaCofre_2018, listaContas751ReqMat_GuiasFolhaCofre_2018, True)

                    ' The complement of the list above, so each remaining reposição guia is posted
                    ' by exactly one of the two calls.
                    Dim listaGuiaRsFinais_Extra As List(Of DTORequisicaoFundosGuia) = listaRequisicaoGuiasRepSaldos.FindAll(Function(rfg) Not ClauseNotIn.Contains(rfg.FK_GuiaRepSaldos))
                    If listaGuiaRsFinais_Extra.Count > 0 Then _
                        ParaEntradaRequisicaoMaterial_GuiasRepSaldos_2018(idFolhaCofre, idRequisicao, listaGuiaRsFinais_Extra,
                                                                          dataLancamento, UsaContaTesouro, listaPOCReqMat,
                                                                          listaContas205GuiasFolhaCofre_2018, listaContas751ReqMat_GuiasFolhaCofre_2018, False)
                End If
            End If

            '3. Guia de Receita
            Dim reqf = New ContabilidadeDAL.DALContab.M_RequisicaoFundos(idRequisicao)
            ' Receita guias are looked up by the requisition's school, economic year and number,
            ' and zero-valued ones are discarded first.
            Dim listaRequisicaoReceita = (New RequisicaoFundosService).GetGuiasReceitaDaRequisicao(reqf.FK_Escola, reqf.AnoEconomico, reqf.NumeroRequisicao).Where(Function(rec) rec._Valor <> 0).ToList

            ' Same remapping as for return guias, but the names are built with reqf.AnoEconomico,
            ' while the removal check still uses the dataLancamento year.
            If ValidarFF_NasGuias AndAlso listaRequisicaoReceita IsNot Nothing AndAlso listaRequisicaoReceita.Count > 0 Then
                For Each rfg In listaRequisicaoReceita.Where(Function(x) x._FF = FFService.GetFF_123(reqf.AnoEconomico) OrElse x._FF = FFService.GetFF_129(reqf.AnoEconomico) OrElse
                                                                 x._FF = FFService.GetFF_123(reqf.AnoEconomico, "019") OrElse x._FF = FFService.GetFF_129(reqf.AnoEconomico, "019") OrElse
                                                                 x._FF = FFService.GetFF_282(reqf.AnoEconomico) OrElse x._FF = FFService.GetFF_243(reqf.AnoEconomico) OrElse
                                                                 x._FF = FFService.GetFF_243(reqf.AnoEconomico, "019"))
                    Select Case rfg._FF
                        Case FFService.GetFF_123(reqf.AnoEconomico), FFService.GetFF_129(reqf.AnoEconomico)
                            rfg._FF = FFService.GetFF_121(reqf.AnoEconomico)
                        Case FFService.GetFF_123(reqf.AnoEconomico, "019"), FFService.GetFF_129(reqf.AnoEconomico, "019")
                            rfg._FF = FFService.GetFF_121(reqf.AnoEconomico, "019")
                        Case FFService.GetFF_282(reqf.AnoEconomico), FFService.GetFF_243(reqf.AnoEconomico)
                            rfg._FF = FFService.GetFF_288(reqf.AnoEconomico)
                        Case FFService.GetFF_243(reqf.AnoEconomico, "019")
                            rfg._FF = FFService.GetFF_288(reqf.AnoEconomico, "019")
                    End Select
                Next
                listaRequisicaoReceita.RemoveAll(Function(rfg) ValidarFF_ExisteNasRubricas(dataLancamento.Year, rfg._Valor, rubricas, listaFontesFinanciamentoRubricasGuias, rfg._FF, True))
            End If

            If listaRequisicaoReceita IsNot Nothing AndAlso listaRequisicaoReceita.Count > 0 Then
                ' The year and month of the requisition decide between the 2024 nota de receita
                ' helper and the 2019 receita helper. Both append to the same list.
                Dim Guia_Nota_Receita = UtilService.ReqF_SoNotaReceita(reqf.AnoEconomico, reqf.Mes)
                If Guia_Nota_Receita Then
                    ParaEntradaRequisicaoMaterial_GuiasNotaReceita_2024(idFolhaCofre, idRequisicao, listaRequisicaoReceita,
                                                                  dataLancamento, UsaContaTesouro, listaPOCReqMat,
                                                                  listaContas205GuiasFolhaCofre_2018, listaContas751ReqMat_GuiasFolhaCofre_2018)
                Else
                    ParaEntradaRequisicaoMaterial_GuiasReceita_2019(reqf.FK_Escola, reqf.AnoEconomico, idFolhaCofre, idRequisicao, listaRequisicaoReceita,
                                                                  dataLancamento, UsaContaTesouro, listaPOCReqMat,
                                                                  listaContas205GuiasFolhaCofre_2018, listaContas751ReqMat_GuiasFolhaCofre_2018, Nothing)
                End If

            End If
        End If
        ' The second list is added even when empty, so the result always has exactly two entries.
        listasPoc.Add(listaPOCReqMat)

#End Region

        Return listasPoc
    End Function

#End Region

End Class
End Namespace
