Imports System.Configuration
Imports System.IO
Imports System.Security.Cryptography
Imports System.Text
Imports System.Web
Imports Microsoft.Web.WebView2.Core
Imports Microsoft.Web.WebView2.WinForms
Imports Newtonsoft.Json.Linq

Public Class frmRazorpay

    ''' <summary>
    ''' Only CreateOrder is used, awaited for a JSON string that holds the order.
    ''' </summary>
    Dim api As New RazorpayAPI()
    Dim WebView21 As WebView2 = New WebView2()
    ''' <summary>
    ''' Set after each successful order; the navigation handler checks the redirect against the
    ''' latest value.
    ''' </summary>
    Dim createdOrderId As String

    ''' <summary>
    ''' Applies the same URL checks as the payment form, but it only shows messages: it records no
    ''' status and leaves the form open.
    ''' </summary>
    Private Sub WebView21_NavigationCompleted(sender As Object, e As CoreWebView2NavigationCompletedEventArgs)
        Dim currentUrl As String = CType(sender, CoreWebView2).Source

        ' Check for successful payment redirection (replace "success.local" as needed)
        If currentUrl.StartsWith("https://success.local/") Then
            Dim uri As New Uri(currentUrl)
            Dim queryParams = HttpUtility.ParseQueryString(uri.Query)
            Dim orderId As String = queryParams("order_id")
            Dim paymentId As String = queryParams("payment_id")
            Dim signature As String = queryParams("signature")

            ' Same short-circuit order as before: order exists, ids match ordinally, payment id
            ' present, then the signature is checked.
            If String.IsNullOrEmpty(createdOrderId) OrElse Not String.Equals(orderId, createdOrderId, StringComparison.Ordinal) OrElse
               String.IsNullOrEmpty(paymentId) OrElse Not VerifySignature(createdOrderId, paymentId, signature) Then
                MsgBox("Patment failed")
                Exit Sub
            End If

            MessageBox.Show($"Payment successful! Order ID: {orderId}")
        ElseIf currentUrl.StartsWith("https://cancel.local/") Then
            MsgBox("Patment failed")
        End If

    End Sub


    Private Function VerifySignature(orderId As String, paymentId As String, signature As String) As Boolean
        Try
            ' Concatenate order Id and payment Id with a pipe symbol
            Dim message As String = $"{orderId}|{paymentId}"

            ' Generate HMAC-SHA256 hash using the API key secret from the settings as the secret key
            Dim key = Encoding.UTF8.GetBytes(ConfigurationManager.AppSettings("RazorpayKeySecret"))
            Using hmacsha256 = New HMACSHA256(key)
                Dim hashBytes = hmacsha256.ComputeHash(Encoding.UTF8.GetBytes(message))
                Dim generatedSignature As String = BitConverter.ToString(hashBytes).Replace("-", "").ToLower()

                ' Compare generated signature with the one you received from Razorpay
                Return generatedSignature.Equals(signature)
            End Using
        Catch
            Throw
        End Try
    End Function


    ''' <summary>
    ''' Loads checkout.html up front without creating an order, so the page and openCheckout are
    ''' ready when the button is clicked.
    ''' </summary>
    Private Async Sub frmRazorpay_Load(sender As Object, e As EventArgs) Handles Me.Load
        WebView21.Dock = DockStyle.Fill
        Me.Controls.Add(WebView21)
        Await WebView21.EnsureCoreWebView2Async(Nothing)
        AddHandler WebView21.CoreWebView2.NavigationCompleted, AddressOf WebView21_NavigationCompleted
        Dim webUrl As String = Path.GetFullPath("checkout.html")
        WebView21.CoreWebView2.Navigate("file:///" & webUrl)
    End Sub

    ''' <summary>
    ''' CoreWebView2 must be initialized by Load before this runs, because ExecuteScriptAsync is
    ''' called on it.
    ''' </summary>
    Public Async Sub btnPay_Click(sender As Object, e As EventArgs) Handles btnPay.Click
        If txtAmountToPay.Text.Trim.Length = 0 Then
            MsgBox("Enter Amount to Pay")
            Exit Sub
        End If
        Try
            Dim formattedDateTime As String = DateTime.Now.ToString("yyyyMMddHHmmss")
            ' CInt throws on non-numeric text, and Substring(0, 14) needs at least 14 characters
            ' after spaces are removed; either exception is shown by the Catch below.
            Dim result As String = Await api.CreateOrder(CInt(txtAmountToPay.Text), ProductName.Replace(" ", "").Substring(0, 14) & formattedDateTime)
            Dim JsonOrderResult As String = result
            If JsonOrderResult.ToString.Contains("error") Then
                MsgBox("Something went wrong")
            Else
                Dim obj As JObject = JObject.Parse(JsonOrderResult)
                Dim orderId As String = obj("id").ToString()
                createdOrderId = orderId
                Dim amount As String = obj("amount").ToString()
                Dim MyApiKey As String = "YOUR_RAZORPAY_KEY_ID"
                Dim Description As String = $"{CompanyName} - {ProductName}"
                ' After obtaining the order ID from the server-side logic
                Await Me.WebView21.CoreWebView2.ExecuteScriptAsync($"openCheckout('{orderId}','{MyApiKey}','{amount}','{Description}');")
            End If
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub
End Class
