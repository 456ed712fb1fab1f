' Rounds a school's analytic closing postings ("encerramento analítica") to two decimal places,
' for the closing year and, when needed, the year before it.
' Corrige_2CasasDecimaisEncerramentoAnalitica is the entry point. It first runs a direct SQL query
' to see whether a live previous-year closing was posted in the closing year. For each year it
' handles, it calls GuardaCopiaDadosEncerramentoAnalitica, rebuilds the non-cancelled closing
' posting and writes it back, and then rounds the cancelled rows in place. Cancelled rows are
' summed per (entry number, entry type) before any rounding, so that FazAcertoCasasDecimaisDebCred
' can move a leftover cent onto one row. Table names and column prefixes for each year come from
' UtilsSNCService.GetTableNameLancamentosPOC.
Imports ContabilidadeDAL.DALDTOs
Imports Contabilidade.BD.Utils
Imports MilaLia.Core.SQL
Imports Galmelio.BILL
Imports TribunalContasModels
Imports SubSonic
Imports MilaLia.Core.Extensions
Imports MilaLia.Core.Extensions.Data
Imports ContabilidadeDAL.Auxiliares

Namespace DAL
    Partial Public Class AuxilioArredondamentosService

        ''' <summary>
        ''' Indica se existe algum ENCERRAMENTO ANALÍTICA do ano anterior, não anulado, lançado no ano que vai ser encerrado
        ''' </summary>
        Private Function ExisteEncerramentoAnteriorNoMesmoAno(AnoEncerrAn As Integer, IdEscola As Integer) As Boolean
            ' The ledger table is chosen by year, and every column in the query is written with
            ' the _NomeTabelaPCampos prefix.
            Dim _TabLog As TabMLancPoc = UtilsSNCService.GetTableNameLancamentosPOC(AnoEncerrAn)

            Dim query As String = "SELECT TOP 1 " & _TabLog._NomeTabelaPCampos & "DataLancamento, " & _TabLog._NomeTabelaPCampos & "NumeroLancamento "
            query += "FROM " & _TabLog._NomeTabela & " "
            query += "WHERE " & _TabLog._NomeTabelaPCampos & "AnulacaoDePK_LancamentoPOC IS NULL "
            query += "AND " & _TabLog._NomeTabelaPCampos & "AnoEncerrAnalitica={0} AND YEAR(" & _TabLog._NomeTabelaPCampos & "DataLancamento)={1} "
            query += "AND " & _TabLog._NomeTabelaPCampos & "CodigoTipoLancamento IN ('{2}','{3}') "
            query += "AND " & _TabLog._NomeTabelaPCampos & "FK_Escola={4}"

            ' For example, AnoEncerrAn=2021 matches rows with AnoEncerrAnalitica=2020 whose
            ' DataLancamento falls in 2021. Those are the previous closing posted inside the year
            ' now being closed. Only rows of the two closing types, for this one school, with no
            ' AnulacaoDePK_LancamentoPOC are selected.
            query = query.FormatWith(AnoEncerrAn - 1, AnoEncerrAn, OrigemLancamento.ANALITICAENCERRAMENTO.NomeReduzido, OrigemLancamento.ANALITICAENCERRAMENTOCINDIRETO.NomeReduzido, IdEscola)
            Dim dt = Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, query, EmptyParam)
            ' The rows pass through RemoveNumeroLancAnulacoesFromDataTable, and the result is True
            ' only if a row is still left afterwards.
            UtilsSNCService.RemoveNumeroLancAnulacoesFromDataTable(dt, AnoEncerrAn, UtilsSNCService.TiposRegistosParaAnulacao.tipoReg_CodigoLancamento_IN, "('ANALITICAENCERRAMENTO','ANALITICAENCERRAMENTOCINDIRETO')", "")
            Return dt.Rows.Count > 0
        End Function


        ''' <summary>
        ''' The previous year is processed before the current one. The TemAlunos, TemProf, TemRec
        ''' and TemEFA flags are passed unchanged into the rebuild of each year's closing posting.
        ''' </summary>
        Public Sub Corrige_2CasasDecimaisEncerramentoAnalitica(IdEscola As Integer, NIFEscola As String, AnoEconomico As Integer, AnoEncerrAnalitica As Integer,
                                                               TemAlunos As Boolean, TemProf As Boolean, TemRec As Boolean, TemEFA As Boolean, UtilizadorLOG As String, EnviarEmailParaGalmelio As Boolean)
            Dim blnTemEncerramentoNoAnoAnterior As Boolean = ExisteEncerramentoAnteriorNoMesmoAno(AnoEncerrAnalitica, IdEscola)

            If blnTemEncerramentoNoAnoAnterior Then '### PROCESSA O ANO ANTERIOR
                ' All three steps in this branch work on AnoEncerrAnalitica - 1. AnoEconomico
                ' stays the same, because it is only used for logging and email.
                GuardaCopiaDadosEncerramentoAnalitica(IdEscola, AnoEncerrAnalitica - 1)

                'Corrige as casas decimais do encerramento analitica (parte NÃO anulada)
                CorrigeCasasDecimaisEncerramentoAnalitica(IdEscola, AnoEconomico, AnoEncerrAnalitica - 1, TemAlunos, TemProf, TemRec, TemEFA, UtilizadorLOG)

                'Aproveita e coloca 2 casas decimais na parte ENCERRAMENTO ANALÍTICA anulada
                Arredonda2CasasDecimaisEncerrAnaliticaAnulados(AnoEconomico, IdEscola, AnoEncerrAnalitica - 1, UtilizadorLOG)

                'Envia um email para a galmelio caso a escola tenha 3 casas decimais em alguma natureza/classificação de alguma conta de Gasto/Rendimento
                If EnviarEmailParaGalmelio = True Then
                    Try
                        ' Errors are swallowed, so a failed email never stops the current-year
                        ' correction.
                        EnviaEmail_EncerramentoAnaliticaNaoCorrigidos(AnoEconomico, NIFEscola, AnoEncerrAnalitica - 1, UtilizadorLOG)
                    Catch ex As Exception
                    End Try
                End If
            End If

            'Corrige as casas decimais do ano corrente
            GuardaCopiaDadosEncerramentoAnalitica(IdEscola, AnoEncerrAnalitica)
            ' The current closing year is always processed, whether or not the previous-year
            ' branch ran.
            CorrigeCasasDecimaisEncerramentoAnalitica(IdEscola, AnoEconomico, AnoEncerrAnalitica, TemAlunos, TemProf, TemRec, TemEFA, UtilizadorLOG)

            'Aproveita e coloca 2 casas decimais na parte ENCERRAMENTO ANALÍTICA anulada
            Arredonda2CasasDecimaisEncerrAnaliticaAnulados(AnoEconomico, IdEscola, AnoEncerrAnalitica, UtilizadorLOG)

            'Envia um email para a galmelio caso a escola tenha 3 casas decimais em alguma natureza/classificação de alguma conta de Gasto/Rendimento
            If EnviarEmailParaGalmelio = True Then
                Try
                    ' As in the previous-year branch, a failure here is discarded, and the method
                    ' ends normally.
                    EnviaEmail_EncerramentoAnaliticaNaoCorrigidos(AnoEconomico, NIFEscola, AnoEncerrAnalitica, UtilizadorLOG)
                Catch ex As Exception

                End Try

            End If
        End Sub

        ''' <summary>
        ''' Rebuilds the non-cancelled closing posting for one year from scratch and saves it over
        ''' the existing one. The existing posting supplies the entry number and date.
        ''' ProcessaLancamentosEncerrarAnalitica recomputes the lines for the year's period. The
        ''' result is saved only if debits and credits balance at two decimal places.
        ''' </summary>
        Private Sub CorrigeCasasDecimaisEncerramentoAnalitica(IdEscola As Integer, AnoEconomico As Integer, AnoEncerrAnalitica As Integer, TemAlunos As Boolean, TemProf As Boolean, TemRec As Boolean, TemEFA As Boolean, UtilizadorLOG As String)
            Dim utilSrv As New UtilService
            Dim contabService As New ContabilidadeAnaliticaService

            'Cria o lancamento de encerramento analitica novamente
            Dim lancEncerrAnalitica As List(Of DTOLancamentoContaPOC) = contabService.GetLancamentosEncerramentoAnaliticaV2(AnoEncerrAnalitica, IdEscola, False)
            ' With no existing closing posting there is nothing to rebuild, so no posting is
            ' created here.
            If lancEncerrAnalitica.Count = 0 Then Return

            'Guarda o DtLancamento, o Num Lancamento para se assegurar que o novo lancamento gerado fique com os mesmos valores
            Dim dtLancEncerrAnalitca As Date = lancEncerrAnalitica(0)._DataLancamento
            Dim numLancEncerrAnalitca As Integer = lancEncerrAnalitica(0)._NumeroLancamento
            ' Despite its name, this holds the year of the posting date. That year is what
            ' GravaLancamentosPOC receives.
            Dim MesEncerramentoAnalitica As Integer = dtLancEncerrAnalitca.Year

            ' The period runs from 1 September of the previous year to 31 August of the closing
            ' year. For example, 2020 gives 2019-09-01 to 2020-08-31.
            Dim DtIni As Date = New Date(AnoEncerrAnalitica - 1, 9, 1)
            ' When the start year would be 2015 or earlier, the period starts on 1 January of the
            ' closing year instead. For example, 2016 gives 2016-01-01 to 2016-08-31.
            If DtIni.Year <= 2015 Then DtIni = New Date(AnoEncerrAnalitica, 1, 1)
            Dim dtFim As Date = New Date(AnoEncerrAnalitica, 8, 31)

            Dim _LancEncerrAnalitica As List(Of DTOLancamentoContaPOC) = contabService.ProcessaLancamentosEncerrarAnalitica(AnoEncerrAnalitica, DtIni, dtFim, IdEscola, TemAlunos, TemProf, TemRec, TemEFA, dtLancEncerrAnalitca)

            'Mantem o numero do lancamento e data
            For Each lancResumo As DTOLancamentoContaPOC In _LancEncerrAnalitica
                ' Each rebuilt row is stamped with the old number and date so it takes the place
                ' of the existing entry rather than appearing as a new one.
                lancResumo._NumeroLancamento = numLancEncerrAnalitca
                lancResumo._DataLancamento = dtLancEncerrAnalitca
            Next

            'Verifica se os lancamentos são validos em termos de valores a debito e a credito
            Dim TotalDebitos As Decimal = UtilService.Arredonda(_LancEncerrAnalitica.Sum(Function(x) CDec(x._ValorDebito)), 2)
            Dim TotalCreditos As Decimal = UtilService.Arredonda(_LancEncerrAnalitica.Sum(Function(x) CDec(x._ValorCredito)), 2)


            ' An unbalanced rebuild is only logged. The method returns before GravaLancamentosPOC,
            ' so the stored posting is left as it was.
            If TotalDebitos <> TotalCreditos Then
                utilSrv.SaveRegistoLOG(AnoEconomico, TipoRegLOG_EncerrAnalitica, "O total de débito é diferente do total de crédito", Nothing, UtilizadorLOG)
                Return
            End If


            ' Both lists are passed: the rebuilt rows and the originally loaded ones.
            GravaLancamentosPOC(TipoRegisto.EncerramentoAnalitica, IdEscola, MesEncerramentoAnalitica, _LancEncerrAnalitica, lancEncerrAnalitica)
        End Sub

        ''' <summary>
        ''' Brings the cancelled closing rows of one year to two decimal places while keeping each
        ''' group's rounded total. Debit and credit rows are grouped separately by (entry number,
        ''' entry type), and each group's total is taken from the unrounded values. The rows are
        ''' then rounded in the database. After that, each group is given to
        ''' FazAcertoCasasDecimaisDebCred together with its target total, and any row it hands back
        ''' is saved and passed to RetificaAnulacao.
        ''' </summary>
        Private Sub Arredonda2CasasDecimaisEncerrAnaliticaAnulados(AnoEconomico As Integer, IdEscola As Integer, AnoEncerrAnalitica As Integer, UtilizadorLOG As String)
            Dim utilSrv As New UtilService
            Dim contasService As New ContasService
            Dim lancEncerrAnaliticaAnulados As List(Of DTOLancamentoContaPOC) = GetLancamentosEncerramentoAnalitica_Anulados(AnoEncerrAnalitica, IdEscola)
            If lancEncerrAnaliticaAnulados.Count = 0 Then Return

            '### DEBITO (valores anulados)
            'Cria um dicionario para agrupar as contas por NumeroLancamento
            Dim dictLancEncerrAnaliticaDeb As New Dictionary(Of Tuple(Of Integer, String), List(Of DTOLancamentoContaPOC))
            ' Only rows with a positive debit are grouped here. A row with values on both sides
            ' would also appear in the credit grouping below.
            For Each lDeb In lancEncerrAnaliticaAnulados.FindAll(Function(x) x._ValorDebito > 0)
                ' Tuple keys compare by value, so rows that share a number and a type land in the
                ' same list.
                Dim idx As New Tuple(Of Integer, String)(lDeb._NumeroLancamento, lDeb._CodigoTipoLancamento)
                If Not dictLancEncerrAnaliticaDeb.ContainsKey(idx) Then dictLancEncerrAnaliticaDeb.Add(idx, New List(Of DTOLancamentoContaPOC))

                dictLancEncerrAnaliticaDeb(idx).Add(lDeb)
            Next

            '### CREDITO (valores anulados)
            'Cria um dicionario para agrupar as contas por NumeroLancamento
            Dim dictLancEncerrAnaliticaCred As New Dictionary(Of Tuple(Of Integer, String), List(Of DTOLancamentoContaPOC))
            For Each lCred In lancEncerrAnaliticaAnulados.FindAll(Function(x) x._ValorCredito > 0)
                Dim idx As New Tuple(Of Integer, String)(lCred._NumeroLancamento, lCred._CodigoTipoLancamento)
                If Not dictLancEncerrAnaliticaCred.ContainsKey(idx) Then dictLancEncerrAnaliticaCred.Add(idx, New List(Of DTOLancamentoContaPOC))

                dictLancEncerrAnaliticaCred(idx).Add(lCred)
            Next

            'Percorre o dicionario e faz o total da coluna totComDecimaisDebito
            Dim dictTotalAnuladosDeb As New Dictionary(Of Tuple(Of Integer, String), Decimal)
            For Each _idx In dictLancEncerrAnaliticaDeb.Keys
                Dim NumLanc As Integer = _idx.Item1
                Dim TipoLanc As String = _idx.Item2

                Dim lancTmp = dictLancEncerrAnaliticaDeb(_idx)
                ' Worked example: rows of 10.004, 10.004 and 10.004 sum to 30.012, so the target
                ' is 30.01. Rounding each row gives 10.00 three times, which is 30.00, leaving a
                ' one-cent gap for the adjustment to close.
                Dim total As Decimal = lancTmp.Sum(Function(x) CDec(x._ValorDebito))
                total = UtilService.Arredonda(total, 2)

                If Not dictTotalAnuladosDeb.ContainsKey(_idx) Then dictTotalAnuladosDeb.Add(_idx, total)
            Next

            'Percorre o dicionario e faz o total da coluna totComDecimaisCredito
            Dim dictTotalAnuladosCred As New Dictionary(Of Tuple(Of Integer, String), Decimal)
            For Each _idx In dictLancEncerrAnaliticaCred.Keys
                Dim NumLanc As Integer = _idx.Item1
                Dim TipoLanc As String = _idx.Item2

                Dim lancTmp = dictLancEncerrAnaliticaCred(_idx)
                Dim total As Decimal = lancTmp.Sum(Function(x) CDec(x._ValorCredito))
                total = UtilService.Arredonda(total, 2)

                If Not dictTotalAnuladosCred.ContainsKey(_idx) Then dictTotalAnuladosCred.Add(_idx, total)
            Next

            'Arredonda as casas decimais dos valores anulados
            ArrendondaAnuladosEncerramentoAnalitica(AnoEncerrAnalitica, IdEscola)


            '### ACERTOS DE LANCAMENTOS
            'Procurar diferenças de 0.01 de Euros ou mais (ver como fazer este acerto a nível de versões) e Corrigir a contabilidade.
            'Correcção na Tabela POC
            For Each _idx In dictTotalAnuladosDeb.Keys
                Dim NumLanc As Integer = _idx.Item1
                Dim TipoLanc As String = _idx.Item2

                Dim lancTmp = dictLancEncerrAnaliticaDeb(_idx)
                Dim Soma As Decimal = lancTmp.Sum(Function(x) CDec(x._ValorDebito))

                Dim totComDecimaisDebito As Decimal = dictTotalAnuladosDeb(_idx)

                Dim lanCorrigir As DTOLancamentoContaPOC = Nothing
                ' False selects the debit side. A lanCorrigir that comes back non-Nothing is
                ' treated as the row to save; Nothing means this group needs no adjustment.
                FazAcertoCasasDecimaisDebCred(lancTmp, False, totComDecimaisDebito, lanCorrigir)
                If lanCorrigir IsNot Nothing Then
                    ' The row is saved into the table for the year of its own posting date. It
                    ' carries the same "CORR. ARREDOND." tag that the SQL updates write into
                    ' ModifiedBy.
                    contasService.SaveLancamentoPOCIndividual(IdEscola, lanCorrigir._DataLancamento.Year, lanCorrigir, "CORR. ARREDOND.")
                    RetificaAnulacao(lanCorrigir._DataLancamento.Year, lanCorrigir)
                End If
            Next


            'Correcção na Tabela POC
            For Each _idx In dictTotalAnuladosCred.Keys
                Dim NumLanc As Integer = _idx.Item1
                Dim TipoLanc As String = _idx.Item2

                Dim lancTmp = dictLancEncerrAnaliticaCred(_idx)
                Dim Soma As Decimal = lancTmp.Sum(Function(x) CDec(x._ValorCredito))

                Dim totComDecimaisCredito As Decimal = dictTotalAnuladosCred(_idx)

                Dim lanCorrigir As DTOLancamentoContaPOC = Nothing
                ' True selects the credit side, compared against that group's rounded credit
                ' total.
                FazAcertoCasasDecimaisDebCred(lancTmp, True, totComDecimaisCredito, lanCorrigir)
                If lanCorrigir IsNot Nothing Then
                    contasService.SaveLancamentoPOCIndividual(IdEscola, lanCorrigir._DataLancamento.Year, lanCorrigir, "CORR. ARREDOND.")
                    RetificaAnulacao(lanCorrigir._DataLancamento.Year, lanCorrigir)
                End If
            Next

        End Sub


        ''' <summary>
        ''' Loads the cancelled closing rows, meaning those with AnulacaoDePK_LancamentoPOC greater
        ''' than zero. This is the opposite of the IS NULL filter in
        ''' ExisteEncerramentoAnteriorNoMesmoAno. A year of 0 returns an empty list, which makes the
        ''' caller stop early.
        ''' </summary>
        Private Function GetLancamentosEncerramentoAnalitica_Anulados(AnoEncerramento As Integer, IdEscola As Integer) As List(Of DTOLancamentoContaPOC)
            If AnoEncerramento = 0 Then Return New List(Of DTOLancamentoContaPOC)

            Dim _TabLog As TabMLancPoc = UtilsSNCService.GetTableNameLancamentosPOC(AnoEncerramento)
            Dim contasService As New ContasService

            Dim dtlogsLancamento As DataTable = DALContab.DB.Select(_TabLog._NomeTabelaPCampos & "*").From(_TabLog._NomeTabela) _
                                     .Where(_TabLog._NomeTabelaPCampos & "[AnoEncerrAnalitica]").IsEqualTo(AnoEncerramento) _
                                     .And(_TabLog._NomeTabelaPCampos & "[CodigoTipoLancamento]").In(OrigemLancamento.ANALITICAENCERRAMENTO.NomeReduzido, OrigemLancamento.ANALITICAENCERRAMENTOCINDIRETO.NomeReduzido) _
                                     .And(_TabLog._NomeTabelaPCampos & "[AnulacaoDePK_LancamentoPOC]").IsGreaterThan(0) _
                                     .And(_TabLog._NomeTabelaPCampos & "[FK_Escola]").IsEqualTo(IdEscola) _
                                     .ExecuteDataSet.Tables(0)

            ' Account descriptions for the year are loaded once and reused for every row that
            ' BuildDTOLancamentoPOC turns into a DTO.
            Dim _Contas As Dictionary(Of String, DTOContas) = contasService.GetContas(1, False, AnoEncerramento)
            Dim _Contas_DescConta As Dictionary(Of String, String) = _Contas.ToDictionary(Function(x) x.Key, Function(y) y.Value._DescricaoConta)
            Dim lancs As New List(Of DTOLancamentoContaPOC)
            For Each lanResumo As DataRow In dtlogsLancamento.Rows
                Dim lan = contasService.BuildDTOLancamentoPOC(_Contas_DescConta, lanResumo)
                lancs.Add(lan)

            Next

            Return lancs
        End Function
        ''' <summary>
        ''' Rounds the stored ValorDebito and ValorCredito of closing rows with SQL ROUND(...,2),
        ''' limited to this school and year. The batched updates target the rows whose keys appear
        ''' in AnulacaoDePK_LancamentoPOC, that is, the rows being cancelled. The final update
        ''' targets the cancelling rows themselves.
        ''' </summary>
        Private Sub ArrendondaAnuladosEncerramentoAnalitica(AnoEncerrAnalitica As Integer, IdEscola As Integer)
            If AnoEncerrAnalitica = 0 Then Return

            Dim coluna As String = "ValorDebito"
            Dim coluna2 As String = "ValorCredito"

            Dim _tipoLancRepeticaoEncerr As String = OrigemLancamento.ANALITICAENCERRAMENTO.NomeReduzido
            Dim _tipoLancRepeticaoEncerrIndirecto As String = OrigemLancamento.ANALITICAENCERRAMENTOCINDIRETO.NomeReduzido
            Dim _TabLog As TabMLancPoc = UtilsSNCService.GetTableNameLancamentosPOC(AnoEncerrAnalitica)

            Dim query As String = "SELECT " & _TabLog._NomeTabelaPCampos & "AnulacaoDePK_LancamentoPOC FROM " & _TabLog._NomeTabela & " "
            query += "WHERE " & _TabLog._NomeTabelaPCampos & "CodigoTipoLancamento IN ('{0}','{1}') "
            query += "AND " & _TabLog._NomeTabelaPCampos & "AnoEncerrAnalitica ={2} "
            query += "AND " & _TabLog._NomeTabelaPCampos & "FK_Escola ={3} "
            query += "AND " & _TabLog._NomeTabelaPCampos & "AnulacaoDePK_LancamentoPOC >0 "

            query = query.FormatWith(_tipoLancRepeticaoEncerr, _tipoLancRepeticaoEncerrIndirecto, AnoEncerrAnalitica, IdEscola)

            Dim dt As DataTable = Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, query, EmptyParam)
            ' With no cancelling rows there is nothing to round, and neither update runs.
            If dt.Rows.Count = 0 Then Return

            ' Distinct removes repeated keys, so each referenced row appears in the IN lists only
            ' once.
            Dim lisPkLancamentoAnulados As IEnumerable(Of Integer) = dt.Distinct("AnulacaoDePK_LancamentoPOC")
            Dim lisPkLancamentoAnulados_LIST As List(Of Integer) = lisPkLancamentoAnulados.ToList()

            ' Batches of 2000 keep each IN list bounded. For example, 4500 keys give batches of
            ' 2000, 2000 and 500.
            Dim listSplit As List(Of List(Of Integer)) = SplitList(lisPkLancamentoAnulados_LIST, 2000)
            For Each lisPkLancamento In listSplit
                If lisPkLancamento.Count = 0 Then Continue For

                ' Placeholders {0} to {3} receive the column names, producing SET ValorDebito =
                ' ROUND(ValorDebito,2) and the same for ValorCredito.
                query = "UPDATE " & _TabLog._NomeTabela & " SET {0} = ROUND({1},2), {2} = ROUND({3},2), ModifiedOn=GETDATE(),ModifiedBy='CORR. ARREDOND.' "
                query += "WHERE " & _TabLog._NomeTabelaPCampos & "CodigoTipoLancamento IN ('{4}','{5}') "
                query += "AND " & _TabLog._NomeTabelaPCampos & "AnoEncerrAnalitica ={6} "
                query += "AND " & _TabLog._NomeTabelaPCampos & "FK_Escola ={7} "
                query += "AND " & _TabLog._NomeTabelaPCampos & "PK_LancamentoPOC IN " & UtilService.BuildIN(lisPkLancamento, "")

                query = query.FormatWith(coluna, coluna, coluna2, coluna2, _tipoLancRepeticaoEncerr, _tipoLancRepeticaoEncerrIndirecto, AnoEncerrAnalitica, IdEscola)

                X(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, query, EmptyParam)
            Next


            ' Here the column names are joined in directly, so only {4} to {7} remain. FormatWith
            ' still receives all eight arguments so that those positions line up.
            query = "UPDATE " & _TabLog._NomeTabela & " SET " & coluna & " = ROUND(" & coluna & ",2), " & coluna2 & " = ROUND(" & coluna2 & ",2),ModifiedOn=GETDATE(),ModifiedBy='CORR. ARREDOND.' "
            query += "WHERE " & _TabLog._NomeTabelaPCampos & "CodigoTipoLancamento IN ('{4}','{5}') "
            query += "AND " & _TabLog._NomeTabelaPCampos & "AnoEncerrAnalitica ={6} "
            query += "AND " & _TabLog._NomeTabelaPCampos & "FK_Escola ={7} "
            query += "AND " & _TabLog._NomeTabelaPCampos & "AnulacaoDePK_LancamentoPOC >0 "

            query = query.FormatWith(coluna, coluna, coluna2, coluna2, _tipoLancRepeticaoEncerr, _tipoLancRepeticaoEncerrIndirecto, AnoEncerrAnalitica, IdEscola)
            X(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, query, EmptyParam)
        End Sub

        ''' <summary>
        ''' Cuts the list into consecutive chunks of at most nSize items. For example, 5 items with
        ''' nSize 2: i runs 0, 2, 4, and the last range has Math.Min(2, 1)=1 item, giving [a,b],
        ''' [c,d], [e]. An empty list gives an empty result.
        ''' </summary>
        Private Function SplitList(locations As List(Of Integer), Optional nSize As Integer = 30) As List(Of List(Of Integer))
            Dim list As New List(Of List(Of Integer))()

            For i As Integer = 0 To locations.Count - 1 Step nSize
                list.Add(locations.GetRange(i, Math.Min(nSize, locations.Count - i)))
            Next
            Return list
        End Function
    End Class

End Namespace
