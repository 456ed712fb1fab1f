' Reads and maintains cost centres for a school and economic year, and builds an auxiliary
' trial-balance view of money moving through each cost centre. The validation and edit methods
' query D_CentroCustos directly through the DALContab query builder.
' GetPagamentosRecebimentosCentroCustos drives the balance view: it calls five source methods
' (charges with an RDF, uncollected settlements, revenue notes, initial balances and fund
' requisitions). It merges their movement DTOs by a date/cost-centre/description key, sorts them
' by date and groups them per cost centre, with initial balances first. Movement dates travel as
' strings, so DataOrdenacao parses them back for ordering.
Imports ContabilidadeDAL.DALDTOs
Imports MilaLia.Core
Imports MilaLia.Core.Extensions
Imports MilaLia.Core.Extensions.Data
Imports DTOLibSASE = InovarServices.DALDTOsSASE

Namespace DAL
''' <summary>
''' Has no fields; every method builds its own queries and helper services, so calls do not depend
''' on one another's state.
''' </summary>
Public Class CentroCustosService

    ''' <summary>
    ''' Returns every cost centre of the school for one economic year, ordered by name, whether
    ''' active or not. GetPagamentosRecebimentosCentroCustos uses this list to look up names by
    ''' primary key.
    ''' </summary>
    Public Function GetCentroCustos(ByVal IDEscola As Integer, ByVal AnoEconomico As Integer) As List(Of DTOCentroCustos)

        Dim result As New List(Of DTOCentroCustos)

        Dim CentroCustos As DataSet = DALContab.DB.Select().
            From(DALContab.D_CentroCustos.Schema).
            Where(DALContab.D_CentroCustos.Columns.FK_Escola).IsEqualTo(IDEscola).
            And(DALContab.D_CentroCustos.Columns.AnoEconomico).IsEqualTo(AnoEconomico).
            OrderAsc(DALContab.D_CentroCustos.Columns.NomeCentroCustos).
            ExecuteDataSet

        For Each item As DataRow In CentroCustos.Tables(0).Rows

            ' Try falls back to the given default (0, "" or False) when a column value cannot be
            ' read, so a row with nulls still yields a DTO.
            result.Add(New DTOCentroCustos(item.Try("PK_CentroCustos", 0),
                                           item.Try(Of String)("Sigla", ""),
                                           item.Try(Of String)("NomeCentroCustos", ""),
                                           item.Try("AnoEconomico", 0),
                                           item.Try(Of Boolean)("CCAtivo", False)))

        Next

        Return result

    End Function

    ''' <summary>
    ''' Returns True when another cost centre of the same school and year already uses this Sigla.
    ''' The PK_CentroCustos &lt;&gt; pkCusto filter leaves out the record being edited. For example,
    ''' saving cost centre 5 with its own unchanged sigla finds no other row and returns False.
    ''' </summary>
    Public Function CheckSiglaJaExiste(ByVal pkCusto As Integer, ByVal Sigla As String, ByVal IDEscola As Integer, ByVal AnoEconomico As Integer) As Boolean

        'CheckSiglaJaExiste
        Dim SiglaJaExiste As DataSet = DALContab.DB.Select(DALContab.D_CentroCustos.Columns.PK_CentroCustos).
            From(DALContab.D_CentroCustos.Schema).
            Where(DALContab.D_CentroCustos.Columns.FK_Escola).IsEqualTo(IDEscola).
            And(DALContab.D_CentroCustos.Columns.PK_CentroCustos).IsNotEqualTo(pkCusto).
            And(DALContab.D_CentroCustos.Columns.Sigla).IsEqualTo(Sigla).
            And(DALContab.D_CentroCustos.Columns.AnoEconomico).IsEqualTo(AnoEconomico).
            ExecuteDataSet()

        ' Any matching row means a conflict; only the primary key column is selected, because just
        ' the count is used.
        Return (SiglaJaExiste.Tables(0).Rows.Count <> 0)

    End Function

    ''' <summary>
    ''' Same check as CheckSiglaJaExiste, but on NomeCentroCustos: a duplicate name in another cost
    ''' centre of the same school and year returns True.
    ''' </summary>
    Public Function CheckDescricaoJaExiste(ByVal pkCusto As Integer, ByVal Descricao As String, ByVal IDEscola As Integer, ByVal AnoEconomico As Integer) As Boolean

        'CheckDescricaoJaExiste
        Dim DescricaoJaExiste As DataSet = DALContab.DB.Select(DALContab.D_CentroCustos.Columns.PK_CentroCustos).
            From(DALContab.D_CentroCustos.Schema).
            Where(DALContab.D_CentroCustos.Columns.FK_Escola).IsEqualTo(IDEscola).
            And(DALContab.D_CentroCustos.Columns.PK_CentroCustos).IsNotEqualTo(pkCusto).
            And(DALContab.D_CentroCustos.Columns.NomeCentroCustos).IsEqualTo(Descricao).
            And(DALContab.D_CentroCustos.Columns.AnoEconomico).IsEqualTo(AnoEconomico).
            ExecuteDataSet()

        Return (DescricaoJaExiste.Tables(0).Rows.Count <> 0)

    End Function

    ''' <summary>
    ''' Writes the DTO into a D_CentroCustos record built from DTO.PK_CentroCustos and saves it with
    ''' LogUtilizadorIP. The school and year come from the parameters and override anything the DTO
    ''' might imply.
    ''' </summary>
    Public Sub SaveCentroCustos(ByVal DTO As DTOCentroCustos, ByVal IDEscola As Integer, ByVal anoEconomico As Integer, ByVal LogUtilizadorIP As String)

        Dim Aux As New DALContab.D_CentroCustos(DTO.PK_CentroCustos)

        ' School and year are taken from the caller's context rather than from the DTO, so a
        ' record is always stored under the current school and year.
        Aux.FK_Escola = IDEscola
        Aux.AnoEconomico = anoEconomico
        Aux.Sigla = DTO.Sigla_CentroCustos
        Aux.NomeCentroCustos = DTO.Nome_CentroCustos
        Aux.CCAtivo = DTO._Ativo
        ' Persists the record; LogUtilizadorIP is passed to Save alongside the write.
        Aux.Save(LogUtilizadorIP)

    End Sub

    ''' <summary>
    ''' Removes the cost centre by primary key through the static Delete. Callers can consult
    ''' CheckPodeApagarCC first to see whether charges still reference it.
    ''' </summary>
    Public Sub DeleteCC(ByVal idCC As Integer, ByVal Utilizador As String, ByVal EnderecoIP As String)

        Dim Aux As New DALContab.D_CentroCustos(idCC)

        DALContab.D_CentroCustos.Delete(idCC)

    End Sub

    ''' <summary>
    ''' Deletion is allowed only when no row in M_EncargoCentroCustos references this cost centre.
    ''' Other tables that point to cost centres are not checked here.
    ''' </summary>
    Public Function CheckPodeApagarCC(ByVal pkCC As Integer) As Boolean
        ' Verificar se existem encargos associados
        Dim Encargos As DataTable = DALContab.DB.Select(DALContab.M_EncargoCentroCustos.Columns.FK_CentroCustos).
            From(DALContab.M_EncargoCentroCustos.Schema).
            Where(DALContab.M_EncargoCentroCustos.Columns.FK_CentroCustos).IsEqualTo(pkCC).
            ExecuteDataSet.Tables(0)

        ' An empty result means no charge is allocated to the cost centre, so it may be deleted.
        If (Encargos.Rows.Count = 0) Then
            Return True
        Else
            Return False
        End If

    End Function

    ''' <summary>
    ''' Returns True when at least one of the given ids belongs to a cost centre whose CCAtivo flag
    ''' is 0. Callers can use this to spot inactive cost centres in a selection.
    ''' </summary>
    Public Function CheckTemCentroCustosInativos(ByVal LstIdsCentroCustos As List(Of Integer)) As Boolean

        Dim CentroCustosInactivos As DataSet = DALContab.DB.Select(DALContab.D_CentroCustos.Columns.PK_CentroCustos).
            From(DALContab.D_CentroCustos.Schema).
            Where(DALContab.D_CentroCustos.Columns.CCAtivo).IsEqualTo(0).
            And(DALContab.D_CentroCustos.Columns.PK_CentroCustos).In(LstIdsCentroCustos).
            ExecuteDataSet

        Return (CentroCustosInactivos.Tables(0).Rows.Count > 0)

    End Function

#Region " View Balancetes Auxiliar "

#Region " Pagamentos / Despesas "


    ''' <summary>
    ''' DadosBalanceteAuxiliarPagamentos
    ''' Dados Pagamentos
    ''' </summary>
    ''' <param name="AnoEconomico"></param>
    ''' <param name="LstIdsCentroCustos"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function GetPagamentosCentroCustos(ByVal IdEscola As Integer, ByVal AnoEconomico As Integer, LstIdsCentroCustos As List(Of Integer)) As List(Of DTOBalanceteAuxiliarMovimento)

        ' Produces one payment movement per charge/cost-centre allocation. The cost-centre id is
        ' the first field, the paid value goes in the payment column, and its negative goes in the
        ' balance.
        Dim result As New List(Of DTOBalanceteAuxiliarMovimento)

        ' An empty selection returns an empty list at once, before any charge service is queried.
        If LstIdsCentroCustos.Count = 0 Then
            Return result
        End If

        ' Encargos
        Dim EncargoService As New EncargosService
        ' Fetches every charge/cost-centre allocation of the year; the next line narrows it to the
        ' requested cost centres.
        Dim LstCentroCustosEncargos As List(Of DTOEncargoCentroCusto) = EncargoService.GetCentroCustosEncargos(AnoEconomico)
        ' RemoveAll drops allocations whose cost centre is not in the selection, so all later
        ' steps see only requested cost centres.
        LstCentroCustosEncargos.RemoveAll(Function(x) (Not LstIdsCentroCustos.Contains(x.FK_CentroCusto)))

        'OriundosContabilidade 
        Dim LstEncargosOriContabNRDFContab = LstCentroCustosEncargos.FindAll(Function(x) x.Fk_Encargo > 0 AndAlso x.FK_EncargoASE = 0)
        ' Allocations of charges recorded in accounting have Fk_Encargo > 0 and no ASE link.
        ' Distinct ids keep the GetEncargo call from loading the same charge twice.
        Dim LstIdsEncargos = (From x As DTOEncargoCentroCusto In LstEncargosOriContabNRDFContab Select x.Fk_Encargo).Distinct.ToList
        Dim LstEncargos As New List(Of DTOEncargo)
        Dim dictEncargos As New Dictionary(Of Integer, DTOEncargo)
        If LstIdsEncargos.Count > 0 Then
            Dim EncargosService As New EncargosService
            LstEncargos = EncargosService.GetEncargo(LstIdsEncargos, False)
            ' Charges whose Numero_RDF equals Nothing are discarded, so their allocations never
            ' reach the dictionary and are skipped in the loop below.
            LstEncargos = LstEncargos.FindAll(Function(x) x.Numero_RDF <> Nothing)
            For Each Enc As DTOEncargo In LstEncargos
                ' The ContainsKey guard keeps Add from throwing if GetEncargo returns the same
                ' primary key more than once.
                If Not dictEncargos.ContainsKey(Enc.PK_Encargo) Then
                    dictEncargos.Add(Enc.PK_Encargo, Enc)
                End If
            Next
        End If

        'OriundosASE
        Dim LstEncargosOriContabNRDFASE As New List(Of DTOLibSASE.DTOEncargo)
        ' Allocations linked to a charge from the ASE source are resolved through the SASE
        ' EncargosService, which is scoped by IdEscola as well as by id.
        Dim LstEncargosOriundosASE = LstCentroCustosEncargos.FindAll(Function(x) x.FK_EncargoASE > 0)
        Dim LstIdsEncargosASE = (From x As DTOEncargoCentroCusto In LstEncargosOriundosASE Select x.FK_EncargoASE).Distinct.ToList
        Dim dictEncargosASE As New Dictionary(Of Integer, DTOLibSASE.DTOEncargo)
        If LstIdsEncargosASE.Count > 0 Then

            Dim EncargosServiceASE As New InovarServices.SASE.EncargosService
            LstEncargosOriContabNRDFASE = EncargosServiceASE.GetEncargo(IdEscola, LstIdsEncargosASE)
            ' Applies the same RDF-number filter as for accounting charges, so only ASE charges
            ' with an RDF number are reported.
            LstEncargosOriContabNRDFASE = LstEncargosOriContabNRDFASE.FindAll(Function(x) x.Numero_RDF <> Nothing)
            For Each Enc As DTOLibSASE.DTOEncargo In LstEncargosOriContabNRDFASE
                If Not dictEncargosASE.ContainsKey(Enc.PK_Encargo) Then
                    dictEncargosASE.Add(Enc.PK_Encargo, Enc)
                End If
            Next
        End If

        '  verificar aqui os encargos pagos e nao pagos
        For Each Enc As DTOEncargoCentroCusto In LstCentroCustosEncargos

            ' Fk_Encargo is tested first. An allocation whose charge was filtered out (no RDF
            ' number) is skipped by Continue For instead of raising a KeyNotFoundException.
            Dim EncC = Enc
            If Enc.Fk_Encargo > 0 Then
                If Not dictEncargos.ContainsKey(Enc.Fk_Encargo) Then Continue For
                Dim Encargo As DTOEncargo = dictEncargos(Enc.Fk_Encargo)
                ' An RDF date that IsDate rejects becomes an empty string. DataOrdenacao later
                ' turns that into Date.MinValue, so such movements sort first.
                Dim Data As String = If(IsDate(Encargo.Data_RDF), Encargo.Data_RDF, "")
                Dim Descricao As String = "RDF Nº {0} - {1}".FormatWith(Encargo.Numero_RDF, Encargo.Nome_Fornecedor)
                ' The recebimento is 0, the payment is the allocated value and the balance is its
                ' negative. For example, an allocation of 250.00 gives 0 / 250.00 / -250.00.
                result.Add(New DTOBalanceteAuxiliarMovimento(EncC.FK_CentroCusto, 0, Data, 0, Descricao, 0, EncC.Valor_Atribuido, -EncC.Valor_Atribuido, True))
            ElseIf Enc.FK_EncargoASE > 0 Then
                If Not dictEncargosASE.ContainsKey(Enc.FK_EncargoASE) Then Continue For
                Dim Encargo As DTOLibSASE.DTOEncargo = dictEncargosASE(EncC.FK_EncargoASE)
                Dim Data As String = If(IsDate(Encargo.Data_RDF), Encargo.Data_RDF, "")
                Dim Descricao As String = "RDF Nº {0} - {1}".FormatWith(Encargo.Numero_RDF, Encargo.Nome_Fornecedor)
                ' Same movement shape as the accounting branch, built from the ASE charge's RDF
                ' number, supplier and date.
                result.Add(New DTOBalanceteAuxiliarMovimento(EncC.FK_CentroCusto, 0, Data, 0, Descricao, 0, EncC.Valor_Atribuido, -EncC.Valor_Atribuido, True))
            End If
        Next
        Return result
    End Function

#End Region

#Region " Recebimentos / Receita "

    ''' <summary>
    ''' Liquidação Não Cobrada.
    ''' DadosBalanceteAuxiliarRecebimentos
    ''' Dados Recebimentos
    ''' </summary>
    ''' <param name="AnoEconomico"></param>
    ''' <param name="LstIdsCentroCustos"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function GetRecebimentosCentroCustos(ByVal IdEscola As Integer, ByVal AnoEconomico As Integer, LstIdsCentroCustos As List(Of Integer)) As List(Of DTOBalanceteAuxiliarMovimento)

        ' Reports uncollected settlements per cost centre. Each group of receipt date, cost
        ' centre, client and receipt number becomes one movement whose value is the summed
        ' allocation.
        Dim result As New List(Of DTOBalanceteAuxiliarMovimento)

        If LstIdsCentroCustos.Count = 0 Then
            Return result
        End If

        Dim SQLSelect As String
        ' The query builder produces only SELECT, FROM and the two inner joins (settlement to
        ' allocation, allocation to cost centre); the WHERE and GROUP BY text is appended by hand
        ' below.
        SQLSelect = DALContab.DB.Select(DALContab.M_ReceitasNaoCobradas.DataReceitaColumn.QualifiedName & " As Data",
                               DALContab.D_CentroCustos.PK_CentroCustosColumn.QualifiedName,
                               "SUM(" & DALContab.M_LiquidacaoCentroCustos.ValorAtribuidoColumn.QualifiedName & ") As Valor",
                               DALContab.D_CentroCustos.NomeCentroCustosColumn.QualifiedName,
                               DALContab.M_ReceitasNaoCobradas.DescClienteColumn.QualifiedName & " AS Descricao",
                               DALContab.M_ReceitasNaoCobradas.NumeroRecebimentoColumn.QualifiedName).
            From(DALContab.M_ReceitasNaoCobradas.Schema).
            InnerJoin(DALContab.M_LiquidacaoCentroCustos.FK_ReceitaNCColumn,
                      DALContab.M_ReceitasNaoCobradas.PK_ReceitaNaoCobradaColumn).
            InnerJoin(DALContab.D_CentroCustos.PK_CentroCustosColumn,
                      DALContab.M_LiquidacaoCentroCustos.FK_CentroCustosColumn).
            BuildSqlStatement

        ' Year and school are bound as parameters (@AnoEconomico, @IdEscola); the cost-centre ids
        ' are inlined through UtilService.BuildIN.
        SQLSelect &= "WHERE " & DALContab.M_ReceitasNaoCobradas.AnoEconomicoColumn.QualifiedName & "=@AnoEconomico AND " & DALContab.M_ReceitasNaoCobradas.FK_EscolaColumn.QualifiedName & "=@IdEscola "
        SQLSelect &= "AND " & DALContab.D_CentroCustos.PK_CentroCustosColumn.QualifiedName & " IN " & UtilService.BuildIN(LstIdsCentroCustos, "") & " "
        ' Every non-aggregated selected column is listed in GROUP BY, so SUM(ValorAtribuido)
        ' totals the allocations of one settlement to one cost centre on one date.
        SQLSelect &= "GROUP BY " & DALContab.M_ReceitasNaoCobradas.DataReceitaColumn.QualifiedName & ","
        SQLSelect &= DALContab.D_CentroCustos.PK_CentroCustosColumn.QualifiedName & ","
        SQLSelect &= DALContab.D_CentroCustos.NomeCentroCustosColumn.QualifiedName & ","
        SQLSelect &= DALContab.M_ReceitasNaoCobradas.DescClienteColumn.QualifiedName & ","
        SQLSelect &= DALContab.M_ReceitasNaoCobradas.NumeroRecebimentoColumn.QualifiedName

        Dim DT As DataTable = SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade,
                                    SQLSelect,
                                    SQL.Parameter(Of Integer)("AnoEconomico", AnoEconomico),
                                    SQL.Parameter("IdEscola", IdEscola))

        For Each MyRow As DataRow In DT.Rows
            ' A null or unreadable date becomes Date.MinValue. In VB, comparing a Date with
            ' Nothing compares it with Date.MinValue, so the next line yields an empty string for
            ' it.
            Dim des As Date = MyRow.Try("Data", Date.MinValue)
            Dim data = If(des <> Nothing, des.To_ddmmyyyy_ZeroPadded, "")

            ' The summed value is rounded to two decimals before it becomes both the recebimento
            ' and the balance of the movement.
            Dim valorSaldo As Double = UtilService.Arredonda(MyRow.Try("Valor", CType(0, Double)), 2)
            Dim IDCentroCusto As Integer = MyRow.Try(DALContab.D_CentroCustos.Columns.PK_CentroCustos, 0)
            Dim NomeCentroCusto As String = MyRow.Try(DALContab.D_CentroCustos.Columns.NomeCentroCustos, "")
            Dim DescCliente As String = MyRow.Try(Of String)("Descricao", "")
            Dim NumeroRecebimento As Integer = MyRow.Try(DALContab.M_ReceitasNaoCobradas.Columns.NumeroRecebimento, 0)
            ' The description joins the receipt number and client name. It is part of the merge
            ' key used later, so two settlements differing only in client stay separate.
            Dim Descricao As String = "Liq Nº {0} - {1}".FormatWith(NumeroRecebimento, DescCliente)

            result.Add(New DTOBalanceteAuxiliarMovimento(IDCentroCusto, 0, data, 0, Descricao, valorSaldo, 0, valorSaldo, True))

        Next

        Return result

    End Function

    ''' <summary>
    ''' DadosBalanceteAuxiliarRecebimentos
    ''' Dados Recebimentos
    ''' </summary>
    ''' <param name="IdEscola"></param>
    ''' <param name="AnoEconomico"></param>
    ''' <param name="LstIdsCentroCustos"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function GetPagamentosRecebimentosCentroCustos(ByVal IdEscola As Integer, ByVal AnoEconomico As Integer, LstIdsCentroCustos As List(Of Integer)) As List(Of DTOBalanceteAuxiliar)

        ' Builds one DTOBalanceteAuxiliar per cost centre that has any movement or initial
        ' balance. Each holds the name and a date-ordered movement list, with initial balances
        ' placed at the head.
        Dim result As New List(Of DTOBalanceteAuxiliar)

        If LstIdsCentroCustos.Count = 0 Then
            Return result
        End If

        Dim TemP As New List(Of DTOBalanceteAuxiliarMovimento)

        ' Names are resolved from this school and year's cost centres. ToDictionary throws on a
        ' duplicate key, so PK_CentroCustos values must be unique in that list.
        Dim LstCentroCustos = GetCentroCustos(IdEscola, AnoEconomico)
        Dim dictCentroCustos As Dictionary(Of Integer, DTOCentroCustos) = LstCentroCustos.ToDictionary(Of Integer, DTOCentroCustos)(Function(x) x.PK_CentroCustos, Function(y) y)
        'Pagamentos/Despesas
        Dim DadosPagamentosCentroCustos As List(Of DTOBalanceteAuxiliarMovimento) = GetPagamentosCentroCustos(IdEscola, AnoEconomico, LstIdsCentroCustos)
        ' This dictionary collects every movement kind except initial balances. It is keyed by
        ' "date#costCentreId#description", so rows with the same key from different sources fall
        ' into one entry.
        Dim dictPagamentosCentroCustos As New Dictionary(Of String, DTOBalanceteAuxiliarMovimento)
        For Each item In DadosPagamentosCentroCustos
            ' For example, "15/03/2023#7#RDF Nº 12 - Supplier" groups all allocations of that RDF
            ' to cost centre 7.
            Dim Key = (item.Data_Movimento & "#" & item.PK_BalanceteAuxMovimento & "#" & item.Descricao_Movimento)
            If Not dictPagamentosCentroCustos.ContainsKey(Key) Then
                ' A new DTO is stored instead of the source item, so the later in-place updates on
                ' MROW never change the lists returned by the source methods.
                dictPagamentosCentroCustos.Add(Key, New DTOBalanceteAuxiliarMovimento(item.PK_BalanceteAuxMovimento, 0, item.Data_Movimento, 0, item.Descricao_Movimento, 0, item.Valor_Pagamento, -item.Valor_Pagamento, True))
            Else
                Dim MROW = dictPagamentosCentroCustos(Key)
                ' Payments with the same key are added together and the balance is recomputed as
                ' recebimento minus pagamento. For example, two allocations of 100 and 50 give
                ' pagamento 150 and saldo -150.
                MROW.Valor_Pagamento += item.Valor_Pagamento
                MROW.Valor_Saldo = MROW.Valor_Recebimento - MROW.Valor_Pagamento
            End If
        Next

        'Receitas/Recebimentos
        Dim DadosRecebimentosCentroCustos = GetRecebimentosCentroCustos(IdEscola, AnoEconomico, LstIdsCentroCustos)
        For Each item In DadosRecebimentosCentroCustos
            Dim Key = (item.Data_Movimento & "#" & item.PK_BalanceteAuxMovimento & "#" & item.Descricao_Movimento)
            If Not dictPagamentosCentroCustos.ContainsKey(Key) Then
                dictPagamentosCentroCustos.Add(Key, New DTOBalanceteAuxiliarMovimento(item.PK_BalanceteAuxMovimento, 0, item.Data_Movimento, 0, item.Descricao_Movimento, item.Valor_Recebimento, 0, item.Valor_Recebimento, True))
            Else
                Dim MROW = dictPagamentosCentroCustos(Key)
                ' Here an existing entry's recebimento is replaced by the incoming value, not
                ' added to it, and the balance is then recomputed.
                MROW.Valor_Recebimento = item.Valor_Recebimento
                MROW.Valor_Saldo = MROW.Valor_Recebimento - MROW.Valor_Pagamento
            End If
        Next
        'Notas de Receita
        Dim NotasReceitas = GetRecebimentosNotasReceitas(IdEscola, AnoEconomico, LstIdsCentroCustos)
        For Each item In NotasReceitas
            Dim Key = (item.Data_Movimento & "#" & item.PK_BalanceteAuxMovimento & "#" & item.Descricao_Movimento)
            If Not dictPagamentosCentroCustos.ContainsKey(Key) Then
                dictPagamentosCentroCustos.Add(Key, New DTOBalanceteAuxiliarMovimento(item.PK_BalanceteAuxMovimento, 0, item.Data_Movimento, 0, item.Descricao_Movimento, item.Valor_Recebimento, 0, item.Valor_Recebimento, True))
            Else
                Dim MROW = dictPagamentosCentroCustos(Key)
                ' Revenue notes merge the same way as settlements: a matching key gets its
                ' recebimento set to the note's value.
                MROW.Valor_Recebimento = item.Valor_Recebimento
                MROW.Valor_Saldo = MROW.Valor_Recebimento - MROW.Valor_Pagamento
            End If
        Next
        ' Initial balances use a separate dictionary, so they can be placed before the dated
        ' movements of each cost centre instead of being sorted among them.
        Dim dictSaldoInicial As New Dictionary(Of String, DTOBalanceteAuxiliarMovimento)

        Dim SaldosIniciais = GetRecebimentosSaldosInicial(IdEscola, AnoEconomico, LstIdsCentroCustos)
        For Each item In SaldosIniciais
            Dim Key = (item.Data_Movimento & "#" & item.PK_BalanceteAuxMovimento & "#" & item.Descricao_Movimento)
            If Not dictSaldoInicial.ContainsKey(Key) Then
                dictSaldoInicial.Add(Key, New DTOBalanceteAuxiliarMovimento(item.PK_BalanceteAuxMovimento, 0, item.Data_Movimento, 0, item.Descricao_Movimento, item.Valor_Recebimento, 0, item.Valor_Recebimento, True))
            Else
                Dim MROW = dictSaldoInicial(Key)
                MROW.Valor_Recebimento = item.Valor_Recebimento
                MROW.Valor_Saldo = MROW.Valor_Recebimento - MROW.Valor_Pagamento
            End If
        Next
        'REQUISICAO FUNDOS
        Dim L = GetRequisicaoFundosCentroCustos(IdEscola, AnoEconomico, LstIdsCentroCustos)

        For Each item In L
            Dim Key = (item.Data_Movimento & "#" & item.PK_BalanceteAuxMovimento & "#" & item.Descricao_Movimento)
            If Not dictPagamentosCentroCustos.ContainsKey(Key) Then
                dictPagamentosCentroCustos.Add(Key, New DTOBalanceteAuxiliarMovimento(item.PK_BalanceteAuxMovimento, 0, item.Data_Movimento, 0, item.Descricao_Movimento, item.Valor_Recebimento, 0, item.Valor_Recebimento, True))
            Else
                Dim MROW = dictPagamentosCentroCustos(Key)
                ' Fund requisitions add to the recebimento of an existing entry. For example, a
                ' key already holding pagamento 100 that receives a requisition of 30 ends with
                ' recebimento 30 and saldo -70.
                MROW.Valor_Recebimento += item.Valor_Recebimento
                MROW.Valor_Saldo = MROW.Valor_Recebimento - MROW.Valor_Pagamento
            End If
        Next
        ' Sorts by the parsed date rather than the dd/MM/yyyy string, since string order would put
        ' 02/01 after 01/12.
        Dim tmp = (From X In dictPagamentosCentroCustos.Values Order By DataOrdenacao(X.Data_Movimento)).ToList
        ' Os saldos iniciais são inseridos no início da lista de cada centro de custos.
        Dim tmp2 = (From X In dictSaldoInicial.Values Order By X.Data_Movimento).ToList
        ' Cost-centre ids are taken in order of first appearance in the dated list. Ids that only
        ' have an initial balance are appended, and Distinct keeps each id's first position.
        Dim LSTIDsCC As List(Of Integer) = (From x As DTOBalanceteAuxiliarMovimento In tmp Select x.PK_BalanceteAuxMovimento).Distinct.ToList
        LSTIDsCC.AddRange((From x As DTOBalanceteAuxiliarMovimento In tmp2 Select x.PK_BalanceteAuxMovimento))
        LSTIDsCC = LSTIDsCC.Distinct().ToList()

        For Each item In LSTIDsCC
            Dim NomeCentroCusto As String = ""
            ' A cost centre that is not in this school and year's list keeps an empty name instead
            ' of failing the lookup.
            If dictCentroCustos.ContainsKey(item) Then
                NomeCentroCusto = dictCentroCustos(item).Nome_CentroCustos
            End If

            Dim PagamentosSaldoInicial As List(Of DTOBalanceteAuxiliarMovimento) = tmp2.FindAll(Function(x) x.PK_BalanceteAuxMovimento = item)
            Dim Pagamentos As List(Of DTOBalanceteAuxiliarMovimento) = tmp.FindAll(Function(x) x.PK_BalanceteAuxMovimento = item)
            If PagamentosSaldoInicial.Count > 0 Then
                ' Initial balances go in front of that cost centre's dated movements, so the list
                ' opens with "Saldo Inicial".
                Pagamentos.InsertRange(0, PagamentosSaldoInicial)
            End If
            result.Add(New DTOBalanceteAuxiliar(item, NomeCentroCusto, "", Pagamentos))
        Next

        Return result

    End Function



    ''' <summary>
    ''' Reports revenue notes per cost centre. Each group of guide date, cost centre and guide
    ''' number becomes one movement valued at the summed allocation.
    ''' </summary>
    Public Function GetRecebimentosNotasReceitas(ByVal IdEscola As Integer, ByVal AnoEconomico As Integer, LstIdsCentroCustos As List(Of Integer)) As List(Of DTOBalanceteAuxiliarMovimento)

        Dim Result As New List(Of DTOBalanceteAuxiliarMovimento)

        If LstIdsCentroCustos.Count = 0 Then
            Return Result
        End If

        Dim SQLSelect As String

        ' The joins go from revenue guide to its cost-centre allocations, then to the cost centre;
        ' WHERE and GROUP BY are appended as text below.
        SQLSelect = DALContab.DB.Select(DALContab.G_GuiaReceita.DataGuiaColumn.QualifiedName & " As Data",
                               DALContab.D_CentroCustos.PK_CentroCustosColumn.QualifiedName,
                               "SUM(" & DALContab.M_NotasReceitaCentroCustos.ValorAtribuidoColumn.QualifiedName & ") As Valor",
                               DALContab.D_CentroCustos.NomeCentroCustosColumn.QualifiedName,
                               DALContab.G_GuiaReceita.NGuiaColumn.QualifiedName
                               ).
            From(DALContab.G_GuiaReceita.Schema).
            InnerJoin(DALContab.M_NotasReceitaCentroCustos.FK_GuiaReceitaColumn,
                      DALContab.G_GuiaReceita.PK_GuiaReceitaColumn).
            InnerJoin(DALContab.D_CentroCustos.PK_CentroCustosColumn,
                      DALContab.M_NotasReceitaCentroCustos.FK_CentroCustosColumn).
            BuildSqlStatement

        ' The year and school filter applies to the revenue guide, not to the cost centre.
        SQLSelect &= "WHERE " & DALContab.G_GuiaReceita.AnoEconomicoColumn.QualifiedName & "=@AnoEconomico AND " & DALContab.G_GuiaReceita.FK_EscolaColumn.QualifiedName & "=@IdEscola "
        SQLSelect &= "AND " & DALContab.D_CentroCustos.PK_CentroCustosColumn.QualifiedName & " IN " & UtilService.BuildIN(LstIdsCentroCustos, "") & " "

        SQLSelect &= "GROUP BY " & DALContab.G_GuiaReceita.DataGuiaColumn.QualifiedName & ","
        SQLSelect &= DALContab.D_CentroCustos.PK_CentroCustosColumn.QualifiedName & ","
        SQLSelect &= DALContab.D_CentroCustos.NomeCentroCustosColumn.QualifiedName & ","
        SQLSelect &= DALContab.G_GuiaReceita.NGuiaColumn.QualifiedName

        Dim DT As DataTable = SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade,
                                    SQLSelect,
                                    SQL.Parameter(Of Integer)("AnoEconomico", AnoEconomico),
                                    SQL.Parameter("IdEscola", IdEscola))

        For Each MyRow As DataRow In DT.Rows

            Dim des As Date = MyRow.Try("Data", Date.MinValue)
            Dim data = If(des <> Nothing, des.To_ddmmyyyy_ZeroPadded, "")

            Dim ValorSaldo As Double = UtilService.Arredonda(MyRow.Try("Valor", CType(0, Double)), 2)
            Dim IDCentroCusto As Integer = MyRow.Try(DALContab.D_CentroCustos.Columns.PK_CentroCustos, 0)
            Dim NomeCentroCusto As String = MyRow.Try(DALContab.D_CentroCustos.Columns.NomeCentroCustos, "")
            ' The guide number is read as text with "0" as the fallback, so a missing number shows
            ' as "Nota Receita Nº 0".
            Dim NumeroGuia As String = MyRow.Try(DALContab.G_GuiaReceita.Columns.NGuia, "0")
            Dim Descricao As String = "Nota Receita Nº {0}".FormatWith(NumeroGuia)

            Result.Add(New DTOBalanceteAuxiliarMovimento(IDCentroCusto, 0, data, 0, Descricao, ValorSaldo, 0, ValorSaldo, True))

        Next

        Return Result

    End Function

    ''' <summary>
    ''' Returns one "Saldo Inicial" movement per cost centre, summing its initial-balance
    ''' allocations for the school's economic-year record.
    ''' </summary>
    Public Function GetRecebimentosSaldosInicial(ByVal IdEscola As Integer, ByVal AnoEconomico As Integer, LstIdsCentroCustos As List(Of Integer)) As List(Of DTOBalanceteAuxiliarMovimento)

        Dim Result As New List(Of DTOBalanceteAuxiliarMovimento)

        If LstIdsCentroCustos.Count = 0 Then
            Return Result
        End If

        Dim anoE As New AnoEconomicoConfService
        ' Initial balances are filtered by the economic-year record's primary key, not by the year
        ' number, so the year is first resolved to that key for this school.
        Dim fkAnoEco As Integer = anoE.GetPKAnoEconomico(IdEscola, AnoEconomico)

        Dim SQLSelect As String

        SQLSelect = DALContab.DB.Select(DALContab.D_CentroCustos.PK_CentroCustosColumn.QualifiedName,
                               "SUM(" & DALContab.M_SaldosIniciaisCentroCustos.ValorAtribuidoColumn.QualifiedName & ") As Valor",
                               DALContab.D_CentroCustos.NomeCentroCustosColumn.QualifiedName
                               ).
            From(DALContab.D_CentroCustos.Schema).
            InnerJoin(DALContab.M_SaldosIniciaisCentroCustos.FK_CentroCustosColumn,
                      DALContab.D_CentroCustos.PK_CentroCustosColumn).
            BuildSqlStatement

        ' The school filter is on the cost centre here, since the initial-balance table is joined
        ' only to D_CentroCustos.
        SQLSelect &= "WHERE " & DALContab.M_SaldosIniciaisCentroCustos.FK_AnoEconomicoColumn.QualifiedName & "=@FkAno AND " & DALContab.D_CentroCustos.FK_EscolaColumn.QualifiedName & "=@IdEscola "
        SQLSelect &= "AND " & DALContab.D_CentroCustos.PK_CentroCustosColumn.QualifiedName & " IN " & UtilService.BuildIN(LstIdsCentroCustos, "") & " "
        SQLSelect &= "GROUP BY "
        SQLSelect &= DALContab.D_CentroCustos.PK_CentroCustosColumn.QualifiedName & ","
        SQLSelect &= DALContab.D_CentroCustos.NomeCentroCustosColumn.QualifiedName

        Dim DT As DataTable = SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade,
                                    SQLSelect,
                                    SQL.Parameter(Of Integer)("FkAno", fkAnoEco),
                                    SQL.Parameter("IdEscola", IdEscola))

        For Each MyRow As DataRow In DT.Rows

            ' Every initial balance is dated 1 January of AnoEconomico. That date is never
            ' Nothing, so the string on the next line is always filled.
            Dim data As Date = New Date(AnoEconomico, 1, 1)
            Dim datas As String = If(data <> Nothing, data.To_ddmmyyyy_ZeroPadded, "")
            Dim valor As Double = UtilService.Arredonda(MyRow.Try("Valor", CType(0, Double)), 2)
            Dim IDCentroCusto As Integer = MyRow.Try(DALContab.D_CentroCustos.Columns.PK_CentroCustos, 0)
            Dim NomeCentroCusto As String = MyRow.Try(DALContab.D_CentroCustos.Columns.NomeCentroCustos, "")
            Dim descricao As String = "Saldo Inicial"

            Result.Add(New DTOBalanceteAuxiliarMovimento(IDCentroCusto, 0, datas, 0, descricao, valor, 0, valor, True))

        Next

        Return Result

    End Function

    ''' <summary>
    ''' Reports fund requisitions per cost centre. Each requisition is dated by the first matching
    ''' vault-sheet entry, or 1 January of the year when none is found.
    ''' </summary>
    Public Function GetRequisicaoFundosCentroCustos(ByVal IdEscola As Integer, ByVal AnoEconomico As Integer, LstIdsCentroCustos As List(Of Integer)) As List(Of DTOBalanceteAuxiliarMovimento)

        Dim Result As New List(Of DTOBalanceteAuxiliarMovimento)

        If LstIdsCentroCustos.Count = 0 Then
            Return Result
        End If

        Dim SQLSelect As String


        ' PK_RequisicaoFundos is selected and grouped on so each row can be matched to its
        ' vault-sheet entries below. NumeroRequisicao feeds the description.
        SQLSelect = DALContab.DB.Select(DALContab.D_CentroCustos.PK_CentroCustosColumn.QualifiedName,
                               "SUM(" & DALContab.M_ReqFundosCentroCustos.ValorAtribuidoColumn.QualifiedName & ") As Valor",
                               DALContab.D_CentroCustos.NomeCentroCustosColumn.QualifiedName,
                               DALContab.M_RequisicaoFundos.NumeroRequisicaoColumn.QualifiedName,
                               DALContab.M_RequisicaoFundos.PK_RequisicaoFundosColumn.QualifiedName).From(DALContab.M_RequisicaoFundos.Schema).InnerJoin(DALContab.M_ReqFundosCentroCustos.FK_RequisicaoFundosColumn, DALContab.M_RequisicaoFundos.PK_RequisicaoFundosColumn).InnerJoin(DALContab.D_CentroCustos.PK_CentroCustosColumn, DALContab.M_ReqFundosCentroCustos.FK_CentroCustosColumn).BuildSqlStatement
        SQLSelect &= "WHERE " & DALContab.M_RequisicaoFundos.AnoEconomicoColumn.QualifiedName & "=@AnoEconomico AND " & DALContab.M_RequisicaoFundos.FK_EscolaColumn.QualifiedName & "=@IdEscola "
        SQLSelect &= "AND " & DALContab.D_CentroCustos.PK_CentroCustosColumn.QualifiedName & " IN " & UtilService.BuildIN(LstIdsCentroCustos, "") & " "
        SQLSelect &= "GROUP BY " & DALContab.D_CentroCustos.PK_CentroCustosColumn.QualifiedName & "," & DALContab.D_CentroCustos.NomeCentroCustosColumn.QualifiedName & "," & DALContab.M_RequisicaoFundos.NumeroRequisicaoColumn.QualifiedName & ", " & DALContab.M_RequisicaoFundos.PK_RequisicaoFundosColumn.QualifiedName


        Dim DT As DataTable = SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade,
                                    SQLSelect,
                                    SQL.Parameter(Of Integer)("AnoEconomico", AnoEconomico),
                                    SQL.Parameter("IdEscola", IdEscola))

        'requisitoria
        Dim listaPksReqFundos As New List(Of Integer)
        Dim dtFolhaCofreEntrada As New DataTable
        ' The second query runs only when requisitions exist, so no IN clause is built from an
        ' empty list.
        If DT.Rows.Count > 0 Then

            ' Collects the requisition primary keys of the result, used to fetch their vault-sheet
            ' entry dates in one query.
            listaPksReqFundos = DT.ColumnAsList("PK_RequisicaoFundos")

            ' Joins vault-sheet entries to their sheets to obtain the sheet date for each
            ' accounting requisition. The key list is inlined, so no parameters are passed.
            Dim sql3 As String = "select fk_requisicaofundoscontabilidade, data from M_FolhaCofreEntrada inner join M_folhaCofre ON PK_FolhaCofre = FK_FolhaCofre where (fk_requisicaofundoscontabilidade IN " & UtilService.BuildIN(listaPksReqFundos, "") & ")"

            dtFolhaCofreEntrada = SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, sql3, SQL.EmptyParam)

        End If

        For Each MyRow As DataRow In DT.Rows


            Dim data As Date = New Date(AnoEconomico, 1, 1)

            Dim pkRequisicao As Integer = MyRow.Try("PK_RequisicaoFundos", 0)

            ' obter data da requisição
            Dim DexData As DataRow() = dtFolhaCofreEntrada.Select("fk_requisicaofundoscontabilidade = " & pkRequisicao & "")

            If Not DexData Is Nothing AndAlso DexData.Count > 0 Then
                ' Only the first matching entry's date is used, with the time part dropped. A null
                ' date there gives 1 January 1900.
                data = DexData(0).Try("data", New Date(1900, 1, 1)).Date
            End If

            Dim datas As String = If(data <> Nothing, data.To_ddmmyyyy_ZeroPadded, "")
            Dim valor As Double = UtilService.Arredonda(MyRow.Try("Valor", CType(0, Double)), 2)
            Dim IDCentroCusto As Integer = MyRow.Try(DALContab.D_CentroCustos.Columns.PK_CentroCustos, 0)
            Dim NomeCentroCusto As String = MyRow.Try(DALContab.D_CentroCustos.Columns.NomeCentroCustos, "")
            Dim NumeroReq As Integer = MyRow.Try(DALContab.M_RequisicaoFundos.Columns.NumeroRequisicao, 0)
            ' The description carries only the requisition number. Two requisitions with the same
            ' number, cost centre and date therefore share one merge key later.
            Dim descricao As String = "Req. Fundos Nº {0}".FormatWith(NumeroReq)

            Result.Add(New DTOBalanceteAuxiliarMovimento(IDCentroCusto, 0, datas, 0, descricao, valor, 0, valor, True))

        Next

        Return Result

    End Function
#End Region


#End Region

    ''' <summary>
    ''' Converts a movement's date string into a Date for sorting. It tries the exact dd/MM/yyyy
    ''' format with the invariant culture first; for example, "05/02/2023" gives 5 February 2023.
    ''' </summary>
    Private Shared Function DataOrdenacao(ByVal Data As String) As Date
        Dim d As Date
        If Date.TryParseExact(Data, "dd/MM/yyyy", Globalization.CultureInfo.InvariantCulture, Globalization.DateTimeStyles.None, d) Then Return d
        ' Strings in another format are parsed with the current culture through IsDate/CDate.
        ' Anything unparseable, including the empty strings used for missing dates, returns
        ' Date.MinValue and so sorts first.
        If IsDate(Data) Then Return CDate(Data)
        Return Date.MinValue
    End Function
End Class
End Namespace
