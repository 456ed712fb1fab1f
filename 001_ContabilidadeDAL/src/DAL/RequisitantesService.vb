' Reads and maintains requisitioner records in D_Requisitante. It covers listing, lookup by name,
' internal code or user, duplicate-name and delete checks, saving, and merging several
' requisitioners into one. Deletions and merges write audit entries through
' UtilService.SaveRegistoLOG, dated with the current calendar year. During a merge, needs-list
' relations are repointed to the surviving record before the other records are deleted through
' DelRequisitante, so no relation is left referring to a removed requisitioner.
Imports System.Collections.Generic
Imports ContabilidadeDAL.DALContab
Imports ContabilidadeDAL.SubSonicHelper
Imports MilaLia.Core.Extensions.Data

Namespace DAL
Public Class RequisitantesService
    ''' <summary>
    ''' Returns a PK-to-name map of requisitioners that have no internal code; rows with a non-empty
    ''' CodigoInterno are left out. Rows from every school are read, with no school filter.
    ''' </summary>
    Public Function GetRequisitantes() As Dictionary(Of Integer, String)
        Dim d As New Dictionary(Of Integer, String)
        Dim qs As DataSet = DB.Select(D_Requisitante.Columns.PK_Requisitante + " as PK_Requisitante",
                                      D_Requisitante.Columns.NomeRequisitante + " as NomeRequisitante",
                                      D_Requisitante.Columns.CodigoInterno).
                    From(D_Requisitante.Schema).ExecuteDataSet

        For Each dr As DataRow In qs.Tables(0).Rows
            If DataRows.Try(Of String)(dr, "CodigoInterno", "") <> "" Then Continue For
            ' Assigning by key means a repeated PK keeps the last name instead of throwing.
            d(DataRows.Try(dr, "PK_Requisitante", 0)) = DataRows.Try(Of String)(dr, "NomeRequisitante", "")
        Next

        Return d
    End Function

    ''' <summary>
    ''' Both sides are uppercased, so the lookup ignores case: "abc" matches "ABC". Returns the
    ''' first matching PK, or 0 when none is found.
    ''' </summary>
    Public Function GetRequisitantePeloNome(Nome As String) As Integer
        Dim sql As String = "SELECT " & D_Requisitante.PK_RequisitanteColumn.QualifiedName & " "
        sql &= "FROM " & Tables.D_Requisitante & " "
        sql &= "WHERE (UPPER(" & D_Requisitante.NomeRequisitanteColumn.QualifiedName & ") = @Nome)"

        Dim dt As DataTable = MilaLia.Core.SQL.Q(ConnString.SubsonicProviderHelpers.Contabilidade, sql,
                                                    MilaLia.Core.SQL.Parameter("Nome", UCase(Nome)))

        If dt.Rows.Count > 0 Then
            Return DataRows.Try(dt.Rows(0), "PK_Requisitante", 0)
        Else
            Return 0
        End If
    End Function
    ''' <summary>
    ''' Matches the internal code exactly and returns the first PK found, or 0 when none is found.
    ''' </summary>
    Public Function GetRequisitantePeloCodigoInterno(Codigo As String) As Integer
        Dim sql As String = "SELECT " & D_Requisitante.PK_RequisitanteColumn.QualifiedName & " "
        sql &= "FROM " & Tables.D_Requisitante & " "
        sql &= "WHERE (" & D_Requisitante.CodigoInternoColumn.QualifiedName & " = @Codigo)"

        Dim dt As DataTable = MilaLia.Core.SQL.Q(ConnString.SubsonicProviderHelpers.Contabilidade, sql,
                                                        MilaLia.Core.SQL.Parameter("Codigo", Codigo))

        If dt.Rows.Count > 0 Then
            Return DataRows.Try(dt.Rows(0), "PK_Requisitante", 0)
        Else
            Return 0
        End If
    End Function


    ''' <summary>
    ''' True when a requisitioner with a different PK already has this name, so a record being
    ''' edited does not collide with itself. Unlike GetRequisitantePeloNome, no uppercasing is
    ''' applied here.
    ''' </summary>
    Public Function CheckNomeRequisitanteJaExiste(pkRequisitante As Integer, requisitante As String) As Boolean
        Dim qs As DataSet
        qs = DB.Select(D_Requisitante.Columns.PK_Requisitante).
                 From(D_Requisitante.Schema).
                 Where(D_Requisitante.Columns.PK_Requisitante).
                 IsNotEqualTo(pkRequisitante).
                 And(D_Requisitante.Columns.NomeRequisitante).
                 IsEqualTo(requisitante).
                 ExecuteDataSet

        Return qs.Tables(0).Rows.Count <> 0
    End Function

    ''' <summary>
    ''' Each dictionary entry, keyed by PK with the name as its value, becomes an active
    ''' requisitioner of the given school and user. All entries are then written in a single
    ''' BatchSave.
    ''' </summary>
    Public Sub SaveRequisitante(drequisitante As Dictionary(Of Integer, String), idEscola As Integer, idUser As Integer, UtilizadorLOG As String)
        Dim coll As New D_RequisitanteCollection
        For Each kvp As KeyValuePair(Of Integer, String) In drequisitante
            Dim dal As New D_Requisitante(kvp.Key)
            dal.NomeRequisitante = kvp.Value
            dal.FK_Escola = idEscola
            dal.RequisitanteAtivo = True
            ' The type is always blanked here, whereas the single-record overload takes it as a
            ' parameter.
            dal.TipoRequisitante = ""
            dal.FK_Utilizador = idUser
            coll.Add(dal)
        Next
        coll.BatchSave(UtilizadorLOG)
    End Sub

    Public Function SaveRequisitante(PK As Integer, idEscola As Integer, Tipo As String, Nome As String, idUser As Integer, UtilizadorLOG As String) As Integer
        Dim dal As New D_Requisitante(PK)
        dal.NomeRequisitante = Nome
        dal.FK_Escola = idEscola
        dal.RequisitanteAtivo = True
        dal.TipoRequisitante = Tipo
        dal.FK_Utilizador = idUser
        dal.Save(UtilizadorLOG)
        ' The PK is read after Save, so the caller receives the key of the stored record.
        Return dal.PK_Requisitante
    End Function

    ''' <summary>
    ''' The record is loaded before deletion so the log entry can still include its name and user.
    ''' </summary>
    Public Sub DelRequisitante(pk As Integer, LogUtilizador As String)
        Dim svUtil As New UtilService
        Dim dal As New D_Requisitante(pk)
        svUtil.SaveRegistoLOG(Date.Now.Year, "APAGOU REQUISITANTE", "Apagou o Registo PK:" & pk & " Requisitante:" & dal.NomeRequisitante & " FK_Utilizador:" & dal.FK_Utilizador, Nothing, LogUtilizador)
        D_Requisitante.Delete(pk)
    End Sub

    ''' <summary>
    ''' True only when no needs-list relation references the requisitioner.
    ''' </summary>
    Public Function CheckPodeApagarRequisitante(pkRequisitante As Integer) As Boolean
        Dim dt As DataTable
        Dim qs As DataSet
        qs = DB.Select(M_RelacaoNecessidades.Columns.FK_Requisitante).From(M_RelacaoNecessidades.Schema).
        Where(M_RelacaoNecessidades.Columns.FK_Requisitante).IsEqualTo(pkRequisitante).
         ExecuteDataSet

        dt = qs.Tables(0)

        If dt.Rows.Count = 0 Then
            Return True
        Else
            Return False
        End If
    End Function

    Public Function GetPKRequisitantePeloUtilizador(IDUtilizador As Integer) As Integer
        ' Exit Function returns the Integer default, so user 0 gives 0 without running a query.
        If IDUtilizador = 0 Then Exit Function
        ' Loads the requisitioner through its FK_Utilizador column rather than its PK.
        Dim dal As New D_Requisitante(D_Requisitante.Columns.FK_Utilizador, IDUtilizador)

        Return dal.PK_Requisitante
    End Function

    Public Sub UpdateFKUtilizadorRequisitante(PKRequisitante As Integer, FKUtilizador As Integer, Ativo As Boolean, LogUtilizadorIP As String)
        Dim dal As New D_Requisitante(PKRequisitante)
        ' Nothing is saved for user 0 or for a PK with no stored record.
        If FKUtilizador = 0 Then Exit Sub
        If dal.IsNew Then Exit Sub
        dal.FK_Utilizador = FKUtilizador
        dal.RequisitanteAtivo = Ativo
        dal.Save(LogUtilizadorIP)
    End Sub

    ''' <summary>
    ''' Folds every requisitioner in LRJuntar into IDRequisitanteFinal and deletes the others.
    ''' </summary>
    Public Sub UnifyRequisitantes_Auxilio(LRJuntar As List(Of ContabilidadeDAL.DALDTOs.DTORequisitante), IDRequisitanteFinal As Integer, Utilizador As String)
        Dim sv As New UtilService

        For Each dto As DALDTOs.DTORequisitante In LRJuntar
            ' The target may appear in the list; it is skipped so it is not deleted.
            If dto.PK_Requisitante = IDRequisitanteFinal Then Continue For

            'Nas relacoes de Necessidades
            Dim sql1 As String = "UPDATE " & Tables.M_RelacaoNecessidades & " " &
                        "SET " & M_RelacaoNecessidades.Columns.FK_Requisitante & " = @IDRequisitanteFinal " &
                        "WHERE (" & M_RelacaoNecessidades.Columns.FK_Requisitante & " = " & dto.PK_Requisitante & ")"
            ' Relations are repointed before the delete so none of them refer to the removed
            ' record.
            MilaLia.Core.SQL.X(ConnString.SubsonicProviderHelpers.Contabilidade, sql1, MilaLia.Core.SQL.Parameter("IDRequisitanteFinal", IDRequisitanteFinal))

            ' DelRequisitante writes its own delete entry, so each merged record produces two log
            ' lines.
            DelRequisitante(dto.PK_Requisitante, Utilizador)

            sv.SaveRegistoLOG(Date.Now.Year, "UNIFICAR REQUISITANTES", "Mudou PK:" & dto.PK_Requisitante & " Nome:" & dto.Nome_Requisitante & " para PK:" & IDRequisitanteFinal, Nothing, Utilizador)
        Next
    End Sub


End Class
End Namespace
