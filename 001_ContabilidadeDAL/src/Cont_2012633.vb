''' <summary>
''' Holds a single correction to the accounting database. ChildRun runs one parameterized UPDATE
''' that recodes the matching revenue guide lines and stamps each changed row with the server time
''' and this update's label. Run only hands the school key to the inherited MotherRun, while Version
''' and CreatedOn identify the update.
''' </summary>
Friend Class Cont_2012633
    Inherits AtualizacaoHelper
    Implements IUpdateBD

    Private _LogVersao As String = "Atualizacao 2012.633"
    ''' <summary>
    ''' Changes POCH account 751901 to 751903 on 2025 revenue guide lines of source 319017 whose
    ''' project description starts with RCM 139/2024.
    ''' </summary>
    Overrides Sub ChildRun(pkEscola As Integer)

        ' The filters use columns from the joined G_GuiaReceita. Changed rows no longer hold
        ' 751901, so running this again updates nothing.
        Dim q As String = "UPDATE G_GuiaReceitaPOCH " &
            "SET G_GuiaReceitaPOCH.CodigoPOCH='751903', G_GuiaReceitaPOCH.ModifiedOn=GETDATE(), G_GuiaReceitaPOCH.ModifiedBy=@ut " &
            "FROM G_GuiaReceitaPOCH " &
            "INNER JOIN G_GuiaReceita ON PK_GuiaReceita=FK_GuiaReceita " &
            "WHERE AnoEconomico = 2025 And CodigoPOCH ='751901' and FonteFinanciamento='319017' " &
            "AND DescricaoProjeto LIKE 'RCM 139/2024%'"
        MilaLia.Core.SQL.X(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, q,
                              MilaLia.Core.SQL.Parameter("ut", _LogVersao))

    End Sub

    Public Overrides Function Version() As String
        Return "2012.633"
    End Function

    Public ReadOnly Property CreatedOn() As Date Implements IUpdateBD.CreatedOn
        Get
            Return New Date(2025, 5, 8, 16, 55, 0)
        End Get
    End Property

    Public Sub Run(pkEscola As Integer) Implements IUpdateBD.Run
        MotherRun(pkEscola)
    End Sub

End Class
