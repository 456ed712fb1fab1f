' Works with the management accounts (Conta de Gerência) of a school and economic year. It finds
' the latest modification date across seven detail tables, checks that a date range does not
' overlap other accounts of the same school and year, and returns the latest end date. It also
' deletes an account after copying its key fields to an archive record, and writes the minutes
' text with amounts spelled out in words. All queries go through the DB query builder and read
' only the first table of the returned DataSet. The minutes generator hands years from 2018 on to
' another method; for earlier years it takes totals from GetContaGerencia and uses the same
' amount-to-words pattern that PorExtenso repeats.
Imports ContabilidadeDAL.DALContab
Imports ContabilidadeDAL.DALDTOs
Imports MilaLia.Core.Shared

Namespace DAL

    Public Partial Class ContaGerenciaService

        ''' <summary>
        ''' Função de suporte à anterior
        ''' </summary>
        ''' <param name="PKContaGerencia"></param>
        ''' <returns></returns>
        Private Function GetDataModificacaoContaGerencia(PKContaGerencia As Integer) As String

            ' A zero key returns an empty string without querying, the same result as an account
            ' whose detail tables give no date.
            If PKContaGerencia = 0 Then Return ""

            Dim sRes As String = ""
            ' New Date is Date.MinValue, so it serves both as the starting maximum and as the
            ' "nothing found" marker tested at the end.
            Dim DataMax As New Date

            'Saldo anterior
            Dim DSDados As DataSet = DB.Select($"MAX({M_ContaGerenciaSaldoAnterior.Columns.ModifiedOn}) AS Ultimo").From(M_ContaGerenciaSaldoAnterior.Schema).Where(M_ContaGerenciaSaldoAnterior.Columns.FK_ContaGerencia).IsEqualTo(PKContaGerencia).ExecuteDataSet()
            ' Each block reads the single MAX aggregate; DBNull means this table gave no date for
            ' the account, and the running maximum stays unchanged.
            If Not DSDados.Tables(0).Rows.Count = 0 Then
                If Not DSDados.Tables(0).Rows(0)(0) Is DBNull.Value Then
                    ' The first table's date is assigned directly because DataMax still holds the
                    ' minimum value.
                    DataMax = UtilService.CDateMinha(DSDados.Tables(0).Rows(0)(0))
                End If
            End If

            'Orçamento Estado
            DSDados = DB.Select($"MAX({M_ContaGerenciaOrcamentoEstado.Columns.ModifiedOn}) AS Ultimo").From(M_ContaGerenciaOrcamentoEstado.Schema).Where(M_ContaGerenciaOrcamentoEstado.Columns.FK_ContaGerencia).IsEqualTo(PKContaGerencia).ExecuteDataSet()
            If Not DSDados.Tables(0).Rows.Count = 0 Then
                If Not DSDados.Tables(0).Rows(0)(0) Is DBNull.Value Then
                    Dim Data As String = DSDados.Tables(0).Rows(0)(0)
                    ' Only a date later than the current DataMax replaces it, so after all seven
                    ' blocks DataMax is the latest date across the tables.
                    If UtilService.CDateMinha(Data) > DataMax Then DataMax = UtilService.CDateMinha(Data)
                End If
            End If

            'Orçamento Despesa
            DSDados = DB.Select($"MAX({M_ContaGerenciaDespCompReceita.Columns.ModifiedOn}) AS Ultimo").From(M_ContaGerenciaDespCompReceita.Schema).Where(M_ContaGerenciaDespCompReceita.Columns.FK_ContaGerencia).IsEqualTo(PKContaGerencia).ExecuteDataSet()
            If Not DSDados.Tables(0).Rows.Count = 0 Then
                If Not DSDados.Tables(0).Rows(0)(0) Is DBNull.Value Then
                    Dim Data As String = DSDados.Tables(0).Rows(0)(0)
                    If UtilService.CDateMinha(Data) > DataMax Then DataMax = UtilService.CDateMinha(Data)
                End If
            End If

            'Importancias Estado
            DSDados = DB.Select($"MAX({M_ContaGerenciaImportanciasEstado.Columns.ModifiedOn}) AS Ultimo").From(M_ContaGerenciaImportanciasEstado.Schema).Where(M_ContaGerenciaImportanciasEstado.Columns.FK_ContaGerencia).IsEqualTo(PKContaGerencia).ExecuteDataSet()
            If Not DSDados.Tables(0).Rows.Count = 0 Then
                If Not DSDados.Tables(0).Rows(0)(0) Is DBNull.Value Then
                    Dim Data As String = DSDados.Tables(0).Rows(0)(0)
                    If UtilService.CDateMinha(Data) > DataMax Then DataMax = UtilService.CDateMinha(Data)
                End If
            End If

            'Receitas Próprias
            DSDados = DB.Select($"MAX({M_ContaGerenciaReceitasProprias.Columns.ModifiedOn}) AS Ultimo").From(M_ContaGerenciaReceitasProprias.Schema).Where(M_ContaGerenciaReceitasProprias.Columns.FK_ContaGerencia).IsEqualTo(PKContaGerencia).ExecuteDataSet()
            If Not DSDados.Tables(0).Rows.Count = 0 Then
                If Not DSDados.Tables(0).Rows(0)(0) Is DBNull.Value Then
                    Dim Data As String = DSDados.Tables(0).Rows(0)(0)
                    If UtilService.CDateMinha(Data) > DataMax Then DataMax = UtilService.CDateMinha(Data)
                End If
            End If

            'Saldo Seguinete
            DSDados = DB.Select($"MAX({M_ContaGerenciaSaldoSeguinte.Columns.ModifiedOn}) AS Ultimo").From(M_ContaGerenciaSaldoSeguinte.Schema).Where(M_ContaGerenciaSaldoSeguinte.Columns.FK_ContaGerencia).IsEqualTo(PKContaGerencia).ExecuteDataSet()
            If Not DSDados.Tables(0).Rows.Count = 0 Then
                If Not DSDados.Tables(0).Rows(0)(0) Is DBNull.Value Then
                    Dim Data As String = DSDados.Tables(0).Rows(0)(0)
                    If UtilService.CDateMinha(Data) > DataMax Then DataMax = UtilService.CDateMinha(Data)
                End If
            End If

            'SASE
            DSDados = DB.Select($"MAX({M_ContaGerenciaSASE.Columns.ModifiedOn}) AS Ultimo").From(M_ContaGerenciaSASE.Schema).Where(M_ContaGerenciaSASE.Columns.FK_ContaGerencia).IsEqualTo(PKContaGerencia).ExecuteDataSet()
            If Not DSDados.Tables(0).Rows.Count = 0 Then
                If Not DSDados.Tables(0).Rows(0)(0) Is DBNull.Value Then
                    Dim Data As String = DSDados.Tables(0).Rows(0)(0)
                    If UtilService.CDateMinha(Data) > DataMax Then DataMax = UtilService.CDateMinha(Data)
                End If
            End If

            ' Comparing with Nothing is comparing with Date.MinValue, so the result is empty only
            ' when none of the seven queries yielded a date; otherwise the date is turned into
            ' text by implicit conversion, in the current culture's format.
            If Not DataMax = Nothing Then
                sRes = DataMax
            Else
                sRes = ""
            End If

            Return sRes

        End Function

        ''' <summary>
        ''' Metodo que verifica se um intervalo de contas de gerencia é válido
        ''' Verifica se para um mesmo ano economico e escola não há datas de Conta de Gerencia que se intercetam 
        ''' </summary>
        ''' <param name="IDEscola"></param>
        ''' <param name="FKAnoEconomico"></param>
        ''' <param name="PKGerencia"></param>
        ''' <param name="DataInicio"></param>
        ''' <param name="DataFim"></param>
        ''' <returns></returns>
        Public Function CheckDatasGerenciaValidas(IDEscola As Integer, FKAnoEconomico As Integer, PKGerencia As Integer, DataInicio As Date, DataFim As Date) As Boolean

            ' Excluding PKGerencia lets an existing account be checked against its own school and
            ' year without matching itself.
            Dim ContasExistentes = DB.Select(M_ContaGerencia.Columns.PK_ContaGerencia, M_ContaGerencia.Columns.DataInicio, M_ContaGerencia.Columns.DataTermo, M_ContaGerencia.Columns.Ativo) _
                                                      .From(M_ContaGerencia.Schema).Where(M_ContaGerencia.Columns.FK_Escola).IsEqualTo(IDEscola) _
                                                      .And(M_ContaGerencia.Columns.FK_AnoEconomico).IsEqualTo(FKAnoEconomico) _
                                                      .And(M_ContaGerencia.Columns.PK_ContaGerencia).IsNotEqualTo(PKGerencia) _
                                                      .ExecuteDataSet()

            For Each linha As DataRow In ContasExistentes.Tables(0).Rows
                ' A missing date stays at Date.MinValue, and that value is what reaches the checks
                ' below.
                Dim P1, P2 As Date
                P1 = Nothing
                P2 = Nothing
                'P1 é o inicio de um intervalo de uma conta de gerencia já registada
                'P2 é o fim de um intervalo de uma conta de gerencia já registada
                If Not linha("DataInicio") Is DBNull.Value Then P1 = UtilService.CDateMinha(linha("DataInicio"))
                If Not linha("DataTermo") Is DBNull.Value Then P2 = UtilService.CDateMinha(linha("DataTermo"))
                ' The new interval is rejected when the start or the end of any other account in
                ' the same school and year falls inside it, or when its start falls inside that account.
                If UtilService.CheckDataEntreLimites(P1, DataInicio, DataFim) Then Return False
                If UtilService.CheckDataEntreLimites(P2, DataInicio, DataFim) Then Return False
                ' This check catches a new interval that starts inside an existing one even when
                ' neither existing limit falls inside the new range.
                If UtilService.CheckDataEntreLimites(DataInicio, P1, P2) Then Return False

            Next

            ' Reached only when no row triggered a rejection; with no other accounts the loop body
            ' never runs and the result is True.
            Return True
        End Function

        ''' <summary>
        ''' Metodo que retorna a ultima data de termo de uma Conta de Gerencia registada (para uma escola e um anoEconomico)
        ''' </summary>
        ''' <param name="IDEscola"></param>
        ''' <param name="FKAnoEconomico"></param>
        ''' <returns></returns>
        Public Function GetUltimaDataGerencia(IDEscola As Integer, FKAnoEconomico As Integer) As String

            ' Sorting DataTermo in descending order puts the latest end date in the first row,
            ' which is the only row read.
            Dim ContasExistentes = DB.Select(M_ContaGerencia.Columns.DataTermo) _
                                                      .From(M_ContaGerencia.Schema).Where(M_ContaGerencia.Columns.FK_Escola).IsEqualTo(IDEscola) _
                                                      .And(M_ContaGerencia.Columns.FK_AnoEconomico).IsEqualTo(FKAnoEconomico) _
                                                      .OrderDesc(M_ContaGerencia.Columns.DataTermo).ExecuteDataSet()

            If ContasExistentes.Tables(0).Rows.Count <> 0 Then
                ' The value is returned through implicit conversion to String; an empty table or a
                ' null first value falls through to "".
                If Not ContasExistentes.Tables(0).Rows(0)(0) Is DBNull.Value Then Return ContasExistentes.Tables(0).Rows(0)(0)
            End If

            Return ""


        End Function

        ''' <summary>
        ''' Função que apaga uma Conta de Gerencia completa da base de dados, alem de a mover para a tabela de Apagadas
        ''' </summary>
        ''' <param name="PKCg"></param>
        ''' <param name="Utilizador"></param>
        Public Sub DeleteContaGerencia(PKCg As Integer, Utilizador As String)

            ' A zero key is ignored, so nothing is archived or deleted.
            If PKCg = 0 Then Exit Sub

            'Apaga Conta de Gerencia
            Dim CG As New M_ContaGerencia(PKCg)
            ' Key 0 builds a fresh archive record, filled only with the account's key, school,
            ' year and dates.
            Dim CGA = New M_ContaGerenciaApagada(0)
            CGA.FK_ContaGerencia = CG.PK_ContaGerencia
            CGA.FK_Escola = CG.FK_Escola
            CGA.FK_AnoEconomico = CG.FK_AnoEconomico
            CGA.DataInicio = CG.DataInicio
            CGA.DataTermo = CG.DataTermo
            ' The archive copy is saved before the delete, so a failing save stops the method
            ' before the original is removed.
            CGA.Save(Utilizador)
            ' Deletion uses the static Delete by key; the loaded CG instance only supplies the
            ' copied fields.
            M_ContaGerencia.Delete(PKCg)

        End Sub

        ''' <summary>
        ''' Builds the minutes text for a management account from the responsible people, the
        ''' meeting date, the period and the summed rubric totals written in words.
        ''' </summary>
        Public Function GetTextoParaAtaGerenciaNova(IdEscola As Integer, AnoEconomico As Integer, DTO As DTOContaGerenciaDados, NomeEscola As String, DataReuniao As String, UsaSase As Boolean, PBar As ProgressReporter, DataInicio As Date, DataFim As Date) As String

            ' Years from 2018 on go to the other method, with empty strings for its last two
            ' arguments; the rest of this method handles earlier years only.
            If AnoEconomico >= 2018 Then Return GetTextoParaAtaGerenciaNovaApartir2018(IdEscola, AnoEconomico, DTO, NomeEscola, UsaSase, DataReuniao, PBar, DataInicio, DataFim, "", "")

            Dim Str As String = ""

            'Acertos valores auxiliares
            Dim US As New UtilService

            'Obtem os nomes de quem está no cargo de
            Dim Presidente As String = ""
            Dim VPresidente As String = ""
            Dim Secretario As String = ""
            Dim Dados As DataSet
            Dim OE As M_ContaGerenciaOrcamentoEstado

            'Formata dados
            OE = New M_ContaGerenciaOrcamentoEstado(M_ContaGerenciaOrcamentoEstado.Columns.FK_ContaGerencia, DTO.PK_ContaGerenciaDados)
            ' Returns "" when no state-budget row is linked to the DTO's key, before any progress
            ' is reported.
            If OE.IsNew Then Return ""

            ' PBar is optional, and every progress call is guarded against Nothing.
            If Not PBar Is Nothing Then
                PBar.SetMinMaxProgressBar(1, 3)
                PBar.ReportProgress(1, "", "Calcular valores, passo 1 de 2")
            End If

            ' Tipo_Cargo decides which name fills each role: value 2 fills VPresidente, value 3
            ' Secretario, other values are ignored, and a repeated role keeps the last name in the
            ' list.
            For Each Dado In DTO.Relacao_Responsaveis
                Select Case Dado.Tipo_Cargo
                    Case DTOContaGerenciaReponsavel.TipoCargoENUM.PresidenteConselhoAdministracao
                        Presidente = Dado.Nome_Responsavel
                    Case 2
                        VPresidente = Dado.Nome_Responsavel
                    Case 3
                        Secretario = Dado.Nome_Responsavel
                End Select
            Next

            'Data da reuniao
            Dim DR As String = ""
            ' DataReuniao is split at dashes into day, month and year. A string of five characters
            ' or fewer, or one that does not split into three parts, leaves DR empty, and
            ' non-numeric parts make CInt throw.
            If DataReuniao.Length > 5 Then
                Dim f() As String = Split(DataReuniao, "-")
                If f.Length = 3 Then
                    DR = US.PorExtenso2(CInt(f(0))) & " dias do mês de " & UtilService.NomeDoMes(CInt(f(1))) & " de " & US.PorExtenso2(CInt(f(2)))
                End If
            End If

            Dim DataGrafica As String = ""
            ' Start and end dates are split the same way; the start gives only day and month,
            ' while the end gives day, month and year, so the period reads as a single-year span.
            Dim DivDatas() As String = Split(DTO.Data_Inicio, "-")
            Dim DivDataAux() As String = Split(DTO.Data_Termo, "-")
            DataGrafica = US.PorExtenso2(CInt(DivDatas(0))) & " de " & UtilService.NomeDoMes(CInt(DivDatas(1))) & " a " & US.PorExtenso2(CInt(DivDataAux(0))) & " de " & UtilService.NomeDoMes(CInt(DivDataAux(1))) & " de " & US.PorExtenso2(CInt(DivDataAux(2)))

            If Not PBar Is Nothing Then
                PBar.ReportProgress(2, "", "Calcular valores, passo 2 de 2")
            End If

            ' Totals come from GetContaGerencia using this account's key, with UsaSase passed
            ' through.
            Dim CG As DTOContaGerencia = GetContaGerencia(0, 0, DTO.PK_ContaGerenciaDados, False, UsaSase)
            Dim Rubrica_SaldoAnterior As Double = UtilService.Arredonda((CG.OrcamEstado_SaldoAnterior + CG.OrcamDespesas_SaldoAnterior + CG.ImportanciasEstado_SaldoAnterior + CG.ReceitasProprias_SaldoAnterior + CG.Ase_AnosAnteriores), 2)
            Dim Rubrica_Debito As Double = UtilService.Arredonda((CG.OrcamEstado_Debito + CG.OrcamDespesas_Debito + CG.ImportanciasEstado_Debito + CG.ReceitasProprias_Debito + CG.ASE_Debito), 2)
            Dim Rubrica_Credito As Double = UtilService.Arredonda((CG.OrcamEstado_Credito + CG.OrcamDespesas_Credito + CG.ImportanciasEstado_Credito + CG.ReceitasProprias_Credito + CG.ASE_Credito), 2)
            ' Example: previous balance 100.00, debit 50.25 and credit 30.00 give a following
            ' balance of 120.25.
            Dim Rubrica_SaldoSeguinte As Double = UtilService.Arredonda(Rubrica_SaldoAnterior + Rubrica_Debito - Rubrica_Credito, 2)

            ' Total receipts are previous balance plus debit. CStr follows the current culture,
            ' and the split at the comma separates euros from cents; 150.5 becomes "150,5", the
            ' single cent digit is padded to "50", and the text is PorExtenso2(150) euros e
            ' PorExtenso2(50) cêntimos.
            Dim DivValor() As String = Split(CStr(Math.Round(Rubrica_SaldoAnterior + Rubrica_Debito, 2)), ",")
            Dim FinalTotalDebito As String = ""
            ' A whole amount splits into one element, so only euros are written.
            If UBound(DivValor) = 0 Then
                FinalTotalDebito = US.PorExtenso2(CInt(DivValor(0))) & " euros"
            Else
                FinalTotalDebito = US.PorExtenso2(CInt(DivValor(0))) & " euros" & " e " & US.PorExtenso2(CInt(If(Len(DivValor(1)) = 1, DivValor(1) & "0", DivValor(1)))) & " cêntimos "
            End If

            ' The following balance is spelled the same way; it is already rounded to two places
            ' by Arredonda.
            DivValor = Split(CStr(Rubrica_SaldoSeguinte), ",")
            Dim FinalSaldoFinalAno As String = ""
            If UBound(DivValor) = 0 Then
                FinalSaldoFinalAno = US.PorExtenso2(CInt(DivValor(0))) & " euros"
            Else
                FinalSaldoFinalAno = US.PorExtenso2(CInt(DivValor(0))) & " euros" & " e " & US.PorExtenso2(CInt(If(Len(DivValor(1)) = 1, DivValor(1) & "0", DivValor(1)))) & " cêntimos "
            End If

            ' DR and DataGrafica are lowercased when inserted, while the school and people's names
            ' go in as given.
            Str = "Aos " & DR.ToLower & ", reuniu o Conselho Administrativo da(o) " + NomeEscola + " com a presença de "
            Str += Presidente + " - Presidente, " + VPresidente + " - Vice Presidente e " + Secretario + " - Secretário. "
            ' Any " e Zero" substring is removed from each amount phrase before it is lowercased.
            Str += vbCrLf & "Aberta a sessão foram presentes os documentos de receita e de despesa relativos ao período de " & DataGrafica.ToLower & ", tendo-se verificado que o total de receitas foi de " & Replace(FinalTotalDebito, " e Zero", "").ToLower & " e que o total de despesas incluindo um saldo de " & Replace(FinalSaldoFinalAno, " e Zero", "").ToLower & " foi do mesmo montante. "
            Str += vbCrLf & "Verificou-se que estavam em conformidade, tendo sido aprovada a Conta de Gerência a remeter ao Tribunal de Contas. "
            Str += vbCrLf & "E nada mais havendo a tratar, foi encerrada a sessão, da qual foi lavrada ata que, depois de lida e aprovada, vai ser assinada pelos presentes."

            Return Str

        End Function

        ''' <summary>
        ''' Função auxiliar que retorna um valor em euros escrito por extenso
        ''' </summary>
        ''' <returns></returns>
        Private Function PorExtenso(Valor As Double) As String
            ' Zero returns a fixed phrase before any formatting.
            If Valor = 0 Then Return "zero euros"
            Dim US As New UtilService
            ' The "0.00" format always yields two decimal digits; under a comma-decimal culture
            ' 7.5 becomes "7,50", which gives 7 euros and 50 cents, so the padding branch does not
            ' add a digit here.
            Dim DivValor() As String = Split(Valor.ToString("0.00"), ",")
            Dim FinalSaldoFinalAno As String = ""
            If UBound(DivValor) = 0 Then
                FinalSaldoFinalAno = US.PorExtenso2(CInt(DivValor(0))) & " euros"
            Else
                FinalSaldoFinalAno = US.PorExtenso2(CInt(DivValor(0))) & " euros" & " e " & US.PorExtenso2(CInt(If(Len(DivValor(1)) = 1, DivValor(1) & "0", DivValor(1)))) & " cêntimos "
            End If

            ' The same " e Zero" removal and lowercasing as in the minutes text is applied, so
            ' this helper returns lowercase phrases.
            Return Replace(FinalSaldoFinalAno, " e Zero", "").ToLower


        End Function

    End Class

End Namespace
