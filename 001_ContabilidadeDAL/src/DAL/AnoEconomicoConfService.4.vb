Imports ContabilidadeDAL.DALContab
Imports ContabilidadeDAL.DALDTOs
Imports MilaLia.Core
Imports MilaLia.Core.Extensions.Data

Namespace DAL
    Partial Public Class AnoEconomicoConfService
        ''' <summary>
        ''' Builds the year's opening balances from the previous year's December trial balance. Each
        ''' carry-forward amount goes to column 3 (the 111 sources), column 4 (other sources) or
        ''' columns 5 to 7 (by rubric name). Debit, credit and total all get the same sum.
        ''' </summary>
        Private Sub UpdateSaldosIniciaisPeloBalancete(PK As Integer, IDEscola As Integer, Anoanterior As Integer, Ano As Integer, TipoGravacao As String, UsaSase As Boolean)

            Dim balSer As New BalanceteService
            Dim SaldoTotal_FF_111 As Double = 0
            Dim SaldoTotal_FF_NaoZero As Double = 0
            Dim SaldoTotal_Col5 As Double = 0
            Dim SaldoTotal_Col6 As Double = 0
            Dim SaldoTotal_Col7 As Double = 0

            Dim Bal As List(Of DTOBalancete) = balSer.GetBalancete(IDEscola, Anoanterior, 12, True, UsaSase)

            ' Rows with a zero carry-forward add nothing, so they are skipped.
            For Each item As DTOBalancete In Bal.Where(Function(x) x.Saldo_Transitar <> 0)

                Select Case item.Tipo_Rubrica
                    Case 1, 3
                        Select Case item.Nome_FonteFinanc
                            Case FFService.GetFF_111(Anoanterior, ""), FFService.GetFF_111(Anoanterior, "095"), FFService.GetFF_111(Anoanterior, "096")
                                SaldoTotal_FF_111 += item.Saldo_Transitar
                            Case Else
                                ' For types 1 and 3, a funding-source name that is not one of the
                                ' 111 variants and is not numeric is left out of every total. Type
                                ' 2 adds such rows to column 4 instead.
                                If IsNumeric(item.Nome_FonteFinanc) Then
                                    SaldoTotal_FF_NaoZero += item.Saldo_Transitar
                                End If
                        End Select

                        ' In 2017 only, type 3 rows whose funding source is "--" are also added to
                        ' column 3.
                        If Ano = 2017 Then
                            If item.Tipo_Rubrica = 3 Then
                                If item.Nome_FonteFinanc = "--" Then
                                    SaldoTotal_FF_111 += item.Saldo_Transitar
                                End If
                            End If
                        End If

                    Case 2
                        Select Case UCase(item.Nome_Rubrica)
                            Case "COLUNA 5"
                                SaldoTotal_Col5 += item.Saldo_Transitar
                            Case "COLUNA 6"
                                SaldoTotal_Col6 += item.Saldo_Transitar
                            Case "COLUNA 7"
                                SaldoTotal_Col7 += item.Saldo_Transitar
                            Case Else
                                ' In 2025 the 119 and 113 sources with suffix 017 or 019 also
                                ' count toward column 3. In other years only the three 111
                                ' variants do.
                                If Ano = 2025 Then
                                    Select Case item.Nome_FonteFinanc
                                        Case FFService.GetFF_111(Anoanterior, ""), FFService.GetFF_111(Anoanterior, "095"), FFService.GetFF_111(Anoanterior, "096"), FFService.GetFF_119(Anoanterior, "017"), FFService.GetFF_119(Anoanterior, "019"), FFService.GetFF_113(Anoanterior, "017"), FFService.GetFF_113(Anoanterior, "019")
                                            SaldoTotal_FF_111 += item.Saldo_Transitar
                                        Case Else
                                            SaldoTotal_FF_NaoZero += item.Saldo_Transitar
                                    End Select
                                Else
                                    Select Case item.Nome_FonteFinanc
                                        Case FFService.GetFF_111(Anoanterior, ""), FFService.GetFF_111(Anoanterior, "095"), FFService.GetFF_111(Anoanterior, "096")
                                            SaldoTotal_FF_111 += item.Saldo_Transitar
                                        Case Else
                                            SaldoTotal_FF_NaoZero += item.Saldo_Transitar
                                    End Select
                                End If
                        End Select
                End Select
            Next

            Dim soma As Double = (SaldoTotal_FF_111 + SaldoTotal_FF_NaoZero + SaldoTotal_Col5 + SaldoTotal_Col6 + SaldoTotal_Col7)
            Dim Year As New D_AnoEconomico(PK)
            ' When no year row exists for PK nothing is saved, even though the trial balance was
            ' already read.
            If Year.IsNew Then Return

            ' Each value is rounded on its own, so the rounded columns 3 to 7 can differ from
            ' SaldoInicial by a cent.
            Year.SaldoInicial = UtilService.Arredonda(soma, 2)
            ' Deposit is the total minus the cash amount already stored on the year, so
            ' SaldoInicialEmNumerario must be set before this runs. For example, a total of
            ' 1500.456 with 200 in cash gives 1300.46.
            Year.SaldoInicialEmDeposito = UtilService.Arredonda(soma - Year.SaldoInicialEmNumerario, 2)
            Year.Coluna3SaldoInicial = UtilService.Arredonda(SaldoTotal_FF_111, 2)
            Year.Coluna4SaldoInicial = UtilService.Arredonda(SaldoTotal_FF_NaoZero, 2)
            Year.Coluna5SaldoInicial = UtilService.Arredonda(SaldoTotal_Col5, 2)
            Year.Coluna6SaldoInicial = UtilService.Arredonda(SaldoTotal_Col6, 2)
            Year.Coluna7SaldoInicial = UtilService.Arredonda(SaldoTotal_Col7, 2)
            Year.SaldoInicialDebito = UtilService.Arredonda(soma, 2)
            Year.SaldoInicialCredito = UtilService.Arredonda(soma, 2)

            ' The log text is cut to its first 50 characters.
            Year.Save(Mid(TipoGravacao, 1, 50))


        End Sub
        Private Sub CreateNovoAno_TabelaAtividade(AnoAnterior As Integer, AnoNovo As Integer, UtilizadorLOG As String)
            Dim Act As New D_Atividade(D_Atividade.Columns.AnoEconomico, AnoNovo)
            ' The copy runs only when the new year has no activities at all. A partly copied year
            ' is never completed here.
            If Act.IsNew = False Then Return

            Dim ut As New UtilService
            Dim ds As DataSet = DB.Select.From(D_Atividade.Schema).Where(D_Atividade.Columns.AnoEconomico).IsEqualTo(AnoAnterior).ExecuteDataSet
            Dim AtividadesNovas As New HashSet(Of String)
            For Each r As DataRow In ds.Tables(0).Rows
                Dim Atividade As New D_Atividade(0)
                Atividade.AnoEconomico = AnoNovo
                Dim novoNum = ut.TryGetValue(Of String)(r("NumAtividade"), "0")
                Atividade.NumAtividade = novoNum
                Atividade.Descricao = ut.TryGetValue(Of String)(r("Descricao"), "")
                ' From 2025 activity numbers are remapped, and two old numbers can map to the same
                ' new one. Only the first row for each new number is kept. Its description is
                ' looked up from the old number.
                If AnoNovo = 2025 Then
                    Atividade.NumAtividade = TabelasService.GetAtividadeCorreta(AnoNovo, novoNum)
                    If AtividadesNovas.Contains(Atividade.NumAtividade) Then Continue For 'para evitar duplicados
                    Atividade.Descricao = TabelasService.GetAtividadeDescricaoCorreta(AnoNovo, novoNum, Atividade.Descricao)
                    AtividadesNovas.Add(Atividade.NumAtividade)
                End If
                Atividade.Save(Mid("Novo Ano " & AnoNovo & "-" & UtilizadorLOG, 1, 50))
            Next

            ' This runs after every activity for 2025 has been saved.
            If AnoNovo = 2025 Then ActualizacoesFuncoes.CheckRegistoTabelaAtividadeAno2025(UtilizadorLOG)

        End Sub

        Private Sub CreateNovoAno_TabelaFonteFinanciamento(AnoAnterior As Integer, AnoNovo As Integer, UtilizadorLOG As String)
            Dim FF As New D_FonteFinanciamento(D_FonteFinanciamento.Columns.AnoEconomico, AnoNovo)
            If FF.IsNew = False Then Return

            Dim ds As DataSet = DB.Select.From(D_FonteFinanciamento.Schema).Where(D_FonteFinanciamento.Columns.AnoEconomico).IsEqualTo(AnoAnterior).ExecuteDataSet
            For Each r As DataRow In ds.Tables(0).Rows
                Dim FFin As New D_FonteFinanciamento(0)
                FFin.AnoEconomico = AnoNovo
                FFin.NumFonteFinanciamento = DataRows.Try(Of String)(r, "NumFonteFinanciamento", "0")
                FFin.Descricao = DataRows.Try(Of String)(r, "Descricao", "")
                FFin.FFConjunta = DataRows.Try(Of Boolean)(r, "FFConjunta", False)
                FFin.Ordenacao = DataRows.Try(Of Integer)(r, "Ordenacao", 0)
                FFin.Save(Mid("Novo Ano " & AnoNovo & "-" & UtilizadorLOG, 1, 50))
            Next
        End Sub
        ''' <summary>
        ''' Copies only active cost centres. Unlike the other copies there is no year-level guard:
        ''' each row is skipped when the school already has a centre with the same name and acronym
        ''' in the new year, so repeated calls add no duplicates.
        ''' </summary>
        Public Sub Copy_TabelaCentroCustos(AnoAnterior As Integer, AnoNovo As Integer, IDEscola As Integer)
            Dim ut As New UtilService
            Dim sd_cc As New CentroCustosService
            Dim ds As DataSet = DB.Select.From(D_CentroCustos.Schema).Where(D_CentroCustos.Columns.AnoEconomico).IsEqualTo(AnoAnterior).And(D_CentroCustos.Columns.FK_Escola).IsEqualTo(IDEscola).And(D_CentroCustos.Columns.CCAtivo).IsEqualTo(1).ExecuteDataSet
            For Each r As DataRow In ds.Tables(0).Rows
                Dim _Sigla As String = ut.TryGetValue(Of String)(r("Sigla"), "")
                Dim _Nome_CC As String = ut.TryGetValue(Of String)(r("NomeCentroCustos"), "")
                Dim dsR As DataSet = DB.Select(D_CentroCustos.Columns.PK_CentroCustos).From(D_CentroCustos.Schema).Where(D_CentroCustos.Columns.FK_Escola).IsEqualTo(IDEscola).And(D_CentroCustos.Columns.NomeCentroCustos).IsEqualTo(_Nome_CC).And(D_CentroCustos.Columns.Sigla).IsEqualTo(_Sigla).And(D_CentroCustos.Columns.AnoEconomico).IsEqualTo(AnoNovo).ExecuteDataSet
                If dsR.Tables(0).Rows.Count = 0 Then
                    Dim CCusto As New D_CentroCustos(0)
                    CCusto.CCAtivo = True
                    CCusto.FK_Escola = IDEscola
                    CCusto.AnoEconomico = AnoNovo
                    CCusto.Sigla = _Sigla
                    CCusto.NomeCentroCustos = _Nome_CC
                    CCusto.Save("Recuperou Centro Custos")
                End If
            Next
        End Sub

        Private Sub CreateNovoAno_TabelaClassificacaoEcAnoEc(AnoAnterior As Integer, AnoNovo As Integer, UtilizadorLOG As String)
            Dim FF As New D_ClassificacaoEcAnoEc(D_ClassificacaoEcAnoEc.Columns.AnoEconomico, AnoNovo)
            If FF.IsNew = False Then Return

            Dim ut As New UtilService

            Dim ds As DataSet = DB.Select.From(D_ClassificacaoEcAnoEc.Schema).Where(D_ClassificacaoEcAnoEc.Columns.AnoEconomico).IsEqualTo(AnoAnterior).ExecuteDataSet
            For Each r As DataRow In ds.Tables(0).Rows
                Dim FFin As New D_ClassificacaoEcAnoEc(0)
                FFin.FK_Classificacao_Economica = ut.TryGetValue(Of Integer)(r("FK_Classificacao_Economica"), 0)
                FFin.AnoEconomico = AnoNovo
                FFin.Bloco = ut.TryGetValue(Of String)(r("Bloco"), "")
                FFin.EmUso = ut.TryGetValue(Of Boolean)(r("EmUso"), False)
                FFin.Save(Mid("Novo Ano " & AnoNovo & "-" & UtilizadorLOG, 1, 50))
            Next

            ' For 2017 every copied Bloco and EmUso value is cleared for the whole year. The 2017
            ' classifications are then applied on top.
            If AnoNovo = 2017 Then
                SQL.X(ContabilidadeDAL.SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade,
                      "UPDATE D_ClassificacaoEcAnoEc SET Bloco = '', EmUso = 0 " & " WHERE (AnoEconomico = 2017)", SQL.EmptyParam)

                Dim l As List(Of DTOClassificacaoEconomica) = New ClassificacaoEconomicaService().GetClassificacoesEconomicas_2017
                If l.Count > 0 Then
                    ColocaNovasClassificacoes_2017(l, 2017, UtilizadorLOG)
                End If
            End If
        End Sub

        Private Sub CreateNovoAno_TabelaColunaCaixa(AnoAnterior As Integer, AnoNovo As Integer, UtilizadorLOG As String)
            Dim FF As New D_ColunaCaixa(D_ColunaCaixa.Columns.AnoEconomico, AnoNovo)
            If FF.IsNew = False Then Return

            Dim ut As New UtilService
            Dim ds As DataSet = DB.Select.From(D_ColunaCaixa.Schema).Where(D_ColunaCaixa.Columns.AnoEconomico).IsEqualTo(AnoAnterior).ExecuteDataSet
            For Each r As DataRow In ds.Tables(0).Rows
                Dim FFin As New D_ColunaCaixa(0)
                FFin.AnoEconomico = AnoNovo
                FFin.NumColunaCaixa = ut.TryGetValue(Of Integer)(r("NumColunaCaixa"), 0)
                FFin.Descricao = ut.TryGetValue(Of String)(r("Descricao"), "")
                FFin.Save(Mid("Novo Ano " & AnoNovo & "-" & UtilizadorLOG, 1, 50))
            Next
        End Sub

        Public Sub CreateNovoAno_TabelaFolio(IDEscola As Integer, AnoAnterior As Integer, AnoNovo As Integer, UtilizadorLOG As String)
            ' Returns when this school already has a folio for the new year.
            Dim dsExiste As DataSet = DB.Select.From(D_Folio.Schema).Where(D_Folio.Columns.AnoEconomico).IsEqualTo(AnoNovo).And(D_Folio.Columns.FK_Escola).IsEqualTo(IDEscola).ExecuteDataSet
            If dsExiste.Tables(0).Rows.Count > 0 Then Return

            Dim ut As New UtilService
            Dim ts As New TabelasService
            Dim ds As DataSet = DB.Select.From(D_Folio.Schema).Where(D_Folio.Columns.AnoEconomico).IsEqualTo(AnoAnterior).And(D_Folio.Columns.FK_Escola).IsEqualTo(IDEscola).ExecuteDataSet
            Dim ListaExcluir As String() = {"COLUNA 6", "COLUNA6"}
            For Each r As DataRow In ds.Tables(0).Rows
                Dim Descricao As String = ut.TryGetValue(Of String)(r("Descricao"), "")
                Dim coluna As String = Descricao.Replace(" ", "").ToUpper()
                ' In 2023 only the "Coluna 6" folio is copied. Spaces and case are ignored, so
                ' "coluna 6" and "COLUNA6" both match.
                If AnoNovo = 2023 AndAlso coluna <> "COLUNA6" Then Continue For

                Dim FFin As New D_Folio(0)
                FFin.FK_Escola = IDEscola
                FFin.AnoEconomico = AnoNovo
                FFin.TipoFolio = ut.TryGetValue(Of Integer)(r("TipoFolio"), 0)
                'Caso seja 2023 somar mais 1
                If AnoNovo = 2023 AndAlso coluna = "COLUNA6" Then
                    Dim f As New FolioService()
                    ' Numbers the folio after the highest type already used by this school in the
                    ' new year.
                    FFin.TipoFolio = f.GetUltimoTipoFolio(IDEscola, AnoNovo) + 1
                End If
                FFin.Descricao = Descricao
                FFin.ClassificacaoEconomica = ut.TryGetValue(Of String)(r("ClassificacaoEconomica"), "")
                FFin.Alinea = ut.TryGetValue(Of String)(r("Alinea"), "")
                FFin.SubAlinea = ut.TryGetValue(Of String)(r("SubAlinea"), "")
                '#12432 No ano de 2025 forçar troca de descrição e número de atividade
                Dim oldIdAtividade As Integer = DataRows.Try(Of Integer)(r, "FK_Atividade", 0)
                Dim IdFF As Integer = DataRows.Try(Of Integer)(r, "FK_FonteFinanciamento", 0)
                If AnoNovo = 2025 AndAlso oldIdAtividade > 0 Then
                    Dim a As New D_Atividade(oldIdAtividade)
                    Dim numAtividade As String = TabelasService.GetAtividadeCorreta(AnoNovo, a.NumAtividade)

                    Dim FFin19 As New D_FonteFinanciamento(IdFF)
                    ' A Nothing number would throw on EndsWith, so it is treated as empty.
                    If FFin19.NumFonteFinanciamento Is Nothing Then FFin19.NumFonteFinanciamento = ""
                    ' A folio whose funding source ends in "019" is moved to activity 511,
                    ' whatever its old activity was.
                    If FFin19.NumFonteFinanciamento.EndsWith("019") Then
                        FFin.FK_Atividade = ts.GetPKAtividadePeloNumero(AnoNovo, "511")
                        numAtividade = "511"
                    Else
                        FFin.FK_Atividade = GetPKAtividade_VerSeConverte(oldIdAtividade, AnoNovo)
                    End If


                    ' Rewrites the activity reference in the description only when the number
                    ' changed. For example, "Ativ.101" becomes "Ativ.511".
                    If numAtividade <> a.NumAtividade AndAlso numAtividade <> "" Then
                        FFin.Descricao = FFin.Descricao.Replace("Ativ." & a.NumAtividade, "Ativ." & numAtividade)
                    End If
                Else
                    ' Outside 2025, or when the folio has no activity, the old activity key is
                    ' translated for the new year directly.
                    FFin.FK_Atividade = GetPKAtividade(ut.TryGetValue(Of Integer)(r("FK_Atividade"), 0), AnoNovo)
                End If
                FFin.FK_FonteFinanciamento = GetPKFonteFinanc(ut.TryGetValue(Of Integer)(r("FK_FonteFinanciamento"), 0), AnoNovo)
                FFin.FK_ColunaCaixa = GetPKColunaCaixa(ut.TryGetValue(Of Integer)(r("FK_ColunaCaixa"), 0), AnoNovo)
                FFin.Ativo = DataRows.Try(Of Boolean)(r, D_Folio.Columns.Ativo, True)
                ' The accounting rubric key is copied unchanged, while activity, funding source
                ' and cash column are translated for the new year.
                FFin.FK_RubricaDaContabilidade = DataRows.Try(Of Integer)(r, D_Folio.Columns.FK_RubricaDaContabilidade, 0)
                FFin.Save(Mid("Novo Ano " & AnoNovo & "-" & UtilizadorLOG, 1, 50))

                'GRAVAR EM BASE DE DADOS OS DUODÉCIMOS
                Dim dsD As DataSet = DB.Select.From(D_FolioDuodecimosDiscriminacao.Schema).Where(D_FolioDuodecimosDiscriminacao.Columns.FK_Folio).IsEqualTo(CInt(r("PK_Folio"))).ExecuteDataSet
                For Each row As DataRow In dsD.Tables(0).Rows
                    Dim FolioDuodecimo As New D_FolioDuodecimosDiscriminacao(0)
                    ' The folio must be saved first so that its new PK exists for the monthly rows
                    ' to point at.
                    FolioDuodecimo.FK_Folio = FFin.PK_Folio
                    FolioDuodecimo.NumMes = ut.TryGetValue(Of Integer)(row("NumMes"), 0)
                    FolioDuodecimo.NomeMes = ut.TryGetValue(Of String)(row("NomeMes"), "")
                    ' Only the month structure carries over. Amounts start at zero in the new
                    ' year.
                    FolioDuodecimo.Valor = 0
                    ' The date is the first day of the split's month, with the month zero-padded.
                    ' Month 3 of 2025 becomes "01-03-2025".
                    FolioDuodecimo.Data = UtilService.CDateMinha("01-" & If(FolioDuodecimo.NumMes < 10, "0", "") & FolioDuodecimo.NumMes & "-" & AnoNovo).Date
                    FolioDuodecimo.Save(Mid("Novo Ano " & AnoNovo & "-" & UtilizadorLOG, 1, 50))
                Next
            Next
        End Sub

        Private Sub CreateNovoAno_TabelaMesesAnoEconomico(IDEscola As Integer, AnoAnterior As Integer, AnoNovo As Integer, UtilizadorLOG As String)
            Dim dsExiste As DataSet = DB.Select.From(D_MesesAnoEconomico.Schema).Where(D_MesesAnoEconomico.Columns.AnoEconomico).IsEqualTo(AnoNovo).And(D_MesesAnoEconomico.Columns.FK_Escola).IsEqualTo(IDEscola).ExecuteDataSet
            ' Returns when this school already has a month row for the new year.
            If dsExiste.Tables(0).Rows.Count > 0 Then Return

            Dim ut As New UtilService
            Dim ds As DataSet = DB.Select.From(D_MesesAnoEconomico.Schema).Where(D_MesesAnoEconomico.Columns.AnoEconomico).IsEqualTo(AnoAnterior).And(D_MesesAnoEconomico.Columns.FK_Escola).IsEqualTo(IDEscola).ExecuteDataSet
            For Each r As DataRow In ds.Tables(0).Rows
                Dim FFin As New D_MesesAnoEconomico(0)
                FFin.Mes = ut.TryGetValue(Of Integer)(r("Mes"), 0)
                ' Months of the new year always start unlocked.
                FFin.Bloqueado = False
                FFin.AnoEconomico = AnoNovo
                FFin.FK_Escola = IDEscola
                FFin.Save(Mid("Novo Ano " & AnoNovo & "-" & UtilizadorLOG, 1, 50))
            Next
        End Sub

    End Class
End Namespace
