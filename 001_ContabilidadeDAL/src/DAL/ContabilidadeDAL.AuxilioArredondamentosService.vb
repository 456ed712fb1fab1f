' Corrects cent-level rounding differences in opening-balance entries, lists the years where that
' correction was not done, and keeps a one-time copy of analytic closing entries. The two rounding
' methods round each entry's debit and credit to two decimals, sum them, and push the difference
' into one chosen entry, which they return through LancAcerto. GetSaldosIniciaisNaoCorrigidos
' reads opening-balance log records for a year, and EnviaEmail_SaldosIniciasNaoCorrigidos mails
' them as HTML when any exist. GuardaCopiaDadosEncerramentoAnalitica copies a year's analytic
' closing entries into a table named after that year, using SELECT INTO.
Imports System.Data
Imports System.Data.SqlClient
Imports SubSonic
Imports System.Text
Imports ContabilidadeDAL.DAL
Imports ContabilidadeDAL.DALDTOs
Imports ContabilidadeDAL.DALContab
Imports GalmelioDal.DALENSINOBASICO
Imports MilaLia.Core
Imports MilaLia.Core.Extensions
Imports MilaLia.Core.Extensions.Data

Namespace DAL
    Partial Public Class AuxilioArredondamentosService


#Region "Arredonda Centimos - Saldos iniciais"

        ''' <summary>
        ''' Balances the rounded debit and credit totals by changing the credit of one entry. With
        ''' Analitica False it uses accounts not starting with 9 and prefers credited 48 accounts,
        ''' then 88. With Analitica True it uses accounts starting with 9 and credited 90 accounts.
        ''' It returns False when no candidate exists, even if the totals already match, or when the
        ''' correction would leave a negative credit. On a zero difference it returns True and
        ''' leaves LancAcerto untouched.
        ''' </summary>
        Private Function FazAcertoCasasDecimaisSI(ByRef LstLanc As List(Of DTOLancamentoContaPOC), Analitica As Boolean, ByRef LancAcerto As DTOLancamentoContaPOC) As Boolean

            Dim LstLCC As New List(Of DTOLancamentoContaPOC)
            Dim diferenca As Decimal = 0

            If Analitica = False Then

                'Entidades
                'a diferença não pode ser feita na conta de ativo do fim do ano (23),
                'pois isto faz com que este ativo fique diferente do ativo no balanço (isto acontece porque a diferença é criada por causa do arredondamento, e portanto é um "ativo" que não existe)
                Dim LstLancE As List(Of DTOLancamentoContaPOC) = LstLanc.FindAll(Function(x) Not Left(x._ContaPOC, 1) = "9")

                ' Each value is rounded before summing, so diferenca is the gap between the
                ' rounded totals, and the adjusted entry closes exactly that gap.
                Dim SomaD As Decimal = LstLancE.Sum(Function(x) UtilService.Arredonda(CDec(x._ValorDebito), 2))
                Dim SomaC As Decimal = LstLancE.Sum(Function(x) UtilService.Arredonda(CDec(x._ValorCredito), 2))

                diferenca = SomaD - SomaC                                                                                                                                     'caso exista diferença nas contas ""resultados transitados"" ou ""reservas" (na moeda do Euro),

                ' Only entries with a nonzero credit qualify, because the fix is applied on the
                ' credit side.
                LstLCC = LstLancE.FindAll(Function(x) Not x._ValorCredito = 0 And Left(x._ContaPOC, 2) = "48")                                                              '48 - "resultados transitados"

                If LstLCC.Count = 0 Then LstLCC = LstLancE.FindAll(Function(x) Not x._ValorCredito = 0 And Left(x._ContaPOC, 2) = "88")                                 '88 - "reservas" (na moeda do Euro)

                If LstLCC.Count = 0 Then Return False

            Else
                Dim LstLancA As List(Of DTOLancamentoContaPOC) = LstLanc.FindAll(Function(x) Left(x._ContaPOC, 1) = "9")

                Dim SomaD As Decimal = LstLancA.Sum(Function(x) UtilService.Arredonda(CDec(x._ValorDebito), 2))
                Dim SomaC As Decimal = LstLancA.Sum(Function(x) UtilService.Arredonda(CDec(x._ValorCredito), 2))

                diferenca = SomaD - SomaC


                LstLCC = LstLancA.FindAll(Function(x) Not x._ValorCredito = 0 And Left(x._ContaPOC, 2) = "90")                                                              '90

                If LstLCC.Count = 0 Then Return False

            End If


            ' A negative difference means credits exceed debits, so the largest credit is reduced.
            ' Example: debits 100.00 and credits 100.01 give diferenca -0.01, so a largest credit
            ' of 50.00 becomes 49.99 and both totals become 100.00.
            If diferenca < 0 Then

                Dim max = LstLCC.Max(Function(x) x._ValorCredito)
                Dim LancM = LstLCC.Find(Function(x) x._ValorCredito = max)
                If LancM Is Nothing Then Return False

                ' A correction larger than the chosen credit is refused rather than producing a
                ' negative credit.
                If LancM._ValorCredito + Convert.ToDouble(diferenca) < 0 Then Return False

                LancM._ValorCredito = UtilService.Arredonda(LancM._ValorCredito + Convert.ToDouble(diferenca), 2)

                LancAcerto = LancM

            ElseIf diferenca > 0 Then

                ' Here debits exceed credits, so the surplus is added to the smallest credit.
                ' Adding a positive amount cannot make the credit negative, so there is no guard.
                Dim min = LstLCC.Min(Function(x) x._ValorCredito)
                Dim LancM = LstLCC.Find(Function(x) x._ValorCredito = min)
                If LancM Is Nothing Then Return False

                LancM._ValorCredito = UtilService.Arredonda(LancM._ValorCredito + Convert.ToDouble(diferenca), 2)

                LancAcerto = LancM

            End If

            Return True

        End Function


        ''' <summary>
        ''' Mirrors FazAcertoCasasDecimaisSI for reversed entries. The candidates are entries in the
        ''' same accounts with a nonzero debit, and the difference is taken off the debit side
        ''' instead of added to the credit side. Return values and the zero-difference case behave
        ''' the same way.
        ''' </summary>
        Private Function FazAcertoCasasDecimaisSI_Anulados(ByRef LstLanc As List(Of DTOLancamentoContaPOC), Analitica As Boolean, ByRef LancAcerto As DTOLancamentoContaPOC) As Boolean

            Dim LstLCC As New List(Of DTOLancamentoContaPOC)
            Dim diferenca As Decimal = 0

            If Analitica = False Then

                'Entidades
                'a diferença não pode ser feita na conta de ativo do fim do ano (23),
                'pois isto faz com que este ativo fique diferente do ativo no balanço (isto acontece porque a diferença é criada por causa do arredondamento, e portanto é um "ativo" que não existe)
                Dim LstLancE As List(Of DTOLancamentoContaPOC) = LstLanc.FindAll(Function(x) Not Left(x._ContaPOC, 1) = "9")

                Dim SomaD As Decimal = LstLancE.Sum(Function(x) UtilService.Arredonda(CDec(x._ValorDebito), 2))
                Dim SomaC As Decimal = LstLancE.Sum(Function(x) UtilService.Arredonda(CDec(x._ValorCredito), 2))

                diferenca = SomaD - SomaC                                                                                                                                     'caso exista diferença nas contas ""resultados transitados"" ou ""reservas" (na moeda do Euro),

                LstLCC = LstLancE.FindAll(Function(x) Not x._ValorDebito = 0 And Left(x._ContaPOC, 2) = "48")                                                               '48 - "resultados transitados"

                If LstLCC.Count = 0 Then LstLCC = LstLancE.FindAll(Function(x) Not x._ValorDebito = 0 And Left(x._ContaPOC, 2) = "88")                                  '88 - "reservas" (na moeda do Euro)

                If LstLCC.Count = 0 Then Return False

            Else
                Dim LstLancA As List(Of DTOLancamentoContaPOC) = LstLanc.FindAll(Function(x) Left(x._ContaPOC, 1) = "9")

                Dim SomaD As Decimal = LstLancA.Sum(Function(x) UtilService.Arredonda(CDec(x._ValorDebito), 2))
                Dim SomaC As Decimal = LstLancA.Sum(Function(x) UtilService.Arredonda(CDec(x._ValorCredito), 2))

                diferenca = SomaD - SomaC


                LstLCC = LstLancA.FindAll(Function(x) Not x._ValorDebito = 0 And Left(x._ContaPOC, 2) = "90")                                                               '90

                If LstLCC.Count = 0 Then Return False

            End If


            ' Debits exceed credits, so the largest debit is reduced. Example: debits 100.02 and
            ' credits 100.00 give diferenca 0.02, so a largest debit of 60.00 becomes 59.98.
            If diferenca > 0 Then

                Dim max = LstLCC.Max(Function(x) x._ValorDebito)
                Dim LancM = LstLCC.Find(Function(x) x._ValorDebito = max)
                If LancM Is Nothing Then Return False

                If LancM._ValorDebito - Convert.ToDouble(diferenca) < 0 Then Return False

                LancM._ValorDebito = UtilService.Arredonda(LancM._ValorDebito - Convert.ToDouble(diferenca), 2)

                LancAcerto = LancM

            ElseIf diferenca < 0 Then

                ' Credits exceed debits, so subtracting the negative difference raises the
                ' smallest debit by its size.
                Dim min = LstLCC.Min(Function(x) x._ValorDebito)
                Dim LancM = LstLCC.Find(Function(x) x._ValorDebito = min)
                If LancM Is Nothing Then Return False

                LancM._ValorDebito = UtilService.Arredonda(LancM._ValorDebito - Convert.ToDouble(diferenca), 2)

                LancAcerto = LancM

            End If

            Return True

        End Function

        ''' <summary>
        ''' Builds one HTML message from every log record returned for the year and sends it to a
        ''' fixed support address, using the SMTP settings of configuration 1. Nothing is sent when
        ''' there are no records.
        ''' </summary>
        Public Sub EnviaEmail_SaldosIniciasNaoCorrigidos(AnoEconomico As Integer, NIFEscola As String, UtilizadorLOG As String)
            'se tiver anomalias envia email

            Dim AnomaliasLst As List(Of String) = GetSaldosIniciaisNaoCorrigidos(AnoEconomico)
            If AnomaliasLst.Count = 0 Then Exit Sub

            Dim SBAnomalias As New StringBuilder
            For Each item As String In AnomaliasLst : SBAnomalias.AppendLine(item) : Next
            Dim msg As String = SBAnomalias.ToString

            ' Records made only of whitespace still reach the list, so this skips the send when
            ' they add up to no visible text.
            If msg.Trim.Length > 0 Then

                Dim EscoServ As New DAL.EscolaService
                Dim DadosEscola As DTODadosEscola = EscoServ.GetValoresDTODadosEscola(1, UtilizadorLOG)

                Dim Email As New InovarServices.GLOBAL_.EmailService

                Dim Config As New InovarDal.DALENSINOBASICO.Configuracao(1)

                Dim Titulo As String = "Saldos iniciais que não foi feita correção de cêntimos no ano " & AnoEconomico

                Dim Assunto As String = Nothing
                Dim emailDestinatario As String = "suporte@empresa.example"

                Dim m As String = "Na Escola " & DadosEscola.NomeEscola & ", NIF " & DadosEscola.NIF & ", o auxilio de correção de cêntimos de saldos iniciais não foi efectuado:<br />" & msg

                ' FormatWith fills the placeholders with the school name, the NIF, the text above
                ' and the application's revision number, so the mail shows which build reported
                ' it.
                Dim Mensagem As String = "<b>{0} ({1})</b> <br /><br /> {2} <br /><br /> r{3}".FormatWith(DadosEscola.NomeEscola, CStr(DadosEscola.NIF), m, My.Application.Info.Version.Revision)


                Dim resultado As Boolean = Email.Send(Config.Smtp, Config.LoginSMTP, Config.PasswSMTP, Config.PortaSMTP, Config.SMTPEnableSSL, Titulo _
                                             , Mensagem, New String() {emailDestinatario}, New String() {Assunto})

            End If

        End Sub

        ''' <summary>
        ''' Returns the non-empty RegistoLOG texts of log rows whose TipoLOG matches
        ''' TipoRegLOG_SaldosIniciais and whose AnoEconomico equals the given year. An empty list
        ''' means there is nothing to report.
        ''' </summary>
        Public Function GetSaldosIniciaisNaoCorrigidos(AnoEconomico As Integer) As List(Of String)

            ' Like uses the type value as the pattern, so any wildcard characters it contains
            ' widen the match.
            Dim dt As DataTable = _
                DB.Select(D_LOG.Columns.RegistoLOG _
                        ).From(D_LOG.Schema _
                        ).Where(D_LOG.Columns.TipoLOG).Like(TipoRegLOG_SaldosIniciais) _
                        .And(D_LOG.Columns.AnoEconomico).IsEqualTo(AnoEconomico _
                        ).ExecuteDataSet.Tables(0)


            Dim lst As New List(Of String)
            For Each r As DataRow In dt.Rows

                ' Null or missing values fall back to an empty string and are then skipped.
                Dim RegistoLOG As String = DataRows.Try(Of String)(r, D_LOG.Columns.RegistoLOG, "")
                If String.IsNullOrEmpty(RegistoLOG) Then Continue For

                lst.Add(RegistoLOG)

            Next

            Return lst


        End Function

#End Region

        Public Property TipoRegLOG_EncerrAnalitica As String

        ''' <summary>
        ''' Takes a snapshot of the analytic closing entries for one school and year. A year of 0
        ''' means there is no closing year, and the method does nothing.
        ''' </summary>
        Public Sub GuardaCopiaDadosEncerramentoAnalitica(IdEscola As Integer, AnoEncerrAnalitica As Integer)

            If AnoEncerrAnalitica = 0 Then Exit Sub

            ' Example: year 2023 gives tmpEncerrAnLanc2023. The name holds only the year, so once
            ' the table exists no later call for that year copies again, whatever the IdEscola.
            Dim NomeTabelaTmp As String = "tmpEncerrAnLanc" & AnoEncerrAnalitica
            Dim TabelaExiste As Boolean = UtilService.VerificaExisteTabela(NomeTabelaTmp)


            If Not TabelaExiste Then

                Dim TabelaLancamentosPOC = UtilsSNCService.GetTableNameLancamentosPOC(AnoEncerrAnalitica)

                ' SELECT INTO creates the table from that year's entries table, and it fails if
                ' the table already exists, which the check above avoids. _NomeTabelaPCampos is
                ' put in front of each column name.
                Dim msSQL As String = "SELECT * INTO " & NomeTabelaTmp & " FROM " & TabelaLancamentosPOC._NomeTabela & " "
                msSQL &= "WHERE " & TabelaLancamentosPOC._NomeTabelaPCampos & "AnoEncerrAnalitica = " & AnoEncerrAnalitica _
                    & " AND " & TabelaLancamentosPOC._NomeTabelaPCampos & "FK_Escola = " & IdEscola & " "
                ' Only the two analytic closing entry types are copied. FormatWith below fills in
                ' their short codes.
                msSQL &= "AND " & TabelaLancamentosPOC._NomeTabelaPCampos & "CodigoTipoLancamento IN ('{0}','{1}') "

                msSQL = msSQL.FormatWith(OrigemLancamento.ANALITICAENCERRAMENTO.NomeReduzido, OrigemLancamento.ANALITICAENCERRAMENTOCINDIRETO.NomeReduzido)

                ' Runs on the accounting connection with no parameters, since every value is
                ' already in the SQL text.
                SQL.X(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, msSQL, SQL.EmptyParam)


            End If


        End Sub


    End Class

End Namespace
