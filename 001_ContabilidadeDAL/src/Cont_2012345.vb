' Update step 2012.345. It selects 2018 entries on account prefix 1221, created after 2018-05-25,
' linked to a FK_FolhaCofre and of type GUIASPAUTPAG or FCGUIASPES. Each such entry's
' NumeroLancamento is decremented by one unless that number is shared by more than one entry with
' a FK_FolhaCofre. Every candidate is checked and updated separately, one query pair per row.
Imports System.Data.SqlClient
Imports ContabilidadeDAL.DAL
Imports ContabilidadeDAL.SubSonicHelper
Imports ContabilidadeDAL.SubSonicHelper.ConnString.SubsonicProviderHelpers
Imports MilaLia.Core
Imports MilaLia.Core.Extensions.StringExt
Imports MilaLia.Core.Extensions.Data
Imports MilaLia.Core.Extensions
Friend Class Cont_2012345
    Inherits AtualizacaoHelper
    Implements IUpdateBD

    Private _LogVersao As String = "Atualizacao 2012.345"

    Public Overrides Sub ChildRun(pkEscola As Integer)
        ' '20180525' is converted to a date, so only rows created after the start of 25 May 2018
        ' qualify.
        Dim cmdText As String = "select PK_LancamentoPOC, NumeroLancamento from M_LancamentoPOC where left(ContaPOC,4)='1221' and AnoEconomico=2018 and CreatedOn > '20180525' and FK_FolhaCofre<>0 and CodigoTipoLancamento in ('GUIASPAUTPAG','FCGUIASPES')"
        Dim dt As DataTable = SQL.Q(Contabilidade, cmdText, SQL.EmptyParam)
        For Each dr As DataRow In dt.Rows
            Dim NumeroLancamento As Integer = dr.Try("NumeroLancamento", 0)
            Dim Pk As Integer = dr.Try("PK_LancamentoPOC", 0)
            ' GROUP BY gives one row per entry carrying this number with a FK_FolhaCofre, and the
            ' candidate itself is included.
            Dim cmdText1 As String = "select PK_LancamentoPOC from M_LancamentoPOC where AnoEconomico=2018 and NumeroLancamento = " & NumeroLancamento & " and FK_FolhaCofre<>0 GROUP BY PK_LancamentoPOC"
            Dim dt1 As DataTable = SQL.Q(Contabilidade, cmdText1, SQL.EmptyParam)
            ' Example: if entries 10 and 11 both have number 5, the count is 2 and nothing
            ' changes. If only the candidate has 5, it becomes 4. Decrements made earlier in the
            ' loop are visible to later checks.
            If dt1.Rows.Count > 1 Then
            Else
                cmdText1 = "UPDATE M_LancamentoPOC SET NumeroLancamento = NumeroLancamento -1, ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' " &
                                "WHERE (PK_LancamentoPOC = " & Pk & ")"
                SQL.X(Contabilidade, cmdText1, SQL.EmptyParam)

            End If
        Next
    End Sub

    Public Overrides Function Version() As String
        Return "2012.345"
    End Function

    Public ReadOnly Property CreatedOn() As Date Implements IUpdateBD.CreatedOn
        Get
            Dim d As New Date(2018, 5, 28, 14, 0, 0)
            Return d
        End Get
    End Property

    Public Sub Run(pkEscola As Integer) Implements IUpdateBD.Run
        MotherRun(pkEscola)
    End Sub

End Class
