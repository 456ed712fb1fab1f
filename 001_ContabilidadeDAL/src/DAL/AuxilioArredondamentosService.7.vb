' Provides cent-rounding helpers for accounting entries: abate (asset write-off) entries are
' grouped and their lines nudged so they add up to a target total, abates logged as uncorrected
' are reported by email, acquisition values and entries are rounded to two decimals in the
' database, and opening-balance data is snapshotted and loaded for checks.
' GetLstLancAnulados_AbatesParaAcertos builds groups whose line lists feed
' TrataCasasDecimaisLancamentosAbates and TrataCasasDecimaisLancamentosAnaliticaAbates, which
' change the Valor of the shared DadosArredondamento objects in place.
' EnviaEmail_AbatesNaoCorrigidos depends on GetAbatesNaoCorrigidos for its message lines. The
' opening-balance helpers fill ByRef lists that ExisteContasNecessariasSI then inspects.
Imports ContabilidadeDAL.DALContab
Imports ContabilidadeDAL.DALDTOs
Imports MilaLia.Core
Imports MilaLia.Core.Extensions
Imports MilaLia.Core.Extensions.Collections
Imports MilaLia.Core.Extensions.Data

Namespace DAL

    Partial Public Class AuxilioArredondamentosService

        ''' <summary>
        ''' Backing field for the TipoRegLOG_SaldosIniciais property; nothing else in this class
        ''' reads it directly.
        ''' </summary>
        Private _TipoRegLOG_SaldosIniciais As String

#Region "Cêntimos"

        ''' <summary>
        ''' Devolve os lançamentos de abates anulados, agrupados por abate, número de lançamento e inicial da conta
        ''' </summary>
        Private Function GetLstLancAnulados_AbatesParaAcertos(AnoEconomico As Int32) As Dictionary(Of Tuple(Of Int32, Int32, String), List(Of DadosArredondamento))

            ' The entries table is chosen per economic year, and _NomeTabelaPCampos is the prefix
            ' put in front of each column name of that table in the SQL built below.
            Dim Tabela As TabMLancPoc = GetTableNameLancamentosPOC(AnoEconomico)

            ' The self-join keeps only entries that some other row (alias La) points to through
            ' AnulacaoDePK_LancamentoPOC, that is, entries that have been annulled; Valor is debit
            ' minus credit, so it is negative for credit-side amounts.
            Dim SqlLanc As String = "SELECT " & Tabela._NomeTabelaPCampos & "PK_LancamentoPOC, " & Tabela._NomeTabelaPCampos & "Fk_AbateBens, " & Tabela._NomeTabelaPCampos & "ContaPOC, " & Tabela._NomeTabelaPCampos & "NumeroLancamento, SUM(" & Tabela._NomeTabelaPCampos & "ValorDebito - " & Tabela._NomeTabelaPCampos & "ValorCredito ) AS Valor "
            SqlLanc &= "FROM " & Tabela._NomeTabela & " INNER JOIN " & Tabela._NomeTabela & " La "
            SqlLanc &= "ON La.AnulacaoDePK_LancamentoPOC = " & Tabela._NomeTabelaPCampos & "PK_LancamentoPOC "
            ' Both the abate type and its analytic variant are matched, and only rows linked to an
            ' abate (Fk_AbateBens > 0) are kept.
            SqlLanc &= "WHERE " & Tabela._NomeTabelaPCampos & "CodigoTipoLancamento IN (@OrigemLancamento1, @OrigemLancamento2) AND " & Tabela._NomeTabelaPCampos & "Fk_AbateBens>0 "
            SqlLanc &= "AND " & Tabela._NomeTabelaPCampos & "AnoEconomico=@AnoEconomico "
            SqlLanc &= "GROUP BY " & Tabela._NomeTabelaPCampos & "PK_LancamentoPOC, " & Tabela._NomeTabelaPCampos & "Fk_AbateBens, " & Tabela._NomeTabelaPCampos & "ContaPOC, " & Tabela._NomeTabelaPCampos & "NumeroLancamento "
            SqlLanc &= "ORDER BY " & Tabela._NomeTabelaPCampos & "PK_LancamentoPOC ASC , " & Tabela._NomeTabelaPCampos & "Fk_AbateBens "

            ' The type codes and the year are sent as parameters; only table and prefix names are
            ' concatenated into the text.
            Dim dtLanc As DataTable = SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, SqlLanc,
                                            SQL.Parameter("OrigemLancamento1", OrigemLancamento.ABATEBENS.NomeReduzido),
                                            SQL.Parameter("OrigemLancamento2", OrigemLancamento.ABATEBENSANALITICA.NomeReduzido),
                                            SQL.Parameter("AnoEconomico", AnoEconomico))

            ' The key is (abate id, entry number, account initial), so every line of one entry
            ' that shares an account family lands in the same list.
            Dim DicLanc As New Dictionary(Of Tuple(Of Int32, Int32, String), List(Of DadosArredondamento))

            For Each rLanc As DataRow In dtLanc.Rows
                Dim PKLanc As Int32 = DataRows.Try(rLanc, "PK_LancamentoPOC", 0)
                Dim FkAbate As Int32 = DataRows.Try(rLanc, "Fk_AbateBens", 0)

                ' Rows with no abate id or no account cannot form a key and are dropped, even
                ' though the SQL already filters on Fk_AbateBens.
                If FkAbate = 0 Then Continue For

                Dim ContaPOC As String = DataRows.Try(Of String)(rLanc, "ContaPOC", "")
                If ContaPOC = "" Then Continue For

                Dim Valor As Double = DataRows.Try(Of Double)(rLanc, "Valor", 0.0)
                ' The account initial is normally two characters, but accounts starting with 6 or
                ' 9 fall back to one: "2421" gives "24", while "622" gives "6" and "9011" gives
                ' "9".
                Dim InicialConta As String = Left(ContaPOC, 2)
                Dim PrimeiroDigito As String = Left(ContaPOC, 1)
                If PrimeiroDigito = "6" OrElse PrimeiroDigito = "9" Then InicialConta = PrimeiroDigito

                Dim NumeroLancamento As Int32 = DataRows.Try(rLanc, "NumeroLancamento", 0)

                Dim Chave As New Tuple(Of Int32, Int32, String)(FkAbate, NumeroLancamento, InicialConta)
                If Not DicLanc.ContainsKey(Chave) Then DicLanc.Add(Chave, New List(Of DadosArredondamento))

                ' Valor keeps its sign here; the credit flag below records direction, because the
                ' adjustment routines later replace Valor with its absolute value.
                Dim Dados As New DadosArredondamento(PKLanc, 0, ContaPOC, Valor, 0, NumeroLancamento, 0, 0, FkAbate)
                Dados.ValorNoCredito = Valor < 0
                DicLanc(Chave).Add(Dados)
            Next

            Return DicLanc

        End Function

        ''' <summary>
        ''' Acerta os cêntimos das linhas de uma conta para que a soma coincida com o valor total
        ''' </summary>
        Private Sub TrataCasasDecimaisLancamentosAbates(ByRef Linhas As List(Of DadosArredondamento),
                                                        ValorTotal As Decimal,
                                                        InicialConta As String)

            ' Lines are matched by account prefix with the same length as InicialConta, so "6"
            ' matches every account starting with 6 and "24" only those starting with 24.
            Dim LinhasConta As List(Of DadosArredondamento) = Linhas.FindAll(Function(x) Left(x.Conta, Len(InicialConta)) = InicialConta)
            If LinhasConta.Count = 0 Then Return

            Dim SomaValores As Decimal = 0
            ' Only the magnitude of the total matters, because each line is also made positive
            ' below; direction stays in ValorNoCredito.
            ValorTotal = Math.Abs(ValorTotal)
            Dim Diferenca As Decimal

            ' Each line's Valor is overwritten with the absolute value returned by Arredonda(…,
            ' 2), and the sum is built from those overwritten values.
            For Each Linha As DadosArredondamento In LinhasConta
                Dim ValorArred As Double = Arredonda(Linha.Valor, 2)
                Linha.Valor = Math.Abs(ValorArred)
                SomaValores += CDec(Linha.Valor)
            Next

            ' Example: three lines of 33.33 against a total of 100.00 give a difference of 0.01,
            ' so the branch below raises the first smallest line to 33.34; with a total of 99.98
            ' the difference is -0.01 and the first largest line becomes 33.32.
            Diferenca = ValorTotal - SomaValores

            ' A negative difference is taken from the largest line, so the reduction is applied
            ' where it is relatively smallest; Find picks the first line when several share that
            ' value.
            If Diferenca < 0 Then
                Dim ValorMaximo As Decimal = LinhasConta.Max(Function(x) CDec(x.Valor))
                Dim LinhaAcerto As DadosArredondamento = LinhasConta.Find(Function(x) CDec(x.Valor) = ValorMaximo)
                LinhaAcerto.Valor = Arredonda(LinhaAcerto.Valor + CDbl(Diferenca), 2)
            ElseIf Diferenca > 0 Then
                ' A positive difference is added to the smallest line; a zero difference leaves
                ' the lines as rounded.
                Dim ValorMinimo As Decimal = LinhasConta.Min(Function(x) CDec(x.Valor))
                Dim LinhaAcerto As DadosArredondamento = LinhasConta.Find(Function(x) CDec(x.Valor) = ValorMinimo)
                LinhaAcerto.Valor = Arredonda(LinhaAcerto.Valor + CDbl(Diferenca), 2)
            End If

        End Sub

        ''' <summary>
        ''' Acerta os cêntimos das linhas da analítica, replicando o acerto na conta 90
        ''' </summary>
        Private Sub TrataCasasDecimaisLancamentosAnaliticaAbates(ByRef Linhas As List(Of DadosArredondamento),
                                                                 ValorTotal As Decimal)

            ' Lines with an empty account are left out of the adjustment completely.
            Dim LinhasComConta As List(Of DadosArredondamento) = Linhas.FindAll(Function(x) x.Conta <> "")
            If LinhasComConta.Count = 0 Then Return

            ' Accounts starting with "90" are mirror lines: they are rounded but neither counted
            ' in the sum nor chosen as the line to adjust.
            Dim LinhasSem90 As List(Of DadosArredondamento) = LinhasComConta.FindAll(Function(x) Left(x.Conta, 2) <> "90")

            Dim SomaValores As Decimal = 0
            Dim Diferenca As Decimal

            For Each Linha As DadosArredondamento In LinhasComConta
                Dim ValorArred As Double = Arredonda(Linha.Valor, 2)
                Linha.Valor = Math.Abs(ValorArred)
                ' Only non-90 lines are added to the sum, using the rounded value before the
                ' absolute value is applied.
                If Left(Linha.Conta, 2) <> "90" Then SomaValores += CDec(ValorArred)
            Next

            Diferenca = ValorTotal - SomaValores

            If Diferenca < 0 Then
                Dim ValorMaximo As Decimal = LinhasSem90.Max(Function(x) CDec(x.Valor))
                Dim LinhaAcerto As DadosArredondamento = LinhasSem90.Find(Function(x) CDec(x.Valor) = ValorMaximo)
                ' The 90 line to mirror is the first one whose value equals the chosen line's
                ' value before the adjustment; when no such line exists, neither line is changed.
                Dim LinhaAnalitica As DadosArredondamento = LinhasComConta.FirstOrDefault(Function(x) Left(x.Conta, 2) = "90" AndAlso x.Valor = LinhaAcerto.Valor)
                If LinhaAnalitica IsNot Nothing Then
                    LinhaAcerto.Valor = Arredonda(LinhaAcerto.Valor + CDbl(Diferenca), 2)
                    ' Copying the adjusted value keeps the 90 line equal to its counterpart, so
                    ' both sides of the analytic entry move by the same cents.
                    LinhaAnalitica.Valor = LinhaAcerto.Valor
                End If
            ElseIf Diferenca > 0 Then
                Dim ValorMinimo As Decimal = LinhasSem90.Min(Function(x) CDec(x.Valor))
                Dim LinhaAcerto As DadosArredondamento = LinhasSem90.Find(Function(x) CDec(x.Valor) = ValorMinimo)
                Dim LinhaAnalitica As DadosArredondamento = LinhasComConta.FirstOrDefault(Function(x) Left(x.Conta, 2) = "90" AndAlso x.Valor = LinhaAcerto.Valor)
                If LinhaAnalitica IsNot Nothing Then
                    LinhaAcerto.Valor = Arredonda(LinhaAcerto.Valor + CDbl(Diferenca), 2)
                    LinhaAnalitica.Valor = LinhaAcerto.Valor
                End If
            End If

        End Sub

        ''' <summary>
        ''' Procura abates que não tenham correção de cêntimos para o ano e organização
        ''' Envia email com os dados destes lançamento
        ''' </summary>
        Public Sub EnviaEmail_AbatesNaoCorrigidos(AnoEconomico As Int32,
                                                  NIFEscola As String,
                                                  UtilizadorLOG As String)

            ' Each returned string describes one abate; an empty list means there is nothing to
            ' report and no email is sent.
            Dim LstAbatesErrosCorrecao As List(Of String) =
                GetAbatesNaoCorrigidos(AnoEconomico)


            If LstAbatesErrosCorrecao.Count = 0 Then Return ' Sai se não existem abates

            Dim Sb As New Text.StringBuilder
            For Each LinhaErro As String In LstAbatesErrosCorrecao
                Sb.AppendLine(LinhaErro)
            Next

            Dim MsgRegistosAcertosNaoFeitos = Sb.ToString
            ' The trimmed-length check keeps a message made only of blank lines from being sent.
            If MsgRegistosAcertosNaoFeitos.Trim.Length > 0 Then

                Dim CredenciaisUL = New EscolaService

                ' School name and NIF for the message are read for school id 1, and the SMTP
                ' settings come from configuration 1 as well.
                Dim ObjUL As ContabilidadeDAL.DALDTOs.DTODadosEscola = CredenciaisUL.GetValoresDTODadosEscola(1, UtilizadorLOG)

                Dim EmailService As New InovarServices.GLOBAL_.EmailService

                Dim configuracao As New InovarDal.DALENSINOBASICO.Configuracao(1)

                Dim Assunto As String = "Lista de abates que não foi feita correção completa de cêntimos no ano " & CStr(AnoEconomico)
                Dim Denom As String = Nothing

                Dim emailCc = "geral@empresa.example"

                Dim ln As String = "Na Escola " & ObjUL.NomeEscola & ", NIF " & ObjUL.NIF & ", o auxilio de correção de cêntimos, não conseguiu retificar os seguintes abates:<br />" & MsgRegistosAcertosNaoFeitos
                ' The body puts the school name and NIF in bold, then the list text, and ends with
                ' "r" followed by the running application's revision number.
                Dim mesg As String = "<b>{0} ({1})</b> <br /><br /> {2} <br /><br /> r{3}".FormatWith(ObjUL.NomeEscola, CStr(ObjUL.NIF), ln, My.Application.Info.Version.Revision)

                ' The message goes to one fixed recipient address, with Nothing passed as the
                ' matching display name.
                EmailService.Send(configuracao.Smtp, configuracao.LoginSMTP, configuracao.PasswSMTP, configuracao.PortaSMTP, configuracao.SMTPEnableSSL, Assunto, mesg, {emailCc}, {Denom})

            End If


        End Sub

        ''' <summary>
        ''' Devolve abates que não tenham feito correção de cêntimos
        ''' </summary>
        Public Function GetAbatesNaoCorrigidos(AnoEconomico As Int32) As List(Of String)

            ' An abate counts as uncorrected when a log row of the abate log type for the given
            ' year exists; RegistoLOG stores that abate's primary key as text.
            Dim dtLogs As DataTable = DB.Select(DALContab.D_LOG.Columns.RegistoLOG) _
            .From(DALContab.D_LOG.Schema) _
            .Where(DALContab.D_LOG.Columns.TipoLOG).Like(TipoRegLOG_Abates) _
            .And(DALContab.D_LOG.Columns.AnoEconomico).IsEqualTo(AnoEconomico) _
            .ExecuteDataSet.Tables(0)

            Dim lstIdsAburesWithLOG As New List(Of Int32)
            For Each rLOG As DataRow In dtLogs.Rows

                Dim sCod_PKAbateBens As String = DataRows.Try(Of String)(rLOG, (DALContab.D_LOG.Columns.RegistoLOG), "")

                ' Log texts that are not numeric are skipped, so only valid ids reach the IN list.
                If Not IsNumeric(sCod_PKAbateBens) Then
                    Continue For
                Else
                    lstIdsAburesWithLOG.Add(CInt(sCod_PKAbateBens))
                End If
            Next
            ' Returning early avoids building an IN clause from an empty id list.
            If lstIdsAburesWithLOG.Count = 0 Then Return New List(Of String)

            ' The generated SELECT has no filter, and the WHERE with the id list is appended to it
            ' as text.
            Dim SqlComl As String = DB.Select(DALContab.D_POCEAbateBens.Columns.Ano, DALContab.D_POCEAbateBens.Columns.Mes) _
            .From(DALContab.D_POCEAbateBens.Schema) _
            .BuildSqlStatement

            SqlComl &= "WHERE " & DALContab.D_POCEAbateBens.Columns.PK_POCEAbateBens & " IN " & BuildIN(lstIdsAburesWithLOG, "")
            Dim dtAbates As DataTable =
                SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, SqlComl, SQL.EmptyParam)

            Dim lstMensErro As New List(Of String)
            For Each rAbate As DataRow In dtAbates.Rows
                Dim Mes = DataRows.Try(rAbate, DALContab.D_POCEAbateBens.Columns.Mes, 0)
                Dim Ano = DataRows.Try(rAbate, DALContab.D_POCEAbateBens.Columns.Ano, 0)

                ' Each message names only the abate's month; one message is produced for each
                ' abate row found.
                lstMensErro.Add("Abate do mês " & Mes & ", não foi corrigido")
            Next

            Return lstMensErro

        End Function

#End Region

#Region "Correcção para 2 casas decimais"

        ''' <summary>
        ''' Rounds acquisition data in two steps: first the stored values, then the matching
        ''' accounting entries. The entries step uses both the year and the school as filters, while
        ''' the values step uses the year only.
        ''' </summary>
        Public Sub Corrige_2CasasDecimaisAquisicaoBens(AnoEconomico As Int32,
                                                 IdEscola As Int32)
            Dim Tabela As TabMLancPoc = GetTableNameLancamentosPOC(AnoEconomico)

            'Arredonda a 2 casas decimais todos os campos da tabela D_POCEAquisicaoBensValores
            Dim SqlCorrecao As String = "UPDATE D_POCEAquisicaoBensValores SET Valor=Round(Valor,2), ModifiedOn=GETDATE(), ModifiedBy='CORR. ARREDOND.' "

            ' The join to D_POCEAquisicaoBens supplies the Ano column that limits the update to
            ' the given year.
            SqlCorrecao &= "FROM D_POCEAquisicaoBensValores INNER JOIN D_POCEAquisicaoBens "
            SqlCorrecao &= "ON PK_POCEAquisicaoBens=Fk_AquisicaoBens "
            SqlCorrecao &= "WHERE Ano = @AnoEconomico  "

            'IdEscola deve ser desncessário

            SQL.X(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, SqlCorrecao, SQL.Parameter("AnoEconomico", AnoEconomico))

            'Corrige lançamentos
            SqlCorrecao = "UPDATE " & Tabela._NomeTabela & " SET ValorDebito=ROUND(ValorDebito,2),ValorCredito=ROUND(ValorCredito,2), ModifiedOn=GETDATE(), ModifiedBy='CORR. ARREDOND.' "
            ' Only acquisition-type entries linked to an acquisition (Fk_AquisicaoBens > 0) are
            ' rounded, and both debit and credit are stamped with the same marker as the values
            ' update.
            SqlCorrecao &= "WHERE AnoEconomico=@AnoEconomico AND FK_Escola=@IdEscola AND Fk_AquisicaoBens>0 AND CodigoTipoLancamento='AQUISICAOBENS'"

            SQL.X(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, SqlCorrecao, SQL.Parameter("AnoEconomico", AnoEconomico), SQL.Parameter("IdEscola", IdEscola))

        End Sub


#End Region

        ''' <summary>
        ''' Plain get/set wrapper around _TipoRegLOG_SaldosIniciais with no validation.
        ''' </summary>
        Public Property TipoRegLOG_SaldosIniciais As String
            Get
                Return _TipoRegLOG_SaldosIniciais
            End Get
            Set(value As String)
                _TipoRegLOG_SaldosIniciais = value
            End Set
        End Property

#Region "Saldos iniciais"

        ''' <summary>
        ''' Guarda uma cópia dos saldos finais e dos lançamentos de saldos iniciais em tabelas temporárias
        ''' </summary>
        Public Sub GuardaCopiaDadosSaldosIniciais(AnoEconomico As Int32,
                                                  IdEscola As Int32,
                                                  FkAnoEconomico As Int32)

            ' SELECT INTO creates the table, so each copy is made only when its table is missing;
            ' later calls keep the first snapshot instead of refreshing it.
            If Not VerificaExisteTabela("tmpSaldosInicValores") Then
                Dim SqlCopiaValores As String = "SELECT * INTO tmpSaldosInicValores FROM M_ContaPOCSaldoFinal "
                ' Closing balances are filtered by the economic-year key (FkAnoEconomico), not by
                ' the numeric year used for the entries copy.
                SqlCopiaValores &= "WHERE M_ContaPOCSaldoFinal.FK_AnoEconomico=@FkAnoEconomico "

                SQL.X(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, SqlCopiaValores, SQL.Parameter("FkAnoEconomico", FkAnoEconomico))
            End If

            If Not VerificaExisteTabela("tmpSaldosInicLancamentos") Then
                Dim Tabela As TabMLancPoc = GetTableNameLancamentosPOC(AnoEconomico)

                Dim SqlCopiaLanc As String = "SELECT * INTO tmpSaldosInicLancamentos FROM " & Tabela._NomeTabela & " "
                SqlCopiaLanc &= "WHERE " & Tabela._NomeTabelaPCampos & "FK_Escola = @IdEscola "
                SqlCopiaLanc &= "AND " & Tabela._NomeTabelaPCampos & "AnoEconomico =@AnoEconomico AND " & Tabela._NomeTabelaPCampos & "CodigoTipoLancamento IN ('{0}','{1}') "
                ' The two opening-balance type codes are placed into the SQL text by FormatWith,
                ' while school and year are still sent as parameters.
                SqlCopiaLanc = SqlCopiaLanc.FormatWith(OrigemLancamento.SALDOSINICIASV2.NomeReduzido, OrigemLancamento.SALDOSINICIASV2ANALITICA.NomeReduzido)

                SQL.X(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, SqlCopiaLanc, SQL.Parameter("IdEscola", IdEscola), SQL.Parameter("AnoEconomico", AnoEconomico))
            End If

        End Sub

        ''' <summary>
        ''' Fills three lists through ByRef: all opening-balance entries, the entries still in
        ''' effect, and the annulling entries.
        ''' </summary>
        Private Sub GetLancamentosSaldosIniciais(IdEscola As Int32,
                                                 AnoEconomico As Int32,
                                                 ByRef LstLancTodos As List(Of DTOLancamentoContaPOC),
                                                 ByRef LstLanc As List(Of DTOLancamentoContaPOC),
                                                 ByRef LstLancAnulados As List(Of DTOLancamentoContaPOC))

            Dim OBJSIS As New SaldosIniciaisServiceV2
            ' Every debit and credit is passed through Arredonda(…, 2) before any filtering, so
            ' all three lists see the same adjusted amounts.
            LstLancTodos = OBJSIS.GetLancamentosPOC_SI(IdEscola, AnoEconomico, True)

            For Each rLancTodos As DTOLancamentoContaPOC In LstLancTodos
                rLancTodos._ValorDebito = Arredonda(rLancTodos._ValorDebito, 2)
                rLancTodos._ValorCredito = Arredonda(rLancTodos._ValorCredito, 2)
            Next

            ' Annulling entries are those pointing to another entry through _AnulacaoDePK; the
            ' dictionary keyed by that pointer gives fast lookup of annulled PKs, and two
            ' annulling entries pointing to the same PK make ToDictionary throw.
            LstLancAnulados = LstLancTodos.FindAll(Function(x) x._AnulacaoDePK > 0).Distinct.ToList
            Dim LstLancTodosDic As Dictionary(Of Int32, Int32) = LstLancAnulados.ToDictionary(Function(x) x._AnulacaoDePK, Function(y) 0)

            ' An entry stays in LstLanc only when it has not been annulled and references an
            ' opening balance (_RefSaldoInicial > 0).
            LstLanc = LstLancTodos.FindAll(Function(x) (Not LstLancTodosDic.ContainsKey(x._PK)) AndAlso x._RefSaldoInicial > 0)

        End Sub

        Private Function ExisteContasNecessariasSI(LstLanc As List(Of DTOLancamentoContaPOC),
                                                    LstLancAnulados As List(Of DTOLancamentoContaPOC)) As Boolean
            ' Both checks accept either account family (48 or 88); the first needs a non-zero
            ' credit among active entries, the second a non-zero debit among annulling entries.
            Dim bComCreditos As Boolean = LstLanc.Exists(Function(x) IsIn(Left(x._ContaPOC, 2), "48", "88") And Not x._ValorCredito = 0)
            Dim bComDebitos As Boolean = LstLancAnulados.Exists(Function(x) IsIn(Left(x._ContaPOC, 2), "48", "88") And Not x._ValorDebito = 0)

            'Verifica existncia de lancmaentos a crédito de 48 e a débito de 88
            'Se não existir avança vai para o próximo caso.

            If Not bComCreditos Then Return False
            ' Both conditions must hold: for example a "4811" credit of 10 in LstLanc with an
            ' "8811" debit of 10 in LstLancAnulados returns True, while an empty annulled list
            ' always returns False.
            If Not bComDebitos Then Return False
            Return True
        End Function

#End Region

    End Class

End Namespace
