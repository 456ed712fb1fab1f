' Copies a school's open needs lists (RelacaoNecessidades) from one economic year into another,
' once into the accounting tables and once into the SASE tables. Each copy stops if the school
' already has lists in the target year. Otherwise it loads the source year's open lists, tags each
' with its old cabimento number and walks them in that order. Lists already tied to charges are
' skipped, and on the SASE side so are lists with requisitioned lines. Every other list is saved
' anew with its dates moved to 1 January of the new year, its value or product lines re-created
' under the new key, and a fresh cabimento number when any line had one; its ledger entries are
' copied and the old-to-new key pair is logged through AnoEconomicoConfService.GravaRegistoCopia.
Imports System.Data.SqlClient
Imports SubSonic
Imports InovarDal.DalSase
Imports InovarDal

Imports MilaLia.Core.Extensions.Data

Imports System.Collections.Generic
Imports ContabilidadeDAL.DALContab
Imports ContabilidadeDAL.DALDTOs
Imports System.Linq
Imports InovarServices
Imports ContabilidadeDAL.DALGalmelio

Namespace DAL
Partial Public Class RelacaoNecessidadesService

#Region "Copia RelacaoNecessidades"

    ''' <summary>
    ''' Copies the open accounting lists of IDEscola from AnoOrigem to AnoNovo, and does nothing
    ''' when the guard below finds lists already in AnoNovo. The list-number and ledger-entry
    ''' counters are read from AnoNovo once and then advanced in memory, so rows inserted into
    ''' AnoNovo by anything else while this runs are not seen. UtilizadorLOG is stamped on every
    ''' save. Each copied list is finally logged by GravaRegistoCopia with the year before AnoNovo
    ''' as its source year.
    ''' </summary>
    Public Sub CopiaRelacaoNecessidadesContabilidade(IDEscola As Integer, AnoOrigem As Integer, AnoNovo As Integer, UtilizadorLOG As String)
        ' Loads a record by AnoEconomico alone, with no school filter. If AnoNovo has no lists at
        ' all, the record stays new and AndAlso skips the per-school count.
        Dim objRelacaoNecessidadesNovo As New DALContab.M_RelacaoNecessidades(M_RelacaoNecessidades.Columns.AnoEconomico, AnoNovo)
        ' Any list of this school already present in the new year stops the whole copy. This
        ' keeps the copy from running twice.
        If Not objRelacaoNecessidadesNovo.IsNew AndAlso DALContab.DB.Select().From(M_RelacaoNecessidades.Schema) _
                                                    .Where(M_RelacaoNecessidades.Columns.AnoEconomico).IsEqualTo(AnoNovo) _
                                                    .And(M_RelacaoNecessidades.Columns.FK_Escola).IsEqualTo(IDEscola) _
                                                    .ExecuteDataSet.Tables(0).Rows.Count > 0 Then Exit Sub

        ' Helper services are created once and reused for every list in the loop.
        Dim UtilService As New UtilService
        Dim _contasService = New ContasService
        Dim AnoEconomicoCSService = New AnoEconomicoConfService

        '------------------------------------------------------------------------------
        'Obter Todas as RelacaoNecessidades para Copiar
        '------------------------------------------------------------------------------
        Dim DTRelacaoNecessidades As DataTable = DALContab.DB.Select().From(M_RelacaoNecessidades.Schema) _
                                                    .Where(M_RelacaoNecessidades.Columns.AnoEconomico).IsEqualTo(AnoOrigem) _
                                                    .And(M_RelacaoNecessidades.Columns.FK_Escola).IsEqualTo(IDEscola) _
                                                    .And(M_RelacaoNecessidades.Columns.Encerrada).IsEqualTo(0).OrderAsc(M_RelacaoNecessidades.Columns.NumeroRelacao).ExecuteDataSet.Tables(0)
        ' Replaces the source table with a copy that carries NumCabimento and is reordered by it.
        ' The loop below therefore visits lists in cabimento order, not in the NumeroRelacao order
        ' requested from the query.
        DTRelacaoNecessidades = CriaDataTableRelacaoNecComNumeroCabimento(DTRelacaoNecessidades, AnoNovo)

        '-->VERIFICAR QUAIS JA FORAM TRANSFERIDAS
        Dim DtRelacaoNecessidadesValores As DataTable = DALContab.DB.Select(M_RelacaoNecessidadesValores.Columns.FK_RelacaoNecessidades) _
                                                       .From(M_EncargoProdutoRelNecessidadesValor.Schema) _
                                                       .InnerJoin(M_RelacaoNecessidadesValores.PK_RelacaoNecessidadesValorColumn, M_EncargoProdutoRelNecessidadesValor.FK_RelacaoNecessidadesValorColumn) _
                                                       .InnerJoin(M_RelacaoNecessidades.PK_RelacaoNecessidadesColumn, M_RelacaoNecessidadesValores.FK_RelacaoNecessidadesColumn) _
                                                       .Where(M_RelacaoNecessidades.Columns.AnoEconomico).IsEqualTo(AnoOrigem) _
                                                       .ExecuteDataSet.Tables(0)

        ' These are keys of source lists that have a value line linked in
        ' M_EncargoProdutoRelNecessidadesValor; the loop skips them as already carried over. The
        ' join filters by year only, not by school, but it is only tested against keys of this
        ' school's lists.
        Dim ListOfFkRelNecessidadesTransferidos As List(Of Integer) = DataTables.Distinct(DtRelacaoNecessidadesValores, M_RelacaoNecessidadesValores.Columns.FK_RelacaoNecessidades)

        '------------------------------------------------------------------------------
        'Imporate as RelacaoNecessidades
        '------------------------------------------------------------------------------

        Dim NumeroRelacao As Integer
        ' Last ledger entry number of AnoNovo for this school. It keeps growing across all lists,
        ' so the entries of consecutive lists continue one sequence.
        Dim ultimoNumeroMovimentoPOC As Integer = _contasService.GetUltimoNumLancamentoPOC(AnoNovo, IDEscola)
        Dim svrc As New RelacaoNecessidadesService
        ' NumeroRelacao starts from the highest list number already in AnoNovo and is raised only
        ' for source lists that carried a number.
        NumeroRelacao = svrc.GetUltimoNumeroRelacao(AnoNovo)
        Dim NumLancamento As Integer = -1
        For Each Row As DataRow In DTRelacaoNecessidades.Rows
            Dim IDRelacaoNecessidadesOrigem As Integer = DataRows.Try(Row, M_RelacaoNecessidades.Columns.PK_RelacaoNecessidades, 0)
            If ListOfFkRelNecessidadesTransferidos.Contains(IDRelacaoNecessidadesOrigem) Then Continue For 'Se a RelacaoNecessidades já tiver sido transferida para o novo ano, não transferir
            'Atribuir numero RelacaoNecessidades se tiver
            Dim NumeroRelacaoLinha As Integer = DataRows.Try(Of Integer)(Row, M_RelacaoNecessidades.Columns.NumeroRelacao, 0)
            ' Unnumbered lists (NumeroRelacao 0) stay 0 in the new year, and numbered ones are
            ' renumbered consecutively after the last number. Example: last number 5 and source
            ' numbers 3, 0, 7 in loop order give 6, 0, 7. The resulting value also goes to every
            ' ledger entry copied for this list.
            If NumeroRelacaoLinha <> 0 Then
                NumeroRelacao += 1
                NumeroRelacaoLinha = NumeroRelacao
            End If

            ' A key of 0 builds a fresh entity, which is inserted on Save. Its
            ' PK_RelacaoNecessidades can only be used for the child rows after that Save.
            Dim Entity As New DALContab.M_RelacaoNecessidades(0)
            Entity.FK_Escola = IDEscola
            Entity.AnoEconomico = AnoNovo

            Entity.NumeroRelacao = NumeroRelacaoLinha
            Entity.CodigoRelacao = DataRows.Try(Of String)(Row, M_RelacaoNecessidades.Columns.CodigoRelacao, "")
            Entity.FK_Requisitante = DataRows.Try(Of Integer)(Row, M_RelacaoNecessidades.Columns.FK_Requisitante, 0)
            ' Every date of the copy is set to 1 January of AnoNovo. Because day and month are
            ' both 01, the text reads the same in either day-month order.
            Entity.DataRelacao = UtilService.CDateMinha("01-01-" & AnoNovo).Date

            ' The economato, cabimento and autorização dates are only set when the source had one,
            ' so a stage with no date in the source also has none in the copy.
            If Row(M_RelacaoNecessidades.Columns.DataEconomato) IsNot DBNull.Value Then
                Entity.DataEconomato = UtilService.CDateMinha("01-01-" & AnoNovo).Date
            End If

            Entity.Observacoes = DataRows.Try(Of String)(Row, M_RelacaoNecessidades.Columns.Observacoes, "")
            Entity.ObservacoesEconomato = DataRows.Try(Of String)(Row, M_RelacaoNecessidades.Columns.ObservacoesEconomato, "")
            Entity.ObservacoesCabimento = DataRows.Try(Of String)(Row, M_RelacaoNecessidades.Columns.ObservacoesCabimento, "")

            If Row(M_RelacaoNecessidades.Columns.DataCabimento) IsNot DBNull.Value Then
                Entity.DataCabimento = UtilService.CDateMinha("01-01-" & AnoNovo).Date
            End If

            If Row(M_RelacaoNecessidades.Columns.DataAutorizacao) IsNot DBNull.Value Then
                Entity.DataAutorizacao = UtilService.CDateMinha("01-01-" & AnoNovo).Date
            End If


            Entity.ObservacoesAutorizacao = DataRows.Try(Of String)(Row, M_RelacaoNecessidades.Columns.ObservacoesAutorizacao, "")
            ' Copies are always saved open, matching the Encerrada = 0 filter of the source query.
            Entity.Encerrada = False
            Entity.FK_TipoRelacaoNecessidades = DataRows.Try(Of Integer)(Row, M_RelacaoNecessidades.Columns.FK_TipoRelacaoNecessidades, 0)
            Entity.DescricaoTipoRelacaoNecessidades = DataRows.Try(Of String)(Row, M_RelacaoNecessidades.Columns.DescricaoTipoRelacaoNecessidades, "")
            Entity.FK_RelacaoNecessidadeSASE = DataRows.Try(Of Integer)(Row, M_RelacaoNecessidades.Columns.FK_RelacaoNecessidadeSASE, 0)
            Entity.FK_DestinatarioSaida = DataRows.Try(Of Integer)(Row, M_RelacaoNecessidades.Columns.FK_DestinatarioSaida, 0)
            ' Mid keeps the first 50 characters of the prefix plus user name, so a long
            ' UtilizadorLOG loses its tail and a short one is kept whole.
            Entity.Save(Mid("Novo Ano " & AnoNovo & "-" & UtilizadorLOG, 1, 50))

            '-->COPIA RELACAO NECESSIDADES VALOESS

            Dim DSRelacaoNecessidadesValores As DataSet = DALContab.DB.Select() _
                                                       .From(M_RelacaoNecessidadesValores.Schema) _
                                                       .Where(M_RelacaoNecessidadesValores.Columns.FK_RelacaoNecessidades).IsEqualTo(IDRelacaoNecessidadesOrigem) _
                                                       .ExecuteDataSet
            ' Set when any copied line has Cabimentacao; it decides whether the new list gets a
            ' cabimento number.
            Dim isantescabimentacao As Boolean = False
            For Each Rowr As DataRow In DSRelacaoNecessidadesValores.Tables(0).Rows
                Dim EntityMov As New DALContab.M_RelacaoNecessidadesValores(0)
                ' Child lines point at the key assigned by the Save above, not at the source list.
                EntityMov.FK_RelacaoNecessidades = Entity.PK_RelacaoNecessidades
                EntityMov.FK_Produto = DataRows.Try(Of Integer)(Rowr, M_RelacaoNecessidadesValores.Columns.FK_Produto, 0)
                EntityMov.Quantidade = DataRows.Try(Of Double)(Rowr, M_RelacaoNecessidadesValores.Columns.Quantidade, 0.0R)
                EntityMov.ValorUnitario = DataRows.Try(Of Double)(Rowr, M_RelacaoNecessidadesValores.Columns.ValorUnitario, 0.0R)
                EntityMov.StockExistente = DataRows.Try(Of Double)(Rowr, M_RelacaoNecessidadesValores.Columns.StockExistente, 0.0R)
                EntityMov.FK_ClassificacaoEconomica = DataRows.Try(Of Integer)(Rowr, M_RelacaoNecessidadesValores.Columns.FK_ClassificacaoEconomica, 0)
                EntityMov.FK_Folio = DataRows.Try(Of Integer)(Rowr, M_RelacaoNecessidadesValores.Columns.FK_Folio, 0)
                EntityMov.Cabimentacao = DataRows.Try(Of Boolean)(Rowr, M_RelacaoNecessidadesValores.Columns.Cabimentacao, False)
                EntityMov.Autorizacao = DataRows.Try(Of Boolean)(Rowr, M_RelacaoNecessidadesValores.Columns.Autorizacao, False)
                EntityMov.FK_RequisicaoProduto = DataRows.Try(Of Integer)(Rowr, M_RelacaoNecessidadesValores.Columns.FK_RequisicaoProduto, 0)
                EntityMov.FK_RegistoDiarioFaturas = DataRows.Try(Of Integer)(Rowr, M_RelacaoNecessidadesValores.Columns.FK_RegistoDiarioFaturas, 0)
                EntityMov.FK_Iva = DataRows.Try(Of Integer)(Rowr, M_RelacaoNecessidadesValores.Columns.FK_Iva, 0)
                EntityMov.ValorTotalComIva = DataRows.Try(Of Double)(Rowr, M_RelacaoNecessidadesValores.Columns.ValorTotalComIva, 0.0R)
                Dim Cabimentacao As Boolean = DataRows.Try(Of Boolean)(Rowr, M_RelacaoNecessidadesValores.Columns.Cabimentacao, False)
                EntityMov.Save(Mid("Novo Ano " & AnoNovo & "-" & UtilizadorLOG, 1, 50))
                If Cabimentacao Then
                    isantescabimentacao = True
                End If
            Next

            Dim NumeroCabimento As Integer = 0
            ' A cabimento number is drawn per list by reading the last one in AnoNovo afresh and
            ' adding one, then recorded with GuardaCabimento. Lists visited in NumCabimento order
            ' thus receive their new numbers in that same relative order.
            If isantescabimentacao Then
                NumeroCabimento = svrc.GetUltimoNumeroCabimento(AnoNovo) + 1
                svrc.GuardaCabimento(Entity.PK_RelacaoNecessidades, 0, AnoNovo, NumeroCabimento, UtilizadorLOG)
            End If

            '-->COPIA MOVIMENTOS POC
            Dim ObjTabLancPoc = UtilsSNCService.GetTableNameLancamentosPOC(AnoOrigem)
            ' Ledger entries of the source list come from the year-specific POC table of
            ' AnoOrigem, whose name UtilsSNCService supplies. They are ordered by NumeroLancamento
            ' so that rows of one entry sit together for the renumbering below.
            Dim dtMovimentos As DataTable = DALContab.DB.Select().From(ObjTabLancPoc._NomeTabela) _
             .Where(ObjTabLancPoc._NomeTabelaPCampos & "[FK_RelacaoNecessidade]").IsEqualTo(IDRelacaoNecessidadesOrigem) _
             .OrderAsc(ObjTabLancPoc._NomeTabelaPCampos & "[NumeroLancamento]").ExecuteDataSet.Tables(0)

            ' Holds the keys that some other entry cancels through AnuladoDePK_LancamentoPOC. It
            ' stays empty when the list has no entries, because Distinct only runs on a non-empty
            ' table.
            Dim PksLanFaturaCliesteAnulcao As New List(Of Integer)

            If dtMovimentos.Rows.Count > 0 Then
                PksLanFaturaCliesteAnulcao = dtMovimentos.Distinct("AnulacaoDePK_LancamentoPOC").ToList
            End If
            ' Reset for every list, so the first kept row of each list always opens a new entry
            ' number.
            NumLancamento = -1
            For Each Rowx As DataRow In dtMovimentos.Rows
                Dim PK_Lancamento As Integer = DataRows.Try(Rowx, "PK_LancamentoPOC", 0)
                Dim FK_LancamentoAnulacao As Integer = DataRows.Try(Rowx, "AnulacaoDePK_LancamentoPOC", 0)
                Dim NumeroLancamento As Integer = DataRows.Try(Rowx, "NumeroLancamento", 0)
                ' Cancelling entries and the entries they cancel are both left out, so a cancelled
                ' pair never reaches AnoNovo.
                If FK_LancamentoAnulacao > 0 Then
                    Continue For
                End If
                If PksLanFaturaCliesteAnulcao.Contains(PK_Lancamento) Then
                    Continue For
                End If

                ' Rows that share a source NumeroLancamento share one new number, and a new number
                ' is drawn only when the source number changes. Example: last number 40 and kept
                ' rows numbered 12, 12, 15 become 41, 41, 42. Skipped rows draw no number because
                ' they leave the loop before this test.
                If NumeroLancamento <> NumLancamento Then

                    ultimoNumeroMovimentoPOC += 1
                    NumLancamento = NumeroLancamento

                End If


                ' Each kept row is written to AnoNovo with the new entry number, the list's new
                ' NumeroRelacao (which may be 0) and its new key.
                SaveInGetFromTableLancPocService.SaveLancPoc_CopiaRelNec(Rowx, AnoNovo, ultimoNumeroMovimentoPOC, NumeroRelacaoLinha, Entity.PK_RelacaoNecessidades, UtilizadorLOG)

            Next

            '-->REGISTO DE COPIA
            AnoEconomicoCSService.GravaRegistoCopia("RELNECESSIDADES", AnoNovo - 1, IDRelacaoNecessidadesOrigem, AnoNovo, Entity.PK_RelacaoNecessidades, UtilizadorLOG)

        Next

    End Sub

    ''' <summary>
    ''' Returns a copy of the source lists with an extra integer NumCabimento column, sorted by
    ''' NumCabimento and then NumeroRelacao. The numbers come from GetDcCabimentosContabilidade for
    ''' the year before AnoNovo, and a list with no entry there gets 0. If the table has no
    ''' PK_RelacaoNecessidades column, it is returned unchanged and without NumCabimento.
    ''' </summary>
    Private Function CriaDataTableRelacaoNecComNumeroCabimento(DTRelacaoNecessidades As DataTable, AnoNovo As Integer) As DataTable
        Dim DTCopiaRelacaoNecessidades As New DataTable
        If Not DTRelacaoNecessidades.Columns.Contains(M_RelacaoNecessidades.Columns.PK_RelacaoNecessidades) Then Return DTRelacaoNecessidades
        Dim rncserv As New RelacaoNecessidadesService
        Dim dcNumerosCabimento As Dictionary(Of Integer, DTODadosCabimento) = rncserv.GetDcCabimentosContabilidade(AnoNovo - 1)
        ' Columns are recreated by name and type only, which is enough for ImportRow below;
        ' constraints and keys of the source table are not carried over.
        For Each col As DataColumn In DTRelacaoNecessidades.Columns
            DTCopiaRelacaoNecessidades.Columns.Add(New DataColumn(col.ColumnName, col.DataType))
        Next
        ' Guards against a source that already has NumCabimento, since adding a second column with
        ' the same name throws.
        If Not DTCopiaRelacaoNecessidades.Columns.Contains("NumCabimento") Then
            DTCopiaRelacaoNecessidades.Columns.Add("NumCabimento", GetType(Integer))
        End If
        DTCopiaRelacaoNecessidades.AcceptChanges()
        For Each rnRow As DataRow In DTRelacaoNecessidades.Rows
            Dim PkRelNec As Integer = DataRows.Try(rnRow, M_RelacaoNecessidades.Columns.PK_RelacaoNecessidades, 0)
            Dim NumeroCabimento As Integer = 0
            If dcNumerosCabimento.ContainsKey(PkRelNec) Then
                NumeroCabimento = dcNumerosCabimento.Item(PkRelNec).NumeroCabimento
            End If
            ' ImportRow appends at the end, so the last row is the one just imported and is the
            ' one that receives its cabimento number.
            DTCopiaRelacaoNecessidades.ImportRow(rnRow)
            DTCopiaRelacaoNecessidades.Rows(DTCopiaRelacaoNecessidades.Rows.Count - 1).Item("NumCabimento") = NumeroCabimento
        Next
        ' The sorted view is turned into a new table with ToTable, and that table is what the
        ' caller loops over.
        DTCopiaRelacaoNecessidades = DTCopiaRelacaoNecessidades.Sort("NumCabimento," & M_RelacaoNecessidades.Columns.NumeroRelacao, True).ToTable
        DTCopiaRelacaoNecessidades.AcceptChanges()
        Return DTCopiaRelacaoNecessidades
    End Function

#End Region

#Region "Copia RelacaoNecessidades"

    ''' <summary>
    ''' Mirrors the accounting copy on the SASE tables and does nothing unless TemProgramaASE is
    ''' True. Unlike that copy, every carried list gets a new Numero. The cabimento number goes
    ''' through SaseService.GravaRelacaoNecessidades rather than GuardaCabimento. Ledger entries are
    ''' copied by CopiaLancamentosRelNecSASE, and the copy is logged under RELNECESSIDADES_SASE.
    ''' </summary>
    Public Sub CopiaRelacaoNecessidadesSASE(IDEscola As Integer, AnoOrigem As Integer, AnoNovo As Integer, UtilizadorLOG As String, TemProgramaASE As Boolean)
        If TemProgramaASE = False Then
            Exit Sub
        End If
        ' Same once-per-year guard as the accounting copy: any list of this school in AnoNovo stops it.
        Dim objRelacaoNecessidadesNovo As New RelacaoNecessidade(RelacaoNecessidade.Columns.AnoEconomico, AnoNovo)
        If Not objRelacaoNecessidadesNovo.IsNew AndAlso DalSase.DB.Select().From(RelacaoNecessidade.Schema) _
                                                    .Where(RelacaoNecessidade.Columns.AnoEconomico).IsEqualTo(AnoNovo) _
                                                    .And(RelacaoNecessidade.Columns.Fk_Escola).IsEqualTo(IDEscola) _
                                                    .ExecuteDataSet.Tables(0).Rows.Count > 0 Then
            Exit Sub
        End If
        Dim _contasService = New ContasService
        Dim AnoEconomicoCSService = New AnoEconomicoConfService
        '------------------------------------------------------------------------------
        'Obter Todas as RelacaoNecessidades para Copiar
        '------------------------------------------------------------------------------
        Dim DTRelacaoNecessidades As DataTable = DalSase.DB.Select().From(RelacaoNecessidade.Schema) _
                                                    .Where(RelacaoNecessidade.Columns.AnoEconomico).IsEqualTo(AnoOrigem) _
                                                    .And(RelacaoNecessidade.Columns.Fk_Escola).IsEqualTo(IDEscola) _
                                                    .And(RelacaoNecessidade.Columns.Encerrada).IsEqualTo(0) _
                                                    .OrderAsc(RelacaoNecessidade.Columns.Numero).ExecuteDataSet.Tables(0)
        '-->ADICIONAR NUMERO DE CABIMENTO
        DTRelacaoNecessidades = CriaDataTableRelacaoNecSASEComNumeroCabimento(DTRelacaoNecessidades, AnoNovo)

        '-->VERIFICAR QUAIS JA FORAM TRANSFERIDAS
        Dim DtRelacaoNecessidadesValores As DataTable = DalSase.DB.Select(RelacaoNecessidadesProduto.Columns.Fk_RelacaoNecessidade) _
                                                       .From(EncargoProdutoRelNecessidadesProduto.Schema) _
                                                       .InnerJoin(RelacaoNecessidadesProduto.Pk_RelacaoNecessidadeProdutoColumn, EncargoProdutoRelNecessidadesProduto.Fk_RelacaoNecessidadesValorColumn) _
                                                       .InnerJoin(RelacaoNecessidade.Pk_RelacaoNecessidadeColumn, RelacaoNecessidadesProduto.Fk_RelacaoNecessidadeColumn) _
                                                       .Where(RelacaoNecessidade.Columns.AnoEconomico).IsEqualTo(AnoNovo - 1) _
                                                       .ExecuteDataSet.Tables(0)

        ' Lists of the year before AnoNovo that have a product line tied to a charge are skipped.
        ' Both this query and the next filter on AnoNovo - 1, not on AnoOrigem.
        Dim ListOfFkRelNecessidadesTransferidos As List(Of Integer) = DataTables.Distinct(DtRelacaoNecessidadesValores, RelacaoNecessidadesProduto.Columns.Fk_RelacaoNecessidade)

        ' Also collects lists of that year with any product line whose Fk_Requisicao is not 0, so
        ' requisitioned lists are not copied either.
        Dim DtRelacaoNecessidadesRequisitadas As DataTable = DalSase.DB.Select(RelacaoNecessidadesProduto.Columns.Fk_RelacaoNecessidade) _
                                                       .From(RelacaoNecessidade.Schema) _
                                                       .InnerJoin(RelacaoNecessidadesProduto.Fk_RelacaoNecessidadeColumn, RelacaoNecessidade.Pk_RelacaoNecessidadeColumn) _
                                                       .Where(RelacaoNecessidade.Columns.AnoEconomico).IsEqualTo(AnoNovo - 1) _
                                                       .And(RelacaoNecessidadesProduto.Columns.Fk_Requisicao).IsNotEqualTo(0) _
                                                       .ExecuteDataSet.Tables(0)

        If DtRelacaoNecessidadesRequisitadas.Rows.Count > 0 Then
            ' AddRange may add keys that are already in the list; Contains answers the same either
            ' way.
            ListOfFkRelNecessidadesTransferidos.AddRange(DataTables.Distinct(DtRelacaoNecessidadesRequisitadas, RelacaoNecessidadesProduto.Columns.Fk_RelacaoNecessidade))
        End If

        '------------------------------------------------------------------------------
        'Importara RelacaoNecessidades
        '------------------------------------------------------------------------------

        Dim NumeroRelacao As Integer = 0

        Dim ultimoNumeroMovimentoPOC As Integer = 0
        ' Last ledger entry number of AnoNovo for this school. It is read once, before the loop,
        ' and handed to CopiaLancamentosRelNecSASE for each list.
        ultimoNumeroMovimentoPOC = _contasService.GetUltimoNumLancamentoPOC(AnoNovo, IDEscola)

        ' Here every copied list takes the next number, even when its source Numero was 0.
        ' Example: last number 5 and three copied lists give 6, 7 and 8.
        NumeroRelacao = GetUltimoNumeroRelacao(AnoNovo)
        For Each Row As DataRow In DTRelacaoNecessidades.Rows
            Dim IDRelacaoNecessidadesOrigem As Integer = DataRows.Try(Row, RelacaoNecessidade.Columns.Pk_RelacaoNecessidade, 0)
            If ListOfFkRelNecessidadesTransferidos.Contains(IDRelacaoNecessidadesOrigem) Then Continue For 'Se a RelacaoNecessidades já tiver sido transferida para o novo ano, não transferir
            '--------------------------------------------------------------
            'Atribuir numero RelacaoNecessidades
            NumeroRelacao = NumeroRelacao + 1
            ' A key of 0 builds a new SASE list. Its Pk_RelacaoNecessidade exists only after the
            ' Save below, which therefore has to run before the product lines are created.
            Dim Entity As New RelacaoNecessidade(0)
            Entity.Fk_Escola = IDEscola
            Entity.AnoEconomico = AnoNovo

            Entity.Numero = NumeroRelacao
            Entity.Codigo = DataRows.Try(Of String)(Row, RelacaoNecessidade.Columns.Codigo, "")
            Entity.Fk_Requisitante = DataRows.Try(Of Integer)(Row, RelacaoNecessidade.Columns.Fk_Requisitante, 0)
            Entity.DataRelacao = DAL.UtilService.CDateMinha("01-01-" & AnoNovo).Date

            ' As in the accounting copy, each stage date is moved to 1 January of AnoNovo only
            ' when the source row had one.
            If Row(RelacaoNecessidade.Columns.DataEconomato) IsNot DBNull.Value Then
                Entity.DataEconomato = DAL.UtilService.CDateMinha("01-01-" & AnoNovo).Date
            End If

            Entity.ObservacoesRelacao = DataRows.Try(Of String)(Row, RelacaoNecessidade.Columns.ObservacoesRelacao, "")
            Entity.ObservacoesEconomato = DataRows.Try(Of String)(Row, RelacaoNecessidade.Columns.ObservacoesEconomato, "")
            Entity.ObservacoesCabimentacao = DataRows.Try(Of String)(Row, RelacaoNecessidade.Columns.ObservacoesCabimentacao, "")

            If Row(RelacaoNecessidade.Columns.DataCabimentacao) IsNot DBNull.Value Then
                Entity.DataCabimentacao = DAL.UtilService.CDateMinha("01-01-" & AnoNovo).Date
            End If

            If Row(RelacaoNecessidade.Columns.DataAutorizacao) IsNot DBNull.Value Then
                Entity.DataAutorizacao = DAL.UtilService.CDateMinha("01-01-" & AnoNovo).Date
            End If

            Entity.ObservacoesAutorizacao = DataRows.Try(Of String)(Row, RelacaoNecessidade.Columns.ObservacoesAutorizacao, "")
            ' Always saved open, in line with the Encerrada = 0 filter on the source lists.
            Entity.Encerrada = False
            Entity.Fk_ClEconomica = DataRows.Try(Of Integer)(Row, RelacaoNecessidade.Columns.Fk_ClEconomica, 0)
            Entity.ClEconomica = DataRows.Try(Of String)(Row, RelacaoNecessidade.Columns.ClEconomica, "")
            Entity.Fk_Sector = DataRows.Try(Of Integer)(Row, RelacaoNecessidade.Columns.Fk_Sector, 0)
            Entity.Ff = DataRows.Try(Of String)(Row, RelacaoNecessidade.Columns.Ff, "")
            Entity.Atividade = DataRows.Try(Of String)(Row, RelacaoNecessidade.Columns.Atividade, "")
            Entity.Fk_Folio = DataRows.Try(Of Integer)(Row, RelacaoNecessidade.Columns.Fk_Folio, 0)
            Entity.Save(Mid("Novo Ano " & AnoNovo & "-" & UtilizadorLOG, 1, 50))

            '-->COPIA RELACAO NECESSIDADES VALOESS

            Dim DSRelacaoNecessidadesValores As DataSet = DalSase.DB.Select() _
                                                       .From(RelacaoNecessidadesProduto.Schema) _
                                                       .Where(RelacaoNecessidadesProduto.Columns.Fk_RelacaoNecessidade).IsEqualTo(IDRelacaoNecessidadesOrigem) _
                                                       .ExecuteDataSet
            Dim isantescabimentacao As Boolean = False
            For Each Rowr As DataRow In DSRelacaoNecessidadesValores.Tables(0).Rows
                Dim EntityMov As New RelacaoNecessidadesProduto(0)
                ' Each product line is attached to the new list's key, and the source list is left
                ' untouched.
                EntityMov.Fk_RelacaoNecessidade = Entity.Pk_RelacaoNecessidade
                EntityMov.Fk_Produto = DataRows.Try(Of Integer)(Rowr, RelacaoNecessidadesProduto.Columns.Fk_Produto, 0)
                EntityMov.Quantidade = DataRows.Try(Of Double)(Rowr, RelacaoNecessidadesProduto.Columns.Quantidade, 0.0R)
                EntityMov.ValorUnitario = DataRows.Try(Of Double)(Rowr, RelacaoNecessidadesProduto.Columns.ValorUnitario, 0.0R)
                EntityMov.Stock = DataRows.Try(Of Double)(Rowr, RelacaoNecessidadesProduto.Columns.Stock, 0.0R)
                EntityMov.Fk_Rdf = DataRows.Try(Of Integer)(Rowr, RelacaoNecessidadesProduto.Columns.Fk_Rdf, 0)
                EntityMov.Cabimento = DataRows.Try(Of Boolean)(Rowr, RelacaoNecessidadesProduto.Columns.Cabimento, False)
                EntityMov.Autorizacao = DataRows.Try(Of Boolean)(Rowr, RelacaoNecessidadesProduto.Columns.Autorizacao, False)
                EntityMov.Fk_Requisicao = DataRows.Try(Of Integer)(Rowr, RelacaoNecessidadesProduto.Columns.Fk_Requisicao, 0)
                EntityMov.Fk_Iva = DataRows.Try(Of Integer)(Rowr, RelacaoNecessidadesProduto.Columns.Fk_Iva, 0)
                EntityMov.ValorTotalComIva = DataRows.Try(Of Double)(Rowr, RelacaoNecessidadesProduto.Columns.ValorTotalComIva, 0.0R)
                Dim Cabimentacao As Boolean = DataRows.Try(Of Boolean)(Rowr, RelacaoNecessidadesProduto.Columns.Cabimento, False)

                EntityMov.Save(Mid("Novo Ano " & AnoNovo & "-" & UtilizadorLOG, 1, 50))
                If Cabimentacao Then
                    isantescabimentacao = True
                End If
            Next
            Dim NumeroCabimento As Integer = 0
            ' The cabimento number is only computed here, as the last one in AnoNovo plus one. A
            ' list with no line in cabimento passes 0. The value is then handed on to
            ' GravaRelacaoNecessidades below.
            If isantescabimentacao Then
                NumeroCabimento = GetUltimoNumeroCabimento(AnoNovo)
                NumeroCabimento = NumeroCabimento + 1
            End If

            ' The DTO gathers the new list's values. The next call reads only its key, its number,
            ' the four observation texts and its cabimento number.
            Dim EntitySASE As New DALDTOsSASE.DTORelacaoNecessidades(Entity.Pk_RelacaoNecessidade, Entity.Fk_Requisitante, Entity.Fk_Sector, -1, "", Entity.Numero, "", "01-01-1900", "01-01-1900",
                                           "01-01-1900", "01-01-1900", 0, 0, Entity.ObservacoesRelacao, Entity.ObservacoesEconomato, Entity.ObservacoesCabimentacao, Entity.ObservacoesAutorizacao, AnoNovo, Entity.Atividade, Entity.Ff, Entity.Fk_ClEconomica,
                                            Entity.ClEconomica, Entity.Encerrada, 0.0R, Entity.Fk_Folio, NumeroCabimento)

            Dim svc = New SaseService
            ' After this call, the list's ledger entries are copied by CopiaLancamentosRelNecSASE
            ' with the running entry number, the new key and the new list number.
            svc.GravaRelacaoNecessidades(EntitySASE.PK_RelacaoNecessidade, EntitySASE.NumeroRelacaoNecessidade, EntitySASE.ObsRelacao, EntitySASE.ObsEconomato, EntitySASE.ObsCabimentacao, EntitySASE.ObsAutorizacao, EntitySASE.NumeroCabimento, -1, AnoNovo, UtilizadorLOG)

            '-->REGISTO DE COPIA
            CopiaLancamentosRelNecSASE(AnoNovo, IDRelacaoNecessidadesOrigem, ultimoNumeroMovimentoPOC, Entity.Pk_RelacaoNecessidade, NumeroRelacao, "")

            ' Logs the old and new keys under RELNECESSIDADES_SASE, again with AnoNovo - 1 as the
            ' source year.
            AnoEconomicoCSService.GravaRegistoCopia("RELNECESSIDADES_SASE", AnoNovo - 1, IDRelacaoNecessidadesOrigem, AnoNovo, Entity.Pk_RelacaoNecessidade, UtilizadorLOG)

        Next

    End Sub

#End Region

End Class
End Namespace
