' Signs one PDF, or each PDF in a folder, with a visible CMS signature made from a certificate in
' the current user's personal store. The PDF can also get text or image watermarks, output
' encryption, and copies of the signature widget on earlier pages. btnSign_Click resolves the
' output folders into fields. ReadSignature then picks the certificate whose subject's first value
' matches the typed name, stores it and its chain in fields, sizes the progress bar and starts
' BackgroundWorker1, so it must succeed before any signing runs. DoWork calls SignSinglePdf or
' SignBulkPdf, which write the signed copies, move or delete the originals and deduct from the
' prepaid balance. ProgressChanged and RunWorkerCompleted update the list and labels, and a
' failure cancels the run so that no success is reported.
Imports System.ComponentModel
Imports System.IO
Imports System.Security.Cryptography.X509Certificates
Imports System.Text
Imports Org.BouncyCastle.Security
Imports iTextSharp.text
Imports iTextSharp.text.pdf
Imports iTextSharp.text.pdf.security

Public Class fSignPdf
    ''' <summary>
    ''' Set by btnSign_Click before every run, and each signed copy is created here under its source
    ''' file name. In automatic mode it is the Signed subfolder; otherwise it is the folder chosen
    ''' in txtSeparateSignPath.
    ''' </summary>
    Private signedFolderPath As String
    ''' <summary>
    ''' An empty string means originals stay where they are. Both sign methods and the completion
    ''' handler test for it before moving files or choosing the success message.
    ''' </summary>
    Private unSignedFolderPath As String
    ''' <summary>
    ''' Captured when signing starts, so that the completion handler can show the elapsed time.
    ''' </summary>
    Private start As DateTime
    ''' <summary>
    ''' Doubles as the loop variable in ReadSignature. After that loop leaves through Exit For, it
    ''' holds the matching certificate, which both sign methods use for the private-key signature.
    ''' </summary>
    Dim certClient As X509Certificate2 = Nothing
    ''' <summary>
    ''' Filled by ReadSignature from an X509Chain build and passed to SignDetached, so the chain is
    ''' embedded in every signature of the run.
    ''' </summary>
    Dim chain As IList(Of Org.BouncyCastle.X509.X509Certificate)
    Private TotalItems As Integer = 0
    ''' <summary>
    ''' The number of files a bulk run will sign, already capped at the prepaid balance. It sets the
    ''' progress maximum and is SignBulkPdf's stop condition.
    ''' </summary>
    Private totalPdfFiles As Double

    Public Sub New()
        InitializeComponent()
        ' btnSign_Click has no Handles clause, so this is its only wiring to the button.
        AddHandler btnSign.Click, AddressOf btnSign_Click
    End Sub

    Private Sub fSignPdf_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Me.Text = Application.ProductName & "     (ver: " & My.Application.Info.Version.Major & "." & My.Application.Info.Version.Minor & "." & My.Application.Info.Version.Build & "." & My.Application.Info.Version.Revision & ")"
        ' Shows the remaining balance against the last recharge amount, as in "40 / 100".
        lblBalance.Text = CompanyDetails.PdfBalance & " / " & CompanyDetails.PdfRecharge
        lblBalance.Refresh()

        lblCompanyName.Text = CompanyDetails.CompanyName
        lblVendorAccessID.Text = CompanyDetails.VendoreAccessID
        Me.Refresh()
    End Sub

    Private Sub btnSelectFolder_Click(sender As Object, e As EventArgs) Handles btnSelectFolder.Click
        ' Declared As Object so that the later SelectedPath and FileName accesses bind late to
        ' whichever dialog type is created. If neither option is checked it stays Nothing, and
        ' ShowDialog throws into the catch below.
        Dim oDialog As Object
        Try
            lblTotal.Text = String.Empty
            lstStatus.Items.Clear()

            lblStart.Text = String.Empty
            lblEnd.Text = String.Empty
            lblElapsed.Text = String.Empty

            If optBulkPdf.Checked = True Then
                oDialog = New FolderBrowserDialog
                oDialog.SelectedPath = "D:\"
            ElseIf optSinglePdf.Checked = True Then
                oDialog = New OpenFileDialog()
            End If
            If DialogResult.OK = oDialog.ShowDialog() Then
                ' Bulk mode stores a folder and single mode stores a file path. Later code relies
                ' on which of the two options is checked to read this text correctly.
                txtFolderPath.Text = If(optBulkPdf.Checked, oDialog.SelectedPath, oDialog.FileName)
                StatusUpdate("Ready")
                ' Signing is allowed only after a source has been picked. ReadSignature disables
                ' the button again once the worker starts.
                btnSign.Enabled = True
            Else
                txtFolderPath.Text = String.Empty
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    Private Sub optSinglePdf_CheckedChanged(sender As Object, e As EventArgs) Handles optSinglePdf.CheckedChanged
        ' The old path is cleared because a folder path is not valid in file mode, and the
        ' reverse.
        btnSelectFolder.Text = "Select File"
        txtFolderPath.Text = String.Empty
    End Sub

    Private Sub optBulkPdf_CheckedChanged(sender As Object, e As EventArgs) Handles optBulkPdf.CheckedChanged
        btnSelectFolder.Text = "Select Folder"
        txtFolderPath.Text = String.Empty
    End Sub
    Private Sub chkPwd_CheckedChanged(sender As Object, e As EventArgs) Handles chkPwd.CheckedChanged
        txtPwd.Enabled = chkPwd.Checked
        txtPwd.Text = String.Empty
        ' IIf returns Object, which is converted to a Color here. Green marks the field as active
        ' and red as unused.
        txtPwd.BackColor = IIf(chkPwd.Checked, Color.YellowGreen, Color.OrangeRed)
    End Sub
    Private Sub btnBrowseSeparateFolder_Click(sender As Object, e As EventArgs) Handles btnBrowseSeparateFolder.Click
        Try
            txtSeparateSignPath.Text = String.Empty
            Dim oDialog As New FolderBrowserDialog
            ' The dialog opens at this drive root.
            oDialog.SelectedPath = "D:\"

            If DialogResult.OK = oDialog.ShowDialog() Then
                txtSeparateSignPath.Text = oDialog.SelectedPath
            End If
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub
    Private Sub optAutoSeparate_CheckedChanged(sender As Object, e As EventArgs) Handles optAutoSeparate.CheckedChanged
        txtSeparateSignPath.Text = String.Empty
        ' The manual output folder can be entered only when automatic separation is off.
        txtSeparateSignPath.Enabled = Not optAutoSeparate.Checked
        btnBrowseSeparateFolder.Enabled = Not optAutoSeparate.Checked
    End Sub

    ''' <summary>
    ''' Notes the start, takes the folders from the options in Panel3, then reads the signature,
    ''' which starts the worker. The automatic option puts the signed copies in a Signed folder
    ''' and moves the originals into an UnSigned folder beside the source.
    ''' </summary>
    Private Sub btnSign_Click(sender As Object, e As EventArgs)
        Try
            start = DateTime.Now
            lblStart.Text = "Start : " & start.ToLongTimeString()
            If optAutoSeparate.Checked Then
                ' For single mode the source folder is the file's directory. For example,
                ' D:\In\a.pdf gives D:\In\Signed and D:\In\UnSigned.
                Dim sourceFolder As String = If(optSinglePdf.Checked, Path.GetDirectoryName(txtFolderPath.Text), txtFolderPath.Text)
                signedFolderPath = sourceFolder & "\Signed"
                unSignedFolderPath = sourceFolder & "\UnSigned"
                ' CreateDirectory does nothing when the folder already exists, so repeated runs
                ' reuse the same folders.
                Directory.CreateDirectory(signedFolderPath)
                Directory.CreateDirectory(unSignedFolderPath)
            Else
                signedFolderPath = txtSeparateSignPath.Text
                ' Manual mode never moves originals, which the empty string signals downstream.
                unSignedFolderPath = String.Empty
            End If
            ' ReadSignature rethrows its exceptions, so they reach the catch below and are shown
            ' as an error box.
            ReadSignature()
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Returns early with a message when the named certificate has expired or no name matches.
    ''' Otherwise it sizes the progress bar and starts the worker.
    ''' </summary>
    Private Sub ReadSignature()
        Try
            ' Only the current user's personal certificates are searched; the machine store is
            ' not.
            Dim store As New X509Store(StoreName.My, StoreLocation.CurrentUser)
            store.Open(OpenFlags.MaxAllowed)
            Dim certs As X509Certificate2Collection = store.Certificates()

            lstStatus.Items.Add("Checking valid DSC ...")
            Me.Refresh()
            Dim NoSuchCert As Boolean = True
            ' Each certificate's subject and validity dates are listed while the search runs.
            For Each certClient In certs
                Dim certInfo As String = certClient.Subject
                Dim DSCStartDate = certClient.GetEffectiveDateString()
                Dim DSCEndDate = certClient.GetExpirationDateString()

                lstStatus.Items.Add("Username = " & certInfo)
                lstStatus.Items.Add("")
                lstStatus.Items.Add("startdate = " & DSCStartDate)
                lstStatus.Items.Add("")
                lstStatus.Items.Add("enddate = " & DSCEndDate)
                lstStatus.Items.Add("")
                Me.Refresh()

                ' The name is the value after "=" in the first comma-separated part of the
                ' subject, compared without regard to case. For example, "CN=SIGNER, O=ORG" yields
                ' "SIGNER". A first part without "=" throws, and the error ends up in
                ' btnSign_Click.
                Dim isSignName As Boolean = certClient.Subject.ToUpper().Split(New Char() {","c})(0).Split(New Char() {"="c})(1).ToUpper.Equals(txtSignName.Text.ToUpper.Trim())

                ' Both dates are cut to whole days, so a certificate whose end date is today still
                ' passes. Only the certificate with the typed name is checked.
                If isSignName AndAlso Date.Compare(DateValue(DateTime.Now.ToString("dd-MMM-yyyy")), CDate(DateValue(DSCEndDate).ToString("dd-MMM-yyyy"))) > 0 Then
                    lstStatus.Items.Add("DSC expired")
                    Me.Refresh()
                    store.Close()
                    MsgBox("DSC expired", vbCritical + vbOKOnly, "Expired")
                    Exit Sub
                End If

                ' A non-matching certificate clears the list, so after a match only the matching
                ' certificate's details remain shown.
                If isSignName Then
                    NoSuchCert = False
                    Exit For
                Else
                    NoSuchCert = True
                    lstStatus.Items.Clear()
                    lstStatus.Items.Add("Checking valid DSC ...")
                End If
            Next

            ' This flag is still True when the store is empty or when no subject matched.
            If NoSuchCert Then
                lstStatus.Items.Add("Invalid DSC Applicant Name ...")
                MessageBox.Show("In-correct signature name ::  " & txtSignName.Text.Trim() & Chr(13) & Chr(10) & "Please check if more than 1 certificates.", "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)

                store.Close()
                Exit Sub
            End If

            store.Close()

            ' The .NET chain elements are converted to BouncyCastle certificates because the
            ' iTextSharp signing call takes that type.
            chain = New List(Of Org.BouncyCastle.X509.X509Certificate)()
            Dim chainFor As New X509Chain()
            chainFor.Build(certClient)
            For Each x509 As X509ChainElement In chainFor.ChainElements
                chain.Add(DotNetUtilities.FromX509Certificate(x509.Certificate))
            Next

            btnSign.Enabled = False
            prgBar.Value = 0
            If optSinglePdf.Checked Then
                prgBar.Maximum = 1
            Else
                ' Only top-level *.pdf files are counted, matching the enumeration in SignBulkPdf.
                totalPdfFiles = Directory.EnumerateFiles(txtFolderPath.Text, "*.pdf").Count
                ' The count is capped at the balance. For example, 12 files with a balance of 5
                ' gives a maximum of 5, and SignBulkPdf stops after the fifth file.
                totalPdfFiles = If(CompanyDetails.PdfBalance < totalPdfFiles, CompanyDetails.PdfBalance, totalPdfFiles)
                prgBar.Maximum = CInt(totalPdfFiles)
            End If

            ' Progress reporting must be on before RunWorkerAsync, or ReportProgress in
            ' SignBulkPdf would throw.
            BackgroundWorker1.WorkerReportsProgress = True
            BackgroundWorker1.WorkerSupportsCancellation = True
            BackgroundWorker1.RunWorkerAsync()

            StatusUpdate("Signing process started ... ")


        Catch ex As Exception
            ' The exception is passed up unchanged to btnSign_Click's handler.
            Throw
        End Try
    End Sub

    Private Sub BackgroundWorker1_DoWork(sender As Object, e As DoWorkEventArgs) Handles BackgroundWorker1.DoWork
        Try
            ' The mode is read from the option buttons at the moment the worker starts.
            If optSinglePdf.Checked Then
                SignSinglePdf()
            Else
                SignBulkPdf()
            End If
        Catch ex As Exception
            ' Any exception from either sign method lands here after that method has closed its
            ' own files.
            BackgroundWorker1.CancelAsync()
            ' Marks the run cancelled, so that the completion handler reports no success.
            e.Cancel = True

            ' The message box is shown on the form's thread.
            Me.Invoke(Sub() MsgBox(ex.Message, vbCritical))
        End Try
    End Sub

    Private Sub SignSinglePdf()
        Dim reader As PdfReader
        Dim fs As FileStream
        Dim isValidationError As Boolean = False
        ' This is the number of units deducted from the balance: 1 by default, or the page count
        ' when every page gets a signature widget.
        Dim nOfPages As Integer = 1
        Try
            Dim pdfFileName As String = Path.GetFileName(txtFolderPath.Text)
            If chkOriginalPdfPassword.Checked = True Then
                ' The source password is converted with the system default encoding.
                reader = New PdfReader(txtFolderPath.Text, Encoding.Default.GetBytes(txtOriginalPdfPassword.Text))
            Else
                reader = New PdfReader(txtFolderPath.Text)
            End If

            ' FileMode.Create overwrites a signed copy left by an earlier run with the same name.
            fs = New FileStream(signedFolderPath & "\" & pdfFileName, FileMode.Create)
            ' A null character as the version keeps the source's PDF version.
            Dim stamper As PdfStamper = PdfStamper.CreateSignature(reader, fs, vbNullChar)
            If chkPwd.Checked Then
                ' The typed text becomes the user password. The owner password comes from
                ' reader.ComputeUserPassword, and the output uses AES-128 with metadata left
                ' unencrypted.
                stamper.SetEncryption(Encoding.Default.GetBytes(txtPwd.Text), reader.ComputeUserPassword(), 2052, PdfWriter.ENCRYPTION_AES_128 Or PdfWriter.DO_NOT_ENCRYPT_METADATA)
            End If

            Dim appearance As PdfSignatureAppearance
            Dim externalSignature As IExternalSignature
            If chkAddwatermark.Checked Then
                'watermark text 
                For i As Integer = 0 To stamper.Reader.NumberOfPages - 1
                    ' Under-content places the text beneath the existing page content, so opaque
                    ' page elements can hide it. Pages are 1-based, hence i + 1.
                    Dim pageContentUnder As PdfContentByte = stamper.GetUnderContent(i + 1)
                    Dim watermarkFont As BaseFont = BaseFont.CreateFont(BaseFont.HELVETICA, BaseFont.CP1252, BaseFont.EMBEDDED)
                    pageContentUnder.BeginText()
                    pageContentUnder.SetColorFill(BaseColor.LightGray)
                    pageContentUnder.SetFontAndSize(watermarkFont, 80)
                    ' The text is centred at (300, 400) and rotated 45 degrees, in 80-point light
                    ' grey Helvetica.
                    pageContentUnder.ShowTextAligned(PdfContentByte.ALIGN_CENTER, txtWatermark.Text.Trim(), 300, 400, 45)
                    pageContentUnder.EndText()
                Next
            End If
            ''watermarkimage
            If chkAddWatermarkImage.Checked Then
                ' One image instance at (200, 400) is drawn under the content of every page.
                Dim img As Image = Image.GetInstance(txtWatermarkImagePath.Text)
                img.SetAbsolutePosition(200, 400)
                For j As Integer = 0 To stamper.Reader.NumberOfPages - 1
                    stamper.GetUnderContent(j + 1).AddImage(img)
                Next
            End If

            appearance = stamper.SignatureAppearance
            With appearance
                ' The custom description with name and date is used only for multi-page documents
                ' with all-page signing. Otherwise the library's default description applies.
                If chkSignAllPages.Checked AndAlso reader.NumberOfPages > 1 Then
                    Dim layerText As String = "Digitally signed by " & txtSignName.Text.ToUpper
                    ' The "+05:30" is literal text in the format string, not derived from the
                    ' clock.
                    layerText += Chr(13) & Chr(10) & "Date: " & .SignDate.ToString("yyyy.MM.dd HH:mm:ss +05:30")
                    .Layer2Text = layerText
                End If

                ' tick.jpeg must sit in the application folder, or GetInstance throws and the file
                ' fails.
                .SignatureGraphic = iTextSharp.text.Image.GetInstance(Application.StartupPath & "\tick.jpeg")
                ' The real signature field sits on the last page in a 160 by 30 box near the
                ' bottom-left corner, and it is named after the typed signer name.
                .SetVisibleSignature(New iTextSharp.text.Rectangle(20, 20, 180, 50), reader.NumberOfPages, txtSignName.Text)
                .Render = PdfSignatureAppearance.SignatureRender.GraphicAndDescription
            End With

            If chkSignAllPages.Checked AndAlso reader.NumberOfPages > 1 Then
                ' Each page is charged once: a 4-page document deducts 4.
                nOfPages = reader.NumberOfPages

                Dim n As New PdfDictionary()
                ' Every copy widget reuses the real signature's appearance as its normal
                ' appearance, so all pages show the same stamp.
                n.Put(PdfName.N, appearance.GetAppearance().IndirectReference)
                Dim num As PdfIndirectReference = stamper.Writer.PdfIndirectReference
                ' The reference text is the writer's new reference number plus 1 plus two per
                ' extra page. For example, number 50 with 3 pages gives "55 0 R". All copy fields
                ' share this one literal as their value.
                Dim lit As New PdfLiteral(CStr(num.Number + 1 + 2 * (reader.NumberOfPages - 1)) & " 0 R")
                For i = 1 To reader.NumberOfPages - 1
                    Dim sig As PdfFormField = PdfFormField.CreateSignature(stamper.Writer)
                    ' Copies are named after the signer with a page suffix, for example SIGNER_1
                    ' and SIGNER_2, so they do not clash with the real field's name.
                    sig.Put(PdfName.T, New PdfString(txtSignName.Text & "_" & i.ToString()))
                    sig.Put(PdfName.V, lit)
                    sig.Put(PdfName.AP, n)
                    sig.Put(PdfName.F, New PdfNumber(4))
                    ' The widget uses the same rectangle as the visible signature, so every page
                    ' shows it in the same spot.
                    sig.SetWidget(New iTextSharp.text.Rectangle(20, 20, 180, 50), Nothing)
                    sig.Put(PdfName.SUBTYPE, PdfName.WIDGET)
                    sig.SetPage()
                    ' Copies go on pages 1 through N-1, because the real field already occupies
                    ' page N.
                    stamper.AddAnnotation(sig, i)
                Next
            End If

            ' The hash is computed with SHA-256 and signed with the private key of the certificate
            ' chosen in ReadSignature.
            externalSignature = New X509Certificate2Signature(certClient, "SHA-256")
            ' This call writes a detached CMS signature with no CRL, OCSP or timestamp, and an
            ' estimated size of 0 lets the library size the signature space.
            MakeSignature.SignDetached(appearance, externalSignature, chain, Nothing, Nothing, Nothing, 0, CryptoStandard.CMS)

            reader.Close()
            stamper.Close()
            fs.Close()

            If Not String.IsNullOrEmpty(unSignedFolderPath) Then
                ' The original is moved only after the output stream is closed, to the UnSigned
                ' folder under the same name.
                File.Move(txtFolderPath.Text, unSignedFolderPath & "\" & pdfFileName)
            End If

            'Delete original pdf file
            If chkDeleteOriginalPdf.Checked = True Then
                ' When the original was already moved, no file remains at this path, and
                ' File.Delete does not throw for a missing file.
                File.Delete(txtFolderPath.Text)
            End If
        Catch ex As Exception
            ' Releases the source and the output file of the file that failed.
            If reader IsNot Nothing Then reader.Close()
            ' Closing these releases the locks on both the source and the partly written output.
            If fs IsNot Nothing Then fs.Close()
            reader = Nothing

            isValidationError = True
            ' The worker is cancelled and reporting is switched off before the exception goes back
            ' to DoWork.
            BackgroundWorker1.WorkerSupportsCancellation = True
            BackgroundWorker1.CancelAsync()
            BackgroundWorker1.Dispose()
            BackgroundWorker1.WorkerReportsProgress = False
            Throw
        Finally
            ' The balance is deducted only when the whole method succeeded.
            If isValidationError = False Then
                Dim sqlHelper As New ElteviaDataLayer
                sqlHelper.BalanceDeduction(nOfPages)
            End If
        End Try
    End Sub

    Private Sub SignBulkPdf()
        Dim reader As PdfReader
        Dim fs As FileStream
        Dim isValidationError As Boolean = False
        ' nOfFiles drives progress and the stop condition. nOfPages is the amount deducted at the
        ' end.
        Dim nOfFiles As Integer = 0
        Dim nOfPages As Integer = 1
        Try
            Dim pdfFileName As String
            ' Files are enumerated lazily from the top level of the chosen folder.
            Dim values As IEnumerable(Of String) = Directory.EnumerateFiles(txtFolderPath.Text, "*.pdf")
            For Each pdfFile As String In values
                pdfFileName = Path.GetFileName(pdfFile)

                If chkOriginalPdfPassword.Checked = True Then
                    reader = New PdfReader(pdfFile, Encoding.Default.GetBytes(txtOriginalPdfPassword.Text))
                Else
                    reader = New PdfReader(pdfFile)
                End If

                ' A new reader, output stream and stamper are created for each file and closed
                ' before the next one.
                fs = New FileStream(signedFolderPath & "\" & pdfFileName, FileMode.Create)
                Dim stamper As PdfStamper = PdfStamper.CreateSignature(reader, fs, vbNullChar)
                If chkPwd.Checked Then
                    stamper.SetEncryption(Encoding.Default.GetBytes(txtPwd.Text), reader.ComputeUserPassword(), 2052, PdfWriter.ENCRYPTION_AES_128 Or PdfWriter.DO_NOT_ENCRYPT_METADATA)
                End If

                Dim appearance As PdfSignatureAppearance
                Dim externalSignature As IExternalSignature

                If chkAddwatermark.Checked Then
                    'watermark text
                    For i As Integer = 0 To stamper.Reader.NumberOfPages - 1
                        ' Unlike the single-file path, the bulk path draws the text over the page
                        ' content, so it stays visible on top.
                        Dim pageContentOver As PdfContentByte = stamper.GetOverContent(i + 1)
                        Dim watermarkFont As BaseFont = BaseFont.CreateFont(BaseFont.HELVETICA, BaseFont.CP1252, BaseFont.EMBEDDED)
                        pageContentOver.BeginText()
                        pageContentOver.SetColorFill(BaseColor.LightGray)
                        pageContentOver.SetFontAndSize(watermarkFont, 80)
                        pageContentOver.ShowTextAligned(PdfContentByte.ALIGN_CENTER, txtWatermark.Text.Trim(), 300, 400, 45)
                        pageContentOver.EndText()
                    Next
                End If
                'watermarkimage
                If chkAddWatermarkImage.Checked Then
                    Dim img As Image = Image.GetInstance(txtWatermarkImagePath.Text)
                    img.SetAbsolutePosition(200, 400)
                    For j As Integer = 0 To stamper.Reader.NumberOfPages - 1
                        stamper.GetUnderContent(j + 1).AddImage(img)
                    Next
                End If

                appearance = stamper.SignatureAppearance
                With appearance
                    If chkSignAllPages.Checked AndAlso reader.NumberOfPages > 1 Then
                        ' Here the signer name keeps its typed case, while the single-file path
                        ' uppercases it.
                        Dim layerText As String = "Digitally signed by " & txtSignName.Text
                        layerText += vbCrLf & "Date: " & .SignDate.ToString("yyyy.MM.dd HH:mm:ss +05:30")
                        .Layer2Text = layerText
                    End If

                    .SignatureGraphic = iTextSharp.text.Image.GetInstance(Application.StartupPath & "\tick.jpeg")
                    .SetVisibleSignature(New iTextSharp.text.Rectangle(20, 20, 180, 50), reader.NumberOfPages, txtSignName.Text)
                    .Render = PdfSignatureAppearance.SignatureRender.GraphicAndDescription
                End With

                If chkSignAllPages.Checked AndAlso reader.NumberOfPages > 1 Then
                    ' The count starts at 1 and adds the page count of each all-page-signed
                    ' multi-page file. For example, files of 3 and 4 pages give 1 + 3 + 4 = 8, and
                    ' single-page files add nothing.
                    nOfPages += reader.NumberOfPages

                    Dim n As New PdfDictionary()
                    n.Put(PdfName.N, appearance.GetAppearance().IndirectReference)
                    Dim num As PdfIndirectReference = stamper.Writer.PdfIndirectReference
                    Dim lit As New PdfLiteral(CStr(num.Number + 1 + 2 * (reader.NumberOfPages - 1)) & " 0 R")
                    For i = 1 To reader.NumberOfPages - 1
                        Dim sig As PdfFormField = PdfFormField.CreateSignature(stamper.Writer)
                        sig.Put(PdfName.T, New PdfString(txtSignName.Text & "_" & i.ToString()))
                        sig.Put(PdfName.V, lit)
                        sig.Put(PdfName.AP, n)
                        sig.Put(PdfName.F, New PdfNumber(4))
                        sig.SetWidget(New iTextSharp.text.Rectangle(20, 20, 180, 50), Nothing)
                        sig.Put(PdfName.SUBTYPE, PdfName.WIDGET)
                        sig.SetPage()
                        stamper.AddAnnotation(sig, i)
                    Next
                End If

                externalSignature = New X509Certificate2Signature(certClient, "SHA-256")
                MakeSignature.SignDetached(appearance, externalSignature, chain, Nothing, Nothing, Nothing, 0, CryptoStandard.CMS)

                reader.Close()
                stamper.Close()
                fs.Close()

                ' The file is counted once its output is closed, before the move or delete.
                nOfFiles += 1
                If Not String.IsNullOrEmpty(unSignedFolderPath) Then
                    File.Move(pdfFile, unSignedFolderPath & "\" & pdfFileName)
                End If
                'Delete original pdf file
                If chkDeleteOriginalPdf.Checked = True Then
                    File.Delete(pdfFile)
                End If
                ' The value sent is a file count, not a percentage, and ProgressChanged reads it
                ' that way.
                BackgroundWorker1.ReportProgress(nOfFiles)

                ' This stops after the capped number of files, so the balance limit set in
                ' ReadSignature holds even when the folder holds more.
                If nOfFiles >= totalPdfFiles Then
                    Exit For
                End If
            Next
        Catch ex As Exception
            ' Releases the source and the output file of the file that failed.
            If reader IsNot Nothing Then reader.Close()
            If fs IsNot Nothing Then fs.Close()
            reader = Nothing

            isValidationError = True
            BackgroundWorker1.CancelAsync()
            BackgroundWorker1.Dispose()
            BackgroundWorker1.WorkerReportsProgress = False
            Throw
        Finally
            ' Nothing is deducted when no file was signed. Any failure skips the deduction for the
            ' whole run, including files already written.
            If isValidationError = False AndAlso nOfFiles > 0 Then
                Dim sqlHelper As New ElteviaDataLayer
                sqlHelper.BalanceDeduction(nOfPages)
            End If
        End Try
    End Sub

    Private Sub tbnRefill_Click(sender As Object, e As EventArgs) Handles tbnRefill.Click
        Try
            ' A refill is allowed only once the balance has reached zero.
            If CompanyDetails.PdfBalance > 0 Then
                MsgBox("PLEASE   FINISH   CURRENT   PREPAID   PDF   BALANCE.", vbCritical, Application.ProductName)
                Exit Sub
            End If

            RefillPdf.ShowDialog()
        Catch ex As Exception
            ' Errors whose message mentions TransactionID get a dedicated message; all other
            ' errors show their own text.
            If ex.Message.ToString.Contains("TransactionID") Then
                MsgBox("Transacstion ID is missing")
            Else
                MsgBox(ex.Message, vbCritical)
            End If
        End Try
    End Sub
    Private Sub StatusUpdate(msg As String)
        Try
            ' Each entry carries a timestamp and is followed by a blank spacer line.
            lstStatus.Items.Add(msg & "   " & DateTime.Now.ToString("dd-MMM-yy hh:mm:ss"))
            lstStatus.Items.Add("")
            ' Selecting the last item scrolls the list to the newest entry.
            lstStatus.SelectedIndex = lstStatus.Items.Count - 1
            lstStatus.Refresh()
            Me.Refresh()
        Catch ex As Exception
            Throw
        End Try
    End Sub

    Private Sub btnWatermarkImage_Click(sender As Object, e As EventArgs) Handles btnWatermarkImage.Click
        Try
            txtWatermarkImagePath.Text = String.Empty
            Dim oDialog As New OpenFileDialog

            If DialogResult.OK = oDialog.ShowDialog() Then
                txtWatermarkImagePath.Text = oDialog.FileName
            End If
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub
    Private Sub BackgroundWorker1_ProgressChanged(sender As Object, e As ProgressChangedEventArgs) Handles BackgroundWorker1.ProgressChanged
        Try
            lstStatus.SelectedIndex = lstStatus.Items.Count - 1
            lstStatus.Refresh()

            ' The file count fits the bar because its maximum is the same capped total.
            prgBar.Value = e.ProgressPercentage
            lblTotal.Text = "Total : " & e.ProgressPercentage & " / " & prgBar.Maximum.ToString
            ' The balance is shown as the stored value minus files done so far. For example, 20 -
            ' 3 = 17, while the stored balance is reread only on completion.
            lblBalance.Text = CompanyDetails.PdfBalance - e.ProgressPercentage
            lblBalance.Refresh()
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub

    Private Sub BackgroundWorker1_RunWorkerCompleted(sender As Object, e As RunWorkerCompletedEventArgs) Handles BackgroundWorker1.RunWorkerCompleted
        Try
            ' A run that DoWork marked cancelled skips every message and label update.
            If e.Cancelled = False Then
                If Not String.IsNullOrEmpty(unSignedFolderPath) Then
                    StatusUpdate("Document Signed & Moved Successfuly @ " & unSignedFolderPath)
                    ' The count shown is the planned total from the bar's maximum, which is 1 in
                    ' single mode.
                    StatusUpdate(prgBar.Maximum.ToString & " Pdfs Signed & Moved Successfuly @ " & unSignedFolderPath)
                Else
                    StatusUpdate("Document Signed Successfully")
                    StatusUpdate(prgBar.Maximum.ToString & " Pdfs Signed")
                End If

                ' The parts are not zero-padded, so 5 minutes and 7 seconds show as "0:5:7".
                Dim ts As TimeSpan = DateTime.Now.Subtract(start)
                lblEnd.Text = "End : " & DateTime.Now().ToLongTimeString()
                lblElapsed.Text = "Elapsed : " & String.Format("{0}:{1}:{2}", ts.Hours, ts.Minutes, ts.Seconds)

                MessageBox.Show("Digital Signature Done Successfuly by " & txtSignName.Text.Trim() & Chr(13) & Chr(10) & Chr(13) & Chr(10), "Signed Successfuly", MessageBoxButtons.OK, MessageBoxIcon.Information)

                ' The label is refreshed from the stored values in case the deduction changed
                ' them.
                lblBalance.Text = CompanyDetails.PdfBalance & " / " & CompanyDetails.PdfRecharge
                lblBalance.Refresh()

                lblTotal.Text = "e-Signing Process completed"
                StatusUpdate("e-Signing Process Completed ")
                StatusUpdate(lblElapsed.Text)
                StatusBar.Refresh()
            End If
        Catch ex As Exception

        End Try
    End Sub
    Private Sub chkOriginalPdfPassword_CheckedChanged(sender As Object, e As EventArgs) Handles chkOriginalPdfPassword.CheckedChanged
        txtOriginalPdfPassword.Enabled = chkOriginalPdfPassword.Checked
        txtOriginalPdfPassword.Text = String.Empty
        txtOriginalPdfPassword.BackColor = IIf(chkOriginalPdfPassword.Checked, Color.YellowGreen, Color.OrangeRed)
    End Sub

    Private Sub fSignPdf_Closing(sender As Object, e As CancelEventArgs) Handles Me.Closing
        ' Answering No cancels the close, so the form stays open.
        e.Cancel = If(MessageBox.Show("Do you want to Exit?", "Exit", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.Yes, False, True)
    End Sub

    Private Sub lblVendorAccessID_MouseHover(sender As Object, e As EventArgs) Handles lblVendorAccessID.MouseHover
        ' The full ID is shown in a message box, since the label may be too narrow to display it.
        MsgBox(lblVendorAccessID.Text)
    End Sub

    Private Sub chkAddwatermark_CheckedChanged(sender As Object, e As EventArgs) Handles chkAddwatermark.CheckedChanged
        txtWatermark.Enabled = chkAddwatermark.Checked
        txtWatermark.Text = String.Empty
        ' The text is cleared on every toggle, so re-enabling starts from an empty watermark.
        txtWatermark.BackColor = IIf(chkAddwatermark.Checked, Color.YellowGreen, Color.OrangeRed)
    End Sub

    Private Sub chkAddWatermarkImage_CheckedChanged(sender As Object, e As EventArgs) Handles chkAddWatermarkImage.CheckedChanged
        txtWatermarkImagePath.Enabled = chkAddWatermarkImage.Checked
        txtWatermarkImagePath.Text = String.Empty
        txtWatermarkImagePath.BackColor = IIf(chkAddWatermarkImage.Checked, Color.YellowGreen, Color.OrangeRed)
        ' The browse button follows the checkbox, so an image can be chosen only while the option
        ' is on.
        btnWatermarkImage.Enabled = chkAddWatermarkImage.Checked
    End Sub

End Class
