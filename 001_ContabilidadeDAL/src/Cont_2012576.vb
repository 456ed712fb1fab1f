' Moves M_Atas from the FK_Balancete link to a month held in MesBalancete. Pending rows are marked
' with the negated key, then get either the live M_Balancete month or a month parsed from the
' matching deletion-log entry. Rows that stay unresolved keep the negative marker. Renaming
' FK_Balancete to FK_BalanceteUnused at the end makes the existence check stop later runs right
' after CriaCampo.
Imports MilaLia.Core
Imports MilaLia.Core.Extensions
Imports MilaLia.Core.Extensions.Data

Class Cont_2012576
    Inherits AtualizacaoHelper
    Implements IUpdateBD

    Private _LogVersao As String = "Atualizacao 2012.576"

    Public Overrides Sub ChildRun(ByVal pkEscola As Integer)
        CriaCampo("MesBalancete", "M_Atas", "INT", "0")

        ' When FK_Balancete is already gone, nothing remains to convert, so only the CriaCampo
        ' call above has any effect.
        Dim TemCampoBalancete As Boolean = VerificaExisteCampoTabela("M_Atas", "FK_Balancete")

        If Not TemCampoBalancete Then Exit Sub

        ' The minus sign turns the key into a marker that cannot be mistaken for a month. Key 57
        ' is stored as -57 and is caught by MesBalancete<=0 below. Rows already holding a nonzero
        ' month are untouched.
        Dim strSQL As String = "UPDATE M_Atas SET MesBalancete=-FK_Balancete, ModifiedOn=GETDATE(), ModifiedBy='" & _LogVersao & "' WHERE FK_Balancete>0 AND ISNULL(MesBalancete,0)=0"
        SQL.X(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, strSQL, SQL.EmptyParam)

        ' Only school key 1 and years from the fixed year on are processed. Mes is 0 when the
        ' joined M_Balancete row is absent or has no month.
        strSQL = "SELECT Pk_Atas, M_Atas.FK_balancete, M_Atas.anoEconomico, ISNULL(M_Balancete.mes,0) AS Mes " &
            "FROM M_Atas " &
            "LEFT OUTER JOIN M_Balancete ON Pk_balancete=FK_balancete " &
            "WHERE M_Atas.anoEconomico >= 2022 AND M_Atas.Fk_escola = 1 AND M_Atas.FK_balancete > 0 AND ISNULL(MesBalancete,0)<=0"

        Dim dtAtas As DataTable = SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, strSQL, SQL.EmptyParam)
        ' The rename still happens here, so the schema ends the same as after a full pass.
        If Not dtAtas.Rows.Count > 0 Then
            AlteraNomeCampoNaTabela("M_Atas", "FK_Balancete", "FK_BalanceteUnused")
            Exit Sub
        End If

        For Each drAta As DataRow In dtAtas.Rows
            Dim pkAta As Integer = drAta.Try("Pk_Atas", 0)
            Dim intMes As Integer = drAta.Try("Mes", 0)
            ' Mes 0 sends the row to the deletion-log search, where the month is recovered or the
            ' row is left as is.
            If intMes = 0 Then
                'O balancete foi apagado
                Dim pkBalancete As Integer = drAta.Try("FK_balancete", 0)
                If pkBalancete = 0 Then Continue For

                'Tenta descobrir o seu mês
                Dim strLogBalancete As String = "Apagou PK: {0} do mês '".FormatWith(pkBalancete)

                'Pesquisa por 'Apagou PK: XXXXX do mês %'
                Dim likeLog As String = strLogBalancete.EscapeToSql & "%"
                ' EscapeToSql is applied before % is appended, so the wildcard survives and
                ' matches whatever follows the prefix.
                strSQL = "SELECT RegistoLOG FROM D_Log WHERE AnoEconomico>=2022 AND TipoLOG='APAGOU BALANCETE NORMAL' " &
                    "AND RegistoLOG LIKE '{0}'".FormatWith(likeLog)
                Dim dtLOG As DataTable = SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, strSQL, SQL.EmptyParam)
                If Not dtLOG.Rows.Count > 0 Then Continue For

                ' If several log rows match, only the first returned is read.
                Dim strLOG As String = dtLOG.Rows(0).Try(Of String)("RegistoLOG", "")
                ' For key 57 the prefix is Apagou PK: 57 do mês ' and a log text continuing with 3
                ' leaves 3 after Replace and Trim.
                strLOG = Trim(strLOG.Replace(strLogBalancete, ""))
                If String.IsNullOrEmpty(strLOG) OrElse Not IsNumeric(strLOG) Then Continue For
                Dim intMesEncontrado As Integer = CInt(strLOG)
                ' Values outside 1 to 12 are not stored, and the row keeps its negative marker.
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

        ' The old keys stay in FK_BalanceteUnused, while the missing FK_Balancete makes the next
        ' run stop early.
        AlteraNomeCampoNaTabela("M_Atas", "FK_Balancete", "FK_BalanceteUnused")

    End Sub

    Public Overrides Function Version() As String

        Return "2012.576"

    End Function

    Public Shadows ReadOnly Property CreatedOn As Date Implements IUpdateBD.CreatedOn
        Get
            Return New Date(2023, 5, 29, 11, 25, 0)
        End Get
    End Property

    Public Sub Run(ByVal pkEscola As Integer) Implements IUpdateBD.Run
        MotherRun(pkEscola)
    End Sub

End Class
