' Recomputes the accounting entries of asset write-offs (abates) for a school and economic year,
' and re-rounds annulled write-off amounts to two decimals. CorrigeCasasDecimaisAbates loads the
' original entries grouped by write-off through GetLancamentosPOC_Abates. It rebuilds each
' write-off from inventory data returned by OperNaoOrcamentaisService and saves the result only
' after two balance checks pass. Arredonda2CasasDecimaisAbatesAnulados derives a rounded target
' total per group in one pass, then adjusts each group's lines toward it in a second pass.
' Write-offs that cannot be fetched, reconciled or balanced are logged under TipoRegLOG_Abates
' instead of being changed.
Imports System.Data.SqlClient
Imports ContabilidadeDAL.DALDTOs
Imports Contabilidade.DAL
Imports MilaLia.Core.Extensions.Data
Imports MilaLia.Core

Namespace DAL
Partial Public Class AuxilioArredondamentosService

#Region "Corrige Casas Decimais Abates (CÓDIGO REPETIDO NO SNCAUXILIOARREDONDAMENTOS)"

    ''' <summary>
    ''' Regenerates each write-off's entries and replaces the stored ones only when the rebuilt
    ''' entries both match the inventory net value and balance debit against credit.
    ''' </summary>
    Private Sub CorrigeCasasDecimaisAbates(IdEscola As Integer, AnoEconomico As Integer, EndPointCibe As String, UtilizadorLOG As String)
        Dim utilSrv As New UtilService
        ' Used only as a set of write-off keys already logged, so each write-off is logged at most
        ' once; the value repeats the key.
        Dim lstDevFkEAbatesEIdTipoEquip As New Dictionary(Of Integer, Integer)
        Dim ContasSrv As New OperNaoOrcamentaisService
        ' Keyed by Fk_AbateBens; each list is ordered by ascending PK_LancamentoPOC, so item 0 is
        ' the earliest original entry.
        Dim dctFkAbateLancamentosPOC As Dictionary(Of Integer, List(Of DALDTOs.DTOLancamentoContaPOC)) = GetLancamentosPOC_Abates(IdEscola, AnoEconomico)
        Dim dctFkAbateIdTipoEquip As Dictionary(Of Integer, Integer) = GetDcFkAbateMes(AnoEconomico)

        For Each FK_AbateBens As Integer In dctFkAbateIdTipoEquip.Keys
            Dim DevFk_AbateBens = FK_AbateBens
            Dim DevId_TipoEquipamento = dctFkAbateIdTipoEquip.Item(FK_AbateBens)

            ' Key 0 marks no write-off. Write-offs without stored entries are skipped, because
            ' their number, date and analytic entry come from those entries.
            If DevFk_AbateBens = 0 Then
                Continue For
            End If
            If Not dctFkAbateLancamentosPOC.ContainsKey(DevFk_AbateBens) Then
                Continue For
            End If

            Dim lstLancamentos As List(Of DALDTOs.DTOLancamentoContaPOC) = dctFkAbateLancamentosPOC.Item(DevFk_AbateBens)
            If lstLancamentos.Count = 0 Then
                Continue For
            End If
            ' The rebuilt general entries reuse the number and date of the earliest stored entry,
            ' so the rewrite keeps the original posting identity.
            Dim DataLancamentoAbate As Date = lstLancamentos.Item(0)._DataLancamento
            Dim NumeroLancamentoAbate As Integer = lstLancamentos.Item(0)._NumeroLancamento
            ' Picks the first entry whose account begins with "9" (the analytic side). Its number
            ' is reused for the rebuilt analytic entries. Without it the write-off is skipped.
            Dim lancamentoAbate As DTOLancamentoContaPOC = lstLancamentos.Find(Function(x) Left(x._ContaPOC(0), 1) = "9")
            If lancamentoAbate Is Nothing Then
                Continue For
            End If

            Dim ResultAPI = ContasSrv.DevAbateBensInventario(AnoEconomico, DevId_TipoEquipamento, DataLancamentoAbate, EndPointCibe)

            ' No inventory data means there is nothing to recompute from, so the write-off is only
            ' logged.
            If ResultAPI Is Nothing OrElse ResultAPI.Dados Is Nothing Then
                'Não foi possivel obter os dados que existiam na vida das rubricas e por isso nao pode arredondar
                If Not lstDevFkEAbatesEIdTipoEquip.ContainsKey(DevFk_AbateBens) Then
                    utilSrv.SaveRegistoLOG(AnoEconomico, TipoRegLOG_Abates, DevFk_AbateBens.ToString, Nothing, UtilizadorLOG)
                    lstDevFkEAbatesEIdTipoEquip.Add(DevFk_AbateBens, DevFk_AbateBens)
                End If
            Else
                'Inicializa o Abate Bens para Actualizar os Nº Inventário antes de Re-Lancamentos
                Dim LstInventario As List(Of DTOAbateBens) = ResultAPI.Dados
                Dim NumeroLancamentoAbateBens = lancamentoAbate._NumeroLancamento
                Dim lancamentosPOC As New List(Of DALDTOs.DTOLancamentoContaPOC)
                Dim lancamentosAnaliticaPOC As New List(Of DALDTOs.DTOLancamentoContaPOC)

                ' Fills both lists in place: general entries go into lancamentosPOC and analytic
                ' entries into lancamentosAnaliticaPOC.
                ContasSrv.ProcessaLancamentosPOCAbateBens(AnoEconomico, DevId_TipoEquipamento, DevFk_AbateBens, DataLancamentoAbate, LstInventario, lancamentosPOC, lancamentosAnaliticaPOC)

                For Each item In lancamentosPOC
                    item._NumeroLancamento = NumeroLancamentoAbate
                    item._DataLancamento = DataLancamentoAbate
                Next
                For Each item In lancamentosAnaliticaPOC
                    item._NumeroLancamento = NumeroLancamentoAbateBens
                    item._DataLancamento = DataLancamentoAbate
                Next

                ' First check: the rounded debits on accounts starting with 5 or 6 must equal the
                ' rounded sum of ValorLiquido. For example, net values 1.004 and 2.003 give 3.01,
                ' so those debits must also round to 3.01.
                Dim TotalAbate As Decimal = UtilService.Arredonda(LstInventario.Sum(Function(x) CDec(x.ValorLiquido)), 2)
                Dim lancamentosPOCSemAnalitica As List(Of DTOLancamentoContaPOC) = lancamentosPOC.FindAll(Function(x) x._ContaPOC.StartsWith("6") Or x._ContaPOC.StartsWith("5"))
                Dim SomaDebitosAbates As Decimal = UtilService.Arredonda(lancamentosPOCSemAnalitica.Sum(Function(x) CDec(x._ValorDebito)), 2)

                If SomaDebitosAbates <> TotalAbate Then
                    'Existe diferença entre o Total dos Lançamentos e o Total Registado na Tabela de Abate
                    If Not lstDevFkEAbatesEIdTipoEquip.ContainsKey(DevFk_AbateBens) Then
                        utilSrv.SaveRegistoLOG(AnoEconomico, TipoRegLOG_Abates, DevFk_AbateBens.ToString, Nothing, UtilizadorLOG)
                        lstDevFkEAbatesEIdTipoEquip.Add(DevFk_AbateBens, DevFk_AbateBens)
                    End If
                Else
                    ' Each of the four sums is rounded on its own before being added, so the
                    ' balance test compares two-decimal totals.
                    Dim SomaDebitos As Decimal = UtilService.Arredonda(lancamentosPOC.Sum(Function(x) CDec(x._ValorDebito)), 2)
                    Dim SomaCreditos As Decimal = UtilService.Arredonda(lancamentosPOC.Sum(Function(x) CDec(x._ValorCredito)), 2)
                    Dim SomaDebitosAnalitica As Decimal = UtilService.Arredonda(lancamentosAnaliticaPOC.Sum(Function(x) CDec(x._ValorDebito)), 2)
                    Dim SomaCreditosAnalitica As Decimal = UtilService.Arredonda(lancamentosAnaliticaPOC.Sum(Function(x) CDec(x._ValorCredito)), 2)

                    Dim TotalDebito As Decimal = SomaDebitos + SomaDebitosAnalitica
                    Dim TotalCredito As Decimal = SomaCreditos + SomaCreditosAnalitica

                    ' Second check: general plus analytic debits must equal general plus analytic
                    ' credits, or nothing is saved.
                    If TotalDebito <> TotalCredito Then
                        If Not lstDevFkEAbatesEIdTipoEquip.ContainsKey(DevFk_AbateBens) Then
                            utilSrv.SaveRegistoLOG(AnoEconomico, TipoRegLOG_Abates, DevFk_AbateBens.ToString, Nothing, UtilizadorLOG)
                            lstDevFkEAbatesEIdTipoEquip.Add(DevFk_AbateBens, DevFk_AbateBens)
                        End If
                    Else
                        ' Saves the inventory first. The old non-"9" entries are then replaced by
                        ' the general list, and the old "9" entries by the analytic list.
                        ContasSrv.GravaAbateBens(IdEscola, AnoEconomico, DevId_TipoEquipamento, LstInventario, UtilizadorLOG)
                        GravaLancamentosPOC(TipoRegisto.Abates, IdEscola, AnoEconomico, lancamentosPOC, lstLancamentos.FindAll(Function(x) Left(x._ContaPOC, 1) <> "9"))
                        GravaLancamentosPOC(TipoRegisto.Abates, IdEscola, AnoEconomico, lancamentosAnaliticaPOC, lstLancamentos.FindAll(Function(x) Left(x._ContaPOC, 1) = "9"))
                    End If
                End If
            End If
        Next
    End Sub

    ''' <summary>
    ''' CÓDIGO REPETIDO NO SNCAUXILIOARREDONDAMENTOS
    ''' </summary>
    ''' <param name="IdEscola"></param>
    ''' <param name="AnoEconomico"></param>
    ''' <returns></returns>
    Private Function GetLancamentosPOC_Abates(IdEscola As Integer, AnoEconomico As Integer) As Dictionary(Of Integer, List(Of DALDTOs.DTOLancamentoContaPOC))
        Dim dct As New Dictionary(Of Integer, List(Of DALDTOs.DTOLancamentoContaPOC))

        ' Entries live in a per-year table. _NomeTabela is concatenated into the SQL as the table
        ' name and _NomeTabelaPCampos as the column prefix, while the filter values are passed as
        ' parameters.
        Dim table As TabMLancPoc = UtilsSNCService.GetTableNameLancamentosPOC(AnoEconomico)

        Dim sqlString As String = "SELECT " & table._NomeTabela & ".* "
        sqlString = sqlString & "FROM " & table._NomeTabela & " "
        ' Only entries tied to a write-off that are not themselves annulments, and that belong to
        ' the two write-off origin types for this year and school, are selected.
        sqlString = sqlString & "WHERE " & table._NomeTabelaPCampos & "Fk_AbateBens>0 "

        'QUERO .SOU APENAS LANCAMENTOS ORIGINAIS
        sqlString = sqlString & "AND " & table._NomeTabelaPCampos & "AnulacaoDePK_LancamentoPOC IS NULL "

        sqlString = sqlString & "AND " & table._NomeTabelaPCampos & "AnoEconomico=@AnoEconomico AND " & table._NomeTabelaPCampos & "CodigoTipoLancamento IN (@OrigemLancamento1, @OrigemLancamento2) "
        sqlString = sqlString & "AND " & table._NomeTabelaPCampos & "FK_Escola=@IdEscola "
        ' Ascending PK order is what makes the first list item the earliest entry in
        ' CorrigeCasasDecimaisAbates.
        sqlString = sqlString & "ORDER BY " & table._NomeTabelaPCampos & "PK_LancamentoPOC ASC"

        Dim DtLancamentosIN As DataTable = SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, sqlString, SQL.Parameter("AnoEconomico", AnoEconomico),
                                                 SQL.Parameter("OrigemLancamento1", OrigemLancamento.ABATEBENS.NomeReduzido), SQL.Parameter("OrigemLancamento2", OrigemLancamento.ABATEBENSANALITICA.NomeReduzido), SQL.Parameter("IdEscola", IdEscola))

        'POR CAUSA DO ARREDONDAMENTO DE CASAS DECIMAIS
        UtilsSNCService.RemovePksAnulacoesFromDataTable(DtLancamentosIN, AnoEconomico, UtilsSNCService.TiposRegistosParaAnulacao.tipoReg_CodigoLancamento_IN, "('ABATEBENS', 'ABATEBENSANALITICA')", "")

        ' Account descriptions are looked up by account code so each built DTO carries its
        ' description.
        Dim ContasSrv As New ContasService
        Dim ContasConta As Dictionary(Of String, DTOContas) = ContasSrv.GetContas(IdEscola, True, AnoEconomico)
        Dim ContasDescricao As Dictionary(Of String, String) = ContasConta.ToDictionary(Of String, String)(Function(x) x.Key, Function(y) y.Value._DescricaoConta)

        For Each row As DataRow In DtLancamentosIN.Rows
            ' Rows are grouped by Fk_AbateBens; a missing value falls back to 0, which the caller
            ' skips.
            Dim FK_AbateBens As Integer = DataRows.Try(row, "Fk_AbateBens", 0)
            If Not dct.ContainsKey(FK_AbateBens) Then
                dct.Add(FK_AbateBens, New List(Of DALDTOs.DTOLancamentoContaPOC))
            End If
            dct(FK_AbateBens).Add(ContasSrv.BuildDTOLancamentoPOC(ContasDescricao, row))
        Next

        Return dct
    End Function

    ''' <summary>
    ''' Ao efectuar contas a Dividir entre 1996 e 2001 euros ou 2002 em diante apresenta diferenças de 1,38628E-06 
    ''' </summary>
    ''' <param name="AnoEconomico"></param>
    ''' <param name="UtilizadorLOG"></param>
    Private Sub Arredonda2CasasDecimaisAbatesAnulados(AnoEconomico As Integer, UtilizadorLOG As String)
        Dim utilSrv As New UtilService
        ' Keyed by (write-off, related key, account); each list holds the recorded amounts that
        ' must be adjusted together.
        Dim dctAlineasParaAlterarValores As Dictionary(Of Tuple(Of Integer, Integer, String), List(Of DadosArredondamento)) = GetLstLancAnulados_AbatesParaAcertos(AnoEconomico)
        Dim dctAlineasParaAlterarValoresNovoTotal As New Dictionary(Of Tuple(Of Integer, Integer, String), Decimal)

        For Each chve As Tuple(Of Integer, Integer, String) In dctAlineasParaAlterarValores.Keys
            Dim FK_AbateBem As Integer = chve.Item1
            Dim FK_Related As Integer = chve.Item2
            Dim ContaPOC As String = chve.Item3
            Dim LancamentosRegistosAnteriores As List(Of AuxilioArredondamentosService.DadosArredondamento) = dctAlineasParaAlterarValores(chve)

            ' For "9" accounts the target is the rounded debit total, kept only when it equals the
            ' rounded credit total in absolute value. For example, debits 5.004 + 5.003 round to
            ' 10.01 and credits totalling -10.007 round to -10.01, so 10.01 is the target.
            If ContaPOC.StartsWith("9") Then
                Dim TotBens As Decimal = LancamentosRegistosAnteriores.FindAll(Function(x) x.ValorNoCredito = False).Sum(Function(x) CDec(x.Valor))
                Dim TotCredBem As Decimal = LancamentosRegistosAnteriores.FindAll(Function(x) x.ValorNoCredito = True).Sum(Function(x) CDec(x.Valor))

                TotBens = UtilService.Arredonda(TotBens, 2)
                TotCredBem = UtilService.Arredonda(TotCredBem, 2)
                If Math.Abs(TotBens) = Math.Abs(TotCredBem) Then
                    If Not dctAlineasParaAlterarValoresNovoTotal.ContainsKey(chve) Then
                        dctAlineasParaAlterarValoresNovoTotal.Add(chve, TotBens)
                    End If
                End If
            Else
                ' Other accounts take the rounded sum of all their amounts as the target, e.g.
                ' 1.004 + 2.003 gives 3.01.
                Dim NovoTotalLancamento As Decimal = LancamentosRegistosAnteriores.Sum(Function(x) CDec(x.Valor))

                If Not dctAlineasParaAlterarValoresNovoTotal.ContainsKey(chve) Then
                    dctAlineasParaAlterarValoresNovoTotal.Add(chve, UtilService.Arredonda(NovoTotalLancamento, 2))
                End If
            End If
        Next

        'Acerta Casas Decimais
        For Each chve As Tuple(Of Integer, Integer, String) In dctAlineasParaAlterarValores.Keys
            Dim FK_AbateBem As Integer = chve.Item1
            Dim FK_Related As Integer = chve.Item2
            Dim ContaPOC As String = chve.Item3
            Dim LancamentosRegistosAnteriores As List(Of AuxilioArredondamentosService.DadosArredondamento) = dctAlineasParaAlterarValores(chve)

            Dim SomaDevedoras As Decimal = 0D

            ' The current total is measured the same way as its target: debit side only for "9"
            ' accounts, all amounts otherwise.
            If ContaPOC.StartsWith("9") Then
                SomaDevedoras = LancamentosRegistosAnteriores.FindAll(Function(x) x.ValorNoCredito = False).Sum(Function(x) CDec(x.Valor))
            Else
                SomaDevedoras = LancamentosRegistosAnteriores.Sum(Function(x) CDec(x.Valor))
            End If

            ' A group with no target (debit and credit did not agree) is logged and left
            ' unchanged.
            If Not dctAlineasParaAlterarValoresNovoTotal.ContainsKey(chve) Then
                utilSrv.SaveRegistoLOG(AnoEconomico, TipoRegLOG_Abates, FK_AbateBem.ToString, Nothing, UtilizadorLOG)
                Continue For
            End If

            Dim NovoTotalLanc As Decimal = dctAlineasParaAlterarValoresNovoTotal(chve)
            ' The difference is target minus current, e.g. 3.01 - 3.007 = 0.003, which gets spread
            ' over the lines.
            Dim DiferencaCasasDecimais As Decimal = NovoTotalLanc - SomaDevedoras

            ' A positive difference above one unit is beyond rounding, so the group is logged
            ' instead of adjusted.
            If DiferencaCasasDecimais > 1D Then
                'Nunca deverá acontecer após anular um arredondamento
                utilSrv.SaveRegistoLOG(AnoEconomico, TipoRegLOG_Abates, FK_AbateBem.ToString, Nothing, UtilizadorLOG)
            Else
                'Deu valores positivos como num débito tem valores negativos inverte-se
                If ContaPOC.StartsWith("9") Then
                    ' The lines are adjusted in place to reach NovoTotalLanc, and the same list is
                    ' then written back through GravaValoresLancamentosPOC.
                    TrataCasasDecimaisLancamentosAnaliticaAbates(LancamentosRegistosAnteriores, NovoTotalLanc)
                Else
                    TrataCasasDecimaisLancamentosAbates(LancamentosRegistosAnteriores, NovoTotalLanc, ContaPOC)
                End If
                'Udapte aos Dados no SNC
                GravaValoresLancamentosPOC(AnoEconomico, LancamentosRegistosAnteriores, True, TipoRegisto.Abates)
            End If
        Next
    End Sub

#End Region


End Class
End Namespace
