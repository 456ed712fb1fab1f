' Persists and removes the discipline and class links of analytic accounting records and of staff
' workload value rows, and reads expense postings for analytic distribution. Save methods replace
' a link set by deleting everything under the parent key and then inserting the given list, so an
' empty list clears that set. Delete methods either remove chosen class ids under one parent, or
' find the year's analytic rows tied to a charge or stock balance and remove them with their
' discipline and class links. Year-specific table names come from UtilsSNCService, and raw SQL
' runs through SQL.Q and SQL.X on the Contabilidade provider.
Imports ContabilidadeDAL.DAL
Imports ContabilidadeDAL.DALContab
Imports ContabilidadeDAL.DALDTOs
Imports ContabilidadeDAL.SubSonicHelper.ConnString
Imports GalmelioDAL
Imports MilaLia.Core
Imports MilaLia.Core.Extensions.Data
Imports GalmelioServices
Imports GalmelioServices.GLOBAL_
Imports SubSonic

Namespace DAL
Partial Public Class ContabilidadeAnaliticaService

    ''' <summary>
    ''' Replaces the discipline set of one analytic record. Every existing link for FkAnalitica is
    ''' deleted first, then one row per list item is saved under UtilizadorLOG, so an empty list
    ''' leaves the record with no disciplines. Duplicate items in LstDisc are saved as separate
    ''' rows.
    ''' </summary>
    Public Sub GravaDisciplinasAnalitica(FkAnalitica As Integer, LstDisc As List(Of DTODisciplina), UtilizadorLOG As String)
        D_AnaliticaDisciplinas.Delete(D_AnaliticaDisciplinas.Columns.FK_Analitica, FkAnalitica)

        For Each Disc In LstDisc
            Dim NovaDisc As New D_AnaliticaDisciplinas
            NovaDisc.FK_Analitica = FkAnalitica
            NovaDisc.Disciplina = Disc.NomeDisciplina
            NovaDisc.IdEscola = Disc.IdEscola
            NovaDisc.IdDisciplina = Disc.IdDisciplina
            NovaDisc.Save(UtilizadorLOG)
        Next
    End Sub

    ''' <summary>
    ''' Replaces the classes of one workload value row. The parent staff-load id is looked up first
    ''' because each class row stores both keys. If the id is 0, the values row does not exist or
    ''' its parent link reads as 0, the method returns before deleting, so existing classes stay as
    ''' they were.
    ''' </summary>
    Public Sub GravaTurmasCargaHoraria(FkCargaHorariaValores As Integer, LstTurmas As List(Of DTOTurmas), LogUtilizador As String)
        If FkCargaHorariaValores = 0 Then Return

        Dim DtCargaHoraria As DataTable = DB.Select(
            D_POCECargaHorariaPessoalValores.Columns.FK_CargaHorariaPessoal
        ).From(D_POCECargaHorariaPessoalValores.Schema
        ).Where(D_POCECargaHorariaPessoalValores.Columns.PK_CargaHorariaPessoalValores).IsEqualTo(FkCargaHorariaValores).ExecuteDataSet.Tables(0)
        If DtCargaHoraria.Rows.Count = 0 Then Return

        Dim FkCargaHorariaPessoal = DtCargaHoraria.Rows(0).Try(D_POCECargaHorariaPessoalValores.Columns.FK_CargaHorariaPessoal, 0)
        If FkCargaHorariaPessoal = 0 Then Return

        ' The delete runs only after both lookups succeed; an empty LstTurmas then clears the
        ' row's classes.
        D_POCECargaHorariaPessoalTurmas.Delete(D_POCECargaHorariaPessoalTurmas.Columns.FK_CargaHorariaPessoalValores, FkCargaHorariaValores)
        For Each T In LstTurmas
            Dim NovaTurma As New D_POCECargaHorariaPessoalTurmas
            NovaTurma.FK_CargaHorariaPessoal = FkCargaHorariaPessoal
            NovaTurma.FK_CargaHorariaPessoalValores = FkCargaHorariaValores
            NovaTurma.Turma = T.NomeTurma
            NovaTurma.IdTurma = T.IdTurma
            NovaTurma.IdEscola = T.IdEscola
            NovaTurma.IdAnoEscolar = T.IdAnoEscolar
            NovaTurma.Save(LogUtilizador)
        Next
    End Sub

    ''' <summary>
    ''' Bulk form of the overload above, where keys are values-row ids and values are the classes to
    ''' store. It resolves all parent staff-load ids in batched queries, deletes the old classes
    ''' with batched IN deletes, then sends the inserts as batches of joined statements, so a few
    ''' round trips replace one per row.
    ''' </summary>
    Public Sub GravaTurmasCargaHoraria(DcFkCargaHorariaTurmas As Dictionary(Of Integer, List(Of DTOTurmas)), LogUtilizador As String)
        If DcFkCargaHorariaTurmas.Count = 0 Then Return

        Dim LstIdsCargaHorariaValores = DcFkCargaHorariaTurmas.Keys.ToList
        Dim _UtilService As New DAL.UtilService
        ' Ids are split into lists of at most 1000, so 2500 keys give three queries of 1000, 1000
        ' and 500 ids, keeping each IN list bounded.
        Dim LstIdsCargaHorariaValoresSpl = _UtilService.GetSplittedList(LstIdsCargaHorariaValores, 1000)

        Dim DcIdsCargaHorariaPessoal As New Dictionary(Of Integer, Integer)
        For Each LIds In LstIdsCargaHorariaValoresSpl

            Dim StrSql = DB.Select(
                D_POCECargaHorariaPessoalValores.Columns.PK_CargaHorariaPessoalValores,
                D_POCECargaHorariaPessoalValores.Columns.FK_CargaHorariaPessoal
            ).From(D_POCECargaHorariaPessoalValores.Schema
            ).BuildSqlStatement

            StrSql &= "WHERE " & D_POCECargaHorariaPessoalValores.Columns.PK_CargaHorariaPessoalValores & " IN " & UtilService.BuildIN(LIds, "")

            Dim DtValores = SQL.Q(SubsonicProviderHelpers.Contabilidade, StrSql, SQL.EmptyParam)

            For Each Row As DataRow In DtValores.Rows
                Dim IdCargaHorariaValores = Row.Try(D_POCECargaHorariaPessoalValores.Columns.PK_CargaHorariaPessoalValores, 0)
                Dim IdCargaHorariaPessoal = Row.Try(D_POCECargaHorariaPessoalValores.Columns.FK_CargaHorariaPessoal, 0)
                ' Maps a values-row id to its parent id. Keys absent from the table never enter
                ' the map, and rows with a 0 parent are filtered out before the delete.
                DcIdsCargaHorariaPessoal(IdCargaHorariaValores) = IdCargaHorariaPessoal
            Next
        Next

        ' No key matched a values row, so nothing is deleted or inserted.
        If DcIdsCargaHorariaPessoal.Count = 0 Then Return

        ' Despite its name, this list holds the values-row ids (the dictionary keys), which is
        ' what the FK_CargaHorariaPessoalValores filter below needs. Keys not found in the values
        ' table, or whose row has no staff-load link, keep their existing classes.
        Dim LstIdsCargaHorariaPessoal = DcIdsCargaHorariaPessoal.Where(Function(kv) kv.Value <> 0).Select(Function(kv) kv.Key).ToList
        LstIdsCargaHorariaValoresSpl = _UtilService.GetSplittedList(LstIdsCargaHorariaPessoal, 1000)

        ' All deletes run before any insert, so the new rows cannot be caught by a later delete
        ' batch.
        For Each LIds In LstIdsCargaHorariaValoresSpl
            Dim SqlDelete = "DELETE FROM " & Tables.D_POCECargaHorariaPessoalTurmas & " WHERE " & D_POCECargaHorariaPessoalTurmas.Columns.FK_CargaHorariaPessoalValores & " IN " & UtilService.BuildIN(LIds, "")
            SQL.X(SubsonicProviderHelpers.Contabilidade, SqlDelete, SQL.EmptyParam)
        Next

        Dim colSqlInsert As New List(Of String)
        For Each IdCargaHoraria In DcFkCargaHorariaTurmas.Keys
            ' These three skips mirror the delete filter, so only keys whose old classes were
            ' removed get new ones. A key mapped to an empty list ends with no classes.
            If IdCargaHoraria = 0 Then Continue For
            If DcIdsCargaHorariaPessoal.ContainsKey(IdCargaHoraria) = False Then Continue For

            Dim IdCargaHorariaPessoal = DcIdsCargaHorariaPessoal(IdCargaHoraria)
            If IdCargaHorariaPessoal = 0 Then Continue For
            Dim LstTurmas = DcFkCargaHorariaTurmas(IdCargaHoraria)

            For Each T In LstTurmas
                ' Each class yields its own INSERT text carrying both parent ids and the log user.
                colSqlInsert.Add(T.GetInsertSQL_Vencimentos(IdCargaHorariaPessoal, IdCargaHoraria, LogUtilizador))
            Next
        Next

        If colSqlInsert.Count > 0 Then
            ' Statements are joined by newlines and executed 1000 per call, so 2300 inserts run as
            ' three calls.
            Dim LsListasSql = _UtilService.GetSplittedList(colSqlInsert, 1000)
            For Each LSql In LsListasSql
                SQL.X(SubsonicProviderHelpers.Contabilidade, String.Join(vbNewLine, LSql), SQL.EmptyParam)
            Next
        End If
    End Sub

    ''' <summary>
    ''' Replaces the disciplines of one workload value row by delete-then-insert. Unlike the class
    ''' methods, there is no 0 or parent check, and an empty list clears the row's disciplines.
    ''' </summary>
    Public Sub GravaDisciplinasCargaHoraria(FkCargaHorariaValores As Integer, LstDisc As List(Of DTODisciplina), LogUtilizador As String)
        D_POCECargaHorariaPessoalDisciplinas.Delete(D_POCECargaHorariaPessoalDisciplinas.Columns.FK_CargaHorariaPessoalValores, FkCargaHorariaValores)

        For Each D In LstDisc
            Dim Novo As New D_POCECargaHorariaPessoalDisciplinas
            Novo.FK_CargaHorariaPessoalValores = FkCargaHorariaValores
            Novo.Disciplina = D.NomeDisciplina
            Novo.IdDisciplina = D.IdDisciplina
            Novo.IdEscola = D.IdEscola
            Novo.Save(LogUtilizador)
        Next
    End Sub

    ''' <summary>
    ''' Removes only the listed classes from one analytic record and leaves its other classes. The
    ''' guards return on a 0 key or an empty list, so no statement with an empty IN list is built.
    ''' </summary>
    Public Sub ApagaTurmasAnalitica(FkAnalitica As Integer, ListaIdsTurmas As List(Of Integer))
        If FkAnalitica = 0 Then Return
        If ListaIdsTurmas.Count = 0 Then Return

        Dim SqlDeleteC = "DELETE FROM " & Tables.D_AnaliticaTurmas & " WHERE " & D_AnaliticaTurmas.Columns.FK_Analitica & "=@FkAnalitica "
        SqlDeleteC &= "AND " & D_AnaliticaTurmas.Columns.IdTurma & " IN " & UtilService.BuildIN(ListaIdsTurmas, "")
        ' The parent key is passed as a parameter, while BuildIN writes the class ids into the IN
        ' list.
        SQL.X(SubsonicProviderHelpers.Contabilidade, SqlDeleteC, SQL.Parameter("FkAnalitica", FkAnalitica))
    End Sub

    ''' <summary>
    ''' Same selective delete as ApagaTurmasAnalitica, applied to the classes of a workload value
    ''' row.
    ''' </summary>
    Public Sub ApagaTurmasCargaHoraria(FkCargaHorariaValores As Integer, ListaIdsTurmas As List(Of Integer))
        If FkCargaHorariaValores = 0 Then Return
        If ListaIdsTurmas.Count = 0 Then Return

        Dim sqlDelete = "DELETE FROM " & Tables.D_POCECargaHorariaPessoalTurmas & " WHERE " & D_POCECargaHorariaPessoalTurmas.Columns.FK_CargaHorariaPessoalValores & "=@FkCargaHorariaValores "
        sqlDelete &= "AND " & D_POCECargaHorariaPessoalTurmas.Columns.IdTurma & " IN " & UtilService.BuildIN(ListaIdsTurmas, "")
        SQL.X(SubsonicProviderHelpers.Contabilidade, sqlDelete, SQL.Parameter("FkCargaHorariaValores", FkCargaHorariaValores))
    End Sub

    ''' <summary>
    ''' Removes every analytic row in the table for Ano that points to the given charge, together
    ''' with the discipline and class links of those rows. A 0 charge returns at once, and if no row
    ''' matches, nothing is deleted.
    ''' </summary>
    Public Sub ApagaEncargosAnalitica(Ano As Integer, FkEncargo As Integer)
        If FkEncargo = 0 Then Return

        ' Analytic rows live in a per-year table; its name and prefixed column form come from Ano.
        Dim Tabela = UtilsSNCService.GetTableNameAnalitica(Ano)

        Dim DTAnal = DB.Select(Tabela._NomeTabelaPCampos & "PK_Analitica"
        ).From(Tabela._NomeTabela
        ).Where(Tabela._NomeTabelaPCampos & "[Fk_Encargo]").IsEqualTo(FkEncargo
        ).ExecuteDataSet().Tables(0)

        Dim ListaIds As New List(Of Integer)
        For Each Row As DataRow In DTAnal.Rows
            Dim FkAnalitica = Row.Try("PK_Analitica", 0)
            ' Ids read as 0 are left out of the delete list.
            If FkAnalitica = 0 Then Continue For

            ListaIds.Add(FkAnalitica)
        Next

        If ListaIds.Count > 0 Then
            ' The analytic rows go first, then their links in the shared discipline and class
            ' tables, all keyed by the same id list.
            Dim sqlDeleteA = "DELETE FROM " & Tabela._NomeTabela & " WHERE PK_Analitica IN " & UtilService.BuildIN(ListaIds, "")
            SQL.X(SubsonicProviderHelpers.Contabilidade, sqlDeleteA, SQL.EmptyParam)

            Dim sqlDeleteD = "DELETE FROM " & Tables.D_AnaliticaDisciplinas & " WHERE " & D_AnaliticaDisciplinas.Columns.FK_Analitica & " IN " & UtilService.BuildIN(ListaIds, "")
            SQL.X(SubsonicProviderHelpers.Contabilidade, sqlDeleteD, SQL.EmptyParam)

            Dim sqlDeleteC = "DELETE FROM " & Tables.D_AnaliticaTurmas & " WHERE " & D_AnaliticaTurmas.Columns.FK_Analitica & " IN " & UtilService.BuildIN(ListaIds, "")
            SQL.X(SubsonicProviderHelpers.Contabilidade, sqlDeleteC, SQL.EmptyParam)
        End If
    End Sub

    Public Sub ApagaEncargosAnaliticaSASE(Ano As Integer, FkEncargo As Integer)
        If FkEncargo = 0 Then Return

        Dim Tabela = UtilsSNCService.GetTableNameAnalitica(Ano)

        Dim StrSql = DB.Select(Tabela._NomeTabelaPCampos & "PK_Analitica"
        ).From(Tabela._NomeTabela
        ).BuildSqlStatement

        StrSql &= "WHERE " & Tabela._NomeTabelaPCampos & "Fk_EncargoSASE =@FkEncargo "

        Dim DTAnal = SQL.Q(SubsonicProviderHelpers.Contabilidade, StrSql, SQL.Parameter("FkEncargo", FkEncargo))

        Dim ListaIds As New List(Of Integer)
        For Each Row As DataRow In DTAnal.Rows
            Dim FkAnalitica = Row.Try("PK_Analitica", 0)
            If FkAnalitica = 0 Then Continue For

            ListaIds.Add(FkAnalitica)
        Next

        If ListaIds.Count > 0 Then
            ' StrSql is reused for each of the three deletes once the query has run.
            StrSql = "DELETE FROM " & Tabela._NomeTabela & " WHERE PK_Analitica IN " & UtilService.BuildIN(ListaIds, "")
            SQL.X(SubsonicProviderHelpers.Contabilidade, StrSql, SQL.EmptyParam)

            StrSql = "DELETE FROM " & Tables.D_AnaliticaDisciplinas & " WHERE " & D_AnaliticaDisciplinas.Columns.FK_Analitica & " IN " & UtilService.BuildIN(ListaIds, "")
            SQL.X(SubsonicProviderHelpers.Contabilidade, StrSql, SQL.EmptyParam)

            StrSql = "DELETE FROM " & Tables.D_AnaliticaTurmas & " WHERE " & D_AnaliticaTurmas.Columns.FK_Analitica & " IN " & UtilService.BuildIN(ListaIds, "")
            SQL.X(SubsonicProviderHelpers.Contabilidade, StrSql, SQL.EmptyParam)
        End If
    End Sub

    ''' <summary>
    ''' Finds the year's analytic rows tied to a stock balance and hands each id to
    ''' Delete_ApagaAnalitica, one call per row rather than batched IN deletes.
    ''' </summary>
    Public Sub ApagaBalancoMercadoriasAnaliticaSASE(Ano As Integer, FkBalanco As Integer)
        If FkBalanco = 0 Then Return

        Dim Tabela = UtilsSNCService.GetTableNameAnalitica(Ano)

        Dim StrSql = DB.Select(Tabela._NomeTabelaPCampos & "PK_Analitica"
        ).From(Tabela._NomeTabela
        ).BuildSqlStatement

        StrSql &= "WHERE " & Tabela._NomeTabelaPCampos & "Fk_BalancoSASE =@FkBalanco "

        Dim DTAnal = SQL.Q(SubsonicProviderHelpers.Contabilidade, StrSql, SQL.Parameter("FkBalanco", FkBalanco))

        For Each Row As DataRow In DTAnal.Rows
            Dim FkAnalitica = Row.Try("PK_Analitica", 0)
            If FkAnalitica = 0 Then Continue For

            SaveInGetFromTableAnaliticaService.Delete_ApagaAnalitica(FkAnalitica)
        Next
    End Sub

    ''' <summary>
    ''' Reads the expense postings of one school between the two dates inclusive and turns each into
    ''' a DTOAnalitica with an empty line list. Postings of the month-13 results demonstration type
    ''' are excluded, and reversal pairs are dropped.
    ''' </summary>
    Public Function GetLancamentosPOC(DataInicio As Date, DataFim As Date, IdEscola As Integer, IgnorarMedida As Boolean) As List(Of DTOAnalitica)
        Dim LstLancamentos As New List(Of DTOAnalitica)

        ' The postings table is picked by the year of DataInicio.
        Dim TabelaLancamentos = UtilsSNCService.GetTableNameLancamentosPOC(DataInicio.Year)

        Dim DTLancamentos = DB.Select(TabelaLancamentos._NomeTabelaPCampos & "*"
        ).From(TabelaLancamentos._NomeTabela
        ).Where(TabelaLancamentos._NomeTabelaPCampos & "[ContaPOC]").Like("6%"
        ).And(TabelaLancamentos._NomeTabelaPCampos & "[DataLancamento]").IsGreaterThanOrEqualTo(DataInicio
        ).And(TabelaLancamentos._NomeTabelaPCampos & "[DataLancamento]").IsLessThanOrEqualTo(DataFim
        ).And(TabelaLancamentos._NomeTabelaPCampos & "[CodigoTipoLancamento]").IsNotEqualTo(OrigemLancamento.DEMORESULTADOSMES13.NomeReduzido
        ).And(TabelaLancamentos._NomeTabelaPCampos & "[FK_Escola]").IsEqualTo(IdEscola
        ).ExecuteDataSet.Tables(0)

        Dim dcFkAnuladoDe As New Dictionary(Of Integer, Integer)
        For Each Row As DataRow In DTLancamentos.Rows
            Dim ContaPOC As String = Row.Try(Of String)("ContaPOC", "")
            If ContaPOC = "" Then Continue For

            ' With IgnorarMedida, a trailing _017 or _019 is cut off, so 6221_017 becomes 6221 and
            ' postings under those suffixes share the base account.
            If IgnorarMedida AndAlso Right(ContaPOC, 4).IsIn("_017", "_019") Then
                ContaPOC = ContaPOC.Substring(0, ContaPOC.Length - 4)
            End If

            Dim DataLanc As Date = Row.Try(Of Date)("DataLancamento", New Date(1900, 1, 1))
            Dim Descr As String = Row.Try(Of String)("DescricaoLancamento", "")

            Dim Debito = Row.Try(Of Double)("ValorDebito", 0)
            Dim Credito = Row.Try(Of Double)("ValorCredito", 0)

            ' A posting with only a credit is carried as a negative debit, so debit 0 and credit
            ' 150 gives -150. When both sides are non-zero, the credit is ignored.
            If Debito = 0.00 And Credito > 0.00 Then Debito = Credito * -1

            Dim IdLancPoc = Row.Try("PK_LancamentoPOC", 0)
            Dim IdLancPocAnulado = Row.Try("AnulacaoDePK_LancamentoPOC", 0)
            Dim FkPOCEAmortizacoes = Row.Try("FK_POCEAmortizacoes", 0)
            Dim FKFolhaVencimentos = Row.Try("FK_FolhaVencimentos", 0)
            Dim FkEncargo = Row.Try("FK_Encargo", 0)
            Dim FkEncargoSASE = Row.Try("FK_EncargoSASE", 0)
            Dim FkBalancoValorSASE = Row.Try("FK_BalancoValorSASE", 0)

            Dim AnoEconomico = Row.Try("AnoEconomico", 0)

            Dim FkAbateBens = Row.Try("Fk_AbateBens", 0)

            Dim FkBalancoExistencias = Row.Try("Fk_BalancoExistencias", 0)

            ' A reversing posting is never returned; it only records which posting it cancels.
            If IdLancPocAnulado <> 0 Then
                If dcFkAnuladoDe.ContainsKey(IdLancPocAnulado) = False Then dcFkAnuladoDe.Add(IdLancPocAnulado, 0)
                Continue For
            End If

            Dim Novo As New DTOAnalitica(0, ContaPOC, DataLanc, Descr, Debito, New List(Of DTOAnalitica.Linha), AnoEconomico, IdLancPoc, FkEncargo, FkEncargoSASE, FkBalancoValorSASE, FkBalancoExistencias)
            Novo.IdLancamentoPOC = IdLancPoc
            Novo.FKFolhaVencimento = FKFolhaVencimentos
            Novo.FkAmortizacao = FkPOCEAmortizacoes
            Novo.FkAbateBens = FkAbateBens

            LstLancamentos.Add(Novo)
        Next

        ' Cancelled originals are removed after the loop because a reversal may be read before or
        ' after its original. For example, posting 10 reversed by posting 25 leaves neither in the
        ' result.
        LstLancamentos.RemoveAll(Function(f) dcFkAnuladoDe.ContainsKey(f.IdLancamentoPOC))
        Return LstLancamentos
    End Function
End Class
End Namespace
