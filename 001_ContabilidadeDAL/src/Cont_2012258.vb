' Marks personnel budgets by setting Fk_Folio to -1. It reads every budget row for the fixed
' economic year that still has Fk_Folio 0, then updates those flagged Pessoal one at a time by
' primary key.
Imports MilaLia.Core
Imports MilaLia.Core.Extensions.Data

Friend Class Cont_2012258
    Inherits AtualizacaoHelper
    Implements IUpdateBD

    Private _LogVersao As String = "Atualizacao 2012.258"

#Region "IUpdateBD"

    Public ReadOnly Property CreatedOn As Date Implements IUpdateBD.CreatedOn
        Get
            Return New Date(2017, 6, 30, 12, 50, 0)
        End Get
    End Property

    Public Overrides Sub ChildRun(pkEscola As Integer)
        Dim sql As String = "SELECT PK_Orcamento, Pessoal "
        sql &= "FROM E_Orcamento "
        ' Only rows at 0 are read, so rows already moved to -1 are not picked up again on a rerun.
        sql &= "WHERE (AnoEconomico = 2017) AND (Fk_Folio = 0) "

        Dim dt As DataTable = MilaLia.Core.SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, sql, MilaLia.Core.SQL.EmptyParam)

        For Each r As DataRow In dt.Rows
            Dim PK As Integer = r.Try("PK_Orcamento", 0)
            ' A null or unreadable Pessoal reads as False, which leaves that budget at Fk_Folio 0.
            Dim pessoal As Boolean = r.Try(Of Boolean)("Pessoal", False)

            ' Non-personnel rows get no update.
            If pessoal Then
                Dim sql2 As String = "UPDATE E_Orcamento SET Fk_Folio = -1, ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (PK_Orcamento = " & PK & ")"
                MilaLia.Core.SQL.X(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, sql2, MilaLia.Core.SQL.EmptyParam)
            End If
        Next

    End Sub

    Public Overrides Function Version() As String
        Return "2012.258"
    End Function


    Public Sub Run(pkEscola As Integer) Implements IUpdateBD.Run
        MotherRun(pkEscola)
    End Sub

#End Region

End Class
