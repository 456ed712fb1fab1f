' Applies the 09.04.03.00.00 to 10.03.01.01.99 change to FF 311095 and 311096 for 2024, then flips
' the sign of FK_OrcamentoReceita on some zero-budget rows. AtualizaRubricasReceita handles one FF
' at a time. It swaps the budget item through SustituiRubricaOrcamentoReceita and, when
' m_lancamentopoc_2024 exists, rewrites the matching entries with two UPDATEs in a fixed order.
' Every statement stamps ModifiedBy with _LogVersao.
Imports MilaLia.Core

Class Cont_2012614
    Inherits AtualizacaoHelper
    Implements IUpdateBD

    Private _LogVersao As String = "Atualizacao 2012.614"

    Public Overrides Sub ChildRun(pkEscola As Integer)

        '1- Atualiza Rubricas FF=311095 e FF=311096 de 09.04.03.00.00 --> 10.03.01.01.99
        AtualizaRubricasReceita(311095)
        AtualizaRubricasReceita(311096)

        '2- Troca sinal do Anulado Orcamentado se este estivesse a 0€
        Dim strSql As String = "UPDATE e_orcamentoReceitaValores SET e_orcamentoReceitaValores.FK_OrcamentoReceita=-ABS(e_orcamentoReceitaValores.FK_OrcamentoReceita), e_orcamentoReceitaValores.ModifiedOn=GETDATE(), e_orcamentoReceitaValores.ModifiedBy=@ut FROM e_orcamentoReceitaValores INNER JOIN e_orcamentoReceita ON pk_orcamentoReceita=fk_orcamentoReceita INNER JOIN d_fonteFinanciamento ON pk_fonteFinanciamento=fk_fonteFinanciamento WHERE Rubrica = '06.03.01.DP.00' AND valorOrcamentado=0 AND e_orcamentoReceita.AnoEconomico = 2024 And NumFonteFinanciamento IN('311095','311096') AND fk_receitaEstado=-1007"
        SQL.X(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, strSql, SQL.Parameter("ut", _LogVersao))
    End Sub

    Private Sub AtualizaRubricasReceita(ff As Integer)
        '1- Atualizar e_orcamentoreceita de 09.04.03.00.00 --> 10.03.01.01.99
        ContabilidadeDAL.DAL.ActualizacoesFuncoes.SustituiRubricaOrcamentoReceita(2024, ff, "09.04.03.00.00", "10.03.01.01.99", _LogVersao)

        '2-Atualizar POCs
        Dim nFF As String = CStr(ff)
        ' For 311095 this gives "095", the suffix that ends the contapoc key in the LIKE patterns
        ' below.
        Dim ff3 As String = Right(nFF, 3)
        ' When the yearly table is absent, the entry rewrite is skipped.
        If AtualizacaoHelper.VerificaExisteTabela("m_lancamentopoc_2024") Then
            ' Same rewrite as the fixed 311017 form, but built in SQL from parameters. For 311095
            ' the pattern becomes '%#311095_%_09.04.03.00.00_095', and each '_' matches any single
            ' character.
            Dim strSql As String = "UPDATE m_lancamentopoc_2024 SET descricaoLancamento=REPLACE(descricaoLancamento,'09.04.03.00.00','10.03.01.01.99'), contapoc=REPLACE(REPLACE(contapoc,'09.04.03.00.00','10.03.01.01.99'),'0904030000000311#' + @nFF,'1003010000000311#' + @nFF), modifiedon=GETDATE(), modifiedby=@ut WHERE contapoc LIKE '%#' + @nFF + '_%_09.04.03.00.00_' + @ff3"
            SQL.X(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, strSql, SQL.Parameter("ut", _LogVersao), SQL.Parameter("nFF", nFF), SQL.Parameter("ff3", ff3))
            ' Runs second and moves a '1003010199000311' prefix to '1003010000000311' for the same
            ' FF and suffix.
            strSql = "UPDATE m_lancamentopoc_2024 SET contapoc=REPLACE(contapoc,'1003010199000311#' + @nFF + '_000_10.03.01.01.99_' + @ff3,'1003010000000311#' + @nFF + '_000_10.03.01.01.99_' + @ff3), modifiedon=GETDATE(), modifiedby=@ut WHERE contapoc LIKE '%1003010199000311#' + @nFF + '_000_10.03.01.01.99_' + @ff3"
            SQL.X(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, strSql, SQL.Parameter("ut", _LogVersao), SQL.Parameter("nFF", nFF), SQL.Parameter("ff3", ff3))
        End If
    End Sub

    Public Overrides Function Version() As String
        Return "2012.614"
    End Function

    Public ReadOnly Property CreatedOn As Date Implements IUpdateBD.CreatedOn
        Get
            Return New Date(2024, 7, 22, 11, 35, 0)
        End Get
    End Property
    Sub Run(pkEscola As Integer) Implements IUpdateBD.Run
        Me.MotherRun(pkEscola)
    End Sub
End Class
