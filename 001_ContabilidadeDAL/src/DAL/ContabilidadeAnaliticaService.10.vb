' Loads and deletes monthly workload records, in which per-person values rows hang off a
' year/month header and link to salary-entry rows. The two loaders turn each joined row into a
' DTOCargaHoraria.Linha. They then attach discipline and class lists fetched separately and keyed
' by the values row's primary key. The single-month loader first resolves the header id through
' DevIdCargaHorariaPessoal. The deletion routines remove child rows before the values rows they
' reference, because their subqueries and filters look those values rows up.
' DaNomeRubricaFonteFinaciamento separately parses a composite account string into its funding
' source and rubric parts.
Imports System.Data.SqlClient
Imports Contabilidade
Imports Contabilidade.ContabilidadeAnaliticaService
Imports ContabilidadeDAL.DALContab
Imports ContabilidadeDAL.DALContab.Tables
Imports ContabilidadeDAL.DALDTOs
Imports MilaLia.Core
Imports MilaLia.Core.Extensions
Imports MilaLia.Core.Extensions.Data
Imports MilaLia.Core.Extensions.Collections
Imports MilaLia.Core.SQL
Imports SubSonic
Imports ContabilidadeDAL.DALContab.DB
Imports TribunalContasModels
Imports System.Linq
Imports Xceed.Words.NET
Imports Regex = System.Text.RegularExpressions.Regex
Imports System.Text.RegularExpressions

Namespace DAL


Partial Public Class ContabilidadeAnaliticaService

    ''' <summary>
    ''' Expects Conta shaped as "account#rubric_x_source": exactly one '#' and exactly three
    ''' '_'-separated parts after it. Returns (source, rubric), with the source first and its spaces
    ''' and dots stripped. For "62#R1_X_1 2.3" this gives ("123", "R1"). Any other shape returns two
    ''' empty strings, not Nothing, so callers can compare without null checks.
    ''' </summary>
    Private Function DaNomeRubricaFonteFinaciamento(ByVal lanc As DTOAnalitica) As Tuple(Of String, String)
        Dim res = Tuple.Create("", "")
        Dim spl_conta = lanc.Conta.Split("#"c)
        If Not spl_conta.Length = 2 Then Return res
        Dim conta = spl_conta(0)
        Dim spl_grupo = spl_conta(1).Split("_"c)
        If Not spl_grupo.Length = 3 Then Return res
        Dim rubrica = spl_grupo(0)
        Dim fonte = spl_grupo(2).Replace(" ", "").Replace(".", "")
        Return Tuple.Create(fonte, rubrica)

    End Function

#Region "Carga  Horária"
    ''' <summary>
    ''' Builds the lines for one year/month. When no header exists, DevIdCargaHorariaPessoal returns
    ''' 0, and the dictionaries and the query below are all filtered on id 0.
    ''' </summary>
    Public Function CarregaCargaHorariaVencimentos(ByVal Ano As Integer, ByVal Mes As Integer) As List(Of DTOCargaHoraria.Linha)

        Dim IdCargaHorariaPessoal As Integer = Me.DevIdCargaHorariaPessoal(Ano, Mes)

        Dim lista As New List(Of DTOCargaHoraria.Linha)
        ' Both dictionaries map a values-row primary key (PkValores) to its list, so lookups below
        ' are keyed by l.PkValores, not by the header id.
        Dim dcDisciplinas = Me.CarregaDcDisciplinasCargaHorariaPessoal(IdCargaHorariaPessoal)
        Dim dcTurmas = Me.CarregaDcTurmasCargaHorariaPessoal(IdCargaHorariaPessoal)

        ' The inner joins drop values rows that have no salary-entry row. A values row linked to
        ' several salary entries comes back once per entry, so one person can yield several lines.
        Dim dt As DataTable = DB.Select(DALContab.Tables.D_POCECargaHorariaPessoalValores & ".*", DALContab.Tables.D_POCECargaHorariaVencimentos & ".*", DALContab.D_POCECargaHorariaPessoal.Columns.Ano, DALContab.D_POCECargaHorariaPessoal.Columns.Mes) _
            .From(DALContab.D_POCECargaHorariaPessoalValores.Schema) _
            .InnerJoin(DALContab.D_POCECargaHorariaPessoal.PK_CargaHorariaPessoalColumn, DALContab.D_POCECargaHorariaPessoalValores.FK_CargaHorariaPessoalColumn) _
            .InnerJoin(DALContab.D_POCECargaHorariaVencimentos.FK_CargaHorariaPessoalValoresColumn, DALContab.D_POCECargaHorariaPessoalValores.PK_CargaHorariaPessoalValoresColumn) _
            .Where(DALContab.D_POCECargaHorariaPessoalValores.Columns.FK_CargaHorariaPessoal).IsEqualTo(IdCargaHorariaPessoal) _
            .ExecuteDataSet().Tables(0)


        For Each lin As DataRow In dt.Rows
            ' Despite its name, this variable holds the FkFolhasVenc column. The salary-entry
            ' row's own key is read separately into l.PkCargaHorariaVencimentos.
            Dim PkCargaHorariaVencimentos = lin.Try(DALContab.D_POCECargaHorariaVencimentos.Columns.FkFolhasVenc, 0)
            Dim Nif As String = lin.Try(DALContab.D_POCECargaHorariaPessoalValores.Columns.NIF, "0")

            ' A NIF missing from the row defaults to "0", so rows with no NIF and rows whose NIF
            ' is literally "0" are both skipped.
            If Nif = "0" Then
                Continue For
            End If

            Dim NomePessoal As String = lin.Try(DALContab.D_POCECargaHorariaPessoalValores.Columns.NomePessoal, "")
            Dim Docente As Boolean = lin.Try(DALContab.D_POCECargaHorariaPessoalValores.Columns.Docente, False)

            Dim l As New DTOCargaHoraria.Linha
            l.PkCargaHorariaVencimentos = lin.Try(DALContab.D_POCECargaHorariaVencimentos.Columns.PK_POCECargaHorariaVencimentos, 0)
            l.FkFolhaVencimentos = PkCargaHorariaVencimentos
            l.Fk_CargaHorariaPessoal = lin.Try(DALContab.D_POCECargaHorariaPessoalValores.Columns.FK_CargaHorariaPessoal, 0)
            l.CodNivel1 = lin.Try(DALContab.D_POCECargaHorariaPessoalValores.Columns.CodNivel1, "")
            l.PkValores = lin.Try(DALContab.D_POCECargaHorariaPessoalValores.Columns.PK_CargaHorariaPessoalValores, 0)
            l.CodNivel2 = lin.Try(DALContab.D_POCECargaHorariaPessoalValores.Columns.CodNivel2, "")
            l.CodNivel3 = lin.Try(DALContab.D_POCECargaHorariaPessoalValores.Columns.CodNivel3, "")
            l.CodNivel4 = lin.Try(DALContab.D_POCECargaHorariaPessoalValores.Columns.CodNivel4, "")
            l.CodNivel5 = lin.Try(DALContab.D_POCECargaHorariaPessoalValores.Columns.CodNivel5, "")
            l.Nivel1 = lin.Try(DALContab.D_POCECargaHorariaPessoalValores.Columns.Nivel1, "")
            l.Nivel2 = lin.Try(DALContab.D_POCECargaHorariaPessoalValores.Columns.Nivel2, "")
            l.Nivel3 = lin.Try(DALContab.D_POCECargaHorariaPessoalValores.Columns.Nivel3, "")
            l.Nivel4 = lin.Try(DALContab.D_POCECargaHorariaPessoalValores.Columns.Nivel4, "")
            l.Nivel5 = lin.Try(DALContab.D_POCECargaHorariaPessoalValores.Columns.Nivel5, "")
            l.IdEscola = lin.Try(DALContab.D_POCECargaHorariaPessoalValores.Columns.IdEscola, 0)
            l.IdNivel = lin.Try(DALContab.D_POCECargaHorariaPessoalValores.Columns.IdNivel, 0)
            l.IdTipoEnsino = lin.Try(DALContab.D_POCECargaHorariaPessoalValores.Columns.TipoEnsino, "")
            l.NumAlunos = lin.Try(DALContab.D_POCECargaHorariaPessoalValores.Columns.NumAlunos, 0)
            l.Horas = lin.Try(DALContab.D_POCECargaHorariaPessoalValores.Columns.Horas, 0.0)
            l.CustoTipologia = lin.Try(DALContab.D_POCECargaHorariaVencimentos.Columns.CustoTipologia, 0.0)
            l.NomeFuncionario = NomePessoal
            l.NIF = Nif
            l.Docente = Docente
            ' Year and month come from the parameters rather than the selected header columns;
            ' they are the same values because the query filters on that single header.
            l.Ano = Ano
            l.Mes = Mes

            ' CodTipoCusto is read here but never assigned to the line.
            Dim CodTipoCusto = lin.Try(DALContab.D_POCECargaHorariaPessoalValores.Columns.CodTipoCusto, "")
            l.ContaRefletida = lin.Try(DALContab.D_POCECargaHorariaPessoalValores.Columns.ContaRefletida, "")
            l.Rubrica = lin.Try(DALContab.D_POCECargaHorariaVencimentos.Columns.RubricaOrig, "")
            l.ContaPoc = lin.Try(DALContab.D_POCECargaHorariaVencimentos.Columns.ContaPOCOrig, "")
            l.DescricaoRubrica = lin.Try(DALContab.D_POCECargaHorariaVencimentos.Columns.DescricaoRubrica, "")
            l.FkLancPOCOrig = lin.Try(DALContab.D_POCECargaHorariaVencimentos.Columns.FkLancPOCOrig, 0)
            l.ValorAcerto = lin.Try(DALContab.D_POCECargaHorariaVencimentos.Columns.ValorAcerto, 0.0)
            ' A missing original entry date falls back to 1 January 1900, so callers see that
            ' sentinel rather than Nothing.
            l.Data = lin.Try(DALContab.D_POCECargaHorariaVencimentos.Columns.DataLancOrig, New DateTime(1900, 1, 1))
            l.Valor = lin.Try(DALContab.D_POCECargaHorariaVencimentos.Columns.ValorInicial, 0.0)

            ' Lines that share a PkValores (several salary entries for one values row) all receive
            ' the same list instance from the dictionary. Changing ListaDisciplinasSel on one line
            ' therefore affects the others. TodasDisciplinas is filled from Clone of that list
            ' instead of the list itself.
            If dcDisciplinas.ContainsKey(l.PkValores) Then
                l.ListaDisciplinasSel = dcDisciplinas.Item(l.PkValores)
                l.TodasDisciplinas = l.ListaDisciplinasSel.Clone()
            End If


            If dcTurmas.ContainsKey(l.PkValores) Then
                l.ListaTurmasSel = dcTurmas.Item(l.PkValores)
            End If

            lista.Add(l)

        Next

        Return lista


    End Function
    ''' <summary>
    ''' Same line building as CarregaCargaHorariaVencimentos, but across a month range and with
    ''' discipline/class loading optional. When both years match, the filter is Ano = AnoInicial and
    ''' MesInicial &lt;= Mes &lt;= MesFinal. When AnoFinal &gt; AnoInicial, only the two boundary
    ''' years are queried. For example, 2022/10 to 2023/3 becomes (Ano=2022 AND Mes&gt;=10) UNION
    ''' (Ano=2023 AND Mes&lt;=3).
    ''' </summary>
    Public Function CarregaCargaHorariaVencimentosPeriodo(ByVal AnoInicial As Integer, ByVal MesInicial As Integer, ByVal AnoFinal As Integer, ByVal MesFinal As Integer, ByVal CarregarTurmasDisc As Boolean) As List(Of DTOCargaHoraria.Linha)
        Dim lista As New List(Of DTOCargaHoraria.Linha)

        Dim Where As String = "WHERE " & DALContab.D_POCECargaHorariaPessoal.Columns.Ano & "=" & AnoInicial & " AND " & DALContab.D_POCECargaHorariaPessoal.Columns.Mes & " >= " & MesInicial & " AND " & DALContab.D_POCECargaHorariaPessoal.Columns.Mes & "<=" & MesFinal & " "

        ' AnoFinal smaller than AnoInicial does not enter this branch, so it is treated like a
        ' single-year range in AnoInicial.
        If AnoFinal > AnoInicial Then
            Where = "WHERE " & DALContab.D_POCECargaHorariaPessoal.Columns.Ano & "=" & AnoInicial & " AND " & DALContab.D_POCECargaHorariaPessoal.Columns.Mes & " >= " & MesInicial & " "
        End If

        Dim Query As String =
            DB.Select(DALContab.Tables.D_POCECargaHorariaPessoalValores & ".*",
                      DALContab.Tables.D_POCECargaHorariaVencimentos & ".*",
                      DALContab.D_POCECargaHorariaPessoal.Columns.Ano,
                      DALContab.D_POCECargaHorariaPessoal.Columns.Mes) _
            .From(DALContab.D_POCECargaHorariaPessoalValores.Schema) _
            .InnerJoin(DALContab.D_POCECargaHorariaPessoal.PK_CargaHorariaPessoalColumn, DALContab.D_POCECargaHorariaPessoalValores.FK_CargaHorariaPessoalColumn) _
            .InnerJoin(DALContab.D_POCECargaHorariaVencimentos.FK_CargaHorariaPessoalValoresColumn, DALContab.D_POCECargaHorariaPessoalValores.PK_CargaHorariaPessoalValoresColumn) _
            .BuildSqlStatement()
        ' The WHERE text is appended straight onto the generated SELECT, so the builder statement
        ' must carry no WHERE of its own. The integers are concatenated in, while the end-year
        ' bounds below go through parameters.
        Query &= Where

        If AnoFinal > AnoInicial Then
            ' UNION (not UNION ALL) removes duplicate joined rows between the two halves. Both
            ' halves select the same column list so the union is valid.
            Query &= "UNION "
            Query &= DB.Select(DALContab.Tables.D_POCECargaHorariaPessoalValores & ".*", DALContab.Tables.D_POCECargaHorariaVencimentos & ".*", DALContab.D_POCECargaHorariaPessoal.Columns.Ano, DALContab.D_POCECargaHorariaPessoal.Columns.Mes) _
           .From(DALContab.D_POCECargaHorariaPessoalValores.Schema) _
           .InnerJoin(DALContab.D_POCECargaHorariaPessoal.PK_CargaHorariaPessoalColumn, DALContab.D_POCECargaHorariaPessoalValores.FK_CargaHorariaPessoalColumn) _
            .InnerJoin(DALContab.D_POCECargaHorariaVencimentos.FK_CargaHorariaPessoalValoresColumn, DALContab.D_POCECargaHorariaPessoalValores.PK_CargaHorariaPessoalValoresColumn) _
            .BuildSqlStatement()
            Query &= "WHERE " & DALContab.D_POCECargaHorariaPessoal.Columns.Ano & "=@AnoFinal AND " & DALContab.D_POCECargaHorariaPessoal.Columns.Mes & " <= @MesFinal "

        End If

        ' The AnoFinal and MesFinal parameters are passed every time, even when the single-year
        ' query does not reference them.
        Dim dt = MilaLia.Core.SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, Query,
                       MilaLia.Core.SQL.Parameter("AnoFinal", AnoFinal),
                       MilaLia.Core.SQL.Parameter("MesFinal", MesFinal))

        'CARREGA AS DISCIPLINAS E AS TURMAS 
        Dim ListaDistinctIdCargarHorarioPessoal = dt.Distinct(DALContab.D_POCECargaHorariaPessoalValores.Columns.FK_CargaHorariaPessoal).ToList()
        Dim dcDisciplinas = New Dictionary(Of Integer, List(Of DTODisciplina))

        Dim dcTurmas = New Dictionary(Of Integer, List(Of DTOTurmas))
        ' When CarregarTurmasDisc is False, both dictionaries stay empty, so no line gets
        ' ListaDisciplinasSel, TodasDisciplinas or ListaTurmasSel.
        If CarregarTurmasDisc Then
            dcDisciplinas = Me.CarregaDcDisciplinasCargaHorariaPessoal(ListaDistinctIdCargarHorarioPessoal)
            dcTurmas = Me.CarregaDcTurmasCargaHorariaPessoal(ListaDistinctIdCargarHorarioPessoal)

        End If



        For Each lin As DataRow In dt.Rows

            Dim PkCargaHorariaVencimentos = lin.Try(DALContab.D_POCECargaHorariaVencimentos.Columns.FkFolhasVenc, 0)
            Dim Nif As String = lin.Try(DALContab.D_POCECargaHorariaPessoalValores.Columns.NIF, "0")

            If Nif = "0" Then
                Continue For
            End If

            Dim NomePessoal As String = lin.Try(DALContab.D_POCECargaHorariaPessoalValores.Columns.NomePessoal, "")
            Dim Docente As Boolean = lin.Try(DALContab.D_POCECargaHorariaPessoalValores.Columns.Docente, False)

            Dim l As New DTOCargaHoraria.Linha
            l.FkFolhaVencimentos = PkCargaHorariaVencimentos
            l.Fk_CargaHorariaPessoal = lin.Try(DALContab.D_POCECargaHorariaPessoalValores.Columns.FK_CargaHorariaPessoal, 0)
            l.CodNivel1 = lin.Try(DALContab.D_POCECargaHorariaPessoalValores.Columns.CodNivel1, "")
            l.PkValores = lin.Try(DALContab.D_POCECargaHorariaPessoalValores.Columns.PK_CargaHorariaPessoalValores, 0)
            l.CodNivel2 = lin.Try(DALContab.D_POCECargaHorariaPessoalValores.Columns.CodNivel2, "")
            l.CodNivel3 = lin.Try(DALContab.D_POCECargaHorariaPessoalValores.Columns.CodNivel3, "")
            l.CodNivel4 = lin.Try(DALContab.D_POCECargaHorariaPessoalValores.Columns.CodNivel4, "")
            l.CodNivel5 = lin.Try(DALContab.D_POCECargaHorariaPessoalValores.Columns.CodNivel5, "")
            l.Nivel1 = lin.Try(DALContab.D_POCECargaHorariaPessoalValores.Columns.Nivel1, "")
            l.Nivel2 = lin.Try(DALContab.D_POCECargaHorariaPessoalValores.Columns.Nivel2, "")
            l.Nivel3 = lin.Try(DALContab.D_POCECargaHorariaPessoalValores.Columns.Nivel3, "")
            l.Nivel4 = lin.Try(DALContab.D_POCECargaHorariaPessoalValores.Columns.Nivel4, "")
            l.Nivel5 = lin.Try(DALContab.D_POCECargaHorariaPessoalValores.Columns.Nivel5, "")
            l.IdEscola = lin.Try(DALContab.D_POCECargaHorariaPessoalValores.Columns.IdEscola, 0)
            l.IdNivel = lin.Try(DALContab.D_POCECargaHorariaPessoalValores.Columns.IdNivel, 0)
            l.IdTipoEnsino = lin.Try(DALContab.D_POCECargaHorariaPessoalValores.Columns.TipoEnsino, "")
            l.NumAlunos = lin.Try(DALContab.D_POCECargaHorariaPessoalValores.Columns.NumAlunos, 0)
            l.Horas = lin.Try(DALContab.D_POCECargaHorariaPessoalValores.Columns.Horas, 0.0)
            l.CustoTipologia = lin.Try(DALContab.D_POCECargaHorariaVencimentos.Columns.CustoTipologia, 0.0)
            l.NomeFuncionario = NomePessoal
            l.NIF = Nif
            l.Docente = Docente
            ' Year and month are read per row because the period spans several headers; they
            ' default to 0 if the columns are absent.
            l.Ano = lin.Try(DALContab.D_POCECargaHorariaPessoal.Columns.Ano, 0)
            l.Mes = lin.Try(DALContab.D_POCECargaHorariaPessoal.Columns.Mes, 0)

            Dim CodTipoCusto = lin.Try(DALContab.D_POCECargaHorariaPessoalValores.Columns.CodTipoCusto, "")
            l.ContaRefletida = lin.Try(DALContab.D_POCECargaHorariaPessoalValores.Columns.ContaRefletida, "")
            l.Rubrica = lin.Try(DALContab.D_POCECargaHorariaVencimentos.Columns.RubricaOrig, "")
            l.ContaPoc = lin.Try(DALContab.D_POCECargaHorariaVencimentos.Columns.ContaPOCOrig, "")
            l.DescricaoRubrica = lin.Try(DALContab.D_POCECargaHorariaVencimentos.Columns.DescricaoRubrica, "")
            l.FkLancPOCOrig = lin.Try(DALContab.D_POCECargaHorariaVencimentos.Columns.FkLancPOCOrig, 0)
            l.ValorAcerto = lin.Try(DALContab.D_POCECargaHorariaVencimentos.Columns.ValorAcerto, 0.0)
            l.Data = lin.Try(DALContab.D_POCECargaHorariaVencimentos.Columns.DataLancOrig, New DateTime(1900, 1, 1))
            l.Valor = lin.Try(DALContab.D_POCECargaHorariaVencimentos.Columns.ValorInicial, 0.0)
            ' Assigned last here, but it is the same salary-entry primary key the single-month
            ' loader assigns first.
            l.PkCargaHorariaVencimentos = lin.Try(DALContab.D_POCECargaHorariaVencimentos.Columns.PK_POCECargaHorariaVencimentos, 0)

            If dcDisciplinas.ContainsKey(l.PkValores) Then
                l.ListaDisciplinasSel = dcDisciplinas.Item(l.PkValores)
                l.TodasDisciplinas = l.ListaDisciplinasSel.Clone()
            End If

            If dcTurmas.ContainsKey(l.PkValores) Then
                l.ListaTurmasSel = dcTurmas.Item(l.PkValores)
            End If

            lista.Add(l)
        Next

        Return lista
    End Function
    ''' <summary>
    ''' Returns the primary key of the header for the given year and month, or 0 when none exists.
    ''' If several headers match, the first returned row wins, and the query imposes no order.
    ''' </summary>
    Public Function DevIdCargaHorariaPessoal(ByVal Ano As Integer, ByVal Mes As Integer) As Integer
        Dim dt = DB.Select(DALContab.D_POCECargaHorariaPessoal.Columns.PK_CargaHorariaPessoal) _
                .From(DALContab.D_POCECargaHorariaPessoal.Schema) _
                .Where(DALContab.D_POCECargaHorariaPessoal.Columns.Ano).IsEqualTo(Ano) _
                .And(DALContab.D_POCECargaHorariaPessoal.Columns.Mes).IsEqualTo(Mes) _
                .ExecuteDataSet().Tables(0)

        If dt.Rows.Count = 0 Then Return 0

        Return dt.Rows(0).Try(DALContab.D_POCECargaHorariaPessoal.Columns.PK_CargaHorariaPessoal, 0)
    End Function

    ''' <summary>
    ''' Removes everything under one header except the header itself. Salary-entry rows go first
    ''' because their subquery finds them through the values rows; deleting values first would leave
    ''' those entries behind. Classes and disciplines are removed by header id before the values
    ''' rows.
    ''' </summary>
    Public Sub ApagaValoresCargaHorariaPessoal(ByVal FkCargaHorariaPessoal As Integer)

        Dim Query As String = "DELETE FROM " & DALContab.Tables.D_POCECargaHorariaVencimentos & " WHERE " & DALContab.D_POCECargaHorariaVencimentos.Columns.FK_CargaHorariaPessoalValores & " "
        Query &= "IN (SELECT " & DALContab.D_POCECargaHorariaPessoalValores.Columns.PK_CargaHorariaPessoalValores & " FROM " & DALContab.Tables.D_POCECargaHorariaPessoalValores & " "
        Query &= " WHERE " & DALContab.D_POCECargaHorariaPessoalValores.Columns.FK_CargaHorariaPessoal & "=@FkCargaHorariaPessoal)"

        MilaLia.Core.SQL.X(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, Query, MilaLia.Core.SQL.Parameter("FkCargaHorariaPessoal", FkCargaHorariaPessoal))

        ' These three deletes filter on the header foreign key directly, not on values-row ids, so
        ' they cover every values row of that header.
        ActiveRecord(Of DALContab.D_POCECargaHorariaPessoalTurmas).Delete(DALContab.D_POCECargaHorariaPessoalTurmas.Columns.FK_CargaHorariaPessoal, FkCargaHorariaPessoal)
        ActiveRecord(Of DALContab.D_POCECargaHorariaPessoalDisciplinas).Delete(DALContab.D_POCECargaHorariaPessoalDisciplinas.Columns.FK_CargaHorariaPessoal, FkCargaHorariaPessoal)
        ActiveRecord(Of DALContab.D_POCECargaHorariaPessoalValores).Delete(DALContab.D_POCECargaHorariaPessoalValores.Columns.FK_CargaHorariaPessoal, FkCargaHorariaPessoal)

    End Sub

    ''' <summary>
    ''' Keeps the values rows whose ids are in ListaIdsValoresExistentes and purges the header's
    ''' other values rows. The actual deletion is delegated to ApagaLinhaCargaHorarioPessoalValores.
    ''' </summary>
    Public Sub ApagaValoresCargaHorariaPessoal(ByVal FkCargaHorariaPessoal As Integer, ByVal ListaIdsValoresExistentes As List(Of Integer), ByVal AnoEconomico As Integer, ByVal UtilizadorLOG As String)

        Dim Query = DB.Select() _
                   .From(DALContab.D_POCECargaHorariaPessoalValores.Schema) _
                   .BuildSqlStatement()

        Query &= "WHERE " & DALContab.D_POCECargaHorariaPessoalValores.Columns.FK_CargaHorariaPessoal & "=@FkCargaHorariaPessoal "
        ' NOT IN excludes the ids to keep, so only values rows no longer present in the caller's
        ' list are selected for removal.
        Query &= "AND " & DALContab.D_POCECargaHorariaPessoalValores.Columns.PK_CargaHorariaPessoalValores & " NOT IN " & UtilService.BuildIN(ListaIdsValoresExistentes, "")

        Dim dt = MilaLia.Core.SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, Query,
                       MilaLia.Core.SQL.Parameter("FkCargaHorariaPessoal", FkCargaHorariaPessoal))

        Dim ListaIDPurgeDistict As List(Of Integer) = dt.Distinct(DALContab.D_POCECargaHorariaPessoalValores.Columns.PK_CargaHorariaPessoalValores).ToList()
        ' Nothing to remove means nothing is deleted and no log entry is written.
        If ListaIDPurgeDistict.Count = 0 Then Return

        Me.ApagaLinhaCargaHorarioPessoalValores(ListaIDPurgeDistict)

        Dim Util As New UtilService
        ' The log entry records only the header id, not which values rows were removed.
        Util.SaveRegistoLOG(AnoEconomico, "REMOVIDOS CARGA HORARIA PESSOAL VALORES", " Fk_CargaHorariaPessoal:" & FkCargaHorariaPessoal, Nothing, UtilizadorLOG)

    End Sub

    ''' <summary>
    ''' Detaches salary entries from a header's values rows by deleting those link rows, while
    ''' keeping the values, classes and disciplines. It runs the same statement as the first step of
    ''' ApagaValoresCargaHorariaPessoal(Integer).
    ''' </summary>
    Public Sub RetiraAssociacaoCargaHorariaVencimentos(ByVal FkCargaHorariaPessoal As Integer)

        Dim Query As String = "DELETE FROM " & DALContab.Tables.D_POCECargaHorariaVencimentos & " WHERE " & DALContab.D_POCECargaHorariaVencimentos.Columns.FK_CargaHorariaPessoalValores & " "
        Query &= "IN (SELECT " & DALContab.D_POCECargaHorariaPessoalValores.Columns.PK_CargaHorariaPessoalValores & " FROM " & DALContab.Tables.D_POCECargaHorariaPessoalValores & " "
        Query &= " WHERE " & DALContab.D_POCECargaHorariaPessoalValores.Columns.FK_CargaHorariaPessoal & "=@FkCargaHorariaPessoal)"

        ' Runs as a single statement, so the subquery resolves the header's values ids at
        ' execution time.
        MilaLia.Core.SQL.X(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, Query, MilaLia.Core.SQL.Parameter("FkCargaHorariaPessoal", FkCargaHorariaPessoal))



    End Sub


#End Region

End Class

End Namespace
