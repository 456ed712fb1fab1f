' Renumbers and renames the 2025 activities in D_Atividade, moving each old activity number to a
' new number and description. It then merges the case where two old numbers end up on the same new
' one. Nothing runs unless a 2025 activity exists, and each rename runs only when
' GetPkNumAtividade reports the old number as present. Both 191 and 192 map to 510, which can
' leave several 510 rows, so every row after the first is moved to year -2025 and drops out of the
' 2025 set. The shared 2025 check routine runs last, after all renames.
Imports ContabilidadeDAL.DAL
Imports ContabilidadeDAL.SubSonicHelper
Imports MilaLia.Core

Class Cont_2012627
    Inherits AtualizacaoHelper
    Implements IUpdateBD
    ''' <summary>
    ''' Written to ModifiedBy by every update here, so the rows this step touched can be traced to
    ''' it.
    ''' </summary>
    Dim _LogVersao As String = "Atualizacao 2012.627"

    Public Overrides Sub ChildRun(pkEscola As Integer)
        Dim dt As DataTable = SQL.Q(ConnString.SubsonicProviderHelpers.Contabilidade, "SELECT TOP 1 PK_Atividade FROM D_Atividade WHERE AnoEconomico=2025", SQL.EmptyParam)
        If dt.Rows.Count = 0 Then Exit Sub

        Dim strSql As String
        ' Set when 191 or 192 was renamed to 510. Only then can duplicate 510 rows appear, so only
        ' then is the merge pass below needed.
        Dim addedLast As Boolean = False
        If ActualizacoesFuncoes.GetPkNumAtividade(2025, "191") > 0 Then
            Me.AtualizaAtividade("510", "Construir o futuro: Dos 6 aos 18 anos de idade", "191")
            addedLast = True
        End If
        If ActualizacoesFuncoes.GetPkNumAtividade(2025, "192") > 0 Then
            Me.AtualizaAtividade("510", "Construir o futuro: Dos 6 aos 18 anos de idade", "192")
            addedLast = True
        End If
        If ActualizacoesFuncoes.GetPkNumAtividade(2025, "190") > 0 Then Me.AtualizaAtividade("509", "Começar cedo: A educação dos 0 aos 5 anos", "190")
        If ActualizacoesFuncoes.GetPkNumAtividade(2025, "197") > 0 Then Me.AtualizaAtividade("517", "Além da sala de aula: Atividades não letivas no ensino básico e secundário", "197")
        If ActualizacoesFuncoes.GetPkNumAtividade(2025, "198") > 0 Then Me.AtualizaAtividade("515", "Portugal sem fronteiras: Escolas portuguesas no estrangeiro e português lingua não materna", "198")
        If ActualizacoesFuncoes.GetPkNumAtividade(2025, "199") > 0 Then Me.AtualizaAtividade("514", "Integrar mais: Educação inclusiva", "199")

        If addedLast Then
            strSql = "SELECT PK_Atividade FROM D_Atividade WHERE AnoEconomico=2025 AND NumAtividade='510'"
            dt = SQL.Q(ConnString.SubsonicProviderHelpers.Contabilidade, strSql, SQL.EmptyParam)
            ' The first row returned is kept. Each further row gets AnoEconomico -2025, so a
            ' single 510 activity remains in 2025.
            If dt.Rows.Count > 1 Then
                For t = 1 To dt.Rows.Count - 1
                    Dim r2 As DataRow = dt.Rows(t)
                    ' Try falls back to 0 when the key cannot be read from the row.
                    Dim pk As Integer = Extensions.Data.DataRows.Try(r2, "PK_Atividade", 0)
                    strSql = "UPDATE D_Atividade SET AnoEconomico=-2025, ModifiedOn=GETDATE(), ModifiedBy=@ut WHERE PK_Atividade = @pk"
                    SQL.X(ConnString.SubsonicProviderHelpers.Contabilidade, strSql, SQL.Parameter("pk", pk), SQL.Parameter("ut", _LogVersao))
                Next
            End If
        End If

        ' This runs whether or not any rename happened above.
        ActualizacoesFuncoes.CheckRegistoTabelaAtividadeAno2025(_LogVersao)
    End Sub

    Private Sub AtualizaAtividade(numAtividadeNova As String, descricao As String, numAtividadeAntiga As String)
        ' The update matches on the old number within 2025. Once the rows carry the new number, a
        ' second run finds nothing to change.
        Dim strSql = "UPDATE D_Atividade SET NumAtividade=@ativNova, Descricao=@desc, ModifiedOn=GETDATE(), ModifiedBy=@ut WHERE AnoEconomico = 2025 And NumAtividade = @ativAntiga"
        SQL.X(ConnString.SubsonicProviderHelpers.Contabilidade, strSql, SQL.Parameter("ativNova", numAtividadeNova), SQL.Parameter("ativAntiga", numAtividadeAntiga), SQL.Parameter("desc", descricao), SQL.Parameter("ut", _LogVersao))
    End Sub

    Public Overrides Function Version() As String
        Return "2012.627"
    End Function

    Public ReadOnly Property CreatedOn() As Date Implements IUpdateBD.CreatedOn
        Get
            Return New DateTime(2025, 1, 23, 15, 30, 0)
        End Get
    End Property

    Public Sub Run(pkEscola As Integer) Implements IUpdateBD.Run
        Me.MotherRun(pkEscola)
    End Sub

End Class
