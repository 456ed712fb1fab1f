' Repoints M_RequisicaoFundosRubricas rows of the hard-coded economic year whose
' D_FonteFinanciamento belongs to another year. VerificaFFAtivReqFundos selects those rows with
' their old NumFonteFinanciamento and NumAtividade. GetFF and GetAtiv map each number of the year
' to its primary key. Each row whose two numbers both resolve gets the new keys. Rows with no
' match in the year stay untouched, so a later run can repeat the work once the missing records
' exist.
Imports System.Collections.Generic
Imports System.Data.SqlClient
Imports ContabilidadeDAL.DAL
Imports MilaLia.Core
Imports MilaLia.Core.Extensions.Data

Friend Class Cont_2012207
    Inherits AtualizacaoHelper
    Implements IUpdateBD

    ''' <summary>
    ''' Written into ModifiedBy of every row this update changes, so those rows can be traced to it;
    ''' Version returns the same label without the prefix.
    ''' </summary>
    Private _LogVersao As String = "Atualizacao 2012.207"

    Public Overrides Sub ChildRun(pkEscola As Integer)
        VerificaFFAtivReqFundos()
    End Sub

    Private Sub VerificaFFAtivReqFundos()
        Dim strs As String = ""

        strs = "SELECT M_RequisicaoFundosRubricas.PK_RequisicaoFundosRubrica, M_RequisicaoFundosRubricas.FK_FonteFinanciamento, M_RequisicaoFundosRubricas.FK_Atividade, "
        strs &= "D_Atividade.NumAtividade, D_FonteFinanciamento.NumFonteFinanciamento "
        strs &= "FROM M_RequisicaoFundos INNER JOIN "
        strs &= "M_RequisicaoFundosRubricas ON M_RequisicaoFundos.PK_RequisicaoFundos = M_RequisicaoFundosRubricas.FK_RequisicaoFundos INNER JOIN "
        strs &= "D_FonteFinanciamento ON M_RequisicaoFundosRubricas.FK_FonteFinanciamento = D_FonteFinanciamento.PK_FonteFinanciamento INNER JOIN "
        strs &= "D_Atividade ON M_RequisicaoFundosRubricas.FK_Atividade = D_Atividade.PK_Atividade "
        ' Only the year of D_FonteFinanciamento is compared; FK_Atividade is remapped along with
        ' it even when the activity already belongs to the year.
        strs &= "WHERE (M_RequisicaoFundos.AnoEconomico = 2017) AND (D_FonteFinanciamento.AnoEconomico <> 2017) "
        Dim dt As DataTable = SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, strs, SQL.EmptyParam)
        If dt.Rows.Count = 0 Then Exit Sub

        Dim dic As Dictionary(Of Integer, Integer) = GetFF()
        Dim dicA As Dictionary(Of Integer, Integer) = GetAtiv()

        For Each row As DataRow In dt.Rows
            Dim pk As Integer = row.Try("PK_RequisicaoFundosRubrica", 0)
            Dim oldNumFF As Integer = row.Try("NumFonteFinanciamento", 0)
            Dim oldNumAtiv As Integer = row.Try("NumAtividade", 0)
            Dim fkFF As Integer = 0
            Dim fkA As Integer = 0
            ' Both keys must resolve before anything is written: with NumFonteFinanciamento 111
            ' found as key 540 but NumAtividade absent from dicA, fkA stays 0 and the row is
            ' skipped rather than half remapped.
            If dic.ContainsKey(oldNumFF) Then fkFF = dic(oldNumFF)
            If dicA.ContainsKey(oldNumAtiv) Then fkA = dicA(oldNumAtiv)
            If fkFF = 0 OrElse fkA = 0 Then
                Continue For
            End If
            strs = "UPDATE M_RequisicaoFundosRubricas SET FK_FonteFinanciamento = " & fkFF & ", FK_Atividade = " & fkA & ", ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' "
            strs &= "WHERE (PK_RequisicaoFundosRubrica = " & pk & ")"
            SQL.X(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, strs, SQL.EmptyParam)

        Next
    End Sub

    Private Function GetFF() As Dictionary(Of Integer, Integer)
        Dim dic As New Dictionary(Of Integer, Integer)
        Dim strs As String = "SELECT PK_FonteFinanciamento, NumFonteFinanciamento FROM D_FonteFinanciamento WHERE (AnoEconomico = 2017)"
        Dim dt As DataTable = SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, strs, SQL.EmptyParam)
        For Each row As DataRow In dt.Rows
            Dim num As Integer = row.Try("NumFonteFinanciamento", 0)
            Dim pk As Integer = row.Try("PK_FonteFinanciamento", 0)
            ' A number that occurs more than once in the year keeps the first key read; with no
            ' ORDER BY, the database decides which row comes first.
            If dic.ContainsKey(num) = False Then
                dic.Add(num, pk)
            End If
        Next
        Return dic
    End Function

    Private Function GetAtiv() As Dictionary(Of Integer, Integer)
        Dim dic As New Dictionary(Of Integer, Integer)
        ' Same shape as GetFF, keyed by NumAtividade of the same hard-coded year.
        Dim strs As String = "SELECT PK_Atividade, NumAtividade FROM D_Atividade WHERE (AnoEconomico = 2017)"
        Dim dt As DataTable = SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, strs, SQL.EmptyParam)
        For Each row As DataRow In dt.Rows
            Dim num As Integer = row.Try("NumAtividade", 0)
            Dim pk As Integer = row.Try("PK_Atividade", 0)
            If dic.ContainsKey(num) = False Then
                dic.Add(num, pk)
            End If
        Next
        Return dic
    End Function


    Public Overrides Function Version() As String
        Return "2012.207"
    End Function

    Public ReadOnly Property CreatedOn() As DateTime Implements IUpdateBD.CreatedOn
        Get
            Return New Date(2017, 2, 10, 13, 0, 0)
        End Get
    End Property

    ''' <summary>
    ''' Interface entry point; hands the school key to the inherited MotherRun.
    ''' </summary>
    Public Sub Run(pkEscola As Integer) Implements IUpdateBD.Run
        Me.MotherRun(pkEscola)
    End Sub
End Class
