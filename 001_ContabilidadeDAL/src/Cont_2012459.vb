' Registers four new SNC accounts for the years 2018, 2019 and 2020. When the 2020 ledger table
' exists, it then adjusts 2020 ledger entries for canteen balances and for material requisition
' balances. Both adjustments follow one pattern: AuxiliosSNCServiceNew fetches the affected
' entries into a dictionary keyed by integer, and the matching Update method writes them to
' M_LancamentoPOC_2020 with _LogVersao passed along.
Imports MilaLia.Core

Friend Class Cont_2012459
    Inherits AtualizacaoHelper
    Implements IUpdateBD

#Region "Constantes"

    Private _LogVersao As String = "Atualizacao 2012.459"

#End Region


    Public Overrides Sub ChildRun(pkEscola As Integer)

        ' One list serves all three years. Each entry carries a seven-digit code and its
        ' description, with the remaining constructor values left empty, false or zero apart from
        ' the shared 'R'.
        Dim NovasContasSNC As New List(Of DALDTOs.DTOContas)

        NovasContasSNC.Add(New DALDTOs.DTOContas(0, "0725121", "Entrega de receitas próprias", True, False, "", "", "", "", 0, "R", "", "", False, "", False))
        NovasContasSNC.Add(New DALDTOs.DTOContas(0, "0725288", "Entrega de receitas próprias", True, False, "", "", "", "", 0, "R", "", "", False, "", False))
        NovasContasSNC.Add(New DALDTOs.DTOContas(0, "0715121", "Receção de receitas próprias", True, False, "", "", "", "", 0, "R", "", "", False, "", False))
        NovasContasSNC.Add(New DALDTOs.DTOContas(0, "0715288", "Receção de receitas próprias", True, False, "", "", "", "", 0, "R", "", "", False, "", False))

        ' The same account list is sent for each year in turn, always with 1 as the first argument
        ' and _LogVersao as the last.
        DAL.UtilsSNCService.CriaNovoRegistoTabela_ContasSNC_Atualizacoes(1, 2018, NovasContasSNC, _LogVersao)
        DAL.UtilsSNCService.CriaNovoRegistoTabela_ContasSNC_Atualizacoes(1, 2019, NovasContasSNC, _LogVersao)
        DAL.UtilsSNCService.CriaNovoRegistoTabela_ContasSNC_Atualizacoes(1, 2020, NovasContasSNC, _LogVersao)

        If VerificaExisteTabela("M_LancamentoPOC_2020") Then
            Dim AuxServ As New DAL.AuxiliosSNCServiceNew

            'Saldos de Refeitório
            Dim DicLancamentosGuiaRepSaldosAcrecentar_07 As Dictionary(Of Integer, Tuple(Of String, Date, String, String, String, Double, Integer)) = AuxServ.GetLancamentosGuiaRepSaldosAcrecentar_07(2020)
            ' The update call is skipped when the fetch found nothing, so an empty dictionary
            ' causes no write; the second category below follows the same guard.
            If DicLancamentosGuiaRepSaldosAcrecentar_07.Count > 0 Then
                AuxServ.UpdateLancamentosGuiaRepSaldosAcrecentar_07("M_LancamentoPOC_2020", 2020, DicLancamentosGuiaRepSaldosAcrecentar_07, _LogVersao)
            End If

            'Saldos de requisicoes material apoio ao ensino e apoio direto não gratuito
            Dim DicLancamentosReqMaterialAcrecentar_07 As Dictionary(Of Integer, Tuple(Of String, Date, String, String, String, Double, String)) = AuxServ.GetLancamentosReqMaterialAcrecentar_07(2020)
            If DicLancamentosReqMaterialAcrecentar_07.Count > 0 Then
                AuxServ.UpdateLancamentosReqMaterialAcrecentar_07("M_LancamentoPOC_2020", 2020, DicLancamentosReqMaterialAcrecentar_07, _LogVersao)
            End If
        End If

    End Sub

#Region "IUpdateBD"

    Public Overrides Function Version() As String
        Return "2012.459"
    End Function

    Public ReadOnly Property CreatedOn As Date Implements IUpdateBD.CreatedOn
        Get
            Return New Date(2020, 8, 13, 12, 50, 0)
        End Get
    End Property

#Region "RUN"

    Public Sub Run(pkEscola As Integer) Implements IUpdateBD.Run

        Me.MotherRun(pkEscola)

    End Sub

#End Region

#End Region

End Class
