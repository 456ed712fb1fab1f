' Builds the rows of a personnel-expense report for one school and economic year, up to a given
' payroll month. Each account's totals are split into Docente and NDocente columns, and into the
' chosen month versus earlier months. The function first finds the payroll sheet keys for the
' relevant codes and months. It then queries the year's ledger table for FOLHASV postings on those
' sheets plus RDF postings, drops annulled entries and collapses rows that share account, type,
' month and sheet. Each collapsed row becomes a DTO classified by account code, and the DTOs are
' then summed per account and labelled with the account description.
Imports System.Data.SqlClient
Imports Helpers
Imports MilaLia
Imports MilaLia.Core
Imports ContabilidadeDAL.DALDTOs
Imports ContabilidadeDAL.DAL.UtilsSNCService
Imports MilaLia.Core.Extensions
Imports MilaLia.Core.Extensions.Data
Imports ContabilidadeDAL.SubSonicHelper.ConnString.SubsonicProviderHelpers

Namespace DAL
Partial Public Class ImpressoesServiceNew


    ''' <summary>
    ''' Returns one DTO per distinct account code, with dots removed, that had postings.
    ''' IncluirFormacao widens the RDF part of the query to accounts starting with 62217. Returns an
    ''' empty list when no posting survives the filters.
    ''' </summary>
    Function ImprimirPOCE021_SNC_V2_2020(IDEscola As Integer, AnoEconomico As Integer, MesFolhaVenc As Integer, IncluirFormacao As Boolean) As List(Of DTODesenvolvimentoDespPessoal)
        Dim listaDadosPOCE021 As List(Of DTODesenvolvimentoDespPessoal) = New List(Of DTODesenvolvimentoDespPessoal)
        Dim listaDadosPOCE021FromLanc As List(Of DTODesenvolvimentoDespPessoal) = New List(Of DTODesenvolvimentoDespPessoal)

        ' The year decides which ledger table is read; its table name and field prefix are spliced
        ' into every column reference of the query below.
        Dim TabMLancPoc As TabMLancPoc = UtilsSNCService.GetTableNameLancamentosPOC(AnoEconomico)
        Dim listaCCCodigos As List(Of String) = New List(Of String) From {FFService.GetFF_111(AnoEconomico, ""), VencimentosService.GetFF242(AnoEconomico)}
        ' From 2021 on, each month up to MesFolhaVenc may have its own extra-personnel code;
        ' Contains keeps a code shared by several months from being listed, and so looked up,
        ' twice.
        If AnoEconomico >= 2021 Then
            For mesVenc = 1 To MesFolhaVenc
                Dim ffVenc As String = FFService.GetFF_123_ExtraPessoal(AnoEconomico, mesVenc, "")
                If Not listaCCCodigos.Contains(ffVenc) Then listaCCCodigos.Add(ffVenc)
            Next
        End If

        'Obter PK's das Folhas de Vencimentos
        Dim dictFolhasIDs As Dictionary(Of Integer, Integer) = New Dictionary(Of Integer, Integer)
        ' Every code is tried for every month from 1 to MesFolhaVenc. The dictionary maps each
        ' payroll sheet key back to the month it was looked up for, and that month later overrides
        ' the posting date month. A zero key means there is no sheet for that code and month.
        For iCodFF = 0 To listaCCCodigos.Count - 1
            For iMesVenc = 1 To MesFolhaVenc
                Dim pkFolhavenc As Integer = New VencimentosService().GetPkFolhaVencimentos(IDEscola, AnoEconomico, iMesVenc, listaCCCodigos(iCodFF))
                If pkFolhavenc = 0 Then Continue For
                dictFolhasIDs.Add(pkFolhavenc, iMesVenc)
            Next
        Next
        'Se estiver vazio, adicionar um ID (inválido)
        If dictFolhasIDs.Count = 0 Then dictFolhasIDs.Add(-1, -1)

        'Obter Valores POC
        Dim strSql As String

        'Despesa com Pessoal Docente/Não Docente
        strSql = "SELECT " & TabMLancPoc._NomeTabelaPCampos & "NumeroLancamento, " & TabMLancPoc._NomeTabelaPCampos & "ContaPOC, " & TabMLancPoc._NomeTabelaPCampos & "CodigoTipoLancamento, SUM(" & TabMLancPoc._NomeTabelaPCampos & "ValorDebito - " & TabMLancPoc._NomeTabelaPCampos & "ValorCredito) AS TotalDebito, "
        ' Payroll part: debit minus credit is summed per entry number, account, type, month and
        ' sheet, limited to accounts whose first two characters are 63 or 64 and to non-annulment
        ' entries of the FOLHASV type.
        strSql &= "MONTH(" & TabMLancPoc._NomeTabelaPCampos & "DataLancamento) AS Mes, " & TabMLancPoc._NomeTabelaPCampos & "FK_FolhaVencimentos "
        strSql &= "FROM " & TabMLancPoc._NomeTabela & " "
        strSql &= "WHERE " & TabMLancPoc._NomeTabelaPCampos & "FK_Escola = @IDEscola "
        strSql &= "AND LEFT(" & TabMLancPoc._NomeTabelaPCampos & "ContaPOC,2) IN (" & "'63', '64'" & ") "
        strSql &= "AND " & TabMLancPoc._NomeTabelaPCampos & "AnoEconomico = @AnoEconomico "
        strSql &= "AND " & TabMLancPoc._NomeTabelaPCampos & "AnulacaoDePK_LancamentoPOC IS NULL AND " & TabMLancPoc._NomeTabelaPCampos & "CodigoTipoLancamento = '" & OrigemLancamento.FOLHASV.NomeReduzido & "' "
        ' The sheet keys feed the IN clause; the -1 placeholder added when no sheet was found
        ' keeps the clause non-empty, so the SQL stays valid while matching nothing.
        strSql &= "AND (" & TabMLancPoc._NomeTabelaPCampos & "FK_FolhaVencimentos IN " & UtilService.BuildIN(dictFolhasIDs.Keys.ToList, "") & ") "
        strSql &= "GROUP BY " & TabMLancPoc._NomeTabelaPCampos & "NumeroLancamento, " & TabMLancPoc._NomeTabelaPCampos & "ContaPOC, " & TabMLancPoc._NomeTabelaPCampos & "CodigoTipoLancamento, MONTH(" & TabMLancPoc._NomeTabelaPCampos & "DataLancamento), " & TabMLancPoc._NomeTabelaPCampos & "FK_FolhaVencimentos "
        strSql &= "UNION "
        'Ajudas de custo
        strSql &= "SELECT " & TabMLancPoc._NomeTabelaPCampos & "NumeroLancamento, " & TabMLancPoc._NomeTabelaPCampos & "ContaPOC, " & TabMLancPoc._NomeTabelaPCampos & "CodigoTipoLancamento, SUM(" & TabMLancPoc._NomeTabelaPCampos & "ValorDebito - " & TabMLancPoc._NomeTabelaPCampos & "ValorCredito) AS TotalDebito, "
        ' RDF part: the sheet key is forced to 0 so these rows keep their posting month later, and
        ' the month filter below takes the place of the sheet filter, stopping at MesFolhaVenc.
        strSql &= "MONTH(" & TabMLancPoc._NomeTabelaPCampos & "DataLancamento) AS Mes, 0 AS FK_FolhaVencimentos "
        strSql &= "FROM " & TabMLancPoc._NomeTabela & " "
        strSql &= "WHERE " & TabMLancPoc._NomeTabelaPCampos & "FK_Escola = @IDEscola "
        If IncluirFormacao Then
            'Incluindo despesas com formação
            strSql &= "AND ((" & TabMLancPoc._NomeTabelaPCampos & "ContaPOC LIKE '63%') OR (" & TabMLancPoc._NomeTabelaPCampos & "ContaPOC LIKE '62217%'))"
        Else
            strSql &= "AND " & TabMLancPoc._NomeTabelaPCampos & "ContaPOC LIKE '63%' "
        End If
        strSql &= "AND " & TabMLancPoc._NomeTabelaPCampos & "AnoEconomico = @AnoEconomico "
        strSql &= "AND " & TabMLancPoc._NomeTabelaPCampos & "AnulacaoDePK_LancamentoPOC IS NULL AND " & TabMLancPoc._NomeTabelaPCampos & "CodigoTipoLancamento = '" & OrigemLancamento.RDF.NomeReduzido & "' "
        strSql &= "AND MONTH(" & TabMLancPoc._NomeTabelaPCampos & "DataLancamento) <= " & MesFolhaVenc & " "
        strSql &= "GROUP BY " & TabMLancPoc._NomeTabelaPCampos & "NumeroLancamento, " & TabMLancPoc._NomeTabelaPCampos & "ContaPOC, " & TabMLancPoc._NomeTabelaPCampos & "CodigoTipoLancamento, MONTH(" & TabMLancPoc._NomeTabelaPCampos & "DataLancamento) "

        ' Only the school and the year are bound as parameters; everything else is already
        ' concatenated into the SQL text.
        Dim dtLancPOC As DataTable = SQL.Q(Contabilidade, strSql, SQL.Parameter("IDEscola", IDEscola), SQL.Parameter("AnoEconomico", AnoEconomico))

        'Remover Lancamentos com anulacao
        UtilsSNCService.RemoveNumeroLancAnulacoesFromDataTable(dtLancPOC, AnoEconomico, UtilsSNCService.TiposRegistosParaAnulacao.tipoReg_FolhaVencimento, "", "")
        ' Two passes over the same table: the first removes entries annulled as payroll sheets,
        ' the second those annulled by the RDF entry code.
        UtilsSNCService.RemoveNumeroLancAnulacoesFromDataTable(dtLancPOC, AnoEconomico, UtilsSNCService.TiposRegistosParaAnulacao.tipoReg_CodigoLancamento, OrigemLancamento.RDF.NomeReduzido, "")


        'Criar novo DT para "eliminar" duplicados
        Dim dtLancPOC_Aux As DataTable = New DataTable()
        ' Aggregation target: one row per account, type, month and sheet key, dropping the entry
        ' number that the query still grouped by.
        dtLancPOC_Aux.Columns.Add("ContaPOC", GetType(String))
        dtLancPOC_Aux.Columns.Add("CodigoTipoLancamento", GetType(String))
        dtLancPOC_Aux.Columns.Add("Mes", GetType(Integer))
        dtLancPOC_Aux.Columns.Add("TotalDebito", GetType(Double))
        dtLancPOC_Aux.Columns.Add("FK_FolhaVencimentos", GetType(Integer))
        dtLancPOC_Aux.AcceptChanges()
        'Agregar DT (ExtendDataTable --> Datarow_Selected --> Extension)
        Dim listaAgreg As List(Of String) = New List(Of String)
        For Each drRow As DataRow In dtLancPOC.Rows
            Dim contaPOC As String = drRow.Try("ContaPOC", "")
            Dim tipoLanc As String = drRow.Try("CodigoTipoLancamento", "")
            Dim mes As Integer = drRow.Try("Mes", 0)
            Dim idffVenc As Integer = drRow.Try("FK_FolhaVencimentos", 0)
            ' For account 632206, month 3 and sheet 57, the key holds those four values joined by
            ' &&. A key already in listaAgreg means its group was summed when an earlier row was
            ' reached.
            Dim chave As String = contaPOC & "&&" & tipoLanc & "&&" & mes & "&&" & idffVenc
            If listaAgreg.Contains(chave) Then Continue For
            Dim valorAcumState As Double = 0
            ' Select gathers every row of the group, one per entry number, and their TotalDebito
            ' values are added; for example, entries of 100.004 and 50 give 150 after the rounding
            ' below.
            Dim drArray() As DataRow = dtLancPOC.[Select]("ContaPOC = '" & contaPOC & "' AND CodigoTipoLancamento = '" & tipoLanc & "' AND Mes = " & mes & " AND FK_FolhaVencimentos = " & idffVenc & "")
            For Each drArrayItem As DataRow In drArray
                valorAcumState += drArrayItem.Try("TotalDebito", 0.0)
            Next
            dtLancPOC_Aux.Rows.Add(contaPOC, tipoLanc, mes, UtilService.Arredonda(valorAcumState, 2), idffVenc)
            listaAgreg.Add(chave)
        Next
        dtLancPOC_Aux.AcceptChanges()

        'Incluir POCs 
        Dim listaPOCs_Incluir As List(Of String) = New List(Of String) From {"010205B000", "010205B009", "010210B000", "010210B009", "010211A0A0", "010211A0B0", "010211A0B9", "010211A0A9"}
        'Lista CCs Total Pessoal para separar docente vs ndocente (Conta_Ponto-CC = 'Item')
        Dim listaPOCs_Totais_Pessoal_Docente As List(Of String) = New List(Of String) From {"622171", "64228312", "6322993", "63211111", "63211112", "63211412", "63229911", "63229912", "63229913", "63229914", "632111132", "63229914", "63220312", "63211423", "63211413", "632173", "632172", "632111135", "632111136", "632111133", "632111134", "63211418", "63211417"}
        ' Codes are compared after dots are removed. An account in neither list is classified by
        ' its last digit: ending in 1 counts as Docente, ending in 2 as NDocente, and membership
        ' in the NDocente list wins over a trailing 1.
        Dim listaPOCs_Totais_Pessoal_NDocente As List(Of String) = New List(Of String) From {"622172", "632206", "632207", "6322994", "63211121", "63211122", "63211422", "632299241", "6321112311", "632114211", "63229924", "63229923", "632154", "632153", "632125", "632126", "632135", "632136", "63211424"}
        ' One summary DTO per account code, filled in after the loop.
        Dim dictDesigListConta As Dictionary(Of String, DTODesenvolvimentoDespPessoal) = New Dictionary(Of String, DTODesenvolvimentoDespPessoal)
        'Calcular valores para a primeira tabela: Despesa com pessoal--> POCE225 B6.2.1.1.2
        For Each drRow As DataRow In dtLancPOC_Aux.Rows
            Dim contaPOC As String = drRow.Try("ContaPOC", "")
            'Agregar POCs 622171 e 622172 --> O utilizador define o POC sub...
            Dim codigoContasBase As String = contaPOC
            ' A code may carry a suffix after '#'. For 622171#A_B_010205B000 the base is 622171,
            ' and splitting #A_B_010205B000 on underscores yields three parts, so the sub-code is
            ' 010205B000. Any other part count leaves the sub-code empty, and a '#' at position 0
            ' is not treated as a separator.
            Dim indexValue As Integer = codigoContasBase.IndexOf("#")
            Dim codigoContasSub As String = ""
            If indexValue > 0 Then
                codigoContasBase = codigoContasBase.Substring(0, indexValue)
                Dim listSplit() As String = Split(contaPOC.Substring(indexValue, contaPOC.Length - indexValue), "_")
                If UBound(listSplit) = 2 Then codigoContasSub = listSplit(2)
            End If
            Dim valorNSCC As Double = drRow.Try("TotalDebito", 0.0)
            Dim mes As Integer = drRow.Try("Mes", 0)
            Dim pkFFVenc As Integer = drRow.Try("FK_FolhaVencimentos", 0)
            'Encaixar data na row em função do mes da Folha Vencimentos
            If pkFFVenc <> 0 AndAlso dictFolhasIDs.ContainsKey(pkFFVenc) Then
                mes = dictFolhasIDs.Item(pkFFVenc)
            End If
            'Verificar se mês está dentro do intervalo possível
            If mes < 1 Or mes > 12 Then Continue For
            Dim objNew As DTODesenvolvimentoDespPessoal = New DTODesenvolvimentoDespPessoal
            objNew.CodigoContas = codigoContasBase.Replace(".", "")
            Dim jaTratei As Boolean = False
            'Atribuir valor tabela corrente: Desp. Pessoal do Exercício 
            If listaPOCs_Totais_Pessoal_Docente.Contains(objNew.CodigoContas) Then
                ' Current-month column: only rows of exactly MesFolhaVenc land here, while earlier
                ' months go to the accumulated columns below.
                If mes = MesFolhaVenc Then
                    objNew.PessoalDocenteMes = valorNSCC
                    jaTratei = True
                End If
            Else
                ' Rows outside the Docente list: a trailing 1 means Docente unless the NDocente
                ' list claims the code. For example, 63211121 ends in 1 but goes to NDocente on
                ' the next test.
                If objNew.CodigoContas.EndsWith("1") And mes = MesFolhaVenc Then
                    If Not listaPOCs_Totais_Pessoal_NDocente.Contains(objNew.CodigoContas) Then
                        objNew.PessoalDocenteMes = valorNSCC
                        jaTratei = True
                    End If
                End If
                If (objNew.CodigoContas.EndsWith("2") Or listaPOCs_Totais_Pessoal_NDocente.Contains(objNew.CodigoContas)) And mes = MesFolhaVenc Then
                    objNew.PessoalNdocenteMes = valorNSCC
                    jaTratei = True
                End If
            End If
            'Atribuir valor Acumulado
            If MesFolhaVenc > 1 Then
                ' Same classification for months before MesFolhaVenc, which only exist when
                ' MesFolhaVenc is above 1. A row has a single month, so it fills either a month
                ' column or an accumulated column, not both.
                If listaPOCs_Totais_Pessoal_Docente.Contains(objNew.CodigoContas) Then
                    If mes < MesFolhaVenc Then
                        objNew.PessoalDocenteAcumulado = valorNSCC
                        jaTratei = True
                    End If
                Else
                    If objNew.CodigoContas.EndsWith("1") And mes < MesFolhaVenc Then
                        If Not listaPOCs_Totais_Pessoal_NDocente.Contains(objNew.CodigoContas) Then
                            objNew.PessoalDocenteAcumulado = valorNSCC
                            jaTratei = True
                        End If
                    End If
                    If (objNew.CodigoContas.EndsWith("2") Or listaPOCs_Totais_Pessoal_NDocente.Contains(objNew.CodigoContas)) And mes < MesFolhaVenc Then
                        objNew.PessoalNdocenteAcumulado = valorNSCC
                        jaTratei = True
                    End If
                End If
            End If
            'Verificar "Outras" POCs que devem ser Totais Pessoal Ndocente
            If Not jaTratei Then
                ' Codes that no rule above claimed, such as one ending in 3 or 6 outside both
                ' lists, count as NDocente only when their '#' sub-code, with dots removed, is in
                ' listaPOCs_Incluir. Otherwise the DTO stays at zero but is still added.
                If listaPOCs_Incluir.Contains(Replace(codigoContasSub, ".", "")) Then
                    If mes = MesFolhaVenc Then
                        objNew.PessoalNdocenteMes = valorNSCC
                    End If
                    If MesFolhaVenc > 1 AndAlso mes < MesFolhaVenc Then
                        objNew.PessoalNdocenteAcumulado = valorNSCC
                    End If
                End If
            End If
            'Adicionar DTO
            listaDadosPOCE021FromLanc.Add(objNew)
            'Adicionar ao dictionary Coditions -> Descrição
            If dictDesigListConta.ContainsKey(objNew.CodigoContas) = False Then
                ' Placeholder with an empty description; its values are overwritten by the
                ' per-code sums later.
                Dim dtoAux As DTODesenvolvimentoDespPessoal = New DTODesenvolvimentoDespPessoal
                dtoAux.CodigoContas = objNew.CodigoContas
                dtoAux.Designacao = ""
                dictDesigListConta.Add(objNew.CodigoContas, dtoAux)
            End If
        Next

        ' When no rows survived, the still-empty result list is returned.
        If dictDesigListConta.Count = 0 Then Return listaDadosPOCE021

        'Obter designação Conta
        Dim contaService As ContasService = New ContasService()
        Dim listaContas As Dictionary(Of String, DTOContas) = contaService.GetContas(IDEscola, False, AnoEconomico)

        ' Keys are walked in sorted order, but the returned list is taken from the dictionary's
        ' Values, not from this loop.
        For Each strCodigoConta As String In dictDesigListConta.Keys.OrderBy(Function(x) x)
            Dim dtoDespPessoalDTO As DTODesenvolvimentoDespPessoal = dictDesigListConta.Item(strCodigoConta)
            'Adicionar designação ao DTO
            If dtoDespPessoalDTO.NaoMostrarValores Then Continue For
            Dim listaDTO As List(Of DTODesenvolvimentoDespPessoal) = listaDadosPOCE021FromLanc.FindAll(Function(x) x.CodigoContas = strCodigoConta)
            If listaDTO.Count = 0 Then Continue For 'Verificar se existe o código conta na listagem completa de valores...
            ' Accounts are looked up by the dot-free code; a code absent from the returned
            ' accounts keeps the empty description.
            If listaContas.ContainsKey(strCodigoConta) Then dtoDespPessoalDTO.Designacao = listaContas(strCodigoConta)._DescricaoConta
            dtoDespPessoalDTO.PessoalDocenteMes = listaDTO.Sum(Function(x) x.PessoalDocenteMes)
            dtoDespPessoalDTO.PessoalNdocenteMes = listaDTO.Sum(Function(x) x.PessoalNdocenteMes)
            dtoDespPessoalDTO.PessoalDocenteAcumulado = listaDTO.Sum(Function(x) x.PessoalDocenteAcumulado)
            dtoDespPessoalDTO.PessoalNdocenteAcumulado = listaDTO.Sum(Function(x) x.PessoalNdocenteAcumulado)
            ' TotalLinha is the sum of all four columns; for example, 120 Docente for the month
            ' plus 30 NDocente accumulated gives 150.
            dtoDespPessoalDTO.TotalLinha = dtoDespPessoalDTO.PessoalDocenteMes + dtoDespPessoalDTO.PessoalNdocenteMes + dtoDespPessoalDTO.PessoalDocenteAcumulado + dtoDespPessoalDTO.PessoalNdocenteAcumulado
        Next
        'Atribuir lista de linhas para exportação
        listaDadosPOCE021 = dictDesigListConta.Values.ToList
        Return listaDadosPOCE021
    End Function

End Class
End Namespace
