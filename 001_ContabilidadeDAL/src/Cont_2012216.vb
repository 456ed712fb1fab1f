Imports MilaLia
Imports MilaLia.Core

Partial Class Cont_2012216
    Inherits AtualizacaoHelper
    Implements IUpdateBD

    ''' <summary>
    ''' Written into ModifiedBy of every row both statements change, so those rows can be traced to
    ''' this update; it is joined straight into the SQL text, and it has no apostrophe, so the
    ''' quoted literal ends where intended.
    ''' </summary>
    Dim _LogVersao As String = "Atualizacao 2012.216"

    ''' <summary>
    ''' pkEscola is not used here, and neither statement filters by school, so the changes reach
    ''' every matching row.
    ''' </summary>
    Public Overrides Sub ChildRun(pkEscola As Integer)
        Dim strSql As String

        ' Moves rows of rubric '11.02.00 D009' from state -1009 to -1010, and stamps ModifiedOn
        ' with the server's clock.
        strSql = "UPDATE E_OrcamentoReceitaValores SET E_OrcamentoReceitaValores.FK_ReceitaEstado = -1010, E_OrcamentoReceitaValores.ModifiedOn = GETDATE(), E_OrcamentoReceitaValores.ModifiedBy = '" & _LogVersao & "' "
        strSql += "FROM E_OrcamentoReceitaValores INNER JOIN "
        strSql += "E_OrcamentoReceita ON E_OrcamentoReceitaValores.FK_OrcamentoReceita = E_OrcamentoReceita.PK_OrcamentoReceita "
        ' "- 1009" is read by SQL Server as unary minus, the same as -1009. Budgets before 2017
        ' keep their old state codes.
        strSql += "WHERE (E_OrcamentoReceita.AnoEconomico >= 2017) AND (E_OrcamentoReceitaValores.FK_ReceitaEstado = - 1009) AND (E_OrcamentoReceitaValores.Rubrica = '11.02.00 D009') "
        SQL.X(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, strSql, SQL.EmptyParam)

        ' The rubric filters keep the two statements on separate rows, so the -1009 written here
        ' is not moved on to -1010 by the first statement.
        strSql = "UPDATE E_OrcamentoReceitaValores SET E_OrcamentoReceitaValores.FK_ReceitaEstado = -1009, E_OrcamentoReceitaValores.ModifiedOn = GETDATE(), E_OrcamentoReceitaValores.ModifiedBy = '" & _LogVersao & "' "
        strSql += "FROM E_OrcamentoReceitaValores INNER JOIN "
        strSql += "E_OrcamentoReceita ON E_OrcamentoReceitaValores.FK_OrcamentoReceita = E_OrcamentoReceita.PK_OrcamentoReceita "
        ' Moves rows of rubric '06.02.03 D009' from state -1008 to -1009, using the same year
        ' cutoff as the first statement.
        strSql += "WHERE (E_OrcamentoReceita.AnoEconomico >= 2017) AND (E_OrcamentoReceitaValores.FK_ReceitaEstado = - 1008) AND (E_OrcamentoReceitaValores.Rubrica = '06.02.03 D009') "
        SQL.X(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, strSql, SQL.EmptyParam)
    End Sub

    Public Overrides Function Version() As String
        ' Matches the number carried in _LogVersao.
        Return "2012.216"
    End Function

    ''' <summary>
    ''' A fixed value, not the time the update runs.
    ''' </summary>
    Public ReadOnly Property CreatedOn As Date Implements IUpdateBD.CreatedOn
        Get
            Return New Date(2017, 2, 23, 18, 20, 0)
        End Get
    End Property

    Public Sub Run(pkEscola As Integer) Implements IUpdateBD.Run
        ' Hands over to the inherited MotherRun instead of calling ChildRun directly.
        MotherRun(pkEscola)

    End Sub
End Class
