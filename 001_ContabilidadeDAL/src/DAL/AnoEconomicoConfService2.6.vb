' Year-transition and data-conversion routines for the accounting database, plus one pass over
' sector availability in the GalmelioAse database. The CheckUpdatesNovoAno_ methods run in a fixed
' order: adjust revenue rubrics and funding sources, pass the rubric list and its distinct FF
' values to ActualizacoesFuncoes, clear the year's D_ClassificacaoEcAnoEc rows before
' GravaClassificacoesEconomicasPorFicheiro, and finally delete then rebuild opening balances from
' the previous year. The other methods move budget values between blocks, add missing budget
' rubrics for revenues, list revenue rubrics not shown in other menus, and retire classification
' 01.02.04 for 2019. No state is kept between calls; each method works through direct SQL via
' SQL.X (execute) or SQL.Q (query).
Imports ContabilidadeDAL.ActualizacoesFuncoes
Imports MilaLia.Core.Extensions.Data.DataRows
Imports System.Data.SqlClient
Imports ContabilidadeDAL.DALContab
Imports SubSonic.SubSonicExtensions
Imports MilaLia.Core
Imports MilaLia.Core.Extensions
Imports MilaLia.Core.Functions
Imports ContabilidadeDAL.SubSonicHelper

Namespace DAL
  Partial Public Class AnoEconomicoConfService2

#Region "Checks Updates para Novo Ano"

    Public Sub CheckUpdatesNovoAno_2024(ByVal novoAno As Integer, ByVal usaAse As Boolean, ByVal logUtilizadorIP As String)
      ' The year is turned into text, so values such as 10000 or -2024 (five characters) return
      ' silently with nothing changed.
      If CStr(novoAno).Length > 4 Then Exit Sub

      ' The audit tag has the fixed prefix "NA2024-" and is cut to 50 characters before escaping;
      ' the same tag is used as ModifiedBy or log user by every step below.
      Dim UtilizadorLOG As String = Left("NA2024-" & logUtilizadorIP, 50).EscapeToSql

      ' Renames 2024 revenue rubrics whose last segment is 77, with at least four dots before it:
      ' LEFT drops the final three characters, so "01.02.03.04.77" becomes "01.02.03.04.78". The
      ' year 2024 is hard-coded here, whatever novoAno is.
      Dim strSQL As String = "UPDATE D_ReceitasEstado SET Rubrica=LEFT(Rubrica,LEN(Rubrica)-3)+'.78', ModifiedOn=GETDATE(), ModifiedBy=@utilizadorLOG " & _
                             "WHERE AnoEconomico=2024 AND Rubrica LIKE '%.%.%.%.77'"
      SQL.X(SubsonicProviderHelpers.Contabilidade, strSQL, SQL.Parameter("utilizadorLOG", UtilizadorLOG))

      Dim RubRecNovoAno As List(Of DTORubricasReceita2019) = GetListaRubricasReceita2019(novoAno)
      ' Distinct funding-source codes of the new year's rubrics, passed with the full list to
      ' AtualizaRubricasReceitasEstado.
      Dim lstFF As List(Of String) = (From q In RubRecNovoAno Select q._FF).Distinct.ToList()

      '------------------------------------------------------------------------------------------------
      ' Rubricas Receitas Estado
      '------------------------------------------------------------------------------------------------
      ActualizacoesFuncoes.AtualizaRubricasReceitasEstado(novoAno, UtilizadorLOG, RubRecNovoAno, lstFF, False, True)

      '------------------------------------------------------------------------------------------------
      ' TABELA D_ClassificacaoEcAnoEc
      '------------------------------------------------------------------------------------------------

      strSQL = "DELETE FROM D_ClassificacaoEcAnoEc WHERE (AnoEconomico = @novoAno)"
      ' Every classification-year row for novoAno is removed first, so
      ' GravaClassificacoesEconomicasPorFicheiro starts from an empty year.
      SQL.X(SubsonicProviderHelpers.Contabilidade, strSQL, SQL.Parameter("novoAno", novoAno))

      ActualizacoesFuncoes.GravaClassificacoesEconomicasPorFicheiro(novoAno, UtilizadorLOG)

      Dim aec As New AnoEconomicoConfService
      ' Loads the economic-year record by its Ano column; only its primary key is used, as the
      ' first argument of UpdateSaldosIniciais.
      Dim anoeco As New D_AnoEconomico(D_AnoEconomico.Columns.Ano, novoAno)
      ' Deletion runs before UpdateSaldosIniciais, and both calls get the same literal 1 and audit
      ' tag.
      aec.DeleteSaldosIniciasColuna5(1, novoAno, UtilizadorLOG)
      ' Opening balances for novoAno are built from novoAno - 1, with the description "Novo Ano
      ' 2025" for novoAno = 2025.
      aec.UpdateSaldosIniciais(anoeco.PK_AnoEconomico, 1, novoAno - 1, novoAno, "Novo Ano " & novoAno, UtilizadorLOG, usaAse, False)

    End Sub

    ''' <summary>
    ''' Differs from the 2024 routine in three ways: the audit prefix carries novoAno, no rubric
    ''' suffix is renamed, and funding sources ending in 095 or 096 are deleted and left out of the
    ''' rubric list.
    ''' </summary>
    Public Sub CheckUpdatesNovoAno_2025(ByVal novoAno As Integer, ByVal usaAse As Boolean, ByVal logUtilizadorIP As String)
      If CStr(novoAno).Length > 4 Then Exit Sub

      Dim UtilizadorLOG As String = Left("NA" & novoAno & "-" & logUtilizadorIP, 50).EscapeToSql

      '------------------------------------------------------------------------------------------------
      ' Apaga FonteFinanciamento 095 e 096
      '------------------------------------------------------------------------------------------------
      Dim strSQL As String = "DELETE FROM D_FonteFinanciamento WHERE AnoEconomico=@novoAno AND RIGHT(NumFonteFinanciamento,3) IN('095','096')"
      ' The match uses the last three characters of NumFonteFinanciamento, so any code ending in
      ' 095 or 096 is removed for novoAno.
      SQL.X(SubsonicProviderHelpers.Contabilidade, strSQL, SQL.Parameter("novoAno", novoAno))

      Dim RubRecNovoAno As List(Of DTORubricasReceita2019) = GetListaRubricasReceita2019(novoAno)
      ' Applies the same three-character rule in memory, so the rubrics passed on below refer to
      ' none of the deleted sources; an _FF of "123095" is dropped, "123097" kept.
      Dim RubNewRecNovoAno As List(Of DTORubricasReceita2019) = RubRecNovoAno.FindAll(Function(x) Not {"095", "096"}.Contains(Right(x._FF, 3)))
      ' The distinct FF values are taken after filtering, so 095 and 096 never appear in lstFF.
      Dim lstFF As List(Of String) = (From q In RubNewRecNovoAno Select q._FF).Distinct.ToList()

      '------------------------------------------------------------------------------------------------
      ' Rubricas Receitas Estado
      '------------------------------------------------------------------------------------------------
      ActualizacoesFuncoes.AtualizaRubricasReceitasEstado(novoAno, UtilizadorLOG, RubNewRecNovoAno, lstFF, False, True)

      '------------------------------------------------------------------------------------------------
      ' TABELA D_ClassificacaoEcAnoEc
      '------------------------------------------------------------------------------------------------

      strSQL = "DELETE FROM D_ClassificacaoEcAnoEc WHERE (AnoEconomico = @novoAno)"
      SQL.X(SubsonicProviderHelpers.Contabilidade, strSQL, SQL.Parameter("novoAno", novoAno))

      ActualizacoesFuncoes.GravaClassificacoesEconomicasPorFicheiro(novoAno, UtilizadorLOG)

      Dim aec As New AnoEconomicoConfService
      Dim anoeco As New D_AnoEconomico(D_AnoEconomico.Columns.Ano, novoAno)
      aec.DeleteSaldosIniciasColuna5(1, novoAno, UtilizadorLOG)
      aec.UpdateSaldosIniciais(anoeco.PK_AnoEconomico, 1, novoAno - 1, novoAno, "Novo Ano " & novoAno, UtilizadorLOG, usaAse, False)

    End Sub

#End Region

#Region "Funções para conversões"

    ''' <summary>
    ''' Every exception from the three steps is caught and ignored, so a failure part-way leaves
    ''' earlier steps applied and the caller is not told.
    ''' </summary>
    Public Sub CreateSetoresDisponiveisAnoEconomico(ByVal anoEconomico As Integer, ByVal utilizadorLog As String)
      Try
        ' The availability rows for the year are created through the external service before the
        ' two updates below mark sectors as unavailable.
        Dim auxSrv As New InovarServices.SASE.AuxiliosInovarService
        auxSrv.CreateSetoresDisponiveisAnoEconomico(anoEconomico)

        Dim strSQL As String
        ' Turns off the fixed list of sector keys for the year; the Disponivel <> 0 test limits
        ' the update, and so the ModifiedOn stamp, to rows still marked available.
        strSQL = "UPDATE E_DisponibilidadeSectorAnoEconomico " & _
                  "SET Disponivel = 0, ModifiedON = GETDATE(), ModifiedBY = @utilizadorLog " & _
                  "WHERE (AnoEconomico = @anoEconomico) AND (Disponivel <> 0) AND (FK_Sector IN (1, 2, 3, 4, 6, 7, 8, 9, 10, 14, 20, 23, 24, 30)) "
        ' The log user here gets the "Contabilidade - " prefix; the second pass below gets the
        ' plain utilizadorLog.
        SQL.X(SubsonicProviderHelpers.GalmelioAse, strSQL, SQL.Parameter("utilizadorLog", "Contabilidade - " & utilizadorLog), SQL.Parameter("anoEconomico", anoEconomico))

        ' A second pass turns off, by sector type rather than by key, the sectors the fixed list
        ' above may not cover.
        RetiraDisponibilidadeSetorLivrosMatEscolar(anoEconomico, utilizadorLog)

      Catch ex As Exception

      End Try
    End Sub

    ''' <summary>
    ''' Uses the SQL Server UPDATE ... FROM join form, so only availability rows whose sector has
    ''' TipoSector 'AELM' for the given year are set to 0.
    ''' </summary>
    Private Sub RetiraDisponibilidadeSetorLivrosMatEscolar(ByVal anoEconomico As Integer, ByVal utilizadorLog As String)
      Dim strSQL As String
      strSQL = "UPDATE E_DisponibilidadeSectorAnoEconomico "
      strSQL &= "SET E_DisponibilidadeSectorAnoEconomico.Disponivel=0,E_DisponibilidadeSectorAnoEconomico.ModifiedOn=GETDATE(),E_DisponibilidadeSectorAnoEconomico.ModifiedBy=@utilizadorLog "
      strSQL &= "FROM E_Sector INNER JOIN E_DisponibilidadeSectorAnoEconomico "
      strSQL &= "ON FK_Sector=PK_Sector "
      strSQL &= "WHERE AnoEconomico=@anoEconomico AND E_Sector.TipoSector='AELM'"
      SQL.X(SubsonicProviderHelpers.GalmelioAse, strSQL, SQL.Parameter("utilizadorLog", utilizadorLog), SQL.Parameter("anoEconomico", anoEconomico))
    End Sub

    ''' <summary>
    ''' Moves product classification rows from old classification keys to new ones, using a
    ''' dictionary keyed by the old key whose value holds the new PK_ClassificacaoEconomica.
    ''' </summary>
    Private Sub ConverteClassifProdutos2020_2021(ByVal UtilizadorLOG As String)
      Dim cfSvc As New ClassificacaoEconomicaService
      Dim dic1 As Dictionary(Of Integer, DALDTOs.DTOClassificacaoEconomica) = cfSvc.GetConversaoPk_Classif2020_2021(1)
      ' With an empty map there is nothing to convert, and the IN list below is never built from
      ' zero keys.
      If dic1.Count = 0 Then Exit Sub
      Dim fks As List(Of Integer) = dic1.Keys.ToList
      Dim strSql As String = DB.Select(P_ProdutoClEc.Columns.PK_ProdutoClEc, P_ProdutoClEc.Columns.FK_Classificacao_Economica).From(P_ProdutoClEc.Schema).BuildSqlStatement
      ' The WHERE is appended to the generated SELECT text, and the IN list holds every old key in
      ' the map.
      strSql &= "WHERE " & P_ProdutoClEc.Columns.FK_Classificacao_Economica & " > 0 AND " & P_ProdutoClEc.Columns.FK_Classificacao_Economica & " IN " & UtilService.BuildIN(fks, "")
      Dim dt As DataTable = SQL.Q(SubsonicProviderHelpers.Contabilidade, strSql, SQL.EmptyParam)
      For Each dr As DataRow In dt.Rows
        Dim pkProdClEc As Integer = dr.Try(P_ProdutoClEc.Columns.PK_ProdutoClEc, 0)
        Dim fkClEc As Integer = dr.Try(P_ProdutoClEc.Columns.FK_Classificacao_Economica, 0)
        ' Rows whose key is not in the map, including a 0 from a failed read, are left untouched.
        If Not dic1.ContainsKey(fkClEc) Then Continue For
        Dim dto As DALDTOs.DTOClassificacaoEconomica = dic1.Item(fkClEc)
        Dim pkNew As Integer = dto.PK_ClassificacaoEconomica
        ' atualizar também o modifiedBy pq a data base atual o tem como NOT NULL!
        strSql = "UPDATE " & Tables.P_ProdutoClEc & " SET " & P_ProdutoClEc.Columns.FK_Classificacao_Economica & "=@FkClassifNova, " & _
                 P_ProdutoClEc.Columns.ModifiedOn & "= GETDATE(), " & P_ProdutoClEc.Columns.ModifiedBy & " = @UtilizadorLOG " & _
                 "WHERE " & P_ProdutoClEc.Columns.PK_ProdutoClEc & "=" & pkProdClEc
        ' One UPDATE per row: a row pointing at old key 345, mapped to a DTO with PK 912, ends
        ' with FK_Classificacao_Economica = 912.
        SQL.Q(SubsonicProviderHelpers.Contabilidade, strSql, SQL.Parameter("FkClassifNova", pkNew), SQL.Parameter("UtilizadorLOG", UtilizadorLOG))
      Next
    End Sub

    ''' <summary>
    ''' Copies the revenue rubrics of one funding source to another within a year, creating each
    ''' through CriaNovaRubricaReceitaEstado with the constant 5.
    ''' </summary>
    Private Sub CriaRubricasReceita(ByVal FFOrigem As String, ByVal FFDestino As String, ByVal Ano As Integer, ByVal UtilizadorLOG As String)
      Dim strSQL As String
      strSQL = "SELECT D_ReceitasEstado.Rubrica, D_ReceitasEstado.Designacao, D_ReceitasEstado.Abreviatura "
      strSQL &= "FROM D_ReceitasEstado INNER JOIN "
      ' The join matches on both the funding-source key and the year, so a source of another year
      ' with the same number is ignored.
      strSQL &= "D_FonteFinanciamento ON D_ReceitasEstado.FK_FonteFinanciamento = D_FonteFinanciamento.PK_FonteFinanciamento AND "
      strSQL &= "D_ReceitasEstado.AnoEconomico = D_FonteFinanciamento.AnoEconomico "
      strSQL &= "WHERE (D_ReceitasEstado.AnoEconomico = @Ano) AND (D_FonteFinanciamento.NumFonteFinanciamento = @FFOrigem)"
      Dim dt As DataTable = SQL.Q(SubsonicProviderHelpers.Contabilidade, strSQL, SQL.Parameter("Ano", Ano), SQL.Parameter("FFOrigem", FFOrigem))
      For Each dr As DataRow In dt.Rows
        ' Missing or null columns fall back to an empty string before being passed on.
        Dim newRubrica As String = dr.Try("Rubrica", "")
        Dim newDesignacao As String = dr.Try("Designacao", "")
        Dim newAbreviatura As String = dr.Try("Abreviatura", "")
        ActualizacoesFuncoes.CriaNovaRubricaReceitaEstado(FFDestino, 5, newRubrica, newDesignacao, newAbreviatura, Ano, UtilizadorLOG)
      Next
    End Sub

    ''' <summary>
    ''' Moves one classification from BlocoAntigo to BlocoNovo for a year: first its
    ''' classification-year row, then every budget value of that classification and year still in
    ''' the old block.
    ''' </summary>
    Private Sub UpdateBlocoClassif(ByVal Ano As Integer, ByVal Classif1 As String, ByVal Classif2 As String, ByVal Classif3 As String, ByVal BlocoAntigo As String, ByVal BlocoNovo As String, ByVal UtilizadorLog As String)
      Dim strSQL As String
      strSQL = "SELECT D_ClassificacaoEconomica.PK_ClassificacaoEconomica, D_ClassificacaoEcAnoEc.PK_ClassificacaoEcAnoEc "
      strSQL &= "FROM D_ClassificacaoEconomica INNER JOIN "
      strSQL &= "D_ClassificacaoEcAnoEc ON D_ClassificacaoEconomica.PK_ClassificacaoEconomica = D_ClassificacaoEcAnoEc.FK_Classificacao_Economica "
      strSQL &= "WHERE (D_ClassificacaoEconomica.Classif1 = @Classif1) AND (D_ClassificacaoEconomica.Classif2 = @Classif2) AND (D_ClassificacaoEconomica.Classif3 = @Classif3) AND "
      strSQL &= "(D_ClassificacaoEcAnoEc.AnoEconomico = @Ano) AND (D_ClassificacaoEcAnoEc.Bloco = @BlocoAntigo)"
      Dim dt As DataTable = SQL.Q(SubsonicProviderHelpers.Contabilidade, strSQL, SQL.Parameter("Classif1", Classif1), SQL.Parameter("Classif2", Classif2), SQL.Parameter("Classif3", Classif3), SQL.Parameter("Ano", Ano), SQL.Parameter("BlocoAntigo", BlocoAntigo))
      ' No classification-year row in the old block means nothing is changed, budget values
      ' included.
      If dt.Rows.Count = 0 Then Exit Sub
      ' Only the first matching row is used if Classif1/2/3 match more than one classification.
      Dim pkClassif As Integer = dt.Rows(0).Try("PK_ClassificacaoEconomica", 0)
      Dim pkClassifAnoEco As Integer = dt.Rows(0).Try("PK_ClassificacaoEcAnoEc", 0)
      ' A zero key means a column could not be read, and the method stops before any update.
      If pkClassif = 0 OrElse pkClassifAnoEco = 0 Then Exit Sub
      strSQL = "UPDATE D_ClassificacaoEcAnoEc SET Bloco = @BlocoNovo, ModifiedON = GETDATE(), ModifiedBy = @UtilizadorLog " & _
               "WHERE (PK_ClassificacaoEcAnoEc = @PKClassifAnoEcon) "
      SQL.X(SubsonicProviderHelpers.Contabilidade, strSQL, SQL.Parameter("BlocoNovo", BlocoNovo), SQL.Parameter("UtilizadorLog", UtilizadorLog), SQL.Parameter("PKClassifAnoEcon", pkClassifAnoEco))
      strSQL = "SELECT E_OrcamentoValores.PK_OrcamentoValor "
      strSQL &= "FROM E_OrcamentoValores INNER JOIN "
      strSQL &= "E_Orcamento ON E_OrcamentoValores.FK_Orcamento = E_Orcamento.PK_Orcamento "
      ' Budget values are tied to the year through their E_Orcamento row, and only those still in
      ' the old block are moved.
      strSQL &= "WHERE (E_OrcamentoValores.FK_ClassificacaoEconomica = @PKClassif) AND (E_Orcamento.AnoEconomico = @Ano) AND (E_OrcamentoValores.Bloco = @BlocoAntigo) "
      dt = SQL.Q(SubsonicProviderHelpers.Contabilidade, strSQL, SQL.Parameter("PKClassif", pkClassif), SQL.Parameter("Ano", Ano), SQL.Parameter("BlocoAntigo", BlocoAntigo))
      For Each dr As DataRow In dt.Rows
        Dim pkOrcVal As Integer = dr.Try("PK_OrcamentoValor", 0)
        strSQL = "UPDATE E_OrcamentoValores SET Bloco = @BlocoNovo, ModifiedON = GETDATE(), ModifiedBy = @UtilizadorLog " & _
                 "WHERE (PK_OrcamentoValor = @PK) "
        SQL.X(SubsonicProviderHelpers.Contabilidade, strSQL, SQL.Parameter("BlocoNovo", BlocoNovo), SQL.Parameter("UtilizadorLog", UtilizadorLog), SQL.Parameter("PK", pkOrcVal))
      Next
    End Sub

    ''' <summary>
    ''' For school 1 and the given year, inserts a zero-valued budget rubric (Coluna 5) for each
    ''' revenue that has a funding source but no D_RubricasOrcamentais row pointing at it yet.
    ''' </summary>
    Public Sub checkReceitasFaltamRubOrcamentais(ByVal Ano As Integer, ByVal UtilizadorLOG As String)
      Dim strSql As String

      ' QualifiedName gives table-qualified column names, so the outer query and the subquery
      ' cannot confuse like-named columns.
      Dim strTableAndColReceita2019 = D_ReceitasEstado.PK_ReceitaEstadoColumn.QualifiedName
      Dim strTableAndcolRubRec2019 = D_ReceitasEstado.RubricaColumn.QualifiedName
      Dim strTableAndColDesignacaoReceita2019 = D_ReceitasEstado.DesignacaoColumn.QualifiedName
      Dim strTableAndColAbreviaturaReceita2019 = D_ReceitasEstado.AbreviaturaColumn.QualifiedName
      Dim strTableANo = D_ReceitasEstado.AnoEconomicoColumn.QualifiedName
      Dim strTableAndEscola = D_ReceitasEstado.FK_EscolaColumn.QualifiedName
      Dim strTableFKFonteFinanc = D_ReceitasEstado.FK_FonteFinanciamentoColumn.QualifiedName

      Dim strTableAnoRubOrcRec = D_RubricasOrcamentais.AnoEconomicoColumn.QualifiedName
      Dim strTableAndEscolaRubOrcRec = D_RubricasOrcamentais.FK_EscolaColumn.QualifiedName
      Dim strTableFkReceitaEstado = D_RubricasOrcamentais.FK_ReceitaEstadoColumn.QualifiedName

      strSql = "SELECT " & strTableAndColReceita2019 & ", " & strTableAndcolRubRec2019 & ", " & strTableAndColDesignacaoReceita2019 & ", " & strTableAndColAbreviaturaReceita2019 & " "
      strSql &= "FROM " & Tables.D_ReceitasEstado & " "
      ' NOT IN against the rubrics already linked for school 1 in the same year makes repeat runs
      ' insert only the still-missing revenues.
      strSql &= "WHERE (" & strTableANo & " = @Ano)" &
                " AND (" & strTableAndEscola & " = 1)" &
                " AND (" & strTableFKFonteFinanc & " > 0)" &
                " AND " &
                "(" & strTableAndColReceita2019 & " NOT IN " &
                "(SELECT " & strTableFkReceitaEstado & " " &
                "FROM " & Tables.D_RubricasOrcamentais & " " &
                "WHERE (" & strTableAndEscolaRubOrcRec & " = 1) AND (" & strTableAnoRubOrcRec & " = @Ano))) "
      Dim dt As DataTable = SQL.Q(SubsonicProviderHelpers.Contabilidade, strSql, SQL.Parameter("Ano", Ano))

      For Each dr As DataRow In dt.Rows
        ' Values are read by plain column name, since the result columns come back without the
        ' table prefix.
        Dim pkReceita As Integer = dr.Try("PK_ReceitaEstado", 0)
        Dim abreviatura As String = dr.Try("Abreviatura", "")

        Dim strSQLInsert As String
        strSQLInsert = "INSERT INTO D_RubricasOrcamentais (FK_Escola, AnoEconomico, Coluna, Descricao, Valor, " & _
                 "FK_ReceitaEstado, CreatedOn, CreatedBy, ModifiedOn, ModifiedBy) "
        ' Year and revenue key are integers placed straight into the text; the description and
        ' user go in as parameters.
        strSQLInsert &= "VALUES (1, " & Ano & ", 5, @Descricao, 0, " & pkReceita & ", " & _
                  "GETDATE(), @UtilizadorLOG, GETDATE(), @UtilizadorLOG) "
        ' A blank or whitespace-only abbreviation is stored as "N/A".
        SQL.X(SubsonicProviderHelpers.Contabilidade, strSQLInsert, SQL.Parameter("UtilizadorLOG", UtilizadorLOG), SQL.Parameter("Descricao", If(Trim(abreviatura) = "", "N/A", abreviatura)))
      Next

    End Sub

    ''' <summary>
    ''' Returns (FF, RubricaParaMenus) pairs for the year's rubrics whose _MostraOutrosMenus is
    ''' blank after trimming; an empty list when none qualify.
    ''' </summary>
    Public Function GetRubricasReceitasEstadoNaoValidasAPartir2019(ByVal Ano As Integer) As List(Of Tuple(Of String, String))
      Dim lstRes As New List(Of Tuple(Of String, String))

      For Each rub As DTORubricasReceita2019 In GetListaRubricasReceita2019(Ano).Where(Function(x) Trim(x._MostraOutrosMenus) = "")
        Dim rubNew As Tuple(Of String, String) = Tuple.Create(rub._FF, rub._RubricaParaMenus)
        lstRes.Add(rubNew)
      Next

      Return lstRes
    End Function

#End Region

#Region "Check Classif010204"

    ''' <summary>
    ''' For one school's 2019 data, takes classification 01.02.04 out of use wherever it still has a
    ''' block, except alínea A0 / subalínea A1, and detaches its zero-valued 2019 budget lines.
    ''' </summary>
    Public Sub CheckClassif010204_2019(ByVal FKEscola As Integer, ByVal UtilizadorLog As String)
      Dim strSQL As String
      strSQL = "SELECT " & D_ClassificacaoEconomica.AlineaColumn.QualifiedName & ", " & D_ClassificacaoEconomica.SubAlineaColumn.QualifiedName & ", " & D_ClassificacaoEcAnoEc.BlocoColumn.QualifiedName & ", "
      strSQL &= D_ClassificacaoEcAnoEc.PK_ClassificacaoEcAnoEcColumn.QualifiedName & ", " & D_ClassificacaoEconomica.PK_ClassificacaoEconomicaColumn.QualifiedName & " "
      strSQL &= "FROM " & Tables.D_ClassificacaoEconomica & " INNER JOIN "
      strSQL &= Tables.D_ClassificacaoEcAnoEc & " ON " & D_ClassificacaoEconomica.PK_ClassificacaoEconomicaColumn.QualifiedName & " = " & D_ClassificacaoEcAnoEc.FK_Classificacao_EconomicaColumn.QualifiedName & " "
      strSQL &= "WHERE (" & D_ClassificacaoEconomica.Classif1Column.QualifiedName & " = '01') AND (" & D_ClassificacaoEconomica.Classif2Column.QualifiedName & " = '02') AND (" & D_ClassificacaoEconomica.Classif3Column.QualifiedName & " = '04') AND "
      strSQL &= "(" & D_ClassificacaoEconomica.FK_EscolaColumn.QualifiedName & " = @FKEscola) AND (" & D_ClassificacaoEcAnoEc.AnoEconomicoColumn.QualifiedName & " = 2019) AND (" & D_ClassificacaoEcAnoEc.EmUsoColumn.QualifiedName & " <> 0) AND "
      strSQL &= "(" & D_ClassificacaoEcAnoEc.BlocoColumn.QualifiedName & " <> '') "

      Dim dt As DataTable = SQL.Q(SubsonicProviderHelpers.Contabilidade, strSQL, SQL.Parameter("FKEscola", FKEscola))

      For Each dr As DataRow In dt.Rows
        Dim pkCEAE As Integer = dr.Try("PK_ClassificacaoEcAnoEc", 0)
        Dim alinea As String = dr.Try("Alinea", "")
        Dim subAlinea As String = dr.Try("SubAlinea", "")

        ' excepção para a situação que não se pode converter porque é mesmo um bloco de investimento
        If alinea = "A0" AndAlso subAlinea = "A1" Then Continue For

        ' Clears the block and marks the row unused, so this row no longer meets the EmUso and
        ' Bloco tests of the query above.
        strSQL = "UPDATE D_ClassificacaoEcAnoEc SET EmUso = 0, Bloco = '', ModifiedON = GETDATE(), ModifiedBY = @UtilizadorLog " & _
                 "WHERE (PK_ClassificacaoEcAnoEc = " & pkCEAE & ")"
        SQL.X(SubsonicProviderHelpers.Contabilidade, strSQL, SQL.Parameter("UtilizadorLog", UtilizadorLog))

        ' The classification key from the same row selects the budget lines to detach.
        Dim pkClassif As Integer = dr.Try("PK_ClassificacaoEconomica", 0)
        strSQL = "SELECT " & E_OrcamentoValores.PK_OrcamentoValorColumn.QualifiedName & " "
        strSQL &= "FROM " & Tables.E_OrcamentoValores & " INNER JOIN " & Tables.E_Orcamento & " ON " & E_OrcamentoValores.FK_OrcamentoColumn.QualifiedName & " = " & E_Orcamento.PK_OrcamentoColumn.QualifiedName & " "
        ' Only budget lines with Valor = 0 are touched, whatever their block, so lines with
        ' amounts keep their links.
        strSQL &= "WHERE (" & E_Orcamento.FK_EscolaColumn.QualifiedName & " = @FKEscola) AND (" & E_Orcamento.AnoEconomicoColumn.QualifiedName & " = 2019) AND (" & E_OrcamentoValores.ValorColumn.QualifiedName & " = 0) AND "
        strSQL &= "(" & E_OrcamentoValores.FK_ClassificacaoEconomicaColumn.QualifiedName & " = @FKClassif)"

        Dim dt2 As DataTable = SQL.Q(SubsonicProviderHelpers.Contabilidade, strSQL, SQL.Parameter("FKEscola", FKEscola), SQL.Parameter("FKClassif", pkClassif))
        For Each dr2 As DataRow In dt2.Rows
          ' Negating both keys keeps the row but breaks its links: FK_Orcamento 57 becomes -57, so
          ' it no longer joins to budget 57 or matches the classification's positive key.
          strSQL = "UPDATE E_OrcamentoValores SET FK_Orcamento = -1 * FK_Orcamento, FK_ClassificacaoEconomica= -1 * FK_ClassificacaoEconomica, ModifiedON = GETDATE(), ModifiedBY = @UtilizadorLog " &
                   "WHERE (PK_OrcamentoValor = " & dr2.Try("PK_OrcamentoValor", 0) & ")"
          SQL.X(SubsonicProviderHelpers.Contabilidade, strSQL, SQL.Parameter("UtilizadorLog", UtilizadorLog))
        Next
      Next
    End Sub

#End Region

  End Class
End Namespace
