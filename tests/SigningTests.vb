Imports System.Diagnostics
Imports System.Security.Cryptography.X509Certificates
Imports iTextSharp.text
Imports iTextSharp.text.pdf
Imports Org.BouncyCastle.Crypto
Imports Org.BouncyCastle.Crypto.Generators
Imports Org.BouncyCastle.Crypto.Operators
Imports Org.BouncyCastle.Math
Imports Org.BouncyCastle.Security
Imports Org.BouncyCastle.Asn1.X509
Imports Org.BouncyCastle.X509

''' <summary>
''' e-Sign Docs on fSignPdf with the test certificate "Test Signer" in CurrentUser\My, behind the
''' licence check: the test sets CompanyDetails as that check would have.
''' </summary>
Public Class SigningTests
    ''' <summary>
    ''' Each test instance gets a fresh temp folder, so the Signed and UnSigned subfolders and the
    ''' count of PDFs belong to one test.
    ''' </summary>
    Private ReadOnly folder As String = Path.Combine(Path.GetTempPath(), "esign-" & Guid.NewGuid().ToString("N"))

    Public Sub New()
        Directory.CreateDirectory(folder)
        ' A balance of 10 is above the three documents any test here makes, so only
        ' FolderIsSignedUpToTheBalance, which lowers it to 2, reaches the limit.
        CompanyDetails.CompanyName = "ACME TRADERS"
        CompanyDetails.VendoreAccessID = 7
        CompanyDetails.PdfBalance = 10
        CompanyDetails.PdfRecharge = 10
    End Sub

    ''' <summary>
    ''' Writes a plain iTextSharp PDF with one paragraph a page; NewPage comes only between pages,
    ''' so the file has exactly the given page count.
    ''' </summary>
    Private Function MakePdf(name As String, pages As Integer) As String
        Dim file As String = Path.Combine(folder, name)
        Using output As New FileStream(file, FileMode.Create)
            Dim document As New Document()
            PdfWriter.GetInstance(document, output)
            document.Open()
            For i As Integer = 1 To pages
                If i > 1 Then document.NewPage()
                document.Add(New Paragraph("Page " & i))
            Next
            ' Close writes the end of the PDF and must run before the stream is disposed.
            document.Close()
        End Using
        Return file
    End Function

    ''' <summary>Shows the form, lets the test set it up, presses e-Sign Docs and waits for the end.</summary>
    Private Function Sign(setUp As Action(Of fSignPdf), Optional signName As String = "Test Signer") As fSignPdf
        Dim form As fSignPdf = Nothing
        Ui.Run(Sub()
                   form = New fSignPdf()
                   form.Show()
                   setUp(form)
                   ' The name is set after setUp, so the signName argument always wins over
                   ' anything the setup typed.
                   form.txtSignName.Text = signName
                   form.btnSign.PerformClick()
                   ' The work runs on BackgroundWorker1, so the test waits for both a message and
                   ' the worker to stop before it disposes the form.
                   Ui.WaitUntil(Function() Ui.Messages.Count > 0 AndAlso Not form.BackgroundWorker1.IsBusy)
                   ' The returned form is disposed, but the tests still read its labels, progress
                   ' bar and status list afterwards.
                   form.Dispose()
               End Sub)
        Return form
    End Function

    Private Function PdfSig(file As String) As String
        ' The file name is quoted for paths with spaces; the output is read to the end before
        ' WaitForExit, so a full pipe can't stall pdfsig.
        Dim check As New ProcessStartInfo("pdfsig", """" & file & """") With {.UseShellExecute = False, .RedirectStandardOutput = True}
        Using run As Process = Process.Start(check)
            Dim output As String = run.StandardOutput.ReadToEnd()
            run.WaitForExit()
            Return output
        End Using
    End Function

    <Fact>
    Public Sub SinglePdfIsSignedAndTheOriginalMoved()
        Dim original As String = MakePdf("invoice.pdf", 1)
        Dim form As fSignPdf = Sign(Sub(f) f.txtFolderPath.Text = original)

        ' Exactly one message, starting with the success text and the signer's name.
        Assert.StartsWith("Digital Signature Done Successfuly by Test Signer", Assert.Single(Ui.Messages))
        Assert.Contains("Signature is Valid", PdfSig(Path.Combine(folder, "Signed", "invoice.pdf")))
        ' The original leaves the source folder and is kept under UnSigned, while the signed copy
        ' with the same name goes under Signed.
        Assert.False(File.Exists(original))
        Assert.True(File.Exists(Path.Combine(folder, "UnSigned", "invoice.pdf")))
        Assert.StartsWith("Start : ", form.lblStart.Text)
        Assert.StartsWith("End : ", form.lblEnd.Text)
        Assert.Contains(form.lstStatus.Items.Cast(Of String)(), Function(line) line.StartsWith("Document Signed & Moved Successfuly"))
    End Sub

    <Fact>
    Public Sub FolderIsSignedUpToTheBalance()
        ' Three files against a balance of 2: two are signed and moved, the third stays put, and
        ' the progress bar is sized for the two.
        CompanyDetails.PdfBalance = 2
        For i As Integer = 1 To 3
            MakePdf("doc" & i & ".pdf", 1)
        Next
        Dim form As fSignPdf = Sign(Sub(f)
                                        f.optBulkPdf.Checked = True
                                        f.txtFolderPath.Text = folder
                                    End Sub)

        Assert.StartsWith("Digital Signature Done Successfuly", Assert.Single(Ui.Messages))
        Dim signed As String() = Directory.GetFiles(Path.Combine(folder, "Signed"))
        Assert.Equal(2, signed.Length)
        Assert.All(signed, Sub(file) Assert.Contains("Signature is Valid", PdfSig(file)))
        Assert.Equal(2, Directory.GetFiles(Path.Combine(folder, "UnSigned")).Length)
        ' GetFiles without a search option looks only at the top folder, so the one PDF left there
        ' is the unsigned third document.
        Assert.Single(Directory.GetFiles(folder, "*.pdf"))
        Assert.Equal(2, form.prgBar.Maximum)
    End Sub

    <Fact>
    Public Sub SignAllPagesStampsEveryPage()
        Dim original As String = MakePdf("three.pdf", 3)
        Sign(Sub(f)
                 f.txtFolderPath.Text = original
                 f.chkSignAllPages.Checked = True
             End Sub)

        Dim signedFile As String = Path.Combine(folder, "Signed", "three.pdf")
        Assert.Contains("Signature is Valid", PdfSig(signedFile))
        ' Every page must carry at least one annotation in its /Annots array, which is where the
        ' signature stamp shows up when Sign All Pages is checked.
        Dim reader As New PdfReader(signedFile)
        For page As Integer = 1 To 3
            Dim annotations As PdfArray = reader.GetPageN(page).GetAsArray(PdfName.Annots)
            Assert.True(annotations IsNot Nothing AndAlso annotations.Size > 0, "page " & page & " has no stamp")
        Next
        ' Closing the reader releases the signed file.
        reader.Close()
    End Sub

    <Fact>
    Public Sub PasswordIsNeededToOpenTheSignedPdf()
        Dim original As String = MakePdf("secret.pdf", 1)
        Sign(Sub(f)
                 f.txtFolderPath.Text = original
                 f.chkPwd.Checked = True
                 f.txtPwd.Text = "open-sesame"
             End Sub)

        Dim signedFile As String = Path.Combine(folder, "Signed", "secret.pdf")
        ' Opening without the password must throw; with it, passed as bytes in the default
        ' encoding, the file opens and reports itself encrypted.
        Assert.ThrowsAny(Of Exception)(Function() New PdfReader(signedFile))
        Dim reader As New PdfReader(signedFile, Text.Encoding.Default.GetBytes("open-sesame"))
        Assert.True(reader.IsEncrypted())
        reader.Close()
    End Sub

    <Fact>
    Public Sub WrongSignatureNameIsRefusedAndNothingWritten()
        Dim original As String = MakePdf("letter.pdf", 1)
        ' No certificate has the subject Nobody Here, so the form names it in the message, writes
        ' nothing to Signed and leaves the original in place.
        Sign(Sub(f) f.txtFolderPath.Text = original, "Nobody Here")

        Assert.True(Ui.Said("In-correct signature name ::  Nobody Here"))
        Assert.Empty(Directory.GetFiles(Path.Combine(folder, "Signed")))
        Assert.True(File.Exists(original))
    End Sub

    <Fact>
    Public Sub FailedSigningIsNotReportedAsDoneAndLeavesNoFileOpen()
        ' Single-file mode and folder mode run in turn, and in both the missing watermark image
        ' makes signing fail.
        For Each bulk As Boolean In {False, True}
            Dim original As String = MakePdf(If(bulk, "batch.pdf", "single.pdf"), 1)
            Sign(Sub(f)
                     f.optBulkPdf.Checked = bulk
                     f.txtFolderPath.Text = If(bulk, folder, original)
                     f.chkAddWatermarkImage.Checked = True
                     f.txtWatermarkImagePath.Text = Path.Combine(folder, "no-such-image.png")
                 End Sub)

            Assert.Single(Ui.Messages)
            ' Exactly one message, and it is not the success text.
            Assert.False(Ui.Said("Digital Signature Done"))
            For Each pdf As String In Directory.GetFiles(folder, "*.pdf").Concat(Directory.GetFiles(Path.Combine(folder, "Signed")))
                ' Opening each PDF with FileShare.None throws if the form still holds it open; in
                ' folder mode single.pdf from the first pass is checked again too.
                File.Open(pdf, FileMode.Open, FileAccess.ReadWrite, FileShare.None).Close()
            Next
        Next
    End Sub

    <Fact>
    Public Sub ExpiredCertificateIsRefused()
        Dim original As String = MakePdf("late.pdf", 1)
        ' This certificate's validity ended a year ago; it goes into CurrentUser\My so the form
        ' finds it by name, and Finally removes it even if signing throws.
        Dim expired As X509Certificate2 = Certificate("CN=Expired Signer", Date.UtcNow.AddYears(-1))
        Dim store As New X509Store(StoreName.My, StoreLocation.CurrentUser)
        store.Open(OpenFlags.ReadWrite)
        store.Add(expired)
        Try
            Sign(Sub(f) f.txtFolderPath.Text = original, "Expired Signer")
        Finally
            store.Remove(expired)
            store.Close()
        End Try

        ' The expiry is reported and nothing is signed or moved.
        Assert.True(Ui.Said("DSC expired"))
        Assert.Empty(Directory.GetFiles(Path.Combine(folder, "Signed")))
        Assert.True(File.Exists(original))
    End Sub

    <Fact>
    Public Sub ExpiredCertificateOfAnotherNameDoesNotStopSigning()
        Dim original As String = MakePdf("valid.pdf", 1)
        Dim form As fSignPdf = Nothing
        Dim added As New List(Of X509Certificate2)
        Dim store As New X509Store(StoreName.My, StoreLocation.CurrentUser)
        store.Open(OpenFlags.ReadWrite)
        Try
            ' The store lists its certificates in no set order: pairs are added until an expired
            ' one is listed before the valid one that the name picks.
            Do
                ' Each pass adds one expired and one valid certificate, all kept in added so that
                ' Finally can remove every one and leave the store as it was.
                added.Add(Certificate("CN=Old Signer", Date.UtcNow.AddYears(-1)))
                added.Add(Certificate("CN=Fresh Signer", Date.UtcNow.AddYears(1)))
                store.Add(added(added.Count - 2))
                store.Add(added(added.Count - 1))
            Loop Until ListedBefore("CN=Old Signer", "CN=Fresh Signer") OrElse added.Count >= 40
            ' The loop stops after at most 20 pairs, and signing runs whether or not an expired
            ' certificate came first.
            form = Sign(Sub(f) f.txtFolderPath.Text = original, "Fresh Signer")
        Finally
            For Each certificate As X509Certificate2 In added
                store.Remove(certificate)
            Next
            store.Close()
        End Try

        ' An expired certificate with another subject must not stop the run; the status list shows
        ' the chosen subject is the valid one.
        Assert.False(Ui.Said("DSC expired"))
        Assert.Contains("Username = CN=Fresh Signer", form.lstStatus.Items.Cast(Of String)())
    End Sub

    ''' <summary>
    ''' Reads the store afresh, so certificates just added are listed; IndexOf gives the first
    ''' certificate with each subject.
    ''' </summary>
    Private Function ListedBefore(first As String, second As String) As Boolean
        Dim store As New X509Store(StoreName.My, StoreLocation.CurrentUser)
        store.Open(OpenFlags.ReadOnly)
        Dim subjects As List(Of String) = store.Certificates.Cast(Of X509Certificate2)().Select(Function(c) c.Subject).ToList()
        store.Close()
        Return subjects.IndexOf(first) < subjects.IndexOf(second)
    End Function

    Private Function Certificate(subject As String, notAfter As Date) As X509Certificate2
        ' Makes a new 1024-bit RSA key pair with BouncyCastle on every call.
        Dim keys As New RsaKeyPairGenerator()
        keys.Init(New KeyGenerationParameters(New SecureRandom(), 1024))
        Dim pair As AsymmetricCipherKeyPair = keys.GenerateKeyPair()
        Dim name As New X509Name(subject)
        Dim generator As New X509V3CertificateGenerator()
        ' The serial number is taken from Date.Now.Ticks.
        generator.SetSerialNumber(BigInteger.ValueOf(Date.Now.Ticks))
        ' Issuer and subject are the same name and the certificate is signed with its own private
        ' key, so it is self-signed.
        generator.SetIssuerDN(name)
        generator.SetSubjectDN(name)
        ' Validity starts two years before notAfter; with notAfter a year ago, the certificate ran
        ' for two years and lapsed a year back.
        generator.SetNotBefore(notAfter.AddYears(-2))
        generator.SetNotAfter(notAfter)
        generator.SetPublicKey(pair.Public)
        ' Only the encoded certificate bytes go into X509Certificate2, so it carries no private
        ' key.
        Return New X509Certificate2(generator.Generate(New Asn1SignatureFactory("SHA256WITHRSA", pair.Private)).GetEncoded())
    End Function
End Class
