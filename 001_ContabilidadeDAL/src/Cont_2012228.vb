' Aligns the folio and economic classification of SASE-linked accounting charges with the values
' held by the matching charge in the InovarAse database, and logs every row it changes. ChildRun
' loads 2017 charges that have both a SASE link and a folio from Contabilidade, and loads 2017
' charges with a folio from InovarAse. It pairs them where FK_EncargoSASE equals PK_Encargo and
' updates only the pairs that differ. The D_LOG rows are inserted after all updates have run.
Imports System.Data.SqlClient
Imports MilaLia.Core.Extensions.Data

Friend Class Cont_2012228
    Inherits AtualizacaoHelper
    Implements IUpdateBD
    Dim _LogVersao As String = "Atualizacao 2012.228"
#Region "IUpdateBD"

    Public Overrides Sub ChildRun(pkEscola As Integer)
        'Corrigir Folio de Encargos Reposição SASE. Não pode ter folio pois vai ser tratado em stock e leva no defeito o folio errado 
        'e os pagamentos entram na logica de stock e não cria stock
        Dim strSql As String

        strSql = "select PK_Encargo, FK_EncargoSASE, FK_Folio, FK_ClassificacaoEconomica from M_Encargo where (AnoEconomico = 2017) and (FK_EncargoSASE > 0) and (isnull(FK_Folio,0) > 0)"
        ' ISNULL turns a missing folio into 0, so only charges with a positive folio qualify. If
        ' no rows come back, the step ends.
        Dim dtEncargosContab As DataTable = MilaLia.Core.SQL.Q(ConnString.SubsonicProviderHelpers.Contabilidade, strSql, MilaLia.Core.SQL.EmptyParam)
        If dtEncargosContab.Rows.Count = 0 Then Exit Sub

        strSql = "select PK_Encargo, FK_ClEconomica, FK_Folio from M_Encargo where (AnoEconomico = 2017) and (isnull(FK_Folio,0) > 0)"
        ' The InovarAse side names the classification column FK_ClEconomica, and its value is
        ' copied into FK_ClassificacaoEconomica below. Only charges with a positive folio are
        ' loaded.
        Dim dtEncargosase As DataTable = MilaLia.Core.SQL.Q(ConnString.SubsonicProviderHelpers.InovarAse, strSql, MilaLia.Core.SQL.EmptyParam)

        Dim updates As New List(Of String)
        For Each row As DataRow In dtEncargosContab.Rows
            Dim pk As Integer = row.Try("PK_Encargo", 0)
            Dim fkase As Integer = row.Try("FK_EncargoSASE", 0)
            Dim fk_folio As Integer = row.Try("FK_Folio", 0)
            Dim fk_clecon As Integer = row.Try("FK_ClassificacaoEconomica", 0)
            Dim encar() As DataRow = dtEncargosase.Select("PK_Encargo = " & fkase & "")
            ' A charge whose SASE counterpart has no positive folio, or has no counterpart at all,
            ' is left as it is.
            If encar Is Nothing OrElse encar.Count = 0 Then
                Continue For
            End If
            ' The first matching row supplies both the folio and the classification.
            Dim fk_folioase As Integer = encar(0).Try("FK_Folio", 0)
            Dim fk_cleconase As Integer = encar(0).Try("FK_ClEconomica", 0)
            ' A mismatch in either value triggers the update. For example, a charge with folio 5
            ' and classification 12, whose SASE charge has folio 8 and classification 12, gets
            ' folio 8 and keeps 12. An exact match writes nothing and logs nothing.
            If (fk_folio <> fk_folioase OrElse fk_clecon <> (fk_cleconase)) Then
                strSql = "UPDATE M_Encargo SET FK_Folio = " & fk_folioase & ", FK_ClassificacaoEconomica = " & fk_cleconase & " WHERE (PK_Encargo = " & pk & ") "
                MilaLia.Core.SQL.X(ConnString.SubsonicProviderHelpers.Contabilidade, strSql, MilaLia.Core.SQL.EmptyParam)
                ' The log entry records both the old Contabilidade values and the new InovarAse
                ' values for each changed charge.
                updates.Add(("PKEncargo:" & pk & "#FK_EncargoSase:" & fkase & "#FKFolio:" & fk_folio & "#FKClassif:" & fk_clecon & "#FKFolioASE:" & fk_folioase & "#FKClassifASE:" & fk_cleconase) & "")
            End If
        Next
        For Each v As String In updates
            strSql = "INSERT INTO D_LOG (AnoEconomico, TipoLOG, RegistoLOG, CreatedOn, CreatedBy, ModifiedOn, ModifiedBy) VALUES (2017, 'ATUALIZOU FOLIO E CLASSIF ECON. COMP. SASE', '" & v & "', GETDATE(), '" & _LogVersao & "', GETDATE(), '" & _LogVersao & "')"
            MilaLia.Core.SQL.X(ConnString.SubsonicProviderHelpers.Contabilidade, strSql, MilaLia.Core.SQL.EmptyParam)
        Next
    End Sub

    Public Overrides Function Version() As String
        Return "2012.228"
    End Function

    Public ReadOnly Property CreatedOn As Date Implements IUpdateBD.CreatedOn
        Get
            Return New Date(2017, 4, 10, 15, 0, 0)
        End Get
    End Property
    Public Sub Run(pkEscola As Integer) Implements IUpdateBD.Run
        MotherRun(pkEscola)
    End Sub
#End Region

End Class
