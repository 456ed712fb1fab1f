' Builds one export record for an accounting entry from its movement lines. It filters the lines,
' sums their debit and looks up cancellation data, then wraps a single PVrb line in a PExp header
' keyed by the entry number. When the entry cancels another one but no cancelled-entry date is
' found, it returns Nothing instead of a record.
Imports ContabilidadeDAL.DAL
Imports Inovar.MOD.ProcessosAssincronos
Imports IgefeLib
Imports ContabilidadeDAL.EXP
Imports System.Enum
Imports ContabilidadeDAL.DAL.PlanosOrcContasDALC.DTOSaldoContaPOC
Imports Inovar.MOD
Imports ContabilidadeDAL.DALDTOs

Namespace DAL
Partial Public Class ExpMovimentos
    Public Function Get_PExp_MovimentosMes14(Ano As Integer, AnoLetivo As String, NumLanc As Integer, LMov As List(Of DTOLancamentoContaPOC), R As DTOLancamentoContaPOC, LDTOAnulacoes As List(Of DTOLancamentoContaPOC), LDTOAnulacoesFuturas As List(Of DTOLancamentoContaPOC)) As EXP_POCE.PExp
        Dim servicoContas As New ContasService()
        Dim codigo = "AP_RESULT_ENCERR_" & R._NumeroLancamento
        Dim identificadorOperacao = "O"
        Dim PVrbs As New List(Of EXP_POCE.PVrb)
        Dim NumCamposDaLinha As Integer = 21
        ' Results-closing entries carry 22 fields per line instead of 21.
        If R._CodigoTipoLancamento = OrigemLancamento.APRESULTADOSENCERRAMENTO.NomeReduzido Then NumCamposDaLinha = 22
        Dim kcod = "291"
        Dim ccusto2 = "44"
        Dim Ddata = UtilService.ToDDMMYYYY_ComTracos(R._DataLancamento)
        Dim fundo = ""
        Dim ccusto1 = ""
        Dim ccusto3 = ""
        Dim es = ""
        Dim obra = ""
        Dim fcred_qtd = 0.0
        Dim grupo As Integer = 0
        Dim tm As Integer = 0
        Dim fam As Integer = 0
        Dim sigla = ""
        Dim descr = ""
        Dim ordem = ""
        Dim ccusto4 = ""
        Dim line = ""
        Dim contravalor = 0.0
        Dim rat2 As Integer = 0

        ' A line is kept if its closing/opening type is one of the listed codes, or if it has no
        ' budget plan (PK 0) and an account ending in "." other than 25111. and 25112.
        Dim LTodosFiltrados = LMov.FindAll(Function(x) (Array.IndexOf(New String() {"AA", "AAC", "AAG", "AAR", "AAS", "AP", "AR"}, x._TipoEncerrAbertura) >= 0) Or (x._PKPlanoOrcamental = 0 And Right(x._PkPOC_conta, 1) = "." And x._PkPOC_conta <> "25111." And x._PkPOC_conta <> "25112.")) '' It will handle the plano de orcamento quando 0 i.e. para as contas que não estão no ORC_POC_Ligacao

        ' If no line passes the filter, the debit total is 0.
        Dim Debito = LTodosFiltrados.Sum(Function(x) x._ValorDebito)

        Dim DoAnulador_NDoc As String = ""
        Dim DoAnulador_Data As String = ""
        Dim DoAnulado_Data As String = ""

        ' A non-zero AnulacaoDePK means R cancels another entry, whose date is looked up by that
        ' PK; the caller must handle the Nothing result.
        If R._AnulacaoDePK <> 0 Then
            DoAnulado_Data = GetDadosAnulacao(LDTOAnulacoes, R._AnulacaoDePK, 0).Item1
            If DoAnulado_Data = "" Then Return Nothing
        Else
            Dim tUm As Tuple(Of String, String)
            ' This branch looks up a later cancelling entry by the first movement's PK, so LMov
            ' must not be empty.
            tUm = GetDadosAnulacao(LDTOAnulacoesFuturas, 0, LMov(0)._PKLancamentoConta)
            DoAnulador_NDoc = tUm.Item1
            DoAnulador_Data = tUm.Item2
        End If
        ' The "A" flag is set only for cancelling entries.
        PVrbs.Add(Get_PVRB(LMov, NumLanc, NumCamposDaLinha, NumLanc,
                           kcod, ccusto2, Ddata, Debito, fundo, ccusto1, ccusto3, es, obra, fcred_qtd, grupo, "", tm, fam, "", sigla,
                           descr, ordem, "", ccusto4, line, "", contravalor, "", "", "", "", "", 0.0, rat2, "", "", "",
                           If(R._AnulacaoDePK = 0, "", "A"),
                           DoAnulador_NDoc,
                           DoAnulador_Data,
                           DoAnulado_Data, "", ""))

        Dim PExp = New EXP_POCE.PExp(AnoLetivo,
                          Ano,
                          codigo,
                          Ddata,
                          identificadorOperacao,
                          PVrbs)

        Return PExp

    End Function


End Class
End Namespace
