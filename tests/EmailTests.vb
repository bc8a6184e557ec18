''' <summary>
''' Mailing a signed PDF through ClsEmail, to the mail server of the test configuration, which
''' drops each mail it takes into a folder.
''' </summary>
Public Class EmailTests
    ''' <summary>
    ''' Folder the tests read the mails from; each mail the server takes is one file here.
    ''' </summary>
    Private Const Pickup As String = "/tmp/digitalsign-mail/new"

    ''' <summary>
    ''' xUnit makes a new instance for every test, so the folder is emptied before each one and
    ''' Single and Empty below see only what that test sent.
    ''' </summary>
    Public Sub New()
        Directory.CreateDirectory(Pickup)
        For Each mail As String In Directory.GetFiles(Pickup)
            File.Delete(mail)
        Next
    End Sub

    <Fact>
    Public Sub SignedPdfIsMailedToTheClient()
        Dim pdf As String = Path.Combine(Path.GetTempPath(), "signed-" & Guid.NewGuid().ToString("N") & ".pdf")
        File.WriteAllText(pdf, "%PDF-1.4")
        Call New ClsEmail().SendSignedDocsToClient("client@localhost", "C042", "Ravi Kumar", pdf)

        ' Single fails if the send left no mail or more than one.
        Dim mail As String = File.ReadAllText(Directory.GetFiles(Pickup).Single())
        Assert.Contains("To: client@localhost", mail)
        Assert.Matches("(?i)cc: accounts@localhost, audit@localhost", mail)
        Assert.Contains("Subject: Signed Document Ravi Kumar Client Code: C042", mail)
        Assert.Contains("Dear Ravi Kumar,", mail)
        Assert.Contains(Path.GetFileName(pdf), mail)
    End Sub

    <Fact>
    Public Sub MissingAttachmentThrowsToTheCaller()
        ' A missing attachment must reach the caller as an IOException, and the folder staying
        ' empty shows that no mail went out without it.
        Assert.ThrowsAny(Of IOException)(Sub() Call New ClsEmail().SendSignedDocsToClient("client@localhost", "C042", "Ravi Kumar", "/tmp/no-such-file.pdf"))
        Assert.Empty(Directory.GetFiles(Pickup))
    End Sub
End Class
