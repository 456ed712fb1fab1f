' Helps correct cent rounding on amortisation and asset write-off postings for one economic year.
' Annulled amortisation postings are read into groups keyed by amortisation and posting number.
' TrataCasasDecimaisLancamentosAmort rounds a group's lines to two decimals and moves the leftover
' cents onto one chosen line. For write-offs, Corrige_2CasasDecimaisAbates first snapshots the
' year's data into temporary tables, then runs the correction, then rounds the annulled
' write-offs, and can finally send an email. A second report path reads log entries naming
' uncorrected amortisations, turns them into month messages and emails them with SMTP settings
' from configuration 1.
Imports SubSonic
Imports ContabilidadeDAL.SubSonicHelper.SubSonic
Imports ContabilidadeDAL.DALContab
Imports System.Data.SqlClient

Imports InovarServices
Imports ContabilidadeDAL.NT
Imports MilaLia.Core.Extensions.Data
Imports MilaLia.Core.Extensions
Imports MilaLia.Core
Imports System.Data.SqlTypes
Imports InovarDal.DALENSINOBASICO
Imports ContabilidadeDAL.SubSonicHelper
Imports ContabilidadeDAL.SubSonicHelper.ConnString
Imports ContabilidadeDAL.DALDTOs.SCTNEGS
Imports ContabilidadeDAL.DALDTOs
Imports System.Text
Imports ContabilidadeDAL.CIBE_DTO
Imports InovarServices.DALSNC
Imports ContabilidadeDAL.RelatoriosDTOs.FluxoCaixa
Imports ContabilidadeDAL.TribunalContasModels
Imports InovarServices.GLOBAL_
Imports ContabilidadeDAL.CIBE
Imports System.Runtime.CompilerServices

Namespace DAL

    Partial Public Class AuxilioArredondamentosService


        ''' <summary>
        ''' Retorna lista de lançamentos de amortização anulados, agrupados por amortização e número de lançamento
        ''' </summary>
        ''' <param name="AnoEconomico"></param>
        ''' <returns></returns>
        Private Function GetLstLancAnulados_AmortizacoesParaAcertos(ByVal AnoEconomico As Integer) As Dictionary(Of Tuple(Of Integer, Integer), List(Of DadosArredondamento))

            ' Picks the posting table for the year; _NomeTabelaPCampos is the prefix that
            ' qualifies columns of the unaliased table, keeping them apart from the self-join
            ' alias La.
            Dim TabM As TabMLancPoc = UtilsSNCService.GetTableNameLancamentosPOC(AnoEconomico)

            'Tabela Lançamentos
            Dim strSQL As String
            ' Grouping includes the posting's primary key, so each group is one posting row and
            ' Valor is that row's debit minus credit: positive for a debit line, negative for a
            ' credit line.
            strSQL = "SELECT " & TabM._NomeTabelaPCampos & "PK_LancamentoPOC, " & _
                                TabM._NomeTabelaPCampos & "FK_POCEAmortizacoes, " & _
                                TabM._NomeTabelaPCampos & "ContaPOC, " & _
                                TabM._NomeTabelaPCampos & "NumeroLancamento, " & _
                                "SUM(" & TabM._NomeTabelaPCampos & "ValorDebito -" & TabM._NomeTabelaPCampos & "ValorCredito ) AS Valor "

            ' The self-join keeps only postings that another posting points to through
            ' AnulacaoDePK_LancamentoPOC, that is, postings that were annulled; every selected
            ' column comes from the annulled original.
            strSQL &= "FROM " & TabM._NomeTabela & " INNER JOIN " & TabM._NomeTabela & " La "
            strSQL &= "ON La.AnulacaoDePK_LancamentoPOC = " & TabM._NomeTabelaPCampos & "PK_LancamentoPOC "

            ' Restricts the originals to type ANALIAMORT with a positive amortisation reference;
            ' the year is passed as a parameter, not concatenated.
            strSQL &= "WHERE " & TabM._NomeTabelaPCampos & "CodigoTipoLancamento = 'ANALIAMORT' AND " & TabM._NomeTabelaPCampos & "FK_POCEAmortizacoes>0 "
            strSQL &= "AND " & TabM._NomeTabelaPCampos & "AnoEconomico=@AnoEconomico "
            strSQL &= "GROUP BY " & TabM._NomeTabelaPCampos & "PK_LancamentoPOC, " & _
                                TabM._NomeTabelaPCampos & "FK_POCEAmortizacoes, " & _
                                TabM._NomeTabelaPCampos & "ContaPOC, " & _
                                TabM._NomeTabelaPCampos & "NumeroLancamento "
            strSQL &= "ORDER BY " & TabM._NomeTabelaPCampos & "PK_LancamentoPOC ASC , " & _
                        TabM._NomeTabelaPCampos & "FK_POCEAmortizacoes "

            Dim dtLanc As DataTable = SQL.Q(SubsonicProviderHelpers.Contabilidade, strSQL, SQL.Parameter("AnoEconomico", AnoEconomico))

            Dim Result As New Dictionary(Of Tuple(Of Integer, Integer), List(Of DadosArredondamento))

            For Each rowLanc As DataRow In dtLanc.Rows


                ' Rows with no amortisation reference or an empty account are skipped, so they
                ' never create a dictionary key.
                Dim RefLanc As Integer = rowLanc.Try("PK_LancamentoPOC", 0)
                Dim IdAmortizacao As Integer = rowLanc.Try("FK_POCEAmortizacoes", 0)
                If IdAmortizacao = 0 Then Continue For

                Dim Conta As String = rowLanc.Try(Of String)("ContaPOC", "")
                If Conta = "" Then Continue For

                Dim ValorLancamento As Double = rowLanc.Try(Of Double)("Valor", 0)
                Dim NLanc As Integer = rowLanc.Try("NumeroLancamento", 0)

                ' Lines of the same amortisation and posting number share one list; for example,
                ' amortisation 15 with posting 302 gathers all its annulled lines under (15, 302).
                Dim tplChave As New Tuple(Of Integer, Integer)(IdAmortizacao, NLanc)

                If Not Result.ContainsKey(tplChave) Then

                    Result.Add(tplChave, New List(Of DadosArredondamento)())

                End If

                ' Stores the signed value here; the positional arguments not read from the row are
                ' passed as zero.
                Dim NovoDadosArredondamentoLanc As New DadosArredondamento(RefLanc, 0, Conta, ValorLancamento, _
                                               0, NLanc, _
                                               0, _
                                               IdAmortizacao, 0)

                ' Keeps the sign as a flag, because the rounding step later replaces Valor with
                ' its absolute value and uses this flag to decide which way to apply the
                ' correction.
                NovoDadosArredondamentoLanc.ValorNoCredito = (ValorLancamento < 0)

                Result(tplChave).Add(NovoDadosArredondamentoLanc)

            Next

            Return Result

        End Function

        ''' <summary>
        ''' Works on the list's objects in place. Only lines with an account take part. The rounded
        ''' signed values of the candidate lines are summed, and the gap to ValorTotal is put onto
        ''' one candidate. Candidates are lines not starting with 90 when analytic, and lines
        ''' starting with 6 otherwise.
        ''' </summary>
        Private Sub TrataCasasDecimaisLancamentosAmort(ByRef Linhas As List(Of DadosArredondamento), ByVal ValorTotal As Decimal, ByVal Analitica As Boolean)

            Dim LinhasComConta As List(Of DadosArredondamento) = Linhas.FindAll(Function(x) x.Conta <> "")
            If LinhasComConta.Count = 0 Then Exit Sub

            'Determinar a conta de ajuste

            Dim LinhasCandidatas As New List(Of DadosArredondamento)

            If Analitica Then

                LinhasCandidatas = LinhasComConta.FindAll(Function(x) Left(x.Conta, 2) <> "90")

            Else

                LinhasCandidatas = LinhasComConta.FindAll(Function(x) Left(x.Conta, 1) = "6")

            End If

            Dim Somatorio As Decimal = 0

            '2. Arredondar
            For Each Lin As DadosArredondamento In LinhasComConta

                Dim ValorArredondado As Double = UtilService.Arredonda(Lin.Valor, 2)
                ' After this loop every line holds its absolute rounded value, while Somatorio
                ' adds the signed rounded value; for example, -3.337 leaves Valor at 3.34 and adds
                ' -3.34.
                Lin.Valor = Math.Abs(ValorArredondado)

                If Analitica Then

                    If Left(Lin.Conta, 2) <> "90" Then

                        Somatorio += CDec(ValorArredondado)

                    End If

                Else

                    If Left(Lin.Conta, 1) = "6" Then

                        Somatorio += CDec(ValorArredondado)

                    End If

                End If

            Next

            ' Example: ValorTotal 10.00 and three candidates rounded to 3.33 give Somatorio 9.99
            ' and Diferenca 0.01, which goes to the smallest candidate. A zero difference changes
            ' nothing.
            Dim Diferenca As Decimal = ValorTotal - Somatorio

            ' A negative difference means the rounded sum is too large, so the candidate with the
            ' largest absolute value absorbs it.
            If Diferenca < 0 Then

                Dim ValorMaior As Decimal = LinhasCandidatas.Max(Function(x)
                                                                     Dim result As Decimal = x.Valor
                                                                     Return result
                                                                 End Function)

                ' Find returns the first candidate, in list order, whose rounded value equals the
                ' maximum, so ties go to the earliest line.
                Dim LinhaAcerto As DadosArredondamento = LinhasCandidatas.Find(Function(x)
                                                                                   Return (UtilService.Arredonda(x.Valor, 2)) = UtilService.Arredonda(ValorMaior, 2)
                                                                               End Function)

                ' The first line with the same account may be that same object or another line;
                ' both end up with the same adjusted value.
                Dim LinhaAcertoAmort As DadosArredondamento = LinhasComConta.FirstOrDefault(Function(x) x.Conta = LinhaAcerto.Conta)

                If LinhaAcertoAmort IsNot Nothing Then

                    ' The flag flips the sign: with Diferenca -0.01, a debit line at 3.34 becomes
                    ' 3.33, while a credit line at 3.34 becomes 3.35.
                    LinhaAcerto.Valor = UtilService.Arredonda(LinhaAcerto.Valor + If(LinhaAcerto.ValorNoCredito, -1, 1) * Convert.ToDouble(Diferenca), 2)
                    LinhaAcertoAmort.Valor = LinhaAcerto.Valor

                End If

            ElseIf Diferenca > 0 Then

                ' A positive difference means the rounded sum is too small, so the candidate with
                ' the smallest absolute value absorbs it, by the same rule as above.
                Dim ValorMenor As Decimal = LinhasCandidatas.Min(Function(x)
                                                                     Dim result As Decimal = x.Valor
                                                                     Return result
                                                                 End Function)

                Dim LinhaAcerto As DadosArredondamento = LinhasCandidatas.Find(Function(x)
                                                                                   Return (UtilService.Arredonda(x.Valor, 2)) = UtilService.Arredonda(ValorMenor, 2)
                                                                               End Function)

                Dim LinhaAcertoAmort As DadosArredondamento = LinhasComConta.FirstOrDefault(Function(x) x.Conta = LinhaAcerto.Conta)

                If LinhaAcertoAmort IsNot Nothing Then

                    LinhaAcerto.Valor = UtilService.Arredonda(LinhaAcerto.Valor + If(LinhaAcerto.ValorNoCredito, -1, 1) * Convert.ToDouble(Diferenca), 2)
                    LinhaAcertoAmort.Valor = LinhaAcerto.Valor

                End If

            End If


        End Sub

        ''' <summary>
        ''' Sends nothing when no uncorrected amortisations are found. The school name and NIF in
        ''' the message come from school record 1, and the SMTP settings from configuration 1.
        ''' </summary>
        Public Sub EnviaEmail_AmortizacoesNaoCorrigidos(ByVal AnoEconomico As Integer, _
                                                        ByVal NIFEscola As String, _
                                                        ByVal UtilizadorLOG As String)

            Dim LstResult As List(Of String) = GetAmortizacoesNaoCorrigidos(AnoEconomico)
            If LstResult.Count = 0 Then Exit Sub

            Dim sb As New StringBuilder()

            For Each linha As String In LstResult
                sb.AppendLine(linha)
            Next

            Dim Msg As String = sb.ToString()

            ' If every message string is empty, the trimmed text is empty and no email is sent.
            If Msg.Trim.Length > 0 Then

                Dim EscService As New EscolaService()
                Dim Escola As DALDTOs.DTODadosEscola = EscService.GetValoresDTODadosEscola(1, UtilizadorLOG)
                Dim EmailService As New EmailService()
                Dim o = New Configuracao(1)

                ' The body fills four placeholders: the school name, its NIF, the explanatory text
                ' followed by the message lines, and the application's revision number.
                EmailService.Send(o.Smtp, o.LoginSMTP, o.PasswSMTP, o.PortaSMTP, o.SMTPEnableSSL, _
                                  "Lista de amortizações que não foi feita correção completa de cêntimos no ano " & AnoEconomico, _
                                  "<b>{0} ({1})</b> <br /><br /> {2} <br /><br /> r{3}".FormatWith(Escola.NomeEscola, CStr(Escola.NIF), "Na Escola " & Escola.NomeEscola & ", NIF " & Escola.NIF & ", o auxilio de correção de cêntimos, não conseguiu retificar as seguintes amortizações:<br />" & Msg, My.Application.Info.Version.Revision), _
                                  New String() {"geral@fornecedor.example"}, _
                                  New String() {Nothing})
            End If

        End Sub

        ''' <summary>
        ''' Retorna lista de amortizações que nào foram corrigidas , por não permitir concluir um lancamento de amortização
        ''' </summary>
        ''' <param name="AnoEconomico"></param>
        ''' <returns></returns>
        Public Function GetAmortizacoesNaoCorrigidos(ByVal AnoEconomico As Integer) As List(Of String)

            ' Reads log records for the year whose type matches TipoRegLOG_Amortizacoes through
            ' LIKE, so wildcard characters in that value would widen the match.
            Dim dt As DataTable = DALContab.DB.Select(D_LOG.Columns.RegistoLOG) _
                        .From(D_LOG.Schema) _
                        .Where(D_LOG.Columns.TipoLOG).Like(TipoRegLOG_Amortizacoes) _
                        .And(D_LOG.Columns.AnoEconomico).IsEqualTo(AnoEconomico).ExecuteDataSet().Tables(0)

            Dim LstAmortizacoes As New List(Of Integer)

            For Each rowLog As DataRow In dt.Rows

                Dim RegLog As String = rowLog.Try(Of String)(D_LOG.Columns.RegistoLOG, "")

                ' Only numeric log texts are treated as amortisation keys; Add converts the string
                ' to Integer implicitly.
                If Not IsNumeric(RegLog) Then Continue For
                LstAmortizacoes.Add(RegLog)

            Next
            If LstAmortizacoes.Count = 0 Then Return New List(Of String)

            ' Builds the column list through the query builder, then appends the WHERE clause by
            ' hand with an IN list made from the collected keys.
            Dim strSQL = DALContab.DB.Select(D_POCEAmortizacoes.Columns.Ano, D_POCEAmortizacoes.Columns.Mes).From(D_POCEAmortizacoes.Schema).BuildSqlStatement()

            strSQL &= "WHERE " & D_POCEAmortizacoes.Columns.PK_POCEAmortizacoes & " IN " & UtilService.BuildIN(LstAmortizacoes, "")

            Dim dtResult As DataTable = SQL.Q(SubsonicProviderHelpers.Contabilidade, strSQL, SQL.EmptyParam)

            Dim LstResult As New List(Of String)

            For Each rowAmort As DataRow In dtResult.Rows

                Dim Mes As Integer = rowAmort.Try(D_POCEAmortizacoes.Columns.Mes, 0)
                Dim Ano As Integer = rowAmort.Try(D_POCEAmortizacoes.Columns.Ano, 0)

                ' Produces one message per amortisation row and names only the month, so two
                ' amortisations in the same month give two identical lines.
                LstResult.Add("Amortizações do mês " & Mes & ", não foi corrigido")

            Next

            Return LstResult


        End Function

        Public Property TipoRegLOG_Abates As String


        ''' <summary>
        ''' Data de Criação: 09/02/2017
        ''' Descricao: Guarda copia dos dados dos abates para as tabelas temporárias
        ''' </summary>
        ''' <param name="AnoEconomico"></param>
        ''' <param name="IdEscola"></param>
        ''' <remarks></remarks>
        Private Sub GuardaCopiaDadosAbates(ByVal AnoEconomico As Integer, ByVal IdEscola As Integer)

            'Tabela Valores

            If Not UtilService.VerificaExisteTabela("tmpAbateValores") Then

                ' SELECT INTO creates the table, so the copy is made only on the first run; later
                ' runs keep that first snapshot instead of overwriting it. The value rows are
                ' filtered by the write-off's year only.
                Dim strSQL = "SELECT " & Tables.D_POCEAbateBensValores & ".* INTO tmpAbateValores FROM " & Tables.D_POCEAbateBensValores & " "
                strSQL &= "INNER JOIN " & Tables.D_POCEAbateBens & " "
                strSQL &= "ON " & D_POCEAbateBens.PK_POCEAbateBensColumn.QualifiedName & "=" & D_POCEAbateBensValores.Fk_AbateBensColumn.QualifiedName & " "

                strSQL &= "WHERE " & D_POCEAbateBens.AnoColumn.QualifiedName & "=@AnoEconomico "

                SQL.X(SubsonicProviderHelpers.Contabilidade, strSQL, SQL.Parameter("AnoEconomico", AnoEconomico))

            End If

            'Tabela Lançamentos

            If Not UtilService.VerificaExisteTabela("tmpAbateLancamentos") Then

                Dim TabM As TabMLancPoc = UtilsSNCService.GetTableNameLancamentosPOC(AnoEconomico)
                ' Posting rows are copied only when linked to a write-off, for the given school
                ' and year.
                Dim strSQL = "SELECT * INTO tmpAbateLancamentos FROM " & TabM._NomeTabela & " "
                strSQL &= "WHERE " & TabM._NomeTabelaPCampos & "Fk_AbateBens > 0 AND " & TabM._NomeTabelaPCampos & "FK_Escola = @IdEscola "
                strSQL &= "AND " & TabM._NomeTabelaPCampos & "AnoEconomico =@AnoEconomico AND " & TabM._NomeTabelaPCampos & "CodigoTipoLancamento IN ('{0}','{1}') "

                ' FormatWith fills {0} and {1} with the two write-off origin codes after the
                ' string is built; the @ parameters are left for the query call.
                strSQL = strSQL.FormatWith(OrigemLancamento.ABATEBENS.NomeReduzido, OrigemLancamento.ABATEBENSANALITICA.NomeReduzido)

                SQL.X(SubsonicProviderHelpers.Contabilidade, strSQL, _
                      SQL.Parameter("IdEscola", IdEscola), _
                      SQL.Parameter("AnoEconomico", AnoEconomico))

            End If

        End Sub


        ''' <summary>
        ''' Data de criação: 01/02/2017
        ''' Descrição: Ajusta as casas decimais dos cêntimos
        ''' </summary>
        ''' <param name="IdEscola"></param>
        ''' <param name="NIFEscola"></param>
        ''' <param name="AnoEconomico"></param>
        ''' <remarks></remarks>
        Public Sub Corrige_2CasasDecimaisAbates(ByVal IdEscola As Integer, _
                                                ByVal NIFEscola As String, _
                                                ByVal AnoEconomico As Integer, _
                                                ByVal UtilizadorLOG As String, _
                                                ByVal EnviarEmailParaInovar As Boolean)


            ' The configuration is read only to pass its CIBE endpoint to the correction step.
            Dim Service As New ConfiguracoesService()
            Dim Config = Service.GetConfiguracoes(IdEscola)


            'Guarda Tabelas em temporário
            GuardaCopiaDadosAbates(AnoEconomico, IdEscola)


            'Ajustar
            CorrigeCasasDecimaisAbates(IdEscola, AnoEconomico, Config._EndPointCIBE, UtilizadorLOG)


            ' Annulled write-offs are rounded after the main correction, using the same year and
            ' user for logging.
            Arredonda2CasasDecimaisAbatesAnulados(AnoEconomico, UtilizadorLOG)

            If EnviarEmailParaInovar Then

                ' Any exception while building or sending the email is caught and discarded, so
                ' the corrections already made stand and the caller sees no error.
                Try
                    EnviaEmail_AbatesNaoCorrigidos(AnoEconomico, NIFEscola, UtilizadorLOG)
                Catch ex As Exception

                End Try

            End If


        End Sub


        ''' <summary>
        ''' Retorna Dictionary associando o PK_POCEAbateBens =>Mes
        ''' </summary>
        ''' <param name="Ano"></param>
        ''' <returns></returns>
        Private Function GetDcFkAbateMes(ByVal Ano As Integer) As Dictionary(Of Integer, Integer)

            Dim Result As New Dictionary(Of Integer, Integer)

            ' Months outside 1 to 12 are excluded in SQL, so write-offs with month 0 or 13 get no
            ' entry.
            Dim strSQL As String = "SELECT DISTINCT " & D_POCEAbateBens.Columns.Mes & "," & D_POCEAbateBens.Columns.PK_POCEAbateBens & " "
            strSQL &= "FROM " & Tables.D_POCEAbateBens & " "
            strSQL &= "WHERE " & D_POCEAbateBens.Columns.Mes & " between 1 and 12 AND " & D_POCEAbateBens.Columns.Ano & "=@Ano "

            Dim dtAbateBens As DataTable = SQL.Q(SubsonicProviderHelpers.Contabilidade, strSQL, SQL.Parameter("Ano", Ano))

            For Each row As DataRow In dtAbateBens.Rows

                Dim Mes As Integer = row.Try(D_POCEAbateBens.Columns.Mes, 0)
                Dim IdAbateBensSO As Integer = row.Try(D_POCEAbateBens.Columns.PK_POCEAbateBens, 0)

                ' Because each primary key appears once, this check only guards against repeats;
                ' for example, write-off 40 in month 3 becomes the entry 40 to 3.
                If Not Result.ContainsKey(IdAbateBensSO) Then

                    Result.Add(IdAbateBensSO, Mes)

                End If

            Next


            Return Result

        End Function

    End Class
End Namespace
