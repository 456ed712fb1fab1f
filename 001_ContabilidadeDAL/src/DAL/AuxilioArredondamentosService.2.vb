' Corrects cent-level rounding in commitment (encargo) and salary accounting entries. Analytic
' posting lines are read either from the year's POC entries table or from the D_Analitica table
' and grouped by encargo key into lists of DadosArredondamento. Corrected values are then written
' back through the POC save service or straight to D_Analitica rows. For cancelled commitments,
' each group is first checked for balance, then either logged under TipoRegLOG_Compromissos or
' adjusted by TrataCasasDecimaisAnalitica and saved. GetCompromissosNaoCorrigidos reads those
' logged keys back to build a notification email, and Corrige_2CasasDecimaisVencimentos runs the
' salary variant in a fixed order.
Imports MilaLia.Core
Imports MilaLia.Core.Extensions
Imports MilaLia.Core.Extensions.Data
Imports InovarServices
Imports InovarDal

Imports ContabilidadeDAL.DALDTOs
Imports ContabilidadeDAL.DALContab

Namespace DAL

    Partial Public Class AuxilioArredondamentosService

#Region "Funções Auxiliares"

        ''' <summary>
        ''' Non-analytic mode needs the signed sum, rounded to 2 decimals, to equal ValorTotal
        ''' exactly. Analytic mode splits lines by whether the account starts with "90" and sums
        ''' absolute values in each half. Both halves must match each other and |ValorTotal|.
        ''' Example: 921 = 10.00, 922 = -5.00 and 901 = 15.00 give 15.00 on both sides, so
        ''' ValorTotal -15.00 passes. Because each line is taken as an absolute value, 10.00 and
        ''' -5.00 add to 15.00 rather than netting to 5.00.
        ''' </summary>
        Private Function CheckCorrecaoValidaArredondamentos(LstValores As List(Of DadosArredondamento), ValorTotal As Decimal, Analitica As Boolean) As Boolean

            If Analitica = False Then
                'Não Analitica

                Dim TotalMapa As Decimal = Utilservice.Arredonda(LstValores.Sum(Function(x) x.Valor), 2)
                If TotalMapa = ValorTotal Then
                    Return True
                Else
                    Return False
                End If

            Else
                'Analitica

                Dim SubTotalContas As Decimal = 0
                Dim SubTotal90 As Decimal = 0

                ' Left returns the whole string when it is shorter than 2 characters, so a
                ' one-character account such as "9" falls into the non-90 group.
                SubTotalContas = Utilservice.Arredonda(LstValores.FindAll(Function(x) Not Left(x.Conta, 2) = "90").Sum(Function(x) Math.Abs(x.Valor)), 2)
                SubTotalContas = Math.Abs(SubTotalContas)

                SubTotal90 = Utilservice.Arredonda(LstValores.FindAll(Function(x) Left(x.Conta, 2) = "90").Sum(Function(x) Math.Abs(x.Valor)), 2)
                SubTotal90 = Math.Abs(SubTotal90)


                If SubTotal90 <> SubTotalContas Then
                    Return False
                Else
                    If Math.Abs(ValorTotal) <> SubTotalContas Then
                        Return False
                    End If

                End If

            End If

            ' Only the analytic branch reaches this point, and only after both comparisons have
            ' matched.
            Return True

        End Function

#End Region

        ''' <summary>
        ''' Returns net signed values (debit minus credit) per entry, encargo and account for
        ''' ANALITICA entries with an encargo in the given year, keyed by encargo. One list can
        ''' therefore span several POC entries that belong to the same commitment.
        ''' </summary>
        Private Function GetLstLancAnalitica_CompromissosParaAcertos(AnoEconomico As Integer) As Dictionary(Of Integer, List(Of DadosArredondamento))

            Dim tab As TabMLancPoc = UtilsSNCService.GetTableNameLancamentosPOC(AnoEconomico)
            Dim sSQL As String

            ' The table name comes from the economic year, so the SQL is built by concatenation.
            ' Every column is prefixed with tab._NomeTabelaPCampos.
            sSQL = "SELECT " & tab._NomeTabelaPCampos & "PK_LancamentoPOC, " & tab._NomeTabelaPCampos & "FK_Encargo, " & tab._NomeTabelaPCampos & "ContaPOC, SUM(" & tab._NomeTabelaPCampos & "ValorDebito - " & tab._NomeTabelaPCampos & "ValorCredito ) AS Valor "
            sSQL &= "FROM " & tab._NomeTabela & " "
            sSQL &= "WHERE " & tab._NomeTabelaPCampos & "CodigoTipoLancamento = 'ANALITICA' AND " & tab._NomeTabelaPCampos & "FK_Encargo>0 "
            ' Leaves out rows that are themselves cancellations of another entry; those entries
            ' are handled by the cancelled-commitment pass instead.
            sSQL &= "AND " & tab._NomeTabelaPCampos & "AnulacaoDePK_LancamentoPOC IS NULL "
            sSQL &= "AND " & tab._NomeTabelaPCampos & "AnoEconomico= @AnoEconomico "
            sSQL &= "GROUP BY " & tab._NomeTabelaPCampos & "PK_LancamentoPOC, " & tab._NomeTabelaPCampos & "FK_Encargo, " & tab._NomeTabelaPCampos & "ContaPOC "
            sSQL &= "ORDER BY " & tab._NomeTabelaPCampos & "PK_LancamentoPOC ASC, " & tab._NomeTabelaPCampos & "FK_Encargo "

            Dim dt As DataTable
            ' Only the year is a bound parameter; the table and column names are already part of
            ' the text.
            dt = SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, sSQL, SQL.Parameter("AnoEconomico", AnoEconomico))

            ' The DataTable is filtered for cancelled records before the loop, so any rows removed
            ' here never reach the dictionary.
            UtilsSNCService.RemovePksAnulacoesFromDataTable(dt, AnoEconomico, UtilsSNCService.TiposRegistosParaAnulacao.tipoReg_EncargosContab, "", "")

            Dim lst As New Dictionary(Of Integer, List(Of DadosArredondamento))

            For Each r As DataRow In dt.Rows

                Dim PkLancPoc As Integer = r.Try("PK_LancamentoPOC", 0)
                Dim FKencargo As Integer = r.Try("FK_Encargo", 0)
                ' These guards also drop rows whose key or account came back empty, even though
                ' the SQL already filters FK_Encargo>0.
                If FKencargo = 0 Then
                    Continue For
                End If

                Dim Conta As String = r.Try("ContaPOC", "")
                If Conta = "" Then
                    Continue For
                End If
                Dim Valor As Double = r.Try(Of Double)("Valor", 0)

                If lst.ContainsKey(FKencargo) = False Then
                    lst.Add(FKencargo, New List(Of DadosArredondamento))
                End If
                ' The PkAnalitica argument is 0 here, so GravaValoresCentroCustosCompromissos
                ' would skip these items. They are meant for the POC save path.
                lst.Item(FKencargo).Add(New DadosArredondamento(PkLancPoc, FKencargo, Conta, Valor, 0, 0, 0, 0, 0))

            Next

            Return lst

        End Function

        ''' <summary>
        ''' Same grouping as the POC loader, but reads the cost-centre table. It uses CodNivel5 as
        ''' the account and keeps PK_Analitica, so each corrected item can later be reloaded and
        ''' updated by primary key.
        ''' </summary>
        Private Function GetCentroCustosCompromissosParaAcertos(AnoEconomico As Integer) As Dictionary(Of Integer, List(Of DadosArredondamento))

            Dim dt As DataTable

            dt = (DALContab.DB.Select(DALContab.D_Analitica.Columns.PK_Analitica, DALContab.D_Analitica.Columns.FK_LancamentoPOC, DALContab.D_Analitica.Columns.Valor, DALContab.D_Analitica.Columns.CodNivel5, DALContab.D_Analitica.Columns.Fk_Encargo).From(DALContab.D_Analitica.Schema).Where(DALContab.D_Analitica.Columns.Fk_Encargo).IsGreaterThan(0).And(DALContab.D_Analitica.Columns.Ano).IsEqualTo(AnoEconomico)).ExecuteDataSet().Tables(0)

            Dim lst As New Dictionary(Of Integer, List(Of DadosArredondamento))

            For Each r As DataRow In dt.Rows

                Dim PkAnalitica As Integer = r.Try(DALContab.D_Analitica.Columns.PK_Analitica, 0)
                Dim PkLancPoc As Integer = r.Try(DALContab.D_Analitica.Columns.FK_LancamentoPOC, 0)
                ' A row with no linked POC entry cannot be matched to its entry, so it is skipped
                ' along with rows that have an empty level-5 code or no encargo.
                If PkLancPoc = 0 Then
                    Continue For
                End If

                Dim Valor As Double = r.Try(Of Double)(DALContab.D_Analitica.Columns.Valor, 0)

                Dim Conta5 As String = r.Try(DALContab.D_Analitica.Columns.CodNivel5, "")
                If Conta5 = "" Then
                    Continue For
                End If
                Dim FKencargo As Integer = r.Try(DALContab.D_Analitica.Columns.Fk_Encargo, 0)
                If FKencargo = 0 Then
                    Continue For
                End If


                If lst.ContainsKey(FKencargo) = False Then
                    lst.Add(FKencargo, New List(Of DadosArredondamento))
                End If
                lst.Item(FKencargo).Add(New DadosArredondamento(PkLancPoc, FKencargo, Conta5, Valor, PkAnalitica, 0, 0, 0, 0))

            Next

            Return lst

        End Function

        ''' <summary>
        ''' Writes only rows that really changed. It skips items with no PkAnalitica, rows the load
        ''' did not find (IsNew), and values that already equal the stored Double. Each changed row
        ''' is logged with its previous value before being overwritten and saved.
        ''' </summary>
        Private Sub GravaValoresCentroCustosCompromissos(LstCentroCustos As List(Of DadosArredondamento))

            For Each c As DadosArredondamento In LstCentroCustos

                If c.PkAnalitica = 0 Then
                    Continue For
                End If

                Dim m As DALContab.D_Analitica
                m = New DALContab.D_Analitica(c.PkAnalitica)
                If m.IsNew Then
                    Continue For
                End If

                ' --- compara os valores
                Dim valorBD As Double = m.Valor
                ' Exact Double equality, so any difference at all, however small, counts as a
                ' change.
                If c.Valor = valorBD Then
                    Continue For
                End If

                ' Grava em Log de alterações
                RegistaCorrecaoArredondamentoCompromissos(0, 0, 0, m.PK_Analitica, valorBD)

                ' The old value was captured and logged above; overwriting first would lose it
                ' from the correction log.
                m.Valor = c.Valor
                m.Save("CORR. ARREDOND.")

            Next

        End Sub

        ''' <summary>
        ''' Delegates the save. CorrigeAnulacao and TipoCorrecao are passed through unchanged to
        ''' select how the lines are treated.
        ''' </summary>
        Private Sub GravaValoresLancamentosPOC(AnoEconomico As Integer, LstValores9 As List(Of DadosArredondamento), CorrigeAnulacao As Boolean, TipoCorrecao As TipoRegisto)

            SaveInGetFromTableLancPocService.SaveLancPoc_AuxArredondamentos(AnoEconomico, LstValores9, CorrigeAnulacao, TipoCorrecao)

        End Sub

        ''' <summary>
        ''' Works in two passes over the cancelled-commitment groups. The first pass records the
        ''' rounded signed non-90 total of every group whose rounded non-90 and 90 totals match in
        ''' absolute value. The second pass logs unbalanced groups by encargo key for later
        ''' analysis, and adjusts and saves the balanced ones.
        ''' </summary>
        Private Sub Arredonda2CasasDecimaisCompromissosAnulados(AnoEconomico As Integer, UtilizadorLOG As String)

            Dim servicoUtil As New UtilService

            '' GERAR LISTA LANÇAMENTOS COMPROMISSOS
            Dim lstEstadoLancementosPoc = GetLstLancAnaliticaAnulados_CompromissosParaAcertos(AnoEconomico)

            ' Holds only the balanced groups, keyed by encargo, with the total the adjustment must
            ' reach.
            Dim lstLancPocIguais As New Dictionary(Of Integer, Decimal)

            For Each pk As Integer In lstEstadoLancementosPoc.Keys

                Dim lst1 = lstEstadoLancementosPoc.Item(pk)

                Dim Total9 As Decimal = lst1.FindAll(Function(x) Not Left(x.Conta, 2) = "90").Sum(Function(x) x.Valor)
                Dim Total90 As Decimal = lst1.FindAll(Function(x) Left(x.Conta, 2) = "90").Sum(Function(x) x.Valor)

                Total9 = UtilService.Arredonda(Total9, 2)
                Total90 = UtilService.Arredonda(Total90, 2)

                ' Compared in absolute value because the 90 accounts carry the opposite sign. For
                ' example, 50.00 against -50.00 counts as balanced.
                If Math.Abs(Total9) = Math.Abs(Total90) Then
                    If lstLancPocIguais.ContainsKey(pk) = False Then
                        lstLancPocIguais.Add(pk, Total9)
                    End If
                End If

            Next

            For Each pk As Integer In lstEstadoLancementosPoc.Keys

                Dim lst1 = lstEstadoLancementosPoc.Item(pk)

                Dim Total9 As Decimal = lst1.FindAll(Function(x) Not Left(x.Conta, 2) = "90").Sum(Function(x) x.Valor)

                If lstLancPocIguais.ContainsKey(pk) = False Then
                    ' LogError para ANALISAR
                    servicoUtil.SaveRegistoLOG(AnoEconomico, TipoRegLOG_Compromissos, pk.ToString, Nothing, UtilizadorLOG)
                Else

                    Dim Total9_Antes As Decimal = lstLancPocIguais.Item(pk)

                    ' lst1 is not changed between the passes, so Total9 here is the unrounded
                    ' first-pass sum. diffStatus is therefore only the gap that Arredonda
                    ' introduced, for example 100.00 - 100.004 = -0.004.
                    Dim diffStatus As Decimal = Total9_Antes - Total9
                    If diffStatus > 1 Then
                        ' LogError para ANALISAR
                        servicoUtil.SaveRegistoLOG(AnoEconomico, TipoRegLOG_Compromissos, pk.ToString, Nothing, UtilizadorLOG)
                        ' The group is logged under the same key as the unbalanced ones, so it
                        ' also appears in the uncorrected list.
                        Continue For ' a próxima!
                    Else

                        ' The lines are adjusted in place so they add up to the rounded total,
                        ' then saved with the cancellation-correction flag set.
                        TrataCasasDecimaisAnalitica(lst1, Total9_Antes)

                        GravaValoresLancamentosPOC(AnoEconomico, lst1, True, TipoRegisto.Compromisso)

                    End If

                End If

            Next

        End Sub


        ''' <summary>
        ''' Like the active-entry loader, but the INNER JOIN to the same table aliased La keeps only
        ''' entries that another entry cancels. It also groups by and returns NumeroLancamento. No
        ''' extra cancellation filtering is applied here.
        ''' </summary>
        Private Function GetLstLancAnaliticaAnulados_CompromissosParaAcertos(AnoEconomico As Integer) As Dictionary(Of Integer, List(Of DadosArredondamento))

            Dim tab As TabMLancPoc = UtilsSNCService.GetTableNameLancamentosPOC(AnoEconomico)
            Dim sSQL As String

            sSQL = "SELECT " & tab._NomeTabelaPCampos & "PK_LancamentoPOC, " & tab._NomeTabelaPCampos & "FK_Encargo, " & tab._NomeTabelaPCampos & "ContaPOC, " & tab._NomeTabelaPCampos & "NumeroLancamento, SUM(" & tab._NomeTabelaPCampos & "ValorDebito - " & tab._NomeTabelaPCampos & "ValorCredito ) AS Valor "
            sSQL &= "FROM " & tab._NomeTabela & " INNER JOIN " & tab._NomeTabela & " La "
            sSQL &= "ON La.AnulacaoDePK_LancamentoPOC = " & tab._NomeTabelaPCampos & "PK_LancamentoPOC "
            sSQL &= "WHERE " & tab._NomeTabelaPCampos & "CodigoTipoLancamento = 'ANALITICA' AND " & tab._NomeTabelaPCampos & "FK_Encargo>0 "
            sSQL &= "AND " & tab._NomeTabelaPCampos & "AnoEconomico = @AnoEconomico "
            sSQL &= "GROUP BY " & tab._NomeTabelaPCampos & "PK_LancamentoPOC, " & tab._NomeTabelaPCampos & "FK_Encargo, " & tab._NomeTabelaPCampos & "ContaPOC, " & tab._NomeTabelaPCampos & "NumeroLancamento "
            sSQL &= "ORDER BY " & tab._NomeTabelaPCampos & "PK_LancamentoPOC ASC , " & tab._NomeTabelaPCampos & "FK_Encargo "

            Dim dt As DataTable
            dt = SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, sSQL, SQL.Parameter("AnoEconomico", AnoEconomico))

            Dim lst As New Dictionary(Of Integer, List(Of DadosArredondamento))

            For Each r As DataRow In dt.Rows

                Dim PkLancPoc As Integer = r.Try("PK_LancamentoPOC", 0)
                Dim FKencargo As Integer = r.Try("FK_Encargo", 0)
                If FKencargo = 0 Then
                    Continue For
                End If

                Dim Conta As String = r.Try("ContaPOC", "")
                If Conta = "" Then
                    Continue For
                End If
                Dim Valor As Double = r.Try(Of Double)("Valor", 0)
                Dim NumeroLancamento As Integer = r.Try("NumeroLancamento", 0)

                If lst.ContainsKey(FKencargo) = False Then
                    lst.Add(FKencargo, New List(Of DadosArredondamento))
                End If
                lst.Item(FKencargo).Add(New DadosArredondamento(PkLancPoc, FKencargo, Conta, Valor, 0, NumeroLancamento, 0, 0, 0))

            Next

            Return lst

        End Function


        ''' <summary>
        ''' Parameterless public entry point that always queries a fixed economic year.
        ''' </summary>
        Public Function GetCompromissosNaoCorrigidos() As List(Of DTOEncargo)
            Return GetCompromissosNaoCorrigidos(2017)
        End Function

        ''' <summary>
        ''' Reads the log rows of the commitment log type for the year and turns their numeric text
        ''' into encargo keys. Duplicate keys are not removed. With no keys it returns an empty list
        ''' without calling EncargosService.
        ''' </summary>
        Private Function GetCompromissosNaoCorrigidos(AnoEconomico As Integer) As List(Of DTOEncargo)

            Dim dt As DataTable
            dt = (DALContab.DB.Select(DALContab.D_LOG.Columns.RegistoLOG).From(DALContab.D_LOG.Schema).Where(DALContab.D_LOG.Columns.TipoLOG).Like(TipoRegLOG_Compromissos).And(DALContab.D_LOG.Columns.AnoEconomico).IsEqualTo(AnoEconomico)).ExecuteDataSet().Tables(0)

            Dim lst As New List(Of Integer)
            For Each r As DataRow In dt.Rows

                Dim txt As String = r.Try(DALContab.D_LOG.Columns.RegistoLOG, "")

                ' Non-numeric log text is skipped so that CInt cannot throw on it.
                If Not IsNumeric(txt) Then
                    Continue For
                End If

                lst.Add(CInt(txt))

            Next

            If lst.Count = 0 Then
                Return New List(Of DTOEncargo)
            End If

            Dim compService As New EncargosService
            Return compService.GetEncargo(lst, True)

        End Function

        ''' <summary>
        ''' Builds one line per uncorrected commitment with its RDF number, commitment date and
        ''' VAT-inclusive total. It then loads the school data and the SMTP settings for
        ''' configuration 1 and sends an HTML email. It returns early when there is nothing to
        ''' report.
        ''' </summary>
        Public Sub EnviaEmail_CompromissosNaoCorrigidos(NIFEscola As String, UtilizadorLOG As String, AnoEconomico As Integer)

            Dim lst As List(Of DTOEncargo) = GetCompromissosNaoCorrigidos(AnoEconomico)
            If lst.Count = 0 Then
                Exit Sub
            End If

            Dim sbComprPorCorrigir As New Text.StringBuilder
            For Each enc As DTOEncargo In lst
                ' The total is formatted with two decimals so the cents under discussion are
                ' visible.
                Dim l As String = "RDF Nº {0}, Data Comp.: {1}, Valor: {2}".FormatWith(enc.Numero_RDF, enc.Data_Compromisso, enc.Valor_TotalComIva.ToString("0.00"))
                sbComprPorCorrigir.AppendLine(l)
            Next
            Dim ComprPorCorrigir As String = sbComprPorCorrigir.ToString
            ' Second guard against an empty body, in case every formatted line came out blank.
            If ComprPorCorrigir.Trim.Length <= 0 Then
                Exit Sub
            End If

            Dim service As New EscolaService
            Dim dadosEscola As DTODadosEscola = service.GetValoresDTODadosEscola(1, UtilizadorLOG)

            Dim Mail_ As New GLOBAL_.EmailService
            Dim Conf As New DALENSINOBASICO.Configuracao(1)

            Dim subjectStr As String = "Lista de compromissos que não foi feita correção de cêntimos no ano " & AnoEconomico
            Dim bodystr As String
            Dim strbd As String = Nothing
            ' Fixed support mailbox, the only recipient of this report.
            Dim e_mail_galmelio As String = "geral@suporte.example"

            bodystr = "Na Escola " & dadosEscola.NomeEscola & ", NIF " & dadosEscola.NIF & ", o auxilio de correção de cêntimos, não conseguiu retificar os seguintes compromissos:<br />" & ComprPorCorrigir

            ' Wraps the message with the school name and NIF in bold and the application revision
            ' number, so each report identifies the school and build that produced it.
            bodystr = "<b>{0} ({1})</b> <br /><br /> {2} <br /><br /> r{3}".FormatWith(dadosEscola.NomeEscola, CStr(dadosEscola.NIF), bodystr, My.Application.Info.Version.Revision)

            Mail_.Send(Conf.Smtp, Conf.LoginSMTP, Conf.PasswSMTP, Conf.PortaSMTP, Conf.SMTPEnableSSL, subjectStr, bodystr, {e_mail_galmelio}, {strbd})

        End Sub


        Public Property TipoRegLOG_Vencimentos As String

        ''' <summary>
        ''' Creates the TmpRegArredVencimentos work table with its column types first. It then
        ''' corrects analytic salary entries, then cancelled ones, and only afterwards optionally
        ''' sends the report.
        ''' </summary>
        Public Sub Corrige_2CasasDecimaisVencimentos(IdEscola As Integer, NIFEscola As String, AnoEconomico As Integer, UtilizadorLOG As String, EnviarEmailParaGalmelio As Boolean)

            Dim campos_formats As New Dictionary(Of String, String)
            campos_formats.Add("Fk_LancamentoPOC", "INT")
            campos_formats.Add("ValorDebito", "FLOAT")
            campos_formats.Add("ValorCredito", "FLOAT")
            campos_formats.Add("Fk_CargaHoraVenc", "INT")
            campos_formats.Add("CustoTipologia", "FLOAT")
            campos_formats.Add("NumLanc", "INT")
            campos_formats.Add("FkFolhaVenc", "INT")
            campos_formats.Add("FkCargaHora", "INT")
            campos_formats.Add("DataLanc", "DATETIME")
            campos_formats.Add("ContaPOC", "VARCHAR(100)")
            UtilService.CriaTabela("TmpRegArredVencimentos", campos_formats, "")

            '' GET BD
            CorrigeCasasDecimaisAnaliticaVencimentos(IdEscola, AnoEconomico, UtilizadorLOG)

            '' ANULACOES
            Arredonda2CasasDecimaisVencimentosAnulados(AnoEconomico, UtilizadorLOG)

            If EnviarEmailParaGalmelio Then
                ' Any exception while sending is discarded, so the corrections already made stand
                ' and the call still completes.
                Try
                    ' EMAIL
                    EnviaEmail_VencimentosNaoCorrigidos(NIFEscola, UtilizadorLOG)
                Catch ex As Exception

                End Try
            End If

        End Sub

    End Class

End Namespace
