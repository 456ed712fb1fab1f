Imports System.Data.SqlClient
Imports ContabilidadeDAL.DALDTOs
Imports ContabilidadeDAL.SubSonicHelper.ConnString
Imports MilaLia.Core
Imports MilaLia.Core.Extensions
Imports MilaLia.Core.Extensions.Data
Imports MilaLia.Core.Shared

Namespace DAL
    Partial Public Class MapaBalanceteService

        ''' <summary>
        ''' Returns the trial balance line of one account for the given month and year key, or
        ''' Nothing when there is none. If several rows match, only the first is used.
        ''' </summary>
        Public Function GetLinhaBalancetePorConta(ByVal FkAnoEconomico As Integer, ByVal Mes As Integer, ByVal Conta As String) As DTOBalancetePOC

            Dim sQuery As String

            '-------------------------------------------------------
            'carregar linha do balancete da conta neste mes
            '-------------------------------------------------------
            sQuery = DALContab.DB.Select(DALContab.Tables.M_BalancetePOCValores & ".*").From(DALContab.M_BalancetePOC.Schema).InnerJoin(DALContab.M_BalancetePOCValores.FK_BalancetePOCColumn, DALContab.M_BalancetePOC.PK_BalancetePOCColumn).BuildSqlStatement
            sQuery = sQuery & "Where " & DALContab.M_BalancetePOC.MesColumn.QualifiedName & "=@Mes And " & DALContab.M_BalancetePOC.FK_AnoEconomicoColumn.QualifiedName & "=@FkAnoEconomico "
            sQuery = sQuery & "And " & DALContab.M_BalancetePOCValores.ContaPOCColumn.QualifiedName & "=@Conta "

            Dim dt As DataTable = SQL.Q(SubsonicProviderHelpers.Contabilidade, sQuery, SQL.Parameter(Of Integer)("Mes", Mes), SQL.Parameter(Of Integer)("FkAnoEconomico", FkAnoEconomico), SQL.Parameter(Of String)("Conta", Conta))
            If dt.Rows.Count = 0 Then
                Return Nothing
            Else
                Dim linha As DataRow = dt.Rows(0)
                ' Missing or null columns fall back to 0 or an empty string instead of failing.
                Dim PkValor As Integer = linha.[Try](DALContab.M_BalancetePOCValores.Columns.PK_BalancetePOCValor, 0)
                Dim ContaPoc As String = linha.[Try](Of String)(DALContab.M_BalancetePOCValores.Columns.ContaPOC, "")
                Dim Descricao As String = linha.[Try](Of String)(DALContab.M_BalancetePOCValores.Columns.Descricao, "")
                Dim AnoAnteriorDebito As Double = linha.[Try](Of Double)(DALContab.M_BalancetePOCValores.Columns.AnoAnteriorDebito, 0)
                Dim AnoAnteriorCredito As Double = linha.[Try](Of Double)(DALContab.M_BalancetePOCValores.Columns.AnoAnteriorCredito, 0)
                Dim AcumuladoDebito As Double = linha.[Try](Of Double)(DALContab.M_BalancetePOCValores.Columns.AcumuladoDebito, 0)
                Dim AcumuladoCredito As Double = linha.[Try](Of Double)(DALContab.M_BalancetePOCValores.Columns.AcumuladoCredito, 0)
                Dim SaldoAnteriorDebito As Double = linha.[Try](Of Double)(DALContab.M_BalancetePOCValores.Columns.SaldoAnteriorDebito, 0)
                Dim SaldoAnteriorCredito As Double = linha.[Try](Of Double)(DALContab.M_BalancetePOCValores.Columns.SaldoAnteriorCredito, 0)
                Dim AtualDebito As Double = linha.[Try](Of Double)(DALContab.M_BalancetePOCValores.Columns.AtualDebito, 0)
                Dim AtualCredito As Double = linha.[Try](Of Double)(DALContab.M_BalancetePOCValores.Columns.AtualCredito, 0)
                Dim SaldoDebito As Double = linha.[Try](Of Double)(DALContab.M_BalancetePOCValores.Columns.SaldoDebito, 0)
                Dim SaldoCredito As Double = linha.[Try](Of Double)(DALContab.M_BalancetePOCValores.Columns.SaldoCredito, 0)
                Dim linhaBalancete As New DTOBalancetePOC(PkValor, ContaPoc, Descricao, AnoAnteriorDebito, AnoAnteriorCredito, AcumuladoDebito, AcumuladoCredito, SaldoAnteriorDebito, SaldoAnteriorCredito, AtualDebito, AtualCredito, SaldoDebito, SaldoCredito, False, True)
                Return linhaBalancete
            End If

        End Function

        ''' <summary>
        ''' Rebuilds one month of the trial balance for school 1. It keeps the stored lines of non-9
        ''' accounts and replaces the 9 accounts with newly calculated ones. If the month has no
        ''' trial balance header, nothing is changed.
        ''' </summary>
        Public Sub RecalculaGravaBalanceteAnalitica(ByVal FkAnoEconon As Integer, ByVal AnoEconomico As Integer, ByVal Mes As Integer, ByVal UtilizadorLOG As String)

            Dim PKBalancete As Integer

            PKBalancete = GetPKBalancete(1, FkAnoEconon, Mes)
            If PKBalancete = 0 Then
                Exit Sub
            End If
            Dim lstBalancetePOC As List(Of DTOBalancetePOC) = GetBalancetePOC(PKBalancete, AnoEconomico, False)

            'retirar contas 9 vindas da base de dados para garantir que os totais corretos sao recalculados
            lstBalancetePOC.RemoveAll(Function(x) Left(x._ContaPoc, 1) = "9")

            'apenas balancetePOC novo (recalculado esta a ser enviado como parametro) falso estou a recalcular/salvar recalculo na base de dados 
            Dim listbalancetePocNovo As List(Of DTOBalancetePOC) = GenerateBalanceteNovo(1, AnoEconomico, Mes, False)
            'retirar dados de balancete que estao na tabela******* no caso de recalcular e ja existir dados na tabela..(isto pode acontecer depois de correr alguns ajustes de FT que n acontecem se algum valor for manipulado na base dados e n se correr recalculos) 
            listbalancetePocNovo.RemoveAll(Function(x) Left(x._ContaPoc, 1) <> "9")

            ' This is the same list object as lstBalancetePOC, not a copy, so AddRange also
            ' changes lstBalancetePOC. The result is the stored non-9 lines plus the freshly
            ' calculated 9 lines.
            Dim listaBalanceteTratada As List(Of DTOBalancetePOC) = lstBalancetePOC
            listaBalanceteTratada.AddRange(listbalancetePocNovo)
            'elimina os dados do balancete se eles estiverem na tabela mas com valores diferentes dos que estao a ser enviados para a base de dados 
            DeleteBalancetePOC(1, FkAnoEconon, AnoEconomico, Mes, UtilizadorLOG)
            'guarda dados
            SaveBalancetePOC(1, FkAnoEconon, Mes, listaBalanceteTratada, UtilizadorLOG)
        End Sub

        Public Sub SaveLogAnaliticaVencimentoRecalculado(ByVal AnoEconomico As Integer)
            Dim sQuery As String
            'altera o log 
            sQuery = "UPDATE D_LOG SET " & DALContab.D_LOG.Columns.RegistoLOG & "='RECALCULADO' "
            sQuery &= "WHERE " & DALContab.D_LOG.Columns.AnoEconomico & "=@AnoEconomico "
            sQuery &= "AND " & DALContab.D_LOG.Columns.TipoLOG & "='RECALC_ANALITICA_BALANCETEPOC' "
            sQuery &= "AND " & DALContab.D_LOG.Columns.RegistoLOG & "='POR RECALCULAR'"

            'executa
            SQL.X(SubsonicProviderHelpers.Contabilidade, sQuery, SQL.Parameter(Of Integer)("AnoEconomico", AnoEconomico))
        End Sub

        Public Sub RecalculaGravaBalanceteAnaliticaTodosOsMeses(ByVal AnoEconomico As Integer, ByVal UtilizadorLOG As String, ByVal PBar As ProgressReporter)
            'ir atualizando
            If PBar IsNot Nothing Then PBar.SetMinMaxProgressBar(1, 14)

            'so guarda logs num mes 
            Dim UserLog = UtilizadorLOG

            ''código milaLia do ano económico 
            Dim AnoService As New AnoEconomicoConfService()
            ' School 1 is used here, the same school RecalculaGravaBalanceteAnalitica hard-codes.
            Dim FkAnoEconomico As Integer = AnoService.GetPKAnoEconomico(1, AnoEconomico)

            ' Months 1 to 13 only; month 0 and month 14 are not rebuilt here.
            For i As Integer = 1 To 13
                'ir atualizando
                If PBar IsNot Nothing Then PBar.ReportProgress(i, "", "A processar mês " & i)

                '--------------------------------------------------------
                'recalcula
                '--------------------------------------------------------
                RecalculaGravaBalanceteAnalitica(FkAnoEconomico, AnoEconomico, i, UserLog)
            Next

            ' Runs only after all 13 months succeed. If any month throws, the log entries stay
            ' 'POR RECALCULAR' so the year still shows as pending.
            SaveLogAnaliticaVencimentoRecalculado(AnoEconomico)
        End Sub

        ''' <summary>
        ''' Compares each ledger account's final balance with the trial balance of the month. It
        ''' returns one entry for each account whose rounded debit or credit differs.
        ''' </summary>
        Public Function GetDiferencasContaCorrenteBalancete(ByVal IdEscola As Integer, ByVal AnoEconomico As Integer, ByVal Mes As Integer, ByVal UsaASE As Boolean, ByVal LstIniciaisContaFiltrar As List(Of String)) As List(Of DTODiferencaValoresConta)

            Dim lstDiferencas As New List(Of DTODiferencaValoresConta)
            Dim MapaService As New MapaBalanceteService
            Dim AnoService As New AnoEconomicoConfService

            'determinar pk ano economico
            Dim PkAnoEconomico As Integer = AnoService.GetPKAnoEconomico(IdEscola, AnoEconomico)

            'determinar pk Balancete
            Dim PkBalancete = MapaService.GetPKBalancete(IdEscola, PkAnoEconomico, Mes)
            'carregar balancete dados por contas
            Dim lstBalancetePOC = MapaService.GetBalancetePOC(PkBalancete, AnoEconomico, True)

            ' The same filter is applied to the ledger list below. Accounts outside the filter are
            ' then absent on both sides and never show up as differences.
            If LstIniciaisContaFiltrar IsNot Nothing Then
                'filtrar contas se tiver iniciais definidas
                lstBalancetePOC = lstBalancetePOC.FindAll(Function(x) LstIniciaisContaFiltrar.IsLike(GetStartText(x._ContaPoc)))
            End If

            'dicionario de chave (ConTa) valor (LISTA<saldodebito, saldocredito>
            Dim dcBalanceteSaldoFinal As New Dictionary(Of String, List(Of Double))
            ' An account can appear on several lines, and its balances are summed. For example,
            ' debit lines of 100.10 and 50.05 give 150.15, rounded to 2 decimals after each
            ' addition.
            For Each linhabalancete In lstBalancetePOC
                If Not dcBalanceteSaldoFinal.ContainsKey(linhabalancete._ContaPoc) Then
                    dcBalanceteSaldoFinal.Add(linhabalancete._ContaPoc, New List(Of Double) From {linhabalancete._SaldoDebito, linhabalancete._SaldoCredito})
                Else
                    With dcBalanceteSaldoFinal(linhabalancete._ContaPoc)
                        .Item(0) += linhabalancete._SaldoDebito
                        .Item(0) = UtilService.Arredonda(.Item(0), 2)

                        .Item(1) += linhabalancete._SaldoCredito
                        .Item(1) = UtilService.Arredonda(.Item(1), 2)
                    End With
                End If
            Next

            'carregar ContaCorrente
            Dim ContasService As New ContasSaldoFinalService
            Dim lstContaCorrente As List(Of DTOContaSaldoFinal) = ContasService.GetContaCorrente(IdEscola, AnoEconomico, PkAnoEconomico, False, UsaASE, New List(Of DTOLancamentoContaPOC), Mes)

            If LstIniciaisContaFiltrar IsNot Nothing Then
                'filtrar contas se tiver iniciais definidas
                lstContaCorrente = lstContaCorrente.FindAll(Function(x) LstIniciaisContaFiltrar.IsLike(GetStartText(x._ContaPoc)))
            End If
            ' Only ledger accounts are checked, so an account present only in the trial balance is
            ' never reported.
            For Each conta In lstContaCorrente

                Dim con As String = conta._ContaPoc
                Dim SaldoDebito As Double = UtilService.Arredonda(conta._SaldoFinalDebito, 2)
                Dim SaldoCredito As Double = UtilService.Arredonda(conta._SaldoFinalCredito, 2)
                ' A ledger account missing from the trial balance is reported with zero trial
                ' balance values.
                If Not dcBalanceteSaldoFinal.ContainsKey(con) Then
                    lstDiferencas.Add(New DTODiferencaValoresConta(con, conta._DescricaoConta, SaldoDebito, SaldoCredito, 0, 0))
                Else
                    Dim BalanceteSaldoDebito As Double = UtilService.Arredonda(dcBalanceteSaldoFinal(con)(0), 2)
                    Dim BalanceteSaldoCredito As Double = UtilService.Arredonda(dcBalanceteSaldoFinal(con)(1), 2)
                    ' Both sides are rounded to 2 decimals first, so binary floating-point noise
                    ' below a cent does not count as a difference.
                    If BalanceteSaldoDebito <> SaldoDebito OrElse BalanceteSaldoCredito <> SaldoCredito Then
                        'existe diferença
                        lstDiferencas.Add(New DTODiferencaValoresConta(con, conta._DescricaoConta, SaldoDebito, SaldoCredito, BalanceteSaldoDebito, BalanceteSaldoCredito))
                    End If
                End If


            Next


            Return lstDiferencas


        End Function

        ''' <summary>
        ''' Efetua o recalculo dos balancetes de mes e contas de todos os meses que tem gravados ou os que conseguir em funcao da data de fecho global (ou data ultimo recibo gravado)
        ''' para o ano economico recebido, dependendo do perfil do utilizador que esta a processar.
        ''' Tambem atualiza o log D_LOG_MesesRecalculo com o registo dos meses que foram recalculados.
        ''' </summary>
        ''' <param name="IdEscola"></param>
        ''' <param name="AnoEconomico"></param>
        ''' <param name="TemAse"></param>
        ''' <param name="TemAlunos"></param>
        ''' <param name="TemProfissional"></param>
        ''' <param name="TemEFA"></param>
        ''' <param name="UtilizadorLOG"></param>
        ''' <param name="PBar"></param>
        ''' <param name="calculaBalanceteGerencia">Default "true"</param>
        Public Sub RecalcularMesesBalancete(ByVal IdEscola As Integer, ByVal AnoEconomico As Integer, ByVal TemAse As Boolean, ByVal TemAlunos As Boolean, ByVal TemProfissional As Boolean, ByVal TemEFA As Boolean, ByVal UtilizadorLOG As String, ByVal PBar As ProgressReporter, ByVal ApenasMesesGravados As Boolean, Optional ByVal calculaBalanceteGerencia As Boolean = True)

            Dim QtdMeses As Integer
            Dim _nrItensLog As Integer
            Dim lstMeses As New List(Of Integer)
            Dim _utilService As New UtilService
            Dim FkAnoEconomico As Integer = New AnoEconomicoConfService().GetPKAnoEconomico(IdEscola, AnoEconomico)

            If ApenasMesesGravados Then
                'vai carregar os meses que tem balancete de contas gravados
                lstMeses = GetMesesGravados(IdEscola, AnoEconomico).OrderBy(Function(x) x).ToList
            Else
                'vai carregar os meses que sao sugeridos a tratamento 
                Dim _ultMes As Integer = GetUltimoMesGravado(IdEscola, FkAnoEconomico)
                ' Month codes above 14 are not treated as sequential months, so the range stops at
                ' 14.
                If _ultMes > 14 Then _ultMes = 14
                Dim _inicioLoop As Integer = 1
                ' From 2019 on, month 0 is included. For example, 2019 with last saved month 14
                ' gives 15 months, 0 to 14.
                If AnoEconomico >= 2019 Then _inicioLoop = 0
                For j As Integer = _inicioLoop To _ultMes
                    lstMeses.Add(j)
                Next
            End If

            ' With no months, the call exits before any log entry is created.
            If lstMeses.Count = 0 Then Exit Sub

            'n de meses para  progresso de processamento 
            QtdMeses = lstMeses.Count

            ' The value sent to ReportProgress is the month number, not its position in the list.
            If PBar IsNot Nothing Then PBar.SetMinMaxProgressBar(1, QtdMeses + 1)

            Dim lstmesesProcessados As New List(Of Integer)
            ' Passing 0 creates a new log entry and returns its id. Each month then rewrites that
            ' same entry with the months done so far, so an interrupted run leaves the list of
            ' completed months in the log.
            _nrItensLog = _utilService.SaveRegistoLOG(0, AnoEconomico, "BALANCETE-CONTAS-RECALCULO-TODOSMESES", "", Nothing, UtilizadorLOG)
            'alcança por cada mes do ano economico 
            For Each Mes In lstMeses

                ' Added before processing, but the log is written only after the save, so a month
                ' that fails never appears in the log.
                lstmesesProcessados.Add(Mes)
                'descodificacao de codigo de mes 999 para mostrar no progressbar
                Dim DescricaoMes As String = UtilService.NomeDoMes(Mes)
                ' Months 0, 13 and 14 have no calendar name, so fixed labels are used.
                If Mes = 13 Then
                    DescricaoMes = "Mês 13"
                ElseIf Mes = 14 Then
                    DescricaoMes = "Mês 14"
                ElseIf Mes = 0 Then ' Mês Zero
                    DescricaoMes = "Mês 0"
                End If
                'ir atualizando
                If PBar IsNot Nothing Then PBar.ReportProgress(Mes, , "A proc. à alteração da coluna 'ano anterior' no balancete de contas de " & DescricaoMes)

                '--------------------------------------------------------
                'recalcula BALANCETE DO MES (CONTAS POC)
                '--------------------------------------------------------
                DeleteBalancetePOC(IdEscola, FkAnoEconomico, AnoEconomico, Mes, UtilizadorLOG)
                Dim lstBalancetePOC = GetBalancetePOC(IdEscola, FkAnoEconomico, Mes, TemAse, TemAlunos, TemProfissional, TemEFA, False)
                SaveBalancetePOC(IdEscola, FkAnoEconomico, Mes, lstBalancetePOC, UtilizadorLOG)

                _utilService.SaveRegistoLOG(_nrItensLog, AnoEconomico, "BALANCETE-CONTAS-RECALCULO-TODOSMESES", String.Join(";", lstmesesProcessados), Nothing, UtilizadorLOG)

            Next


            ' Skipping here also means no management log entry is created.
            If Not calculaBalanceteGerencia Then Exit Sub
            ' Management-period trial balances are recalculated only from 2021 onwards.
            If AnoEconomico < 2021 Then Exit Sub

            If PBar IsNot Nothing Then PBar.SetMinMaxProgressBar(1, 5)

            _nrItensLog = _utilService.SaveRegistoLOG(0, AnoEconomico, "BALANCETE-GERENCIA-RECALCULO-TODOSMESES", "", Nothing, UtilizadorLOG)
            ' Cleared so the new management log entry lists only management months.
            lstmesesProcessados.Clear()

            '--------------------------------------------------------
            'recalcula BALANCETE DO MES (CONTAS GERENCIA)
            '--------------------------------------------------------
            Dim csv_CG As New ContaGerenciaService
            '1-Recalcular do ponto de visto da gerência ativa. 
            Dim PeriodoGerenciaATIVA = csv_CG.GetPeriodoGerenciaAtiva(IdEscola, AnoEconomico)
            Dim LstMesesBalancete = DTOContaGerenciaDados.DaListaMesesBalancete(PeriodoGerenciaATIVA.DataInicio)
            Dim cntMesesProcessaGerencia As Integer = 1
            For Each Mes In LstMesesBalancete
                If ApenasMesesGravados Then
                    ' With ApenasMesesGravados, months with no saved trial balance in the active
                    ' management period are skipped.
                    If Not ChekBalanceteGravado(IdEscola, AnoEconomico, Mes, PeriodoGerenciaATIVA.DataInicio, PeriodoGerenciaATIVA.DataFim) Then
                        ' The counter also advances for skipped months, so the progress position
                        ' follows the month's place in LstMesesBalancete.
                        cntMesesProcessaGerencia += 1
                        Continue For
                    End If
                End If
                lstmesesProcessados.Add(Mes)
                Dim DescricaoMes As String = DTOContaGerenciaDados.DaDescricaoBalanceteContaGerencia(Mes, PeriodoGerenciaATIVA.DataInicio, PeriodoGerenciaATIVA.DataFim)

                'ir atualizando
                If PBar IsNot Nothing Then PBar.ReportProgress(cntMesesProcessaGerencia, , "A proc. balancete (conta gerência) " & DescricaoMes)
                cntMesesProcessaGerencia += 1
                DeleteBalancetePOC(IdEscola, FkAnoEconomico, AnoEconomico, Mes, UtilizadorLOG, PeriodoGerenciaATIVA.DataInicio, PeriodoGerenciaATIVA.DataFim)
                Dim lstBalancetePOC = GetBalancetePOC(IdEscola, FkAnoEconomico, Mes, TemAse, TemAlunos, TemProfissional, TemEFA, False, PeriodoGerenciaATIVA.DataInicio, PeriodoGerenciaATIVA.DataFim)
                SaveBalancetePOC(IdEscola, FkAnoEconomico, Mes, lstBalancetePOC, UtilizadorLOG, PeriodoGerenciaATIVA.DataInicio, PeriodoGerenciaATIVA.DataFim)
                _utilService.SaveRegistoLOG(_nrItensLog, AnoEconomico, "BALANCETE-GERENCIA-RECALCULO-TODOSMESES", String.Join(";", lstmesesProcessados), Nothing, UtilizadorLOG)
            Next

        End Sub

        ''' <summary>
        ''' Efetua o recalculo dos balancetes de mes e contas de todos os meses que tem gravados a partir do mes recebido.
        ''' Tambem atualiza o log D_LOG_MesesRecalculo com o registo dos meses que foram recalculados.
        ''' </summary>
        ''' <param name="IdEscola"></param>
        ''' <param name="AnoEconomico"></param>
        ''' <param name="MesInicial"></param>
        ''' <param name="TemAse"></param>
        ''' <param name="TemAlunos"></param>
        ''' <param name="TemProfissional"></param>
        ''' <param name="TemEFA"></param>
        ''' <param name="UtilizadorLOG"></param>
        ''' <param name="PBar"></param>
        ''' <remarks></remarks>
        Public Sub RecalcularMesesBalanceteAPartirDoMes(ByVal IdEscola As Integer, ByVal AnoEconomico As Integer, ByVal MesInicial As Integer, ByVal TemAse As Boolean, ByVal TemAlunos As Boolean, ByVal TemProfissional As Boolean, ByVal TemEFA As Boolean, ByVal UtilizadorLOG As String, ByVal PBar As ProgressReporter, ByVal DataInicio As Date?, ByVal DataFim As Date?)

            Dim _utilService As New UtilService

            Dim FkAnoEconomico As Integer = New AnoEconomicoConfService().GetPKAnoEconomico(IdEscola, AnoEconomico)
            Dim UltimoMesGravado As Integer = GetUltimoMesGravado(IdEscola, FkAnoEconomico, DataInicio, DataFim)
            ' A start month after the last saved month means there is nothing to recalculate.
            If MesInicial > UltimoMesGravado Then
                Exit Sub
            Else
                'não permite rebalancetes em massa superior a 4 meses. Posteriormente tera de ser coordendo com o apoio a clientes.
                If DataInicio.HasValue Then
                    ' Applies only when a management period is given. Since both ends count, at
                    ' most five months are recalculated: starting at 3, a last saved month of 7
                    ' passes (7 - 3 = 4), but 8 makes the whole call exit without recalculating
                    ' anything.
                    If UltimoMesGravado - MesInicial > 4 Then Exit Sub
                End If
            End If
            Dim lstMeses As New List(Of Integer)
            For j As Integer = MesInicial To UltimoMesGravado
                lstMeses.Add(j)
            Next

            If lstMeses.Count = 0 Then Exit Sub

            'n de meses para  progresso de processamento 
            Dim QtdMeses = lstMeses.Count
            If PBar IsNot Nothing Then PBar.SetMinMaxProgressBar(1, QtdMeses + 1)

            Dim lstmesesProcessados As New List(Of Integer)

            Dim _nrItensLog = _utilService.SaveRegistoLOG(0, AnoEconomico, "BALANCETE-CONTAS-RECALCULO-APARTIR-DO-MES", "", Nothing, UtilizadorLOG)
            'alcança por cada mes do ano economico 
            For Each Mes In lstMeses

                lstmesesProcessados.Add(Mes)

                'descodificacao de codigo de mes 999 para mostrar no progressbar
                Dim DescricaoMes As String = ""
                ' Management-period month codes are mapped to the same labels as ordinary months
                ' 13, 14 and 0.
                If Mes = 13 OrElse DTOContaGerenciaDados.IsMes13Balancete(Mes) Then
                    DescricaoMes = "Mês 13"
                ElseIf Mes = 14 OrElse DTOContaGerenciaDados.IsMes14Balancete(Mes) Then
                    DescricaoMes = "Mês 14"
                ElseIf Mes > 12 AndAlso DTOContaGerenciaDados.IsMesZeroBalancete(Mes) Then '<mes 0 no mapa balancete nos contas gerencia sao 95, 96 para gerencia 1 e 2 
                    DescricaoMes = "Mês 0"
                ElseIf Mes > 12 AndAlso DTOContaGerenciaDados.IsMesGeralBalancete(Mes) Then '<mes 99 no mapa balancete nos contas gerencia sao 97, 98 para gerencia 1 e 2 
                    ' The overall management code gets no month label.
                    DescricaoMes = ""
                Else
                    DescricaoMes = UtilService.NomeDoMes(Mes)
                End If
                'ir atualizando
                If PBar IsNot Nothing Then PBar.ReportProgress(Mes, , "A proc. à alteração do balancete de contas de " & DescricaoMes)

                '--------------------------------------------------------
                'recalcula BALANCETE DO MES
                '--------------------------------------------------------
                DeleteBalancetePOC(IdEscola, FkAnoEconomico, AnoEconomico, Mes, UtilizadorLOG, DataInicio, DataFim)

                Dim lstBalancetePOC = GetBalancetePOC(IdEscola, FkAnoEconomico, Mes, TemAse, TemAlunos, TemProfissional, TemEFA, False, DataInicio, DataFim)
                SaveBalancetePOC(IdEscola, FkAnoEconomico, Mes, lstBalancetePOC, UtilizadorLOG, DataInicio, DataFim)

                _utilService.SaveRegistoLOG(_nrItensLog, AnoEconomico, "BALANCETE-CONTAS-RECALCULO-APARTIR-DO-MES", String.Join(";", lstmesesProcessados), Nothing, UtilizadorLOG)

            Next

        End Sub

        ''' <summary>
        ''' Looks up the trial balance header for a school, year key, month and end date. It returns
        ''' 0 when none exists, and callers such as RecalculaGravaBalanceteAnalitica treat 0 as "no
        ''' trial balance".
        ''' </summary>
        Public Function GetPKBalancete(ByVal IDEscola As Integer, ByVal FKAnoEconomico As Integer, ByVal Mes As Integer,
                                       Optional ByVal DataInicio As Date? = Nothing, Optional ByVal DataFim As Date? = Nothing) As Integer

            Dim sQuery As String

            '-------------------------------------------------------
            'carregar pk balancete deste mes
            '-------------------------------------------------------
            sQuery = DALContab.DB.Select(DALContab.M_BalancetePOC.Columns.PK_BalancetePOC).From(DALContab.M_BalancetePOC.Schema).BuildSqlStatement
            sQuery = sQuery & "Where " & DALContab.M_BalancetePOC.Columns.FK_Escola & "=@IDEscola And " & DALContab.M_BalancetePOC.Columns.FK_AnoEconomico & "=@FKAnoEconomico And " & DALContab.M_BalancetePOC.Columns.Mes & "=@Mes "
            If DataFim.HasValue Then
                sQuery = sQuery & "AND " & DALContab.M_BalancetePOC.Columns.DataFim & "= '" & DataFim.Value.ToSqlDate & "' "
            Else
                sQuery = sQuery & "AND " & DALContab.M_BalancetePOC.Columns.DataFim & " IS NULL "
            End If

            Dim dt As DataTable = SQL.Q(SubsonicProviderHelpers.Contabilidade, sQuery, SQL.Parameter(Of Integer)("IDEscola", IDEscola), SQL.Parameter(Of Integer)("FKAnoEconomico", FKAnoEconomico), SQL.Parameter(Of Integer)("Mes", Mes))
            ' When several headers match, the first row returned is used.
            If dt.Rows.Count > 0 Then
                Return dt.Rows(0).[Try]("PK_BalancetePOC", 0)
            End If

            Return 0

        End Function


    End Class

End Namespace
