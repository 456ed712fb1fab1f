' Sends mail over SMTP and keeps a record of sends with attachments in the accounting database.
' Each send method resolves server, login, password, port and SSL through the Get_ helpers, which
' use the appSettings defaults when an argument is empty. It then chooses the From address with
' GetFromAddress and stamps a fresh Message-Id before sending. SendEmail returns only the
' exception message, while SendEmailComAnexos stores every attempt through SaveEmailEnviado,
' success or not. GetEmailsEnviados reads those records back for a school, loading each email's
' files through GetListaAnexosEmailEnviado and showing the user's name in place of the stored user
' type when a name is found.
Imports System.Net
Imports System.Net.Mail
Imports InovarServices.GLOBAL_
Imports MilaLia.Core
Imports MilaLia.Core.Extensions
Imports MilaLia.Core.Extensions.Data
Imports ContabilidadeDAL.DAL
Imports ContabilidadeDAL.DALDTOs

Namespace EMAIL
''' <summary>
''' Sends mail through SMTP. Empty settings fall back to the defaults below, and sent mail with
''' attachments is logged.
''' </summary>
Public Class EmailService

#Region "Valores por omissão do envio por SMTP (appSettings SMTPServidor, SMTPLogin, SMTPPassword)"
    ''' <summary>
    ''' These are read once, when the class is first used, so later changes to the configuration are
    ''' not seen by this AppDomain.
    ''' </summary>
    Shared ReadOnly _smtp As String = System.Configuration.ConfigurationManager.AppSettings("SMTPServidor")
    Shared ReadOnly _login As String = System.Configuration.ConfigurationManager.AppSettings("SMTPLogin")
    Shared ReadOnly _pass As String = System.Configuration.ConfigurationManager.AppSettings("SMTPPassword")
    ''' <summary>
    ''' This port is used when the caller passes an empty string or "0".
    ''' </summary>
    Const _port As Integer = 587
    Const _ssl As Boolean = 1
#End Region

#Region "Funções Get_"
    ''' <summary>
    ''' In VB a Nothing string compares equal to "", so a null argument also falls back to the
    ''' configured server.
    ''' </summary>
    Private Function Get_SMTP(ByVal smtp As String) As String
        If smtp = "" Then Return _smtp
        Return smtp

    End Function

    ''' <summary>
    ''' The fallback works the same way, to the SMTPLogin setting. Callers pass the result on to
    ''' Get_SSL and GetFromAddress, so this choice also decides SSL and the sender.
    ''' </summary>
    Private Function Get_Login(ByVal login As String) As String
        If login = "" Then Return _login
        Return login

    End Function

    Private Function Get_Pass(ByVal pass As String) As String
        If pass = "" Then Return _pass
        Return pass

    End Function

    ''' <summary>
    ''' Returns 587 for "", Nothing or "0". Any other text is converted to Integer on return, so
    ''' "25" gives 25, and non-numeric text throws, which the sending methods catch and report as
    ''' their error.
    ''' </summary>
    Private Function Get_Port(ByVal port As String) As Integer
        If port = "" OrElse port = "0" Then Return _port
        Return port

    End Function

    ''' <summary>
    ''' Receives the already-resolved login, so SSL is forced on both when the caller left the login
    ''' empty and when it passed the configured login explicitly. Only a different login lets usaSSL
    ''' decide. For example, a login of "" resolves to the default, so an ssl of False still yields
    ''' True.
    ''' </summary>
    Private Function Get_SSL(ByVal ssl As Boolean,
                             ByVal login As String) As Boolean
        If login = _login Then Return 1
        Return ssl

    End Function
#End Region

#Region "Funções de Envio de Email"
    ''' <summary>
    ''' Faz o envio do email pelo Servidor SMTP
    ''' </summary>
    ''' <returns>String vazia se o email for enviado com sucesso. Caso contrário contém o erro associado ao envio</returns>
    Public Function SendEmail(servidorSMTP As String,
                              loginSMTP As String,
                              passwSMTP As String,
                              assunto As String,
                              emailDe As String,
                              emailPara As String,
                              mensagem As String,
                              usaSSL As Boolean,
                              portaSMTP As String) As String

        ' Any failure, from building the client or the addresses to the send itself, becomes a
        ' returned message instead of an exception. An empty result means success.
        Try
            Dim smtpParaUsar As String = Get_SMTP(servidorSMTP)

            Using smtpCliente As New SmtpClient(smtpParaUsar)
                smtpCliente.DeliveryMethod = SmtpDeliveryMethod.Network
                Dim Login As String = Get_Login(loginSMTP)
                Dim PassWord As String = Get_Pass(passwSMTP)
                smtpCliente.Port = Get_Port(portaSMTP)
                smtpCliente.EnableSsl = Get_SSL(usaSSL, Login)

                smtpCliente.UseDefaultCredentials = False
                smtpCliente.DeliveryMethod = SmtpDeliveryMethod.Network
                smtpCliente.Credentials = New NetworkCredential(Login, Get_Pass(passwSMTP))
                ' From is the SMTP login when it validates as an address, otherwise emailDe.
                ' emailDe always goes into Reply-To, so replies reach the caller's address either
                ' way.
                Dim fromAddress As String = GetFromAddress(Login, emailDe)
                Dim mailMessage As New MailMessage(fromAddress, emailPara, assunto, mensagem)
                mailMessage.ReplyToList.Add(New MailAddress(emailDe))
                mailMessage.IsBodyHtml = False

                ' This runs once the client exists because the Message-Id domain is taken from its
                ' Host, the resolved server name.
                SetMessageId(mailMessage, smtpCliente)

                smtpCliente.Send(mailMessage)
            End Using
        Catch ex As Exception
            Return ex.Message
        End Try

        Return ""
    End Function

    Public Shared Function GetFromAddress(smtpLogin As String, fromFallbackAddress As String) As String

        ' When the login fails the EEmailValido check, the fallback address is returned unchanged
        ' and is not validated here.
        Return If(InovarServices.GLOBAL_.EmailService.EEmailValido(smtpLogin, True), smtpLogin, fromFallbackAddress)

    End Function

    ''' <summary>
    ''' Unlike SendEmail, the body is HTML and a failure returns ex.ToString, with the exception
    ''' type and stack as well as the message. The attempt is always recorded through
    ''' SaveEmailEnviado, success or not.
    ''' </summary>
    Public Function SendEmailComAnexos(FKEscola As Integer,
                                       nomeEscola As String,
                                       DadosEmail As DTOEmailEnviado,
                                       smtp As String,
                                       loginSMTP As String,
                                       passwSMTP As String,
                                       portaSMTP As String,
                                       usaSSL As Boolean,
                                       PKUtilizador As Integer,
                                       TipoUtilizador As String,
                                       EnderecoIP As String,
                                       UtilizadorLOG As String) As String

        Dim EnvioComSucesso As Boolean = False
        Dim ErroExcecao As String = ""

        Try
            Dim DalService As New DAL.UtilService()

            'ENVIAR O EMAIL
            Dim smtpParaUsar As String = Get_SMTP(smtp)
            Using smtpCliente As New SmtpClient(smtpParaUsar)
            smtpCliente.Port = Get_Port(portaSMTP)
            Dim Login As String = Get_Login(loginSMTP)
            ' This passes the resolved Login, so when loginSMTP is empty From is the default login,
            ' the account that authenticates.
            Dim EmailFrom As String = GetFromAddress(Login, DadosEmail._EmailDe)
            smtpCliente.EnableSsl = Get_SSL(usaSSL, Login)
            smtpCliente.UseDefaultCredentials = False
            smtpCliente.DeliveryMethod = SmtpDeliveryMethod.Network

            smtpCliente.Credentials = New NetworkCredential(Login, Get_Pass(passwSMTP))

            Using msgEmail As New MailMessage(EmailFrom, DadosEmail._EmailPara, DadosEmail._AssuntoEmail, DadosEmail._TextoEmail)
            ' Reply-To carries the school name as its display name, while From stays the
            ' login-or-fallback address.
            msgEmail.ReplyToList.Add(New MailAddress(DadosEmail._EmailDe, nomeEscola))
            msgEmail.IsBodyHtml = True

            For Each rowAnexo As DTOAnexoEmail In DadosEmail._AnexosEmail
                ' Each attachment becomes a stream over its stored bytes, named by Nome_Anexo.
                ' Disposing msgEmail at the end of its Using disposes these attachments too.
                Dim F_Anexo As IO.Stream = DalService.ByteArrayToStream(rowAnexo.Ficheiro_Anexo)
                Dim A_Anexo As New Attachment(F_Anexo, rowAnexo.Nome_Anexo)
                msgEmail.Attachments.Add(A_Anexo)
            Next

            SetMessageId(msgEmail, smtpCliente)
            smtpCliente.Send(msgEmail)
            End Using
            End Using

            ' This is reached only when Send returned without throwing.
            EnvioComSucesso = True
        Catch ex As Exception
            ErroExcecao = ex.ToString
        End Try

        DadosEmail._EnvioSucesso = EnvioComSucesso
        DadosEmail._ErroEnvio = ErroExcecao
        ' The save runs outside the Try, so a database failure here reaches the caller even after
        ' a successful send.
        SaveEmailEnviado(DadosEmail, FKEscola, PKUtilizador, TipoUtilizador, EnderecoIP, UtilizadorLOG)

        ' The result is an empty string on success, as in SendEmail.
        Return ErroExcecao
    End Function
#End Region

#Region "Load Emails Enviados"
    ''' <summary>
    ''' Returns an empty list without querying when neither supplier key is positive. With both
    ''' keys, rows match either one: FKFornecedor=12 and FKFornecedorASE=7 add (FK_Fornecedor = 12)
    ''' OR (FK_FornecedorAse = 7). With only 12 positive, just the first clause is added.
    ''' </summary>
    Public Function GetEmailsEnviados(FKEscola As Integer, FKFornecedor As Integer, FKFornecedorASE As Integer) As List(Of DTOEmailEnviado)
        Dim Res As New List(Of DTOEmailEnviado)

        Dim StrSql As String = "SELECT * "
        StrSql += "FROM " + DALContab.Tables.D_EmailEnviado + " "
        StrSql += "WHERE (" + DALContab.D_EmailEnviado.FK_EscolaColumn.QualifiedName + " = " + CStr(FKEscola) + ") "
        If FKFornecedor > 0 AndAlso FKFornecedorASE > 0 Then
            StrSql += "AND ((" + DALContab.D_EmailEnviado.FK_FornecedorColumn.QualifiedName + " = " + CStr(FKFornecedor) + ") OR (" + DALContab.D_EmailEnviado.FK_FornecedorAseColumn.QualifiedName + " = " + CStr(FKFornecedorASE) + "))  "
        ElseIf FKFornecedor > 0 Then
            StrSql += "AND (" + DALContab.D_EmailEnviado.FK_FornecedorColumn.QualifiedName + " = " + CStr(FKFornecedor) + ") "
        ElseIf FKFornecedorASE > 0 Then
            StrSql += "AND (" + DALContab.D_EmailEnviado.FK_FornecedorAseColumn.QualifiedName + " = " + CStr(FKFornecedorASE) + ") "
        Else
            Return Res
        End If

        ' Rows come back newest first.
        StrSql += "ORDER BY " + DALContab.D_EmailEnviado.DataEnvioColumn.QualifiedName + " DESC "
        Dim DTEmails As DataTable = SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, StrSql, SQL.EmptyParam)

        'Colocar aqui obtenção dos nomes e mudar no DTO o TipoUtilizador
        Dim ListaPKUtilizador = DataTables.Distinct(DTEmails, "FK_Utilizador").ToList()
        Dim DictNomeUtilByID As New Dictionary(Of Integer, String)
        If ListaPKUtilizador.Count > 0 Then
            StrSql = "SELECT FK_Utilizador, Nome FROM NomesUtilizadores WHERE (FK_Utilizador IN " + DAL.UtilService.BuildIN(ListaPKUtilizador, "") + ")"
            Dim dtNomesUtil = SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.BuildConnectionUtilizadores(), StrSql, SQL.EmptyParam)
            For Each dr As DataRow In dtNomesUtil.Rows
                Dim FK_Utilizador As Integer = DataRows.Try(dr, "FK_Utilizador", 0)
                Dim Nome As String = DataRows.Try(dr, "Nome", "")
                ' If the names table returns a key more than once, the first name seen is kept.
                If Not DictNomeUtilByID.ContainsKey(FK_Utilizador) Then DictNomeUtilByID.Add(FK_Utilizador, Nome)
            Next
        End If

        For Each dr As DataRow In DTEmails.Rows
            Dim FK_EmailEnviado As Integer = DataRows.Try(dr, "PK_EmailEnviado", 0)
            Dim ListaAnexos As New List(Of DTOAnexoEmail)
            ' Each email row runs its own attachment query, which also loads the stored file
            ' bytes.
            ListaAnexos = GetListaAnexosEmailEnviado(FK_EmailEnviado)

            'MUDANÇA DO NOME DO TIPO DE UTILIZADOR
            Dim NomeTipoUtil As String = DataRows.Try(dr, "TipoUtilizador", "")
            Dim PK_Util As Integer = DataRows.Try(dr, "FK_Utilizador", 0)
            ' The displayed user type becomes the user's name when one was found; otherwise the
            ' stored TipoUtilizador is kept.
            If DictNomeUtilByID.ContainsKey(PK_Util) Then NomeTipoUtil = DictNomeUtilByID(PK_Util)

            ' A missing DataEnvio is formatted from 1 January 1900 at midnight.
            Dim DataStr As String = DataRows.Try(dr, "DataEnvio", New Date(1900, 1, 1, 0, 0, 0)).To_ddmmyyyyhhmmss
            Res.Add(New DTOEmailEnviado(FK_EmailEnviado, DataRows.Try(dr, "FK_Fornecedor", 0), DataRows.Try(dr, "FK_FornecedorASE", 0), DataStr, NomeTipoUtil, DataRows.Try(dr, "EmailDe", ""), DataRows.Try(dr, "EmailPara", ""), DataRows.Try(dr, "Assunto", ""), DataRows.Try(dr, "TextoEmail", ""), DataRows.Try(dr, "NomeDestinatario", ""), DataRows.Try(dr, "EnvioComSucesso", False), DataRows.Try(dr, "ErroEnvio", ""), ListaAnexos))
        Next

        Return Res
    End Function

    Public Function GetListaAnexosEmailEnviado(IDEmailEnviado As Integer) As List(Of DTOAnexoEmail)
        Dim Res As New List(Of DTOAnexoEmail)

        Dim DTAnexos As DataSet = DALIMAGENS.DB.Select.From(DALIMAGENS.EmailEnviadoAnexoContabilidade.Schema).Where(DALIMAGENS.EmailEnviadoAnexoContabilidade.Columns.FK_EmailEnviado).IsEqualTo(IDEmailEnviado).ExecuteDataSet
        For Each dr As DataRow In DTAnexos.Tables(0).Rows
            Dim FileBytes As Byte() = Nothing
            ' A null blob yields Nothing rather than an empty array, so consumers of
            ' Ficheiro_Anexo must handle Nothing.
            If dr("FicheiroAnexo") IsNot DBNull.Value Then FileBytes = dr("FicheiroAnexo")
            Res.Add(New DTOAnexoEmail(DataRows.Try(dr, "PK_EmailEnviadoAnexo", 0), IDEmailEnviado, DataRows.Try(dr, "NomeAnexo", ""), FileBytes))
        Next

        Return Res
    End Function
#End Region

#Region "Save Email Enviado"
    Public Sub SaveEmailEnviado(email As DTOEmailEnviado,
                                FKEscola As Integer,
                                pkUtilizador As Integer,
                                tipoUtilizador As String,
                                ip As String,
                                UtilizadorLOG As String)

        Dim dbEmail As New DALContab.D_EmailEnviado
        dbEmail.FK_Escola = FKEscola
        dbEmail.FK_Fornecedor = email._FkFornecedor
        dbEmail.FK_FornecedorAse = email._FKFornecedorASE
        ' DataEnvio is stamped here with the server's local time, not taken from the DTO.
        dbEmail.DataEnvio = Now
        dbEmail.EmailDe = email._EmailDe
        dbEmail.EmailPara = email._EmailPara
        dbEmail.Assunto = email._AssuntoEmail
        ' "<br/>" tags are stored as CRLF line breaks; any other HTML in the body is kept as it
        ' is.
        dbEmail.TextoEmail = Replace(email._TextoEmail, "<br/>", vbCrLf)
        dbEmail.NomeDestinatario = email._NomeDestinatario
        dbEmail.EnvioComSucesso = email._EnvioSucesso
        dbEmail.FK_Utilizador = pkUtilizador
        dbEmail.TipoUtilizador = tipoUtilizador
        dbEmail.EnderecoIP = ip
        ' Left keeps at most the first 2000 characters, so a 5000-character stack trace is cut
        ' short, and it returns shorter text unchanged.
        dbEmail.ErroEnvio = Left(email._ErroEnvio, 2000)
        dbEmail.Save(UtilizadorLOG)

        ' Attachments are saved after the header's Save, each taking its FK from
        ' dbEmail.PK_EmailEnviado as read at that point. They are written through the DALIMAGENS
        ' layer, not DALContab.
        For Each dtoAnexo As DTOAnexoEmail In email._AnexosEmail
            Dim dbAnexo As New DALIMAGENS.EmailEnviadoAnexoContabilidade
            dbAnexo.FK_EmailEnviado = dbEmail.PK_EmailEnviado
            dbAnexo.NomeAnexo = dtoAnexo.Nome_Anexo
            dbAnexo.FicheiroAnexo = dtoAnexo.Ficheiro_Anexo
            dbAnexo.Save(UtilizadorLOG)
        Next
    End Sub
#End Region

#Region "Message-IDs: para Mitigar o SPAM"

    ''' <summary>
    ''' The domain part comes from the client's Host, which is the resolved server name.
    ''' </summary>
    Public Shared Sub SetMessageId(message As MailMessage, smtp As SmtpClient)
        SetMessageId(message, smtp.Host)
    End Sub

    Public Shared Sub SetMessageId(message As MailMessage, host As String)
        ' Headers.Set replaces any existing Message-Id instead of adding a second one.
        message.Headers.Set("Message-Id", BuildMessageId(host))
    End Sub

    ' Para data/hora, guid MSO
    Public Shared Function BuildMessageId(host As String) As String
        ' Produces <ticks.guid@host>, with the GUID as 32 hex digits and no hyphens. The GUID
        ' keeps two messages built in the same tick distinct.
        Return $"<{DateTime.Now.Ticks}.{Guid.NewGuid.ToString("N")}@{host}>"
    End Function

#End Region

End Class
End Namespace
