' Update step labelled 2012.319 that first passes new rubric, economic classification and SNC
' account values to shared helper routines. It then moves payroll payment entries from account
' '12211' to '12214' when their pay sheet has funding source 243. Candidate entries are read
' through the Contabilidade provider and each one is checked through the Pessoal provider.
' Matching entries are updated one at a time.
Imports MilaLia.Core
Imports MilaLia.Core.Extensions
Imports MilaLia.Core.Extensions.Data
Imports MilaLia.Core.SQL


Imports ContabilidadeDAL.SubSonicHelper.ConnString

Imports ContabilidadeDAL.DAL

Class Cont_2012319
    Inherits AtualizacaoHelper
    Implements IUpdateBD

    Dim _LogVersao As String = "Atualizacao 2012.319"

    Public Overrides Sub ChildRun(pkEscola As Integer)


        ' Three rubric calls under '06.02.03' with codes M1 to M3, each with '00'; the
        ' classification call after them uses code M0 for '02.01.20M'.
        ActualizacoesFuncoes.CriaNovoRegistoTabelaRubricasContabilidade("06.02.03", "M1", "00")
        ActualizacoesFuncoes.CriaNovoRegistoTabelaRubricasContabilidade("06.02.03", "M2", "00")
        ActualizacoesFuncoes.CriaNovoRegistoTabelaRubricasContabilidade("06.02.03", "M3", "00")
        ActualizacoesFuncoes.CriaNovoRegistoTabelaClassificacaoEconomica("02", "01", "20M", "02.01.20M", "Manuais escolares", "M0", "00", 2018, _LogVersao, "B")

        ' The five SNC codes extend one another ('6033', '60331', then '603311' to '603313'); the
        ' third argument is 0 for the two shorter codes and 1 for the three longest.
        UtilsSNCService.CriaNovoRegistoTabela_ContasSNC_Atualizacoes("6033", "Apoios diversos", 0, 2018, "", "", "X", "", "", 0, "", "DR11", "", 0, _LogVersao)
        UtilsSNCService.CriaNovoRegistoTabela_ContasSNC_Atualizacoes("60331", "Manuais escolares", 0, 2018, "", "", "X", "", "", 0, "", "DR11", "", 0, _LogVersao)
        UtilsSNCService.CriaNovoRegistoTabela_ContasSNC_Atualizacoes("603311", "Manuais escolares - 1º Ciclo", 1, 2018, "", "", "X", "", "", 0, "", "DR11", "", 0, _LogVersao)
        UtilsSNCService.CriaNovoRegistoTabela_ContasSNC_Atualizacoes("603312", "Manuais escolares - 2º Ciclo", 1, 2018, "", "", "X", "", "", 0, "", "DR11", "", 0, _LogVersao)
        UtilsSNCService.CriaNovoRegistoTabela_ContasSNC_Atualizacoes("603313", "Manuais escolares - 3º Ciclo", 1, 2018, "", "", "X", "", "", 0, "", "DR11", "", 0, _LogVersao)


        'Atualiza contas SNC dos lancamentos
        Dim sql As String = "SELECT PK_LancamentoPOC, FK_FolhaVencimentos "
        sql += "FROM  M_LancamentoPOC "
        ' Candidates are FCPAGFOLHASV payroll payment entries still on '12211' with a nonzero
        ' FK_FolhaVencimentos.
        sql += "WHERE (ContaPOC = '12211') AND (AnoEconomico = 2018) AND (FK_FolhaVencimentos <> 0) AND (CodigoTipoLancamento = 'FCPAGFOLHASV') "

        Dim dt As DataTable = MilaLia.Core.SQL.Q(SubsonicProviderHelpers.Contabilidade, sql, MilaLia.Core.SQL.EmptyParam)

        For Each linha As DataRow In dt.Rows

            Dim pkLancamento As Integer = linha.Try("PK_LancamentoPOC", 0)
            Dim pkFolhaVenctimentosDescricao As Integer = linha.Try("FK_FolhaVencimentos", 0)

            Dim SqlPessoal As String = "SELECT FolhasVencimentos.PK_FolhasVencimentos "
            SqlPessoal += "FROM FolhasVencimentosDescricao INNER JOIN "
            SqlPessoal += "FolhasVencimentos ON FolhasVencimentosDescricao.FK_FolhaVencimentos = FolhasVencimentos.PK_FolhasVencimentos "
            ' The entry's FK_FolhaVencimentos is matched against PK_FolhasVencimentosDescricao, so
            ' it is treated as a description-row key; GROUP BY leaves at most one row per pay
            ' sheet.
            SqlPessoal = SqlPessoal & "WHERE (FolhasVencimentosDescricao.PK_FolhasVencimentosDescricao = " & pkFolhaVenctimentosDescricao & ") AND (FolhasVencimentos.FonteFinanciamento = 243) "
            SqlPessoal += "GROUP BY FolhasVencimentos.PK_FolhasVencimentos"

            ' This lookup goes through the Pessoal provider rather than Contabilidade and runs
            ' once per candidate row.
            Dim dtPessoal As DataTable = MilaLia.Core.SQL.Q(SubsonicProviderHelpers.Pessoal, SqlPessoal, MilaLia.Core.SQL.EmptyParam)

            ' Example: entry 500 with FK_FolhaVencimentos 42 moves to '12214' only if description
            ' row 42 belongs to a sheet with FonteFinanciamento 243 and a nonzero key; otherwise
            ' it stays on '12211'.
            If dtPessoal.Rows.Count > 0 Then
                If (dtPessoal.Rows(0).Try("PK_FolhasVencimentos", 0) <> 0) Then
                    Dim sqlUpd As String = "UPDATE M_LancamentoPOC SET ContaPOC = '12214', ModifiedOn = GETDATE(), ModifiedBy = '" + _LogVersao + "' WHERE (PK_LancamentoPOC = " & pkLancamento & ")"
                    MilaLia.Core.SQL.X(SubsonicProviderHelpers.Contabilidade, sqlUpd, MilaLia.Core.SQL.EmptyParam)
                End If
            End If
        Next


    End Sub


    Public Overrides Function Version() As String
        Return "2012.319"
    End Function


    Public ReadOnly Property CreatedOn As Date Implements IUpdateBD.CreatedOn
        Get
            Return New DateTime(2018, 03, 07, 19, 0, 0)
        End Get
    End Property


    Public Sub Run(pkEscola As Integer) Implements IUpdateBD.Run
        MyBase.MotherRun(pkEscola)

    End Sub
End Class
