' Stands in for the other product's e-mail service: sends a message through the SMTP server its caller names, and checks an address.
Imports System.Net
Imports System.Net.Mail

Namespace InovarServices.GLOBAL_

    Public Class EmailService

        ''' <summary>
        ''' Sends an HTML message to every address in destinatarios; the non-empty entries of
        ''' anexos are paths of files to attach. True once the message is sent.
        ''' </summary>
        Public Function Send(servidorSMTP As String, loginSMTP As String, passwordSMTP As String, portaSMTP As Integer, enableSSL As Boolean, assunto As String, corpo As String, destinatarios As String(), anexos As String()) As Boolean
            Using message As New MailMessage()
                message.From = New MailAddress(loginSMTP)
                For Each d In destinatarios
                    If Not String.IsNullOrWhiteSpace(d) Then message.To.Add(d)
                Next
                message.Subject = assunto
                message.Body = corpo
                message.IsBodyHtml = True
                If anexos IsNot Nothing Then
                    For Each a In anexos
                        If Not String.IsNullOrWhiteSpace(a) Then message.Attachments.Add(New Attachment(a))
                    Next
                End If
                Using smtp As New SmtpClient(servidorSMTP, portaSMTP)
                    smtp.EnableSsl = enableSSL
                    smtp.Credentials = New NetworkCredential(loginSMTP, passwordSMTP)
                    smtp.Send(message)
                End Using
            End Using
            Return True
        End Function

        ''' <summary>
        ''' True when email is a well-formed address; with verificarFormato False only a non-empty
        ''' value is required.
        ''' </summary>
        Public Shared Function EEmailValido(email As String, verificarFormato As Boolean) As Boolean
            If String.IsNullOrWhiteSpace(email) Then Return False
            If Not verificarFormato Then Return True
            Try
                Return New MailAddress(email).Address = email.Trim()
            Catch ex As FormatException
                Return False
            End Try
        End Function

    End Class

End Namespace
