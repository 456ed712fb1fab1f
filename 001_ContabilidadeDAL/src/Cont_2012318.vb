' Update step labelled 2012.318 that moves ContaPOC codes of entries starting with '01' to new
' codes through four UPDATE statements passed together in one call. The first two pick FCREQMATE
' entries from material fund requests by the dotted text at the end of the code. The last two pick
' entries through the FK_ReceitaEstado of their budget revenue value. Each sets ModifiedOn and
' ModifiedBy from _LogVersao.
Imports MilaLia.Core
Imports MilaLia.Core.Extensions
Imports MilaLia.Core.SQL

Imports ContabilidadeDAL.SubSonicHelper.ConnString

Class Cont_2012318
    Inherits AtualizacaoHelper
    Implements IUpdateBD

    Dim _LogVersao As String = "Atualizacao 2012.318"

    Public Overrides Sub ChildRun(pkEscola As Integer)

        'substitui a conta 06.02.03.C0.00 por 06.02.03.C0.77
        Dim sql As String
        ' REPLACE changes the run '06030161' wherever it occurs, while the filter tests the last
        ' 14 characters. A selected row without that run keeps its account but still gets a new
        ' ModifiedOn and ModifiedBy.
        sql = "UPDATE M_LancamentoPOC SET ContaPOC = REPLACE(ContaPOC,'06030161', '06030177'), ModifiedOn = GETDATE(), ModifiedBy = '" + _LogVersao + "' "
        sql += "WHERE (FK_ReqFundosMaterial <> 0) AND (LEFT(ContaPOC, 2) = '01') AND (AnoEconomico = 2018) AND (FK_Escola = 1) AND (CodigoTipoLancamento = 'FCREQMATE') AND "
        sql += "(RIGHT(ContaPOC, 14) = '06.02.03.C0.00'); "

        'substitui 08.02.09.01.10 por 08.02.09.01.C0.77
        sql += "UPDATE M_LancamentoPOC SET ContaPOC = REPLACE(ContaPOC,'08020961', '08020977'), ModifiedOn = GETDATE(), ModifiedBy = '" + _LogVersao + "' "
        sql += "WHERE (FK_ReqFundosMaterial <> 0) AND (LEFT(ContaPOC, 2) = '01') AND (AnoEconomico = 2018) AND (FK_Escola = 1) AND (CodigoTipoLancamento = 'FCREQMATE') AND "
        sql += "(RIGHT(ContaPOC, 14) = '08.02.09.01.10'); "

        'substitui a conta 06.02.03.C0.00 por 06.02.03.C0.77 para faturas comercialista em SP ND 111
        sql += "UPDATE M_LancamentoPOC SET M_LancamentoPOC.ContaPOC = REPLACE(M_LancamentoPOC.ContaPOC,'06030161', '06030177'), M_LancamentoPOC.ModifiedOn = GETDATE(), M_LancamentoPOC.ModifiedBy = '" + _LogVersao + "' "
        sql += "FROM M_LancamentoPOC INNER JOIN E_OrcamentoReceitaValores ON M_LancamentoPOC.FK_OrcamentoReceitaValor = E_OrcamentoReceitaValores.PK_OrcamentoReceitaValor "
        sql += "WHERE (LEFT(M_LancamentoPOC.ContaPOC, 2) = '01') AND (M_LancamentoPOC.AnoEconomico = 2018) AND (M_LancamentoPOC.FK_Escola = 1) AND  "
        ' Negative FK_ReceitaEstado values other than -1007 are taken here; the 243 statement
        ' below takes positive values instead.
        sql += "(E_OrcamentoReceitaValores.FK_ReceitaEstado < 0) AND (E_OrcamentoReceitaValores.FK_ReceitaEstado <> - 1007) AND "
        ' In LIKE, '_' matches any single character, so this pattern also accepts codes with other
        ' characters where the underscores stand.
        sql += "(M_LancamentoPOC.ContaPOC LIKE '%#111_000_06.02.03.C0.00'); "

        'substitui a conta 08.02.09.01.10 por 08.02.09.01.C0.77 para faturas comercialista em SP ND 243
        sql += "UPDATE M_LancamentoPOC SET M_LancamentoPOC.ContaPOC = REPLACE(M_LancamentoPOC.ContaPOC,'08020961', '08020977'), M_LancamentoPOC.ModifiedOn = GETDATE(), M_LancamentoPOC.ModifiedBy = '" + _LogVersao + "' "
        sql += "FROM M_LancamentoPOC INNER JOIN E_OrcamentoReceitaValores ON M_LancamentoPOC.FK_OrcamentoReceitaValor = E_OrcamentoReceitaValores.PK_OrcamentoReceitaValor "
        sql += "WHERE (LEFT(M_LancamentoPOC.ContaPOC, 2) = '01') AND (M_LancamentoPOC.AnoEconomico = 2018) AND (M_LancamentoPOC.FK_Escola = 1) AND "
        sql += "(E_OrcamentoReceitaValores.FK_ReceitaEstado > 0) AND (M_LancamentoPOC.ContaPOC LIKE '%#243_000_08.02.09.01.10') "

        MilaLia.Core.SQL.X(SubsonicProviderHelpers.Contabilidade, sql, MilaLia.Core.SQL.EmptyParam)


    End Sub


    Public Overrides Function Version() As String
        Return "2012.318"
    End Function


    Public ReadOnly Property CreatedOn As Date Implements IUpdateBD.CreatedOn
        Get
            Return New DateTime(2018, 02, 27, 14, 10, 0)
        End Get
    End Property

    ''' <summary>
    ''' Run delegates to MotherRun in the base class; the work sits in ChildRun.
    ''' </summary>
    Public Sub Run(pkEscola As Integer) Implements IUpdateBD.Run
        MyBase.MotherRun(pkEscola)
    End Sub


End Class
