' Links unlinked 2016 FCPRDF cancellation entries, recognised by a description ending in '
' (Anulação)', to an entry of the same FK_FolhaCofreSASE sheet by filling
' AnulacaoDePK_LancamentoPOC. It reads the cancellations and loads every still-unlinked entry of
' their sheets in one query. Each cancellation is then matched against those rows in memory, and a
' shared set tracks the entries already taken.
Imports MilaLia.Core
Imports MilaLia.Core.Extensions.Data

Friend Class Cont_2012168
    Inherits AtualizacaoHelper
    Implements IUpdateBD

    Public Overrides Sub ChildRun(pkEscola As Integer)
        Dim query As String = ""


        ' RIGHT(...,11) matches the eleven characters of ' (Anulação)', including its leading
        ' space.
        query = "select * from M_LancamentoPOC where (AnoEconomico=2016) and (FK_FolhaCofreSASE>0) and (CodigoTipoLancamento='FCPRDF') and (AnulacaoDePK_LancamentoPOC is null) and (right(DescricaoLancamento,11)=' (Anulação)')"
        Dim dt As DataTable = SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, query, SQL.EmptyParam)
        Dim LFsED As List(Of Integer) = dt.Distinct("FK_FolhaCofreSASE").ToList
        ' With no sheets the IN list would be empty, so the routine stops here.
        If LFsED.Count = 0 Then Exit Sub

        ' The result also holds the cancellations themselves, since they are unlinked too; the PK
        ' filter below keeps a cancellation from matching itself.
        query = "select * from M_LancamentoPOC where (FK_FolhaCofreSASE IN " & BuildIN(LFsED, "") & ") and (AnulacaoDePK_LancamentoPOC is null)"
        Dim dtFolhas As DataTable = SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, query, SQL.EmptyParam)

        ' dtFolhas is not refreshed after each UPDATE, so this set is what stops one entry from
        ' being linked to a second cancellation in this run.
        Dim usados As New HashSet(Of Integer)
        For Each r As DataRow In dt.Rows
            Dim pk As Integer = r.Try("PK_LancamentoPOC", 0)
            Dim NumLanc As Integer = r.Try("NumeroLancamento", 0)
            ' Replace removes the marker wherever it occurs. The cancellation's ValorCredito is
            ' later compared with each candidate's ValorDebito.
            Dim DescricaoLancAnulacao As String = Replace(r.Try(Of String)("DescricaoLancamento", ""), " (Anulação)", "")
            Dim pkFolhaSC As Integer = r.Try("FK_FolhaCofreSASE", 0)
            Dim ValorAnulacao As Double = r.Try(Of Double)("ValorCredito", 0)

            Dim drR() = dtFolhas.Select("FK_FolhaCofreSASE = " & pkFolhaSC & " AND PK_LancamentoPOC <> " & pk & "")
            Dim pkAlternativo As Integer = 0
            Dim ligado As Boolean = False

            For Each rf As DataRow In drR
                Dim DescricaoLancOriginal As String = rf.Try(Of String)("DescricaoLancamento", "")
                Dim pkLancOriginal As Integer = rf.Try("PK_LancamentoPOC", 0)

                If pkLancOriginal = 0 OrElse usados.Contains(pkLancOriginal) Then Continue For

                Dim ValorOriginal As Double = rf.Try(Of Double)("ValorDebito", 0)

                ' An entry with matching description and amount is linked at once; otherwise the
                ' first unused entry with an equal amount is linked after the loop. Each original
                ' is linked to at most one cancellation.
                If DescricaoLancAnulacao = DescricaoLancOriginal AndAlso ValorAnulacao = ValorOriginal Then
                    query = "UPDATE M_LancamentoPOC SET AnulacaoDePK_LancamentoPOC = " & pkLancOriginal & ", ModifiedOn = GETDATE(), ModifiedBy = 'Atualizacao 2012.168' WHERE (PK_LancamentoPOC = " & pk & ") "
                    SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, query, SQL.EmptyParam)
                    usados.Add(pkLancOriginal)
                    ligado = True
                    Exit For
                ElseIf DescricaoLancAnulacao <> DescricaoLancOriginal AndAlso ValorAnulacao = ValorOriginal Then
                    If pkAlternativo = 0 Then pkAlternativo = pkLancOriginal
                End If
            Next
            ' For example, a cancellation of 'X' for 100 links at once to an unused 'X' debit of
            ' 100. Failing that, it links to the first unused debit of 100 under any other
            ' description; a debit of 90 is never linked.
            If Not ligado AndAlso pkAlternativo > 0 Then
                query = "UPDATE M_LancamentoPOC SET AnulacaoDePK_LancamentoPOC = " & pkAlternativo & ", ModifiedOn = GETDATE(), ModifiedBy = 'Atualizacao 2012.168' WHERE (PK_LancamentoPOC = " & pk & ") "
                SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, query, SQL.EmptyParam)
                usados.Add(pkAlternativo)
            End If
        Next

    End Sub
    Public Overrides Function Version() As String
        Return "2012.168"
    End Function

    Public ReadOnly Property CreatedOn As Date Implements IUpdateBD.CreatedOn
        Get
            Return New Date(2016, 10, 14, 15, 50, 0)
        End Get
    End Property

    Public Sub Run(pkEscola As Integer) Implements IUpdateBD.Run
        MotherRun(pkEscola)
    End Sub
End Class
