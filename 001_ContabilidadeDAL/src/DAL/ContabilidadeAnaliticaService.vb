' Reads and writes the analytic cost-allocation rows kept in a per-year table whose name comes
' from UtilsSNCService.GetTableNameAnalitica. Each loader turns rows into DTOAnalitica objects
' holding DTOAnalitica.Linha entries. The loaders first collect the distinct PK_Analitica values,
' then fetch disciplines and classes for all of them in one go through
' CarregaDcDisciplinasAnalitica and CarregaDcTurmasAnalitica. Those lists are attached to each
' line by key. Helper methods map an IdentificadorTabela value to a posting field or a column
' name, and the save methods replace an analytic's class rows by deleting before inserting.
Imports ContabilidadeDAL.DALDTOs
Imports ContabilidadeDAL.DALContab
Imports ContabilidadeDAL.SubSonicHelper
Imports ContabilidadeModels
Imports MilaLia.Core
Imports MilaLia.Core.Extensions
Imports MilaLia.Core.Extensions.Data
Imports MilaLia.Core.Extensions.Collections
Imports SubSonic

Namespace DAL
    Partial Public Class ContabilidadeAnaliticaService

        ''' <summary>
        ''' Shared by every instance of the class, so a SyncLock on it serializes callers across
        ''' instances, not just within one object.
        ''' </summary>
        Private Shared _semaforo As New Object

        ''' <summary>
        ''' Sets exactly one foreign-key field of the posting, chosen by Id. Any Id outside the four
        ''' handled values leaves the posting unchanged. ByRef means the caller's variable sees the
        ''' change even if the type is a structure.
        ''' </summary>
        Public Sub AtribuiIdentificadorTabela(ByRef Lancamento As DTOLancamentoContaPOC, Id As IdentificadorTabela, PkTabela As Integer)
            If Id = IdentificadorTabela.IdEncargo Then

                Lancamento._FKEncargo = PkTabela
            ElseIf Id = IdentificadorTabela.IdEncargoSASE Then
                Lancamento._FKEncargoSASE = PkTabela
            ElseIf Id = IdentificadorTabela.IdBalancoSASE Then
                Lancamento._FKBalancoSASE = PkTabela
            ElseIf Id = IdentificadorTabela.IdExistencias Then
                Lancamento._FKBalancoExistencias = PkTabela
            End If


        End Sub

        ''' <summary>
        ''' Maps the table identifier to the column name used for that link, with the casing
        ''' returned exactly as written here. An unmatched value yields an empty string, so callers
        ''' building SQL from the result must handle that case.
        ''' </summary>
        Public Function GetNomeColunaIdentificador(TipoTab As IdentificadorTabela) As String
            Dim NomeColuna As String = ""
            If TipoTab = IdentificadorTabela.IdEncargo Then
                NomeColuna = "FK_Encargo"
            ElseIf TipoTab = IdentificadorTabela.IdEncargoSASE Then
                NomeColuna = "FK_EncargoSASE"
            ElseIf TipoTab = IdentificadorTabela.IdBalancoSASE Then
                NomeColuna = "FK_BalancoValorSASE"
            ElseIf TipoTab = IdentificadorTabela.IdExistencias Then
                NomeColuna = "Fk_BalancoExistencias"
            End If
            Return NomeColuna

        End Function

        ''' <summary>
        ''' Fills the lines of headers the caller already built, matching rows by posting id. It
        ''' queries only the postings present in Lista and only the given year.
        ''' </summary>
        Private Sub CarregaAnalitica(ByVal Ano As Integer, ByRef Lista As List(Of DTOAnalitica))
            Dim Lst As New List(Of DTOAnalitica)
            ' Returning early on an empty list avoids building an IN clause with no values.
            If Lista.Count = 0 Then
                Exit Sub
            End If
            ' Distinct keeps each posting id once in the IN list, even when several headers share
            ' a posting.
            Dim LstIdLancamentos As List(Of Integer) = (From q As DTOAnalitica In Lista Select q.IdLancamentoPOC).Distinct.ToList()
            Dim Tab As TabDAnalit = UtilsSNCService.GetTableNameAnalitica(Ano)
            Dim Cmd As String = DB.Select(Tab._NomeTabela + ".* ").From(Tab._NomeTabela).BuildSqlStatement()
            ' The condition is appended as raw text after the SubSonic-built statement. The
            ' trailing space in the select column string is what separates the table name from
            ' WHERE. The ids are integers, while the year goes through a parameter.
            Cmd &= "WHERE " & Tab._NomeTabelaPCampos & "FK_LancamentoPOC IN " & UtilService.BuildIN(LstIdLancamentos) & " "
            Cmd &= "AND " & Tab._NomeTabelaPCampos & "Ano=@Ano "

            Dim Tbl As DataTable = SQL.Q(SubsonicProviderHelpers.Contabilidade, Cmd, SQL.Parameter("Ano", Ano))
            ' Disciplines and classes are loaded for all analytics at once, so the row loop only
            ' does dictionary lookups instead of one query per row.
            Dim LstIdAnaliticas As List(Of Integer) = Tbl.Distinct("PK_Analitica").ToList()
            Dim DcAnalitDisciplinas As Dictionary(Of Integer, List(Of DTODisciplina)) = CarregaDcDisciplinasAnalitica(LstIdAnaliticas)
            Dim DcAnaliTurmas As Dictionary(Of Integer, List(Of DTOTurmas)) = CarregaDcTurmasAnalitica(Ano, LstIdAnaliticas)

            For Each R As DataRow In Tbl.Rows
                Dim FkLancamento As Integer = R.Try("FK_LancamentoPOC", 0)
                ' Find returns the first header with this posting id. If two headers share a
                ' posting, only the first receives the lines.
                Dim Anali As DTOAnalitica = Lista.Find(Function(x) (x.IdLancamentoPOC = FkLancamento))
                If (Anali Is Nothing) Then
                    Continue For
                End If
                Dim Linha As New DTOAnalitica.Linha()
                Linha.PkAnalitica = R.Try("PK_Analitica", 0)
                Linha.CodNivel1 = R.Try("CodNivel1", "")
                Linha.CodNivel2 = R.Try("CodNivel2", "")
                Linha.CodNivel3 = R.Try("CodNivel3", "")
                Linha.CodNivel4 = R.Try("CodNivel4", "")
                Linha.CodNivel5 = R.Try("CodNivel5", "")
                Linha.ContaRefletida = R.Try("ContaRefletida", "")
                ' The analytic account is the level-5 code, the deepest of the five level codes
                ' read above.
                Linha.ContaAnalitica = Linha.CodNivel5
                Linha.IdEscola = R.Try("FK_Agrupamento", 0)
                Linha.Nivel1 = R.Try("Nivel1", "")
                Linha.Nivel2 = R.Try("Nivel2", "")
                Linha.Nivel3 = R.Try("Nivel3", "")
                Linha.Nivel4 = R.Try("Nivel4", "")
                Linha.Nivel5 = R.Try("Nivel5", "")
                Linha.NumAlunos = R.Try("NumAlunos", 0)
                Linha.IdNivel = R.Try("NivelEnsino", 0)
                Dim TipoEnsino As String = R.Try("TipoEnsino", "")
                Linha.TipoEnsino = GetTipoEnsinoDescricao(TipoEnsino)
                Linha.Custo = R.Try("Valor", 0.0)
                Linha.NumeroLancamento = R.Try("NumeroLancamento", 0)
                If (DcAnalitDisciplinas.ContainsKey(Linha.PkAnalitica)) Then
                    Linha.ListaDisciplinasSel = DcAnalitDisciplinas(Linha.PkAnalitica)
                    ' TodasDisciplinas is assigned the result of Clone on the selected list.
                    Linha.TodasDisciplinas = Linha.ListaDisciplinasSel.Clone()
                End If

                If (DcAnaliTurmas.ContainsKey(Linha.PkAnalitica)) Then
                    ' The class list is assigned directly from the dictionary, so the line and the
                    ' dictionary entry refer to the same List object.
                    Linha.ListaTurmasSel = DcAnaliTurmas(Linha.PkAnalitica)
                End If
                Anali.AdicionaLinhaAnalitica(Linha)
            Next


        End Sub

        ''' <summary>
        ''' Loads every row of the year and returns one DTOAnalitica per row, each with a single
        ''' line; rows are not grouped. For example, three rows for the same posting give three
        ''' objects, each with one line.
        ''' </summary>
        Public Function CarregaListaAnalitica(AnoEconomico As Integer) As List(Of DTOAnalitica)
            Dim Lst As New List(Of DTOAnalitica)
            Dim Tab As TabDAnalit = UtilsSNCService.GetTableNameAnalitica(AnoEconomico)
            Dim Cmd As String = DB.Select(Tab._NomeTabela + ".* ").From(Tab._NomeTabela).BuildSqlStatement()
            Cmd &= "WHERE " & Tab._NomeTabelaPCampos & "Ano = @AnoEconomico "

            Dim Tbl As DataTable = SQL.Q(SubsonicProviderHelpers.Contabilidade, Cmd, SQL.Parameter("AnoEconomico", AnoEconomico))
            Dim LstIdAnaliticas As List(Of Integer) = Tbl.Distinct("PK_Analitica").ToList()
            Dim DcAnalitDisciplinas As Dictionary(Of Integer, List(Of DTODisciplina)) = CarregaDcDisciplinasAnalitica(LstIdAnaliticas)
            Dim DcAnaliTurmas As Dictionary(Of Integer, List(Of DTOTurmas)) = CarregaDcTurmasAnalitica(AnoEconomico, LstIdAnaliticas)
            For Each R As DataRow In Tbl.Rows
                Dim FkLancamento As Integer = R.Try("FK_LancamentoPOC", 0)
                Dim FkAnalitica As Integer = R.Try("PK_Analitica", 0)
                Dim FK_Encargo As Integer = R.Try("Fk_Encargo", 0)
                Dim FK_EncargoSASE As Integer = R.Try("Fk_EncargoSASE", 0)
                Dim Fk_BalancoSASE As Integer = R.Try("Fk_BalancoSASE", 0)
                Dim Fk_BalancoExistencias As Integer = R.Try("Fk_BalancoExistencias", 0)
                ' The header is built with placeholder text, a 1900-01-01 date and zero. Only the
                ' keys and foreign keys read from the row carry real data.
                Dim An As New DTOAnalitica(FkAnalitica, "", New Date(1900, 1, 1), "", 0, New List(Of DTOAnalitica.Linha), AnoEconomico, FkLancamento, FK_Encargo, FK_EncargoSASE, Fk_BalancoSASE, Fk_BalancoExistencias)
                An.PkAnalitica = FkAnalitica
                An.Ano = AnoEconomico
                An.IdLancamentoPOC = FkLancamento
                Dim Linha As New DTOAnalitica.Linha()
                Linha.PkAnalitica = An.PkAnalitica
                Linha.CodNivel1 = R.Try("CodNivel1", "")
                Linha.CodNivel2 = R.Try("CodNivel2", "")
                Linha.CodNivel3 = R.Try("CodNivel3", "")
                Linha.CodNivel4 = R.Try("CodNivel4", "")
                Linha.CodNivel5 = R.Try("CodNivel5", "")
                Linha.ContaRefletida = R.Try("ContaRefletida", "")
                Linha.ContaAnalitica = Linha.CodNivel5
                Linha.IdEscola = R.Try("FK_Agrupamento", 0)
                Linha.Nivel1 = R.Try("Nivel1", "")
                Linha.Nivel2 = R.Try("Nivel2", "")
                Linha.Nivel3 = R.Try("Nivel3", "")
                Linha.Nivel4 = R.Try("Nivel4", "")
                Linha.Nivel5 = R.Try("Nivel5", "")
                Linha.NumAlunos = R.Try("NumAlunos", 0)
                Linha.IdNivel = R.Try("NivelEnsino", 0)
                Dim TipoEnsino As String = R.Try("TipoEnsino", "")
                Linha.TipoEnsino = GetTipoEnsinoDescricao(TipoEnsino)
                Linha.Custo = R.Try("Valor", 0.0)
                Linha.NumeroLancamento = R.Try("NumeroLancamento", 0)
                If (DcAnalitDisciplinas.ContainsKey(Linha.PkAnalitica)) Then
                    Linha.ListaDisciplinasSel = DcAnalitDisciplinas(Linha.PkAnalitica)
                    Linha.TodasDisciplinas = Linha.ListaDisciplinasSel.Clone()
                End If
                If (DcAnaliTurmas.ContainsKey(Linha.PkAnalitica)) Then
                    Linha.ListaTurmasSel = DcAnaliTurmas(Linha.PkAnalitica)
                End If
                An.AdicionaLinhaAnalitica(Linha)
                Lst.Add(An)
            Next


            Return Lst

        End Function

        ''' <summary>
        ''' Retorna a analitica para um determinado encargo. Caso a analitica comtenha varias contas analiticas que pertencem ao mesmo pai, a analitica é agrupada, agrupando
        ''' se tambem o custo e numero de alunos de cada cada linha
        ''' </summary>
        ''' <param name="Ano">o ano economico</param>
        ''' <param name="IdEncargo">o identificador unico do encargo</param>
        ''' <param name="AguparPorConta">define se as respetivas contas analiticas devem ser agrupadas ao respetivo pai hierarquico</param>
        Public Function CarregaAnaliticaEncargo(Ano As Integer, IdEncargo As Integer, AguparPorConta As Boolean) As DTOAnalitica
            ' Selects rows by Fk_Encargo in the table chosen for Ano. The query itself has no year
            ' condition, unlike the two loaders above.
            Dim Tab As TabDAnalit = UtilsSNCService.GetTableNameAnalitica(Ano)
            Dim Tbl As DataTable = DB.Select(Tab._NomeTabela + ".* ").From(Tab._NomeTabela).Where(Tab._NomeTabelaPCampos & "[Fk_Encargo]").IsEqualTo(IdEncargo).ExecuteDataSet().Tables(0)
            Dim LstIdAnaliticas As List(Of Integer) = Tbl.Distinct("PK_Analitica").ToList()
            Dim DcAnalitDisciplinas As Dictionary(Of Integer, List(Of DTODisciplina)) = CarregaDcDisciplinasAnalitica(LstIdAnaliticas)
            Dim DcAnaliTurmas As Dictionary(Of Integer, List(Of DTOTurmas)) = CarregaDcTurmasAnalitica(Ano, LstIdAnaliticas)
            ' The check comes after the dictionaries are loaded, so an encargo with no rows still
            ' makes those two calls with an empty id list before returning an empty DTOAnalitica.
            If (Tbl.Rows.Count = 0) Then
                Return New DTOAnalitica()
            End If
            ' Header values are taken from the last row, which presumes every row of the encargo
            ' belongs to the same posting, year and links.
            Dim RowLinha As DataRow = Tbl.Rows(Tbl.Rows.Count - 1)
            Dim IdLancamento As Integer = RowLinha.Try("FK_LancamentoPOC", 0)
            Dim AnoEco As Integer = RowLinha.Try("Ano", 0)
            Dim IdEncargoLinha As Integer = RowLinha.Try("Fk_Encargo", 0)
            Dim idEncargoSASE As Integer = RowLinha.Try("Fk_EncargoSASE", 0)
            Dim idBalancoSASE As Integer = RowLinha.Try("Fk_BalancoSASE", 0)
            Dim IdBalancoExistencia As Integer = RowLinha.Try("Fk_BalancoExistencias", 0)
            ' The header key is 0; the real PK_Analitica values live only on the lines.
            Dim An As New DTOAnalitica(0, "", New Date(1900, 1, 1), "", 0, New List(Of DTOAnalitica.Linha), AnoEco, IdLancamento, IdEncargoLinha, idEncargoSASE, idBalancoSASE, IdBalancoExistencia)
            For Each R As DataRow In Tbl.Rows
                Dim Linha As New DTOAnalitica.Linha()
                Dim FkLancamento As Integer = R.Try("FK_LancamentoPOC", 0)
                Linha.PkAnalitica = R.Try("PK_Analitica", 0)
                Linha.CodNivel1 = R.Try("CodNivel1", "")
                Linha.CodNivel2 = R.Try("CodNivel2", "")
                Linha.CodNivel3 = R.Try("CodNivel3", "")
                Linha.CodNivel4 = R.Try("CodNivel4", "")
                Linha.CodNivel5 = R.Try("CodNivel5", "")
                Linha.ContaRefletida = R.Try("ContaRefletida", "")
                Linha.ContaAnalitica = Linha.CodNivel5
                Linha.IdEscola = R.Try("FK_Agrupamento", 0)
                Linha.Nivel1 = R.Try("Nivel1", "")
                Linha.Nivel2 = R.Try("Nivel2", "")
                Linha.Nivel3 = R.Try("Nivel3", "")
                Linha.Nivel4 = R.Try("Nivel4", "")
                Linha.Nivel5 = R.Try("Nivel5", "")
                Linha.NumAlunos = R.Try("NumAlunos", 0)
                Linha.IdNivel = R.Try("NivelEnsino", 0)
                Dim TipoEnsino As String = R.Try("TipoEnsino", "")
                Linha.TipoEnsino = GetTipoEnsinoDescricao(TipoEnsino)

                Linha.Custo = R.Try("Valor", 0.0)
                Linha.NumeroLancamento = R.Try("NumeroLancamento", 0)

                If (DcAnalitDisciplinas.ContainsKey(Linha.PkAnalitica)) Then
                    Linha.ListaDisciplinasSel = DcAnalitDisciplinas(Linha.PkAnalitica)
                    Linha.TodasDisciplinas = Linha.ListaDisciplinasSel.Clone()
                End If
                If (DcAnaliTurmas.ContainsKey(Linha.PkAnalitica)) Then
                    Linha.ListaTurmasSel = DcAnaliTurmas(Linha.PkAnalitica)
                End If
                An.AdicionaLinhaAnalitica(Linha)
            Next
            ' Merges lines that share CodNivel5 into one. For example, two lines with code X,
            ' Custo 10 and 15, NumAlunos 3 and 4, and NumeroLancamento 2 and 5 become one line
            ' with 25, 7 and 5. All other fields, including PkAnalitica, keep the first line's
            ' values.
            If (AguparPorConta) Then

                Dim NovasLinhas As New List(Of DTOAnalitica.Linha)
                Dim LstInfoAnalitica As List(Of DTOAnalitica.Linha) = An.GetLinhasInfoAnalitica()
                ' Grouping keys come from the lines returned by GetLinhasInfoAnalitica, not from
                ' the raw table rows.
                Dim LstContas As List(Of String) = (From Conta As DTOAnalitica.Linha In LstInfoAnalitica Select Conta.CodNivel5).Distinct().ToList()
                For Each StrConta As String In LstContas
                    Dim LstLinhas As List(Of DTOAnalitica.Linha) = LstInfoAnalitica.FindAll(Function(x) (x.CodNivel5 = StrConta))
                    ' Each code was taken from this same list, so at least one line always
                    ' matches; this branch is only a guard.
                    If (LstLinhas.Count = 0) Then
                        Continue For
                    End If
                    Dim SomaCusto As Double = LstLinhas.Sum(Function(x) (x.Custo))
                    Dim SomaAlunos As Integer = LstLinhas.Sum(Function(x) (x.NumAlunos))
                    Dim LinhaAnalitica As DTOAnalitica.Linha = LstLinhas.FirstOrDefault()
                    ' The first line object is changed in place and reused, so the merged totals
                    ' overwrite that line's original values.
                    LinhaAnalitica.Custo = SomaCusto
                    LinhaAnalitica.NumAlunos = SomaAlunos
                    LinhaAnalitica.NumeroLancamento = LstLinhas.Max(Function(x) (x.NumeroLancamento))
                    NovasLinhas.Add(LinhaAnalitica)
                Next
                ' The merged list replaces the header's lines, leaving one line per distinct
                ' level-5 code.
                An.SetLinhasAnalitica(NovasLinhas)

            End If

            Return An

        End Function

        ''' <summary>
        ''' Saving is delegated entirely to SaveInGetFromTableAnaliticaService; this method adds no
        ''' logic of its own.
        ''' </summary>
        Public Sub GravaAnaliticaV2(DadosAnalitica As DTOAnalitica, Utilizador As String)
            SaveInGetFromTableAnaliticaService.Save_GravaAnaliticaV2(DadosAnalitica, Utilizador)

        End Sub

        ''' <summary>
        ''' Replaces the class rows of one analytic. All existing rows for FkAnalitica are deleted
        ''' first, then each class is saved as a new row under UtilizadorLOG. An empty LstTurmas
        ''' therefore just clears the analytic's classes.
        ''' </summary>
        Public Sub GravaTurmasAnalitica(FkAnalitica As Integer, LstTurmas As List(Of DTOTurmas), UtilizadorLOG As String)
            D_AnaliticaTurmas.Delete(D_AnaliticaTurmas.Columns.FK_Analitica, FkAnalitica)
            For Each Tur As DTOTurmas In LstTurmas
                Dim Aturma As New D_AnaliticaTurmas()
                Aturma.FK_Analitica = FkAnalitica
                Aturma.Turma = Tur.NomeTurma
                Aturma.IdTurma = Tur.IdTurma
                Aturma.IdEscola = Tur.IdEscola
                Aturma.IdAnoEscolar = Tur.IdAnoEscolar
                Aturma.Save(UtilizadorLOG)
            Next


        End Sub

        ''' <summary>
        ''' Bulk form of the method above for many analytics. It runs one DELETE pass over all keys
        ''' and then batched INSERT statements, instead of one save per class.
        ''' </summary>
        Public Sub GravaTurmasAnalitica(DcFkAnaliticaTurmas As Dictionary(Of Integer, List(Of DTOTurmas)), UtilizadorLOG As String)
            ' With no keys there is nothing to delete, and BuildIN is never called with an empty
            ' list.
            If (DcFkAnaliticaTurmas.Count = 0) Then
                Exit Sub
            End If
            Dim L As List(Of Integer) = DcFkAnaliticaTurmas.Keys.ToList()
            Dim UtilSv As New DAL.UtilService
            ' The keys are split by GetSplittedList with a size of 1000, so each DELETE carries at
            ' most that many ids in its IN list.
            Dim LstSplit As List(Of List(Of Integer)) = UtilSv.GetSplittedList(Of Integer)(L, 1000)
            Dim sqlDelete As String
            For Each Linha As List(Of Integer) In LstSplit
                sqlDelete = "DELETE FROM " & Tables.D_AnaliticaTurmas & " WHERE " & D_AnaliticaTurmas.Columns.FK_Analitica & " IN " & UtilService.BuildIN(Linha)
                SQL.X(SubsonicProviderHelpers.Contabilidade, sqlDelete)
            Next

            ' All deletes finish before any insert runs, so resaving an analytic replaces its
            ' classes rather than duplicating them. Keys mapped to an empty list end up with no
            ' class rows.
            Dim LstSql As New List(Of String)
            For Each IdAnalitica As Integer In DcFkAnaliticaTurmas.Keys
                Dim LstTurmas As List(Of DTOTurmas) = DcFkAnaliticaTurmas(IdAnalitica)
                For Each Turma As DTOTurmas In LstTurmas
                    ' Each class contributes one SQL statement produced by GetInsertSQL, built
                    ' with its analytic id and the log user.
                    LstSql.Add(Turma.GetInsertSQL(IdAnalitica, UtilizadorLOG))
                Next
            Next
            If (LstSql.Count > 0) Then
                ' Statements are sent in groups of up to 500 per command, joined by line breaks,
                ' to cut round trips to the database.
                Dim LstSplitSql As List(Of List(Of String)) = UtilSv.GetSplittedList(Of String)(LstSql, 500)
                For Each Linha As List(Of String) In LstSplitSql
                    SQL.X(SubsonicProviderHelpers.Contabilidade, String.Join(vbCrLf, Linha))
                Next
            End If

        End Sub


    End Class


End Namespace
