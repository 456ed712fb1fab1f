' Moves FF 311017 from 09.04.03.00.00 to 10.03.01.01.99 for 2024 in three steps. First it updates
' D_ReceitasEstado, then the revenue budget through SustituiRubricaOrcamentoReceita. Last, when
' the table exists, it rewrites the 2024 accounting entries in m_lancamentopoc_2024 with two
' UPDATEs that must run in the order shown.
Imports MilaLia.Core

Class Cont_2012613
    Inherits AtualizacaoHelper
    Implements IUpdateBD

    Private _LogVersao As String = "Atualizacao 2012.613"

    Public Overrides Sub ChildRun(pkEscola As Integer)

        '1- Atualiza D_ReceitasEstado
        AtualizaRubricas("10.03.01.01.99", "09.04.03.00.00")

        '2- Atualiza D_OrcamentoReceita (registo de FF=311017 com aplicação contabilística)
        ContabilidadeDAL.DAL.ActualizacoesFuncoes.SustituiRubricaOrcamentoReceita(2024, 311017, "09.04.03.00.00", "10.03.01.01.99", _LogVersao)

        '3- Atualiza POCs ano corrente
        If AtualizacaoHelper.VerificaExisteTabela("m_lancamentopoc_2024") Then
            ' The LIKE selects entries whose contapoc holds '#311017', then any text, then ends
            ' with '09.04.03.00.00' and '017'; in LIKE each '_' matches any one character. The
            ' inner REPLACE changes the dotted code, and the outer one changes the compact prefix
            ' before '#311017'.
            Dim strSql As String = "UPDATE m_lancamentopoc_2024 SET descricaoLancamento=REPLACE(descricaoLancamento,'09.04.03.00.00','10.03.01.01.99'), contapoc=REPLACE(REPLACE(contapoc,'09.04.03.00.00','10.03.01.01.99'),'0904030000000311#311017','1003010000000311#311017'), modifiedon=GETDATE(), modifiedby=@ut WHERE contapoc LIKE '%#311017_%_09.04.03.00.00_017'"
            SQL.X(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, strSql, SQL.Parameter("ut", _LogVersao))
            ' Runs after the first statement. It rewrites a contapoc that ends with the
            ' '1003010199000311' prefix form to the '1003010000000311' prefix and keeps the rest
            ' of the key unchanged.
            strSql = "UPDATE m_lancamentopoc_2024 SET contapoc=REPLACE(contapoc,'1003010199000311#311017_000_10.03.01.01.99_017','1003010000000311#311017_000_10.03.01.01.99_017'), modifiedon=GETDATE(), modifiedby=@ut WHERE contapoc LIKE '%1003010199000311#311017_000_10.03.01.01.99_017'"
            SQL.X(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, strSql, SQL.Parameter("ut", _LogVersao))
        End If
    End Sub

    ''' <summary>
    ''' Filters on the old Rubrica and AnoEconomico 2024 only, with no school filter.
    ''' </summary>
    Private Sub AtualizaRubricas(nova As String, antiga As String)
        Dim strSql As String = "UPDATE D_ReceitasEstado SET Rubrica = @nova, ModifiedOn = GETDATE(), ModifiedBy = @ut WHERE Rubrica = @antiga AND AnoEconomico = 2024 "
        SQL.X(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, strSql, SQL.Parameter("nova", nova), SQL.Parameter("antiga", antiga), SQL.Parameter("ut", _LogVersao))
    End Sub

    Public Overrides Function Version() As String
        Return "2012.613"
    End Function

    Public ReadOnly Property CreatedOn As Date Implements IUpdateBD.CreatedOn
        Get
            Return New Date(2024, 7, 16, 11, 2, 0)
        End Get
    End Property
    Sub Run(pkEscola As Integer) Implements IUpdateBD.Run
        Me.MotherRun(pkEscola)
    End Sub
End Class
