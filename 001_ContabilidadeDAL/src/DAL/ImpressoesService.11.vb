' Builds the two tables of a report for one school and budget year: a detail table with budget,
' receipts, expenses, balance, pending payments and pending requisitions per activity, funding
' source, classification and ASE sector, and a small per-column table that compares receipt totals
' with the summed balances. ImprimirMapaC022b first loads funding requisitions, expense charges,
' SASE charges and budget totals into in-memory DataTables. It then tags requisitions with sectors
' and widens the grouped line table dtOrcamentos with sector lines. Finally it walks every line,
' summing matching rows from the other tables through DataTable.Select filters. The order matters:
' requisitions must carry their sectors before lines borrow them, and dtOrcamentos must be
' complete before the totalling loop reads it.
Imports System.Data.SqlClient
Imports ContabilidadeDAL.DALContab
Imports ContabilidadeDAL.DALDTOs
Imports ContabilidadeDAL.SubSonicHelper
Imports InovarDal
Imports InovarDal.DALSASE
Imports SubSonic
Imports MilaLia.Core.Extensions.Data
Imports MilaLia.Core
Imports MilaLia.Core.SQL

Namespace DAL
Partial Public Class ImpressoesService

    ''' <summary>
    ''' Returns two tables: the detail table first (a sorted copy from 2023 on) and the column
    ''' summary second. UsaSase is only forwarded to GetListaGuiaDescSaldos.
    ''' </summary>
    Public Function ImprimirMapaC022b(IdEscola As Integer, AnoEconomico As Integer, UsaSase As Boolean) As List(Of DataTable)
        Dim o As New OrcamentoService
        Dim lstReturn As New List(Of DataTable)
        Dim dtFinal As New DataTable
        Dim dtFinal02 As New DataTable
        ' Concatenated directly after "IN" / "NOT IN" in the Select filters below, so it must
        ' remain a parenthesised list of quoted values.
        Dim ClassificacoesEconomicasExcluidas As String = "('06.02.03', '11.02.00')"
        Dim lstEncargosExcluidosPKs As New List(Of Integer)({-99})

        Dim bs As New BalanceteService
        ' The list returned here replaces the initial value and feeds the NotIn clause of both
        ' charge queries, keeping these charges out of expenses and pending payments.
        lstEncargosExcluidosPKs = bs.GetListaPKEncargosFolhaCofreComplementar(IdEscola, AnoEconomico)

        ' Used twice: handed to SaseService for the SASE charges, and searched per line to find
        ' the folio key behind the budget lookup.
        Dim ldtFolios As List(Of DTOFolio) = (New FolioService).GetFolios(IdEscola, AnoEconomico, True)

        'Temp Columns
        dtFinal.Columns.Add("Rubrica", GetType(String))
        ' The totalling loop fills this table with a positional Rows.Add, so adding or reordering
        ' columns here needs the same change there.
        dtFinal.Columns.Add("FF", GetType(Integer))
        dtFinal.Columns.Add("Actividade", GetType(Integer))
        dtFinal.Columns.Add("SetorASE", GetType(String))
        dtFinal.Columns.Add("Orcamento", GetType(Double))
        dtFinal.Columns.Add("Receitas", GetType(Double))
        dtFinal.Columns.Add("Despesas", GetType(Double))
        dtFinal.Columns.Add("Saldo", GetType(Double))
        dtFinal.Columns.Add("PPagar", GetType(Double))
        dtFinal.Columns.Add("Requisicao", GetType(Double))
        dtFinal.Columns.Add("FKRubrica", GetType(Integer))
        dtFinal.AcceptChanges()

        ' Receives one row per receipt column, 3 to 7, from the totals of ImprimirMapaC010.
        dtFinal02.Columns.Add("Coluna", GetType(String))
        dtFinal02.Columns.Add("SaldoCaixa", GetType(Double))
        dtFinal02.Columns.Add("SaldoFF", GetType(Double))
        dtFinal02.Columns.Add("Diferenca", GetType(Double))
        dtFinal02.AcceptChanges()


        Dim dtReq As DataTable
        ' Years before 2023 and from 2023 on use different requisition queries; both results must
        ' expose PK_RequisicaoFundosRubrica, FK_SetorASE, MontanteCobrado, FK_Atividade,
        ' FK_FonteFinanciamento, FK_RubricaContabilidade, Valor and DataPagamento, which the
        ' filters below name.
        If AnoEconomico < 2023 Then
            dtReq = GetReqFundosMapaC022_b(IdEscola, AnoEconomico)
        Else
            dtReq = GetReqFundosMapaC022_b2023(IdEscola, AnoEconomico)
        End If
        ' Called before any Select below, which compare FK_SetorASE and MontanteCobrado with 0.
        dtReq.UnNullify


        Dim FF242019 As String = "242019"
        ' From 2017 the number comes from FFService; earlier years keep the literal. It is also
        ' placed unquoted inside a Select filter, so it must stay numeric text.
        If AnoEconomico >= 2017 Then FF242019 = FFService.GetFF_243(AnoEconomico, "019")

        'Verificar Requisição de Fundos!

        Dim qRequisicoes As String
        ' Selects requisition lines on that funding source number for the school and year with a
        ' nonzero value, reaching the ASE movement register through the cofre entry; the inner
        ' joins drop requisitions with no cofre entry or register row.
        qRequisicoes = "SELECT " & DALContab.M_RequisicaoFundosRubricas.FK_RequisicaoFundosColumn.QualifiedName & ", " & _
                 DALContab.M_RequisicaoFundosRubricas.ValorColumn.QualifiedName & ", " & _
                 DALContab.D_RegistoFolhaCofreMovimentoASE.FK_FolhaCofreMovimentoASEColumn.QualifiedName & ", "
        qRequisicoes &= DALContab.M_RequisicaoFundosRubricas.PK_RequisicaoFundosRubricaColumn.QualifiedName & " "
        qRequisicoes &= "FROM " & DALContab.Tables.M_RequisicaoFundos & " INNER JOIN "

        qRequisicoes &= DALContab.Tables.M_RequisicaoFundosRubricas & " ON " & _
                             DALContab.M_RequisicaoFundos.PK_RequisicaoFundosColumn.QualifiedName & " = " & _
                             DALContab.M_RequisicaoFundosRubricas.FK_RequisicaoFundosColumn.QualifiedName & " INNER JOIN "

        qRequisicoes &= DALContab.Tables.D_FonteFinanciamento & " ON " & _
                             DALContab.M_RequisicaoFundosRubricas.FK_FonteFinanciamentoColumn.QualifiedName & " = " & _
                             DALContab.D_FonteFinanciamento.PK_FonteFinanciamentoColumn.QualifiedName & " INNER JOIN "

        qRequisicoes &= DALContab.Tables.M_FolhaCofreEntrada & " ON " & _
                             DALContab.M_RequisicaoFundos.PK_RequisicaoFundosColumn.QualifiedName & " = " & _
                             DALContab.M_FolhaCofreEntrada.FK_RequisicaoFundosContabilidadeColumn.QualifiedName & " INNER JOIN "

        qRequisicoes &= DALContab.Tables.D_RegistoFolhaCofreMovimentoASE & " ON " & _
                             DALContab.M_FolhaCofreEntrada.FK_FolhaCofreColumn.QualifiedName & " = " & _
                             DALContab.D_RegistoFolhaCofreMovimentoASE.FK_FolhaCofreColumn.QualifiedName & " "

        qRequisicoes &= "WHERE (" & DALContab.D_FonteFinanciamento.NumFonteFinanciamentoColumn.QualifiedName & " = @FF242019) " & _
                      "AND (" & DALContab.M_RequisicaoFundos.FK_EscolaColumn.QualifiedName & " = @IdEscola) " & _
                      "AND (" & DALContab.M_RequisicaoFundos.AnoEconomicoColumn.QualifiedName & " = @AnoEconomico) AND "
        qRequisicoes &= "(" & DALContab.M_RequisicaoFundosRubricas.ValorColumn.QualifiedName & " <> 0) "


        ' School and year go in the parameter array, the funding source number as the first
        ' parameter.
        Dim dtRequisficoesASE As DataTable = Q(ConnString.SubsonicProviderHelpers.Contabilidade, qRequisicoes, Parameter("FF242019", FF242019), {Parameter("IdEscola", IdEscola), Parameter("AnoEconomico", AnoEconomico)})

        ' Each ASE requisition line tags at most one untagged row of dtReq with the movement's
        ' sector, and only when the movement's four totals add up exactly to the requisition
        ' value. Example: credit 100 plus three zeros against Valor 100 tags the row with
        ' MontanteCobrado 100; 99.99 against 100 leaves it untouched.
        For Each dr As DataRow In dtRequisficoesASE.Rows
            'Vamos ver se já temos Folha de Cofre Criadas 
            Dim FK_FolhaCofreMovimentoASE As Integer = dr.Try("FK_FolhaCofreMovimentoASE", 0)
            Dim Valor As Double = dr.Try("Valor", 0.0)
            If FK_FolhaCofreMovimentoASE = 0 Then
                ' Não há Folha de Cofre Correspondente! A Requisição de Fundos Não Corresponde a nada. Não listar de ASE!
            Else
                Dim PK_RequisicaoFundosRubrica As Integer = dr.Try("PK_RequisicaoFundosRubrica", 0)
                ' MontanteCobrado = 0 keeps a row already accepted from being tagged again; only
                ' the first match, drRows(0), is changed.
                Dim drRows() As DataRow = dtReq.Select("PK_RequisicaoFundosRubrica = " & PK_RequisicaoFundosRubrica & " AND FK_SetorASE = 0 AND MontanteCobrado = 0")
                If drRows Is Nothing OrElse drRows.Count = 0 Then Continue For
                Dim FolhaCofre As New FolhaCofreMovimento(FK_FolhaCofreMovimentoASE)
                ' Skips when the movement does not load as an existing record.
                If FolhaCofre.IsNew Then Continue For
                ' Plain Double sum compared with = against Valor, so any rounding difference
                ' rejects the match.
                Dim TotalMovimentoCofre As Double = FolhaCofre.ReceitasDespesasCredito + FolhaCofre.ReceitasDespesasDebito + FolhaCofre.MovimentoBancarioCredito + FolhaCofre.MovimentoBancarioDebito

                If TotalMovimentoCofre = Valor Then
                    'Vamos aceitar esta Requisição (atualizar a Rubrica de ASE!)
                    drRows(0)("FK_SetorASE") = FolhaCofre.Fk_Sector
                    drRows(0)("MontanteCobrado") = Valor
                End If
            End If
        Next
        ' Commits the sector tags; the receipt and requisition sums later filter on FK_SetorAse
        ' and read MontanteCobrado for sector lines.
        dtReq.AcceptChanges()

        Dim dsReceitaDespesa As New DataSet
        ' Charges are grouped by payment date among other keys, so paid and unpaid totals land in
        ' separate rows that the "DataPagamento is (not) NULL" filters later split into expenses
        ' and pending payments.
        If AnoEconomico <= 2016 Then

            dsReceitaDespesa = DALContab.DB.Select(New SubSonic.Aggregate(D_Folio.FK_AtividadeColumn, "IDAtividade", AggregateFunction.GroupBy), _
                                                   New SubSonic.Aggregate(D_Folio.FK_FonteFinanciamentoColumn, "IDFF", AggregateFunction.GroupBy), _
                                                   New SubSonic.Aggregate(D_Folio.ClassificacaoEconomicaColumn, "Rubrica", AggregateFunction.GroupBy), _
                                                   New SubSonic.Aggregate(M_Encargo.ValorTotalComIvaColumn, "Total", AggregateFunction.Sum), _
                                                   New SubSonic.Aggregate(M_Encargo.DataPagamentoColumn, "DataPagamento", AggregateFunction.GroupBy), _
                                                   New SubSonic.Aggregate(D_ClassificacaoEconomica.ClassificacaoColumn, "ClassificacaoEcon", AggregateFunction.GroupBy), _
                                                   New SubSonic.Aggregate(D_ClassificacaoEconomica.AlineaColumn, "ClassificacaoEconAlinea", AggregateFunction.GroupBy), _
                                                   New SubSonic.Aggregate(D_ClassificacaoEconomica.SubAlineaColumn, "ClassificacaoEconSubAlinea", AggregateFunction.GroupBy), _
                                                   New SubSonic.Aggregate(D_Folio.AlineaColumn, "FolioAlinea", AggregateFunction.GroupBy) _
                                                               ).From(M_Encargo.Schema) _
                                    .InnerJoin(D_Folio.PK_FolioColumn, M_Encargo.FK_FolioColumn) _
                                    .LeftOuterJoin(D_ClassificacaoEconomica.PK_ClassificacaoEconomicaColumn, M_Encargo.FK_ClassificacaoEconomicaColumn) _
                                    .Where(M_Encargo.Columns.FK_Escola).IsEqualTo(IdEscola) _
                                    .And(M_Encargo.Columns.AnoEconomico).IsEqualTo(AnoEconomico) _
                                    .And(M_Encargo.Columns.PK_Encargo).NotIn(lstEncargosExcluidosPKs) _
                                    .ExecuteDataSet()
        Else
            ' From 2017 the grouping also includes PKFolio, which only the 2017-and-later
            ' totalling filters use, and charges with a nonzero FK_EncargoSASE are left out;
            ' sector lines get their amounts from the SASE charges instead.
            dsReceitaDespesa = DALContab.DB.Select(New SubSonic.Aggregate(D_Folio.FK_AtividadeColumn, "IDAtividade", AggregateFunction.GroupBy), _
                                   New SubSonic.Aggregate(D_Folio.FK_FonteFinanciamentoColumn, "IDFF", AggregateFunction.GroupBy), _
                                   New SubSonic.Aggregate(D_Folio.ClassificacaoEconomicaColumn, "Rubrica", AggregateFunction.GroupBy), _
                                   New SubSonic.Aggregate(M_Encargo.ValorTotalComIvaColumn, "Total", AggregateFunction.Sum), _
                                   New SubSonic.Aggregate(M_Encargo.DataPagamentoColumn, "DataPagamento", AggregateFunction.GroupBy), _
                                   New SubSonic.Aggregate(D_ClassificacaoEconomica.ClassificacaoColumn, "ClassificacaoEcon", AggregateFunction.GroupBy), _
                                   New SubSonic.Aggregate(D_ClassificacaoEconomica.AlineaColumn, "ClassificacaoEconAlinea", AggregateFunction.GroupBy), _
                                   New SubSonic.Aggregate(D_ClassificacaoEconomica.SubAlineaColumn, "ClassificacaoEconSubAlinea", AggregateFunction.GroupBy), _
                                   New SubSonic.Aggregate(D_Folio.AlineaColumn, "FolioAlinea", AggregateFunction.GroupBy), _
                                   New SubSonic.Aggregate(D_Folio.PK_FolioColumn, "PKFolio", AggregateFunction.GroupBy) _
                                               ).From(M_Encargo.Schema) _
                .InnerJoin(D_Folio.PK_FolioColumn, M_Encargo.FK_FolioColumn) _
                .LeftOuterJoin(D_ClassificacaoEconomica.PK_ClassificacaoEconomicaColumn, M_Encargo.FK_ClassificacaoEconomicaColumn) _
                .Where(M_Encargo.Columns.FK_Escola).IsEqualTo(IdEscola) _
                .And(M_Encargo.Columns.AnoEconomico).IsEqualTo(AnoEconomico) _
                .And(M_Encargo.Columns.PK_Encargo).NotIn(lstEncargosExcluidosPKs) _
                .And(M_Encargo.Columns.FK_EncargoSASE).IsEqualTo(0) _
                .ExecuteDataSet()
        End If
        Dim Sase As New SaseService()


        Dim drAseSaldos As DataTable
        ' One row per SASE charge group with activity, funding source, classification, folio
        ' alinea, sector, folio, total and payment date, used both to add sector lines and to
        ' total them.
        drAseSaldos = Sase.GetEncargosParaDiscriminacaoSaldos(IdEscola, AnoEconomico, ldtFolios)

        ' Budget values summed per folio; the totalling loop looks them up by the folio key
        ' resolved from ldtFolios.
        Dim dsOrcamento As DataSet = DALContab.DB.Select(New SubSonic.Aggregate(E_Orcamento.Fk_FolioColumn, "IDFolio", AggregateFunction.GroupBy), _
                                                   New SubSonic.Aggregate(E_OrcamentoValores.ValorColumn, "Total", AggregateFunction.Sum) _
                                                   ).From(E_Orcamento.Schema) _
                                    .InnerJoin(E_OrcamentoValores.FK_OrcamentoColumn, E_Orcamento.PK_OrcamentoColumn) _
                                    .Where(E_Orcamento.Columns.FK_Escola).IsEqualTo(IdEscola) _
                                    .And(E_Orcamento.Columns.AnoEconomico).IsEqualTo(AnoEconomico) _
                                    .ExecuteDataSet()

        ' As with the requisitions, the query depends on the year. The positional Rows.Add calls
        ' below pass IDAtividade, IDFF, IDRubrica, Atividade, FF, Rubrica, SubAlinea and
        ' FK_SetorASE in that order, so the result must have its columns in that order.
        Dim dtOrcamentos As DataTable
        If AnoEconomico < 2023 Then
            dtOrcamentos = GetReqFundosMapaC022b_Agrupado(IdEscola, AnoEconomico)
        Else
            dtOrcamentos = GetReqFundosMapaC022b_Agrupado2023(IdEscola, AnoEconomico)
        End If
        dtOrcamentos.UnNullify

        'EXCEÇÃO do teContasModels.DFolio: (Data de pagamento é null)
        Dim drMapaC022b() As DataRow = dtOrcamentos.Select("FF = " & FF242019 & " AND FK_SetorASE = 0")
        For Each dr As DataRow In drMapaC022b
            Dim PK_FF As Integer = dr.Try("IDFF", 0)
            Dim IDAtividade As Integer = dr.Try("IDAtividade", 0)
            Dim IDFR As Integer = dr.Try("IDRubrica", 0)

            Dim drReq() As DataRow = dtReq.Select("FK_Atividade = " & IDAtividade & " AND FK_FonteFinanciamento = " & PK_FF & " AND FK_RubricaContabilidade = " & IDFR & " AND FK_SetorASE <> 0")

            If drReq IsNot Nothing AndAlso drReq.Count > 0 Then
                dr.Item("FK_SetorASE") = drReq(0).Item("FK_SetorASE")
            End If
        Next

        'EXCEÇÃO do Sase (Data de pagamento é null)
        For Each dr As DataRow In drAseSaldos.Rows
            Dim IDAtividade As Integer = dr.Try("IDAtividade", 0)
            Dim PK_FF As Integer = dr.Try("IDFF", 0)
            Dim Rubrica As String = dr.Try("Rubrica", "")
            Dim Alinea As String = dr.Try("FolioAlinea", "")
            Dim FF As String = dr.Try("FF", "0")
            ' Blank text is stored as "0" in the new line, like a missing value.
            If Trim(FF) = "" Then FF = "0"
            Dim Atividade As String = dr.Try("Atividade", "0")
            If Trim(Atividade) = "" Then Atividade = "0"
            Dim IDFR As Integer = dr.Try("IDRubrica", 0)
            Dim FK_SetorASE As Integer = dr.Try("FK_Setor", 0)

            'Verificar se já existe a Rubrica de ASE na dtOrcamentos; caso não exista, adicionar!
            Dim drMapaASE() As DataRow = dtOrcamentos.Select("IDAtividade = " & IDAtividade & " AND IDFF = " & PK_FF & " AND Rubrica = '" & Rubrica & "' AND SubAlinea = '" & Alinea & "' AND FK_SetorASE = " & FK_SetorASE & "")
            If drMapaASE.Count = 0 AndAlso Not (IDAtividade = 0 OrElse PK_FF = 0 OrElse IDFR = 0) Then
                dtOrcamentos.Rows.Add(IDAtividade, PK_FF, IDFR, Atividade, FF, Rubrica, Alinea, FK_SetorASE)
            End If
        Next

        'EXCEÇÃO do teContasModels.DFolio: (Data de pagamento é null e não há SASE!)
        Dim drMapaC022b_NULL() As DataRow = dtOrcamentos.Select("FK_SetorASE = 0")
        For Each dr As DataRow In drMapaC022b_NULL
            Dim IDAtividade As Integer = dr.Try("IDAtividade", 0)
            Dim PK_FF As Integer = dr.Try("IDFF", 0)
            Dim Rubrica As String = dr.Try("Rubrica", "")
            Dim Alinea As String = dr.Try("SubAlinea", "")
            Dim FF As String = dr.Try("FF", "0")
            If Trim(FF) = "" Then FF = "0"
            Dim Atividade As String = dr.Try("Atividade", "0")
            If Trim(Atividade) = "" Then Atividade = "0"
            Dim IDFR As Integer = dr.Try("IDRubrica", 0)

            Dim drEncargos() As DataRow = drAseSaldos.Select("IDAtividade = " & IDAtividade & " AND IDFF = " & PK_FF & " AND Rubrica = '" & Rubrica & "' AND FolioAlinea = '" & Alinea & "'")
            If drEncargos.Count > 0 Then
                'Vamos buscar a lista de Setores ASE únicos para este Folio!
                Dim lstSetores As List(Of String) = drEncargos.Distinct(Of String)("AbreviaturaSetorBase").ToList()
                For i As Integer = 0 To lstSetores.Count - 1
                    ' Only the first charge for this abbreviation supplies the sector key of the
                    ' new line.
                    Dim drEnc() As DataRow = drAseSaldos.Select("IDAtividade = " & IDAtividade & " AND IDFF = " & PK_FF & " AND Rubrica = '" & Rubrica & "' AND FolioAlinea = '" & Alinea & "' And AbreviaturaSetorBase = '" & lstSetores(i) & "'")

                    ' Skips sectors for which the previous loop, or an earlier pass of this one,
                    ' already added a line.
                    If dtOrcamentos.Select("IDAtividade = " & IDAtividade & " AND IDFF = " & PK_FF & " AND Rubrica = '" & Rubrica & "' AND SubAlinea = '" & Alinea & "' AND FK_SetorASE = " & drEnc(0).Try("FK_Setor", 0) & "").Count > 0 Then Continue For

                    dtOrcamentos.Rows.Add(IDAtividade, PK_FF, IDFR, Atividade, FF, Rubrica, Alinea, drEnc(0).Try("FK_Setor", 0))
                Next
            End If
        Next

        'Agora já não há problema para buscar as Guias de Saldos!! Adicionar aos Debitos Saldos!
        Dim gService = New GuiasService
        ' Balance discounts are gathered by year. Before 2016, every RP guide counts. From 2021,
        ' only type "RAP" counts, and from 2024 "RNAPNC" as well. Years 2016 to 2020 leave the
        ' list empty. A guide counts only when its payment falls strictly after 31 January of the
        ' year: a payment on 15 February is included, one on 31 January is not.
        Dim lstGuiasDesc As New List(Of DTOGuiaDescSaldos)
        Dim lstGuiasDescAnosAnteriores As List(Of DTOGuias)
        If AnoEconomico < 2016 Then
            lstGuiasDescAnosAnteriores = gService.GetListaGuiasRP(AnoEconomico)
            For Each dtoGuia As DTOGuias In lstGuiasDescAnosAnteriores.Where(Function(x) x.Pagamento <> "")
                If UtilService.CDateMinha(dtoGuia.Pagamento).Date > New DateTime(AnoEconomico, 1, 31).Date Then
                    lstGuiasDesc.AddRange(gService.GetListaGuiaDescSaldos(dtoGuia.PK_NGuia, IdEscola, AnoEconomico, dtoGuia.FK_FF, UsaSase))
                End If
            Next
        ElseIf AnoEconomico >= 2021 Then
            lstGuiasDescAnosAnteriores = gService.GetListaGuiasRP(AnoEconomico)

            Dim mapaguiasdesc = New List(Of DTOGuias)
            If AnoEconomico >= 2024 Then
                mapaguiasdesc = lstGuiasDescAnosAnteriores.FindAll(Function(x) {"RAP", "RNAPNC"}.Contains(x._TipoDeGuiaRepSaldos) AndAlso x.Pagamento <> "")
            Else
                mapaguiasdesc = lstGuiasDescAnosAnteriores.FindAll(Function(x) x._TipoDeGuiaRepSaldos = "RAP" AndAlso x.Pagamento <> "")
            End If

            For Each dtoGuia As DTOGuias In mapaguiasdesc
                If UtilService.CDateMinha(dtoGuia.Pagamento).Date > New DateTime(AnoEconomico, 1, 31).Date Then
                    lstGuiasDesc.AddRange(gService.GetListaGuiaDescSaldos(dtoGuia.PK_NGuia, IdEscola, AnoEconomico, dtoGuia.FK_FF, UsaSase))
                End If
            Next

            ' Copies the classification key into FK_Rubrica, so the 2021-and-later match on
            ' FK_Rubrica = IDFR in the totalling loop finds these discounts; items with a key of 0
            ' or less keep their FK_Rubrica.
            If AnoEconomico >= 2023 AndAlso lstGuiasDesc.Count > 0 Then
                'Em 2023 em diante, toDOs os descontos de saldos também tem Rubrica Contabilidade e poderemos associar aos Afetar Rubricas de Cabimento
                For Each item In lstGuiasDesc
                    If item._FKClassificacaoEconomica > 0 Then
                        item.FK_Rubrica = item._FKClassificacaoEconomica
                    End If
                Next
            End If
        End If

        ' Running totals across all lines: lines whose funding source text starts with the
        ' GetFF_111 prefix add to saldoCaixa, all others to saldoCaixaFF. These feed the Coluna 3
        ' and Coluna 4 rows of the summary.
        Dim saldoCaixa = 0.0
        Dim saldoCaixaFF As Double = 0.0

        ' Caches sector abbreviations, so each Sector record loads once even when many lines share
        ' it.
        Dim dicSetoresASE As New Dictionary(Of Integer, String)
        'Vamos navegar dtOrcamentos
        For Each dr As DataRow In dtOrcamentos.Rows
            Dim FF As Integer = dr.Try("IDFF", 0)
            Dim IDAtividade As Integer = dr.Try("IDAtividade", 0)
            Dim IDFR As Integer = dr.Try("IDRubrica", 0)
            Dim FFS As String = dr.Try("FF", "")
            Dim ATVS As String = dr.Try("Atividade", "")
            Dim Rubrica As String = dr.Try("Rubrica", "")
            Dim Alinea As String = dr.Try("SubAlinea", "")
            Dim FK_SetorASE As Integer = dr.Try("FK_SetorASE", 0)
            Dim SetoresASE As String = ""
            Dim Rubricas As String = ""
            Dim FoliosDaRubrica As New List(Of Integer)
            ' From 2017, lines with a rubric key are totalled by folio; an empty folio list gets
            ' -1, so the IN list built from it always has an entry.
            If AnoEconomico >= 2017 AndAlso IDFR <> 0 Then
                FoliosDaRubrica = (New FolioService).GetListaPKFolio(IdEscola, AnoEconomico, IDFR, FF, IDAtividade)
                If FoliosDaRubrica.Count = 0 Then
                    FoliosDaRubrica.Add(-1)
                End If
            End If

            Dim PKFolio As Integer = 0
            Dim drF As DTOFolio
            ' PKFolio stays 0 when no folio matches, and the budget lookup then filters on IDFolio
            ' = 0.
            drF = ldtFolios.FirstOrDefault(Function(x) x.FK_Atividade = IDAtividade AndAlso x.FK_FonteFinanciamento = FF AndAlso x.Classificacao_Folio = Rubrica AndAlso x.ClassifAlinea_Folio = Alinea)
            If drF IsNot Nothing Then PKFolio = drF.PK_Folio

            If FK_SetorASE <> 0 Then
                'aqui, só nos interessa Sectores ASE
                If Not dicSetoresASE.ContainsKey(FK_SetorASE) Then
                    Dim setor = New Sector(FK_SetorASE)
                    dicSetoresASE.Add(FK_SetorASE, setor.AbreviaturaSector)
                End If
                SetoresASE = dicSetoresASE(FK_SetorASE)
            End If


            Dim Orcamento = 0.0
            Dim Receitas = 0.0
            Dim Despesas = 0.0
            Dim Saldo = 0.0
            Dim PPagar = 0.0
            Dim Requisicao = 0.0

            Dim drsO() As DataRow = dsOrcamento.Tables(0).Select("IDFolio = " & PKFolio & "")
            For Each draO As DataRow In drsO
                Orcamento += draO.Try("Total", 0.0)
            Next

            ' Receipts are paid requisitions on the same keys and sector. Sector-0 lines add
            ' Valor, while sector lines add MontanteCobrado, the value set when the requisition
            ' was tagged.
            Dim drsR() As DataRow = dtReq.Select("FK_FonteFinanciamento = " & FF & " AND FK_Atividade = " & IDAtividade & " AND FK_RubricaContabilidade = " & IDFR & " AND FK_SetorAse = " & FK_SetorASE & " AND DataPagamento is not NULL")
            For Each drR As DataRow In drsR
                If FK_SetorASE = 0 Then
                    Receitas += drR.Try("Valor", 0.0)
                Else
                    Receitas += drR.Try("MontanteCobrado", 0.0)
                End If
            Next

            'Este select é para os Filhos!

            If AnoEconomico >= 2017 AndAlso IDFR <> 0 Then
                If FK_SetorASE = 0 Then
                    Dim drsD01 = dsReceitaDespesa.Tables(0).Select("IDFF = " & FF & " AND IDAtividade = " & IDAtividade & " AND PKFolio IN " & UtilService.BuildIN(FoliosDaRubrica, "") & " AND DataPagamento is not NULL")
                    For Each drD01 As DataRow In drsD01
                        Despesas += drD01.Try("Total", 0.0)
                    Next
                Else
                    Dim drdD02 = drAseSaldos.Select("IDFF = " & FF & " AND IDAtividade = " & IDAtividade & " AND FK_Setor = " & FK_SetorASE & " AND FK_Folio IN " & UtilService.BuildIN(FoliosDaRubrica, "") & " AND DataPagamento is not NULL")
                    For Each drD02 As DataRow In drdD02
                        Despesas += drD02.Try("Total", 0.0)
                    Next
                End If
            Else
                ' Before 2017, lines are matched by classification text instead. A "D0" line takes
                ' only the charges in the excluded classifications or with folio alinea D0, and
                ' every other line takes the rest, so no charge row is counted by both kinds.
                If Alinea <> "D0" Then
                    If FK_SetorASE = 0 Then
                        Dim drsD01 = dsReceitaDespesa.Tables(0).Select("IDFF = " & FF & " AND IDAtividade = " & IDAtividade & " AND Rubrica = '" & Rubrica & "' AND ClassificacaoEcon NOT IN " & ClassificacoesEconomicasExcluidas & " AND FolioAlinea <> 'D0' AND DataPagamento is not NULL")
                        For Each drD01 As DataRow In drsD01
                            Despesas += drD01.Try("Total", 0.0)
                        Next
                    Else
                        Dim drdD02 = drAseSaldos.Select("IDFF = " & FF & " AND IDAtividade = " & IDAtividade & " AND Rubrica = '" & Rubrica & "' AND FK_Setor = " & FK_SetorASE & " AND ClassificacaoEcon NOT IN " & ClassificacoesEconomicasExcluidas & " AND FolioAlinea <> 'D0' AND DataPagamento is not NULL")
                        For Each drD02 As DataRow In drdD02
                            Despesas += drD02.Try("Total", 0.0)
                        Next
                    End If
                Else
                    Dim drsD01 = dsReceitaDespesa.Tables(0).Select("IDFF = " & FF & " AND IDAtividade = " & IDAtividade & " AND Rubrica = '" & Rubrica & "' AND (ClassificacaoEcon IN " & ClassificacoesEconomicasExcluidas & " OR FolioAlinea = 'D0') AND DataPagamento is not NULL")
                    For Each drD01 As DataRow In drsD01
                        Despesas += drD01.Try("Total", 0.0)
                    Next
                End If
            End If

            'Vamos aceitar a existência de Folhas de Férias ou de retribuições de Caixa/Banco
            If FK_SetorASE = 0 Then
                'vamos verificar se a Atividade e o Folio têm associados descontos de saldo RP
                If AnoEconomico >= 2021 Then
                    For Each DescSaldo As DTOGuiaDescSaldos In lstGuiasDesc.Where(Function(x) x.FK_Atividade = IDAtividade And x.FK_Rubrica = IDFR)
                        Despesas += DescSaldo.Saldo
                    Next
                Else
                    For Each DescSaldo As DTOGuiaDescSaldos In lstGuiasDesc.Where(Function(x) x._FKClassificacaoEconomica = Rubrica)
                        Despesas += DescSaldo.Saldo
                    Next
                End If
            End If

            ' The balance is rounded once here and stored as is, while the other amounts are
            ' rounded when the row is added. Example: receipts 1000 and expenses 250.5 give 749.5.
            Saldo = UtilService.Arredonda(Receitas - Despesas, 2)
            If FFS.StartsWith(FFService.GetFF_111(AnoEconomico, "")) Then
                saldoCaixa += Saldo
            Else
                saldoCaixaFF += Saldo
            End If

            ' Pending payments use the same branches as expenses, with the payment date NULL
            ' instead of set.
            If AnoEconomico >= 2017 AndAlso IDFR <> 0 Then
                If FK_SetorASE = 0 Then
                    Dim drsP01 = dsReceitaDespesa.Tables(0).Select("IDFF = " & FF & " AND IDAtividade = " & IDAtividade & " AND PKFolio IN " & UtilService.BuildIN(FoliosDaRubrica, "") & " AND DataPagamento is NULL")
                    For Each drP01 As DataRow In drsP01
                        PPagar += drP01.Try("Total", 0.0)
                    Next
                Else
                    Dim drsP02 = drAseSaldos.Select("IDFF = " & FF & " AND IDAtividade = " & IDAtividade & " AND FK_Setor = " & FK_SetorASE & " AND FK_Folio IN " & UtilService.BuildIN(FoliosDaRubrica, "") & " AND DataPagamento is NULL")
                    For Each drP02 As DataRow In drsP02
                        PPagar += drP02.Try("Total", 0.0)
                    Next
                End If
            Else
                If Alinea <> "D0" Then
                    If FK_SetorASE = 0 Then
                        Dim drsP01 = dsReceitaDespesa.Tables(0).Select("IDFF = " & FF & " AND IDAtividade = " & IDAtividade & " AND Rubrica = '" & Rubrica & "' AND ClassificacaoEcon NOT IN " & ClassificacoesEconomicasExcluidas & " AND FolioAlinea <> 'D0' AND DataPagamento is NULL")
                        For Each drP01 As DataRow In drsP01
                            PPagar += drP01.Try("Total", 0.0)
                        Next
                    Else
                        Dim drsP02 = drAseSaldos.Select("IDFF = " & FF & " AND IDAtividade = " & IDAtividade & " AND Rubrica = '" & Rubrica & "' AND FK_Setor = " & FK_SetorASE & " AND ClassificacaoEcon NOT IN " & ClassificacoesEconomicasExcluidas & " AND FolioAlinea <> 'D0' AND DataPagamento is NULL")
                        For Each drP02 As DataRow In drsP02
                            PPagar += drP02.Try("Total", 0.0)
                        Next
                    End If
                Else
                    Dim drsP01 = dsReceitaDespesa.Tables(0).Select("IDFF = " & FF & " AND IDAtividade = " & IDAtividade & " AND Rubrica = '" & Rubrica & "' AND (ClassificacaoEcon IN " & ClassificacoesEconomicasExcluidas & " OR FolioAlinea = 'D0') AND DataPagamento is NULL")
                    For Each drP01 As DataRow In drsP01
                        PPagar += drP01.Try("Total", 0.0)
                    Next
                End If
            End If


            ' Pending requisitions use the same split as receipts, but take rows with no payment
            ' date.
            Dim drsRP02() As DataRow = dtReq.Select("FK_FonteFinanciamento = " & FF & " AND FK_Atividade = " & IDAtividade & " AND FK_RubricaContabilidade = " & IDFR & " AND FK_SetorAse = " & FK_SetorASE & " AND DataPagamento is NULL")
            For Each drR1 As DataRow In drsRP02
                If FK_SetorASE = 0 Then
                    Requisicao += drR1.Try("Valor", 0.0)
                Else
                    Requisicao += drR1.Try("MontanteCobrado", 0.0)
                End If
            Next


            ' A line is written only if at least one amount is nonzero; IDFR goes into FKRubrica.
            If Orcamento <> 0 Or Receitas <> 0 Or Despesas <> 0 Or Saldo <> 0 Or PPagar <> 0 Or Requisicao <> 0 Then
                dtFinal.Rows.Add(Rubrica & " " & Alinea, FFS, ATVS, SetoresASE, UtilService.Arredonda(Orcamento, 2), UtilService.Arredonda(Receitas, 2), UtilService.Arredonda(Despesas, 2), Saldo, UtilService.Arredonda(PPagar, 2), UtilService.Arredonda(Requisicao, 2), IDFR)
            End If
        Next

        'Preparar e Imprimir Tabelinha por Coluna!
        Dim dtRecebimentos = ImprimirMapaC010(IdEscola, AnoEconomico)
        Dim recebimentosCol3 As Double = 0.0
        Dim recebimentosCol4 As Double = 0.0

        Dim recebimentosCol5 As Double = 0.0
        Dim recebimentosCol6 As Double = 0.0
        Dim recebimentosCol7 As Double = 0.0

        For Each dr As DataRow In dtRecebimentos.Select("TipoRegisto = '3'")
            If Not dr.Item("CreditoCol3") Is DBNull.Value Then recebimentosCol3 += CDbl(dr.Item("CreditoCol3"))
            If Not dr.Item("CreditoCol4") Is DBNull.Value Then recebimentosCol4 += CDbl(dr.Item("CreditoCol4"))
            If Not dr.Item("CreditoCol5") Is DBNull.Value Then recebimentosCol5 += CDbl(dr.Item("CreditoCol5"))
            If Not dr.Item("CreditoCol6") Is DBNull.Value Then recebimentosCol6 += CDbl(dr.Item("CreditoCol6"))
            If Not dr.Item("CreditoCol7") Is DBNull.Value Then recebimentosCol7 += CDbl(dr.Item("CreditoCol7"))
        Next

        'dado o valor de cima, iremos adicionar as linhas da forma que queremos
        dtFinal02.Rows.Add("Coluna 3", UtilService.Arredonda(recebimentosCol3, 2), UtilService.Arredonda(saldoCaixa, 3), UtilService.Arredonda(recebimentosCol3 - saldoCaixa, 2))
        dtFinal02.AcceptChanges()

        dtFinal02.Rows.Add("Coluna 4", UtilService.Arredonda(recebimentosCol4, 2), UtilService.Arredonda(saldoCaixaFF, 3), UtilService.Arredonda(recebimentosCol4 - saldoCaixaFF, 2))
        dtFinal02.AcceptChanges()

        ' Columns 5 to 7 have no matching balance, so SaldoFF and Diferenca are written as 0.
        dtFinal02.Rows.Add("Coluna 5", UtilService.Arredonda(recebimentosCol5, 2), 0, 0)
        dtFinal02.AcceptChanges()
        dtFinal02.Rows.Add("Coluna 6", UtilService.Arredonda(recebimentosCol6, 2), 0, 0)
        dtFinal02.AcceptChanges()
        dtFinal02.Rows.Add("Coluna 7", UtilService.Arredonda(recebimentosCol7, 2), 0, 0)
        dtFinal02.AcceptChanges()


        ' From 2023 the detail rows are copied into a clone of the table, ordered by funding
        ' source, activity and rubric, and only rows whose FF is not -999 are kept.
        If AnoEconomico >= 2023 Then
            Dim dtC022B As DataTable = dtFinal.Clone
            dtFinal.Select("FF <> -999", "FF ASC, Actividade ASC, Rubrica ASC").CopyToDataTable(dtC022B, System.Data.LoadOption.Upsert)

            lstReturn.Add(dtC022B)
        Else
            lstReturn.Add(dtFinal)
        End If


        ' The summary table always comes second in the returned list.
        lstReturn.Add(dtFinal02)
        Return lstReturn
    End Function

End Class
End Namespace
