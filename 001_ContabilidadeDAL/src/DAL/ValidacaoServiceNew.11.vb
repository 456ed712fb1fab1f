' Runs three validation checks on needs relations (relações de necessidades) for one economic
' year, each returning a list of DTOValidadorDadosGerais entries that describe the problem for the
' user. Each check builds SQL text from column metadata, runs it through SQL.Q with @AnoEconomico
' (and @IdEscola where used), and turns the matching rows into entries. When the ASE flag passed
' in is set, a check repeats the same test against the InovarAse database and appends to the same
' list, so accounting and ASE findings come back together. The methods share no state and can be
' called in any order.
Imports Microsoft.VisualBasic

Imports MilaLia.Core
Imports ContabilidadeDAL.DALDTOs
Imports ContabilidadeDAL.DALContab
Imports ContabilidadeDAL.SubSonicHelper.ConnString
Imports InovarDal
Imports MilaLia.Core.Extensions.Data
Imports MilaLia.Core.Extensions.StringExt


Namespace DAL
''' <summary>
''' Estrutura das validações que podemos implementar desta classe:<br/>
''' Detetar Erros:
''' <list type="bullet">
''' <item>Usar o objeto DTOValidadorDadosGerais com a chave do lançamento que possui o erro e a descrição do erro a mostrar ao utilizador</item>
''' </list>
''' Detetar Alertas:
''' <list type="bullet">
''' <item>Usar o objeto DTOValidadorDadosGerais com a chave do lançamento que possui o alerta e a descrição do alerta a mostrar ao utilizador</item>
''' </list>
''' </summary>
''' <remarks>
'''  Esta classe deve ser implementada como partial para ser possível dividir as regras de validações em código separadas por capitulos se
'''  for preciso 
''' </remarks>
''' 
Partial Public Class ValidacaoServiceNew

  ' Validar Capitulo 4
  Public Function Check_RelacoesNecComTotalZeroELancamentosPOC(IdEscola As Integer, AnoEconomico As Integer, UsaAse As Boolean) As List(Of DTOValidadorDadosGerais)

    ' Declaração de variáveis
    Dim result As New List(Of DTOValidadorDadosGerais)

    ' Every column in the queries below is prefixed with _NomeTabelaPCampos, so the table and its
    ' field names both depend on the year passed in.
    Dim auxMLPcTable As TabMLancPoc = UtilsSNCService.GetTableNameLancamentosPOC(AnoEconomico)

    Dim sqlCte As String = ""
    ' One row per (FK_RelacaoNecessidade, FK_RelacaoNecessidadeSASE) pair, taken from the year's
    ' entries whose code is not RELNECENCERR and that carry no AnulacaoDePK_LancamentoPOC. MAX
    ' picks the highest PK and number, so a relation with several such entries is reported once,
    ' under its highest entry PK.
    sqlCte = "select MAX(" & auxMLPcTable._NomeTabelaPCampos & "PK_LancamentoPOC) AS PK, MAX(" & auxMLPcTable._NomeTabelaPCampos & "NumeroLancamento) AS NumeroLancamento, " & auxMLPcTable._NomeTabelaPCampos & "FK_RelacaoNecessidade AS FKRel, " & auxMLPcTable._NomeTabelaPCampos & "FK_RelacaoNecessidadeSASE AS FKRelASE "
    sqlCte &= "from " & auxMLPcTable._NomeTabela & " "
    sqlCte &= "where (" & auxMLPcTable._NomeTabelaPCampos & "AnoEconomico = @AnoEconomico) AND (" & auxMLPcTable._NomeTabelaPCampos & "CodigoTipoLancamento <> 'RELNECENCERR') "
    sqlCte &= "and (" & auxMLPcTable._NomeTabelaPCampos & "AnulacaoDePK_LancamentoPOC IS NULL) "
    ' String.Format fills {0} later with an "AND ... IN (...)" filter on the relation column. The
    ' trailing space keeps that filter apart from GROUP BY.
    sqlCte &= "{0} "  ' Deixar um espaço caso seja preciso meter AND:
    sqlCte &= "GROUP BY " & auxMLPcTable._NomeTabelaPCampos & "FK_RelacaoNecessidade, " & auxMLPcTable._NomeTabelaPCampos & "FK_RelacaoNecessidadeSASE "

    Dim sqlExtRec As String = ""
    ' Lists the RELNECENCERR entries of the year, one row per relation pair and entry number. It
    ' is the reference set: a relation that has one of these is not reported.
    sqlExtRec = "select " & auxMLPcTable._NomeTabelaPCampos & "NumeroLancamento, " & auxMLPcTable._NomeTabelaPCampos & "FK_RelacaoNecessidade AS FKRel, " & auxMLPcTable._NomeTabelaPCampos & "FK_RelacaoNecessidadeSASE AS FKRelASE "
    sqlExtRec &= "from " & auxMLPcTable._NomeTabela & " "
    sqlExtRec &= "where (" & auxMLPcTable._NomeTabelaPCampos & "AnoEconomico = @AnoEconomico) AND (" & auxMLPcTable._NomeTabelaPCampos & "CodigoTipoLancamento = 'RELNECENCERR') "
    sqlExtRec &= "and (" & auxMLPcTable._NomeTabelaPCampos & "AnulacaoDePK_LancamentoPOC IS NULL)  "
    sqlExtRec &= "GROUP BY " & auxMLPcTable._NomeTabelaPCampos & "FK_RelacaoNecessidade, " & auxMLPcTable._NomeTabelaPCampos & "FK_RelacaoNecessidadeSASE, " & auxMLPcTable._NomeTabelaPCampos & "NumeroLancamento"

    Dim dtExtRecLanc As DataTable
    ' This table is queried once and used by both the accounting pass and the ASE pass below,
    ' through its FKRel and FKRelASE columns.
    dtExtRecLanc = SQL.Q(SubsonicProviderHelpers.Contabilidade, sqlExtRec, SQL.Parameter(Of Integer)("AnoEconomico", AnoEconomico))
    Call UtilsSNCService.RemoveNumeroLancAnulacoesFromDataTable(dtExtRecLanc, AnoEconomico, UtilsSNCService.TiposRegistosParaAnulacao.tipoReg_CodigoLancamento, "RELNECENCERR", "")

    ' The first half of the UNION finds accounting relations of the school and year with no SASE
    ' link whose value lines sum to zero. The second half finds those with no value lines at all,
    ' which the inner join would drop. For example, lines of 10 and -10 match the first half, and
    ' a relation with no lines matches the second.
    Dim sqlContab As String = "SELECT " & M_RelacaoNecessidades.PK_RelacaoNecessidadesColumn.QualifiedName & ", " & M_RelacaoNecessidades.NumeroRelacaoColumn.QualifiedName & " "
    sqlContab &= "FROM " & Tables.M_RelacaoNecessidades & " INNER JOIN "
    sqlContab &= Tables.M_RelacaoNecessidadesValores & " ON " & M_RelacaoNecessidades.PK_RelacaoNecessidadesColumn.QualifiedName & " = " & M_RelacaoNecessidadesValores.FK_RelacaoNecessidadesColumn.QualifiedName & " "
    sqlContab &= "WHERE (" & M_RelacaoNecessidades.AnoEconomicoColumn.QualifiedName & " = @AnoEconomico) AND (" & M_RelacaoNecessidades.FK_EscolaColumn.QualifiedName & " = @IdEscola) "
    sqlContab &= "AND (ISNULL(" & M_RelacaoNecessidades.FK_RelacaoNecessidadeSASEColumn.QualifiedName & ", 0) = 0) "
    sqlContab &= "GROUP BY " & M_RelacaoNecessidades.PK_RelacaoNecessidadesColumn.QualifiedName & ", " & M_RelacaoNecessidades.NumeroRelacaoColumn.QualifiedName & " "
    sqlContab &= "HAVING (SUM(" & M_RelacaoNecessidadesValores.ValorTotalComIvaColumn.QualifiedName & ") = 0) "
    sqlContab &= "UNION "
    sqlContab &= "SELECT " & M_RelacaoNecessidades.PK_RelacaoNecessidadesColumn.QualifiedName & ", " & M_RelacaoNecessidades.NumeroRelacaoColumn.QualifiedName & " "
    sqlContab &= "FROM " & Tables.M_RelacaoNecessidades & " LEFT OUTER JOIN "
    sqlContab &= Tables.M_RelacaoNecessidadesValores & " ON " & M_RelacaoNecessidades.PK_RelacaoNecessidadesColumn.QualifiedName & " = " & M_RelacaoNecessidadesValores.FK_RelacaoNecessidadesColumn.QualifiedName & " "
    sqlContab &= "WHERE (" & M_RelacaoNecessidades.AnoEconomicoColumn.QualifiedName & " = @AnoEconomico) AND (" & M_RelacaoNecessidades.FK_EscolaColumn.QualifiedName & " = @IdEscola) "
    sqlContab &= "AND (ISNULL(" & M_RelacaoNecessidades.FK_RelacaoNecessidadeSASEColumn.QualifiedName & ", 0) = 0) AND (" & M_RelacaoNecessidadesValores.PK_RelacaoNecessidadesValorColumn.QualifiedName & " IS NULL) "
    sqlContab &= "GROUP BY " & M_RelacaoNecessidades.PK_RelacaoNecessidadesColumn.QualifiedName & ", " & M_RelacaoNecessidades.NumeroRelacaoColumn.QualifiedName & " "

    ' Only PK_RelacaoNecessidades and NumeroRelacao are selected; the loop below later looks up
    ' NumeroRelacao here by PK.
    Dim dtRelContab As DataTable = SQL.Q(SubsonicProviderHelpers.Contabilidade, sqlContab, SQL.Parameter(Of Integer)("AnoEconomico", AnoEconomico), SQL.Parameter(Of Integer)("IdEscola", IdEscola))

    ' When no zero-total relation exists, the IN query is skipped, so BuildIN is never called with
    ' an empty list.
    Dim relNecContabListPK As List(Of Integer) = dtRelContab.Distinct("PK_RelacaoNecessidades").ToList

    ' Iterar será que existem NE com total a zero que não estejam no SNC-POC
    If relNecContabListPK.Count > 0 Then
      Dim dtExtRec As DataTable

      ' Limits the grouped entries to the zero-total relation ids, matched on
      ' FK_RelacaoNecessidade.
      dtExtRec = SQL.Q(SubsonicProviderHelpers.Contabilidade, String.Format(sqlCte, "AND (" & auxMLPcTable._NomeTabelaPCampos & "FK_RelacaoNecessidade IN " & UtilService.BuildIN(relNecContabListPK, "") & ")"), SQL.Parameter(Of Integer)("AnoEconomico", AnoEconomico))
      Call UtilsSNCService.RemoveNumeroLancAnulacoesFromDataTable(dtExtRec, AnoEconomico, UtilsSNCService.TiposRegistosParaAnulacao.tipoReg_RelNecSaseContab, "", "")

      ' A row is flagged only when no RELNECENCERR row shares its FKRel. The filter is built by
      ' concatenating an Integer, so no quoting is involved.
      For Each rowNE As DataRow In dtExtRec.Rows

        ' Ver se IdRelNec existe na P130
        Dim idLancPOC As Integer = rowNE.Try("PK", 0)
        ' A null FKRel reads as 0, which then matches no relation PK in the lookup below.
        Dim idRelNec As Integer = rowNE.Try("FKRel", 0)
        If dtExtRecLanc.Select("FKRel = " & idRelNec & "").Length > 0 Then
          ' OK 
        Else
          ' Mostrar a NE com valor a zero que não existe na P130
          Dim dtRelContabSearch() As DataRow = dtRelContab.Select("PK_RelacaoNecessidades = " & idRelNec & "")
          ' An entry is added only when the relation is found in the zero-total set. The third
          ' argument is empty here and "SASE" in the ASE pass, which tells the two sources apart.
          If dtRelContabSearch IsNot Nothing AndAlso dtRelContabSearch.Count > 0 Then
            ' The entry key is the entry PK (MAX from the grouped query), not the relation id. A
            ' missing NumeroRelacao shows as "Rel. Nº 0".
            result.Add(New DTOValidadorDadosGerais(idLancPOC, "Rel. Nº " & dtRelContabSearch(0).Try("NumeroRelacao", 0), ""))
          End If
        End If
      Next

    End If

    ' Repeats the same test with the relations and products of InovarAse. sqlContab and
    ' dtRelContab are reused, but dtExtRecLanc stays the accounting reference set built above.
    If UsaAse Then
      ' Restabelecer as querys
      sqlContab = "SELECT " & DALSASE.RelacaoNecessidade.Pk_RelacaoNecessidadeColumn.QualifiedName & ", " & DALSASE.RelacaoNecessidade.NumeroColumn.QualifiedName & " "
      sqlContab &= "FROM " & DALSASE.Tables.RelacaoNecessidade & " INNER JOIN "
      sqlContab &= DALSASE.Tables.RelacaoNecessidadesProduto & " ON " & DALSASE.RelacaoNecessidade.Pk_RelacaoNecessidadeColumn.QualifiedName & " = " & DALSASE.RelacaoNecessidadesProduto.Fk_RelacaoNecessidadeColumn.QualifiedName & " "
      sqlContab &= "WHERE (" & DALSASE.RelacaoNecessidade.AnoEconomicoColumn.QualifiedName & " = @AnoEconomico) AND (" & DALSASE.RelacaoNecessidade.Fk_EscolaColumn.QualifiedName & " = @IdEscola) "
      sqlContab &= "GROUP BY " & DALSASE.RelacaoNecessidade.Pk_RelacaoNecessidadeColumn.QualifiedName & ", " & DALSASE.RelacaoNecessidade.NumeroColumn.QualifiedName & " "
      sqlContab &= "HAVING (SUM(" & DALSASE.RelacaoNecessidadesProduto.ValorTotalComIvaColumn.QualifiedName & ") = 0) "
      sqlContab &= "UNION "
      sqlContab &= "SELECT " & DALSASE.RelacaoNecessidade.Pk_RelacaoNecessidadeColumn.QualifiedName & ", " & DALSASE.RelacaoNecessidade.NumeroColumn.QualifiedName & " "
      sqlContab &= "FROM " & DALSASE.Tables.RelacaoNecessidade & " LEFT OUTER JOIN "
      sqlContab &= DALSASE.Tables.RelacaoNecessidadesProduto & " ON " & DALSASE.RelacaoNecessidade.Pk_RelacaoNecessidadeColumn.QualifiedName & " = " & DALSASE.RelacaoNecessidadesProduto.Fk_RelacaoNecessidadeColumn.QualifiedName & " "
      sqlContab &= "WHERE (" & DALSASE.RelacaoNecessidade.AnoEconomicoColumn.QualifiedName & " = @AnoEconomico) AND (" & DALSASE.RelacaoNecessidade.Fk_EscolaColumn.QualifiedName & " = @IdEscola) AND (" & DALSASE.RelacaoNecessidadesProduto.Pk_RelacaoNecessidadeProdutoColumn.QualifiedName & " IS NULL) "
      sqlContab &= "GROUP BY " & DALSASE.RelacaoNecessidade.Pk_RelacaoNecessidadeColumn.QualifiedName & ", " & DALSASE.RelacaoNecessidade.NumeroColumn.QualifiedName & " "

      ' The ids come from InovarAse but are matched below against the accounting entries'
      ' FK_RelacaoNecessidadeSASE column.
      dtRelContab = SQL.Q(SubsonicProviderHelpers.InovarAse, sqlContab, SQL.Parameter(Of Integer)("AnoEconomico", AnoEconomico), SQL.Parameter(Of Integer)("IdEscola", IdEscola))

      ' InovarAse names this column Pk_RelacaoNecessidade. The Distinct call and the lookups below
      ' must use that spelling, not the accounting one.
      relNecContabListPK = dtRelContab.Distinct("Pk_RelacaoNecessidade").ToList

      ' Iterar será que existem NE com total a zero que não estejam no SNC-POC
      If relNecContabListPK.Count > 0 Then
        Dim dtExtRec As DataTable

        ' Same grouped entry query as before, filtered this time on the SASE relation column
        ' instead of FK_RelacaoNecessidade.
        dtExtRec = SQL.Q(SubsonicProviderHelpers.Contabilidade, String.Format(sqlCte, "AND (" & auxMLPcTable._NomeTabelaPCampos & "FK_RelacaoNecessidadeSASE IN " & UtilService.BuildIN(relNecContabListPK, "") & ")"), SQL.Parameter(Of Integer)("AnoEconomico", AnoEconomico))
        Call UtilsSNCService.RemoveNumeroLancAnulacoesFromDataTable(dtExtRec, AnoEconomico, UtilsSNCService.TiposRegistosParaAnulacao.tipoReg_RelNecSaseContab, "", "")

        For Each rowNE As DataRow In dtExtRec.Rows

          ' Ver se IdRelNec existe na P130
          Dim idLancPOC As Integer = rowNE.Try("PK", 0)
          Dim idSASERelNec As Integer = rowNE.Try("FKRelASE", 0)
          ' A relation is treated as covered when a RELNECENCERR entry carries the same SASE
          ' relation id.
          If dtExtRecLanc.Select("FKRelASE = " & idSASERelNec & "").Length > 0 Then
            ' OK 
          Else
            ' Mostrar a NE com valor a zero que não existe na P130
            Dim dtRelContabSearch() As DataRow = dtRelContab.Select("Pk_RelacaoNecessidade = " & idSASERelNec & "")
            If dtRelContabSearch IsNot Nothing AndAlso dtRelContabSearch.Count > 0 Then
              ' The number is read from the InovarAse column Numero. The entry is tagged "SASE".
              result.Add(New DTOValidadorDadosGerais(idLancPOC, "Rel. Nº " & dtRelContabSearch(0).Try("Numero", 0), "SASE"))
            End If
          End If
        Next

      End If

    End If

    ' Accounting findings come first, then ASE findings. When no zero-total relation exists in
    ' either source, the list is empty.
    Return result

  End Function
  ' -------------------------------------------------------------------------------------------------------
  

  ' Validar Capitulo 3
  Public Function Check_ClEconomicasInativasOuNaoAtribuidas_RelNecessidades(AnoEconomico As Integer, TemASE As Boolean) As List(Of DTOValidadorDadosGerais)

    ' Every finding is built from InovarAse relations, so without TemASE the list is returned
    ' empty.
    Dim result As New List(Of DTOValidadorDadosGerais)

    If TemASE Then
      Dim sqlSase As String = ""
      ' SubSonic builds the SELECT ... FROM part, and the WHERE clause is appended as text.
      ' Relations whose Fk_Folio is null or 0 are excluded by ISNULL(...,0)<>0.
      sqlSase = DALSASE.DB.Select(DALSASE.RelacaoNecessidade.Columns.Pk_RelacaoNecessidade,
                          DALSASE.RelacaoNecessidade.Columns.DataRelacao,
                          DALSASE.RelacaoNecessidade.Columns.Numero,
                          DALSASE.RelacaoNecessidade.Columns.ClEconomica,
                          DALSASE.RelacaoNecessidade.Columns.Fk_ClEconomica,
                          DALSASE.RelacaoNecessidade.Columns.Ff,
                          DALSASE.RelacaoNecessidade.Columns.Atividade).
                          From(DALSASE.RelacaoNecessidade.Schema).BuildSqlStatement()
      sqlSase &= "WHERE " & DALSASE.RelacaoNecessidade.Columns.AnoEconomico & "=@AnoEconomico AND ISNULL(" & DALSASE.RelacaoNecessidade.Columns.Fk_Folio & ",0)<>0 "

      ' SASE
      Dim dtSase As DataTable
      dtSase = SQL.Q(SubsonicProviderHelpers.InovarAse, sqlSase,
                     SQL.Parameter(Of Integer)("AnoEconomico", AnoEconomico))

      ' Without ASE relations the accounting query is not needed.
      If dtSase.Rows.Count = 0 Then Return result

      ' Correr as classificações economicas existentes no SNC e ver se são as mesmas
      Dim sqlContab As String
      ' Collects the economic classification ids marked EmUso = 1 for the year in the accounting
      ' database, joined to the classification table.
      sqlContab = DB.Select(D_ClassificacaoEcAnoEc.FK_Classificacao_EconomicaColumn.QualifiedName).
                          From(D_ClassificacaoEconomica.Schema).
                          InnerJoin(D_ClassificacaoEcAnoEc.FK_Classificacao_EconomicaColumn, D_ClassificacaoEconomica.PK_ClassificacaoEconomicaColumn).BuildSqlStatement()
      sqlContab &= "WHERE " & D_ClassificacaoEcAnoEc.AnoEconomicoColumn.QualifiedName & "=@AnoEconomico AND " & D_ClassificacaoEcAnoEc.EmUsoColumn.QualifiedName & "=1 "
      Dim dtSNC As DataTable
      dtSNC = SQL.Q(SubsonicProviderHelpers.Contabilidade, sqlContab,
                     SQL.Parameter(Of Integer)("AnoEconomico", AnoEconomico))

      ' Each id taken from the classification-per-year rows.
      Dim listSNC As List(Of Integer) = dtSNC.Distinct(D_ClassificacaoEcAnoEc.Columns.FK_Classificacao_Economica)

      ' Used only for ContainsKey lookups; each value equals its key. ToDictionary throws on a
      ' repeated key, so this relies on the list holding each id once.
      Dim idsClEcSNC As Dictionary(Of Integer, Integer) = listSNC.ToDictionary(Function(x) x, Function(y) y)

      ' Cache of descriptions keyed by classification id. Each inactive classification is loaded
      ' through D_ClassificacaoEconomica at most once per call, however many relations use it.
      Dim esClEconomicas As New Dictionary(Of Integer, String)

      For Each rowSase As DataRow In dtSase.Rows
        Dim idClEcSase As Integer = rowSase.Try(DALSASE.RelacaoNecessidade.Columns.Fk_ClEconomica, 0)
        Dim idRelNecSase As Integer = rowSase.Try(DALSASE.RelacaoNecessidade.Columns.Pk_RelacaoNecessidade, 0)

        ' A null date reads as 1900-01-01 and a null number as 0, so the description can still be
        ' formatted.
        Dim dataRelNecSase As Date = rowSase.Try(DALSASE.RelacaoNecessidade.Columns.DataRelacao, CDate("1900-01-01"))
        Dim numRelNecSase As Integer = rowSase.Try(DALSASE.RelacaoNecessidade.Columns.Numero, 0)
        Dim strClEcSase As String = rowSase.Try(DALSASE.RelacaoNecessidade.Columns.ClEconomica, "")
        Dim descrClEcSase As String = rowSase.Try(DALSASE.RelacaoNecessidade.Columns.Atividade, "")
        Dim ffSase As String = rowSase.Try(DALSASE.RelacaoNecessidade.Columns.Ff, "")

        ' Number 12 gives "Rel.Nec. Nº12, Data: " followed by the date as day-month-year.
        Dim descricaoRelNecSase As String = FormatWith("Rel.Nec. Nº{0}, Data: {1}", numRelNecSase, dataRelNecSase.ToString("dd-MM-yyyy"))
        ' Declared inside the loop, so each row starts from the default text, which is used when
        ' no classification is given.
        Dim descrAlerta As String = "Sem classificação Económica válida"

        ' A null or 0 Fk_ClEconomica counts as not assigned.
        If idClEcSase = 0 Then
          ' Não indicada
          result.Add(New DTOValidadorDadosGerais(idRelNecSase, descricaoRelNecSase, descrAlerta))

        Else
          ' Classificação Economica Indicada
          'Verificar se idClEcSase existe em SNC : 
          If idsClEcSNC.ContainsKey(idClEcSase) = False Then
            Dim descClEc As String = ""

            If esClEconomicas.ContainsKey(idClEcSase) = False Then
              ' Se não existir na lista local foi necessário aceder ao SNC
              Dim clEC As New D_ClassificacaoEconomica(idClEcSase)
              descClEc = clEC.Classificacao & " - " & clEC.Descricao & ", Alinea: " & clEC.Alinea & ", SubAl: " & clEC.SubAlinea

              esClEconomicas.Add(idClEcSase, descClEc)
            Else
              ' Se já exista local usa-se
              descClEc = esClEconomicas(idClEcSase)
            End If

            ' Rows whose classification is in use add nothing. The entry key is the InovarAse
            ' relation id.
            descrAlerta = FormatWith("A cl. Económica ({0}) utilizada pela RN não está ativa", descClEc)
            result.Add(New DTOValidadorDadosGerais(idRelNecSase, descricaoRelNecSase, descrAlerta))
          Else
          End If

        End If

      Next

    End If

    Return result

  End Function
  ' -------------------------------------------------------------------------------------------------------

  ' Validar Capitulo 4 : Relações Necessidades com Produtos Autorizados sem Data de Autorização

  Public Function Check_RelNecComProdutosAutorizadosSemDataAutorizacao(AnoEconomico As Integer, IdEscola As Integer, UsaASE As Boolean) As List(Of DTOValidadorDadosGerais)

    ' Accounting errors are added first, then InovarAse errors when UsaASE is set.
    Dim erros As New List(Of DTOValidadorDadosGerais)

    ' Relações Necessidades: Pegar todos os registos com produtos autorizados
    Dim sqlContab As String
    ' DISTINCT is prefixed to the first column, so a relation with several authorised lines gives
    ' one row and one error.
    sqlContab = DB.Select("DISTINCT " & M_RelacaoNecessidades.PK_RelacaoNecessidadesColumn.QualifiedName,
                          M_RelacaoNecessidades.NumeroRelacaoColumn.QualifiedName,
                          M_RelacaoNecessidades.DataRelacaoColumn.QualifiedName).
                          From(M_RelacaoNecessidades.Schema).
                          InnerJoin(M_RelacaoNecessidadesValores.FK_RelacaoNecessidadesColumn, M_RelacaoNecessidades.PK_RelacaoNecessidadesColumn).BuildSqlStatement()
    ' ISNULL(...,'')='' treats a null DataAutorizacao like an empty one. A relation matches when
    ' it has no authorisation date and at least one value line with Autorizacao = 1.
    sqlContab &= "WHERE ISNULL(" & M_RelacaoNecessidades.DataAutorizacaoColumn.QualifiedName & ",'')='' AND " & M_RelacaoNecessidadesValores.AutorizacaoColumn.QualifiedName & "=1 "
    sqlContab &= "AND " & M_RelacaoNecessidades.AnoEconomicoColumn.QualifiedName & "=@AnoEconomico AND " & M_RelacaoNecessidades.FK_EscolaColumn.QualifiedName & "=@IdEscola "
    ' Only requests whose FK_RelacaoNecessidadeSASE is 0 or null are taken here.
    sqlContab &= "AND ISNULL(" & M_RelacaoNecessidades.FK_RelacaoNecessidadeSASEColumn.QualifiedName & ",0)=0 "
    Dim dtRelNecSNC As DataTable
    dtRelNecSNC = SQL.Q(SubsonicProviderHelpers.Contabilidade, sqlContab,
                          SQL.Parameter(Of Integer)("AnoEconomico", AnoEconomico),
                          SQL.Parameter(Of Integer)("IdEscola", IdEscola))

    ' Each row becomes an error keyed by the relation PK, labelled with its number and date.
    For Each rowRel As DataRow In dtRelNecSNC.Rows
      Dim idRelNecClientORM As Integer = rowRel.Try(M_RelacaoNecessidades.Columns.PK_RelacaoNecessidades, 0)
      Dim numRelNec As Integer = rowRel.Try(M_RelacaoNecessidades.Columns.NumeroRelacao, 0)
      ' A null DataRelacao reads as 1900-01-01, which still formats as dd-MM-yyyy.
      Dim dataRelNec As Date = rowRel.Try(M_RelacaoNecessidades.Columns.DataRelacao, CDate("1900-01-01"))

      Dim descrRelNec As String = FormatWith("Rel.Nec. Nº{0}, Data: {1}", numRelNec, dataRelNec.ToString("dd-MM-yyyy"))
      Dim descError As String = "Sem data de autorização"

      'adicionarLista
      erros.Add(New DTOValidadorDadosGerais(idRelNecClientORM, descrRelNec, descError))
    Next

    ' Same check against InovarAse relations and products. This query has no SASE filter, and
    ' dtRelNecSNC is reused for its rows.
    If UsaASE Then
      ' Restabelecer as querys
      sqlContab = DALSASE.DB.Select("DISTINCT " & DALSASE.RelacaoNecessidade.Pk_RelacaoNecessidadeColumn.QualifiedName,
                            DALSASE.RelacaoNecessidade.NumeroColumn.QualifiedName,
                            DALSASE.RelacaoNecessidade.DataRelacaoColumn.QualifiedName).
                            From(DALSASE.RelacaoNecessidade.Schema).
                            InnerJoin(DALSASE.RelacaoNecessidadesProduto.Fk_RelacaoNecessidadeColumn, DALSASE.RelacaoNecessidade.Pk_RelacaoNecessidadeColumn).BuildSqlStatement()
      sqlContab &= "WHERE ISNULL(" & DALSASE.RelacaoNecessidade.DataAutorizacaoColumn.QualifiedName & ",'')='' AND " & DALSASE.RelacaoNecessidadesProduto.AutorizacaoColumn.QualifiedName & "=1 "
      sqlContab &= "AND " & DALSASE.RelacaoNecessidade.AnoEconomicoColumn.QualifiedName & "=@AnoEconomico AND " & DALSASE.RelacaoNecessidade.Fk_EscolaColumn.QualifiedName & "=@IdEscola "
      ' Runs on the InovarAse provider, so the ids added below belong to InovarAse relations
      ' rather than accounting ones.
      dtRelNecSNC = SQL.Q(SubsonicProviderHelpers.InovarAse, sqlContab,
                          SQL.Parameter(Of Integer)("AnoEconomico", AnoEconomico),
                          SQL.Parameter(Of Integer)("IdEscola", IdEscola))

      For Each rowRel As DataRow In dtRelNecSNC.Rows
        Dim idRelNecClientORM As Integer = rowRel.Try(DALSASE.RelacaoNecessidade.Columns.Pk_RelacaoNecessidade, 0)
        Dim numRelNec As Integer = rowRel.Try(DALSASE.RelacaoNecessidade.Columns.Numero, 0)
        Dim dataRelNec As Date = rowRel.Try(DALSASE.RelacaoNecessidade.Columns.DataRelacao, CDate("1900-01-01"))

        Dim descrRelNec As String = FormatWith("Rel.Nec. Nº{0}, Data: {1}", numRelNec, dataRelNec.ToString("dd-MM-yyyy"))
        Dim descError As String = "Sem data de autorização"

        'adicionarLista
        erros.Add(New DTOValidadorDadosGerais(idRelNecClientORM, descrRelNec, descError))
      Next

    End If

    ' When no relation matches in either source, an empty list is returned.
    Return erros

  End Function

End Class
End Namespace
