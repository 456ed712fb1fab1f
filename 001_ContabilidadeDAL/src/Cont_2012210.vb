' Runs three separate corrections in order. M_LancamentoPOC entries on ContaPOC 622229, whose
' M_Encargo has classification 02.01.04, move one by one to 622342. Three ContaPOC codes go to the
' shared UpdateContasPOC_Ativo_NAtivo helper. CheckFoliosCompromissosSase aligns the FF and
' Atividade text of M_Encargo rows in a second database with the numbers of the D_Folio each row
' points to. The first two steps lie outside the folio step's Try, so an exception there
' propagates out of ChildRun.
Imports System.Data.SqlClient
Imports ContabilidadeDAL.DAL
Imports MilaLia.Core
Imports MilaLia.Core.Extensions.Data

Friend Class Cont_2012210
    Inherits AtualizacaoHelper
    Implements IUpdateBD

    Private _LogVersao As String = "Atualizacao 2012.210"

    Public Overrides Sub ChildRun(pkEscola As Integer)

        'fevereiro 2017 - Validador C.A.S.P.A.
        Dim strs As String = ""

        'converte conta 622229 em 622342 para transportes.pessoal (aproveitamos para deixar coerente)
        strs = "SELECT M_LancamentoPOC.PK_LancamentoPOC "
        strs &= "FROM M_LancamentoPOC INNER JOIN "
        strs &= "M_Encargo ON M_LancamentoPOC.FK_Encargo = M_Encargo.PK_Encargo INNER JOIN "
        strs &= "D_ClassificacaoEconomica ON M_Encargo.FK_ClassificacaoEconomica = D_ClassificacaoEconomica.PK_ClassificacaoEconomica "
        ' Only entries of the hard-coded year are selected; each match then gets its own UPDATE by
        ' primary key, with ModifiedBy recording this update.
        strs &= "WHERE (M_LancamentoPOC.ContaPOC = '622229') AND (M_LancamentoPOC.AnoEconomico = 2017) AND (D_ClassificacaoEconomica.Classif1 = '02') AND "
        strs &= "(D_ClassificacaoEconomica.Classif2 = '01') AND (D_ClassificacaoEconomica.Classif3 = '04') "
        Dim dt As DataTable = SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, strs, SQL.EmptyParam)
        For Each row As DataRow In dt.Rows
            Dim pk As Integer = row.Try("PK_LancamentoPOC", 0)
            strs = "UPDATE M_LancamentoPOC SET ContaPOC = '622342', ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (PK_LancamentoPOC = " & pk & ") "
            SQL.X(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, strs, SQL.EmptyParam)
        Next

        'fevereiro 2017 - contas ativas
        ActualizacoesFuncoes.UpdateContasPOC_Ativo_NAtivo("011212116", 1, Me._LogVersao, 0)
        ActualizacoesFuncoes.UpdateContasPOC_Ativo_NAtivo("021212116", 1, Me._LogVersao, 0)
        ActualizacoesFuncoes.UpdateContasPOC_Ativo_NAtivo("023212116", 1, Me._LogVersao, 0)


        'marco 2017 - verifica folios dos compromissos de 2016
        Me.CheckFoliosCompromissosSase()

    End Sub

    Private Sub CheckFoliosCompromissosSase()
        Dim dtFolio As DataTable
        Dim dtFFA As DataTable

        Try
            Dim strs As String = "select distinct FF,Atividade,FK_Folio from M_Encargo where AnoEconomico=2016 and FK_Folio>0"
            ' These rows come through a different connection than the D_Folio query below, so the
            ' two result sets are joined only in memory through FK_Folio.
            dtFolio = SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.InovarAse, strs, SQL.EmptyParam)
            If dtFolio.Rows.Count = 0 Then Exit Sub

            strs = "SELECT D_Folio.PK_Folio, D_Atividade.NumAtividade, D_FonteFinanciamento.NumFonteFinanciamento "
            strs &= "FROM D_Folio INNER JOIN "
            strs &= "D_Atividade ON D_Folio.FK_Atividade = D_Atividade.PK_Atividade INNER JOIN "
            strs &= "D_FonteFinanciamento ON D_Folio.FK_FonteFinanciamento = D_FonteFinanciamento.PK_FonteFinanciamento "
            strs &= "WHERE (D_Folio.AnoEconomico = 2016)"
            dtFFA = SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, strs, SQL.EmptyParam)


            For Each rowFolio As DataRow In dtFolio.Rows
                Dim fkFolio As Integer = rowFolio.Try("FK_Folio", 0)
                Dim sFF As String = rowFolio.Try("FF", "")
                Dim sA As String = rowFolio.Try("Atividade", "")
                ' FF and Atividade are text here. A blank value becomes 0, and non-numeric text
                ' makes CInt throw, which ends the whole pass through the Catch below.
                Dim ff As Integer = If(Trim(sFF) = "", 0, CInt(sFF))
                Dim a As Integer = If(Trim(sA) = "", 0, CInt(sA))
                Dim rowFind() As DataRow = dtFFA.Select("PK_Folio = " & fkFolio & "")
                If Not (rowFind Is Nothing) AndAlso rowFind.Count > 0 Then
                    Dim ffR As Integer = rowFind(0).Try("NumFonteFinanciamento", 0)
                    Dim aR As Integer = rowFind(0).Try("NumAtividade", 0)
                    If ffR = 0 Then Continue For
                    If aR = 0 Then Continue For
                    ' Example: a row with FF '111' and blank Atividade, on a folio whose numbers
                    ' are 111 and 192, gives ff 111 and a 0, so the UPDATE writes '111' and '192'.
                    ' The UPDATE covers every row of that folio in the year, so a folio listed in
                    ' several rows can resend the same statement with the same values.
                    If ff <> ffR OrElse a <> aR Then
                        'atualiza
                        strs = "UPDATE M_Encargo SET FF = '" & ffR & "', Atividade = '" & aR & "', ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (AnoEconomico=2016) and (FK_Folio = " & fkFolio & ") "
                        SQL.X(SubSonicHelper.ConnString.SubsonicProviderHelpers.InovarAse, strs, SQL.EmptyParam)
                    End If
                End If
            Next

        Catch ex As Exception
            'pass-> é para nao falhar qd já foram eliminados os folios
        End Try

    End Sub


    Public Overrides Function Version() As String
        Return "2012.210"
    End Function

    Public ReadOnly Property CreatedOn() As DateTime Implements IUpdateBD.CreatedOn
        Get
            Return New Date(2017, 2, 14, 13, 0, 0)
        End Get
    End Property

    Public Sub Run(pkEscola As Integer) Implements IUpdateBD.Run
        Me.MotherRun(pkEscola)
    End Sub
End Class
