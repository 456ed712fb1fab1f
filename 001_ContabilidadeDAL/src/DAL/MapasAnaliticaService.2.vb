' Builds the list of analytic cost-centre lines (DTOAnalitica.Linha) for direct costs of one
' school over a date range. Ledger entry rows come from GetDadosLancamentos, one call per calendar
' year covered. From those rows it collects the positive keys pointing to amortisations, asset
' write-offs, charges, SASE charges and balances, stock balances and staff workload. For each key
' it keeps the NumeroLancamento of the first row met in sorted order. It then queries each source
' value table by those keys and stamps each result line with that entry number. The set of invalid
' analytic PKs, merged over all years, filters the D_Analitica rows and is passed on for stock
' balances. Stock-balance and opening-balance lines from other methods of the class are appended
' last.
Imports InovarDal
Imports System.Linq

Imports ContabilidadeDAL.Analitica
Imports ContabilidadeDAL.SubSonicHelper
Imports ContabilidadeDAL.SubSonicHelper.FilterFactory
Imports ContabilidadeDAL.DALDTOs
Imports MilaLia.Core
Imports MilaLia.Core.Extensions
Imports MilaLia.Core.Extensions.Data

Imports System.Data.SqlClient
Imports System.Data
Imports System.Data.Common
Imports Subsonic

Namespace DAL
Partial Public Class MapasAnaliticaService

    ''' <summary>
    ''' Result lines carry the source table identifier in TipoRegisto and a row key in
    ''' PkTipoRegisto, so callers can trace each cost back to its origin; Custo is read from a
    ''' different column per source table.
    ''' </summary>
    Public Function GetAnaliticaParaCustosDiretos(ByVal DataInicial As Date, ByVal DataFinal As Date, ByVal IdEscola As Integer) As List(Of DTOAnalitica.Linha)
        ' Collects lines from every source in turn; the order in which blocks run below is the
        ' order of the returned list.
        Dim dcAnaliticaDados As New List(Of DTOAnalitica.Linha)
        Dim cAna As New ContabilidadeAnaliticaService
        Dim uS As New UtilService
        ' Reused as the SQL text buffer by each query block; each block rebuilds it from scratch
        ' before appending its WHERE clause.
        Dim strSql As String = ""

        Dim dt As New DataTable
        ' Ledger data is fetched one calendar year at a time. For example, 2022-11-01 to
        ' 2024-02-15 gives three calls: 2022-11-01..2022-12-31, 2023-01-01..2023-12-31 and
        ' 2024-01-01..2024-02-15, merged into one table.
        If DataInicial.Year <> DataFinal.Year Then
            dt = GetDadosLancamentos(DataInicial, New DateTime(DataInicial.Year, 12, 31), IdEscola)
            For ano As Integer = DataInicial.Year + 1 To DataFinal.Year - 1
                dt.Merge(GetDadosLancamentos(New DateTime(ano, 1, 1), New DateTime(ano, 12, 31), IdEscola))
            Next
            dt.Merge(GetDadosLancamentos(New DateTime(DataFinal.Year, 1, 1), DataFinal, IdEscola))
        Else
            dt = GetDadosLancamentos(DataInicial, DataFinal, IdEscola)
        End If

        ' Invalid analytic PKs are kept per year, so a range that crosses a year takes the union
        ' of every year's sets.
        Dim dcPkAnaliticaInvalidos As HashSet(Of Integer) = GetDcPkAnaliticaInvalidos(DataInicial.Year)

        ' Starts at the year after DataInicial because that year's set was loaded just above, so
        ' the loop only adds the other years' PKs into the same set.
        For ano As Integer = DataInicial.Year + 1 To DataFinal.Year
            Dim dcPkAnaliticaInvalidos2 = GetDcPkAnaliticaInvalidos(ano)

            For Each i As Integer In dcPkAnaliticaInvalidos2
                If Not dcPkAnaliticaInvalidos.Contains(i) Then
                    dcPkAnaliticaInvalidos.Add(i)
                End If
            Next
        Next

        ' Each list holds the distinct non-zero keys of one link column. Zero means no link,
        ' matching the 0 default and the > 0 tests used per row below. An empty list skips the
        ' matching query block entirely.
        Dim listPkAmortizacao As List(Of Integer) = dt.ColumnAsList(Of Integer)("FK_POCEAmortizacoes").Distinct.ToList
        listPkAmortizacao.RemoveAll(Function(x) x = 0)
        Dim listFkEncargo As List(Of Integer) = dt.ColumnAsList(Of Integer)("FK_Encargo").Distinct.ToList
        listFkEncargo.RemoveAll(Function(x) x = 0)
        Dim listFkEncargoSASE As List(Of Integer) = dt.ColumnAsList(Of Integer)("FK_EncargoSASE").Distinct.ToList
        listFkEncargoSASE.RemoveAll(Function(x) x = 0)
        Dim listRefBalancoExistencias As List(Of Integer) = dt.ColumnAsList(Of Integer)("Fk_BalancoExistencias").Distinct.ToList
        listRefBalancoExistencias.RemoveAll(Function(x) x = 0)
        Dim listFkBalancoSASE As List(Of Integer) = dt.ColumnAsList(Of Integer)("FK_BalancoValorSASE").Distinct.ToList
        listFkBalancoSASE.RemoveAll(Function(x) x = 0)
        Dim listFkAbateBens As List(Of Integer) = dt.ColumnAsList(Of Integer)("Fk_AbateBens").Distinct.ToList
        listFkAbateBens.RemoveAll(Function(x) x = 0)
        Dim listFkCargaHoraria As List(Of Integer) = dt.ColumnAsList(Of Integer)("FK_POCECargaHorVenc").Distinct.ToList
        listFkCargaHoraria.RemoveAll(Function(x) x = 0)

        ' Declared but never filled or read in this method.
        Dim listPkPercursos As New List(Of Integer)

        ' Each dictionary maps a linked key to (NumeroLancamento, DataLancamento) of the first
        ' ledger row that referenced it. Only Item1 is read in this method;
        ' dcRefBalancoExistencias is handed whole to GetCentroCustosBalancoExistencias.
        Dim dcAmortizacoes As New Dictionary(Of Integer, Tuple(Of Integer, Date))
        Dim dcEncargo As New Dictionary(Of Integer, Tuple(Of Integer, Date))
        Dim dcEncargoSASE As New Dictionary(Of Integer, Tuple(Of Integer, Date))
        Dim dcRefBalancoExistencias As New Dictionary(Of Integer, Tuple(Of Integer, Date))
        Dim dcBalancoSASE As New Dictionary(Of Integer, Tuple(Of Integer, Date))
        Dim dcCargaHoraria As New Dictionary(Of Integer, Tuple(Of Integer, Date))
        Dim dcAbateBens As New Dictionary(Of Integer, Tuple(Of Integer, Date))

        If dt.Rows.Count > 0 Then
            ' Rows are walked in NumeroLancamento order so the entry kept for a key shared by
            ' several ledger rows is always the first in that order, not whichever row the merge
            ' left first.
            For Each r As DataRow In dt.Sort("NumeroLancamento", False).ToTable.Rows
                Dim PK_POCEAmortizacoes As Integer = r.Try("FK_POCEAmortizacoes", 0)
                Dim PK_Encargo As Integer = r.Try("FK_Encargo", 0)
                Dim PK_EncargoSASE As Integer = r.Try("FK_EncargoSASE", 0)
                Dim Fk_BalancoExistencias As Integer = r.Try("Fk_BalancoExistencias", 0)
                Dim FK_BalancoValorSASE As Integer = r.Try("FK_BalancoValorSASE", 0)
                Dim PK_AbateBens As Integer = r.Try("Fk_AbateBens", 0)
                Dim PK_CargaHorariaPessoal As Integer = r.Try("FK_POCECargaHorVenc", 0)
                ' A missing date falls back to 1900-01-01, and a missing entry number falls back
                ' to 0, so later lines can end up with NumeroLancamento 0.
                Dim DataLancamento As Date = r.Try(Of Date)("DataLancamento", New Date(1900, 1, 1))
                Dim NumeroLancamento As Integer = r.Try("NumeroLancamento", 0)
                ' Only positive keys are recorded, and an existing key is never overwritten, which
                ' keeps the first entry from the sorted walk.
                If PK_POCEAmortizacoes > 0 Then
                    If Not dcAmortizacoes.ContainsKey(PK_POCEAmortizacoes) Then
                        dcAmortizacoes.Add(PK_POCEAmortizacoes, New Tuple(Of Integer, Date)(NumeroLancamento, DataLancamento))
                    End If
                End If
                If PK_Encargo > 0 Then
                    If Not dcEncargo.ContainsKey(PK_Encargo) Then
                        dcEncargo.Add(PK_Encargo, New Tuple(Of Integer, Date)(NumeroLancamento, DataLancamento))
                    End If
                End If
                If PK_EncargoSASE > 0 Then
                    If Not dcEncargoSASE.ContainsKey(PK_EncargoSASE) Then
                        dcEncargoSASE.Add(PK_EncargoSASE, New Tuple(Of Integer, Date)(NumeroLancamento, DataLancamento))
                    End If
                End If
                If Fk_BalancoExistencias > 0 Then
                    If Not dcRefBalancoExistencias.ContainsKey(Fk_BalancoExistencias) Then
                        dcRefBalancoExistencias.Add(Fk_BalancoExistencias, New Tuple(Of Integer, Date)(NumeroLancamento, DataLancamento))
                    End If
                End If
                If FK_BalancoValorSASE > 0 Then
                    If Not dcBalancoSASE.ContainsKey(FK_BalancoValorSASE) Then
                        dcBalancoSASE.Add(FK_BalancoValorSASE, New Tuple(Of Integer, Date)(NumeroLancamento, DataLancamento))
                    End If
                End If
                If PK_CargaHorariaPessoal > 0 Then
                    If Not dcCargaHoraria.ContainsKey(PK_CargaHorariaPessoal) Then
                        dcCargaHoraria.Add(PK_CargaHorariaPessoal, New Tuple(Of Integer, Date)(NumeroLancamento, DataLancamento))
                    End If
                End If
                If PK_AbateBens > 0 Then
                    If Not dcAbateBens.ContainsKey(PK_AbateBens) Then
                        dcAbateBens.Add(PK_AbateBens, New Tuple(Of Integer, Date)(NumeroLancamento, DataLancamento))
                    End If
                End If
            Next
        End If

        ' Amortisation lines: one per value row whose FK_POCEAmortizacoes is among the ledger
        ' keys, costed by AmortMesCorrente.
        If listPkAmortizacao.Count > 0 Then
            strSql = DALContab.DB.Select(DALContab.D_POCEAmortizacoesValores.PK_POCEAmortizacoesValoresColumn.QualifiedName,
                            DALContab.D_POCEAmortizacoesValores.CodNivel1Column.QualifiedName,
                            DALContab.D_POCEAmortizacoesValores.CodNivel4Column.QualifiedName,
                            DALContab.D_POCEAmortizacoesValores.CodNivel5Column.QualifiedName,
                            DALContab.D_POCEAmortizacoesValores.AmortMesCorrenteColumn.QualifiedName,
                            DALContab.D_POCEAmortizacoesValores.FK_POCEAmortizacoesColumn.QualifiedName).
                        From(DALContab.D_POCEAmortizacoesValores.Schema).BuildSqlStatement()
            ' Key values are concatenated into the SQL text through BuildIN rather than passed as
            ' parameters, which is why SQL.EmptyParam is given to the query.
            strSql &= "WHERE " & DALContab.D_POCEAmortizacoesValores.FK_POCEAmortizacoesColumn.QualifiedName & " IN " & uS.BuildIN(listPkAmortizacao, "")

            Dim rs As DataTable = SQL.Q(SubsonicProviderHelpers.Contabilidade, strSql, SQL.EmptyParam)

            For Each r As DataRow In rs.Rows
                Dim PK_POCEAmortizacoes As Integer = r.Try(Of Integer)(DALContab.D_POCEAmortizacoesValores.Columns.FK_POCEAmortizacoes, 0)
                ' A value row whose parent key has no dictionary entry produces nothing; the empty
                ' Then branch is the skip.
                If Not dcAmortizacoes.ContainsKey(PK_POCEAmortizacoes) Then
                Else
                    Dim ana As New DTOAnalitica.Linha
                    Dim pk As Integer = r.Try(Of Integer)(DALContab.D_POCEAmortizacoesValores.Columns.PK_POCEAmortizacoesValores, 0)
                    ana.CodNivel1 = r.Try(Of String)(DALContab.D_POCEAmortizacoesValores.Columns.CodNivel1, "")
                    ana.CodNivel4 = r.Try(Of String)(DALContab.D_POCEAmortizacoesValores.Columns.CodNivel4, "")
                    ana.CodNivel5 = r.Try(Of String)(DALContab.D_POCEAmortizacoesValores.Columns.CodNivel5, "")
                    ana.Custo = r.Try(Of Double)(DALContab.D_POCEAmortizacoesValores.Columns.AmortMesCorrente, 0)
                    ' ContaAnalitica simply repeats CodNivel5, and PkTipoRegisto holds the value
                    ' row's own PK, not the amortisation key.
                    ana.ContaAnalitica = ana.CodNivel5
                    ana.TipoRegisto = ContabilidadeAnaliticaService.IdentificadorTabela.IdAmortizacoes
                    ana.PkTipoRegisto = pk
                    ' The dictionary lookup cannot fail here because the Else branch runs only
                    ' when ContainsKey returned True.
                    Dim dadosLanc = dcAmortizacoes.Item(PK_POCEAmortizacoes)
                    ana.NumeroLancamento = dadosLanc.Item1
                    dcAnaliticaDados.Add(ana)
                End If
            Next
        End If

        ' Asset write-off lines follow the same pattern as amortisations, costed by ValorLiquido
        ' and keyed by Fk_AbateBens.
        If listFkAbateBens.Count > 0 Then
            strSql = DALContab.DB.Select(DALContab.D_POCEAbateBensValores.PK_POCEAbateBensValoresColumn.QualifiedName,
                            DALContab.D_POCEAbateBensValores.CodNivel1Column.QualifiedName,
                            DALContab.D_POCEAbateBensValores.CodNivel4Column.QualifiedName,
                            DALContab.D_POCEAbateBensValores.CodNivel5Column.QualifiedName,
                            DALContab.D_POCEAbateBensValores.ValorLiquidoColumn.QualifiedName,
                            DALContab.D_POCEAbateBensValores.Fk_AbateBensColumn.QualifiedName).
                        From(DALContab.D_POCEAbateBensValores.Schema).BuildSqlStatement()
            strSql &= "WHERE " & DALContab.D_POCEAbateBensValores.Fk_AbateBensColumn.QualifiedName & " IN " & uS.BuildIN(listFkAbateBens, "")

            Dim rs As DataTable = SQL.Q(SubsonicProviderHelpers.Contabilidade, strSql, SQL.EmptyParam)

            For Each r As DataRow In rs.Rows
                Dim PkAbateBens As Integer = r.Try(Of Integer)(DALContab.D_POCEAbateBensValores.Columns.Fk_AbateBens, 0)
                If Not dcAbateBens.ContainsKey(PkAbateBens) Then
                Else
                    Dim ana As New DTOAnalitica.Linha
                    Dim pk As Integer = r.Try(Of Integer)(DALContab.D_POCEAbateBensValores.Columns.PK_POCEAbateBensValores, 0)
                    ana.CodNivel1 = r.Try(Of String)(DALContab.D_POCEAbateBensValores.Columns.CodNivel1, "")
                    ana.CodNivel4 = r.Try(Of String)(DALContab.D_POCEAbateBensValores.Columns.CodNivel4, "")
                    ana.CodNivel5 = r.Try(Of String)(DALContab.D_POCEAbateBensValores.Columns.CodNivel5, "")
                    ana.Custo = r.Try(Of Double)(DALContab.D_POCEAbateBensValores.Columns.ValorLiquido, 0)
                    ana.ContaAnalitica = ana.CodNivel5
                    ana.TipoRegisto = ContabilidadeAnaliticaService.IdentificadorTabela.IdAbateBens
                    ana.PkTipoRegisto = pk
                    Dim dadosLanc = dcAbateBens.Item(PkAbateBens)
                    ana.NumeroLancamento = dadosLanc.Item1
                    dcAnaliticaDados.Add(ana)
                End If
            Next
        End If

        ' Charges, SASE charges and SASE balances share one query on D_Analitica, run when at
        ' least one of the three key lists is non-empty.
        If (listFkEncargo.Count > 0 OrElse listFkEncargoSASE.Count > 0) OrElse listFkBalancoSASE.Count > 0 Then
            ' An empty list is padded with -1 so its IN clause still has a value and stays valid
            ' SQL. These padded lists are not used again later in the method.
            If listFkEncargo.Count = 0 Then
                listFkEncargo.Add(-1)
            End If
            If listFkEncargoSASE.Count = 0 Then
                listFkEncargoSASE.Add(-1)
            End If
            If listFkBalancoSASE.Count = 0 Then
                listFkBalancoSASE.Add(-1)
            End If

            strSql = DALContab.DB.Select(DALContab.D_Analitica.PK_AnaliticaColumn.QualifiedName,
                        DALContab.D_Analitica.CodNivel1Column.QualifiedName,
                        DALContab.D_Analitica.CodNivel4Column.QualifiedName,
                        DALContab.D_Analitica.CodNivel5Column.QualifiedName,
                        DALContab.D_Analitica.ValorColumn.QualifiedName,
                        DALContab.D_Analitica.Fk_EncargoColumn.QualifiedName,
                        DALContab.D_Analitica.Fk_EncargoSASEColumn.QualifiedName,
                        DALContab.D_Analitica.Fk_BalancoSASEColumn.QualifiedName).
                    From(DALContab.D_Analitica.Schema).BuildSqlStatement()
            strSql &= "WHERE (" & DALContab.D_Analitica.Fk_BalancoSASEColumn.QualifiedName & " IN " & uS.BuildIN(listFkBalancoSASE, "") & " "
            strSql &= "OR " & DALContab.D_Analitica.Fk_EncargoSASEColumn.QualifiedName & " IN " & uS.BuildIN(listFkEncargoSASE, "") & " "
            strSql &= "OR " & DALContab.D_Analitica.Fk_EncargoColumn.QualifiedName & " IN " & uS.BuildIN(listFkEncargo, "") & ") "
            ' Beyond the IN matches, each returned row must have at least one of the three link
            ' columns positive.
            strSql &= "AND (" & DALContab.D_Analitica.Fk_EncargoColumn.QualifiedName & " >0 "
            strSql &= "OR " & DALContab.D_Analitica.Fk_EncargoSASEColumn.QualifiedName & " >0 "
            strSql &= "OR " & DALContab.D_Analitica.Fk_BalancoSASEColumn.QualifiedName & " >0 )"


            Dim rs As DataTable = SQL.Q(SubsonicProviderHelpers.Contabilidade, strSql, SQL.EmptyParam)

            ' Turmas and disciplinas for all returned rows are loaded in bulk here instead of per
            ' row; turmas are loaded only for DataInicial's year even when the range spans several
            ' years.
            Dim listPkAnalitica As List(Of Integer) = rs.Distinct(DALContab.D_Analitica.Columns.PK_Analitica).ToList

            Dim dcTurmasAnalitica As Dictionary(Of Integer, List(Of DTOTurmas)) = cAna.CarregaDcTurmasAnalitica(DataInicial.Year, listPkAnalitica)
            Dim dcDisciplinasAnalitica As Dictionary(Of Integer, List(Of DTODisciplina)) = cAna.CarregaDcDisciplinasAnalitica(listPkAnalitica)

            For Each r As DataRow In rs.Rows
                Dim dtoAna As New DTOAnalitica.Linha

                Dim PkAnalitica As Integer = r.Try(Of Integer)(DALContab.D_Analitica.Columns.PK_Analitica, 0)
                ' Analytic rows flagged invalid in any year of the range are dropped before any
                ' other check.
                If dcPkAnaliticaInvalidos.Contains(PkAnalitica) Then
                    Continue For
                End If

                Dim Fk_Encargo As Integer = r.Try(Of Integer)(DALContab.D_Analitica.Columns.Fk_Encargo, 0)
                Dim Fk_EncargoSASE As Integer = r.Try(Of Integer)(DALContab.D_Analitica.Columns.Fk_EncargoSASE, 0)
                Dim Fk_BalancoSASE As Integer = r.Try(Of Integer)(DALContab.D_Analitica.Columns.Fk_BalancoSASE, 0)
                Dim NumeroLancamento As Integer = 0

                ' Each positive link must exist in its dictionary or the whole row is dropped.
                ' When several links are positive, later checks overwrite earlier ones. Example:
                ' Fk_Encargo=4 at entry 10 and Fk_BalancoSASE=7 at entry 12 gives NumeroLancamento
                ' 12 and type IdBalancoSASE; if key 4 were absent from dcEncargo the row would be
                ' skipped.
                If Fk_Encargo > 0 Then
                    If Not dcEncargo.ContainsKey(Fk_Encargo) Then
                        Continue For
                    Else
                        NumeroLancamento = dcEncargo.Item(Fk_Encargo).Item1
                        dtoAna.TipoRegisto = ContabilidadeAnaliticaService.IdentificadorTabela.IdEncargo
                    End If
                End If
                If Fk_EncargoSASE > 0 Then
                    If Not dcEncargoSASE.ContainsKey(Fk_EncargoSASE) Then
                        Continue For
                    Else
                        NumeroLancamento = dcEncargoSASE.Item(Fk_EncargoSASE).Item1
                        dtoAna.TipoRegisto = ContabilidadeAnaliticaService.IdentificadorTabela.IdEncargoSASE
                    End If
                End If
                If Fk_BalancoSASE > 0 Then
                    If Not dcBalancoSASE.ContainsKey(Fk_BalancoSASE) Then
                        Continue For
                    Else
                        NumeroLancamento = dcBalancoSASE.Item(Fk_BalancoSASE).Item1
                        dtoAna.TipoRegisto = ContabilidadeAnaliticaService.IdentificadorTabela.IdBalancoSASE
                    End If
                End If

                ' Here PkTipoRegisto is the D_Analitica PK, unlike the value-table blocks where it
                ' is the value row's PK. TipoRegisto is left unset only if no link is positive,
                ' which the SQL filter excludes.
                dtoAna.PkTipoRegisto = PkAnalitica
                dtoAna.CodNivel1 = r.Try(Of String)(DALContab.D_Analitica.Columns.CodNivel1, "")
                dtoAna.CodNivel4 = r.Try(Of String)(DALContab.D_Analitica.Columns.CodNivel4, "")
                dtoAna.CodNivel5 = r.Try(Of String)(DALContab.D_Analitica.Columns.CodNivel5, "")
                dtoAna.Custo = r.Try(Of Double)(DALContab.D_Analitica.Columns.Valor, 0)
                dtoAna.ContaAnalitica = dtoAna.CodNivel5

                dtoAna.NumeroLancamento = NumeroLancamento
                ' Turma and disciplina selections are attached only when the bulk load found any;
                ' otherwise the DTO keeps whatever defaults it starts with.
                If dcDisciplinasAnalitica.ContainsKey(PkAnalitica) Then
                    dtoAna.ListaDisciplinasSel = dcDisciplinasAnalitica(PkAnalitica)
                End If
                If dcTurmasAnalitica.ContainsKey(PkAnalitica) Then
                    dtoAna.ListaTurmasSel = dcTurmasAnalitica(PkAnalitica)
                End If
                dcAnaliticaDados.Add(dtoAna)
            Next
        End If

        ' Staff workload lines: value rows are inner-joined to their vencimentos rows and costed
        ' by CustoTipologia. A value row with several vencimentos rows yields one line per joined
        ' row, and a value row with none yields no line.
        If listFkCargaHoraria.Count > 0 Then
            strSql = DALContab.DB.Select(
                DALContab.D_POCECargaHorariaPessoalValores.PK_CargaHorariaPessoalValoresColumn.QualifiedName,
                DALContab.D_POCECargaHorariaPessoalValores.CodNivel1Column.QualifiedName,
                DALContab.D_POCECargaHorariaPessoalValores.CodNivel4Column.QualifiedName,
                DALContab.D_POCECargaHorariaPessoalValores.CodNivel5Column.QualifiedName,
                DALContab.D_POCECargaHorariaVencimentos.CustoTipologiaColumn.QualifiedName,
                DALContab.D_POCECargaHorariaPessoalValores.FK_CargaHorariaPessoalColumn.QualifiedName).From(
                DALContab.D_POCECargaHorariaPessoalValores.Schema).InnerJoin(
                DALContab.D_POCECargaHorariaVencimentos.FK_CargaHorariaPessoalValoresColumn,
                DALContab.D_POCECargaHorariaPessoalValores.PK_CargaHorariaPessoalValoresColumn).BuildSqlStatement
            strSql &= "WHERE " & DALContab.D_POCECargaHorariaPessoalValores.FK_CargaHorariaPessoalColumn.QualifiedName & " IN " & uS.BuildIN(listFkCargaHoraria, "")

            Dim rs As DataTable = SQL.Q(SubsonicProviderHelpers.Contabilidade, strSql, SQL.EmptyParam)

            ' These lookups are loaded from the workload keys but are read below with the value
            ' row's PK (pkr), so a line gets selections only when its pkr is a key in these
            ' dictionaries.
            Dim dcTurmasCargaHoraria As Dictionary(Of Integer, List(Of DTOTurmas)) =
                cAna.CarregaDcTurmasCargaHorariaPessoal(listFkCargaHoraria)
            Dim dcDisciplinasCargaHoraria As Dictionary(Of Integer, List(Of DTODisciplina)) =
                cAna.CarregaDcDisciplinasCargaHorariaPessoal(listFkCargaHoraria)

            For Each r As DataRow In rs.Rows
                Dim Fk_CargaHorariaPessoal As Integer =
                    r.Try(Of Integer)(DALContab.D_POCECargaHorariaPessoalValores.Columns.FK_CargaHorariaPessoal, 0)
                ' As in the blocks above, rows whose FK_CargaHorariaPessoal has no recorded entry
                ' are skipped through the empty Then branch.
                If Not dcCargaHoraria.ContainsKey(Fk_CargaHorariaPessoal) Then
                Else
                    Dim ana As New DTOAnalitica.Linha
                    Dim pkr As Integer = r.Try(Of Integer)(DALContab.D_POCECargaHorariaPessoalValores.Columns.PK_CargaHorariaPessoalValores, 0)
                    ana.CodNivel1 = r.Try(Of String)(DALContab.D_POCECargaHorariaPessoalValores.Columns.CodNivel1, "")
                    ana.CodNivel4 = r.Try(Of String)(DALContab.D_POCECargaHorariaPessoalValores.Columns.CodNivel4, "")
                    ana.CodNivel5 = r.Try(Of String)(DALContab.D_POCECargaHorariaPessoalValores.Columns.CodNivel5, "")
                    ana.Custo = r.Try(Of Double)(DALContab.D_POCECargaHorariaVencimentos.Columns.CustoTipologia, 0)
                    ana.ContaAnalitica = ana.CodNivel5
                    ana.TipoRegisto = ContabilidadeAnaliticaService.IdentificadorTabela.IdCargaHoraria
                    ana.PkTipoRegisto = pkr
                    ' Every line from the same workload key shares one NumeroLancamento, the first
                    ' entry recorded for that key in the sorted walk.
                    Dim dadosLanc = dcCargaHoraria.Item(Fk_CargaHorariaPessoal)
                    ana.NumeroLancamento = dadosLanc.Item1
                    If dcDisciplinasCargaHoraria.ContainsKey(pkr) Then
                        ana.ListaDisciplinasSel = dcDisciplinasCargaHoraria(pkr)
                    End If
                    If dcTurmasCargaHoraria.ContainsKey(pkr) Then
                        ana.ListaTurmasSel = dcTurmasCargaHoraria(pkr)
                    End If
                    dcAnaliticaDados.Add(ana)
                End If
            Next
        End If

        ' Stock-balance lines come from a separate method given the start year, the stock keys,
        ' the merged invalid set and the key-to-entry map. An empty key list is passed unchanged
        ' rather than skipped here.
        dcAnaliticaDados.AddRange(GetCentroCustosBalancoExistencias(DataInicial.Year, listRefBalancoExistencias, dcPkAnaliticaInvalidos, dcRefBalancoExistencias))
        ' Opening-balance lines are fetched for the full range and school, independently of the
        ' ledger rows read above.
        dcAnaliticaDados.AddRange(GetCentroCustosSaldosIniciais(DataInicial, DataFinal, IdEscola))

        ' Returns amortisations, write-offs, analytic, workload, stock-balance and opening-balance
        ' lines in that order. The list is empty, never Nothing, when no source yields rows.
        Return dcAnaliticaDados
    End Function

End Class
End Namespace
