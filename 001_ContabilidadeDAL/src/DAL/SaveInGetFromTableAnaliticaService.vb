' Persists the analytic cost lines of one accounting entry and removes them again.
' Save_GravaAnaliticaV2 writes one D_Analitica row per line that has an entry number, then
' replaces the D_AnaliticaDisciplinas and D_AnaliticaTurmas rows linked to it through
' FK_Analitica. Delete_ApagaAnalitica clears those two child tables before the parent row. Header
' values from the DTO are copied onto every line, and the per-line values come from each line.
Imports ContabilidadeDAL.DalContab
Imports TribunalContasModels
Imports ContabilidadeDAL.DALDTOs

Namespace DAL
Public Class SaveInGetFromTableAnaliticaService

    Public Shared Sub Save_GravaAnaliticaV2(DadosAnalitica As DTOAnalitica, Utilizador As String)
        ' A zero entry id or year makes the method return before any row is written.
        If DadosAnalitica.IdLancamentoPOC = 0 Then Exit Sub
        If DadosAnalitica.Ano = 0 Then Exit Sub

        Dim ContabAnaliticaService As New ContabilidadeAnaliticaService
        Dim PkAnaliticaLinha As Integer = DadosAnalitica.PkAnalitica

        For Each linhaInfoAnalitica In DadosAnalitica.GetLinhasInfoAnalitica
            'se nao tiver numero de lancamento nao gravar na analitica
            If linhaInfoAnalitica.NumeroLancamento = 0 Then Continue For

            Dim AnaliticaDB As New D_Analitica(PkAnaliticaLinha)
            ' Only the first saved line reuses the existing record; the others get new rows.
            PkAnaliticaLinha = 0
            AnaliticaDB.FK_LancamentoPOC = DadosAnalitica.IdLancamentoPOC
            AnaliticaDB.CodNivel1 = linhaInfoAnalitica.CodNivel1
            AnaliticaDB.CodNivel2 = linhaInfoAnalitica.CodNivel2
            AnaliticaDB.CodNivel3 = linhaInfoAnalitica.CodNivel3
            AnaliticaDB.CodNivel4 = linhaInfoAnalitica.CodNivel4
            AnaliticaDB.CodNivel5 = linhaInfoAnalitica.CodNivel5
            AnaliticaDB.ContaRefletida = linhaInfoAnalitica.ContaRefletida
            AnaliticaDB.FK_Agrupamento = linhaInfoAnalitica.IdEscola
            AnaliticaDB.Nivel1 = linhaInfoAnalitica.Nivel1
            AnaliticaDB.Nivel2 = linhaInfoAnalitica.Nivel2
            AnaliticaDB.Nivel3 = linhaInfoAnalitica.Nivel3
            AnaliticaDB.Nivel4 = linhaInfoAnalitica.Nivel4
            AnaliticaDB.Nivel5 = linhaInfoAnalitica.Nivel5

            AnaliticaDB.NivelEnsino = linhaInfoAnalitica.IdNivel
            AnaliticaDB.NumAlunos = linhaInfoAnalitica.NumAlunos
            AnaliticaDB.TipoEnsino = ContabAnaliticaService.ConvertTipoEnsinoDescricao(linhaInfoAnalitica.TipoEnsino)
            AnaliticaDB.Valor = linhaInfoAnalitica.Custo
            AnaliticaDB.NumeroLancamento = linhaInfoAnalitica.NumeroLancamento
            AnaliticaDB.Ano = DadosAnalitica.Ano

            ' These keys come from the DTO header, so every line saved in this call gets the same
            ' values.
            AnaliticaDB.Fk_Encargo = DadosAnalitica.FkEncargo
            AnaliticaDB.Fk_EncargoSASE = DadosAnalitica.FkEncargoSASE
            AnaliticaDB.Fk_BalancoSASE = DadosAnalitica.FkBalancoSASE
            AnaliticaDB.Fk_BalancoExistencias = DadosAnalitica.FkExistencias

            ' Save runs before the child loops because the discipline and class rows read
            ' AnaliticaDB.PK_Analitica to link to this row.
            AnaliticaDB.Save(Utilizador)

            'ANTES NAO MEXIDO PQ DEPOIS AS PESSOAS NAO DESEJAM GUARDAR AS DISCIPLINAS SE NAO TVER DISCIPLINAS ASSOCIADAS A OPERACAO
            If DadosAnalitica.PkAnalitica > 0 Then
                ' Whenever the DTO came with a key, this runs for every saved line and clears the
                ' row's disciplines before the selected ones are inserted, so a resave does not
                ' duplicate them.
                SubSonic.ActiveRecord(Of D_AnaliticaDisciplinas).Delete(D_AnaliticaDisciplinas.Columns.FK_Analitica, AnaliticaDB.PK_Analitica)
            End If

            'guardar disciplinas relacionadas com cada linha
            For Each Disciplina In linhaInfoAnalitica.ListaDisciplinasSel
                Dim DisciplinaDB As New D_AnaliticaDisciplinas
                DisciplinaDB.FK_Analitica = AnaliticaDB.PK_Analitica
                DisciplinaDB.Disciplina = Disciplina.NomeDisciplina
                DisciplinaDB.IdDisciplina = Disciplina.IdDisciplina
                DisciplinaDB.IdEscola = Disciplina.IdEscola
                DisciplinaDB.Save(Utilizador)
            Next

            'ANTES NAO MEXIDO PQ DEPOIS AS PESSOAS NAO DESEJAM GUARDAR AS TURMAS SE NAO TVER TURMAS ASSOCIADAS A OPERACAO
            If DadosAnalitica.PkAnalitica > 0 Then
                ' This is the same replace step for classes; an empty ListaTurmasSel leaves the
                ' row with no classes.
                SubSonic.ActiveRecord(Of D_AnaliticaTurmas).Delete(D_AnaliticaTurmas.Columns.FK_Analitica, AnaliticaDB.PK_Analitica)
            End If

            'guardar turmas relacionadas com cada linha
            For Each Turma In linhaInfoAnalitica.ListaTurmasSel
                Dim TurmaDB As New D_AnaliticaTurmas
                TurmaDB.FK_Analitica = AnaliticaDB.PK_Analitica
                TurmaDB.Turma = Turma.NomeTurma
                TurmaDB.IdTurma = Turma.IdTurma
                TurmaDB.IdEscola = Turma.IdEscola
                TurmaDB.IdAnoEscolar = Turma.IdAnoEscolar
                TurmaDB.Save(Utilizador)
            Next
        Next
    End Sub

    ''' <summary>
    ''' The child rows are removed before the parent. The function returns True only when the
    ''' D_Analitica delete reports at least one row, so an unknown key yields False after the child
    ''' deletes have run.
    ''' </summary>
    Public Shared Function Delete_ApagaAnalitica(PkAnalitica As Integer) As Boolean
        SubSonic.ActiveRecord(Of D_AnaliticaTurmas).Delete(D_AnaliticaTurmas.Columns.FK_Analitica, PkAnalitica)
        SubSonic.ActiveRecord(Of D_AnaliticaDisciplinas).Delete(D_AnaliticaDisciplinas.Columns.FK_Analitica, PkAnalitica)

        'apaga contas com aquele lancamento
        Return SubSonic.ActiveRecord(Of D_Analitica).Delete(PkAnalitica) > 0
    End Function


End Class

End Namespace
