' Replaces the FK_Balancete link on M_Atas with a stored month in a new MesBalancete column. Each
' pending row first gets its key negated as a marker. That marker is then replaced by the month of
' the linked M_Balancete row or, when that row is gone, by a month read back from the deletion
' log. At the end FK_Balancete is renamed to FK_BalanceteUnused, and the method stops right after
' CriaCampo when FK_Balancete is missing, so later runs skip the rest.
Imports MilaLia.Core
Imports MilaLia.Core.Extensions
Imports MilaLia.Core.Extensions.Data

Class Cont_2012572
    Inherits AtualizacaoHelper
    Implements IUpdateBD

    Private _LogVersao As String = "Atualizacao 2012.572"

    Public Overrides Sub ChildRun(ByVal pkEscola As Integer)
        CriaCampo("MesBalancete", "M_Atas", "INT", "0")

        Dim TemCampoBalancete As Boolean = VerificaExisteCampoTabela("M_Atas", "FK_Balancete")

        If Not TemCampoBalancete Then Exit Sub

        ' Negating keeps the key recoverable while marking the row as unresolved. For example,
        ' FK_Balancete 57 becomes MesBalancete -57, which the next select picks up through
        ' MesBalancete<=0. Rows that already hold a month fail the ISNULL(...)=0 test and are left
        ' alone.
        Dim strSQL As String = "UPDATE M_Atas SET MesBalancete=-FK_Balancete, ModifiedOn=GETDATE(), ModifiedBy='" & _LogVersao & "' WHERE FK_Balancete>0 AND ISNULL(MesBalancete,0)=0"
        SQL.X(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, strSQL, SQL.EmptyParam)

        ' Limited to Fk_escola = 1 and to years from the fixed year on. The LEFT JOIN gives Mes 0
        ' when no M_Balancete row matches or its month is null or 0.
        strSQL = "SELECT Pk_Atas, M_Atas.FK_balancete, M_Atas.anoEconomico, ISNULL(M_Balancete.mes,0) AS Mes " &
            "FROM M_Atas " &
            "LEFT OUTER JOIN M_Balancete ON Pk_balancete=FK_balancete " &
            "WHERE M_Atas.anoEconomico >= 2022 AND M_Atas.Fk_escola = 1 AND M_Atas.FK_balancete > 0 AND ISNULL(MesBalancete,0)<=0"

        Dim dtAtas As DataTable = SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, strSQL, SQL.EmptyParam)
        ' Even with nothing to resolve, the column is renamed, so this early exit ends in the same
        ' schema as a full pass.
        If Not dtAtas.Rows.Count > 0 Then
            AlteraNomeCampoNaTabela("M_Atas", "FK_Balancete", "FK_BalanceteUnused")
            Exit Sub
        End If

        For Each drAta As DataRow In dtAtas.Rows
            Dim pkAta As Integer = drAta.Try("Pk_Atas", 0)
            Dim intMes As Integer = drAta.Try("Mes", 0)
            If intMes = 0 Then
                'O balancete foi apagado
                Dim pkBalancete As Integer = drAta.Try("FK_balancete", 0)
                If pkBalancete = 0 Then Continue For

                'Tenta descobrir o seu mês
                Dim strLogBalancete As String = "Apagou PK: {0} do mês '".FormatWith(pkBalancete)

                'Pesquisa por 'Apagou PK: XXXXX do mês %'
                Dim likeLog As String = strLogBalancete.EscapeToSql & "%"
                ' Appending % after EscapeToSql keeps it a wildcard, so any text after the prefix
                ' matches. Only deletions with this TipoLOG from the fixed year on are searched.
                strSQL = "SELECT RegistoLOG FROM D_Log WHERE AnoEconomico>=2022 AND TipoLOG='APAGOU BALANCETE NORMAL' " &
                    "AND RegistoLOG LIKE '{0}'".FormatWith(likeLog)
                Dim dtLOG As DataTable = SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, strSQL, SQL.EmptyParam)
                If Not dtLOG.Rows.Count > 0 Then Continue For

                ' Only the first returned log row is used.
                Dim strLOG As String = dtLOG.Rows(0).Try(Of String)("RegistoLOG", "")
                ' Removing the prefix should leave just the month. For key 57 the prefix is Apagou
                ' PK: 57 do mês ' and a log text continuing with 3 reduces to 3.
                strLOG = Trim(strLOG.Replace(strLogBalancete, ""))
                ' Empty or non-numeric leftovers keep the row at its negative marker.
                If String.IsNullOrEmpty(strLOG) OrElse Not IsNumeric(strLOG) Then Continue For
                Dim intMesEncontrado As Integer = CInt(strLOG)
                ' Numbers outside 1 to 12, such as 0 or 13, are skipped as well.
                If intMesEncontrado >= 1 AndAlso intMesEncontrado <= 12 Then
                    Dim sqlUPDATE As String = "UPDATE M_Atas SET MesBalancete={0}, ModifiedOn=GETDATE(), ModifiedBy='{1}' WHERE Pk_Atas={2}"
                    sqlUPDATE = sqlUPDATE.FormatWith(intMesEncontrado, _LogVersao, pkAta)
                    SQL.X(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, sqlUPDATE, SQL.EmptyParam)
                End If
            Else
                Dim sqlUPDATE As String = "UPDATE M_Atas SET MesBalancete={0}, ModifiedOn=GETDATE(), ModifiedBy='{1}' WHERE Pk_Atas={2}"
                sqlUPDATE = sqlUPDATE.FormatWith(intMes, _LogVersao, pkAta)
                SQL.X(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, sqlUPDATE, SQL.EmptyParam)
            End If
        Next

        ' Renaming keeps the old keys in the table, but the FK_Balancete check at the top stops
        ' later runs before any update.
        AlteraNomeCampoNaTabela("M_Atas", "FK_Balancete", "FK_BalanceteUnused")

    End Sub

    Public Overrides Function Version() As String

        Return "2012.572"

    End Function

    Public Shadows ReadOnly Property CreatedOn As Date Implements IUpdateBD.CreatedOn
        Get
            Return New Date(2023, 5, 18, 9, 22, 0)
        End Get
    End Property

    Public Sub Run(ByVal pkEscola As Integer) Implements IUpdateBD.Run
        MotherRun(pkEscola)
    End Sub

End Class
