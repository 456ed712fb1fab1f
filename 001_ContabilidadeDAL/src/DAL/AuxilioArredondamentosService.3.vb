' Corrects two-decimal rounding in the analytical payroll ("vencimentos") cost allocation for one
' school and economic year, and rebuilds the matching POC accounting entries. The main routine
' loads the year's workload-cost lines and the existing ANALIVENC entries, rounds each group's
' total, and passes each group to the analytical service to spread that total over its lines. For
' each person-and-month group it then regenerates the entries and keeps the original entry number
' and date. It saves the corrected costs and entries only when debits equal credits, and logs
' every changed cost value in TmpRegArredVencimentos.
Imports SubSonic
Imports InovarRecorrenteDAL
Imports InovarDal
Imports ContabilidadeDAL.DALContab
Imports ContabilidadeDAL.DALDTOs
Imports MilaLia
Imports MilaLia.Core
Imports MilaLia.Core.SQL
Imports MilaLia.Core.Extensions
Imports MilaLia.Core.Extensions.Data
Imports MilaLia.Core.Extensions.List
Imports MilaLia.Core.Extensions.Enumerable

Imports BaseWinSQLDal

Namespace DAL
    Partial Public Class AuxilioArredondamentosService

#Region "Arredondamentos a nivel da contabilidade analitica vencimentos"

        ''' <summary>
        ''' Corrige lançamentos POC de contabilidade analítica vencimentos
        ''' </summary>
        ''' <param name="IdEscola"></param>
        ''' <param name="AnoEconomico"></param>
        ''' <remarks></remarks>
        Private Sub CorrigeCasasDecimaisAnaliticaVencimentos(IdEscola As Integer, AnoEconomico As Integer, UtilizadorLOG As String)
            Dim ServiceUtil As New UtilService
            Dim oContasServ As New ContasService
            Dim DataIni As New Date(AnoEconomico, 1, 1)
            Dim DataFim As New Date(AnoEconomico, 12, 31)
            Dim oContabilidadeAnaliticaService As New ContabilidadeAnaliticaService
            ' Records each key already logged as unbalanced, so that each key gets at most one log
            ' entry per run.
            Dim ErrLock As New Dictionary(Of Integer, Integer)

            '1-Carrega a carga horaria para o periodo selecionado
            Dim ListaCargaHoraria As List(Of DALDTOs.DTOCargaHoraria.Linha) = oContabilidadeAnaliticaService.CarregaCargaHorariaVencimentosPeriodo(DataIni.Year, DataIni.Month, DataFim.Year, DataFim.Month, False)
            '3-Carrega lancamentos do analitico vencimentos do periodo selecionado
            Dim ListaLancamentosFolhaAnalitica_Vencimentos As Dictionary(Of Integer, List(Of DTOLancamentoContaPOC)) = GetLancamentosPOCAnalitica_Vencimentos(IdEscola, AnoEconomico)
            ' ''4-Compara totais entre CargaHorária e Carga Horária PoC
            Dim TotaisCalculo_CargaHoraria As New Dictionary(Of Tuple(Of Integer, String), Decimal)
            ' Sums CustoTipologia per (Fk_CargaHorariaPessoal, ContaPoc) pair, e.g. lines of
            ' 10.005 and 5.0 under the same pair give 15.005.
            For Each Linha In ListaCargaHoraria
                Dim Tuplo As New Tuple(Of Integer, String)(Linha.Fk_CargaHorariaPessoal, Linha.ContaPoc)
                If Not TotaisCalculo_CargaHoraria.ContainsKey(Tuplo) Then
                    TotaisCalculo_CargaHoraria.Add(Tuplo, Linha.CustoTipologia)
                Else
                    TotaisCalculo_CargaHoraria(Tuplo) += CDec(Linha.CustoTipologia)
                End If
            Next
            Dim TipoRegisto As AuxilioArredondamentosService.TipoRegisto = AuxilioArredondamentosService.TipoRegisto.Vencimento
            '''Para cada Carga Horaria PoC corrige Cargas Horarias registos e depois corrige lançamentos se existirem
            For Each Tuplo In TotaisCalculo_CargaHoraria.Keys
                Dim DadosLinhas = ListaCargaHoraria.FindAll(Function(x) x.Fk_CargaHorariaPessoal = Tuplo.Item1 AndAlso x.ContaPoc = Tuplo.Item2)
                If Not DadosLinhas.Count = 0 Then
                    Dim Total As Decimal = TotaisCalculo_CargaHoraria.Item(Tuplo)
                    ' The rounded group total is the target that TrataCasasDecimaisVencimentos
                    ' spreads over the group's lines, e.g. 15.005 becomes 15.01 when rounded.
                    Total = UtilService.Arredonda(Total, 2)
                    Dim CalculoLinhasTotal As Decimal = DadosLinhas.Sum(Function(x) CDec(x.CustoTipologia))
                    ' Total was built from these same lines, so the divergence is normally only
                    ' the rounding remainder. Groups whose gap is larger than 1 are left
                    ' untouched.
                    Dim TotalDivergencia = Total - CalculoLinhasTotal
                    '###No analitico não deve haver arredondamentos
                    If Math.Abs(TotalDivergencia) > 1 Then
                        Continue For
                    End If

                    oContabilidadeAnaliticaService.TrataCasasDecimaisVencimentos(DadosLinhas, Total)
                Else
                    'Nada para reorganizar
                End If
            Next

            ' Builds distinct "Fk_CargaHorariaPessoal#Mes" keys, so each person and month pair is
            ' processed once.
            Dim ListaMeses = (From Item In ListaCargaHoraria Select Item.Fk_CargaHorariaPessoal & "#" & Item.Mes).Distinct.ToList
            For Each Item In ListaMeses
                ' Meses(0) holds the Fk_CargaHorariaPessoal part and Meses(1) holds the month, and
                ' the filter below matches them in that order.
                Dim Meses() = Item.Split("#")
                Dim NumMes = CInt(Meses(0))
                Dim FkCargHora = CInt(Meses(1))
                '1-fkCargaHoraria
                If NumMes = 0 Then
                    Continue For
                End If
                Dim DadosLinhas = ListaCargaHoraria.FindAll(Function(x) x.Fk_CargaHorariaPessoal = NumMes AndAlso x.Mes = FkCargHora)

                If DadosLinhas.Count = 0 Then
                    Continue For
                End If

                Dim ValorTotal As Decimal = DadosLinhas.Sum(Function(x) CDec(x.CustoTipologia))
                ValorTotal = UtilService.Arredonda(ValorTotal, 2)
                '2-Calcular valor de acerto, Cargahoraria PoC - carga horaria CargaHoraria
                If ListaLancamentosFolhaAnalitica_Vencimentos.ContainsKey(NumMes) Then
                    Dim DtoLanc = ListaLancamentosFolhaAnalitica_Vencimentos.Item(NumMes)
                    ' With an empty entry list only the corrected cost values are saved, because
                    ' there are no entries to rebuild.
                    If DtoLanc.Count = 0 Then
                        GravaValoresCentroCustosVencimentos(DadosLinhas)
                        Continue For
                    End If
                    ' The entries were read in ascending PK order, so the first one carries the
                    ' entry number and date that the regenerated entries reuse.
                    Dim DataLanc = DtoLanc(0)._DataLancamento
                    Dim Num = DtoLanc(0)._NumeroLancamento
                    Dim ListaPocAnalitico = oContabilidadeAnaliticaService.ProcessaLancamentosPOCECargaHorariaAgrupado(2017, FkCargHora, NumMes, DadosLinhas, DataLanc)
                    For Each DtoLancNew In ListaPocAnalitico
                        DtoLancNew._NumeroLancamento = Num
                        DtoLancNew._DataLancamento = DataLanc
                    Next
                    ' Both sides are rounded to two decimals before they are compared, so that
                    ' sub-cent noise from the summation does not count as an imbalance.
                    Dim ValorTotalDebit = UtilService.Arredonda(ListaPocAnalitico.Sum(Function(x) CDec(x._ValorDebito)), 2)
                    Dim ValorTotalCredito = UtilService.Arredonda(ListaPocAnalitico.Sum(Function(x) CDec(x._ValorCredito)), 2)

                    ' An unbalanced result is logged and skipped, and in that case neither the
                    ' cost rows nor the entries are saved for the group.
                    If ValorTotalDebit <> ValorTotalCredito Then
                        'Dá erro
                        If Not ErrLock.ContainsKey(NumMes) Then
                            Dim LogKey = NumMes.ToString
                            ServiceUtil.SaveRegistoLOG(AnoEconomico, Me.TipoRegLOG_Vencimentos, LogKey, Nothing, UtilizadorLOG)

                            ErrLock.Add(NumMes, NumMes)
                        End If
                        Continue For
                    End If

                    'OK
                    GravaValoresCentroCustosVencimentos(DadosLinhas)

                    GravaLancamentosPOC(TipoRegisto, IdEscola, AnoEconomico, ListaPocAnalitico, DtoLanc)
                Else
                    Continue For
                End If
            Next
        End Sub

        Private Sub FazAcertoLancamentosVencimentos(ByRef Linhas As List(Of DadosArredondamento), Conta As String, ValorTotal As Double, FkCargaHora As Integer)
            Dim LinhasConta = Linhas.FindAll(Function(x) x.Conta = Conta AndAlso x.FkCargaHorar = FkCargaHora)
            ' Zero-valued lines are never adjusted, and when no line has a value the method
            ' returns without changes.
            Dim LinhasContaComValor = LinhasConta.FindAll(Function(x) x.Valor <> 0)
            If LinhasContaComValor.Count = 0 Then
                Exit Sub
            End If
            Dim ValorTotalCalculado As Decimal = LinhasContaComValor.Sum(Function(x) CDec(x.Valor))
            ValorTotalCalculado = UtilService.Arredonda(ValorTotalCalculado, 2)

            Dim DifEnt = CDec(ValorTotal) - ValorTotalCalculado
            If DifEnt < 0 Then
                Dim Max = LinhasContaComValor.Max(Function(x) CDec(x.Valor))
                Dim LinhaAcerto = LinhasContaComValor.Find(Function(x) x.Valor = Max)
                ' Linha and LinhaAcerto refer to the same object, because the match is by
                ' reference.
                Dim Linha = LinhasConta.FirstOrDefault(Function(x) x Is LinhaAcerto)
                If Not Linha Is Nothing Then
                    LinhaAcerto.Valor = UtilService.Arredonda(LinhaAcerto.Valor + Convert.ToDouble(DifEnt), 2)
                    Linha.Valor = LinhaAcerto.Valor
                End If
            ElseIf DifEnt > 0 Then
                Dim Min = LinhasContaComValor.Min(Function(x) CDec(x.Valor))
                Dim LinhaAcerto = LinhasContaComValor.Find(Function(x) x.Valor = Min)
                Dim Linha = LinhasConta.FirstOrDefault(Function(x) x Is LinhaAcerto)
                If Not Linha Is Nothing Then
                    LinhaAcerto.Valor = UtilService.Arredonda(LinhaAcerto.Valor + Convert.ToDouble(DifEnt), 2)
                    Linha.Valor = LinhaAcerto.Valor
                End If
            End If
        End Sub

        ''' <summary>
        ''' Returns the non-annulled ANALIVENC entries of the school and year, grouped by
        ''' FK_POCECargaHorVenc. Each group is in ascending PK_LancamentoPOC order.
        ''' </summary>
        Private Function GetLancamentosPOCAnalitica_Vencimentos(IdEscola As Integer, AnoEconomico As Integer) As Dictionary(Of Integer, List(Of DTOLancamentoContaPOC))
            ' The entry table and its column prefix depend on the economic year, so both are
            ' concatenated into the SQL, while the year and school are passed as parameters.
            Dim TabPoc = UtilsSNCService.GetTableNameLancamentosPOC(AnoEconomico)
            Dim DictLanc As New Dictionary(Of Integer, List(Of DTOLancamentoContaPOC))
            Dim StrSql = "SELECT " & TabPoc._NomeTabela & ".* "
            StrSql &= "FROM " & TabPoc._NomeTabela & " "
            StrSql &= "WHERE " & TabPoc._NomeTabelaPCampos & "FK_FolhaVencimentos>0 AND " & TabPoc._NomeTabelaPCampos & "FK_POCECargaHorVenc>0 "
            StrSql &= "AND " & TabPoc._NomeTabelaPCampos & "AnulacaoDePK_LancamentoPOC IS NULL "
            StrSql &= "AND " & TabPoc._NomeTabelaPCampos & "AnoEconomico=@AnoEconomico AND " & TabPoc._NomeTabelaPCampos & "CodigoTipoLancamento='ANALIVENC' "
            StrSql &= "AND " & TabPoc._NomeTabelaPCampos & "FK_Escola=@IdEscola "
            StrSql &= "ORDER BY " & TabPoc._NomeTabelaPCampos & "PK_LancamentoPOC ASC"

            Dim Dt = SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, StrSql,
                           SQL.Parameter(Of Integer)("AnoEconomico", AnoEconomico),
                           {SQL.Parameter(Of Integer)("IdEscola", IdEscola)})
            'Descartar Pks anuladas
            UtilsSNCService.RemovePksAnulacoesFromDataTable(Dt, AnoEconomico, UtilsSNCService.TiposRegistosParaAnulacao.tipoReg_CodigoLancamento, "ANALIVENC", "")

            Dim oContasService As New ContasService
            ' Account descriptions are loaded once and reused for every DTO built below.
            Dim DictContas = oContasService.GetContas(IdEscola, True, AnoEconomico)
            Dim DictContasDesc = DictContas.ToDictionary(Function(x) x.Key, Function(y) y.Value._DescricaoConta)
            '
            For Each row As DataRow In Dt.Rows
                ' A missing FK_POCECargaHorVenc value is read as 0, so such rows are grouped under
                ' key 0.
                Dim NumMes As Integer = DataRows.Try(row, "FK_POCECargaHorVenc", 0)
                If Not DictLanc.ContainsKey(NumMes) Then
                    DictLanc.Add(NumMes, New List(Of DTOLancamentoContaPOC))
                End If
                DictLanc(NumMes).Add(oContasService.BuildDTOLancamentoPOC(DictContasDesc, row))
            Next
            '
            Return DictLanc
        End Function

        ''' <summary>
        ''' Grava valores de arredondamento da carga horária vencimentos nos registos
        ''' </summary>
        ''' <param name="LstCentroCustos"></param>
        ''' <remarks></remarks>
        Private Sub GravaValoresCentroCustosVencimentos(LstCentroCustos As List(Of DTOCargaHoraria.Linha))
            For Each item As DTOCargaHoraria.Linha In LstCentroCustos
                If item.PkCargaHorariaVencimentos = 0 Then
                    Continue For
                End If
                '
                Dim r As New D_POCECargaHorariaVencimentos(item.PkCargaHorariaVencimentos)
                If r.IsNew Then
                    Continue For
                End If
                If item.CustoTipologia = r.CustoTipologia Then
                    Continue For
                End If
                ' Logs the old value before it is overwritten, so that the log keeps the value
                ' prior to the correction.
                RegistaCorrecaoArredondamentoVencimentos(0, 0, 0, r.PK_POCECargaHorariaVencimentos, r.CustoTipologia, 0, 0, item.Fk_CargaHorariaPessoal, Nothing, "")
                'Grava novo valor
                r.CustoTipologia = item.CustoTipologia
                r.Save("CORR. ARREDOND.")
            Next
        End Sub

        ''' <summary>
        ''' Inserts one audit row into TmpRegArredVencimentos. Numbers are embedded as literals, and
        ''' ContaPOC is passed as a parameter, with Nothing sent as an empty string.
        ''' </summary>
        Private Sub RegistaCorrecaoArredondamentoVencimentos(Fk_LancamentoPOC As Integer, ValorDebito As Double, ValorCredito As Double, Fk_CargaHoraVenc As Integer, CustoTipologia As Double, NumLanc As Integer, FkFolhaV As Integer,
                                           FkCargaHora As Integer, DataLanc As Date, ContaPOC As String)
            Dim SData = "NULL"
            ' A DataLanc equal to Nothing, which is the default Date, is stored as SQL NULL, and
            ' any other date is stored as a quoted yyyyMMdd literal.
            If DataLanc <> Nothing Then
                SData = "'" & DataLanc.ToString("yyyyMMdd") & "'"
            End If
            Dim StrSql = "INSERT INTO TmpRegArredVencimentos (Fk_LancamentoPOC,ValorDebito,ValorCredito,Fk_CargaHoraVenc,CustoTipologia,NumLanc,FkFolhaVenc,FkCargaHora,DataLanc,ContaPOC) VALUES({0},{1},{2},{3},{4},{5},{6},{7},{8},@ContaPOC)"
            ' Replaces commas with dots so that decimal-comma cultures still produce valid numeric
            ' SQL literals, e.g. 12,5 becomes 12.5.
            StrSql = StrSql.FormatWith(Fk_LancamentoPOC, ValorDebito.ToString.Replace(",", "."), ValorCredito.ToString.Replace(",", "."), Fk_CargaHoraVenc, CustoTipologia.ToString.Replace(",", "."),
                                NumLanc, FkFolhaV, FkCargaHora, SData)
            SQL.X(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, StrSql, {SQL.Parameter(Of String)("ContaPOC", If(ContaPOC, String.Empty))})
        End Sub

#End Region

    End Class
End Namespace
