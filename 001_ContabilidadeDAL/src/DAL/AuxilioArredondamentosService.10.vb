' Corrects cent-level rounding gaps in lists of debit or credit postings, and reports
' analytic-closing records whose cent correction was not made. FazAcertoCasasDecimaisDebCred
' compares a rounded target total with the sum of the rounded amounts on one side. It then puts
' the whole difference onto a single posting. GetEncerramentoAnaliticaNaoCorrigidos reads the
' matching log texts for an economic year, and EnviaEmail_EncerramentoAnaliticaNaoCorrigidos joins
' them into an HTML message and sends it by email. DadosArredondamento is a plain holder for one
' posting's rounding data.
Imports System.Web
Imports ContabilidadeDAL.DALContab
Imports ContabilidadeDAL.DAL
Imports ContabilidadeDAL.DALDTOs
Imports MilaLia.Core.Extensions

Namespace DAL
Partial Public Class AuxilioArredondamentosService

#Region "Funcoes Auxiliares"

    ''' <summary>
    ''' Returns False when the list is empty, when no posting has a positive value on the chosen
    ''' side, or when a reduction would turn the amount negative; in those cases LancAcerto is left
    ''' untouched. It returns True otherwise, including when the difference is zero; then nothing
    ''' changes and LancAcerto keeps what the caller passed. The adjusted posting is an element of
    ''' LstLanc, so the change shows in the caller's list.
    ''' </summary>
    Private Function FazAcertoCasasDecimaisDebCred(ByRef LstLanc As List(Of DTOLancamentoContaPOC), ValorNoCredito As Boolean,
                                                   TotalArred As Decimal, ByRef LancAcerto As DTOLancamentoContaPOC) As Boolean
        If LstLanc.Count = 0 Then
            Return False
        End If

        Dim Resto As Decimal = 0

        If ValorNoCredito Then
            ' Only postings with a positive credit take part; zero credits are neither summed nor
            ' adjusted.
            Dim lst_val_Cred As List(Of DTOLancamentoContaPOC) = LstLanc.FindAll(Function(x) x._ValorCredito > 0)
            If lst_val_Cred.Count = 0 Then
                Return False
            End If
            Dim LancValMaior As List(Of DTOLancamentoContaPOC) = lst_val_Cred
            ' Each credit is rounded to two places before summing, so Resto is the gap between the
            ' target and the displayed amounts. Example: a target of 100.00 with credits 33.33,
            ' 33.33 and 33.33 gives 99.99 and Resto 0.01.
            Dim TotalCred = (From x In LancValMaior Select UtilService.Arredonda(CDec(x._ValorCredito), 2)).Sum
            Resto = TotalArred - TotalCred

            If Resto < 0 Then
                'tirar cêntimos (valor a mais)
                Dim LancValMaior_Aux = (From x In lst_val_Cred Select x._ValorCredito).Max
                ' Find returns the first posting holding the maximum, so with ties only the
                ' earliest one changes. Example: three credits of 33.34 against 100.00 give Resto
                ' -0.02, and the first becomes 33.32.
                Dim LancValMaior_ = lst_val_Cred.Find(Function(x) x._ValorCredito = LancValMaior_Aux)
                If LancValMaior_ Is Nothing Then
                    Return False 'não foi anulado (provavelmente bug)
                End If
                ' Refuses a reduction larger than the biggest credit, keeping every amount
                ' non-negative.
                If LancValMaior_._ValorCredito + Resto < 0 Then
                    Return False 'não foi anulado (não vai passar a valor negativo)
                End If
                LancValMaior_._ValorCredito = UtilService.Arredonda(LancValMaior_._ValorCredito + Resto, 2)
                LancAcerto = LancValMaior_

            ElseIf Resto > 0 Then
                'falta dar cêntimos para arrendondar (falta na sacola) 
                Dim LancValMenor_Aux = (From x In lst_val_Cred Select x._ValorCredito).Min
                ' Missing cents go to the smallest credit. In the 99.99 example, the first 33.33
                ' becomes 33.34. No negative check is needed here because Resto is positive.
                Dim LancValMenor_ = lst_val_Cred.Find(Function(x) x._ValorCredito = LancValMenor_Aux)
                If LancValMenor_ Is Nothing Then
                    Return False
                End If
                LancValMenor_._ValorCredito = UtilService.Arredonda(LancValMenor_._ValorCredito + Resto, 2)

                LancAcerto = LancValMenor_
            End If
        Else
            ' Mirrors the credit branch step for step, using _ValorDebito in place of
            ' _ValorCredito.
            Dim lst_val_Deb As List(Of DTOLancamentoContaPOC) = LstLanc.FindAll(Function(x) x._ValorDebito > 0)
            If lst_val_Deb.Count = 0 Then
                Return False
            End If
            Dim LancValMaior As List(Of DTOLancamentoContaPOC) = lst_val_Deb
            Dim TotalDeb = (From x In LancValMaior Select UtilService.Arredonda(CDec(x._ValorDebito), 2)).Sum
            Resto = TotalArred - TotalDeb

            If Resto < 0 Then
                'tirar cêntimos (valor a mais)
                Dim LancValMaior_Aux = (From x In lst_val_Deb Select x._ValorDebito).Max
                Dim LancValMaior_ = lst_val_Deb.Find(Function(x) x._ValorDebito = LancValMaior_Aux)
                If LancValMaior_ Is Nothing Then
                    Return False
                End If
                If LancValMaior_._ValorDebito + Resto < 0 Then
                    Return False 'não foi anulado (não vai passar a valor negativo)
                End If
                LancValMaior_._ValorDebito = UtilService.Arredonda(LancValMaior_._ValorDebito + Resto, 2)

                LancAcerto = LancValMaior_

            ElseIf Resto > 0 Then
                'falta dar cêntimos para arrendondar (falta na sacola) 
                Dim LancValMenor_Aux = (From x In lst_val_Deb Select x._ValorDebito).Min
                Dim LancValMenor_ = lst_val_Deb.Find(Function(x) x._ValorDebito = LancValMenor_Aux)
                If LancValMenor_ Is Nothing Then
                    Return False
                End If
                LancValMenor_._ValorDebito = UtilService.Arredonda(LancValMenor_._ValorDebito + Resto, 2)

                LancAcerto = LancValMenor_
            End If
        End If

        Return True

    End Function

#End Region

#Region "ENVIO de EMAILs DE BUGS"

    ''' <summary>
    ''' Returns at once when the year has no uncorrected records. AnoEncerramentoAnalitica appears
    ''' only in the subject, while the query uses AnoEconomico.
    ''' </summary>
    Public Sub EnviaEmail_EncerramentoAnaliticaNaoCorrigidos(AnoEconomico As Integer, NIFEscola As String, AnoEncerramentoAnalitica As Integer, UtilizadorLOG As String)
        Dim Lst1 = GetEncerramentoAnaliticaNaoCorrigidos(AnoEconomico)
        If Lst1.Count = 0 Then
            Return
        End If
        Dim strB As New Text.StringBuilder
        For Each sl In Lst1
            strB.AppendLine(sl)
        Next
        Dim str_ = strB.ToString

        ' Reached only when at least one non-empty text exists, since the query drops empty ones.
        ' School data is always read with id 1.
        If str_.Trim.Length > 0 Then
            Dim EscolaService_ As New EscolaService
            Dim DadosEscola = EscolaService_.GetValoresDTODadosEscola(1, UtilizadorLOG)
            Dim EmailService_ As New InovarServices.GLOBAL_.EmailService
            Dim cf As New InovarDal.DALENSINOBASICO.Configuracao(1)
            Dim dest1 As String = "Encerramento de Analitica (" & AnoEncerramentoAnalitica & ") que não foi feita correção de cêntimos"

            Dim from As String = Nothing
            Dim dest As String = "suporte@empresa.example"
            Dim body_ As String = "Na Escola " & DadosEscola.NomeEscola & ", NIF " & DadosEscola.NIF & ", o auxilio de correção de cêntimos de encerramento de analitica não foi efectuado:<br />" & str_
            ' The HTML body shows the school name and tax number in bold, then the explanatory
            ' text with the records, then the application revision number after an r.
            Dim mail_body = "<b>{0} ({1})</b> <br /><br /> {2} <br /><br /> r{3}".FormatWith(DadosEscola.NomeEscola, CStr(DadosEscola.NIF), body_, My.Application.Info.Version.Revision)
            EmailService_.Send(cf.Smtp, cf.LoginSMTP, cf.PasswSMTP, cf.PortaSMTP, cf.SMTPEnableSSL, dest1, mail_body, New String() {dest}, New String() {from})
        End If
    End Sub

    Public Function GetEncerramentoAnaliticaNaoCorrigidos(AnoEconomico As Integer) As List(Of String)
        ' Fetches only the log text column, for rows whose type matches TipoRegLOG_EncerrAnalitica
        ' through Like and whose economic year equals the argument.
        Dim DtContasCorrentePassivo = DB.Select(D_LOG.Columns.RegistoLOG) _
                                       .From(D_LOG.Schema) _
                                       .Where(D_LOG.Columns.TipoLOG).Like(TipoRegLOG_EncerrAnalitica) _
                                       .And(D_LOG.Columns.AnoEconomico).IsEqualTo(AnoEconomico) _
                                       .ExecuteDataSet.Tables(0)

        Dim toReturn As New List(Of String)

        For Each row As DataRow In DtContasCorrentePassivo.Rows
            ' Reads the text with an empty-string fallback; null or empty texts are skipped, so
            ' the result holds only non-empty entries and may itself be empty.
            Dim Txt = MilaLia.Core.Extensions.Data.DataRows.Try(row, D_LOG.Columns.RegistoLOG, "")
            If String.IsNullOrEmpty(Txt) Then
                Continue For
            End If
            toReturn.Add(Txt)
        Next

        Return toReturn
    End Function

#End Region

    ''' <summary>
    ''' Holds one posting's rounding data. The constructor sets every property except
    ''' ValorNoCredito, which stays False until assigned. Valor is a Double, unlike the Decimal
    ''' amounts adjusted above.
    ''' </summary>
    Public Class DadosArredondamento

        Public Sub New(PkLanc As Integer, IdEncargo As Integer, Conta As String, Valor As Double, PkAnalitica As Integer,
                       NumLancamento As Integer, FkCargaHorar As Integer, FkAmortizacao As Integer, FkAbate As Integer)
            Me.PkLanc = PkLanc
            Me.IdEncargo = IdEncargo
            Me.Conta = Conta
            Me.Valor = Valor
            Me.PkAnalitica = PkAnalitica
            Me.NumLancamento = NumLancamento
            Me.FkCargaHorar = FkCargaHorar
            Me.FkAmortizacao = FkAmortizacao
            Me.FkAbate = FkAbate
        End Sub

        Public Property PkLanc As Integer
        Public Property IdEncargo As Integer
        Public Property Conta As String
        Public Property Valor As Double
        Public Property PkAnalitica As Integer
        Public Property NumLancamento As Integer
        Public Property FkCargaHorar As Integer
        Public Property FkAmortizacao As Integer
        Public Property ValorNoCredito As Boolean
        Public Property FkAbate As Integer

    End Class

End Class
End Namespace
