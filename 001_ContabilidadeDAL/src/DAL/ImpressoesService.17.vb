Imports System.Data.SqlClient
Imports System.Security.Cryptography.X509Certificates
Imports ContabilidadeDAL.DAL
Imports ContabilidadeDAL.DALDTOs
Imports MilaLia.Core
Imports MilaLia.Core.Extensions
Imports MilaLia.Core.Extensions.Data
Imports MilaLia.Core.Extensions.Collections
Imports TribunalContas.Models

Namespace DAL
Partial Public Class ImpressoesService

    Public Function ImprimirPOCE021(IDEscola As Integer, AnoEconomico As Integer, MesFolhaVenc As Integer) As List(Of DTODesenvolvimentoDespPessoal)
        Dim Resultado As New List(Of DTODesenvolvimentoDespPessoal)
        Dim SaldosAteMesFolhaV As New List(Of DTODesenvolvimentoDespPessoal)
        Dim tabela As TabMLancPoc = UtilsSNCService.GetTableNameLancamentosPOC(AnoEconomico)
        Dim Query As String
        Dim tabFolhasV As DataTable

        Dim TiposLancFIS = New String() {FFService.GetFF_111(AnoEconomico, ""), VencimentosService.GetFF242(AnoEconomico)}.ToList()

        Dim FolhasV_Dict As New Dictionary(Of Integer, Integer) 'IDFolha/Mês

        For tfis = 0 To TiposLancFIS.Count - 1
            'tipo de lançamento FIS (Fecho Ano Civil) ou Folha de Vencimento em Situação Normal
            'p/cada folha de vencimentos deve ser corrigido o Nr do lançamento onde estão contabilizados os valores de DESPESA
            'em despesas de exercícios anteriores
            For f = 1 To MesFolhaVenc 'posicionar c/loop de folhas a existir nesse MES de processamento
                Dim PK As Integer = New VencimentosService().GetPkFolhaVencimentos(IDEscola, AnoEconomico, f, TiposLancFIS(tfis))

                If PK = 0 Then Continue For
                ' Dictionary.Add throws if the same sheet key is returned twice, whether for two
                ' months or for both launch types, which would stop the whole report.
                FolhasV_Dict.Add(PK, f) 'como dict precisamos garantir Mes único: nunca 2 folhas num mesmo mês! 

            Next
        Next
        ' Keeps the IN list from being empty, which would be invalid SQL. Any row matched through
        ' this placeholder gets month -1 and is dropped at the month check.
        If FolhasV_Dict.Count = 0 Then FolhasV_Dict.Add(-1, -1)

        Query = "SELECT " & tabela._NomeTabelaPCampos & "NumeroLancamento , " & tabela._NomeTabelaPCampos & "ContaPOC , " & tabela._NomeTabelaPCampos & "CodigoTipoLancamento, SUM(" & tabela._NomeTabelaPCampos & "ValorDebito - " & tabela._NomeTabelaPCampos & "ValorCredito) AS TotalDebito, "
        Query &= "MONTH(" & tabela._NomeTabelaPCampos & "DataLancamento) AS Mes, " & tabela._NomeTabelaPCampos & "FK_FolhaVencimentos  "
        Query &= "FROM " & tabela._NomeTabela & " "
        Query &= "WHERE " & tabela._NomeTabelaPCampos & "FK_Escola = @IDEscola "
        Query &= "AND " & tabela._NomeTabelaPCampos & "ContaPOC LIKE '64%' "
        Query &= "AND " & tabela._NomeTabelaPCampos & "AnoEconomico = @AnoEconomico "
        Query &= "AND " & tabela._NomeTabelaPCampos & "AnulacaoDePK_LancamentoPOC IS NULL AND " & tabela._NomeTabelaPCampos & "CodigoTipoLancamento  = @OrigemLancamentoFolhasV "
        Query &= "AND (" & tabela._NomeTabelaPCampos & "FK_FolhaVencimentos IN " & UtilService.BuildIN(FolhasV_Dict.Keys.ToList(), "") & ") "
        Query &= "GROUP BY " & tabela._NomeTabelaPCampos & "NumeroLancamento , " & tabela._NomeTabelaPCampos & "ContaPOC , " & tabela._NomeTabelaPCampos & "CodigoTipoLancamento , MONTH(" & tabela._NomeTabelaPCampos & "DataLancamento), " & tabela._NomeTabelaPCampos & "FK_FolhaVencimentos " 'como cada folha só tem 1 nr Lanc, será como estar a agrupar por NrLanc

        Query &= "UNION "
        'adicionar ao resultado da Query as DESPESAS de exercíciso Findos (nr de lancamento RDF), pois essas só entram qdo mês = mês da folha vencimentos
        Query &= "SELECT " & tabela._NomeTabelaPCampos & "NumeroLancamento, " & tabela._NomeTabelaPCampos & "ContaPOC, " & tabela._NomeTabelaPCampos & "CodigoTipoLancamento, SUM(" & tabela._NomeTabelaPCampos & "ValorDebito - " & tabela._NomeTabelaPCampos & "ValorCredito) AS TotalDebito, "
        ' A constant 0 keeps these rows out of the month remapping and in separate groups from the
        ' payroll rows.
        Query &= "MONTH(" & tabela._NomeTabelaPCampos & "DataLancamento) AS Mes, 0 AS FK_FolhaVencimentos "
        Query &= "FROM " & tabela._NomeTabela & " "
        Query &= "WHERE " & tabela._NomeTabelaPCampos & "FK_Escola = @IDEscola "
        Query &= "AND " & tabela._NomeTabelaPCampos & "ContaPOC LIKE '64%' "
        Query &= "AND " & tabela._NomeTabelaPCampos & "AnoEconomico = @AnoEconomico "
        Query &= "AND " & tabela._NomeTabelaPCampos & "AnulacaoDePK_LancamentoPOC IS NULL AND " & tabela._NomeTabelaPCampos & "CodigoTipoLancamento = @OrigemLancamentoRDF "
        ' Prior-year expense postings count only up to the reporting month. Payroll rows are
        ' already limited by the sheet loop above.
        Query &= "AND MONTH(" & tabela._NomeTabelaPCampos & "DataLancamento) <= @MesFolhaVenc "
        Query &= "GROUP BY " & tabela._NomeTabelaPCampos & "NumeroLancamento , " & tabela._NomeTabelaPCampos & "ContaPOC, " & tabela._NomeTabelaPCampos & "CodigoTipoLancamento, MONTH(" & tabela._NomeTabelaPCampos & "DataLancamento)"

        tabFolhasV = SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, Query, _
                              SQL.Parameter("IDEscola", IDEscola), _
                              SQL.Parameter("AnoEconomico", AnoEconomico), _
                              SQL.Parameter("OrigemLancamentoFolhasV", OrigemLancamento.FOLHASV.NomeReduzido), _
                              SQL.Parameter("OrigemLancamentoRDF", OrigemLancamento.RDF.NomeReduzido), _
                              SQL.Parameter("MesFolhaVenc", MesFolhaVenc))

        'caso existam for fez-se algum FechoParcialAnoCivil então podem haver lançamentos de 64* anulados que 
        'não podem ser considerados, para isso é necessário remover os respetivos lançamentos da datatable
        'A remoção pode ser feita por Conta (ContaPOC = 64*) ou por número de lançamento
        'Como para se imprimir o mapa de PCE para os anos de 2016/2017 é necessário correr o Fecho marcado c/ "Pode Reabrir Lançamentos Posteriores"
        'os possíveis códigos de lançamento associados a anulacoes de 64* são: FIS_AX(x), FP1S_AX(x), codigos_federados: (FIC feito c/ a transição para NCP) 
        'em vez de por conta é melhor restringir os lançamentos por numero de lançamento uma vez que podem haver lançamentos c/ 64* que não são estar contabilizados na folha
        'de vencimentos durante o ano corrente que é a altura em que começas os registos da PCE (ex: regularização de saldos, outras regularizaçoes/transferencias contabilisticas)
        'Com isto os lançamentos anulados na tab3 têm automaticamente essas DESPESAS impactadas nos lançamentos regularizados na tab3 
        UtilsSNCService.RemoveNumeroLancAnulacoesFromDataTable(tabFolhasV, AnoEconomico, UtilsSNCService.TiposRegistosParaAnulacao.tipoReg_FolhaVencimento, "", "")
        UtilsSNCService.RemoveNumeroLancAnulacoesFromDataTable(tabFolhasV, AnoEconomico, UtilsSNCService.TiposRegistosParaAnulacao.tipoReg_CodigoLancamento, OrigemLancamento.RDF.NomeReduzido, "")

        '-Agrupa por conta + mes para Folhas Vencimento


        Dim TabelaFolhaV = New DataTable
        TabelaFolhaV.Columns.Add("ContaPOC", GetType(String))
        TabelaFolhaV.Columns.Add("CodigoTipoLancamento", GetType(String))
        TabelaFolhaV.Columns.Add("Mes", GetType(Integer))
        TabelaFolhaV.Columns.Add("TotalDebito", GetType(Double))
        TabelaFolhaV.Columns.Add("FK_FolhaVencimentos", GetType(Integer))
        TabelaFolhaV.AcceptChanges()

        Dim TratadosTabelaFolhas As New List(Of String)
        For Each Linha As DataRow In tabFolhasV.Rows
            Dim strContaPOC As String = Linha.Try(Of String)("ContaPOC", "")
            Dim strCodigoTipoLancamento As String = Linha.Try(Of String)("CodigoTipoLancamento", "")
            Dim Mes As Integer = Linha.Try("Mes", 0)
            Dim FK_FolhaVenc As Integer = Linha.Try("FK_FolhaVencimentos", 0)
            ' One output row per account, launch type, month and sheet. The key stops a group
            ' already summed from being added again.
            Dim strKey As String = strContaPOC & "&&" & strCodigoTipoLancamento & "&&" & Mes & "&&" & FK_FolhaVenc

            If TratadosTabelaFolhas.Contains(strKey) Then Continue For

            Dim TotalDebito As Double = 0
            ' Adds up the rows of this group across launch numbers, since the query also grouped
            ' by NumeroLancamento.
            Dim Linhas As DataRow() = tabFolhasV.Select("ContaPOC = '" & strContaPOC & "' AND CodigoTipoLancamento = '" & strCodigoTipoLancamento & "' AND Mes = " & Mes & " AND FK_FolhaVencimentos = " & FK_FolhaVenc & "")
            For Each rwSoma As DataRow In Linhas
                TotalDebito += rwSoma.Try(Of Double)("TotalDebito", 0)
            Next
            ' Each group total is rounded to 2 decimals before the per-account sums below.
            TabelaFolhaV.Rows.Add(strContaPOC, strCodigoTipoLancamento, Mes, UtilService.Arredonda(TotalDebito, 2), FK_FolhaVenc)
            TratadosTabelaFolhas.Add(strKey)
        Next
        TabelaFolhaV.AcceptChanges()

        Dim ContasPOC64222_223 = New String() {"010205B000", "010205B009"}.ToList()
        Dim ContasPOC64228312_11_2251 = New List(Of String)(New String() {"64228312", "64228311", "642251"})

        For Each dr As DataRow In TabelaFolhaV.Rows
            Dim strContaPOC As String = dr.Try(Of String)("ContaPOC", "")

            Dim codConta As String = strContaPOC
            ' Codes may carry a suffix after "#". Only the part before it is the account. With
            ' exactly three "_" parts, the third becomes SufixoEscola, so "64222#X_Y_010205B000"
            ' gives account "64222" and suffix "010205B000". A "#" in the first position is not
            ' split off.
            Dim p64027 As Integer = codConta.IndexOf("#")
            Dim SufixoEscola As String = ""

            If p64027 > 0 Then
                codConta = codConta.Substring(0, p64027)
                Dim Sufixo = Split(strContaPOC.Substring(p64027, strContaPOC.Length - p64027), "_")
                If UBound(Sufixo) = 2 Then SufixoEscola = Sufixo(2)
            End If

            Dim TotalDebito As Double = dr.Try(Of Double)("TotalDebito", 0)
            Dim Mes As Integer = dr.Try("Mes", 0)
            Dim FK_FolhaVenc As Integer = dr.Try("FK_FolhaVencimentos", 0)

            ' Payroll rows take the month of their payroll sheet, not the posting date, so a sheet
            ' posted in a later month still counts in its own month. Rows from the second branch
            ' carry 0 here and keep their posting month.
            If FK_FolhaVenc <> 0 AndAlso FolhasV_Dict.ContainsKey(FK_FolhaVenc) Then Mes = FolhasV_Dict(FK_FolhaVenc)

            ' Rows with a month outside 1 to 12 are dropped, including placeholder and missing
            ' months.
            If Mes < 1 Or Mes > 12 Then Continue For

            Dim Obj = New DTODesenvolvimentoDespPessoal
            Obj.CodigoContas = codConta.Replace(".", "")

            Dim processado As Boolean = False

            ' These three accounts go wholly to teaching staff. For every other account the last
            ' digit decides: 1 is teaching, 2 is non-teaching, and any other digit is left for the
            ' suffix check below.
            If ContasPOC64228312_11_2251.Contains(Obj.CodigoContas) Then
                If Mes = MesFolhaVenc Then Obj.PessoalDocenteMes = TotalDebito : processado = True

            Else
                If Right(Obj.CodigoContas, 1) = "1" And Mes = MesFolhaVenc Then
                    Obj.PessoalDocenteMes = TotalDebito : processado = True
                End If
                If Right(Obj.CodigoContas, 1) = "2" And Mes = MesFolhaVenc Then
                    Obj.PessoalNdocenteMes = TotalDebito : processado = True
                End If
            End If
            ' In month 1 there are no earlier months, so nothing accumulates.
            If MesFolhaVenc > 1 Then
                If ContasPOC64228312_11_2251.Contains(Obj.CodigoContas) Then
                    If Mes < MesFolhaVenc Then Obj.PessoalDocenteAcumulado = TotalDebito : processado = True
                Else


                    If Right(Obj.CodigoContas, 1) = "1" And Mes < MesFolhaVenc Then
                        Obj.PessoalDocenteAcumulado = TotalDebito : processado = True
                    End If
                    If Right(Obj.CodigoContas, 1) = "2" And Mes < MesFolhaVenc Then
                        Obj.PessoalNdocenteAcumulado = TotalDebito : processado = True
                    End If
                End If
            End If

            ' Rows not placed by the account digit still count as non-teaching when their school
            ' suffix is in ContasPOC64222_223. Otherwise the row is kept with all amounts at zero.
            If Not processado Then
                If ContasPOC64222_223.Contains(SufixoEscola) Then
                    If Mes = MesFolhaVenc Then Obj.PessoalNdocenteMes = TotalDebito
                    If MesFolhaVenc > 1 Then
                        If Mes < MesFolhaVenc Then Obj.PessoalNdocenteAcumulado = TotalDebito
                    End If
                End If
            End If


            ' Rows are kept even when every amount is zero. They only add zero to the totals.
            SaldosAteMesFolhaV.Add(Obj)

        Next

        ' Before 2017 the chart of accounts is taken from every year up to 2017, so DISTINCT
        ' collapses repeated codes. From 2017 on only that year's chart is used. Inactive accounts
        ' and the listed codes are included. The length test leaves out the "64" root.
        If AnoEconomico < 2017 Then
            Query = DALContab.DB.Select("DISTINCT " & DALContab.D_ContasPOC.Columns.CodigoConta, DALContab.D_ContasPOC.Columns.Descricao).From(DALContab.D_ContasPOC.Schema).BuildSqlStatement
            Query &= "WHERE " & DALContab.D_ContasPOC.Columns.CodigoConta & " LIKE '64%' AND (" & DALContab.D_ContasPOC.AnoCivilColumn.QualifiedName & " <= 2017) "
            Query &= "AND (" & DALContab.D_ContasPOC.Columns.Ativa & "=0 OR " & DALContab.D_ContasPOC.Columns.CodigoConta & " IN ('64223','64222','642251','642252','6482', '6481','64291','642272', '642281','6422821','64228312','64228311')) "
            Query &= "AND LEN(" & DALContab.D_ContasPOC.Columns.CodigoConta & ")>2"
        Else
            Query = DALContab.DB.Select(DALContab.D_ContasPOC.Columns.CodigoConta, DALContab.D_ContasPOC.Columns.Descricao).From(DALContab.D_ContasPOC.Schema).BuildSqlStatement
            Query &= "WHERE " & DALContab.D_ContasPOC.Columns.CodigoConta & " LIKE '64%' AND (" & DALContab.D_ContasPOC.AnoCivilColumn.QualifiedName & " = " & AnoEconomico & ") "
            Query &= "AND (" & DALContab.D_ContasPOC.Columns.Ativa & "=0 OR " & DALContab.D_ContasPOC.Columns.CodigoConta & " IN ('64223','64222','642251','642252','6482', '6481','64291','642272', '642281','6422821','64228312','64228311')) "
            Query &= "AND LEN(" & DALContab.D_ContasPOC.Columns.CodigoConta & ")>2"
        End If

        TabelaFolhaV = SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, Query, SQL.EmptyParam)

        Dim Totais = New Dictionary(Of String, DTODesenvolvimentoDespPessoal)
        For Each dr As DataRow In TabelaFolhaV.Rows
            Dim strConta As String = dr.Try(Of String)(DALContab.D_ContasPOC.Columns.CodigoConta, "")
            Dim strDesignacao As String = dr.Try(Of String)(DALContab.D_ContasPOC.Columns.Descricao, "")

            ' The same code may come back with different descriptions. Only the first one is kept.
            If Totais.ContainsKey(strConta) = False Then
                Dim Obj = New DTODesenvolvimentoDespPessoal
                Obj.CodigoContas = strConta
                Obj.Designacao = strDesignacao

                ' Heading accounts appear in the report without amounts.
                If strConta.IsIn("642", "6421", "6422", "6423", "645", "648", "6429", "6424", "642251", "642252", "642283", "6422831", "64227", "64228") Then
                    Obj.NaoMostrarValores = True
                End If

                Totais.Add(strConta, Obj)
            End If
        Next

        For Each Item In Totais.Keys
            Dim Total As DTODesenvolvimentoDespPessoal = Totais(Item)

            If Total.NaoMostrarValores Then Continue For

            Dim ListaDesp As List(Of DTODesenvolvimentoDespPessoal) = SaldosAteMesFolhaV.FindAll(Function(x) x.CodigoContas = Total.CodigoContas)

            ' Accounts with no postings stay in the result with zero amounts.
            If ListaDesp.Count = 0 Then Continue For

            Total.PessoalDocenteMes = ListaDesp.Sum(Function(x) x.PessoalDocenteMes)
            Total.PessoalNdocenteMes = ListaDesp.Sum(Function(x) x.PessoalNdocenteMes)
            'os para acumulado mantêm se
            Total.PessoalDocenteAcumulado = ListaDesp.Sum(Function(x) x.PessoalDocenteAcumulado)
            Total.PessoalNdocenteAcumulado = ListaDesp.Sum(Function(x) x.PessoalNdocenteAcumulado)

            'a coluna total é a soma de docente + d_ndocente
            Total.TotalLinha = Total.PessoalDocenteMes + Total.PessoalNdocenteMes + Total.PessoalDocenteAcumulado + Total.PessoalNdocenteAcumulado
        Next

        Resultado = Totais.Select(Function(x) x.Value).ToList


        Return Resultado
    End Function


End Class
End Namespace
