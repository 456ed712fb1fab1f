' Builds one PExp export record per accounting entry for several entry kinds: cash sheets tied to
' a staff fund requisition, salary sheets (plain, payment authorisation, Cab and Comp variants)
' and uncollected revenues. Each builder follows the same path: it resolves annulment data through
' GetDadosAnulacao, formats DataPOC with UtilService, fixes the header operation letter and the
' order, entity and operation codes, and derives a document number prefixed by the source key. It
' then passes everything positionally to Get_PVRB and wraps that single PVrb in a new PExp. Every
' builder reads LMov(0), so LMov must hold at least one movement.
Imports SubSonic
Imports ICSharpCode.SharpZipLib.Zip

Imports ContabilidadeDAL.EXP_POCE
Imports Inovar.BD


Imports Inovar.MOD.MOD_Contab.Relatorios
Imports IGEFE.MOD.MOD_Tesouraria
Imports Inovar.MOD
Imports Inovar.MOD.MOD_Contab
Imports System.Web
Imports Inovar.MOD.MOD_Gestao
Imports Inovar.MOD.MOD_Principal
Imports System.Security

Imports Inovar.MOD.exp_ine_inf

Imports System.Security.Cryptography.X509Certificates
Imports System.ServiceModel
Imports RestSharp


Imports Inovar.MOD.MOD_Projetos
Imports i9.Services
Imports TribunalContasModels
Imports ContabilidadeDAL.DALDTOs
Imports ContabilidadeDAL.DAL
Imports Inovar.MOD.Report_Processor
Imports InovarServices

Namespace DAL


    Partial Public Class ExpMovimentos

        ''' <summary>
        ''' Builds the export for a cash sheet linked to a staff fund requisition. Returns Nothing
        ''' when FKAnulacao is set but no annulment date is found. The value sent comes from the
        ''' requisition's first rubric, not from the movements in LMov.
        ''' </summary>
        Private Function Get_PExp_FolhaCofre_ReqPessoal(Ano As Integer, AnoLetivo As String, NumLanc As Integer,
                                       LMov As List(Of DTOLancamentoContaPOC),
                                       FKFolhaCofre As Integer,
                                       FKReqPessoal As Integer,
                                       CodigoPOC As String, DataPOC As Date,
                                       FKAnulacao As Integer, LDTOAnulacoes As List(Of DTOLancamentoContaPOC),
                                       LDTOAnulacoesFuturas As List(Of DTOLancamentoContaPOC)) As PExp

            Dim ContasBD As New ContasService
            Dim RequisicaoFundosBD As New RequisicaoFundosService

            Dim OperacaoCab As String = ""
            Dim NumeroOrdem1 As Integer?
            Dim CodigoEntidadePrincipal As String = ""
            Dim CodigoOperacao As String = ""
            Dim SecundaryPOCCode As Integer? = Nothing

            Dim Observacoes As String = ""
            Dim Ordem1CodigoECPP As Integer? = Nothing
            Dim Ordem1CodigoECPC As Integer? = Nothing
            Dim TextoExplicativo As String = ""
            Dim Ordem1Designacao As String = ""
            Dim Ordem1CodigoCPP As String = ""
            Dim Ordem1CodigoCPC As String = ""
            Dim Ordem1CodigoRegimeBens As String = ""
            Dim Ordem1Valor As Double = 0
            Dim NumeroRequisicao As Integer? = Nothing
            Dim FKAnulacaoFutura As String = ""
            Dim DataAnulacaoFutura As String = ""
            Dim DataAnulacao As String = ""
            Dim ValorProc As Double = 0

            Dim tupleDadosAnulacao As Tuple(Of String, String)

            ' A non-zero FKAnulacao marks this entry as an annulment, so its date is looked up
            ' among the current annulments. Otherwise the first movement's key is used to find a
            ' later annulment that will cancel this entry.
            If FKAnulacao <> 0 Then
                tupleDadosAnulacao = GetDadosAnulacao(LDTOAnulacoes, FKAnulacao)

                DataAnulacao = tupleDadosAnulacao.Item1

                ' An annulment with no resolvable date cannot be exported, so the whole record is
                ' dropped.
                If DataAnulacao = "" Then Return Nothing

            Else

                ' Item1 is the date and Item2 the key of the future annulment. Both stay empty
                ' strings when GetDadosAnulacao returns them empty, and are then passed through to
                ' Get_PVRB unchanged.
                tupleDadosAnulacao = GetDadosAnulacao(LDTOAnulacoesFuturas, 0, LMov(0)._PKLancamentoConta)
                DataAnulacaoFutura = tupleDadosAnulacao.Item1
                FKAnulacaoFutura = tupleDadosAnulacao.Item2
            End If

            Dim PrimeiraMov As DTOLancamentoContaPOC = LMov(0)

            ' The record number is the fixed prefix plus the sheet key, for example FKFolhaCofre
            ' 15 gives "FC_REQP_15".
            Dim NumeroFolhaCofre As String = "FC_REQP_" & FKFolhaCofre

            ' DataPOC is converted to a dashed day-month-year string, and the same text is used as
            ' both the order date and the PExp header date.
            Dim DataPOCFormatado = UtilService.ToDDMMYYYY_ComTracos(DataPOC)

            ' The first optional argument is left out and the requisition is located by
            ' FKReqPessoal. If nothing is found, NumeroRequisicao stays Nothing, ValorProc stays 0
            ' and Observacoes stays empty.
            Dim DTORequisicao = RequisicaoFundosBD.GetInfoRequisicaoFundos(, FKReqPessoal)
            If DTORequisicao IsNot Nothing Then
                NumeroRequisicao = DTORequisicao.Numero_Requisicao
                ' Only the first rubric's value is taken, so the requisition must carry at least
                ' one rubric.
                ValorProc = DTORequisicao.Requisicao_Rubricas(0).Valor_Rubrica
                Observacoes = DTORequisicao.Observacoes_Requisicao
            End If

            ' These four values are constant for this entry kind and decide how the record is
            ' classified in the export.
            OperacaoCab = "R"
            NumeroOrdem1 = 20
            CodigoEntidadePrincipal = "252"
            CodigoOperacao = "33"

            Dim LOrdens As New List(Of PVrb)

            ' Get_PVRB takes its arguments by position, so the blank slots must be kept as they
            ' are. NumLanc fills both the second and fourth slots. The third slot from the end is
            ' "A" for an annulment and empty otherwise. The last three slots carry the future
            ' annulment date, the future annulment key and the current annulment date.
            LOrdens.Add(Get_PVRB(
                LMov,
                NumLanc,
                NumeroOrdem1,
                NumLanc,
                CodigoEntidadePrincipal,
                CodigoOperacao,
                DataPOCFormatado,
                ValorProc,
                ,
                ,
                ,
                ,
                ,
                ,
                SecundaryPOCCode,
                ,
                Ordem1CodigoECPP,
                Ordem1CodigoECPC,
                ,
                ,
                ,
                Ordem1CodigoCPP,
                ,
                Ordem1CodigoCPC,
                ,
                ,
                ,
                ,
                ,
                ,
                ,
                ,
                ,
                NumeroRequisicao,
                Observacoes,
                ,
                ,
                If(FKAnulacao <> 0, "A", ""),
                DataAnulacaoFutura,
                FKAnulacaoFutura,
                DataAnulacao
                ))

            ' The PExp header receives the school year, the fiscal year, the record number, the
            ' formatted POC date, the operation letter and the list holding the single order.
            Dim PExp As New PExp(AnoLetivo, Ano, NumeroFolhaCofre, DataPOCFormatado, OperacaoCab, LOrdens)

            Return PExp
        End Function

        ''' <summary>
        ''' Builds the export for a plain salary sheet. The value is the total of the debits in
        ''' LMov, and the rubric code comes from VencimentosService for the given sheet key.
        ''' </summary>
        Private Function Get_PExp_FolhasVencimentos(Ano As Integer, AnoLetivo As String, NumLanc As Integer,
                                       LMov As List(Of DTOLancamentoContaPOC),
                                       FKFolhaVencimentos As Integer,
                                       CodigoPOC As String, DataPOC As Date,
                                       FKAnulacao As Integer, LDTOAnulacoes As List(Of DTOLancamentoContaPOC),
                                       LDTOAnulacoesFuturas As List(Of DTOLancamentoContaPOC)) As PExp
            Dim ContasBD As New ContasService
            Dim VencimentosBD As New VencimentosService

            Dim NumeroFolhaCofre As String = ""

            Dim OperacaoCab As String = ""
            Dim NumeroOrdem1 As Integer?
            Dim CodigoEntidadePrincipal As String = ""
            Dim CodigoOperacao As String = ""
            Dim SecundaryPOCCode As Integer? = Nothing

            Dim CodigoRubrica As String = ""
            Dim Ordem1CodigoECPP As Integer? = Nothing
            Dim Ordem1CodigoECPC As Integer? = Nothing
            Dim TextoExplicativo As String = ""
            Dim Ordem1Designacao As String = ""
            Dim Ordem1CodigoCPP As String = ""
            Dim Ordem1CodigoCPC As String = ""
            Dim Ordem1CodigoRegimeBens As String = ""
            Dim Ordem1Valor As Double = 0
            Dim NumeroRequisicao As Integer? = Nothing
            Dim FKAnulacaoFutura As String = ""
            Dim DataAnulacaoFutura As String = ""
            Dim DataAnulacao As String = ""

            ' Debits are summed and rounded to two decimals, for example 1000.123 and 250.50 give
            ' 1250.62. An empty LMov would sum to 0, but the later read of LMov(0) needs at least
            ' one element anyway.
            Dim ValorOrdem1 = Math.Round(LMov.Sum(Function(x) x._ValorDebito), 2)

            NumeroFolhaCofre = "FOLH_VENC_" & FKFolhaVencimentos

            ' The sheet key is passed as the first argument here. The authorisation variant below
            ' passes it as the second argument instead.
            CodigoRubrica = VencimentosBD.GetNumerosFolhasVencimentos_ParaIGEFE(FKFolhaVencimentos)

            Dim tupleDadosAnulacao As Tuple(Of String, String)
            ' Annulment handling is the same as in the other builders: a current annulment without
            ' a date ends the method with Nothing, and otherwise any future annulment of the first
            ' movement is collected.
            If FKAnulacao <> 0 Then
                tupleDadosAnulacao = GetDadosAnulacao(LDTOAnulacoes, FKAnulacao)

                DataAnulacao = tupleDadosAnulacao.Item1

                If DataAnulacao = "" Then Return Nothing

            Else
                tupleDadosAnulacao = GetDadosAnulacao(LDTOAnulacoesFuturas, 0, LMov(0)._PKLancamentoConta)
                DataAnulacaoFutura = tupleDadosAnulacao.Item1
                FKAnulacaoFutura = tupleDadosAnulacao.Item2
            End If

            Dim DataPOCFormatado = UtilService.ToDDMMYYYY_ComTracos(DataPOC)

            ' Constant header letter and codes for the plain salary sheet. They differ from the
            ' Cab, Comp and authorisation variants only in the order number and the two codes.
            OperacaoCab = "D"
            NumeroOrdem1 = 6
            CodigoEntidadePrincipal = "241"
            CodigoOperacao = "13"

            Dim LOrdens As New List(Of PVrb)

            ' CodigoRubrica goes in the eleventh slot, and the rounded debit total goes in the
            ' eighth as the order value.
            LOrdens.Add(Get_PVRB(
                LMov,
                NumLanc,
                NumeroOrdem1,
                NumLanc,
                CodigoEntidadePrincipal,
                CodigoOperacao,
                DataPOCFormatado,
                ValorOrdem1,
                ,
                ,
                CodigoRubrica,
                ,
                ,
                ,
                SecundaryPOCCode,
                ,
                Ordem1CodigoECPP,
                Ordem1CodigoECPC,
                ,
                ,
                ,
                ,
                ,
                ,
                ,
                ,
                ,
                ,
                ,
                ,
                ,
                ,
                ,
                NumeroRequisicao,
                ,
                ,
                ,
                If(FKAnulacao <> 0, "A", ""),
                DataAnulacaoFutura,
                FKAnulacaoFutura,
                DataAnulacao
                ))

            ' The record number for this variant uses the "FOLH_VENC_" prefix, which the Cab and
            ' Comp variants also use.
            Dim PExp As New PExp(AnoLetivo, Ano, NumeroFolhaCofre, DataPOCFormatado, OperacaoCab, LOrdens)

            Return PExp

        End Function

        ''' <summary>
        ''' Builds the payment-authorisation export for a salary sheet. The authorisation document
        ''' number and date default to values derived from NumLanc and DataPOC. A matching entry in
        ''' LDTOExtra can replace them.
        ''' </summary>
        Private Function Get_PExp_FolhasVencimentos_AutPag(Ano As Integer, AnoLetivo As String, NumLanc As Integer,
                                       LMov As List(Of DTOLancamentoContaPOC),
                                       FKFolhaVencimentos As Integer,
                                       CodigoPOC As String, DataPOC As Date,
                                       FKAnulacao As Integer, LDTOAnulacoes As List(Of DTOLancamentoContaPOC),
                                       LDTOAnulacoesFuturas As List(Of DTOLancamentoContaPOC),
                                       LDTOExtra As List(Of DTOLancamentoContaPOCExtra)) As PExp
            Dim ContasBD As New ContasService
            Dim VencimentosBD As New VencimentosService

            Dim NumeroFolhaCofre As String = ""

            Dim OperacaoCab As String = ""
            Dim NumeroOrdem1 As Integer?
            Dim CodigoEntidadePrincipal As String = ""
            Dim CodigoOperacao As String = ""
            Dim SecundaryPOCCode As Integer? = Nothing

            Dim CodigoRubrica As String
            Dim Ordem1CodigoECPP As Integer? = Nothing
            Dim Ordem1CodigoECPC As Integer? = Nothing
            Dim NumeroDocMP As String = ""
            Dim DataAuto As String = ""
            Dim TextoExplicativo As String = ""
            Dim Ordem1Designacao As String = ""
            Dim Ordem1CodigoCPP As String = ""
            Dim Ordem1Valor As Double = 0
            Dim NumeroRequisicao As Integer? = Nothing
            Dim FKAnulacaoFutura As String = ""
            Dim DataAnulacaoFutura As String = ""
            Dim DataAnulacao As String = ""

            Dim ValorOrdem1 = Math.Round(LMov.Sum(Function(x) x._ValorDebito), 2)

            ' A negative sheet key means the caller did not know the sheet. The key is then taken
            ' from the first movement with a positive sheet key, so at least one such movement
            ' must exist in that case.
            If FKFolhaVencimentos < 0 Then
                FKFolhaVencimentos = LMov.FirstOrDefault(Function(x) x._FKFolhaVencimento > 0)._FKFolhaVencimento
            End If

            ' For example a sheet key of 42 gives "F_V_AUT_42".
            NumeroFolhaCofre = "F_V_AUT_" & FKFolhaVencimentos

            ' Unlike the other salary builders, the sheet key is supplied as the second argument
            ' of GetNumerosFolhasVencimentos_ParaIGEFE, with the first left out.
            CodigoRubrica = VencimentosBD.GetNumerosFolhasVencimentos_ParaIGEFE(, FKFolhaVencimentos)

            Dim tupleDadosAnulacao As Tuple(Of String, String)
            If FKAnulacao <> 0 Then
                tupleDadosAnulacao = GetDadosAnulacao(LDTOAnulacoes, FKAnulacao)

                DataAnulacao = tupleDadosAnulacao.Item1

                If DataAnulacao = "" Then Return Nothing

            Else
                tupleDadosAnulacao = GetDadosAnulacao(LDTOAnulacoesFuturas, 0, LMov(0)._PKLancamentoConta)
                DataAnulacaoFutura = tupleDadosAnulacao.Item1
                FKAnulacaoFutura = tupleDadosAnulacao.Item2
            End If

            Dim DataPOCFormatado = UtilService.ToDDMMYYYY_ComTracos(DataPOC)

            ' Constant header letter and codes for the payment-authorisation variant.
            OperacaoCab = "D"
            NumeroOrdem1 = 9
            CodigoEntidadePrincipal = "105"
            CodigoOperacao = "14"

            ' Default authorisation number built from the entry number, for example NumLanc 57
            ' gives "FVA57". The authorisation date defaults to the POC date.
            NumeroDocMP = "FVA" & NumLanc
            DataAuto = DataPOCFormatado

            'Se houver extra 
            Dim ExtraAT = LDTOExtra.FirstOrDefault(Function(x) x._PKLancamentoContaExtra = NumLanc)

            If ExtraAT IsNot Nothing AndAlso ExtraAT._NumeroAutorizacao <> 0 Then
                NumeroDocMP = "FVA" & ExtraAT._NumeroAutorizacao
                ' The stored authorisation date is used only when it is not empty, so an extra
                ' entry with a number but no date keeps the POC date.
                If ExtraAT._DataAutorizacao <> "" Then
                    DataAuto = ExtraAT._DataAutorizacao
                End If
            End If

            Dim LOrdens As New List(Of PVrb)

            ' The authorisation number and date go in the twentieth and twenty-first slots. Moving
            ' them breaks the export layout.
            LOrdens.Add(Get_PVRB(
                LMov,
                NumLanc,
                NumeroOrdem1,
                NumLanc,
                CodigoEntidadePrincipal,
                CodigoOperacao,
                DataPOCFormatado,
                ValorOrdem1,
                ,
                ,
                CodigoRubrica,
                ,
                ,
                ,
                SecundaryPOCCode,
                ,
                Ordem1CodigoECPP,
                Ordem1CodigoECPC,
                ,
                NumeroDocMP,
                DataAuto,
                ,
                ,
                ,
                ,
                ,
                ,
                ,
                ,
                ,
                ,
                ,
                ,
                NumeroRequisicao,
                ,
                ,
                ,
                If(FKAnulacao <> 0, "A", ""),
                DataAnulacaoFutura,
                FKAnulacaoFutura,
                DataAnulacao
           ))

            Dim PExp As New PExp(AnoLetivo, Ano, NumeroFolhaCofre, DataPOCFormatado, OperacaoCab, LOrdens)

            Return PExp

        End Function

        ''' <summary>
        ''' Builds the Cab export for a salary sheet. Its document code defaults to the entry number
        ''' and is replaced by the Cab number stored in LDTOExtra when that number is non-zero.
        ''' </summary>
        Private Function Get_PExp_FolhasVencimentos_Cab(Ano As Integer, AnoLetivo As String, NumLanc As Integer,
                                       LMov As List(Of DTOLancamentoContaPOC),
                                       FKFolhaVencimentos As Integer, LDTOExtra As List(Of DTOLancamentoContaPOCExtra),
                                       CodigoPOC As String, DataPOC As Date,
                                       FKAnulacao As Integer, LDTOAnulacoes As List(Of DTOLancamentoContaPOC),
                                       LDTOAnulacoesFuturas As List(Of DTOLancamentoContaPOC)) As PExp
            Dim ContasBD As New ContasService
            Dim VencimentosBD As New VencimentosService

            Dim NumeroFolhaCofre As String = ""

            Dim OperacaoCab As String = ""
            Dim NumeroOrdem1 As Integer?
            Dim CodigoEntidadePrincipal As String = ""
            Dim CodigoOperacao As String = ""
            Dim SecundaryPOCCode As Integer? = Nothing

            Dim Ordem1CodigoDocumentoMP As String = ""
            Dim CodigoRubrica As String = ""
            Dim Ordem1CodigoECPP As Integer? = Nothing
            Dim Ordem1CodigoECPC As Integer? = Nothing
            Dim NumeroRequisicao As Integer? = Nothing
            Dim FKAnulacaoFutura As String = ""
            Dim DataAnulacaoFutura As String = ""
            Dim DataAnulacao As String = ""

            ' Same rounded debit total as the other salary builders.
            Dim ValorOrdem1 = Math.Round(LMov.Sum(Function(x) x._ValorDebito), 2)

            NumeroFolhaCofre = "FOLH_VENC_" & FKFolhaVencimentos

            ' The sheet key is passed as the first argument, as in the plain salary builder.
            CodigoRubrica = VencimentosBD.GetNumerosFolhasVencimentos_ParaIGEFE(FKFolhaVencimentos)

            Dim tupleDadosAnulacao As Tuple(Of String, String)
            If FKAnulacao <> 0 Then
                tupleDadosAnulacao = GetDadosAnulacao(LDTOAnulacoes, FKAnulacao)

                DataAnulacao = tupleDadosAnulacao.Item1

                ' A current annulment without a date discards the record.
                If DataAnulacao = "" Then Return Nothing

            Else
                tupleDadosAnulacao = GetDadosAnulacao(LDTOAnulacoesFuturas, 0, LMov(0)._PKLancamentoConta)
                DataAnulacaoFutura = tupleDadosAnulacao.Item1
                FKAnulacaoFutura = tupleDadosAnulacao.Item2
            End If

            Dim DataPOCFormatado = UtilService.ToDDMMYYYY_ComTracos(DataPOC)

            ' Constant header letter and codes for the Cab variant.
            OperacaoCab = "D"
            NumeroOrdem1 = 3
            CodigoEntidadePrincipal = "103"
            CodigoOperacao = "6"

            ' Default document code, for example NumLanc 57 gives "CAB_FV57".
            Ordem1CodigoDocumentoMP = "CAB_FV" & NumLanc

            ' LDTOExtra is matched on the entry number. A Cab number of 0 keeps the default, and
            ' 310 gives "CAB_FV310".
            Dim ExtraCab = LDTOExtra.FirstOrDefault(Function(x) x._PKLancamentoContaExtra = NumLanc)
            If ExtraCab IsNot Nothing AndAlso ExtraCab._NumeroCabimento <> 0 Then
                Ordem1CodigoDocumentoMP = "CAB_FV" & ExtraCab._NumeroCabimento
            End If

            Dim LOrdens As New List(Of PVrb)

            ' In this variant the document code fills the ninth slot. The Comp variant uses the
            ' tenth slot instead.
            LOrdens.Add(Get_PVRB(
                LMov,
                NumLanc,
                NumeroOrdem1,
                NumLanc,
                CodigoEntidadePrincipal,
                CodigoOperacao,
                DataPOCFormatado,
                ValorOrdem1,
                Ordem1CodigoDocumentoMP,
                ,
                CodigoRubrica,
                ,
                ,
                ,
                SecundaryPOCCode,
                ,
                Ordem1CodigoECPP,
                Ordem1CodigoECPC,
                ,
                ,
                ,
                ,
                ,
                ,
                ,
                ,
                ,
                ,
                ,
                ,
                ,
                ,
                ,
                NumeroRequisicao,
                ,
                ,
                ,
                If(FKAnulacao <> 0, "A", ""),
                DataAnulacaoFutura,
                FKAnulacaoFutura,
                DataAnulacao
                ))

            Dim PExp As New PExp(AnoLetivo, Ano, NumeroFolhaCofre, DataPOCFormatado, OperacaoCab, LOrdens)

            Return PExp

        End Function

        ''' <summary>
        ''' Builds the Comp export for a salary sheet. It mirrors the Cab variant, except that it
        ''' uses the Comp number from LDTOExtra and places the document code in a different slot.
        ''' </summary>
        Private Function Get_PExp_FolhasVencimentos_Comp(Ano As Integer, AnoLetivo As String, NumLanc As Integer,
                                       LMov As List(Of DTOLancamentoContaPOC),
                                       FKFolhaVencimentos As Integer, LDTOExtra As List(Of DTOLancamentoContaPOCExtra),
                                       CodigoPOC As String, DataPOC As Date,
                                       FKAnulacao As Integer, LDTOAnulacoes As List(Of DTOLancamentoContaPOC),
                                       LDTOAnulacoesFuturas As List(Of DTOLancamentoContaPOC)) As PExp
            Dim ContasBD As New ContasService
            Dim VencimentosBD As New VencimentosService

            Dim NumeroFolhaCofre As String = ""

            Dim OperacaoCab As String = ""
            Dim NumeroOrdem1 As Integer?
            Dim CodigoEntidadePrincipal As String = ""
            Dim CodigoOperacao As String = ""
            Dim SecundaryPOCCode As Integer? = Nothing

            Dim Ordem1CodigoDocumentoMP As String = ""
            Dim CodigoRubrica As String = ""
            Dim Ordem1CodigoECPP As Integer? = Nothing
            Dim Ordem1CodigoECPC As Integer? = Nothing
            Dim NumeroRequisicao As Integer? = Nothing
            Dim FKAnulacaoFutura As String = ""
            Dim DataAnulacaoFutura As String = ""
            Dim DataAnulacao As String = ""
            Dim Numero As String = ""

            Dim ValorOrdem1 = Math.Round(LMov.Sum(Function(x) x._ValorDebito), 2)

            NumeroFolhaCofre = "FOLH_VENC_" & FKFolhaVencimentos

            ' The value returned for the sheet is kept in Numero and passed in the eleventh slot,
            ' the same slot the other salary builders use for CodigoRubrica.
            Numero = VencimentosBD.GetNumerosFolhasVencimentos_ParaIGEFE(FKFolhaVencimentos)

            Dim tupleDadosAnulacao As Tuple(Of String, String)
            If FKAnulacao <> 0 Then
                tupleDadosAnulacao = GetDadosAnulacao(LDTOAnulacoes, FKAnulacao)

                DataAnulacao = tupleDadosAnulacao.Item1

                ' A current annulment without a date discards the record.
                If DataAnulacao = "" Then Return Nothing

            Else
                tupleDadosAnulacao = GetDadosAnulacao(LDTOAnulacoesFuturas, 0, LMov(0)._PKLancamentoConta)
                DataAnulacaoFutura = tupleDadosAnulacao.Item1
                FKAnulacaoFutura = tupleDadosAnulacao.Item2
            End If

            Dim DataPOCFormatado = UtilService.ToDDMMYYYY_ComTracos(DataPOC)

            ' Constant header letter and codes for the Comp variant.
            OperacaoCab = "D"
            NumeroOrdem1 = 4
            CodigoEntidadePrincipal = "104"
            CodigoOperacao = "7"

            ' Default document code, for example NumLanc 57 gives "COMP_FV57".
            Ordem1CodigoDocumentoMP = "COMP_FV" & NumLanc

            ' LDTOExtra is matched on the entry number. A Comp number of 0 keeps the default, and
            ' 420 gives "COMP_FV420".
            Dim ExtraComp = LDTOExtra.FirstOrDefault(Function(x) x._PKLancamentoContaExtra = NumLanc)
            If ExtraComp IsNot Nothing AndAlso ExtraComp._NumeroCompromisso <> 0 Then
                Ordem1CodigoDocumentoMP = "COMP_FV" & ExtraComp._NumeroCompromisso
            End If

            Dim LOrdens As New List(Of PVrb)

            ' The document code goes in the tenth slot, leaving the ninth (used by the Cab
            ' variant) empty.
            LOrdens.Add(Get_PVRB(
                LMov,
                NumLanc,
                NumeroOrdem1,
                NumLanc,
                CodigoEntidadePrincipal,
                CodigoOperacao,
                DataPOCFormatado,
                ValorOrdem1,
                ,
                Ordem1CodigoDocumentoMP,
                Numero,
                ,
                ,
                ,
                SecundaryPOCCode,
                ,
                Ordem1CodigoECPP,
                Ordem1CodigoECPC,
                ,
                ,
                ,
                ,
                ,
                ,
                ,
                ,
                ,
                ,
                ,
                ,
                ,
                ,
                ,
                NumeroRequisicao,
                ,
                ,
                ,
                If(FKAnulacao <> 0, "A", ""),
                DataAnulacaoFutura,
                FKAnulacaoFutura,
                DataAnulacao))

            Dim PExp As New PExp(AnoLetivo, Ano, NumeroFolhaCofre, DataPOCFormatado, OperacaoCab, LOrdens)

            Return PExp

        End Function

        ''' <summary>
        ''' Builds the export for an uncollected revenue. Most of its data comes from the revenue
        ''' row itself rather than from LMov. The row decides the operation code, the order date,
        ''' the taxpayer number and whether the entry is a reversal. Returns Nothing when an
        ''' annulment has no date or when the revenue row does not exist.
        ''' </summary>
        Private Function Get_PExp_ReceitasNaoCobradas(Ano As Integer, AnoLetivo As String, NumLanc As Integer,
                                 LMov As List(Of DTOLancamentoContaPOC),
                                 FKReceitaNaoCobrada As Integer, CodigoPOC As String, DataPOC As Date, FKAnulacao As Integer, LDTOAnulacoes As List(Of DTOLancamentoContaPOC),
                                 LDTOAnulacoesFuturas As List(Of DTOLancamentoContaPOC),
                                 lRecNCEstornoFuturas As List(Of Tuple(Of Integer, String, String))) As PExp

            Dim ContasBD As New ContasService


            Dim NumeroFolhaCofre As String = ""

            Dim OperacaoCab As String = ""
            Dim NumeroOrdem1 As Integer?
            Dim CodigoEntidadePrincipal As String = ""
            Dim CodigoOperacao As String = ""
            Dim NumeroContribuinte As Integer? = Nothing
            ' The nature code starts as "PT" and is cleared further down only for taxpayer number
            ' 999999999.
            Dim Ordem1CodigoNatureza As String = "PT"
            Dim Ordem1CodigoECPP As Integer? = Nothing
            Dim NumeroRequisicao As Integer? = Nothing
            Dim Ordem1CodigoECPC As Integer? = Nothing
            Dim TextoExplicativo As String = ""
            Dim Ordem1Designacao As String = ""
            Dim Ordem1CodigoCPP As String = ""
            Dim Ordem1CodigoCPC As String = ""
            Dim FKAnulacaoFutura As String = ""
            Dim DataAnulacaoFutura As String = ""
            Dim DataAnulacao As String = ""
            Dim ValorProc As Double = 0
            Dim Data As String = ""
            Dim NumeroAnulacao As String = ""

            ' For example revenue key 73 gives "REC_NC_73".
            NumeroFolhaCofre = "REC_NC_" & FKReceitaNaoCobrada


            Dim tupleDadosAnulacao As Tuple(Of String, String)

            ' This annulment lookup runs before the revenue row is read. The reversal logic below
            ' can later overwrite the dates and key found here.
            If FKAnulacao <> 0 Then

                tupleDadosAnulacao = GetDadosAnulacao(LDTOAnulacoes, FKAnulacao)

                DataAnulacao = tupleDadosAnulacao.Item1

                If DataAnulacao = "" Then Return Nothing

            Else
                tupleDadosAnulacao = GetDadosAnulacao(LDTOAnulacoesFuturas, 0, LMov(0)._PKLancamentoConta)
                DataAnulacaoFutura = tupleDadosAnulacao.Item1
                FKAnulacaoFutura = tupleDadosAnulacao.Item2
            End If


            Dim DataPOCFormatado = UtilService.ToDDMMYYYY_ComTracos(DataPOC)

            ' Default header letter and codes for uncollected revenues. CodigoOperacao may be
            ' changed below.
            OperacaoCab = "R"
            NumeroOrdem1 = 18
            CodigoEntidadePrincipal = "252"
            CodigoOperacao = "23"

            Dim TipoJuro_Multa As String = ""

            ' The revenue row is loaded by its key. IsNew means no row was found, and then nothing
            ' is exported.
            Dim DTORecNCobrada As New DALContab.M_ReceitasNaoCobradas(FKReceitaNaoCobrada)
            If DTORecNCobrada.IsNew Then Return Nothing

            ' Movement types 12 and 13 switch the operation code from "23" to "22". The HasValue
            ' check keeps a null type from being compared.
            If DTORecNCobrada.FK_TipoMovimentoFolhaCofreASEHasValue AndAlso {12, 13}.Contains(DTORecNCobrada.FK_TipoMovimentoFolhaCofreASE) Then
                CodigoOperacao = "22"
            End If


            ' The order uses the revenue date rather than the POC date. The PExp header still uses
            ' DataPOCFormatado.
            Data = UtilService.ToDDMMYYYY_ComTracos(DTORecNCobrada.DataReceita)

            ' Receipt numbers are stored negative for some rows, so the absolute value is taken.
            ' For example -345 becomes "345" through the implicit conversion to String.
            NumeroAnulacao = If(DTORecNCobrada.NumeroRecebimento < 0, -1 * DTORecNCobrada.NumeroRecebimento, DTORecNCobrada.NumeroRecebimento)

            ' The NIF is converted only when it is not blank. A blank NIF leaves
            ' NumeroContribuinte as Nothing, and a non-numeric one makes CInt throw.
            If Trim(DTORecNCobrada.NIFCliente) <> "" Then
                NumeroContribuinte = CInt(DTORecNCobrada.NIFCliente)
            End If

            ' The collected amount is also sent as a positive value, for example -80.50 becomes
            ' 80.50.
            ValorProc = If(DTORecNCobrada.MontanteCobrado < 0, -1 * DTORecNCobrada.MontanteCobrado, DTORecNCobrada.MontanteCobrado)

            Dim tupleNumLancEstorno As Tuple(Of String, String)
            Dim FKFolhaCofreOrigem As Integer

            Dim tupleEstorno As Tuple(Of Integer, String, String)

            ' A reversed revenue is exported as operation "41" with the "E" flag. The exception is
            ' from 2018 onward when the row sits in column 6 of the cash sheet: then the empty
            ' branch leaves the operation code and the annulment data unchanged.
            If DTORecNCobrada.ReceitaEstornadaHasValue AndAlso DTORecNCobrada.ReceitaEstornada Then
                If Ano >= 2018 AndAlso DTORecNCobrada.NumeroColunaFolhaCofre = 6 Then

                Else

                    CodigoOperacao = "41"
                    TipoJuro_Multa = "E"
                    ' The annulment date is taken from the entry that originated the reversal and
                    ' replaces any date set by GetDadosAnulacao.
                    tupleNumLancEstorno = GetNumLancamentoOrigemEstornoReceitaNC(Ano, DTORecNCobrada.NumeroRecebimento)
                    DataAnulacao = tupleNumLancEstorno.Item1

                    ' If no origin entry is found by receipt number alone, the origin cash sheet
                    ' key is looked up and the search is repeated with it. A key of 0 leaves
                    ' DataAnulacao empty.
                    If Trim(DataAnulacao) = "" Then

                        FKFolhaCofreOrigem = (New ReceitaNaoCobradaService).GetFKFolhaCofreDaOrigemDoEstorno(Ano, DTORecNCobrada.NumeroRecebimento)

                        If FKFolhaCofreOrigem <> 0 Then
                            tupleNumLancEstorno = GetNumLancamentoOrigemEstornoReceitaNC(Ano, DTORecNCobrada.NumeroRecebimento, FKFolhaCofreOrigem)

                            DataAnulacao = tupleNumLancEstorno.Item1
                        End If
                    End If
                End If

            Else

                ' For a revenue that is not yet reversed, a future reversal listed in
                ' lRecNCEstornoFuturas (revenue key, date, key) overrides the future annulment
                ' values from GetDadosAnulacao. The same 2018 column 6 exception applies.
                If lRecNCEstornoFuturas IsNot Nothing AndAlso lRecNCEstornoFuturas.Count > 0 Then
                    tupleEstorno = lRecNCEstornoFuturas.FirstOrDefault(Function(x) x.Item1 = FKReceitaNaoCobrada)

                    If tupleEstorno IsNot Nothing Then

                        If Ano >= 2018 AndAlso DTORecNCobrada.NumeroColunaFolhaCofre = 6 Then

                        Else

                            DataAnulacaoFutura = tupleEstorno.Item2
                            FKAnulacaoFutura = tupleEstorno.Item3
                        End If

                    End If

                End If

            End If

            ' NumeroContribuinte is nullable. When it is Nothing the comparison yields Nothing,
            ' which If treats as false, so "PT" is kept.
            If NumeroContribuinte = 999999999 Then
                Ordem1CodigoNatureza = ""
            End If


            Dim LOrdens As New List(Of PVrb)

            ' Here the fifteenth and sixteenth slots carry the taxpayer number and nature code.
            ' The twenty-ninth and thirtieth slots carry the positive receipt number and the
            ' revenue date.
            LOrdens.Add(Get_PVRB(
                LMov,
                NumLanc,
                NumeroOrdem1,
                NumLanc,
                CodigoEntidadePrincipal,
                CodigoOperacao,
                Data,
                ValorProc,
                ,
                ,
                ,
                ,
                ,
                ,
                NumeroContribuinte,
                Ordem1CodigoNatureza,
                Ordem1CodigoECPP,
                Ordem1CodigoECPC,
                ,
                ,
                ,
                ,
                ,
                ,
                ,
                ,
                ,
                ,
                NumeroAnulacao,
                Data,
                ,
                ,
                ,
                NumeroRequisicao,
                ,
                ,
                ,
                If(FKAnulacao <> 0, "A", TipoJuro_Multa),
                DataAnulacaoFutura,
                FKAnulacaoFutura,
                DataAnulacao
                ))

            ' The header uses the POC date even though the order above carries the revenue date.
            Dim PExp As New PExp(AnoLetivo, Ano, NumeroFolhaCofre, DataPOCFormatado, OperacaoCab, LOrdens)

            Return PExp

        End Function

    End Class


End Namespace
