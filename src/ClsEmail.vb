' Builds an HTML welcome email for a newly registered client, attaches a signed document and sends
' it over SMTP. The CC list, subject prefix and reply address come from appSettings, and the
' sender address comes from the smtp mail settings section. The body builder, message and
' SmtpClient are instance fields that each call reuses, so calls on one instance must not overlap.
Imports System.Net.Mail
Imports System.Configuration
Public Class ClsEmail

    Dim _Matter As String = String.Empty


    Dim mail As New MailMessage
    ''' <summary>
    ''' Read once when the instance is created; its From value becomes the sender of every message
    ''' this instance sends.
    ''' </summary>
    Dim smtpSection As System.Net.Configuration.SmtpSection = TryCast(ConfigurationManager.GetSection("system.net/mailSettings/smtp"), System.Net.Configuration.SmtpSection)
    Dim EmailMatter As AppSettingsSection = TryCast(ConfigurationManager.GetSection("appSettings"), AppSettingsSection)

    Dim sHTML As New System.Text.StringBuilder
    ''' <summary>
    ''' Created with no arguments, so host, port and credentials come from the same smtp mail
    ''' settings section.
    ''' </summary>
    Dim SmtpServer As New SmtpClient

    Public Sub SendSignedDocsToClient(ByVal _ToAddress As String, ClientCode As String, _Name As String, SignedDocPath As String)
        ' Each semicolon-separated entry becomes one CC address. Empty entries, such as one left
        ' by a trailing semicolon, are passed over.
        Dim ReceipientCCList As String() = ConfigurationManager.AppSettings("CCemail").Split(New Char() {";"c}, StringSplitOptions.RemoveEmptyEntries)
        Dim _Matter As String() = ConfigurationManager.AppSettings("EmailBodyMatter").Split(";")
        ' With EmailSubject "Registration ", name "Asha" and code "C01", the trimmed setting gives
        ' "Registration Asha Client Code: C01".
        Dim MailSubject As String = ConfigurationManager.AppSettings("EmailSubject").Trim() + " " + _Name + " Client Code: " + ClientCode
        Dim ReplyMail As String = ConfigurationManager.AppSettings("ReplyEmail").Trim()

        With sHTML
            ' Clears what the previous call on this instance appended, so each email holds only
            ' one body.
            .Length = 0
            .Append("<!DOCTYPE html>")
            .Append("<html lang=""en"">")
            .Append("<head id=""Head1"">")
            .Append("<meta charset=""utf-8"" />")
            .Append("<meta name=""viewport"" content=""width=device-width"" />")
            .Append("<title>MELSAFEN</title>")
            .Append("</head>")
            .Append("<body>")
            .Append("<form id=""form1"" method=""get"">")
            .Append("<table width=""80%"" align=""center"">")
            ' Name and client code are HTML-encoded, so characters such as < or & show as text
            ' instead of markup.
            .Append("<tr><td><b>Dear " + System.Net.WebUtility.HtmlEncode(_Name) + ",</b></td></tr>")
            .Append("<tr><td>&nbsp;</td></tr>")

            .Append("<tr><td>Welcome! You are registered sucessfully.</td><tr>")

            .Append("<tr><td>&nbsp;</td></tr>")
            .Append("<tr><td>")
            .Append("<table border=""1"">")
            .Append("<tr style=""background-color: #024395; color: #FFCC66;"">")
            .Append("<td>Client Code</td>")
            .Append("<td>" + System.Net.WebUtility.HtmlEncode(ClientCode) + "</td>")
            .Append("</tr>")

            .Append("<tr style=""background-color: #024395; color: #FFCC66;"">")
            .Append("<td>Name</td>")
            .Append("<td>" + System.Net.WebUtility.HtmlEncode(_Name) + "</td>")
            .Append("</tr>")

            .Append("</table>")
            .Append("</td></tr>")
            .Append("<tr><td>&nbsp;</td></tr>")
            .Append("<tr><td>&nbsp;</td></tr>")
            .Append("<tr>")
            .Append("<td>If there is any discrepancy please contact us " + ReplyMail + "</td>")
            .Append("</tr>")
            .Append("<tr><td>&nbsp;</td></tr>")
            .Append("<tr>")
            .Append("<td>This is system generated email. Required NO SIGNATURE</td>")
            .Append("</tr>")
            .Append("<tr><td>&nbsp;</td></tr>")
            .Append("<tr>")
            .Append("<td><b>Team MELSAFEN</b></td>")
            .Append("</tr>")
            .Append("</table>")
            .Append("</form>")
            .Append("</body>")
            .Append("</html>")
        End With
        ' Each call builds a new message, since the previous one was disposed after sending.
        mail = New MailMessage
        With mail
            .IsBodyHtml = True
            .From = New MailAddress(smtpSection.From)
            .To.Add(_ToAddress)
            ' The Attachment opens the file at SignedDocPath, so a missing or locked file throws
            ' here, before anything is sent.
            .Attachments.Add(New System.Net.Mail.Attachment(SignedDocPath))

            For index As Integer = 0 To ReceipientCCList.Length - 1
                .CC.Add(ReceipientCCList(index))
            Next
            .Subject = MailSubject
            .Body = sHTML.ToString()
        End With
        ' Sends synchronously. SMTP failures are not caught here and reach the caller. Disposing
        ' the message releases the attached document.
        Try
            SmtpServer.Send(mail)
        Finally
            mail.Dispose()
        End Try

    End Sub

End Class
