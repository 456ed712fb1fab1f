' Adds an FkFolhaCofre column to G_GuiaCompRecDescriminada_Docs. Unless NumDoc has already been
' renamed to NumDoc_unused, it then soft-deletes certain document lines, sets NULL FkFolhaCofre
' values to 0, and renames NumDoc. The renamed column acts as a marker, so later runs skip the
' data changes.
Imports MilaLia
Imports MilaLia.Core
Imports MilaLia.Core.Extensions.Data

Partial Class Cont_2012219
    Inherits AtualizacaoHelper
    Implements IUpdateBD

    Dim _LogVersao As String = "Atualizacao 2012.219"

    Public Overrides Sub ChildRun(pkEscola As Integer)
        ' The column is created before the marker check, so it is added even when the rest is
        ' skipped. The final UPDATE in AnulaLinhaInvalidas depends on it.
        CriaCampo("FkFolhaCofre", "G_GuiaCompRecDescriminada_Docs", "INT", Nothing)

        Dim renomeado As Boolean = VerificaExisteCampoTabela("G_GuiaCompRecDescriminada_Docs", "NumDoc_unused")

        If renomeado = True Then
            Exit Sub
        End If

        ' This must run before the rename, because its query filters on NumDoc.
        AnulaLinhaInvalidas()

        AlteraNomeCampoNaTabela("G_GuiaCompRecDescriminada_Docs", "NumDoc", "NumDoc_unused")
    End Sub

    Sub AnulaLinhaInvalidas()
        Dim strSql As String
        ' Selects document lines of guias linked to a folha cofre with GuiaCompRec=1 that have no
        ' initial-balance rubric and a positive NumDoc. With INNER JOIN, filters placed in the ON
        ' clause act like WHERE filters.
        strSql = "SELECT M_FolhaCofreGuia.FK_FolhaCofre,G_GuiaCompRecDescriminada_Docs.PK_GuiaCompRecDescriminada_Docs "
        strSql += "FROM G_GuiaCompRecDescriminada INNER JOIN "
        strSql += "G_GuiaCompRecDescriminada_Docs ON FK_GuiaCompRecDesc=PK_GuiaCompRecDesc "
        strSql += "INNER JOIN M_FolhaCofreGuia ON M_FolhaCofreGuia.FK_Guia=G_GuiaCompRecDescriminada.FK_GuiaCompRec "
        strSql += "AND M_FolhaCofreGuia.GuiaCompRec=1 AND ISNULL(G_GuiaCompRecDescriminada_Docs.FkRubricaSaldoIni,0)=0 "
        strSql += "AND ISNULL(G_GuiaCompRecDescriminada_Docs.NumDoc,0)>0"

        Dim dt = SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, strSql, SQL.EmptyParam)

        For Each r As DataRow In dt.Rows
            Dim pk As Integer = r.Try("PK_GuiaCompRecDescriminada_Docs", 0)
            Dim Fk As Integer = r.Try("FK_FolhaCofre", 0)

            ' This soft-delete sets the Deleted fields instead of removing the row, and stamps the
            ' Modified fields too.
            Dim SqlUpd = "UPDATE G_GuiaCompRecDescriminada_Docs SET DeletedOn=GETDATE(),DeletedBy='" & _LogVersao & "', "
            SqlUpd += "ModifiedOn=GETDATE(),ModifiedBy='" & _LogVersao & "' WHERE PK_GuiaCompRecDescriminada_Docs=" & pk

            SQL.X(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, SqlUpd, SQL.EmptyParam)
        Next


        ' Applies to every row with a NULL FkFolhaCofre, including rows just soft-deleted and
        ' those left NULL by the newly added column.
        SQL.X(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, "UPDATE G_GuiaCompRecDescriminada_Docs SET FkFolhaCofre=0 WHERE FkFolhaCofre IS NULL", SQL.EmptyParam)
    End Sub

    Public Overrides Function Version() As String
        Return "2012.219"
    End Function

    Public ReadOnly Property CreatedOn As Date Implements IUpdateBD.CreatedOn
        Get
            Return New Date(2017, 3, 3, 16, 10, 0)
        End Get
    End Property

    Public Sub Run(pkEscola As Integer) Implements IUpdateBD.Run
        MotherRun(pkEscola)

    End Sub
End Class
