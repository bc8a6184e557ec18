Imports System.Configuration
Imports System.IO
Imports System.Security.Cryptography
Imports System.Text
Imports System.Web
Imports Microsoft.Web.WebView2.Core
Imports Microsoft.Web.WebView2.WinForms
Imports Newtonsoft.Json.Linq

Public Class frmPayment

    Dim api As New RazorpayAPI()
    Dim WebView22 As WebView2 = New WebView2()
    Dim pageLoad As Boolean = True
    Dim createdOrderId As String

    ''' <summary>
    ''' Runs after every completed navigation in the embedded browser and picks the outcome from the
    ''' URL prefix. The success and cancel branches record the result in
    ''' CompanyDetails.PaymentStatus and CompanyDetails.TransactionID, then dispose the form.
    ''' </summary>
    Private Sub WebView22_NavigationCompleted(sender As Object, e As CoreWebView2NavigationCompletedEventArgs)
        Try
            Dim currentUrl As String = CType(sender, CoreWebView2).Source

            ' Check for successful payment redirection (replace "success.local" as needed)
            If currentUrl.StartsWith("https://success.local/") Then
                Dim uri As New Uri(currentUrl)
                Dim queryParams = HttpUtility.ParseQueryString(uri.Query)
                Dim orderId As String = queryParams("order_id")
                Dim paymentId As String = queryParams("payment_id")
                Dim signature As String = queryParams("signature")

                ' OrElse short-circuits left to right, so VerifySignature runs only when an order
                ' was created, the returned order id matches it exactly (ordinal, case-sensitive)
                ' and a payment id is present.
                If String.IsNullOrEmpty(createdOrderId) OrElse Not String.Equals(orderId, createdOrderId, StringComparison.Ordinal) OrElse
                   String.IsNullOrEmpty(paymentId) OrElse Not VerifySignature(createdOrderId, paymentId, signature) Then
                    MsgBox("Patment failed")
                    CompanyDetails.PaymentStatus = "FAILED"
                    CompanyDetails.TransactionID = ""
                    Me.Dispose()
                    Exit Sub
                End If

                ' Reached only after every check above has passed, so only a verified payment id
                ' is stored as the transaction.
                MessageBox.Show($"Payment Successful! Payment ID: '{paymentId}'")
                CompanyDetails.PaymentStatus = "SUCCESS"
                CompanyDetails.TransactionID = paymentId
                Me.Dispose()

            ElseIf currentUrl.StartsWith("https://cancel.local/") Then  ' Check for cancellation redirection (replace "cancel.local" as needed)
                MessageBox.Show("Payment Cancelled by User", Application.ProductName)
                CompanyDetails.PaymentStatus = "FAILED"
                CompanyDetails.TransactionID = ""
                Me.Dispose()
            Else
                ' Any other URL, such as the checkout page itself, reports failure only when
                ' pageLoad is False.
                If pageLoad = False Then
                    MsgBox("Patment failed")
                    CompanyDetails.PaymentStatus = "FAILED"
                    CompanyDetails.TransactionID = ""
                    pageLoad = False
                End If
            End If

        Catch ex As Exception
            ' A bare Throw rethrows the exception with its original stack trace.
            Throw
        End Try
    End Sub


    ''' <summary>
    ''' Recomputes the payment signature as HMAC-SHA256 of "orderId|paymentId", keyed with the
    ''' RazorpayKeySecret app setting, and compares it to the received one.
    ''' </summary>
    Private Function VerifySignature(orderId As String, paymentId As String, signature As String) As Boolean
        Try
            ' Concatenate order Id and payment Id with a pipe symbol
            Dim message As String = $"{orderId}|{paymentId}"

            ' Generate HMAC-SHA256 hash using the API key secret from the settings as the secret key
            Dim key = Encoding.UTF8.GetBytes(ConfigurationManager.AppSettings("RazorpayKeySecret"))
            Using hmacsha256 = New HMACSHA256(key)
                Dim hashBytes = hmacsha256.ComputeHash(Encoding.UTF8.GetBytes(message))
                ' BitConverter gives "AB-CD-..."; removing the dashes and lowercasing leaves 64
                ' hex characters for the 32-byte hash, and the received signature must match that
                ' exactly because Equals is ordinal.
                Dim generatedSignature As String = BitConverter.ToString(hashBytes).Replace("-", "").ToLower()

                ' Compare generated signature with the one you received from Razorpay
                Return generatedSignature.Equals(signature)
            End Using
        Catch
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Order matters here: CoreWebView2 is Nothing until EnsureCoreWebView2Async completes, and the
    ''' handler is attached before the first navigation so that no completion is missed.
    ''' </summary>
    Private Async Sub frmPayment_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Try
            WebView22.Dock = DockStyle.Fill
            Controls.Add(WebView22)
            Await WebView22.EnsureCoreWebView2Async(Nothing)
            ' Add event handler for navigation completion
            AddHandler WebView22.CoreWebView2.NavigationCompleted, AddressOf WebView22_NavigationCompleted
            ' The file is resolved against the current working directory.
            Dim webUrl As String = Path.GetFullPath("checkout.html")
            WebView22.CoreWebView2.Navigate("file:///" & webUrl)
            ' PayNow is an Async Sub and is not awaited, so Load returns while the order is still
            ' being created.
            Call PayNow()
        Catch ex As Exception
            MsgBox(ex.Message)
            Me.Dispose()
        End Try
    End Sub


    Private Async Sub PayNow()
        ' A zero or negative amount is rejected before any order request is sent.
        If CompanyDetails.PayAmount <= 0 Then
            MsgBox("Please Check The Amount", MsgBoxStyle.Critical, Application.ProductName)
            Me.Dispose()
            Exit Sub
        End If
        Try
            Dim formattedDateTime As String = DateTime.Now.ToString("yyyyMMddHHmmss")
            ' The receipt is the product name with spaces removed, followed by a 14-digit
            ' timestamp, so "My App" becomes "MyApp" plus yyyyMMddHHmmss.
            Dim result As String = Await api.CreateOrder(CompanyDetails.PayAmount, Application.ProductName.ToString.Replace(" ", "") & formattedDateTime)
            Dim JsonOrderResult As String = result
            ' The response counts as a failure if the text "error" appears anywhere in it, not
            ' only as a JSON key.
            If JsonOrderResult.ToString.Contains("error") Then
                MsgBox("Something went wrong", MsgBoxStyle.Critical, Application.ProductName)
            Else
                Dim obj As JObject = JObject.Parse(JsonOrderResult)
                Dim orderId As String = obj("id").ToString()
                ' Stored for the navigation handler, which rejects any redirect whose order_id
                ' differs from it.
                createdOrderId = orderId
                Dim amount As String = obj("amount").ToString()
                Dim MyApiKey As String = "YOUR_RAZORPAY_KEY_ID"
                Dim Description As String = $"{CompanyName} - {ProductName}"

                ' After obtaining the order ID from the server-side logic
                Dim htmlContent As String = File.ReadAllText(Path.GetFullPath("checkout.html"))
                ' The script is appended after the page markup so that openCheckout is already
                ' defined when it runs; each value is placed inside single quotes.
                Dim openCheckoutScriptCall As String = $"<script>openCheckout('{orderId}','{MyApiKey}','{amount}','{Description}');</script>"

                ' Navigate to the HTML content containing the script call
                Me.WebView22.NavigateToString(htmlContent & openCheckoutScriptCall)

                Exit Sub
            End If
        Catch ex As Exception
            ' Nothing waits on this routine, so a failed order is reported here, as a failed load is.
            MsgBox(ex.Message)
            Me.Dispose()
        End Try
    End Sub

End Class
