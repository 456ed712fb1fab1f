' Moves 2024 receipt data from one classification code to another, then sets the ministry codes on
' D_Escola row 1. ChildRun calls AtualizaRubricas once per pair of codes, and each call rewrites
' both M_ReceitasNaoCobradas and D_ReceitasEstado. Every statement stamps ModifiedOn and
' ModifiedBy with _LogVersao.
Imports MilaLia.Core

Class Cont_2012612
    Inherits AtualizacaoHelper
    Implements IUpdateBD

    Private _LogVersao As String = "Atualizacao 2012.612"

    Public Overrides Sub ChildRun(pkEscola As Integer)

        ' Arguments are (nova, antiga), so the first code replaces the second. For example, rows
        ' on 15.01.01.01.11 become 15.01.01.01.10.
        AtualizaRubricas("15.01.01.01.10", "15.01.01.01.11")
        AtualizaRubricas("15.01.01.02.10", "15.01.01.02.11")
        AtualizaRubricas("15.01.01.96.10", "15.01.01.96.11")
        AtualizaRubricas("15.01.01.99.10", "15.01.01.99.11")
        AtualizaRubricas("17.03.01.01.10", "17.03.01.01.11")

        '2- Atualiza D_Escola
        Dim strSql As String = "UPDATE D_Escola SET EscolaMinME='10', EscolaSecME='0', CapituloME='05', divisaoME='01', SubDivisaoME='01', ModifiedOn=GETDATE(), ModifiedBy=@ut WHERE IDDaEscola=1"
        SQL.X(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, strSql, SQL.Parameter("ut", _LogVersao))
    End Sub

    ''' <summary>
    ''' The two tables are updated independently, so a code present in only one still moves there. A
    ''' rerun finds no rows left on the old code.
    ''' </summary>
    Private Sub AtualizaRubricas(nova As String, antiga As String)
        '1- Atualiza ano anterior M_ReceitasNaoCobradas
        Dim strSql As String = "UPDATE M_ReceitasNaoCobradas SET ClassificacaoReceita=@nova, ModifiedOn=GETDATE(), ModifiedBy=@ut WHERE AnoEconomico=2024 AND FK_Escola=1 AND ClassificacaoReceita=@antiga"
        SQL.X(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, strSql, SQL.Parameter("nova", nova), SQL.Parameter("antiga", antiga), SQL.Parameter("ut", _LogVersao))

        '2- Atualiza ano anterior D_ReceitasEstado
        strSql = "UPDATE D_ReceitasEstado SET Rubrica = @nova, ModifiedOn = GETDATE(), ModifiedBy = @ut WHERE Rubrica = @antiga AND AnoEconomico = 2024 "
        SQL.X(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, strSql, SQL.Parameter("nova", nova), SQL.Parameter("antiga", antiga), SQL.Parameter("ut", _LogVersao))
    End Sub

    Public Overrides Function Version() As String
        Return "2012.612"
    End Function

    Public ReadOnly Property CreatedOn As Date Implements IUpdateBD.CreatedOn
        Get
            Return New Date(2024, 6, 7, 12, 10, 0)
        End Get
    End Property
    Sub Run(pkEscola As Integer) Implements IUpdateBD.Run
        Me.MotherRun(pkEscola)
    End Sub
End Class
