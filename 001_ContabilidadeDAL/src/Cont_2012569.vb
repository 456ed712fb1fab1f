' Replaces one rubric code with another on the G_GuiaRepSaldosDiscriminada rows of a single fixed
' economic year, and stamps each changed row with ModifiedOn and with this update's label in
' ModifiedBy. Run hands off to the inherited MotherRun, and ChildRun holds the data change.
Imports MilaLia.Core

Class Cont_2012569
    Inherits AtualizacaoHelper
    Implements IUpdateBD

    Private _LogVersao As String = "Atualizacao 2012.569"

    Public Overrides Sub ChildRun(ByVal pkEscola As Integer)
        ' Only the join to G_GuiaRepSaldos can limit the change to one year, because the year
        ' lives on the header row. Rows already moved no longer match the old-code filter, so
        ' running this again changes nothing.
        Dim strSQL As String = "UPDATE G_GuiaRepSaldosDiscriminada SET " &
            "G_GuiaRepSaldosDiscriminada.Rubrica='04.03.01 4239', " &
            "G_GuiaRepSaldosDiscriminada.ModifiedOn=GETDATE(), G_GuiaRepSaldosDiscriminada.ModifiedBy='" & _LogVersao & "' " &
            "FROM G_GuiaRepSaldosDiscriminada gd " &
            "INNER JOIN G_GuiaRepSaldos g ON g.PK_GuiaRepSaldos=gd.FK_GuiaRepSaldos " &
            "WHERE g.anoEconomico=2023 and gd.rubrica='04.03.01 39'"

        SQL.X(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, strSQL, SQL.EmptyParam)

    End Sub

    Public Overrides Function Version() As String

        Return "2012.569"

    End Function

    Public Shadows ReadOnly Property CreatedOn As Date Implements IUpdateBD.CreatedOn
        Get
            Return New Date(2023, 5, 9, 17, 24, 0)
        End Get
    End Property

    Public Sub Run(ByVal pkEscola As Integer) Implements IUpdateBD.Run
        MotherRun(pkEscola)
    End Sub

End Class
