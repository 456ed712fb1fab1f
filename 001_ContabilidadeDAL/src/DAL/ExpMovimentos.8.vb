' Builds EXP_POCE export records for opening-balance movements and for the four kinds of balance
' movement. Each private builder works the same way. It forms a record key from a prefix plus a
' foreign key, turns the movement date into text and totals the debit values. It then resolves
' annulment codes from the two annulment lists and passes everything positionally to Get_PVRB.
' Get_PVRB numbers the movements as export lines and wraps them in one PVrb, which becomes the
' only voucher of a new PExp. A builder returns Nothing when an annulled movement has no code, and
' every path that produces a PExp reads the first movement, so the list must not be empty.
Imports ContabilidadeDAL.DALDTOs
Imports IGeFEModels.BaseModels
Imports Galmelio.MoradaModels
Imports GalmelioAuxDAL.DAL
Imports GalmelioModels.BaseModels
Imports System.Data
Imports System.Data.SqlClient
Imports TribunalContasModels.BaseModels

Namespace DAL
Partial Public Class ExpMovimentos

    ''' <summary>
    ''' Builds the opening-balance export for one entry. The caller supplies the tpexp, Fase, Diario
    ''' and tpDoc values. Unlike the balance builders, its total covers every movement in LMov,
    ''' apart from one excluded account, and is not filtered by NumLanc.
    ''' </summary>
    Private Function Get_PExp_SaldoInicial(Ano As Integer,
                                           AnoLetivo As String,
                                           NumLanc As Integer,
                                           LMov As List(Of DTOLancamentoContaPOC),
                                           FKSaldoInicial As Integer,
                                           TipoMovimento As String,
                                           CodigoPOC As String,
                                           DataPOC As Date,
                                           FKAnulacao As Integer,
                                           tpexp As String,
                                           Fase As Integer?,
                                           Diario As String,
                                           tpDoc As String,
                                           LDTOAnulacoes As List(Of DTOLancamentoContaPOC),
                                           LDTOAnulacoesFuturas As List(Of DTOLancamentoContaPOC)) As EXP_POCE.PExp

        Dim ContasService As New ContasService
        Dim NVrb As String = ""
        ' LC, LD, LP and NBalanco are never assigned in this method, so they reach Get_PVRB as
        ' Nothing. By position they fill nifterc, tpentparc, condpag and nreq.
        Dim LC As Integer?
        Dim LD As Integer?
        Dim LP As Integer?
        Dim Tituloincial As String = ""
        Dim Tituloatual As String = ""
        Dim Mntdoc As Double = 0
        Dim NBalanco As Integer?
        Dim Notas As String = ""
        Dim CodAnulacao As String = ""
        Dim CodAnulada As String = ""
        ' The same date text serves as the voucher's document date and as the PExp date.
        Dim Datadoc As String = UtilService.ToDDMMYYYY_ComTracos(DataPOC)
        'Recebe o PK do Saldo Inicial
        If LMov.Select(Function(x) x._CodigoTipoLancamento).Distinct.ToList.Count > 1 Then
            ' A list that mixes more than one lancamento type gets the generic prefix, so
            ' FKSaldoInicial 15 gives "SI_15" whatever TipoMovimento says.
            NVrb = "SI_" & FKSaldoInicial
        Else
            ' Reached for a single lancamento type, and also for an empty list, whose distinct
            ' count is 0. With TipoMovimento equal to the receipts short name and FKSaldoInicial
            ' 15 the key is "SI_RA_15". A TipoMovimento that matches no case leaves NVrb as an
            ' empty string.
            Select Case TipoMovimento
                Case OrigemLancamento.RECEITAARR.NomeReduzido
                    NVrb = "SI_RA_" & FKSaldoInicial
                Case OrigemLancamento.CONTCARTOES.NomeReduzido
                    NVrb = "SI_CC_" & FKSaldoInicial
                Case OrigemLancamento.IMOBILIZADO.NomeReduzido
                    NVrb = "SI_IM_" & FKSaldoInicial
                Case OrigemLancamento.SIEXIST.NomeReduzido
                    NVrb = "SI_EX_" & FKSaldoInicial
                Case OrigemLancamento.DIVIDASTERC.NomeReduzido
                    NVrb = "SI_DI_" & FKSaldoInicial
                Case OrigemLancamento.SALDOSFF.NomeReduzido
                    NVrb = "SI_FF_" & FKSaldoInicial
            End Select
        End If

        Dim LMovFiltrada As List(Of DTOLancamentoContaPOC)
        ' Movements on account "251721" are left out of the document total only. The full LMov
        ' still goes to Get_PVRB, so their lines are still exported.
        LMovFiltrada = LMov.Where(Function(x) Not {"251721"}.Contains(x._ContaPOC)).ToList
        ' Worked example: debits of 120.50 and 30.25 on other accounts plus 40 on the excluded
        ' account give a total of 150.75.
        Mntdoc = Math.Round(LMovFiltrada.Sum(Function(x) x._ValorDebito), 2)

        ' A non-zero FKAnulacao marks this entry as an annulment, so the code of the annulled
        ' entry is looked up in LDTOAnulacoes.
        If FKAnulacao <> 0 Then
            CodAnulada = GetDadosAnulacao(LDTOAnulacoes, FKAnulacao, 0).Item1
            If CodAnulada = "" Then
                ' An annulment whose original has no code yields no export, so callers must handle
                ' Nothing instead of a PExp.
                Return Nothing
            End If
        Else
            ' For an ordinary entry, LDTOAnulacoesFuturas is searched by the PK of the first
            ' movement. Item1 gives the code of any later annulment and Item2 gives the notes.
            ' This is where an empty LMov would throw.
            Dim DadosAux = GetDadosAnulacao(LDTOAnulacoesFuturas, 0, LMov(0)._PKLancamentoConta)
            CodAnulacao = DadosAux.Item1
            Notas = DadosAux.Item2
        End If

        Dim LP_PVRB As New List(Of EXP_POCE.PVrb)
        ' The arguments are positional. NumLanc fills both NumLanc and the voucher number nvrb,
        ' and the trailing "A" marker, CodAnulacao, Notas and CodAnulada land in the
        ' docesp/ndocesp/dtdocesp/ndocaft slots, so inserting or removing one argument shifts
        ' every later value.
        LP_PVRB.Add(Get_PVRB(LMov, NumLanc, Fase, NumLanc, Diario, tpDoc, Datadoc, Mntdoc, "", "", "", "", "", 0, LC, "", LD, LP, "", "", "", "", "", "", "", "", 0, "", "", "", "", "", 0, NBalanco, "", "", "", If(FKAnulacao <> 0, "A", ""), CodAnulacao, Notas, CodAnulada, "", ""))
        ' The PExp carries the prefixed key NVrb, while its single PVrb carries NumLanc as its own
        ' number.
        Dim Expor_PExp As New EXP_POCE.PExp(AnoLetivo, Ano, NVrb, Datadoc, tpexp, LP_PVRB)
        Return Expor_PExp
    End Function

    ''' <summary>
    ''' Builds the export for a stock balance entry, keyed by R._FKBalancoExistencias. It has an
    ''' empty tpexp and fixed fase, diario and tpdoc values. R supplies the date, key and annulment
    ''' link, while LMov supplies the lines and the total.
    ''' </summary>
    Private Function Get_PExp_Balanco(Ano As Integer,
                                      AnoLetivo As String,
                                      NumLanc As Integer,
                                      LMov As List(Of DTOLancamentoContaPOC),
                                      R As DTOLancamentoContaPOC,
                                      LDTOAnulacoes As List(Of DTOLancamentoContaPOC),
                                      LDTOAnulacoesFuturas As List(Of DTOLancamentoContaPOC)) As EXP_POCE.PExp

        Dim ContasService As New ContasService
        ' Key example: _FKBalancoExistencias 8 gives "BA_8".
        Dim NVrb As String = "BA_" & R._FKBalancoExistencias
        Dim tpexp As String = ""
        Dim LP_PVRB As New List(Of EXP_POCE.PVrb)
        ' These three values feed Get_PVRB's fase, diario and tpdoc parameters by position, so
        ' every balance voucher gets fase 22, diario "291" and tpdoc "44".
        Dim LC As Integer = 22
        Dim LD As String = "291"
        Dim LP As String = "44"
        Dim Datadoc As String = UtilService.ToDDMMYYYY_ComTracos(R._DataLancamento)
        Dim Tituloincial As String = ""
        Dim Tituloatual As String = ""
        Dim NProc As String = ""
        Dim RefFatura As String = ""
        Dim DataFatura As String = ""
        Dim mntdocterc As Double = 0
        ' A zero Nif is turned into Nothing inside Get_PVRB, so the exported nifterc stays empty.
        ' TpEntParc, CondPag and NReq pass through as 0.
        Dim Nif As Integer = 0
        Dim TpEntParc As Integer = 0
        Dim CondPag As Integer = 0
        Dim NAutoPag As String = ""
        Dim DtAutoPag As String = ""
        Dim NPag As String = ""
        Dim DtPag As String = ""
        Dim PrdCmpl As String = ""
        Dim MntPago As Double = 0
        Dim NReq As Integer = 0
        Dim CodAnulacao As String = ""
        Dim Notas As String = ""
        Dim CodAnulada As String = ""

        ' Only movements whose _NumLancamento equals NumLanc count toward the total, but Get_PVRB
        ' still emits a line for every movement in LMov. The sum is not rounded here; Get_PVRB
        ' rounds it to two decimals.
        Dim Mnt As Double = LMov.FindAll(Function(x) x._NumLancamento = NumLanc).Sum(Function(y) y._ValorDebito)
        ' The annulment link comes from R._AnulacaoDePK instead of a parameter. A non-zero value
        ' needs a resolvable code, otherwise the method returns Nothing.
        If R._AnulacaoDePK <> 0 Then
            CodAnulada = GetDadosAnulacao(LDTOAnulacoes, R._AnulacaoDePK, 0).Item1
            If CodAnulada = "" Then
                Return Nothing
            End If
        Else
            ' The future-annulment lookup uses the first movement of LMov, not R, so R is assumed
            ' to describe the same entry.
            Dim DadosAux = GetDadosAnulacao(LDTOAnulacoesFuturas, 0, LMov(0)._PKLancamentoConta)
            CodAnulacao = DadosAux.Item1
            Notas = DadosAux.Item2
        End If

        ' Same positional layout as the opening-balance call, except that the fixed fase, diario
        ' and tpdoc values and the zeroed third-party fields fill the early slots.
        LP_PVRB.Add(Get_PVRB(LMov, NumLanc, LC, NumLanc, LD, LP, Datadoc, Mnt, Tituloincial, Tituloatual, NProc, RefFatura, DataFatura, mntdocterc, Nif, "", TpEntParc, CondPag, "", NAutoPag, DtAutoPag, NPag, "", DtPag, PrdCmpl, "", MntPago, "", "", "", "", "", 0, NReq, "", "", "", If(R._AnulacaoDePK <> 0, "A", ""), CodAnulacao, Notas, CodAnulada, "", ""))

        Dim Expor_PExp As New EXP_POCE.PExp(AnoLetivo, Ano, NVrb, Datadoc, tpexp, LP_PVRB)
        Return Expor_PExp
    End Function

    ''' <summary>
    ''' Same as Get_PExp_Balanco, but keyed by R._FKBalancoSASE with the "BA_S_" prefix, so the two
    ''' balance sources produce distinct keys for equal foreign keys.
    ''' </summary>
    Private Function Get_PExp_BalancoSASE(Ano As Integer,
                                          AnoLetivo As String,
                                          NumLanc As Integer,
                                          LMov As List(Of DTOLancamentoContaPOC),
                                          R As DTOLancamentoContaPOC,
                                          LDTOAnulacoes As List(Of DTOLancamentoContaPOC),
                                          LDTOAnulacoesFuturas As List(Of DTOLancamentoContaPOC)) As EXP_POCE.PExp

        Dim ContasService As New ContasService
        ' Key example: _FKBalancoSASE 8 gives "BA_S_8", which stays apart from the stock balance
        ' key "BA_8".
        Dim NVrb As String = "BA_S_" & R._FKBalancoSASE
        Dim tpexp As String = ""
        Dim LP_PVRB As New List(Of EXP_POCE.PVrb)
        Dim LC As Integer = 22
        Dim LD As String = "291"
        Dim LP As String = "44"
        Dim Datadoc As String = UtilService.ToDDMMYYYY_ComTracos(R._DataLancamento)
        Dim Tituloincial As String = ""
        Dim Tituloatual As String = ""
        Dim NProc As String = ""
        Dim RefFatura As String = ""
        Dim DataFatura As String = ""
        Dim mntdocterc As Double = 0
        Dim Nif As Integer = 0
        Dim TpEntParc As Integer = 0
        Dim CondPag As Integer = 0
        Dim NAutoPag As String = ""
        Dim DtAutoPag As String = ""
        Dim NPag As String = ""
        Dim DtPag As String = ""
        Dim PrdCmpl As String = ""
        Dim MntPago As Double = 0
        Dim NReq As Integer = 0
        Dim CodAnulacao As String = ""
        Dim Notas As String = ""
        Dim CodAnulada As String = ""

        ' Total of the debits for NumLanc only; LMov is still exported in full as lines.
        Dim Mnt As Double = LMov.FindAll(Function(x) x._NumLancamento = NumLanc).Sum(Function(y) y._ValorDebito)

        ' An annulment whose original code cannot be found returns Nothing, as in the other
        ' builders.
        If R._AnulacaoDePK <> 0 Then
            CodAnulada = GetDadosAnulacao(LDTOAnulacoes, R._AnulacaoDePK, 0).Item1
            If CodAnulada = "" Then
                Return Nothing
            End If
        Else
            ' Future annulment code and notes are keyed by the first movement's PK.
            Dim DadosAux = GetDadosAnulacao(LDTOAnulacoesFuturas, 0, LMov(0)._PKLancamentoConta)
            CodAnulacao = DadosAux.Item1
            Notas = DadosAux.Item2
        End If

        ' The positional argument list matches Get_PExp_Balanco exactly. Keep the two in step when
        ' one changes.
        LP_PVRB.Add(Get_PVRB(LMov, NumLanc, LC, NumLanc, LD, LP, Datadoc, Mnt, Tituloincial, Tituloatual, NProc, RefFatura, DataFatura, mntdocterc, Nif, "", TpEntParc, CondPag, "", NAutoPag, DtAutoPag, NPag, "", DtPag, PrdCmpl, "", MntPago, "", "", "", "", "", 0, NReq, "", "", "", If(R._AnulacaoDePK <> 0, "A", ""), CodAnulacao, Notas, CodAnulada, "", ""))

        Dim Expor_PExp As New EXP_POCE.PExp(AnoLetivo, Ano, NVrb, Datadoc, tpexp, LP_PVRB)
        Return Expor_PExp
    End Function

    ''' <summary>
    ''' Regularisation variant of the stock balance export. It differs from Get_PExp_Balanco only in
    ''' the "BA_REG_" key prefix and in tpexp "D".
    ''' </summary>
    Private Function Get_PExp_BalancoReg(Ano As Integer,
                                         AnoLetivo As String,
                                         NumLanc As Integer,
                                         LMov As List(Of DTOLancamentoContaPOC),
                                         R As DTOLancamentoContaPOC,
                                         LDTOAnulacoes As List(Of DTOLancamentoContaPOC),
                                         LDTOAnulacoesFuturas As List(Of DTOLancamentoContaPOC)) As EXP_POCE.PExp

        Dim ContasService As New ContasService
        'Movimento Regularização
        Dim NVrb As String = "BA_REG_" & R._FKBalancoExistencias
        ' "D" is the only value that sets these regularisation exports apart from the plain
        ' balance exports at PExp level.
        Dim tpexp As String = "D"
        Dim LP_PVRB As New List(Of EXP_POCE.PVrb)
        Dim LC As Integer = 22
        Dim LD As String = "291"
        Dim LP As String = "44"
        Dim Datadoc As String = UtilService.ToDDMMYYYY_ComTracos(R._DataLancamento)
        Dim Tituloincial As String = ""
        Dim Tituloatual As String = ""
        Dim NProc As String = ""
        Dim RefFatura As String = ""
        Dim DataFatura As String = ""
        Dim mntdocterc As Double = 0
        Dim Nif As Integer = 0
        Dim TpEntParc As Integer = 0
        Dim CondPag As Integer = 0
        Dim NAutoPag As String = ""
        Dim DtAutoPag As String = ""
        Dim NPag As String = ""
        Dim DtPag As String = ""
        Dim PrdCmpl As String = ""
        Dim MntPago As Double = 0
        Dim NReq As Integer = 0
        Dim CodAnulacao As String = ""
        Dim Notas As String = ""
        Dim CodAnulada As String = ""

        ' Debits for NumLanc only; e.g. debits of 10 and 5 for NumLanc plus 7 for another entry
        ' give 15.
        Dim Mnt As Double = LMov.FindAll(Function(x) x._NumLancamento = NumLanc).Sum(Function(y) y._ValorDebito)
        If R._AnulacaoDePK <> 0 Then
            ' Resolve the code of the annulled entry. An empty result aborts the export with
            ' Nothing.
            CodAnulada = GetDadosAnulacao(LDTOAnulacoes, R._AnulacaoDePK, 0).Item1
            If CodAnulada = "" Then
                Return Nothing
            End If
        Else
            ' Ordinary entry: picks up the code and notes of any later annulment of the first
            ' movement.
            Dim DadosAux = GetDadosAnulacao(LDTOAnulacoesFuturas, 0, LMov(0)._PKLancamentoConta)
            CodAnulacao = DadosAux.Item1
            Notas = DadosAux.Item2
        End If

        ' Positional call shared with the other balance builders; fase 22, diario "291" and tpdoc
        ' "44" come from LC, LD and LP.
        LP_PVRB.Add(Get_PVRB(LMov, NumLanc, LC, NumLanc, LD, LP, Datadoc, Mnt, Tituloincial, Tituloatual, NProc, RefFatura, DataFatura, mntdocterc, Nif, "", TpEntParc, CondPag, "", NAutoPag, DtAutoPag, NPag, "", DtPag, PrdCmpl, "", MntPago, "", "", "", "", "", 0, NReq, "", "", "", If(R._AnulacaoDePK <> 0, "A", ""), CodAnulacao, Notas, CodAnulada, "", ""))

        Dim Expor_PExp As New EXP_POCE.PExp(AnoLetivo, Ano, NVrb, Datadoc, tpexp, LP_PVRB)
        Return Expor_PExp
    End Function

    ''' <summary>
    ''' Regularisation variant keyed by R._FKBalancoSASE. It combines the "BA_REG_S_" prefix with
    ''' tpexp "D" and otherwise matches the other balance builders.
    ''' </summary>
    Private Function Get_PExp_BalancoRegSASE(Ano As Integer,
                                             AnoLetivo As String,
                                             NumLanc As Integer,
                                             LMov As List(Of DTOLancamentoContaPOC),
                                             R As DTOLancamentoContaPOC,
                                             LDTOAnulacoes As List(Of DTOLancamentoContaPOC),
                                             LDTOAnulacoesFuturas As List(Of DTOLancamentoContaPOC)) As EXP_POCE.PExp

        Dim ContasService As New ContasService
        'Movimento Regularização
        Dim NVrb As String = "BA_REG_S_" & R._FKBalancoSASE
        ' Marks the record as a regularisation, like Get_PExp_BalancoReg.
        Dim tpexp As String = "D"
        Dim LP_PVRB As New List(Of EXP_POCE.PVrb)
        Dim LC As Integer = 22
        Dim LD As String = "291"
        Dim LP As String = "44"
        Dim Datadoc As String = UtilService.ToDDMMYYYY_ComTracos(R._DataLancamento)
        Dim Tituloincial As String = ""
        Dim Tituloatual As String = ""
        Dim NProc As String = ""
        Dim RefFatura As String = ""
        Dim DataFatura As String = ""
        Dim mntdocterc As Double = 0
        Dim Nif As Integer = 0
        Dim TpEntParc As Integer = 0
        Dim CondPag As Integer = 0
        Dim NAutoPag As String = ""
        Dim DtAutoPag As String = ""
        Dim NPag As String = ""
        Dim DtPag As String = ""
        Dim PrdCmpl As String = ""
        Dim MntPago As Double = 0
        Dim NReq As Integer = 0
        Dim CodAnulacao As String = ""
        Dim Notas As String = ""
        Dim CodAnulada As String = ""

        ' Only movements of entry NumLanc are summed.
        Dim Mnt As Double = LMov.FindAll(Function(x) x._NumLancamento = NumLanc).Sum(Function(y) y._ValorDebito)
        If R._AnulacaoDePK <> 0 Then
            ' Annulments need the annulled entry's code; without it the method returns Nothing.
            CodAnulada = GetDadosAnulacao(LDTOAnulacoes, R._AnulacaoDePK, 0).Item1
            If CodAnulada = "" Then
                Return Nothing
            End If
        Else
            ' The first movement's PK drives the future-annulment lookup.
            Dim DadosAux = GetDadosAnulacao(LDTOAnulacoesFuturas, 0, LMov(0)._PKLancamentoConta)
            CodAnulacao = DadosAux.Item1
            Notas = DadosAux.Item2
        End If

        ' Same argument order as the other balance builders.
        LP_PVRB.Add(Get_PVRB(LMov, NumLanc, LC, NumLanc, LD, LP, Datadoc, Mnt, Tituloincial, Tituloatual, NProc, RefFatura, DataFatura, mntdocterc, Nif, "", TpEntParc, CondPag, "", NAutoPag, DtAutoPag, NPag, "", DtPag, PrdCmpl, "", MntPago, "", "", "", "", "", 0, NReq, "", "", "", If(R._AnulacaoDePK <> 0, "A", ""), CodAnulacao, Notas, CodAnulada, "", ""))

        Dim Expor_PExp As New EXP_POCE.PExp(AnoLetivo, Ano, NVrb, Datadoc, tpexp, LP_PVRB)
        Return Expor_PExp
    End Function

    ''' <summary>
    ''' Public builder of one voucher: it numbers export lines from LMov and wraps them with the
    ''' header values. The callers in this class pass every argument positionally, so parameter
    ''' order is part of its contract. LMov must hold at least one movement.
    ''' </summary>
    Public Function Get_PVRB(LMov As List(Of DTOLancamentoContaPOC),
                             NumLanc As Integer,
                             fase As Integer?,
                             nvrb As String,
                             diario As String,
                             tpdoc As String,
                             dtdoc As String,
                             mntdoc As Double,
                             Optional ncab As String = "",
                             Optional ncomp As String = "",
                             Optional nproc As String = "",
                             Optional ndocterc As String = "",
                             Optional dtdocterc As String = "",
                             Optional mntdocterc As Double = 0,
                             Optional nifterc As Integer? = Nothing,
                             Optional nacterc As String = "",
                             Optional tpentparc As Integer? = Nothing,
                             Optional condpag As Integer? = Nothing,
                             Optional dtvencdocterc As String = "",
                             Optional nautopag As String = "",
                             Optional dtautopag As String = "",
                             Optional npag As String = "",
                             Optional nmeiopag As String = "",
                             Optional dtpag As String = "",
                             Optional prdcmpl As String = "",
                             Optional dtvalor As String = "",
                             Optional mntpago As Double = 0,
                             Optional nimo As String = "",
                             Optional ndocdireitorl As String = "",
                             Optional dtdocdireitorl As String = "",
                             Optional ndocrc As String = "",
                             Optional dtdocrc As String = "",
                             Optional mntdocrc As Double = 0,
                             Optional nreq As Integer? = Nothing,
                             Optional dtreq As String = "",
                             Optional nguia As String = "",
                             Optional dtpagaguia As String = "",
                             Optional docesp As String = "",
                             Optional ndocesp As String = "",
                             Optional dtdocesp As String = "",
                             Optional ndocaft As String = "",
                             Optional docaft As String = "",
                             Optional notas As String = "") As EXP_POCE.PVrb

        Dim Linhas As New List(Of EXP_POCE.Linha)
        ' Line numbers start at 1 and run across all movements, including the extra line produced
        ' by a split movement.
        Dim cont As Integer = 1
        For Each R In LMov
            If R._ValorCredito <> 0 AndAlso R._ValorDebito <> 0 Then
                Linhas.Add(Get_Linhas(R, R._ValorDebito, 0, NumLanc, cont))
                cont = cont + 1
                Linhas.Add(Get_Linhas(R, 0, R._ValorCredito, NumLanc, cont))
            Else
                ' A movement with at most one non-zero side keeps both values on a single line.
                Linhas.Add(Get_Linhas(R, R._ValorDebito, R._ValorCredito, NumLanc, cont))
            End If
            cont = cont + 1
        Next
        Dim Docs As DTOLancamentoContaPOC = LMov(0)
        ' The mntdoc, mntpago and mntdocrc amounts are rounded to two decimals through
        ' UtilService.Arredonda, while mntdocterc passes unrounded. A nifterc of 0 becomes
        ' Nothing; any other value, including Nothing, passes unchanged.
        Dim Expor_PVRB As New EXP_POCE.PVrb(fase,
                                            nvrb,
                                            diario,
                                            tpdoc,
                                            dtdoc,
                                            UtilService.Arredonda(mntdoc, 2),
                                            ncab,
                                            ncomp,
                                            nproc,
                                            ndocterc,
                                            dtdocterc,
                                            mntdocterc,
                                            If(nifterc = 0, Nothing, nifterc),
                                            nacterc,
                                            tpentparc,
                                            condpag,
                                            dtvencdocterc,
                                            nautopag,
                                            dtautopag,
                                            npag,
                                            nmeiopag,
                                            dtpag,
                                            prdcmpl,
                                            dtvalor,
                                            UtilService.Arredonda(mntpago, 2),
                                            nimo,
                                            ndocdireitorl,
                                            dtdocdireitorl,
                                            ndocrc,
                                            dtdocrc,
                                            UtilService.Arredonda(mntdocrc, 2),
                                            nreq,
                                            dtreq,
                                            nguia,
                                            dtpagaguia,
                                            docesp,
                                            ndocesp,
                                            dtdocesp,
                                            ndocaft,
                                            docaft,
                                            notas,
                                            Linhas)

        Return Expor_PVRB
    End Function

End Class
End Namespace
