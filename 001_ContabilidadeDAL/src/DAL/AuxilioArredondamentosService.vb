' Corrects cent-level rounding differences in commitment accounting lines for one economic year.
' Corrige_2CasasDecimaisCompromissos creates the TmpRegArredCompromissos table, runs
' Arredonda2CasasDecimaisCompromissosGravados and then
' Arredonda2CasasDecimaisCompromissosAnulados, and can then send an email report. The recorded
' pass groups lines by key, first by cost centre and then by analytical entry. It rounds each line
' to two decimals and moves the leftover cents onto a single line so the group adds up to its
' rounded total; keys that fail a check go to the log instead. GravaLancamentosPOC stores each old
' entry's values in the correction table before deleting its row and saving the new entries.
Imports ContabilidadeDAL.DALDTOs
Imports ContabilidadeDAL.DAL
Imports ContabilidadeDAL.SubSonicHelper
Imports MilaLia.Core
Imports MilaLia.Core.Extensions
Namespace DAL
Partial Public Class AuxilioArredondamentosService

    ''' <summary>
    ''' Rounds each line to two decimals and moves the remaining cents onto one line, so the lines
    ''' whose account does not start with "90" sum to ValorTotal. Lines are changed in place, so the
    ''' caller's list objects hold the new values. Example: 33.333, 33.333 and 33.334 with total
    ''' 100.00 round to 33.33 each, summing to 99.99, so the first smallest line becomes 33.34.
    ''' </summary>
    Private Sub TrataCasasDecimaisCentroCustos(ByRef Linhas As List(Of DadosArredondamento), ValorTotal As Decimal)
        'DESCARREGA OS CENTIMOS
        Dim LinhasNaoZero As List(Of DadosArredondamento) = Linhas.FindAll(Function(x) x.Conta <> "")
        ' Lines with an empty account take no part; with none left there is nothing to balance.
        If LinhasNaoZero.Count = 0 Then Exit Sub

        ' Lines under accounts starting with "90" are rounded but neither counted in the sum nor
        ' chosen to absorb cents.
        Dim LinhasSemTransf As List(Of DadosArredondamento) = LinhasNaoZero.FindAll(Function(x) Left(x.Conta, 2) <> "90")
        Dim SomaLinhas As Decimal = 0D
        For Each Linha As DadosArredondamento In LinhasNaoZero
            '2 CASAS DECIMAIS
            Linha.Valor = UtilService.Arredonda(System.Math.Abs(Linha.Valor), 2)
            If Left(Linha.Conta, 2) <> "90" Then SomaLinhas += CDec(Linha.Valor)
        Next

        Dim Cts As Decimal = ValorTotal - SomaLinhas
        ' An excess is taken off the largest line and a shortfall is added to the smallest,
        ' keeping the relative change small; on ties Find picks the first matching line.
        If Cts < 0D Then
            Dim MaxValor As Decimal = LinhasSemTransf.Max(Function(x) CDec(x.Valor))
            Dim linhasAcertar = LinhasSemTransf.Find(Function(x) x.Valor = MaxValor)
            linhasAcertar.Valor = UtilService.Arredonda(linhasAcertar.Valor + Cts, 2)
        ElseIf Cts > 0D Then
            Dim MinValor As Decimal = LinhasSemTransf.Min(Function(x) CDec(x.Valor))
            Dim linhasAcertar = LinhasSemTransf.Find(Function(x) x.Valor = MinValor)
            linhasAcertar.Valor = UtilService.Arredonda(linhasAcertar.Valor + Cts, 2)
        End If
    End Sub

    ''' <summary>
    ''' Records an entry's pre-correction values in the store for its register type. Compromisso and
    ''' Vencimento pass zero for the analytical key and value; any other type records nothing.
    ''' </summary>
    Sub RegistaCorrecaoArredondamentoLancamentos(TipoCorrecao As TipoRegisto, PK_LancamentoPOC As Integer, ValorDeb As Double, ValorCred As Double,
                                                 NumLanc As Integer, FkFolhaV As Integer, FkCargaHora As Integer, DataLanc As Date, ContaPOC As String, FkAmort As Integer)
        If TipoCorrecao = TipoRegisto.Compromisso Then
            RegistaCorrecaoArredondamentoCompromissos(PK_LancamentoPOC, ValorDeb, ValorCred, 0, 0D)
        ElseIf TipoCorrecao = TipoRegisto.Vencimento Then
            RegistaCorrecaoArredondamentoVencimentos(PK_LancamentoPOC, ValorDeb, ValorCred, 0, 0D, NumLanc, FkFolhaV, FkCargaHora, DataLanc, ContaPOC)
        End If
    End Sub

    ''' <summary>
    ''' Works like the cost-centre version, except that the signed rounded value feeds the sum while
    ''' the absolute value is stored. ValorTotal is therefore compared against a signed sum.
    ''' </summary>
    Private Sub TrataCasasDecimaisAnalitica(ByRef Linhas As List(Of DadosArredondamento), ValorTotal As Decimal)
        'DESCARREGA OS CENTIMOS
        Dim LinhasNaoZero As List(Of DadosArredondamento) = Linhas.FindAll(Function(x) x.Conta <> "")
        If LinhasNaoZero.Count = 0 Then Exit Sub

        Dim LinhasSemTransf As List(Of DadosArredondamento) = LinhasNaoZero.FindAll(Function(x) Left(x.Conta, 2) <> "90")
        Dim SomaLinhas As Decimal = 0D
        For Each Linha As DadosArredondamento In LinhasNaoZero
            '2 CASAS DECIMAIS
            Dim ValorAux As Double = UtilService.Arredonda(Linha.Valor, 2)
            Linha.Valor = System.Math.Abs(ValorAux)

            If Left(Linha.Conta, 2) <> "90" Then SomaLinhas += CDec(ValorAux)
        Next

        Dim Cts As Decimal = ValorTotal - SomaLinhas
        If Cts < 0D Then
            Dim MaxValor As Decimal = LinhasSemTransf.Max(Function(x) CDec(x.Valor))
            Dim linhasAcertar = LinhasSemTransf.Find(Function(x) x.Valor = MaxValor)
            ' The line is looked up again by reference in the full non-empty list, and the
            ' adjustment is applied only when it is found.
            Dim linhaAcertarGlobal As DadosArredondamento = LinhasNaoZero.FirstOrDefault(Function(l) l Is linhasAcertar)
            If Not linhaAcertarGlobal Is Nothing Then
                linhasAcertar.Valor = UtilService.Arredonda(linhasAcertar.Valor + Cts, 2)
                linhaAcertarGlobal.Valor = linhasAcertar.Valor
            End If
        ElseIf Cts > 0D Then
            Dim MinValor As Decimal = LinhasSemTransf.Min(Function(x) CDec(x.Valor))
            Dim linhasAcertar = LinhasSemTransf.Find(Function(x) x.Valor = MinValor)
            Dim linhaAcertarGlobal As DadosArredondamento = LinhasNaoZero.FirstOrDefault(Function(l) l Is linhasAcertar)
            If Not linhaAcertarGlobal Is Nothing Then
                linhasAcertar.Valor = UtilService.Arredonda(linhasAcertar.Valor + Cts, 2)
                linhaAcertarGlobal.Valor = linhasAcertar.Valor
            End If
        End If
    End Sub

    ''' <summary>
    ''' Replaces ledger entries: old entries are logged and deleted, then the new ones are saved.
    ''' </summary>
    Private Sub GravaLancamentosPOC(TipoCorrecao As TipoRegisto, FKEscola As Integer, AnoEconomico As Integer, LNovos As List(Of DTOLancamentoContaPOC), LAntigos As List(Of DTOLancamentoContaPOC))
        Dim lNovPocID_REG_INVALIDAS As New List(Of Integer)
        For Each LAntigo In LAntigos
            ' An old entry with key 0 has no stored row, so there is nothing to log or delete.
            If LAntigo._PKLancamentoConta = 0 Then
            Else
                ' The old values are logged before the DELETE below, so they are kept after the
                ' row is gone.
                RegistaCorrecaoArredondamentoLancamentos(TipoCorrecao, LAntigo._PKLancamentoConta, LAntigo._ValorDebito, LAntigo._ValorCredito, LAntigo._NumeroLancamento, LAntigo._FKFolhaVencimento, LAntigo._FKCargaHorVenc, LAntigo._DataLancamento, LAntigo._ContaPOC, LAntigo._FKAmortizacoes)
                lNovPocID_REG_INVALIDAS.Add(LAntigo._PKLancamentoConta)
            End If
        Next


        '***************
        '* DEL REGISTOS
        '***************
        Dim NomeTblLancPoc As TabMLancPoc = UtilsSNCService.GetTableNameLancamentosPOC(AnoEconomico)
        ' The table name depends on the year, and the DELETE runs only when at least one key was
        ' collected, because an empty IN list would be invalid SQL.
        If lNovPocID_REG_INVALIDAS.Count > 0 Then
            Dim STRUADD As String = "DELETE FROM {0} WHERE {1} IN {2}".FormatWith(NomeTblLancPoc._NomeTabela, "PK_LancamentoPOC", UtilService.BuildIN(lNovPocID_REG_INVALIDAS, ""))
            MilaLia.Core.SQL.X(ConnString.SubsonicProviderHelpers.Contabilidade, STRUADD, MilaLia.Core.SQL.EmptyParam)
        End If

        '************************
        '* APENAS GRAVA REGISTOS 
        '*COM CREDITO OU DEBITO
        '************************
        For Each LNovo In LNovos
            ' Entries with both debit and credit at zero are not saved.
            If LNovo._ValorCredito = 0 And LNovo._ValorDebito = 0 Then
                'APENAS SE CRIA UM REGISTO VALIDO
            Else
                ' The key returned by the save is written back into the DTO so callers can refer
                ' to the new row.
                LNovo._PKLancamentoConta = DAL.SaveInGetFromTableLancPocService.SaveLancPoc_AuxArred(FKEscola, AnoEconomico, LNovo)
            End If
        Next

    End Sub

    ''' <summary>
    ''' The log type written for each key that the correction passes could not fix.
    ''' </summary>
    Public Property TipoRegLOG_Compromissos As String = "(ERROS) CORRECAO. CENTIMOS COMP."

    ''' <summary>
    ''' Entry point for the whole correction of one year's commitments.
    ''' </summary>
    Public Sub Corrige_2CasasDecimaisCompromissos(NIFEscola As String, AnoEconomico As Integer, UtilizadorLOG As String, EnviarEmailInovar As Boolean)
        Dim Campos As New Dictionary(Of String, String)
        Campos.Add("Fk_LancamentoPOC", "INT")
        Campos.Add("ValorDebito", "FLOAT")
        Campos.Add("ValorCredito", "FLOAT")
        Campos.Add("Fk_Analitica", "INT")
        Campos.Add("ValorAnalitica", "FLOAT")
        ' The correction table is created before both passes run.
        UtilService.CriaTabela("TmpRegArredCompromissos", Campos, "")

        Arredonda2CasasDecimaisCompromissosGravados(AnoEconomico, UtilizadorLOG)
        Arredonda2CasasDecimaisCompromissosAnulados(AnoEconomico, UtilizadorLOG)

        ' Any exception from sending the email is ignored, so the corrections already written stay
        ' in place.
        If EnviarEmailInovar Then
            Try
                EnviaEmail_CompromissosNaoCorrigidos(NIFEscola, UtilizadorLOG, AnoEconomico)
            Catch ex As Exception
            End Try
        End If
    End Sub

    Private Sub Arredonda2CasasDecimaisCompromissosGravados(AnoEconomico As Integer, UtilizadorLOG As String)
        Dim Util As New UtilService()
        ' The first pass builds each cost centre's target total: the sum of its lines rounded to
        ' two decimals.
        Dim DicCentroCustos As Dictionary(Of Integer, List(Of DadosArredondamento)) = GetCentroCustosCompromissosParaAcertos(AnoEconomico)
        Dim DicTotais As New Dictionary(Of Integer, Decimal)
        Dim DicAnalitica As Dictionary(Of Integer, List(Of DadosArredondamento))

        For Each Chave As Integer In DicCentroCustos.Keys
            Dim Linhas As List(Of DadosArredondamento) = DicCentroCustos(Chave)
            Dim Total As Decimal = Linhas.Sum(Function(x) CDec(x.Valor))
            Total = UtilService.Arredonda(Total, 2)
            If Not DicTotais.ContainsKey(Chave) Then DicTotais.Add(Chave, Total)
        Next

        ' A key is corrected only when its target differs from the raw sum by no more than 1.
        ' After correction, the lines are saved only if CheckCorrecaoValidaArredondamentos accepts
        ' them; otherwise the key is logged.
        For Each Chave As Integer In DicCentroCustos.Keys
            Dim Linhas As List(Of DadosArredondamento) = DicCentroCustos(Chave)
            Dim SomaLinhas As Decimal = Linhas.Sum(Function(x) CDec(x.Valor))
            If Not DicTotais.ContainsKey(Chave) Then
                Util.SaveRegistoLOG(AnoEconomico, TipoRegLOG_Compromissos, Chave.ToString(), Nothing, UtilizadorLOG)
            Else
                Dim ValorTotal As Decimal = DicTotais(Chave)
                Dim Diferenca As Decimal = ValorTotal - SomaLinhas
                If Diferenca > 1D Then
                    Util.SaveRegistoLOG(AnoEconomico, TipoRegLOG_Compromissos, Chave.ToString(), Nothing, UtilizadorLOG)
                Else
                    TrataCasasDecimaisCentroCustos(Linhas, ValorTotal)
                    If CheckCorrecaoValidaArredondamentos(Linhas, ValorTotal, False) Then
                        GravaValoresCentroCustosCompromissos(Linhas)
                    Else
                        Util.SaveRegistoLOG(AnoEconomico, TipoRegLOG_Compromissos, Chave.ToString(), Nothing, UtilizadorLOG)
                    End If
                End If
            End If
        Next

        DicAnalitica = GetLstLancAnalitica_CompromissosParaAcertos(AnoEconomico)
        ' The totals are reset so that cost-centre totals cannot be reused for analytical keys.
        DicTotais = New Dictionary(Of Integer, Decimal)

        For Each Chave As Integer In DicAnalitica.Keys
            Dim Linhas As List(Of DadosArredondamento) = DicAnalitica(Chave)
            ' An analytical group counts as balanced only when its non-"90" lines and its "90"
            ' lines have equal rounded absolute totals. Example: 50.005 + 49.995 against -100.00
            ' gives 100.00 on both sides, so the target is 100.00. Unbalanced groups get no target
            ' and are logged below.
            Dim TotalSemTransf As Decimal = Linhas.FindAll(Function(x) Left(x.Conta, 2) <> "90").Sum(Function(x) CDec(x.Valor))
            Dim TotalTransf As Decimal = Linhas.FindAll(Function(x) Left(x.Conta, 2) = "90").Sum(Function(x) CDec(x.Valor))
            TotalSemTransf = UtilService.Arredonda(TotalSemTransf, 2)
            TotalTransf = UtilService.Arredonda(TotalTransf, 2)
            If System.Math.Abs(TotalSemTransf) = System.Math.Abs(TotalTransf) Then
                If Not DicTotais.ContainsKey(Chave) Then DicTotais.Add(Chave, TotalSemTransf)
            End If
        Next

        For Each Chave As Integer In DicAnalitica.Keys
            Dim Linhas As List(Of DadosArredondamento) = DicAnalitica(Chave)
            Dim SomaLinhas As Decimal = Linhas.FindAll(Function(x) Left(x.Conta, 2) <> "90").Sum(Function(x) CDec(x.Valor))
            If Not DicTotais.ContainsKey(Chave) Then
                Util.SaveRegistoLOG(AnoEconomico, TipoRegLOG_Compromissos, Chave.ToString(), Nothing, UtilizadorLOG)
            Else
                Dim ValorTotal As Decimal = DicTotais(Chave)
                Dim Diferenca As Decimal = ValorTotal - SomaLinhas
                If Diferenca > 1D Then
                    Util.SaveRegistoLOG(AnoEconomico, TipoRegLOG_Compromissos, Chave.ToString(), Nothing, UtilizadorLOG)
                Else
                    ' The analytical lines are balanced and then passed to the ledger save as
                    ' commitment records.
                    TrataCasasDecimaisAnalitica(Linhas, ValorTotal)
                    GravaValoresLancamentosPOC(AnoEconomico, Linhas, True, TipoRegisto.Compromisso)
                End If
            End If
        Next
    End Sub

    ''' <summary>
    ''' Adds one row of pre-correction values to TmpRegArredCompromissos. When a row already exists
    ''' for the same entry key (or, when that key is 0, the same analytical key), nothing is added,
    ''' so the first values recorded are kept. When both keys are 0, no existence check is made.
    ''' </summary>
    Private Sub RegistaCorrecaoArredondamentoCompromissos(Fk_LancamentoPOC As Integer, ValorDebito As Double, ValorCredito As Double, Fk_Analitica As Integer, ValorAnalitica As Double)
        Dim STRSQL As String
        If Fk_LancamentoPOC > 0 Then
            Dim DT As DataTable = MilaLia.Core.SQL.Q(ConnString.SubsonicProviderHelpers.Contabilidade, "SELECT TOP 1 Fk_LancamentoPOC FROM TmpRegArredCompromissos WHERE Fk_LancamentoPOC=@Fk_LancamentoPOC", MilaLia.Core.SQL.Parameter(Of Integer)("Fk_LancamentoPOC", Fk_LancamentoPOC))
            If DT.Rows.Count > 0 Then Exit Sub
        ElseIf Fk_Analitica > 0 Then
            Dim DT As DataTable = MilaLia.Core.SQL.Q(ConnString.SubsonicProviderHelpers.Contabilidade, "SELECT TOP 1 Fk_Analitica FROM TmpRegArredCompromissos WHERE Fk_Analitica=@Fk_Analitica", MilaLia.Core.SQL.Parameter(Of Integer)("Fk_Analitica", Fk_Analitica))
            If DT.Rows.Count > 0 Then Exit Sub
        End If

        STRSQL = "INSERT INTO TmpRegArredCompromissos (Fk_LancamentoPOC,ValorDebito,ValorCredito,Fk_Analitica,ValorAnalitica) VALUES({0},{1},{2},{3},{4})"
        ' Commas in the numbers are replaced with dots, so values formatted in a comma-decimal
        ' culture still read as numbers in the SQL text.
        STRSQL = STRSQL.FormatWith(Fk_LancamentoPOC, ValorDebito.ToString().Replace(",", "."), ValorCredito.ToString().Replace(",", "."), Fk_Analitica, ValorAnalitica.ToString().Replace(",", "."))
        MilaLia.Core.SQL.X(ConnString.SubsonicProviderHelpers.Contabilidade, STRSQL, MilaLia.Core.SQL.EmptyParam)
    End Sub

End Class
End Namespace
