' Changes the description of 2023 revenue budget values under rubrica '04.02.99.00.00' from
' 'RPE/AE - Juros de mora' to 'RPE/AE - Outras multas e penalid. Diversas'. The change is limited
' to FK_Escola 1 and funding sources 513017 and 513019.
Imports InovarDal
Imports Inovar.PortalBaseModels
Imports MilaLia.Core


Friend Class Cont_2012568
    Inherits AtualizacaoHelper
    Implements IUpdateBD

    Dim _LogVersao As String

    Public Sub New()
        _LogVersao = "Atualizacao 2012.568"
    End Sub

    Public Overrides Sub ChildRun(ByVal pkEscola As Integer)
        ' The joins serve only to filter by the budget's year and school and by its funding source
        ' number. Because the WHERE also requires the old description, a second run changes
        ' nothing.
        Dim strSql As String = "UPDATE E_OrcamentoReceitaValores SET E_OrcamentoReceitaValores.Descricao='RPE/AE - Outras multas e penalid. Diversas', " &
            "E_OrcamentoReceitaValores.ModifiedOn=GETDATE(), E_OrcamentoReceitaValores.ModifiedBY='" & _LogVersao & "' " &
            "FROM E_OrcamentoReceitaValores v INNER JOIN E_OrcamentoReceita o ON o.PK_OrcamentoReceita=v.FK_OrcamentoReceita " &
            "INNER JOIN D_FonteFinanciamento ff on ff.PK_FonteFinanciamento=o.FK_FonteFinanciamento " &
            "WHERE v.Rubrica='04.02.99.00.00' AND v.Descricao='RPE/AE - Juros de mora' AND o.AnoEconomico=2023 AND o.FK_Escola=1 " &
            "AND ff.NumFonteFinanciamento IN(513017,513019)"

        SQL.X(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, strSql, SQL.EmptyParam)
    End Sub

    Public Overrides Function Version() As String
        Return "2012.568"
    End Function

    Public ReadOnly Property CreatedOn As Date Implements IUpdateBD.CreatedOn
        Get
            Dim date_temp As New Date(2023, 5, 3, 11, 45, 0)
            Return date_temp
        End Get
    End Property

    Public Sub Run(pkEscola As Integer) Implements IUpdateBD.Run
        MotherRun(pkEscola)
    End Sub

End Class
