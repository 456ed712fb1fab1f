' Applies two naming changes: an economic classification entry set through ActualizacoesFuncoes,
' then the 2023 designation of revenue rubrica '04.02.99.00.00' in D_ReceitasEstado. It runs
' without any table-existence check.
Imports InovarDal
Imports Inovar.PortalBaseModels
Imports MilaLia.Core
Imports ContabilidadeDAL.DAL


Friend Class Cont_2012561
    Inherits AtualizacaoHelper
    Implements IUpdateBD

    Dim _LogVersao As String

    Public Sub New()
        _LogVersao = "Atualizacao 2012.561"
    End Sub

    Public Overrides Sub ChildRun(ByVal pkEscola As Integer)
        ActualizacoesFuncoes.UpdateNome_ClassifEconomica("06", "02", "03C", "Custas Judiciais", "CI", "00", _
                                                         _LogVersao)

        ' Matches on rubrica and year only, so every 2023 row with that rubrica receives the new
        ' designation whatever its current text. ModifiedOn changes on every run.
        Dim strSql As String = "UPDATE D_ReceitasEstado SET Designacao = 'RPE/AE - Outras multas e penalid. Diversas', ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & _
        "' WHERE Rubrica = '04.02.99.00.00' AND AnoEconomico = 2023"
        SQL.X(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, strSql, SQL.EmptyParam)

    End Sub

    Public Overrides Function Version() As String
        Return "2012.561"
    End Function

    Public ReadOnly Property CreatedOn As Date Implements IUpdateBD.CreatedOn
        Get
            Dim date_temp As New Date(2023, 4, 11, 14, 15, 0)
            Return date_temp
        End Get
    End Property

    Public Sub Run(pkEscola As Integer) Implements IUpdateBD.Run
        MotherRun(pkEscola)
    End Sub

End Class
