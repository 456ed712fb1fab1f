' Marks selected 2022 and 2023 state revenue rows and their budget lines by negating their school,
' year and source keys. It then sets the MedidaRequisicao of 2023 fund requests from the last
' three digits of their financing source number. Both passes read candidates with SQL.Q and issue
' one SQL.X update per row, each stamped with _LogVersao. Run defers to the inherited MotherRun,
' while ChildRun carries this step's own changes.
Imports MilaLia.Core
Imports MilaLia.Core.Extensions.Data

Friend Class Cont_2012527
    Inherits AtualizacaoHelper
    Implements IUpdateBD

    ''' <summary>
    ''' Written into ModifiedBy on every row this step updates, so those rows can be told apart
    ''' later.
    ''' </summary>
    Private _LogVersao As String = "Atualizacao 2012.527"

#Region "Actualizações"
    Public Overrides Sub ChildRun(ByVal pkEscola As Integer)
        Dim query As String = "select D_ReceitasEstado.PK_ReceitaEstado, D_ReceitasEstado.AnoEconomico, D_FonteFinanciamento.NumFonteFinanciamento "
        query += "from D_ReceitasEstado inner join D_FonteFinanciamento on PK_FonteFinanciamento = FK_FonteFinanciamento "
        ' Candidates have a CreatedBy starting with 'NA2022-', fall in the CreatedON window and
        ' use one of three source numbers. Once a row's FK_FonteFinanciamento is negated, the
        ' inner join no longer matches it, so a rerun does not pick it up again.
        query += "WHERE (D_ReceitasEstado.CreatedBy LIKE 'NA2022-%') AND (D_ReceitasEstado.CreatedON between '20230101' AND '20230109') AND (D_FonteFinanciamento.NumFonteFinanciamento IN (483102, 513019, 513017)) "


        Dim dt As DataTable = SQL.Q(ContabilidadeDAL.SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, query, SQL.EmptyParam)
        For Each dr As DataRow In dt.Rows
            Dim pk As Integer = dr.Try("PK_ReceitaEstado", 0)
            Dim ano As Integer = dr.Try("AnoEconomico", 0)

            ' The year acted on depends on the source: 483102 only with AnoEconomico 2022, and
            ' 513017 or 513019 only with 2023. Any other pairing is left unchanged.
            Select Case dr.Try("NumFonteFinanciamento", 0)
                Case 483102
                    If ano = 2022 Then
                        ' Budget lines are updated first, keyed by pk. Multiplying by -1 flips the
                        ' sign, so FK_Escola 12 becomes -12 and AnoEconomico 2022 becomes -2022.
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
        ' RIGHT takes the last three characters of the source number, and the cast makes them an
        ' integer: 513017 gives '017', which becomes 17. Only requests whose measure differs from
        ' that value are returned.
        query += "where (M_RequisicaoFundos.AnoEconomico = 2023) and (M_RequisicaoFundos.MedidaRequisicao <> cast(right(D_FonteFinanciamento.NumFonteFinanciamento,3) as INT)) "
        dt = SQL.Q(ContabilidadeDAL.SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, query, SQL.EmptyParam)
        For Each dr As DataRow In dt.Rows
            Dim pk As Integer = dr.Try("PK_RequisicaoFundos", 0)
            Dim fonte As Integer = dr.Try("FF", 0)

            Select Case fonte
                ' Only these five endings are written back. Any other ending, or a row read as 0,
                ' matches no Case and is left unchanged.
                Case 17, 19, 95, 96, 102
                    query = "UPDATE m_requisicaofundos SET MedidaRequisicao = " & fonte & ", ModifiedON = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (PK_RequisicaoFundos = " & pk & ") "
                    SQL.X(ContabilidadeDAL.SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, query, SQL.EmptyParam)
            End Select
        Next dr


    End Sub

    Public Overrides Function Version() As String
        Return "2012.527"
    End Function
    Public ReadOnly Property CreatedOn() As Date Implements IUpdateBD.CreatedOn
        Get
            Return New Date(2023, 1, 9, 13, 5, 0)
        End Get
    End Property
    Public Sub Run(ByVal pkEscola As Integer) Implements IUpdateBD.Run
        MotherRun(pkEscola)
    End Sub
#End Region

End Class
