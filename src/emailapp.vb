Imports System.Net
Imports System.Net.Mail

''' <summary>E-mail through the mail server in the settings.</summary>
Module emailapp
    Public ReadOnly SENDER_EMAIL As String = My.Settings.SenderEmail
    Public ReadOnly SENDER_PASSWORD As String = My.Settings.SenderPassword

    ''' <summary>Sends an HTML message; False when the server refuses it or cannot be reached.</summary>
    Public Function SendEmail(fromAddress As String, password As String, toAddress As String, subject As String, htmlBody As String) As Boolean
        Try
            Using client As New SmtpClient(My.Settings.MailHost, My.Settings.MailPort),
                  message As New MailMessage(fromAddress, toAddress, subject, htmlBody) With {.IsBodyHtml = True}
                client.EnableSsl = My.Settings.MailSsl
                client.Credentials = New NetworkCredential(fromAddress, password)
                client.Send(message)
            End Using
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function
End Module
