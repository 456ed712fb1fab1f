' Runs the same two passes as Cont_2012527 over a wider CreatedON window. First, selected 2022 and
' 2023 state revenue rows and their budget lines get their school, year and source keys negated.
' Second, 2023 fund requests get MedidaRequisicao set from the last three digits of their source
' number. Each pass reads with SQL.Q and writes one SQL.X statement per row, stamped with
' _LogVersao. Run defers to the inherited MotherRun.
Imports MilaLia.Core
Imports MilaLia.Core.Extensions.Data

Friend Class Cont_2012530
    Inherits AtualizacaoHelper
    Implements IUpdateBD

    ''' <summary>
    ''' Label written into ModifiedBy, which separates rows touched here from rows touched by
    ''' neighbouring steps.
    ''' </summary>
    Private _LogVersao As String = "Atualizacao 2012.530"

#Region "Actualizações"
    Public Overrides Sub ChildRun(ByVal pkEscola As Integer)
        Dim query As String = "select D_ReceitasEstado.PK_ReceitaEstado, D_ReceitasEstado.AnoEconomico, D_FonteFinanciamento.NumFonteFinanciamento "
        query += "from D_ReceitasEstado inner join D_FonteFinanciamento on PK_FonteFinanciamento = FK_FonteFinanciamento "
        ' The window reaches further than in Cont_2012527. Rows that step already changed carry a
        ' negative FK_FonteFinanciamento, so they fail the inner join and are not negated back.
        query += "WHERE (D_ReceitasEstado.CreatedBy LIKE 'NA2022-%') AND (D_ReceitasEstado.CreatedON between '20230101' AND '20230113') AND (D_FonteFinanciamento.NumFonteFinanciamento IN (483102, 513019, 513017)) "

        Dim dt As DataTable = SQL.Q(ContabilidadeDAL.SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, query, SQL.EmptyParam)
        For Each dr As DataRow In dt.Rows
            Dim pk As Integer = dr.Try("PK_ReceitaEstado", 0)
            Dim ano As Integer = dr.Try("AnoEconomico", 0)

            ' Source 483102 is acted on only with AnoEconomico 2022, and 513017 or 513019 only
            ' with 2023. A 483102 row for 2023, for example, is skipped.
            Select Case dr.Try("NumFonteFinanciamento", 0)
                Case 483102
                    If ano = 2022 Then
                        ' Keyed by pk, which neither statement changes, so both updates reach the
                        ' same revenue row. A budget line with FK_ReceitaEstado 40, for example,
                        ' becomes -40.
                        query = "UPDATE D_rubricasorcamentais SET FK_ReceitaEstado = -1 * FK_ReceitaEstado, FK_Escola = -1 * FK_Escola, AnoEconomico = -1 * AnoEconomico, ModifiedON = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (FK_ReceitaEstado = " & pk & ")"
                        SQL.X(ContabilidadeDAL.SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, query, SQL.EmptyParam)
                        query = "UPDATE D_ReceitasEstado SET FK_Escola = -1 * FK_Escola, AnoEconomico = -1 * AnoEconomico, FK_FonteFinanciamento = -1 * FK_FonteFinanciamento, ModifiedON = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (PK_ReceitaEstado = " & pk & ")"
                        SQL.X(ContabilidadeDAL.SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, query, SQL.EmptyParam)
                    End If
                Case 513017, 513019
                    If ano = 2023 Then
                        query = "UPDATE D_rubricasorcamentais SET FK_ReceitaEstado = -1 * FK_ReceitaEstado, FK_Escola = -1 * FK_Escola, AnoEconomico = -1 * AnoEconomico, ModifiedON = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (FK_ReceitaEstado = " & pk & ")"
                        SQL.X(ContabilidadeDAL.SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, query, SQL.EmptyParam)
                        query = "UPDATE D_ReceitasEstado SET FK_Escola = -1 * FK_Escola, AnoEconomico = -1 * AnoEconomico, FK_FonteFinanciamento = -1 * FK_FonteFinanciamento, ModifiedON = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (PK_ReceitaEstado = " & pk & ")"
                        SQL.X(ContabilidadeDAL.SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, query, SQL.EmptyParam)
                    End If
            End Select
        Next dr


        query = "select m_requisicaofundos.PK_RequisicaoFundos, right(D_FonteFinanciamento.NumFonteFinanciamento, 3) AS FF "
        query += "from m_requisicaofundos inner join D_FonteFinanciamento on M_RequisicaoFundos.fk_fontefinanciamento = D_FonteFinanciamento.PK_FonteFinanciamento "
        ' Compares the measure with the integer value of the source number's last three digits.
        ' For example, 483102 gives 102, so requests that already match are not returned.
        query += "where (M_RequisicaoFundos.AnoEconomico = 2023) and (M_RequisicaoFundos.MedidaRequisicao <> cast(right(D_FonteFinanciamento.NumFonteFinanciamento,3) as INT)) "
        dt = SQL.Q(ContabilidadeDAL.SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, query, SQL.EmptyParam)
        For Each dr As DataRow In dt.Rows
            Dim pk As Integer = dr.Try("PK_RequisicaoFundos", 0)
            Dim fonte As Integer = dr.Try("FF", 0)

            Select Case fonte
                ' Only these endings are copied into MedidaRequisicao. Any other value, including
                ' 0, falls through without an update.
                Case 17, 19, 95, 96, 102
                    query = "UPDATE m_requisicaofundos SET MedidaRequisicao = " & fonte & ", ModifiedON = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (PK_RequisicaoFundos = " & pk & ") "
                    SQL.X(ContabilidadeDAL.SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, query, SQL.EmptyParam)

            End Select
        Next dr

    End Sub

    Public Overrides Function Version() As String
        Return "2012.530"
    End Function
    Public ReadOnly Property CreatedOn() As Date Implements IUpdateBD.CreatedOn
        Get
            Return New Date(2023, 1, 9, 21, 55, 0)
        End Get
    End Property
    Public Sub Run(ByVal pkEscola As Integer) Implements IUpdateBD.Run
        MotherRun(pkEscola)
    End Sub
#End Region

End Class
