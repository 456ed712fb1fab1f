' Reads and corrects values on needs relations and their value lines, working through the
' DALContab and DALSASE data layers. Several functions take a list of relation keys, fetch the
' matching value lines in one query, then filter those rows in memory with DataTable.Select to
' build a per-relation result dictionary. Other functions read one record to get a remaining
' quantity, the linked charge of a requisition or RDF, or a relation's date and number. The two
' UpdateValorFinal subs raise totals on lines with a negative balance. They then pass the whole
' list to ContasRelNecessidadesService for the POC posting, so they must run after the balances
' are computed. Amounts are rounded with UtilService.Arredonda to 2 decimals, and quantities to 4.
Option Strict Off
Imports ContabilidadeDAL.DALContab
Imports ContabilidadeDAL.DALDTOs
Imports InovarDal.DALSASE
Imports MilaLia.Core
Imports MilaLia.Core.Extensions.Data
Imports InovarServices.DALDTOsSASE
Imports SubSonic
Imports TribunalContasModels

Namespace DAL
Partial Public Class RelacaoNecessidadesService

    ''' <summary>
    ''' Returns, per relation key, the sum over its authorised value lines of (ValorTotalComIva
    ''' minus the linked product charges with IVA), rounded to 2 decimals. Example: a line of 100
    ''' with one charge of PrecoSemIva 50, Iva 0.23 and adjustment 0 gives 100 - 61.50 = 38.50. If
    ''' no authorised value line exists for any key, the dictionary comes back empty instead of
    ''' holding zeros.
    ''' </summary>
    Public Function GetSaldoAtualRelacaoNecessidadesValor(LIDRel As List(Of Integer)) As Dictionary(Of Integer, Double)
        Dim resultado As New Dictionary(Of Integer, Double)

        'pesquisa informação
        If LIDRel.Count = 0 Then Return resultado

        Dim query As String = DALContab.DB _
                                .Select({
                                            M_RelacaoNecessidadesValores.Columns.FK_RelacaoNecessidades,
                                            M_RelacaoNecessidadesValores.Columns.PK_RelacaoNecessidadesValor,
                                            M_RelacaoNecessidadesValores.Columns.ValorTotalComIva
                                        }) _
                                .From(M_RelacaoNecessidadesValores.Schema) _
                                .BuildSqlStatement

        'Agrupar informação
        query += "WHERE (" & M_RelacaoNecessidadesValores.Columns.FK_RelacaoNecessidades & " IN " &
            UtilService.BuildIN(LIDRel, "") & ") "
        ' Only value lines whose Autorizacao is non-null and non-zero count toward the balance.
        query += " AND (ISNULL(" & M_RelacaoNecessidadesValores.Columns.Autorizacao & ",0) <> 0) "
        Dim dt As DataTable = SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, query, SQL.EmptyParam)
        Dim LIDRelValor As List(Of Integer) = DataTables.Distinct(dt, "PK_RelacaoNecessidadesValor").ToList
        ' Stops here so the IN list for the charges query is never built from an empty list.
        If LIDRelValor.Count = 0 Then Return resultado

        ' Each charge row joins its product to the IVA table, so every row carries the net price,
        ' the IVA factor and the line's IVA adjustment for one value line.
        Dim qEncargos As String = DALContab.DB _
                                .Select({
                                            M_EncargoProdutoRelNecessidadesValor.Columns.FK_RelacaoNecessidadesValor,
                                            M_EncargoProduto.Columns.PrecoSemIva,
                                            D_IVA.Columns.IVA,
                                            M_EncargoProdutoRelNecessidadesValor.ValorAcertoIvaEncargoColumn.QualifiedName
                                        }) _
                                .From(M_EncargoProdutoRelNecessidadesValor.Schema) _
                                .InnerJoin(M_EncargoProduto.PK_EncargoProdutoColumn, M_EncargoProdutoRelNecessidadesValor.FK_EncargoProdutoColumn) _
                                .InnerJoin(D_IVA.PK_IVAColumn, M_EncargoProduto.FK_IvaColumn) _
                                .BuildSqlStatement

        'Agrupar informação
        qEncargos += "Where (" & M_EncargoProdutoRelNecessidadesValor.Columns.FK_RelacaoNecessidadesValor & " IN " &
            UtilService.BuildIN(LIDRelValor, "") & ") "
        Dim dtEncargos As DataTable = SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, qEncargos, SQL.EmptyParam)

        For i = 0 To LIDRel.Count - 1
            Dim fkRelNec As Integer = LIDRel(i)
            ' valorComIVA and valorSemIVA are reset per value line, while saldoAtual adds up
            ' across all lines of the relation.
            Dim valorComIVA As Double = 0
            Dim valorSemIVA As Double = 0
            Dim saldoAtual As Double = 0

            'ValorComIVA se não tiver encargos ligados
            Dim drsRelValores() As DataRow = dt.Select("FK_RelacaoNecessidades = " & fkRelNec & "")
            For Each dr As DataRow In drsRelValores
                Dim fkRelValor As Integer = dr.Try("PK_RelacaoNecessidadesValor", 0)
                valorComIVA = dr.Try(Of Double)("ValorTotalComIva", 0)
                'se tem encargos ligados
                valorSemIVA = 0
                ' A value line with no linked charges keeps valorSemIVA at 0, so its whole
                ' ValorTotalComIva counts as balance.
                Dim drsEncargos() As DataRow = dtEncargos.Select("FK_RelacaoNecessidadesValor = " & fkRelValor & "")
                For Each drE As DataRow In drsEncargos
                    Dim precoSemIVA As Double = drE.Try(Of Double)("PrecoSemIva", 0)
                    Dim AcertoIVAEncargo As Double = drE.Try(Of Double)("ValorAcertoIvaEncargo", 0)
                    ' Each charge is rounded on its own before it is added, so the total may
                    ' differ by cents from rounding the sum once.
                    valorSemIVA += UtilService.Arredonda(precoSemIVA + (precoSemIVA * drE.Try(Of Double)("Iva", 0)) + AcertoIVAEncargo, 2)
                Next
                saldoAtual += UtilService.Arredonda(valorComIVA - valorSemIVA, 2)
            Next

            Dim valorARedifinir As Double = UtilService.Arredonda(saldoAtual, 2)

            'Acertar o VALOR TOTAL COM IVA 
            If Not resultado.ContainsKey(fkRelNec) Then
                ' A relation with no authorised lines still gets an entry of 0 here. A repeated
                ' key in LIDRel keeps its first value and does not throw.
                resultado.Add(fkRelNec, valorARedifinir)
            End If
        Next

        Return resultado
    End Function

    ''' <summary>
    ''' Returns, per relation key, the plain sum of ValorTotalComIva over all its value lines, with
    ''' no authorisation filter and no charge deduction, rounded to 2 decimals. As in the balance
    ''' function, the result is empty when no value lines exist for any key.
    ''' </summary>
    Public Function GetValorTotalRelacaoNecessidades(LIDRel As List(Of Integer)) As Dictionary(Of Integer, Double)
        Dim resultado As New Dictionary(Of Integer, Double)

        'pesquisa informação
        If LIDRel.Count = 0 Then Return resultado

        Dim ds As DataSet = DALContab.DB _
                                .Select({
                                            M_RelacaoNecessidadesValores.Columns.FK_RelacaoNecessidades,
                                            M_RelacaoNecessidadesValores.Columns.PK_RelacaoNecessidadesValor,
                                            M_RelacaoNecessidadesValores.Columns.ValorTotalComIva
                                        }) _
                                .From(M_RelacaoNecessidadesValores.Schema) _
                                .Where(M_RelacaoNecessidadesValores.Columns.FK_RelacaoNecessidades).In(LIDRel) _
                                .ExecuteDataSet

        'Agrupar informação
        Dim LIDRelValor As List(Of Integer) = DataTables.Distinct(ds.Tables(0), "PK_RelacaoNecessidadesValor").ToList
        ' With no value lines, callers get an empty dictionary rather than zero entries for each
        ' key.
        If LIDRelValor.Count = 0 Then Return resultado

        For i = 0 To LIDRel.Count - 1
            Dim fkRelNec As Integer = LIDRel(i)
            Dim totalComIVA As Double = 0
            'ValorComIVA se não tiver encargos ligados
            Dim drsRelValores() As DataRow = ds.Tables(0).Select("FK_RelacaoNecessidades = " & fkRelNec & "")
            For Each dr As DataRow In drsRelValores
                Dim fkRelValor As Integer = dr.Try("PK_RelacaoNecessidadesValor", 0)
                totalComIVA += dr.Try(Of Double)("ValorTotalComIva", 0)
            Next

            ' Example: lines of 10.005 and 20 give 30.005, which is rounded to 2 decimals before
            ' it is stored.
            Dim valorARedifinir As Double = UtilService.Arredonda(totalComIVA, 2)

            'Acertar o VALOR TOTAL COM IVA 
            If Not resultado.ContainsKey(fkRelNec) Then
                resultado.Add(fkRelNec, valorARedifinir)
            End If
        Next

        Return resultado
    End Function

    ''' <summary>
    ''' Remaining quantity of one value line: its Quantidade (0 when null) minus the sum of
    ''' QuantidadeUsada across its charge-product links, rounded to 4 decimals. Example: 10 bought,
    ''' 3.5 and 2 used, gives 4.5.
    ''' </summary>
    Public Function GetQuantidadeDisponivelRelacaoNecessidadesValor(IDRelacaoNecessValor As Integer) As Double
        Dim quantidadeComprada As Double = 0
        Dim quantidadeUsada As Double = 0
        Dim relValor As New M_RelacaoNecessidadesValores(IDRelacaoNecessValor)
        If relValor.QuantidadeHasValue Then
            quantidadeComprada = relValor.Quantidade
        End If

        ' SUM returns one row even when there are no links, and its value is DBNull then, which is
        ' why the null check below is needed.
        Dim dsRelNEccVAlorencargo As DataSet = DALContab.DB.Select("SUM(" & M_EncargoProdutoRelNecessidadesValor.Columns.QuantidadeUsada & ") AS Total ").From(M_EncargoProdutoRelNecessidadesValor.Schema).Where(M_EncargoProdutoRelNecessidadesValor.Columns.FK_RelacaoNecessidadesValor).IsEqualTo(IDRelacaoNecessValor).ExecuteDataSet
        If dsRelNEccVAlorencargo.Tables(0).Rows.Count <> 0 Then
            If dsRelNEccVAlorencargo.Tables(0).Rows(0)(0) IsNot DBNull.Value Then
                quantidadeUsada = dsRelNEccVAlorencargo.Tables(0).Rows(0)(0)
            End If
        End If

        ' The result can be negative when linked usage is more than the bought quantity.
        Return UtilService.Arredonda(quantidadeComprada - quantidadeUsada, 4)
    End Function

    ''' <summary>
    ''' Returns the PK_Encargo of the charge with the lowest non-zero NumeroRequisicao linked to
    ''' this value line through its charge products, or 0 when there is none.
    ''' </summary>
    Public Function GetOutroPKRequisicaoDaRelacaoNecessidades(IDRelacaoNecValor As Integer) As Integer
        Dim dsRelacaoRequisicao As DataSet = DALContab.DB.Select(M_Encargo.Columns.PK_Encargo & " ").From(M_EncargoProdutoRelNecessidadesValor.Schema) _
            .InnerJoin(M_EncargoProduto.PK_EncargoProdutoColumn, M_EncargoProdutoRelNecessidadesValor.FK_EncargoProdutoColumn) _
            .InnerJoin(M_Encargo.PK_EncargoColumn, M_EncargoProduto.FK_EncargoColumn) _
            .Where(M_EncargoProdutoRelNecessidadesValor.Columns.FK_RelacaoNecessidadesValor).IsEqualTo(IDRelacaoNecValor) _
            .And(M_Encargo.Columns.NumeroRequisicao).IsNotEqualTo(0) _
            .OrderAsc(M_Encargo.Columns.NumeroRequisicao) _
            .ExecuteDataSet

        ' Only the first row is read. The ascending order on NumeroRequisicao makes it the lowest
        ' requisition number.
        If dsRelacaoRequisicao.Tables(0).Rows.Count <> 0 Then
            If dsRelacaoRequisicao.Tables(0).Rows(0)(0) IsNot DBNull.Value Then
                Dim fkRequisicao As Integer
                fkRequisicao = dsRelacaoRequisicao.Tables(0).Rows(0)(0)
                Return fkRequisicao
            End If
        End If

        Return 0

    End Function

    ''' <summary>
    ''' Same lookup as the requisition version, but filtered and ordered on NumeroRDF. Returns the
    ''' PK_Encargo of the lowest non-zero RDF number, or 0.
    ''' </summary>
    Public Function GetOutroPKRDFDaRelacaoNecessidades(IDRelacaoNecValor As Integer) As Integer
        Dim dsRelacaoRDF As DataSet = DALContab.DB.Select(M_Encargo.Columns.PK_Encargo & " ").From(M_EncargoProdutoRelNecessidadesValor.Schema) _
            .InnerJoin(M_EncargoProduto.PK_EncargoProdutoColumn, M_EncargoProdutoRelNecessidadesValor.FK_EncargoProdutoColumn) _
            .InnerJoin(M_Encargo.PK_EncargoColumn, M_EncargoProduto.FK_EncargoColumn) _
            .Where(M_EncargoProdutoRelNecessidadesValor.Columns.FK_RelacaoNecessidadesValor).IsEqualTo(IDRelacaoNecValor) _
            .And(M_Encargo.Columns.NumeroRDF).IsNotEqualTo(0) _
            .OrderAsc(M_Encargo.Columns.NumeroRDF) _
            .ExecuteDataSet

        If dsRelacaoRDF.Tables(0).Rows.Count <> 0 Then
            If dsRelacaoRDF.Tables(0).Rows(0)(0) IsNot DBNull.Value Then
                Dim fkRDF As Integer
                fkRDF = dsRelacaoRDF.Tables(0).Rows(0)(0)
                Return fkRDF
            End If
        End If

        Return 0
    End Function

    ''' <summary>
    ''' For every DTO line with a negative _SaldoFinal, raises the stored ValorTotalComIva by the
    ''' size of the deficit, logging before each save. Example: a total of 100 with a balance of
    ''' -12.5 becomes 112.50. Lines missing from the database (IsNew) are skipped. The full list L,
    ''' not only the corrected lines, then goes to the POC negative-balance posting.
    ''' </summary>
    Public Sub UpdateValorFinalRelacaoNecessValor_PeloSaldo(L As List(Of DTORelacaoNecessidadesValor), IdEscola As Integer, PKRelacaoNecessidades As Integer, NumRelacao As Integer, Ano As Integer, DataLancamento As Date, LogUtilizadorIP As String)
        Dim u As New UtilService
        For Each item In L.Where(Function(x) x._SaldoFinal < 0)
            Dim rel As New M_RelacaoNecessidadesValores(item.PK_RelacaoNecessidadesValor)
            If rel.IsNew Then
            Else
                'atualizar com o saldo
                Dim saldo As Double = UtilService.Arredonda(item.ValorTotal_ComIva + ((-1) * item._SaldoFinal), 2)
                u.SaveRegistoLOG(Ano, "RETIFICOU VALOR FINAL RELACAO NECESSIDADES VALOR PELO SALDO", "Atualizou a RelacaoValor PK:" & item.PK_RelacaoNecessidadesValor & ", Rel Numero:" & NumRelacao & " ValorInicial:" & rel.ValorTotalComIva & ", ValorFinal:" & saldo & "", Nothing, LogUtilizadorIP)
                rel.ValorTotalComIva = saldo
                rel.Save(LogUtilizadorIP)
            End If
        Next

        'O acerto na LOCAL_TransactionSaldo é tudo feita no checkSaldoRelacaoNecessidades por ter rastreabilidade para o POC
        Dim relNec As New ContasRelNecessidadesService
        Dim LOG As String = "Relação Necess. Nº " & NumRelacao & " - Retificação Saldos"
        ' A posting date outside the economic year is moved to 31 December of Ano, so the POC
        ' entry always falls in the year being corrected.
        If DataLancamento.Year <> Ano Then
            'ERROR
            DataLancamento = New Date(Ano, 12, 31)
        End If
        ' Runs after all saves, so the posting sees the updated line totals.
        relNec.checkLancamentoPOC_RelNecessidadesSaldoNegativo(IdEscola, Ano, PKRelacaoNecessidades, DataLancamento, L, LOG, LogUtilizadorIP)

    End Sub
    ''' <summary>
    ''' SASE version of the negative-balance correction. It works on RelacaoNecessidadesProduto
    ''' records and takes the relation number, key and budget classification fields from DtoRel for
    ''' the SASE POC posting.
    ''' </summary>
    Public Sub UpdateValorFinalRelacaoNecessValor_PeloSaldo_SASE(L As List(Of DTORelacaoNecessidadesProdutos), IdEscola As Integer, DtoRel As InovarServices.DALDTOsSASE.DTORelacaoNecessidades, Ano As Integer, DataLancamento As Date, LogUtilizadorIP As String)
        Dim u As New UtilService
        For Each item In L.Where(Function(x) x.SaldoFinal < 0)
            Dim rel As New RelacaoNecessidadesProduto(item.PK_RElacaoNecessidadeProduto)
            If rel.IsNew Then
            Else
                'atualizar com o saldo
                Dim saldo As Double = UtilService.Arredonda(item.ValorTotal_ComIva + ((-1) * item.SaldoFinal), 2)
                u.SaveRegistoLOG(Ano, "RETIFICOU VALOR FINAL RELACAO NECESSIDADES SASE VALOR PELO SALDO", "Atualizou a RelacaoValor PK:" & item.PK_RElacaoNecessidadeProduto & ", Rel Numero:" & DtoRel.NumeroRelacaoNecessidade & " ValorInicial:" & rel.ValorTotalComIva & ", ValorFinal:" & saldo & "", Nothing, LogUtilizadorIP)
                rel.ValorTotalComIva = saldo
                rel.Save(LogUtilizadorIP)
            End If
        Next

        'O acerto na LOCAL_TransactionSaldo é tudo feita no checkSaldoRelacaoNecessidades por ter rastreabilidade para o POC
        Dim relNec As New ContasRelNecessidadesService
        Dim LOG As String = "Relação Necess. Nº " & DtoRel.NumeroRelacaoNecessidade & " - Retificação Saldos"
        ' Same year clamp as the non-SASE version: an out-of-year date becomes 31 December of Ano.
        If DataLancamento.Year <> Ano Then
            'ERROR
            DataLancamento = New Date(Ano, 12, 31)
        End If
        relNec.checkLancamentoPOC_RelNecessidadesSaldoNegativo_SASE_2017(IdEscola, Ano, DtoRel.PK_RelacaoNecessidade, DataLancamento, L, LOG, DtoRel.FF, DtoRel.Atividade, DtoRel.ClEconomica, DtoRel.FK_Sector, DtoRel.Fk_ClEconomica, LogUtilizadorIP, DtoRel.FkFolio)

    End Sub

    ''' <summary>
    ''' Maps each relation key to its NumeroRelacao for every relation that has a value line linked
    ''' to a product of the given charge. It follows the path relation, value line, charge-product
    ''' link, charge product.
    ''' </summary>
    Public Function GetPKRelacaoENumeroPeloEncargo(FKEncargo As Integer) As Dictionary(Of Integer, Integer)
        Dim Result As New Dictionary(Of Integer, Integer)
        Dim ds As DataSet = DALContab.DB.Select("DISTINCT " & M_RelacaoNecessidadesValores.Columns.FK_RelacaoNecessidades, M_RelacaoNecessidades.Columns.NumeroRelacao) _
                                    .From(M_RelacaoNecessidadesValores.Schema) _
                                    .InnerJoin(M_EncargoProdutoRelNecessidadesValor.FK_RelacaoNecessidadesValorColumn, M_RelacaoNecessidadesValores.PK_RelacaoNecessidadesValorColumn) _
                                    .InnerJoin(M_EncargoProduto.PK_EncargoProdutoColumn, M_EncargoProdutoRelNecessidadesValor.FK_EncargoProdutoColumn) _
                                    .InnerJoin(M_RelacaoNecessidades.PK_RelacaoNecessidadesColumn, M_RelacaoNecessidadesValores.FK_RelacaoNecessidadesColumn) _
                                    .Where(M_EncargoProduto.Columns.FK_Encargo).IsEqualTo(FKEncargo) _
                                    .ExecuteDataSet
        For Each row As DataRow In ds.Tables(0).Rows
            Dim FKNec As Integer = row.Try("FK_RelacaoNecessidades", 0)
            Dim NumNec As Integer = row.Try("NumeroRelacao", 0)
            ' DISTINCT already removes repeated pairs. The guard still keeps only the first number
            ' if one key came back twice.
            If Not Result.ContainsKey(FKNec) Then
                Result.Add(FKNec, NumNec)
            End If
        Next

        Return Result
    End Function

    ''' <summary>
    ''' For each requested relation key, lists the distinct charge keys reached through its value
    ''' lines and charge-product links. Keys with no links get an empty list, but the whole result
    ''' is empty when no key has any link.
    ''' </summary>
    Public Function GetFKRelacaoNecFKEncargos(LIdRelNEc As List(Of Integer)) As Dictionary(Of Integer, List(Of Integer))
        Dim Result As New Dictionary(Of Integer, List(Of Integer))

        If LIdRelNEc.Count = 0 Then Return Result

        Dim dt As DataTable = DALContab.DB.Select("DISTINCT " & M_EncargoProduto.Columns.FK_Encargo, M_RelacaoNecessidadesValores.Columns.FK_RelacaoNecessidades) _
                                                    .From(M_RelacaoNecessidadesValores.Schema) _
                                                    .InnerJoin(M_EncargoProdutoRelNecessidadesValor.FK_RelacaoNecessidadesValorColumn, M_RelacaoNecessidadesValores.PK_RelacaoNecessidadesValorColumn) _
                                                    .InnerJoin(M_EncargoProduto.PK_EncargoProdutoColumn, M_EncargoProdutoRelNecessidadesValor.FK_EncargoProdutoColumn) _
                                                    .Where(M_RelacaoNecessidadesValores.Columns.FK_RelacaoNecessidades).In(LIdRelNEc) _
                                                    .ExecuteDataSet.Tables(0)

        If dt.Rows.Count = 0 Then Return Result
        ' Dictionary.Add throws on a repeated key, so LIdRelNEc must hold distinct keys.
        For Each RelNEc As Integer In LIdRelNEc
            Dim N As New List(Of Integer)
            Dim drs() As DataRow = dt.Select("FK_RelacaoNecessidades = " & RelNEc & "")
            If Not drs Is Nothing AndAlso drs.Count > 0 Then
                N = DataTables.Distinct(drs, "FK_Encargo").ToList
            End If
            Result.Add(RelNEc, N)
        Next
        Return Result
    End Function

    ''' <summary>
    ''' SASE version of the relation-to-charges map, queried through DALSASE.DB on the product-level
    ''' relation tables. It builds the in-memory filter and distinct column from column-name
    ''' constants rather than literal names.
    ''' </summary>
    Public Function GetFKRelacaoNecFKEncargosASE(LIdRelNEc As List(Of Integer)) As Dictionary(Of Integer, List(Of Integer))
        Dim Result As New Dictionary(Of Integer, List(Of Integer))

        If LIdRelNEc.Count = 0 Then Return Result

        Dim dt As DataTable = InovarDal.DALSASE.DB.Select("DISTINCT " & EncargoProduto.Columns.Fk_Encargo, RelacaoNecessidadesProduto.Columns.Fk_RelacaoNecessidade) _
                                                    .From(RelacaoNecessidadesProduto.Schema) _
                                                    .InnerJoin(EncargoProdutoRelNecessidadesProduto.Fk_RelacaoNecessidadesValorColumn, RelacaoNecessidadesProduto.Pk_RelacaoNecessidadeProdutoColumn) _
                                                    .InnerJoin(EncargoProduto.Pk_EncargoProdutoColumn, EncargoProdutoRelNecessidadesProduto.Fk_EncargoProdutoColumn) _
                                                    .Where(RelacaoNecessidadesProduto.Columns.Fk_RelacaoNecessidade).In(LIdRelNEc) _
                                                    .ExecuteDataSet.Tables(0)

        If dt.Rows.Count = 0 Then Return Result
        ' Same rules as the non-SASE version: keys in LIdRelNEc must be distinct, and a key with
        ' no links maps to an empty list.
        For Each RelNEc As Integer In LIdRelNEc
            Dim N As New List(Of Integer)
            Dim drs() As DataRow = dt.Select(RelacaoNecessidadesProduto.Columns.Fk_RelacaoNecessidade & " = " & RelNEc & "")
            If Not drs Is Nothing AndAlso drs.Count > 0 Then
                N = DataTables.Distinct(drs, EncargoProduto.Columns.Fk_Encargo).ToList
            End If
            Result.Add(RelNEc, N)
        Next
        Return Result
    End Function

    ''' <summary>
    ''' Returns the relation's date without its time part. A non-zero PKRel takes precedence, and
    ''' PKRelAse is read only when PKRel is 0. If the chosen record has no date, no fallback to the
    ''' other key is tried and 1900-01-01 is returned.
    ''' </summary>
    Public Function GetDataRelacaoNecessidades(PKRel As Integer, PKRelAse As Integer) As Date
        'vais buscar a data do encargo para verificar a data em que foi realizado a relação e obter assim o NumCab na entidade exata
        If PKRel <> 0 Then
            Dim Rnec As New M_RelacaoNecessidades(PKRel)
            If Rnec.DataRelacaoHasValue Then
                Return Rnec.DataRelacao.Date
            End If
        ElseIf PKRelAse <> 0 Then
            Dim RnecASE As New RelacaoNecessidade(PKRelAse)
            If RnecASE.DataRelacaoHasValue Then
                Return RnecASE.DataRelacao.Date
            End If
        End If

        'DEFAULT 1900 para caso não tenha uma data definida trazer cabimentos sem Ano ou Data, E FICA TUDO MAL!!!
        Return New Date(1900, 1, 1).Date
    End Function

    ''' <summary>
    ''' Same choice of key as GetDataRelacaoNecessidades, but also returns the relation number. The
    ''' number comes from NumeroRelacao for the main relation and from Numero for the SASE one. The
    ''' default is (0, 1900-01-01).
    ''' </summary>
    Public Function GetNumeroDataRelacaoNecessidades(PKRel As Integer, PKRelAse As Integer) As Tuple(Of Integer, Date)
        'vais buscar a data do encargo para verificar a data em que foi realizado a relação e obter assim o NumCab na entidade exata
        If PKRel <> 0 Then
            Dim Rnec As New M_RelacaoNecessidades(PKRel)
            If Rnec.DataRelacaoHasValue Then
                Return Tuple.Create(Rnec.NumeroRelacao, Rnec.DataRelacao.Date)
            End If
        ElseIf PKRelAse <> 0 Then
            Dim RnecASE As New RelacaoNecessidade(PKRelAse)
            If RnecASE.DataRelacaoHasValue Then
                Return Tuple.Create(RnecASE.Numero, RnecASE.DataRelacao.Date)
            End If
        End If

        'DEFAULT 1900 para caso não tenha uma data definida trazer cabimentos sem Ano ou Data, E FICA TUDO MAL!!!
        Return Tuple.Create(0, New Date(1900, 1, 1).Date)
    End Function

    ''' <summary>
    ''' Finds the NumCab of the first DTCabimentos row that matches the first non-zero key, checked
    ''' in the order PKRel, PKRelAse, PKEncargo, PKEncargoASE. Only that key's column is searched.
    ''' If it has no match, the later keys are not tried and "" is returned.
    ''' </summary>
    Public Function GetNumeroCabimento_IGEFE(AnoEconomico As Integer, DTCabimentos As DataTable, PKRel As Integer, PKRelAse As Integer, PKEncargo As Integer, PKEncargoASE As Integer) As String
        'vais buscar a data do encargo para verificar a data em que foi realizado a relação e obter assim o NumCab na entidade exata
        If PKRel <> 0 Then
            ' DTCabimentos must contain the column named in the filter (FKRel here), or
            ' DataTable.Select throws.
            Dim rows() As DataRow = DTCabimentos.Select("FKRel = " & PKRel & "")
            If Not rows Is Nothing AndAlso rows.Count > 0 Then
                ' When several rows match, row order in DTCabimentos decides which NumCab is
                ' returned.
                Return rows(0).Try("NumCab", "")
            End If
        ElseIf PKRelAse <> 0 Then
            Dim rows() As DataRow = DTCabimentos.Select("FKRelASE = " & PKRelAse & "")
            If Not rows Is Nothing AndAlso rows.Count > 0 Then
                Return rows(0).Try("NumCab", "")
            End If
        ElseIf PKEncargo <> 0 Then
            Dim rows() As DataRow = DTCabimentos.Select("FKEncargo = " & PKEncargo & "")
            If Not rows Is Nothing AndAlso rows.Count > 0 Then
                Return rows(0).Try("NumCab", "")
            End If
        ElseIf PKEncargoASE <> 0 Then
            Dim rows() As DataRow = DTCabimentos.Select("FKEncargoASE = " & PKEncargoASE & "")
            If Not rows Is Nothing AndAlso rows.Count > 0 Then
                Return rows(0).Try("NumCab", "")
            End If
        End If

        ' Also reached when every key is 0.
        Return ""
    End Function

End Class
End Namespace
