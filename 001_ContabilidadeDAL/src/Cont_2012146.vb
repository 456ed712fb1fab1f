' Moves 2016 ledger entries of type FCGUIASCOMPREC from account 121.11 to 121.17, but only for
' M_FolhaCofre sheets linked through M_FolhaCofreGuia to guides whose funding source is one of the
' three listed numbers. ChildRun first queries those sheets and collects each sheet key and its
' FK_FolhaCofreInicial key into one list. It then runs a single UPDATE limited to those keys. Run
' forwards to the inherited MotherRun.
Imports MilaLia.Core
Imports MilaLia.Core.Extensions.Data
Imports MilaLia.Core.Extensions.Collections

Friend Class Cont_2012146
    Inherits AtualizacaoHelper
    Implements IUpdateBD

    Public Overrides Function Version() As String
        Return "2012.146"
    End Function

    Public Overrides Sub ChildRun(pkEscola As Integer)
        Dim listaDados As New List(Of Integer)
        Dim sql As String
        sql = "SELECT M_FolhaCofre.PK_FolhaCofre, M_FolhaCofre.FK_FolhaCofreInicial "
        sql = sql & "FROM M_FolhaCofreGuia INNER JOIN "
        sql = sql & "G_GuiaCompRec ON M_FolhaCofreGuia.FK_Guia = G_GuiaCompRec.PK_GuiaCompRec INNER JOIN "
        sql = sql & "D_FonteFinanciamento ON G_GuiaCompRec.FK_FonteFinanciamento = D_FonteFinanciamento.PK_FonteFinanciamento INNER JOIN "
        sql = sql & "M_FolhaCofre ON M_FolhaCofreGuia.FK_FolhaCofre = M_FolhaCofre.PK_FolhaCofre "
        sql = sql & "WHERE (M_FolhaCofreGuia.GuiaCompRec <> 0) AND (D_FonteFinanciamento.NumFonteFinanciamento IN (119, 123019, 129019)) AND (M_FolhaCofre.AnoEconomico = 2016) "
        Dim viraFolhaCofre As DataTable = MilaLia.Core.SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, sql, MilaLia.Core.SQL.EmptyParam)
        For Each dr As DataRow In viraFolhaCofre.Rows
            Dim pkFolhaCofre As Integer
            Dim pkViraFolhaCofre As Integer
            pkFolhaCofre = DataRows.Try(Of Integer)(dr, "PK_FolhaCofre", 0)
            ' Zero is the fallback value, so such keys are left out. A sheet reached through
            ' several guides is added more than once, which the IN list tolerates.
            If pkFolhaCofre <> 0 Then listaDados.Add(pkFolhaCofre)
            ' The initial sheet is collected too, so entries posted against either sheet of a pair
            ' are caught.
            pkViraFolhaCofre = DataRows.Try(Of Integer)(dr, "FK_FolhaCofreInicial", 0)
            If pkViraFolhaCofre <> 0 Then listaDados.Add(pkViraFolhaCofre)
        Next
        ' With no matching sheets the UPDATE is skipped, since an empty IN () would not be valid
        ' SQL.
        If listaDados.Count > 0 Then
            sql = "UPDATE M_LancamentoPOC SET ContaPOC = '121.17' WHERE (M_LancamentoPOC.AnoEconomico = 2016) AND (M_LancamentoPOC.CodigoTipoLancamento = 'FCGUIASCOMPREC') "
            ' Removing the dots lets both '121.11' and '12111' match. Semicolons in the ToCsv text
            ' become commas, so keys 5 and 9 give IN (5,9).
            sql = sql & "AND (REPLACE(M_LancamentoPOC.ContaPOC, '.', '') = '12111') AND (M_LancamentoPOC.FK_FolhaCofre IN (" & Replace(listaDados.ToCsv, ";", ",") & ")) "
            MilaLia.Core.SQL.X(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, sql, MilaLia.Core.SQL.EmptyParam)
        End If
    End Sub

    Public ReadOnly Property CreatedOn As DateTime Implements IUpdateBD.CreatedOn
        Get
            Return New DateTime(2016, 5, 24, 17, 45, 0)
        End Get
    End Property

    Public Sub Run(pkEscola As Integer) Implements IUpdateBD.Run
        MotherRun(pkEscola)
    End Sub
End Class
