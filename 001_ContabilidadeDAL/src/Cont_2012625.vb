' Creates funding source 311019 and two revenue rubrics under it through
' CriaNovaRubricaReceitaEstado for 2025. It then moves 2025 balance-reposition guides from source
' 313019 to 311019 and rewrites the matching account codes in the 2025 entries table. The source
' is created first because ChildRun looks up its key next. If that lookup still finds nothing, the
' guides and entries are left unchanged.
Imports InovarDAL
Imports MilaLia.Core.Extensions.Data
Friend Class Cont_2012625
    Inherits AtualizacaoHelper
    Implements IUpdateBD

    Private _LogVersao As String = "Atualizacao 2012.625"
    Overrides Sub ChildRun(pkEscola As Integer)

        Dim idFonteFusar As Integer

        DAL.ActualizacoesFuncoes.CriaNovaFonteFinanciamento("311019", 2025, _LogVersao, 0)

        DAL.ActualizacoesFuncoes.CriaNovaRubricaReceitaEstado("311019", 5, "15.01.01.CS.00", "RNAP/RP - Org. Min. Educação - RNAP", "RNAP", 2025, _LogVersao)
        DAL.ActualizacoesFuncoes.CriaNovaRubricaReceitaEstado("311019", 5, "16.01.03.CS.00", "RPE/AE - Na posse serviço", "Na posse serviço", 2025, _LogVersao)


        'Fonte Financiamento a usar
        Dim q As String = "SELECT PK_FonteFinanciamento FROM D_FonteFinanciamento WHERE AnoEconomico=2025 AND NumFonteFinanciamento='311019'"
        Dim dt As DataTable
        dt = MilaLia.Core.SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, q, MilaLia.Core.SQL.EmptyParam)
        If dt.Rows.Count = 0 Then
            Exit Sub
        End If
        ' Only the first row's key is used; Try is given 0 as the fallback.
        idFonteFusar = dt.Rows(0).Try(Of Integer)("PK_FonteFinanciamento", 0)

        AtualizaGuiasRepSaldos(idFonteFusar)

        AtualizaLancamentos()

    End Sub

    ''' <summary>
    ''' Only the header's FK_FonteFinanciamento changes. The join limits the update to headers that
    ''' currently point at a 2025 source numbered 313019, so a second run finds nothing to move.
    ''' </summary>
    Private Sub AtualizaGuiasRepSaldos(idFonteFusar As Integer)

        Dim q As String = "UPDATE G_GuiaRepSaldos " &
            "SET G_GuiaRepSaldos.FK_FonteFinanciamento=@idFF, G_GuiaRepSaldos.ModifiedOn=GETDATE(), G_GuiaRepSaldos.ModifiedBy=@ut " &
            "FROM G_GuiaRepSaldos " &
            "INNER JOIN D_FonteFinanciamento ON PK_FonteFinanciamento=G_GuiaRepSaldos.FK_FonteFinanciamento " &
            "WHERE G_GuiaRepSaldos.AnoEconomico=2025 AND D_FonteFinanciamento.AnoEconomico=2025 " &
            "AND NumFonteFinanciamento='313019' "
        MilaLia.Core.SQL.X(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, q, MilaLia.Core.SQL.Parameter("idFF", idFonteFusar),
                              MilaLia.Core.SQL.Parameter("ut", _LogVersao))

    End Sub

    ''' <summary>
    ''' Limited to entries whose CodigoTipoLancamento is FCGUIASREPSALDO, so other entries on the
    ''' same accounts keep their codes.
    ''' </summary>
    Private Sub AtualizaLancamentos()

        'Atualiza os lancamentos: Guias repos saldos
        'F.F.: 311019
        'Contas: 598113#313019_ => 598111#313019_ 
        If Not VerificaExisteTabela("M_LancamentoPOC_2025") Then
            Exit Sub
        End If

        ' This must run before the next statement, which changes #313019_ to #311019_ and would
        ' leave this pattern nothing to match. Example: 598113#313019_1 becomes 598111#313019_1
        ' here and 598111#311019_1 next.
        Dim q As String = "UPDATE M_LancamentoPOC_2025 SET ContaPOC=REPLACE(ContaPOC,'598113#313019_','598111#313019_'), ModifiedOn=GETDATE(), ModifiedBy= @ut WHERE CodigoTipoLancamento='FCGUIASREPSALDO' AND ContaPOC LIKE '598113#313019_%'"
        MilaLia.Core.SQL.X(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, q,
                              MilaLia.Core.SQL.Parameter("ut", _LogVersao))
        q = "UPDATE M_LancamentoPOC_2025 SET ContaPOC=REPLACE(ContaPOC,'#313019_','#311019_'), ModifiedOn=GETDATE(), ModifiedBy= @ut WHERE CodigoTipoLancamento='FCGUIASREPSALDO' AND ContaPOC LIKE '%#313019_%'"
        MilaLia.Core.SQL.X(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, q,
                              MilaLia.Core.SQL.Parameter("ut", _LogVersao))

    End Sub

    Public Overrides Function Version() As String
        Return "2012.625"
    End Function

    Public ReadOnly Property CreatedOn() As Date Implements IUpdateBD.CreatedOn
        Get
            Return New Date(2025, 1, 17, 10, 55, 0)
        End Get
    End Property

    Public Sub Run(pkEscola As Integer) Implements IUpdateBD.Run
        MotherRun(pkEscola)
    End Sub

End Class
