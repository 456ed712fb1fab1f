' Builds supplier statistics for one school and economic year from the accounting database,
' returning nested dictionaries keyed by supplier name, funding source, classification or year.
' Each public Get_ method first fills per-year caches held in the fields: the folios whose rubric
' alinea or sub-alinea is 'D0', the charges on those folios, the ten suppliers with the highest
' spend together with their NIF-matched counterparts, and the funding-source numbers. It then runs
' one grouped query and filters the resulting DataTable in memory with DataTable.Select. Negative
' supplier IDs are resolved by negating them and looking them up through FornecedoresService or
' the Fornecedor table, and positive IDs through DALContab.F_Fornecedor. Amounts not attributed to
' a kept supplier are gathered under an "Outros" entry.
Imports ContabilidadeDAL.DALDTOs
Imports InovarDal
Imports InovarDal.DALIDENT
Imports MilaLia.Core
Imports MilaLia.Core.Extensions.Data
Imports InovarServices
Imports InovarServices.DALDTOs
Imports InovarServices.SASE
Imports SubSonic

Namespace DAL
''' <summary>
''' An instance keeps its caches between calls. The cache checks compare only the year, so a later
''' call with the same year and a different IDEscola reuses the lists already loaded.
''' </summary>
Public Class EstatisticaFornecedorService

    ''' <summary>
    ''' Item1 is the year the entry was loaded for. Item2 maps supplier ID to name and is filled in
    ''' the ranking query's descending-spend order. Negative keys come from the other supplier table
    ''' and positive ones from DALContab.F_Fornecedor. When no supplier qualifies, key 0 with an
    ''' empty name is the only entry.
    ''' </summary>
    Private _DictFornecedores As Tuple(Of Integer, Dictionary(Of Integer, String)) = Nothing 'Perteçe ao Ano e Lista de Fornecedor, P/ Nome
    ''' <summary>
    ''' Item1 is the year and Item2 holds the distinct funding-source numbers in ascending order, or
    ''' one empty string when the year has none.
    ''' </summary>
    Private _DictFF As Tuple(Of Integer, List(Of String)) = Nothing 'Pertence ao Ano e Lista de Fontes de Financiamento
    ''' <summary>
    ''' Maps each supplier ID kept in _DictFornecedores to the IDs counted as that supplier: itself
    ''' plus, on a NIF match, the counterpart from the other table with the opposite sign
    ''' convention. Every report filter sums over the whole list, so charges recorded under either
    ''' ID land in one total.
    ''' </summary>
    Private _DictFornecedoresComuns As Dictionary(Of Integer, List(Of Integer)) = Nothing 'P/ Salvar Fornecedores Ases e Contabilidade
    ''' <summary>
    ''' Maps the year to the folio keys whose rubric alinea or sub-alinea is 'D0'. It is cleared
    ''' before each load, so it holds one year at a time, and its list is never empty.
    ''' </summary>
    Private _LFoliosParqueEscolar As New Dictionary(Of Integer, List(Of Integer))
    ''' <summary>
    ''' Maps the year to the charge keys (PK_Encargo) booked on the folios in _LFoliosParqueEscolar.
    ''' It keeps the same one-year and never-empty rules.
    ''' </summary>
    Private _LCompParqueEscolar As New Dictionary(Of Integer, List(Of Integer))


    ''' <summary>
    ''' Loads _LFoliosParqueEscolar for the year unless that year is already present. Every reader
    ''' flattens all values with SelectMany, and the dictionary is cleared first, so the flattened
    ''' list always belongs to the last year loaded.
    ''' </summary>
    Private Sub Get_FoliosParqueEscolar(ByVal Ano As Integer, ByVal IDEscola As Integer)

        'Já foi carregado?
        If _LFoliosParqueEscolar.Count > 0 Then
            If _LFoliosParqueEscolar.ContainsKey(Ano) Then
                Exit Sub
            End If
        End If

        'Carrega Folios
        _LFoliosParqueEscolar.Clear()
        ' Joins each folio to its accounting rubric and keeps it when either the alinea or the
        ' sub-alinea equals 'D0'. School and year are bound as parameters.
        Dim strSQL As String = "SELECT " & DALContab.D_Folio.PK_FolioColumn.QualifiedName & " "
        strSQL &= "FROM " & DALContab.Tables.D_Folio & " INNER JOIN "
        strSQL &= DALContab.Tables.D_RubricasContabilidade & " ON " & DALContab.D_Folio.FK_RubricaDaContabilidadeColumn.QualifiedName & " = " & DALContab.D_RubricasContabilidade.PK_RubricasContabilidadeColumn.QualifiedName & " "
        strSQL &= "WHERE (" & DALContab.D_Folio.FK_EscolaColumn.QualifiedName & " = @IDEscola) AND (" & DALContab.D_Folio.AnoEconomicoColumn.QualifiedName & " = @Ano) "
        strSQL &= "AND ((" & DALContab.D_RubricasContabilidade.RubricaAlineaColumn.QualifiedName & " = 'D0') OR (" & DALContab.D_RubricasContabilidade.SubAlineaColumn.QualifiedName & " = 'D0')) "
        Dim Rs As DataTable = SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, strSQL, SQL.Parameter(Of Integer)("IDEscola", IDEscola), SQL.Parameter(Of Integer)("Ano", Ano))
        'Se não encontrou valor, então coloco -999.
        If Rs.Rows.Count = 0 Then
            ' With no real folio found, the exclusion lists built from this cache by
            ' UtilService.BuildIN still receive one value instead of an empty list.
            _LFoliosParqueEscolar.Add(Ano, New List(Of Integer) From {-999})
        Else
            _LFoliosParqueEscolar.Add(Ano, Rs.Distinct("PK_Folio").ToList())
        End If

    End Sub
    ''' <summary>
    ''' Builds the supplier list for the year and the NIF equivalence lists in
    ''' _DictFornecedoresComuns. It returns early only when the cached year matches. The equivalence
    ''' dictionary is reset before any query, so it never mixes years. Get_FoliosParqueEscolar runs
    ''' first because the ranking excludes charges on those folios.
    ''' </summary>
    Private Sub GetFornecedores(ByVal Ano As Integer, ByVal IDEscola As Integer)

        'Já foi carregado?
        If _DictFornecedores IsNot Nothing Then
            If _DictFornecedores.Item1 = Ano Then
                Exit Sub
            End If
        End If

        If _DictFornecedoresComuns Is Nothing Then
            _DictFornecedoresComuns = New Dictionary(Of Integer, List(Of Integer))
        Else
            _DictFornecedoresComuns.Clear()
        End If

        ' Used for negative supplier IDs, both for their names and for NIF matching further down.
        Dim d As New FornecedoresService
        'Obtem Folhas do Parque Escolar
        Get_FoliosParqueEscolar(Ano, IDEscola)

        ' Ranks suppliers by the sum of ValorTotalComIva over the year's charges, skipping
        ' extra-budget charges (a null ExtraOrcamental counts as 0) and charges on the excluded
        ' folios. TOP (10) with ORDER BY SUM DESC keeps the ten largest. IDs 0, 1 and 2 are
        ' removed in HAVING, after grouping and before TOP applies.
        Dim strSQL As String = "SELECT TOP (10) " & DALContab.M_Encargo.FK_FornecedorColumn.QualifiedName & " "
        strSQL &= "FROM " & DALContab.Tables.M_Encargo & " "
        strSQL &= "WHERE (" & DALContab.M_Encargo.FK_EscolaColumn.QualifiedName & " = @IDEscola) AND (" & DALContab.M_Encargo.AnoEconomicoColumn.QualifiedName & " = @Ano) AND (ISNULL(" & DALContab.M_Encargo.ExtraOrcamentalColumn.QualifiedName & ",0) = 0) "
        strSQL &= "AND (" & DALContab.M_Encargo.FK_FolioColumn.QualifiedName & " NOT IN " & UtilService.BuildIN(_LFoliosParqueEscolar.SelectMany(Function(x) x.Value).ToList, "") & ") "
        'Tenho que ordenar p/ statistica.
        strSQL &= "GROUP BY " & DALContab.M_Encargo.FK_FornecedorColumn.QualifiedName & " "
        strSQL &= "HAVING (" & DALContab.M_Encargo.FK_FornecedorColumn.QualifiedName & " NOT IN (0, 1, 2)) " 'Sem Entidade Por Classificar fornecedores da contabilidade
        strSQL &= "ORDER BY SUM(" & DALContab.M_Encargo.ValorTotalComIvaColumn.QualifiedName & ") DESC "
        'Leio Valores
        Dim RsF As DataTable = SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, strSQL, SQL.Parameter(Of Integer)("IDEscola", IDEscola), SQL.Parameter(Of Integer)("Ano", Ano))
        'Construo Dicionario.
        Dim DictFornecedoresCont As New Dictionary(Of Integer, String)
        For Each RowF As DataRow In RsF.Rows
            'Dictionary.
            Dim ID_Fornecedor As Integer = RowF.Try("FK_Fornecedor", 0)
            Dim Nome_Fornecedor As String = ""
            'P/ fornecedores Ases.
            If ID_Fornecedor < 0 Then
                ' The ID is negated before the lookup, so -37 is read as supplier 37 of the other
                ' table.
                Dim rFornAse As InovarServices.DALDTOs.DTOFornecedor = d.GetDadosFornecedor(-1 * ID_Fornecedor, 0)
                Nome_Fornecedor = rFornAse.Nome_Fornecedor
            Else 'P/ Fornecedores Cont.
                Dim rFornCont As New DALContab.F_Fornecedor(ID_Fornecedor)
                Nome_Fornecedor = rFornCont.Nome
            End If
            'Só add os valores que existirem.
            If Trim(Nome_Fornecedor) = "" Then Continue For
            ' A supplier with a blank name is skipped just above, so it never gets an equivalence
            ' list, and the reports count its charges only under Outros. GROUP BY guarantees each
            ' ID appears once, so Add cannot meet a repeated key.
            DictFornecedoresCont.Add(ID_Fornecedor, Nome_Fornecedor)
        Next
        'Add Sem Fornecedor.
        If DictFornecedoresCont.Count = 0 Then DictFornecedoresCont.Add(0, "")
        'Carrego Tuple Grupo de Fornecedores por Ano.
        _DictFornecedores = Tuple.Create(Ano, DictFornecedoresCont)

        ' - - - - - - - - - - - - - - -
        'Verifico Fornecedores Ases e Cont. Que são os mesmo e adiciono.
        ' - - - - - - - - - - - - - - -
        For Each Item As Integer In DictFornecedoresCont.Keys.ToList
            'Já incluído noutro fornecedor com o mesmo NIF.
            If _DictFornecedoresComuns.Values.Any(Function(l) l.Contains(Item)) Then
                ' A key already listed under an earlier, higher-spend supplier is removed from the
                ' name dictionary. That dictionary is the same object held in _DictFornecedores,
                ' so the cached list shrinks too. Example: the ranking gives 5 then -12, and
                ' supplier 5's NIF matches supplier 12 of the other table. Then common[5] = {5,
                ' -12}, -12 is removed, and its spend is reported under supplier 5's name.
                ' Removing entries inside the loop works because the loop walks a ToList copy of
                ' the keys.
                DictFornecedoresCont.Remove(Item)
                Continue For
            End If
            ' Each list starts with the supplier itself, so the filters always include its own
            ' rows. The key-0 entry gets {0} and takes neither NIF branch.
            Dim FornecedoresIguais As New List(Of Integer) From {Item}
            'Só se o item for fornecedor da contab.
            If Item > 0 Then
                Dim fContab As New DALContab.F_Fornecedor(Item)
                If fContab.NIF IsNot DBNull.Value Then
                    ' A NIF shorter than nine characters is not used for matching.
                    If Len(fContab.NIF) >= 9 Then
                        ' Loads the other table's supplier by NIF; IsNew still set means no row
                        ' was found. A match is added negated to keep the ranking's sign
                        ' convention.
                        Dim fCAse As New Fornecedor(Fornecedor.Columns.Nif, fContab.NIF)
                        If (Not fCAse.IsNew) Then
                            FornecedoresIguais.Add(-1 * fCAse.Pk_Fornecedor)
                        End If
                    End If
                End If
            ElseIf Item < 0 Then
                'Verifico o NIF.
                Dim fAse As InovarServices.DALDTOs.DTOFornecedor = d.GetDadosFornecedor(-1 * Item, 0)
                ' Mirror case: the ID is negated to fetch the supplier's NIF, and an accounting
                ' supplier with the same NIF is added with its positive key.
                If fAse.NIF_Fornecedor.Length >= 9 Then
                    Dim fCont As New DALContab.F_Fornecedor(DALContab.F_Fornecedor.Columns.NIF, fAse.NIF_Fornecedor)
                    If Not fCont.IsNew Then
                        FornecedoresIguais.Add(fCont.PK_Fornecedor)
                    End If
                End If
            End If
            'Adiciono.
            _DictFornecedoresComuns.Add(Item, FornecedoresIguais)
        Next

    End Sub
    ''' <summary>
    ''' Caches the distinct funding-source numbers of the school's charges for the year, reached
    ''' through each charge's folio, with no folio excluded. Get_FF skips the single empty entry
    ''' used when nothing is found. In Get_Rubrica the classification list is then empty as well,
    ''' because its query uses the same joins with further filters.
    ''' </summary>
    Private Sub GetFF(ByVal Ano As Integer, ByVal IDEscola As Integer)

        'Já foi carregado?
        If _DictFF IsNot Nothing Then
            If _DictFF.Item1 = Ano Then
                Exit Sub
            End If
        End If

        Dim strSQL As String = "SELECT " & DALContab.D_FonteFinanciamento.NumFonteFinanciamentoColumn.QualifiedName & " "
        strSQL &= "FROM " & DALContab.Tables.M_Encargo & " INNER JOIN "
        strSQL &= DALContab.Tables.D_Folio & " ON " & DALContab.M_Encargo.FK_FolioColumn.QualifiedName & " = " & DALContab.D_Folio.PK_FolioColumn.QualifiedName & " INNER JOIN "
        strSQL &= DALContab.Tables.D_FonteFinanciamento & " ON " & DALContab.D_Folio.FK_FonteFinanciamentoColumn.QualifiedName & " = " & DALContab.D_FonteFinanciamento.PK_FonteFinanciamentoColumn.QualifiedName & " "
        strSQL &= "WHERE (" & DALContab.M_Encargo.FK_EscolaColumn.QualifiedName & " = @IDEscola) AND (" & DALContab.M_Encargo.AnoEconomicoColumn.QualifiedName & " = @Ano) "
        strSQL &= "GROUP BY " & DALContab.D_FonteFinanciamento.NumFonteFinanciamentoColumn.QualifiedName & " "
        strSQL &= "ORDER BY " & DALContab.D_FonteFinanciamento.NumFonteFinanciamentoColumn.QualifiedName & " "
        'Carrego dados
        Dim Rs As DataTable = SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, strSQL, SQL.Parameter(Of Integer)("IDEscola", IDEscola), SQL.Parameter(Of Integer)("Ano", Ano))
        Dim ListaFF As New List(Of String)
        For Each Row As DataRow In Rs.Rows
            ListaFF.Add(Row.Try(Of String)("NumFonteFinanciamento", ""))
        Next
        'Se não existir nenhuma fonte financiamento
        If ListaFF.Count = 0 Then
            ListaFF.Add("")
        End If

        'Carrego Tuple Grupo de Fontes de Financiamento por Ano.
        _DictFF = Tuple.Create(Ano, ListaFF)

    End Sub
    ''' <summary>
    ''' Collects the keys of charges booked on the cached folios. The query has no school or year
    ''' filter of its own and depends entirely on _LFoliosParqueEscolar. Get_FoliosParqueEscolar
    ''' must therefore have loaded the same year first, as Get_Geral does.
    ''' </summary>
    Private Sub Get_CompParqueEscolar(ByVal Ano As Integer, ByVal IDEscola As Integer)

        'Já foi carregado?
        If _LCompParqueEscolar.Count > 0 Then
            If _LCompParqueEscolar.ContainsKey(Ano) Then
                Exit Sub
            End If
        End If

        'Carrega Componentes do Parque Escolar
        _LCompParqueEscolar.Clear()
        Dim strSQL As String = "SELECT " & DALContab.M_Encargo.PK_EncargoColumn.QualifiedName & " "
        strSQL &= "FROM " & DALContab.Tables.M_Encargo & " "
        strSQL &= "WHERE (" & DALContab.M_Encargo.FK_FolioColumn.QualifiedName & " IN " & UtilService.BuildIN(_LFoliosParqueEscolar.SelectMany(Function(x) x.Value).ToList, "") & ")"
        ' No parameters are bound, because every value is inlined by BuildIN.
        Dim Rs As DataTable = SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, strSQL, SQL.EmptyParam)
        'Se não encontrou valor, então coloco -999.
        If Rs.Rows.Count = 0 Then
            ' Keeps the NOT IN list in Get_Geral non-empty when the folios carry no charges.
            _LCompParqueEscolar.Add(Ano, New List(Of Integer) From {-999})
        Else
            _LCompParqueEscolar.Add(Ano, Rs.Distinct("PK_Encargo").ToList())
        End If

    End Sub

    'Rubricas Geral
    Public Function Get_Geral(ByVal Ano As Integer, ByVal IDEscola As Integer, ByVal UsaGalmelioASE As Boolean) As Dictionary(Of String, Double)

        ' Returns two amounts: "Pagamento", taken from the year's POC ledger lines on accounts
        ' starting with 0281, and "Por Pagar", taken from the rubric lines of the C022 map.
        Dim Result As New Dictionary(Of String, Double)
        Dim StrSql As String = ""
        Dim ValorDebito As Double = 0
        Dim ValorPorPagar As Double = 0
        Dim Rs As New DataTable

        'Obtem Folhas do Parque Escolar
        Get_FoliosParqueEscolar(Ano, IDEscola)
        'Obtem Componentes do Parque Escolar
        Get_CompParqueEscolar(Ano, IDEscola)
        ' The ledger table and its column prefix depend on the year, so the SQL is assembled from
        ' TABPoc._NomeTabela and _NomeTabelaPCampos rather than fixed names.
        Dim TABPoc As TabMLancPoc = UtilsSNCService.GetTableNameLancamentosPOC(Ano)

        'Obtem o debito
        '------------------------------------------
        StrSql = "SELECT SUM(" & TABPoc._NomeTabelaPCampos & "ValorDebito) AS D, SUM(" & TABPoc._NomeTabelaPCampos & "ValorCredito) AS C "
        StrSql &= "FROM " & TABPoc._NomeTabela & " "
        StrSql &= "WHERE (" & TABPoc._NomeTabelaPCampos & "FK_Escola = @IDEscola) AND (" & TABPoc._NomeTabelaPCampos & "AnoEconomico = @Ano) "
        StrSql &= "AND (LEFT(" & TABPoc._NomeTabelaPCampos & "ContaPOC, 4) = '0281') " 'Contas 0281 = Despesa
        StrSql &= " AND (ISNULL(" & TABPoc._NomeTabelaPCampos & "FK_FolhaVencimentos,0) = 0) " 'Não contabilizo salarios
        ' ISNULL turns ledger lines without a charge into 0, so NOT IN compares them instead of
        ' discarding them under the SQL rule that a null never satisfies NOT IN.
        StrSql &= "AND (ISNULL(" & TABPoc._NomeTabelaPCampos & "FK_Encargo,0) NOT IN " & UtilService.BuildIN(_LCompParqueEscolar.SelectMany(Function(x) x.Value).ToList, "") & ") " 'Obras em Curso
        StrSql &= "AND (ISNULL(" & TABPoc._NomeTabelaPCampos & "TipoEncerrAbertura,'') = '') " 'Excluo lançamento de encerramento / abertura
        Rs = SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, StrSql, SQL.Parameter(Of Integer)("IDEscola", IDEscola), SQL.Parameter(Of Integer)("Ano", Ano))
        If Rs.Rows.Count > 0 Then
            ' Credit minus debit, rounded to two places: C 1500.40 and D 200.15 give 1300.25. An
            ' aggregate without GROUP BY returns one row even when nothing matches, so the sums
            ' are read with 0 as the Try fallback.
            ValorDebito = UtilService.Arredonda(Rs.Rows(0).Try(Of Double)("C", 0) - Rs.Rows(0).Try(Of Double)("D", 0), 2)
        End If

        'Obtém o por Pagar.
        '-----------------------------------
        Dim Tabela As DTOdescriminacaoSaldos = (New ImpressoesService).ImprimirMapaC022(IDEscola, Ano, UsaGalmelioASE, True)
        ' ImprimirMapaC022 is called with the school, the year, the UsaGalmelioASE flag and True.
        ' Each rubric line's PorPagar is added unless the rubric text contains "D0", the same
        ' marker used to pick the excluded folios.
        For Each LinhasR As DTOdescriminacaoSaldosDetalhes In Tabela.LinhasRubricas
            'Não somo despesas
            If LinhasR.Rubrica.Contains("D0") Then Continue For
            ValorPorPagar += LinhasR.PorPagar
        Next

        'Add ao result
        '---------------------------
        Result.Add("Pagamento", ValorDebito)
        ' Por Pagar is rounded once after summing, so rounding per line cannot accumulate.
        Result.Add("Por Pagar", UtilService.Arredonda(ValorPorPagar, 2))

        Return Result

    End Function
    'Rubrica Fonte Financiamento
    Public Function Get_FF(ByVal Ano As Integer, ByVal IDEscola As Integer) As Dictionary(Of String, Dictionary(Of String, Double))

        ' Returns, for each kept supplier name, its total per funding source, plus "Outros" for
        ' every other supplier. The three loaders run in this order because GetFornecedores reads
        ' the folio cache and the filters below read all three caches.
        Dim Result As New Dictionary(Of String, Dictionary(Of String, Double))
        Dim StrSql As String = ""
        Dim Rs As New DataTable

        'Obtem Folhas do Parque Escolar
        Get_FoliosParqueEscolar(Ano, IDEscola)
        'Carrego Tuple Grupo de Fornecedores por Ano.
        GetFornecedores(Ano, IDEscola)
        'Carrego Tuple Grupo de Fontes de Financiamento por Ano.
        GetFF(Ano, IDEscola)

        'Obtem Valores da contabilidade.
        StrSql = "SELECT " & DALContab.M_Encargo.FK_FornecedorColumn.QualifiedName & ", " & DALContab.D_FonteFinanciamento.NumFonteFinanciamentoColumn.QualifiedName & ", SUM(" & DALContab.M_Encargo.ValorTotalComIvaColumn.QualifiedName & ") AS Total "
        ' Sums ValorTotalComIva per supplier and funding source over the year's charges outside
        ' the excluded folios. HAVING drops only IDs 0 and 2, so supplier 1, which the ranking
        ' omits, ends up in Outros. Extra-budget charges are not filtered out here.
        StrSql &= "FROM " & DALContab.Tables.M_Encargo & " INNER JOIN "
        StrSql &= DALContab.Tables.D_Folio & " ON " & DALContab.M_Encargo.FK_FolioColumn.QualifiedName & " = " & DALContab.D_Folio.PK_FolioColumn.QualifiedName & " INNER JOIN "
        StrSql &= DALContab.Tables.D_FonteFinanciamento & " ON " & DALContab.D_Folio.FK_FonteFinanciamentoColumn.QualifiedName & " = " & DALContab.D_FonteFinanciamento.PK_FonteFinanciamentoColumn.QualifiedName & " "
        StrSql &= "WHERE (" & DALContab.M_Encargo.FK_EscolaColumn.QualifiedName & " = @IDEscola) AND (" & DALContab.M_Encargo.AnoEconomicoColumn.QualifiedName & " = @Ano) "
        StrSql &= "AND (" & DALContab.M_Encargo.FK_FolioColumn.QualifiedName & " NOT IN " & UtilService.BuildIN(_LFoliosParqueEscolar.SelectMany(Function(x) x.Value).ToList, "") & ") "
        StrSql &= "GROUP BY " & DALContab.M_Encargo.FK_FornecedorColumn.QualifiedName & ", " & DALContab.D_FonteFinanciamento.NumFonteFinanciamentoColumn.QualifiedName & " "
        StrSql &= "HAVING (" & DALContab.M_Encargo.FK_FornecedorColumn.QualifiedName & " NOT IN (0, 2)) "
        '- . - . - . - . - . - . - . - . - .
        'Carrego Dados.
        '- . - . - . - . - . - . - . - . - .
        Rs = SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, StrSql, SQL.Parameter(Of Integer)("IDEscola", IDEscola), SQL.Parameter(Of Integer)("Ano", Ano))
        '- . - . - . - . - . - . - . - . - .
        'Percorro Todos os fornecedores.
        '- . - . - . - . - . - . - . - . - .
        For Each IDForn As Integer In _DictFornecedores.Item2.Keys
            '- . - . - . - . - . - . - . - . - .
            'Crio Dictionary de 1
            '- . - . - . - . - . - . - . - . - .
            Dim DictTipoDoc As New Dictionary(Of String, Double)
            '- . - . - . - . - . - . - . - . - .
            'Obtem Fontes Financiamento
            '- . - . - . - . - . - . - . - . - .
            For Each FonFF As String In _DictFF.Item2
                Dim TotalFF As Double = 0
                ' The empty entry from GetFF is skipped, so a year without funding sources gives
                ' each supplier an empty inner dictionary.
                If FonFF = "" Then Continue For
                '- . - . - . - . - . - . - . - . - .
                'Valor Empenhos Certa Fonte Financiamento por Fornecedor
                '- . - . - . - . - . - . - . - . - .
                'DataTable- Rs
                Dim LRows() As DataRow = Rs.Select("FK_Fornecedor IN " & UtilService.BuildIN(_DictFornecedoresComuns(IDForn), "") & " AND NumFonteFinanciamento = '" & FonFF.Replace("'", "''") & "'")
                For Each RowFF As DataRow In LRows
                    TotalFF += RowFF.Try(Of Double)("Total", 0)
                Next
                '- . - . - . - . - . - . - . - . - .
                'Crio object.
                '- . - . - . - . - . - . - . - . - .
                DictTipoDoc.Add(FonFF, UtilService.Arredonda(TotalFF, 2))

            Next
            '- . - . - . - . - . - . - . - . - .
            'addResult
            '- . - . - . - . - . - . - . - . - .
            If Not Result.ContainsKey(_DictFornecedores.Item2(IDForn)) Then
                ' Two suppliers with the same name share one key, and only the first one reached
                ' is kept.
                Result.Add(_DictFornecedores.Item2(IDForn), DictTipoDoc)
            End If

        Next
        '- . - . - . - . - . - . - . - . - .
        'Add Todos os valores de Outros
        '- . - . - . - . - . - . - . - . - .
        Dim DictOtrosNiv2 As New Dictionary(Of String, Double)
        '- . - . - . - . - . - . - . - . - .
        'Obtem Fontes Financiamento
        '- . - . - . - . - . - . - . - . - .
        For Each FonFF As String In _DictFF.Item2
            Dim TotalFF As Double = 0
            If FonFF = "" Then Continue For
            '- . - . - . - . - . - . - . - . - .
            'Valor Empenhos Certa Fonte Financiamento por Fornecedor
            '- . - . - . - . - . - . - . - . - .
            'DataTable- Rs
            Dim LRows() As DataRow = Rs.Select("FK_Fornecedor not IN " & UtilService.BuildIN(_DictFornecedoresComuns.SelectMany(Function(x) x.Value).ToList, "") & " AND NumFonteFinanciamento = '" & FonFF.Replace("'", "''") & "'")
            For Each RowFF As DataRow In LRows
                TotalFF += RowFF.Try(Of Double)("Total", 0)
            Next
            '- . - . - . - . - . - . - . - . - .
            'Crio object.
            '- . - . - . - . - . - . - . - . - .
            DictOtrosNiv2.Add(FonFF, UtilService.Arredonda(TotalFF, 2))
        Next
        '- . - . - . - . - . - . - . - . - .
        'addResult
        '- . - . - . - . - . - . - . - . - .
        Result.Add("Outros", DictOtrosNiv2)

        Return Result

    End Function
    'Rubricas Classificação
    Public Function Get_Rubrica(ByVal Ano As Integer, ByVal IDEscola As Integer) As Dictionary(Of String, Dictionary(Of String, Double))

        ' Returns, for each pair of funding source and economic classification with a non-zero
        ' amount, the totals per kept supplier name plus Outros. Only charges without a
        ' DataPagamento count.
        Dim Result As New Dictionary(Of String, Dictionary(Of String, Double))
        Dim StrSql As String = ""
        Dim Rs As New DataTable
        Dim strGroup As String


        'Obtem Folhas do Parque Escolar
        Get_FoliosParqueEscolar(Ano, IDEscola)
        'Carrego Tuple Grupo de Fornecedores por Ano.
        GetFornecedores(Ano, IDEscola)
        'Carrego Tuple Grupo de Fontes de Financiamento por Ano.
        GetFF(Ano, IDEscola)

        '1)Obtem Valores da contabilidade.
        strGroup = DALContab.M_Encargo.FK_FornecedorColumn.QualifiedName & ", " & DALContab.D_FonteFinanciamento.NumFonteFinanciamentoColumn.QualifiedName & ", " & DALContab.D_ClassificacaoEconomica.ClassificacaoColumn.QualifiedName & " "
        ' Select and group share one text, except that from 2023 the select also carries the
        ' alias, which GROUP BY cannot take.
        Dim strSelect As String = strGroup
        'P/ 2023
        If Ano >= 2023 Then
            ' From 2023 the classification is rebuilt as the first eight characters of
            ' Classificacao followed by Alinea and SubAlinea. It is aliased to Classificacao so
            ' the DataTable filters below read one column name in both cases.
            strGroup = DALContab.M_Encargo.FK_FornecedorColumn.QualifiedName & ", " & DALContab.D_FonteFinanciamento.NumFonteFinanciamentoColumn.QualifiedName & ", LEFT(" & DALContab.D_ClassificacaoEconomica.ClassificacaoColumn.QualifiedName & ",8) + " & DALContab.D_ClassificacaoEconomica.AlineaColumn.QualifiedName & " + " & DALContab.D_ClassificacaoEconomica.SubAlineaColumn.QualifiedName & " "
            strSelect = strGroup & " AS Classificacao "
        End If
        '-------------------------------------------------------------------------------
        StrSql = "SELECT " & strSelect & ", SUM(" & DALContab.M_Encargo.ValorTotalComIvaColumn.QualifiedName & ") AS Total "
        StrSql &= "FROM " & DALContab.Tables.M_Encargo & " INNER JOIN "
        StrSql &= DALContab.Tables.D_Folio & " ON " & DALContab.M_Encargo.FK_FolioColumn.QualifiedName & " = " & DALContab.D_Folio.PK_FolioColumn.QualifiedName & " INNER JOIN "
        StrSql &= DALContab.Tables.D_FonteFinanciamento & " ON " & DALContab.D_Folio.FK_FonteFinanciamentoColumn.QualifiedName & " = " & DALContab.D_FonteFinanciamento.PK_FonteFinanciamentoColumn.QualifiedName & " INNER JOIN "
        'REGRA Classificação Económica
        StrSql &= DALContab.Tables.D_ClassificacaoEconomica & " ON " & DALContab.M_Encargo.FK_ClassificacaoEconomicaColumn.QualifiedName & " = " & DALContab.D_ClassificacaoEconomica.PK_ClassificacaoEconomicaColumn.QualifiedName & " "
        ' DataPagamento IS NULL limits this report to unpaid charges, unlike Get_FF and
        ' Get_Disponivel.
        StrSql &= "WHERE (" & DALContab.M_Encargo.FK_EscolaColumn.QualifiedName & " = @IDEscola) AND (" & DALContab.M_Encargo.AnoEconomicoColumn.QualifiedName & " = @Ano) AND (" & DALContab.M_Encargo.DataPagamentoColumn.QualifiedName & " IS NULL) "
        StrSql &= "AND (" & DALContab.M_Encargo.FK_FolioColumn.QualifiedName & " NOT IN " & UtilService.BuildIN(_LFoliosParqueEscolar.SelectMany(Function(x) x.Value).ToList, "") & ") "
        StrSql &= "GROUP BY " & strGroup & " "
        StrSql &= "HAVING (" & DALContab.M_Encargo.FK_FornecedorColumn.QualifiedName & " NOT IN (0, 2)) "
        '- . - . - . - . - . - . - . - . - .
        'Carrego Dados.
        '- . - . - . - . - . - . - . - . - .
        Rs = SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, StrSql, SQL.Parameter(Of Integer)("IDEscola", IDEscola), SQL.Parameter(Of Integer)("Ano", Ano))
        '- . - . - . - . - . - . - . - . - .
        'Carrego todas as Classificações.
        '- . - . - . - . - . - . - . - . - .
        Dim LClass As List(Of String) = Rs.Distinct(Of String)("Classificacao").ToList
        '- . - . - . - . - . - . - . - . - .
        'Obtem Fontes Financiamento
        '- . - . - . - . - . - . - . - . - .
        For Each FonFF As String In _DictFF.Item2
            '- . - . - . - . - . - . - . - . - .
            'Obtem Classificação
            '- . - . - . - . - . - . - . - . - .
            For Each Classif As String In LClass
                '- . - . - . - . - . - . - . - . - .
                'Crio Dictionary de 1
                '- . - . - . - . - . - . - . - . - .
                Dim DictTipoDoc As New Dictionary(Of String, Double)
                '- . - . - . - . - . - . - . - . - .
                'Obtem Fornecedores
                '- . - . - . - . - . - . - . - . - .
                For Each IDForn As Integer In _DictFornecedores.Item2.Keys
                    ' Each funding source and classification pair gets one total per kept supplier
                    ' name (the first of equal names wins), then Outros. Totals reset for each
                    ' supplier. Unlike Get_FF, the empty funding-source entry is not skipped here.
                    Dim TotalDoc As Double = 0
                    '- . - . - . - . - . - . - . - . - .
                    'Valor Empenhos Certa Fonte Financiamento por Fornecedor
                    '- . - . - . - . - . - . - . - . - .
                    'DataTable- Rs
                    Dim LRows() As DataRow = Rs.Select("FK_Fornecedor IN " & UtilService.BuildIN(_DictFornecedoresComuns(IDForn), "") & " AND NumFonteFinanciamento = '" & FonFF.Replace("'", "''") & "' AND Classificacao = '" & Classif.Replace("'", "''") & "'")
                    For Each RowFF As DataRow In LRows
                        TotalDoc += RowFF.Try(Of Double)("Total", 0)
                    Next
                    '- . - . - . - . - . - . - . - . - .
                    'Crio object.
                    '- . - . - . - . - . - . - . - . - .
                    If Not DictTipoDoc.ContainsKey(_DictFornecedores.Item2(IDForn)) Then DictTipoDoc.Add(_DictFornecedores.Item2(IDForn), UtilService.Arredonda(TotalDoc, 2))
                Next
                '- . - . - . - . - . - . - . - . - .
                'Outros
                '- . - . - . - . - . - . - . - . - .
                Dim Total As Double = 0
                '- . - . - . - . - . - . - . - . - .
                'Valor Empenhos Certa Fonte Financiamento por Fornecedor
                '- . - . - . - . - . - . - . - . - .
                'DataTable- Rs
                Dim LRowsOutros() As DataRow = Rs.Select("FK_Fornecedor not IN " & UtilService.BuildIN(_DictFornecedoresComuns.SelectMany(Function(x) x.Value).ToList, "") & "  AND NumFonteFinanciamento = '" & FonFF.Replace("'", "''") & "' AND Classificacao = '" & Classif.Replace("'", "''") & "'")
                For Each RowFF As DataRow In LRowsOutros
                    Total += RowFF.Try(Of Double)("Total", 0)
                Next
                '- . - . - . - . - . - . - . - . - .
                'Crio object.
                '- . - . - . - . - . - . - . - . - .
                DictTipoDoc.Add("Outros", UtilService.Arredonda(Total, 2))
                'Condição se todos os docs = 0
                '- . - . - . - . - . - . - . - . - .
                'addResult
                '- . - . - . - . - . - . - . - . - .
                Dim Lvalores As List(Of Double) = DictTipoDoc.Values.ToList
                ' A pair whose totals, Outros included, are all zero after rounding is dropped.
                ' {A: 0, B: 0, Outros: 0} is skipped; {A: 0, Outros: 12.5} is kept.
                If Not Lvalores.Exists(Function(x) x <> 0) Then Continue For
                ' The key joins the funding number and the classification with " - ", so "X" and
                ' "Y" give "X - Y". Both loops visit distinct values, so ContainsKey matters only
                ' if two joined strings coincide.
                Dim KeyREsult As String = FonFF & " - " & Classif
                If Not Result.ContainsKey(KeyREsult) Then
                    Result.Add(KeyREsult, DictTipoDoc)
                End If

            Next
        Next

        Return Result

    End Function
    'Valores Disponiveis
    Public Function Get_Disponivel(ByVal Ano As Integer, ByVal IDEscola As Integer) As Dictionary(Of String, Dictionary(Of String, Double))

        ' Returns, per kept supplier name and for Outros, the year's totals split into paid
        ' ("Pagamento", DataPagamento set) and unpaid ("Por Pagar", DataPagamento null). The
        ' funding source is grouped on but never filtered, so its rows are summed together.
        Dim Result As New Dictionary(Of String, Dictionary(Of String, Double))
        Dim StrSql As String = ""
        Dim Rs As New DataTable
        Dim strGroup As String

        'Obtem Folhas do Parque Escolar
        Get_FoliosParqueEscolar(Ano, IDEscola)
        'Carrego Tuple Grupo de Fornecedores por Ano.
        GetFornecedores(Ano, IDEscola)
        'Carrego Tuple Grupo de Fontes de Financiamento por Ano.
        GetFF(Ano, IDEscola)

        '1)Obtem Valores da contabilidade.
        strGroup = DALContab.M_Encargo.FK_FornecedorColumn.QualifiedName & ", " & DALContab.D_FonteFinanciamento.NumFonteFinanciamentoColumn.QualifiedName & ", " & DALContab.M_Encargo.DataPagamentoColumn.QualifiedName & " "
        ' Grouping by DataPagamento gives one row per payment date, and the sums below add those
        ' rows back up per supplier.
        StrSql = "SELECT " & strGroup & ", SUM(" & DALContab.M_Encargo.ValorTotalComIvaColumn.QualifiedName & ") AS Total "
        StrSql &= "FROM " & DALContab.Tables.M_Encargo & " INNER JOIN "
        StrSql &= DALContab.Tables.D_Folio & " ON " & DALContab.M_Encargo.FK_FolioColumn.QualifiedName & " = " & DALContab.D_Folio.PK_FolioColumn.QualifiedName & " INNER JOIN "
        StrSql &= DALContab.Tables.D_FonteFinanciamento & " ON " & DALContab.D_Folio.FK_FonteFinanciamentoColumn.QualifiedName & " = " & DALContab.D_FonteFinanciamento.PK_FonteFinanciamentoColumn.QualifiedName & " "
        StrSql &= "WHERE (" & DALContab.M_Encargo.FK_EscolaColumn.QualifiedName & " = @IDEscola) AND (" & DALContab.M_Encargo.AnoEconomicoColumn.QualifiedName & " = @Ano) "
        StrSql &= "AND (" & DALContab.M_Encargo.FK_FolioColumn.QualifiedName & " NOT IN " & UtilService.BuildIN(_LFoliosParqueEscolar.SelectMany(Function(x) x.Value).ToList, "") & ") "
        StrSql &= "GROUP BY " & strGroup & " "
        StrSql &= "HAVING (" & DALContab.M_Encargo.FK_FornecedorColumn.QualifiedName & " NOT IN (0, 2)) "
        '- . - . - . - . - . - . - . - . - .
        'Carrego Dados.
        '- . - . - . - . - . - . - . - . - .
        Rs = SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, StrSql, SQL.Parameter(Of Integer)("IDEscola", IDEscola), SQL.Parameter(Of Integer)("Ano", Ano))
        '- . - . - . - . - . - . - . - . - .
        'Percorro Todos os fornecedores.
        '- . - . - . - . - . - . - . - . - .
        For Each IDForn As Integer In _DictFornecedores.Item2.Keys
            '- . - . - . - . - . - . - . - . - .
            'Crio Dictionary de 1
            '- . - . - . - . - . - . - . - . - .
            Dim DictTipoDoc As New Dictionary(Of String, Double)
            '- . - . - . - . - . - . - . - . - .
            'Valor Empenhos Certa Fonte Financiamento por Fornecedor
            '- . - . - . - . - . - . - . - . - .
            'DataTable- Rs
            ' -> Pagamento.
            Dim TotalPag As Double = 0
            ' Example: rows for supplier 5 of 100 and 50 paid on two dates, plus 30 with no date,
            ' give Pagamento 150 and Por Pagar 30.
            Dim LRows() As DataRow = Rs.Select("FK_Fornecedor IN " & UtilService.BuildIN(_DictFornecedoresComuns(IDForn), "") & " AND DataPagamento IS NOT NULL")
            For Each RowFF As DataRow In LRows
                TotalPag += RowFF.Try(Of Double)("Total", 0)
            Next
            DictTipoDoc.Add("Pagamento", UtilService.Arredonda(TotalPag, 2))
            ' -> Por Pagar.
            Dim TotalPor As Double = 0
            LRows = Rs.Select("FK_Fornecedor IN " & UtilService.BuildIN(_DictFornecedoresComuns(IDForn), "") & " AND DataPagamento IS NULL")
            For Each RowFF As DataRow In LRows
                TotalPor += RowFF.Try(Of Double)("Total", 0)
            Next
            DictTipoDoc.Add("Por Pagar", UtilService.Arredonda(TotalPor, 2))
            '- . - . - . - . - . - . - . - . - .
            'addResult
            '- . - . - . - . - . - . - . - . - .
            If Not Result.ContainsKey(_DictFornecedores.Item2(IDForn)) Then
                Result.Add(_DictFornecedores.Item2(IDForn), DictTipoDoc)
            End If

        Next
        '- . - . - . - . - . - . - . - . - .
        'Add Todos os valores de Outros
        '- . - . - . - . - . - . - . - . - .
        Dim DictOtrosNiv2 As New Dictionary(Of String, Double)
        ' -> Pagamento.
        Dim TotalPag1 As Double = 0
        ' Outros gets the same paid and unpaid split over rows whose supplier is in no equivalence
        ' list.
        Dim LRowsOutros() As DataRow = Rs.Select("FK_Fornecedor not IN " & UtilService.BuildIN(_DictFornecedoresComuns.SelectMany(Function(x) x.Value).ToList, "") & "  AND DataPagamento IS NOT NULL")
        For Each RowFF As DataRow In LRowsOutros
            TotalPag1 += RowFF.Try(Of Double)("Total", 0)
        Next
        DictOtrosNiv2.Add("Pagamento", UtilService.Arredonda(TotalPag1, 2))
        ' -> Por Pagar.
        Dim TotalPor1 As Double = 0
        LRowsOutros = Rs.Select("FK_Fornecedor not IN " & UtilService.BuildIN(_DictFornecedoresComuns.SelectMany(Function(x) x.Value).ToList, "") & "  AND DataPagamento IS NULL")
        For Each RowFF As DataRow In LRowsOutros
            TotalPor1 += RowFF.Try(Of Double)("Total", 0)
        Next
        DictOtrosNiv2.Add("Por Pagar", UtilService.Arredonda(TotalPor1, 2))

        '- . - . - . - . - . - . - . - . - .
        'addResult
        '- . - . - . - . - . - . - . - . - .
        Result.Add("Outros", DictOtrosNiv2)

        Return Result

    End Function
    'Ano Analogo Anterior
    Public Function Get_Analogo(ByVal Ano As Integer, ByVal IDEscola As Integer, ByVal UsaAse As Boolean) As Dictionary(Of String, Dictionary(Of String, Double))

        ' Returns, for each kept supplier name, its totals for the requested year and the two
        ' years before it, keyed by year. The supplier set and equivalence lists come from Ano
        ' alone and are reused for the earlier years.
        Dim Result As New Dictionary(Of String, Dictionary(Of String, Double))
        Dim StrSql As String = ""
        Dim Rs As New DataTable
        Dim RsAse As New DataTable

        'Obtem Folhas do Parque Escolar
        Get_FoliosParqueEscolar(Ano, IDEscola)
        'Carrego Tuple Grupo de Fornecedores por Ano.
        GetFornecedores(Ano, IDEscola)
        'Carrego Tuple Grupo de Fontes de Financiamento por Ano.
        GetFF(Ano, IDEscola)

        '- . - . - . - . - . - . - . - . - .
        'OBTEM ANOS -2 -1 -0
        '- . - . - . - . - . - . - . - . - .
        Dim Anos As List(Of Integer) = {Ano - 2, Ano - 1, Ano}.ToList
        '- . - . - . - . - . - . - . - . - .
        'CRIO LISTA FOLHAS DO PARQUE ESCOLAR DOS TRES ANOS - . - . - . - . - . - . - . - . - .
        Dim ListFolhas As List(Of Integer) = {-999}.ToList
        'Obtem Folhas do Parque Escolar com Rubrica 2 - . - . - . - . - . - . - . - . - .
        StrSql = "SELECT " & DALContab.D_Folio.PK_FolioColumn.QualifiedName & " "
        ' The folio exclusion is rebuilt here for all three years in one query, rather than read
        ' from the single-year cache. ListFolhas starts as {-999} and is replaced only when folios
        ' exist, so its NOT IN list is never empty.
        StrSql &= "FROM " & DALContab.Tables.D_Folio & " INNER JOIN "
        StrSql &= DALContab.Tables.D_RubricasContabilidade & " ON " & DALContab.D_Folio.FK_RubricaDaContabilidadeColumn.QualifiedName & " = " & DALContab.D_RubricasContabilidade.PK_RubricasContabilidadeColumn.QualifiedName & " "
        StrSql &= "WHERE (" & DALContab.D_Folio.FK_EscolaColumn.QualifiedName & " = @IDEscola) AND (" & DALContab.D_Folio.AnoEconomicoColumn.QualifiedName & " IN " & UtilService.BuildIN(Anos, "") & ") "
        StrSql &= "AND ((" & DALContab.D_RubricasContabilidade.RubricaAlineaColumn.QualifiedName & " = 'D0') OR (" & DALContab.D_RubricasContabilidade.SubAlineaColumn.QualifiedName & " = 'D0')) "
        ' Only IDEscola is bound; the years are inlined through BuildIN.
        Rs = SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, StrSql, SQL.Parameter(Of Integer)("IDEscola", IDEscola))
        If Rs.Rows.Count > 0 Then ListFolhas = Rs.Distinct("PK_Folio").ToList

        '- . - . - . - . - . - . - . - . - .
        '1)Obtem Valores da contabilidade.
        '- . - . - . - . - . - . - . - . - .
        StrSql = "SELECT " & DALContab.M_Encargo.FK_FornecedorColumn.QualifiedName & ", " & DALContab.M_Encargo.AnoEconomicoColumn.QualifiedName & ", SUM(" & DALContab.M_Encargo.ValorTotalComIvaColumn.QualifiedName & ") AS Total "
        ' Totals per supplier and year across the three years, excluding those folios, with no
        ' extra-budget or payment filter.
        StrSql &= "FROM " & DALContab.Tables.M_Encargo & " "
        StrSql &= "WHERE (" & DALContab.M_Encargo.FK_EscolaColumn.QualifiedName & " = @IDEscola) AND (" & DALContab.M_Encargo.AnoEconomicoColumn.QualifiedName & " IN  " & UtilService.BuildIN(Anos, "") & ") "
        StrSql &= "AND (" & DALContab.M_Encargo.FK_FolioColumn.QualifiedName & " NOT IN " & UtilService.BuildIN(ListFolhas, "") & ") "
        StrSql &= "GROUP BY " & DALContab.M_Encargo.FK_FornecedorColumn.QualifiedName & ", " & DALContab.M_Encargo.AnoEconomicoColumn.QualifiedName & " "
        StrSql &= "HAVING (" & DALContab.M_Encargo.FK_FornecedorColumn.QualifiedName & " NOT IN (0, 2)) "
        '- . - . - . - . - . - . - . - . - .
        'Carrego Dados.
        '- . - . - . - . - . - . - . - . - .
        Rs = SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, StrSql, SQL.Parameter(Of Integer)("IDEscola", IDEscola))
        '- . - . - . - . - . - . - . - . - .
        'Obtem Valores Ases
        '- . - . - . - . - . - . - . - . - .
        If UsaAse Then

            ' When UsaAse is set, the same totals per supplier and year are read from the
            ' GalmelioAse Encargo table, excluding the same folio keys. Here only supplier 0 is
            ' dropped.
            StrSql = "SELECT " & DALSASE.Encargo.Fk_FornecedorColumn.QualifiedName & ", " & DALSASE.Encargo.AnoEconomicoColumn.QualifiedName & ", SUM(" & DALSASE.Encargo.ValorTotalComIvaColumn.QualifiedName & ") AS Total "
            StrSql &= "FROM " & DALSASE.Tables.Encargo & " "
            StrSql &= "WHERE (" & DALSASE.Encargo.Fk_EscolaColumn.QualifiedName & " = @IDEscola) AND (" & DALSASE.Encargo.AnoEconomicoColumn.QualifiedName & " IN  " & UtilService.BuildIN(Anos, "") & ") "
            StrSql &= "AND (" & DALSASE.Encargo.Fk_FolioColumn.QualifiedName & " NOT IN " & UtilService.BuildIN(ListFolhas, "") & ") "
            StrSql &= "GROUP BY " & DALSASE.Encargo.Fk_FornecedorColumn.QualifiedName & ", " & DALSASE.Encargo.AnoEconomicoColumn.QualifiedName & " "
            StrSql &= "HAVING (" & DALSASE.Encargo.Fk_FornecedorColumn.QualifiedName & " <> 0) "
            '- . - . - . - . - . - . - . - . - .
            'Carrego Dados.
            '- . - . - . - . - . - . - . - . - .
            RsAse = SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.GalmelioAse, StrSql, SQL.Parameter(Of Integer)("IDEscola", IDEscola))

        End If
        '- . - . - . - . - . - . - . - . - .
        'Percorro Todos os fornecedores.
        '- . - . - . - . - . - . - . - . - .
        For Each IDForn As Integer In _DictFornecedores.Item2.Keys
            '- . - . - . - . - . - . - . - . - .
            'Crio Dictionary de 1
            '- . - . - . - . - . - . - . - . - .
            Dim DictTipoDoc As New Dictionary(Of String, Double)
            '- . - . - . - . - . - . - . - . - .
            'Obtem Anos
            '- . - . - . - . - . - . - . - . - .
            For Each CAno As Integer In Anos
                ' Resets for each year. The Integer year later becomes a string key through
                ' implicit conversion, so 2019 is stored as "2019".
                Dim TotalCAno As Double = 0
                '- . - . - . - . - . - . - . - . - .
                'Valor Empenhos Certa Fonte Financiamento por Fornecedor
                '- . - . - . - . - . - . - . - . - .
                'DataTable- Rs
                If IDForn < 0 AndAlso CAno < 2018 Then
                    ' For a negative supplier before 2018, the total comes from the GalmelioAse
                    ' rows using the negated ID alone, without its equivalence list. Every other
                    ' case sums the accounting rows over the equivalence list. Example: Ano 2019
                    ' and supplier -7 read 2017 from RsAse with FK_Fornecedor = 7, and read 2018
                    ' and 2019 from the accounting rows of common[-7].
                    Dim LRows() As DataRow = RsAse.Select("FK_Fornecedor = " & (-1 * IDForn) & " AND AnoEconomico = " & CAno)
                    For Each RowFF As DataRow In LRows
                        TotalCAno += RowFF.Try(Of Double)("Total", 0)
                    Next
                Else
                    Dim LRows() As DataRow = Rs.Select("FK_Fornecedor IN " & UtilService.BuildIN(_DictFornecedoresComuns(IDForn), "") & " AND AnoEconomico = " & CAno)
                    For Each RowFF As DataRow In LRows
                        TotalCAno += RowFF.Try(Of Double)("Total", 0)
                    Next
                End If
                '- . - . - . - . - . - . - . - . - .
                'Crio object.
                '- . - . - . - . - . - . - . - . - .
                DictTipoDoc.Add(CAno, UtilService.Arredonda(TotalCAno, 2))
            Next

            '- . - . - . - . - . - . - . - . - .
            'addResult
            '- . - . - . - . - . - . - . - . - .
            If Not Result.ContainsKey(_DictFornecedores.Item2(IDForn)) Then
                ' The first supplier with a given name wins, as in the other reports. This report
                ' adds no Outros entry.
                Result.Add(_DictFornecedores.Item2(IDForn), DictTipoDoc)
            End If

        Next

        Return Result

    End Function

End Class
End Namespace
