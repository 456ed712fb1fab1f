' Removes duplicated expense lines from 2023 budgets that have pessoal set. For each such budget
' it finds economic classifications held by more than one E_OrcamentoValores row and keeps the row
' referenced by the most recently created POC entry. The rest are sign-flipped rather than
' deleted: their POC entries move one year later, get a '-' prefixed type and a negated year and
' value link, and the other value rows get a negated FK_Orcamento. Negating again restores the
' original numbers.
Imports InovarDal
Imports Inovar.PortalBaseModels
Imports MilaLia.Core
Imports MilaLia.Core.Extensions
Imports MilaLia.Core.Extensions.Data


Friend Class Cont_2012566
    Inherits AtualizacaoHelper
    Implements IUpdateBD

    Dim _LogVersao As String

    Public Sub New()
        _LogVersao = "Atualizacao 2012.566"
    End Sub

    Public Overrides Sub ChildRun(ByVal pkEscola As Integer)
        If Not VerificaExisteTabela("M_LancamentoPOC_2023") Then
            Exit Sub
        End If
        Dim strSql As String = "select PK_Orcamento from e_orcamento where anoeconomico = 2023 and pessoal <> 0"
        Dim dt As DataTable = SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, strSql, SQL.EmptyParam)
        For Each dr As DataRow In dt.Rows
            Dim pkOrcamento As Integer = dr.Try("PK_Orcamento", 0)
            ' GROUP BY with HAVING COUNT > 1 returns only classifications duplicated within this
            ' budget. A budget with none is skipped.
            strSql = "select FK_ClassificacaoEconomica from E_OrcamentoValores WHERE (FK_Orcamento = " & pkOrcamento & ") GROUP BY FK_ClassificacaoEconomica HAVING COUNT(FK_ClassificacaoEconomica) > 1"
            Dim dt2 As DataTable = SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, strSql, SQL.EmptyParam)
            If dt2.Rows.Count = 0 Then
                Continue For
            End If
            For Each drx As DataRow In dt2.Rows
                Dim FK_ClassificacaoEconomica As Integer = drx.Try("FK_ClassificacaoEconomica", 0)
                strSql = "select PK_OrcamentoValor from E_OrcamentoValores where (FK_Orcamento = " & pkOrcamento & ") AND (FK_ClassificacaoEconomica = " & FK_ClassificacaoEconomica & ")"
                Dim dt3 As DataTable = SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, strSql, SQL.EmptyParam)
                Dim ListaORV As List(Of Integer) = dt3.ColumnAsList("PK_OrcamentoValor")
                ' Descending CreatedOn puts the newest entry first, and the value row it points at
                ' is the one kept.
                strSql = "select * from M_LancamentoPOC_2023 where (FK_OrcamentoDespesaValor in " & BuildIN(ListaORV, "") & ") order by CreatedOn Desc"

                Dim dt4 As DataTable = SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, strSql, SQL.EmptyParam)
                ' If no entry uses any of the duplicate rows, all of them are left untouched.
                If dt4.Rows.Count = 0 Then
                    Continue For
                End If
                ' Example: value rows 10 and 11 share a classification and the newest entry points
                ' at 11, so 11 is kept. Entries on 10 get FK -10, and row 10's FK_Orcamento is
                ' negated.
                Dim FK_OrcamentoDespesaValorMantem As Integer = dt4.Rows(0).Try("FK_OrcamentoDespesaValor", 0)
                For Each dry As DataRow In dt4.Rows
                    Dim FK_OrcamentoDespesaValor As Integer = dry.Try("FK_OrcamentoDespesaValor", 0)
                    If FK_OrcamentoDespesaValor = FK_OrcamentoDespesaValorMantem Then
                        Continue For
                    End If
                    Dim pk As Integer = dry.Try("PK_LancamentoPOC", 0)
                    ' A missing DataLancamento falls back to a fixed default before the year is
                    ' added, and .Date drops the time part.
                    Dim DataLacamento As Date = DateAdd(DateInterval.Year, 1, dry.Try("DataLancamento", New Date(1900, 1, 1))).Date
                    strSql = "UPDATE M_LancamentoPOC_2023 SET DataLancamento = '" & DataLacamento.ToSqlDate & "', " &
                        "CodigoTipoLancamento = '-' + CodigoTipoLancamento, AnoEconomico = -1 * AnoEconomico, " &
                        "FK_OrcamentoDespesaValor = -1 * FK_OrcamentoDespesaValor, ModifiedBy = '" & _LogVersao & "', ModifiedON = GETDATE() " &
                        "WHERE (PK_LancamentoPOC = " & pk & ")"
                    SQL.X(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, strSql, SQL.EmptyParam)

                Next
                ' Loops over the value rows, not the entries, so a duplicate row that has no
                ' entries is detached as well.
                For Each dry As DataRow In dt3.Rows
                    Dim pk As Integer = dry.Try("PK_OrcamentoValor", 0)
                    If pk = FK_OrcamentoDespesaValorMantem Then
                        Continue For
                    End If
                    strSql = "UPDATE E_OrcamentoValores SET FK_Orcamento = -1 * FK_Orcamento, " &
                        "ModifiedBy = '" & _LogVersao & "', ModifiedON = GETDATE() " &
                        "WHERE (PK_OrcamentoValor = " & pk & ")"
                    SQL.X(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, strSql, SQL.EmptyParam)
                Next
            Next
        Next

    End Sub

    Public Overrides Function Version() As String
        Return "2012.566"
    End Function

    Public ReadOnly Property CreatedOn As Date Implements IUpdateBD.CreatedOn
        Get
            Dim date_temp As New Date(2023, 4, 18, 12, 30, 0)
            Return date_temp
        End Get
    End Property

    Public Sub Run(pkEscola As Integer) Implements IUpdateBD.Run
        MotherRun(pkEscola)
    End Sub

End Class
