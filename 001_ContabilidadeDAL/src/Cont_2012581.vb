' Registers a new economic classification and a new state-revenue rubric through
' DAL.ActualizacoesFuncoes. It then gives each fixed-year budget with Pessoal zero or null and
' financing source 513017 a zero-valued line for that classification. The classification key is
' found by its code plus CreatedBy, existing budget lines come from one IN query, and each budget
' lacking the line gets its own INSERT.
Imports System.Data
Imports MilaLia.Core
Imports MilaLia.Core.Extensions.Data

Class Cont_2012581
    Inherits AtualizacaoHelper
    Implements IUpdateBD

    Private _LogVersao As String = "Atualizacao 2012.581"

    Public Overrides Sub ChildRun(pkEscola As Integer)
        DAL.ActualizacoesFuncoes.CriaNovoRegistoTabelaClassificacaoEconomica("04", "03", "05", "04.03.055", "Serviços e Fundos Autónomos - IGEFE",
            "59", "50", 2023, _LogVersao, "G", 0)

        DAL.ActualizacoesFuncoes.CriaNovaRubricaReceitaEstado("513017", 5, "07.01.05.00.00", "RPE/AE - Bens Inutilizados", "Bens Inutil", 2023, _LogVersao)

        Dim strSQL As String =
            "SELECT PK_Orcamento "
        strSQL += "FROM E_Orcamento INNER JOIN D_FonteFinanciamento ON FK_FonteFinanciamento = PK_FonteFinanciamento "
        strSQL += "WHERE (E_Orcamento.AnoEconomico = 2023) AND (ISNULL(Pessoal,0) = 0) AND (NumFonteFinanciamento = '513017') "

        Dim dtOrcamento As DataTable = SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, strSQL, SQL.EmptyParam)

        If dtOrcamento.Rows.Count = 0 Then Exit Sub
        Dim pkClassificacaoEconomica As Integer = 0
        ' The CreatedBy filter matches only a row carrying this update's label, the value passed
        ' to CriaNovoRegistoTabelaClassificacaoEconomica. Without such a row the key stays 0 and
        ' the method ends.
        strSQL = "SELECT PK_ClassificacaoEconomica FROM D_ClassificacaoEconomica WHERE (Classificacao = '04.03.055') AND (CreatedBy = '" & _LogVersao & "') "
        Dim dtClassificacao As DataTable = SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, strSQL, SQL.EmptyParam)
        If dtClassificacao.Rows.Count > 0 Then pkClassificacaoEconomica = dtClassificacao.Rows(0).Try("PK_ClassificacaoEconomica", 0)
        If pkClassificacaoEconomica = 0 Then Exit Sub

        ' Distinct keeps each budget key once, so no budget is checked or inserted twice.
        Dim lstOrcamentos As List(Of Integer) = DirectCast(dtOrcamento.Distinct("PK_Orcamento"), IEnumerable(Of Integer)).ToList
        strSQL = "SELECT FK_Orcamento, FK_ClassificacaoEconomica FROM E_OrcamentoValores WHERE (FK_Orcamento IN " & BuildIN(lstOrcamentos, "") & ")"
        Dim dtOrcamentoValores As DataTable = SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, strSQL, SQL.EmptyParam)

        For Each pkOrcamento As Integer In lstOrcamentos
            ' Checking the preloaded table avoids one query per budget. For budgets 10 and 11
            ' where only 10 has the line, only 11 gets an INSERT, and a rerun adds nothing.
            If dtOrcamentoValores.Select("FK_Orcamento = " & pkOrcamento & " AND FK_ClassificacaoEconomica = " & pkClassificacaoEconomica & "").Length = 0 Then
                strSQL = "INSERT INTO E_OrcamentoValores (FK_Orcamento, FK_ClassificacaoEconomica, Bloco, ClassificacaoEconomica, Descricao, Valor, CreatedOn, CreatedBy, ModifiedOn, ModifiedBy) "
                strSQL += "VALUES (" & pkOrcamento & ", " & pkClassificacaoEconomica & ", 'G', '04.03.055', 'Serviços e Fundos Autónomos - IGEFE', 0, GETDATE(), '" & _LogVersao & "', GETDATE(), '" & _LogVersao & "')"
                SQL.X(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, strSQL, SQL.EmptyParam)
            End If
        Next

    End Sub

    Public Overrides Function Version() As String

        Return "2012.581"

    End Function

    Public Shadows ReadOnly Property CreatedOn As Date Implements IUpdateBD.CreatedOn
        Get
            Return New Date(2023, 7, 6, 11, 35, 0)
        End Get
    End Property

    Public Sub Run(ByVal pkEscola As Integer) Implements IUpdateBD.Run
        MotherRun(pkEscola)
    End Sub

End Class
