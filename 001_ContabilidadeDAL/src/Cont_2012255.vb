' Makes two corrections in order. CorrigeEntradaReqFundos_1324 moves requisition postings on
' account 1324 to account 1328, choosing only those tied through a funds guide to funding source
' 288 or 288019. After that, ChildRun renames one chart-of-accounts description.
Imports MilaLia.Core
Imports MilaLia.Core.Extensions.Data

Friend Class Cont_2012255
    Inherits AtualizacaoHelper
    Implements IUpdateBD

    Private _LogVersao As String = "Atualizacao 2012.255"

#Region "IUpdateBD"

    Public ReadOnly Property CreatedOn As Date Implements IUpdateBD.CreatedOn
        Get
            Return New Date(2017, 6, 26, 10, 10, 0)
        End Get
    End Property

    Public Overrides Sub ChildRun(pkEscola As Integer)
        ' The posting correction runs before the description rename.
        CorrigeEntradaReqFundos_1324()


        ' The match is on the exact old description, so a second run finds no rows. Unlike the
        ' posting updates, this UPDATE leaves ModifiedOn and ModifiedBy unchanged.
        Dim sql As String = "UPDATE D_ContasPOC SET Descricao = 'Tesouro - Receitas próprias - OCR - FF288' WHERE (Descricao = 'Tesouro - Receitas próprias - OCR - FF228')"
        MilaLia.Core.SQL.X(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, sql, MilaLia.Core.SQL.EmptyParam)

    End Sub


    ''' <summary>
    ''' A row is selected only when the requisition line amount equals both the posting's debit and
    ''' the funds guide's detailed balance for the same guide.
    ''' </summary>
    Private Sub CorrigeEntradaReqFundos_1324()
        Dim sql As String = "SELECT M_LancamentoPOC.NumeroLancamento, M_RequisicaoFundosRubricas.Valor, M_RequisicaoFundosRubricas.FK_RequisicaoFundos, "
        sql &= "D_FonteFinanciamento.NumFonteFinanciamento, G_GuiaRepSaldosDiscriminada.Saldo, M_LancamentoPOC.PK_LancamentoPOC "
        sql &= "FROM M_RequisicaoFundosRubricas INNER JOIN "
        sql &= "M_LancamentoPOC ON M_RequisicaoFundosRubricas.FK_RequisicaoFundos = M_LancamentoPOC.FK_ReqFundosMaterial AND "
        sql &= "M_RequisicaoFundosRubricas.Valor = M_LancamentoPOC.ValorDebito INNER JOIN "
        sql &= "M_RequisicaoFundosGuias ON M_RequisicaoFundosRubricas.FK_RequisicaoFundos = M_RequisicaoFundosGuias.FK_RequisicaoFundos INNER JOIN "
        sql &= "G_GuiaRepSaldosDiscriminada ON M_RequisicaoFundosGuias.FK_GuiaRepSaldos = G_GuiaRepSaldosDiscriminada.FK_GuiaRepSaldos AND "
        sql &= "M_RequisicaoFundosRubricas.Valor = G_GuiaRepSaldosDiscriminada.Saldo INNER JOIN "
        sql &= "D_FonteFinanciamento ON G_GuiaRepSaldosDiscriminada.FK_FonteFinanciamento = D_FonteFinanciamento.PK_FonteFinanciamento "
        sql &= "WHERE (M_LancamentoPOC.ContaPOC = '1324') AND (M_LancamentoPOC.AnoEconomico = 2017) AND (M_RequisicaoFundosRubricas.Valor <> 0) AND "
        sql &= "(M_LancamentoPOC.DescricaoLancamento LIKE 'Folha Cofre Registo Requisição Material %') AND (M_LancamentoPOC.CodigoTipoLancamento = 'FCREQMATE') AND "
        ' These two funding source numbers are the only ones accepted.
        sql &= "(D_FonteFinanciamento.NumFonteFinanciamento IN (288, 288019)) "

        Dim dt As DataTable = MilaLia.Core.SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, sql, MilaLia.Core.SQL.EmptyParam)

        For Each r As DataRow In dt.Rows
            ' The update targets the posting's own primary key, so duplicate rows from the joins
            ' only repeat the same change.
            Dim PK As Integer = r.Try("PK_LancamentoPOC", 0)
            ' A missing key defaults to 0 and is still sent as a WHERE value.
            Dim sql2 As String = "UPDATE M_LancamentoPOC SET ContaPOC = '1328', ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (PK_LancamentoPOC = " & PK & ")"

            MilaLia.Core.SQL.X(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, sql2, MilaLia.Core.SQL.EmptyParam)


        Next
    End Sub


    Public Overrides Function Version() As String
        Return "2012.255"
    End Function

    Public Sub Run(pkEscola As Integer) Implements IUpdateBD.Run
        MotherRun(pkEscola)
    End Sub

#End Region


End Class
