Imports System.Collections.Specialized
Imports System.Configuration
Imports System.Reflection
Imports System.Security.Cryptography
Imports Microsoft.Web.WebView2.WinForms
Imports Newtonsoft.Json.Linq

''' <summary>
''' The refill payment: an order at the orders stand-in, then the checkout page's redirect, which
''' here only the test's own navigation makes.
''' </summary>
Public Class PaymentTests

    <Fact>
    Public Async Function OrderIsCreatedInPaiseForTheAmount() As Task
        Dim order As JObject = JObject.Parse(Await New RazorpayAPI().CreateOrder(499.5, "receipt1"))
        Assert.StartsWith("order_", order("id").ToString())
        Assert.Equal(49950, CInt(order("amount")))
        Assert.Equal("receipt1", order("receipt").ToString())
        Assert.Equal("created", order("status").ToString())
    End Function

    <Fact>
    Public Sub ZeroAmountIsRefused()
        CompanyDetails.PayAmount = 0
        Ui.Run(Sub()
                   Dim payment As New frmPayment()
                   Try
                       payment.ShowDialog()
                   Catch ex As ObjectDisposedException
                       ' The window disposes itself while loading; RefillPdf, which shows it, passes over that.
                   End Try
                   ' Both the disposed window and the message show that a zero amount is refused
                   ' while the window loads.
                   Assert.True(payment.IsDisposed)
                   Assert.True(Ui.Said("Please Check The Amount"))
               End Sub)
    End Sub

    <Fact>
    Public Sub FailedOrderIsReportedAndClosesTheWindow()
        CompanyDetails.PayAmount = 500
        Dim settings As NameValueCollection = ConfigurationManager.AppSettings
        ' AppSettings is read-only at run time; the collection's non-public IsReadOnly flag is
        ' cleared through reflection so the URL can be changed, and it is set back in Finally.
        Dim readOnlyFlag As PropertyInfo = GetType(NameObjectCollectionBase).GetProperty("IsReadOnly", BindingFlags.NonPublic Or BindingFlags.Instance)
        Dim ordersUrl As String = settings("RazorpayOrdersUrl")
        ' For this test the orders URL names a port where nothing listens.
        readOnlyFlag.SetValue(settings, False)
        settings("RazorpayOrdersUrl") = "http://127.0.0.1:9/v1/orders"
        Try
            Ui.Run(Sub()
                       Dim payment As New frmPayment()
                       payment.Show()
                       Ui.WaitUntil(Function() payment.IsDisposed, 20)
                       Assert.True(payment.IsDisposed)
                   End Sub)
        Finally
            settings("RazorpayOrdersUrl") = ordersUrl
            readOnlyFlag.SetValue(settings, True)
        End Try
        ' The failed order must be reported by exactly one message.
        Assert.Single(Ui.Messages)
    End Sub

    ''' <summary>Opens the payment window for a package and navigates to the URL made from its order id.</summary>
    Private Function Pay(redirect As Func(Of String, String)) As String
        ' Set inside the UI lambda and returned after Ui.Run, so the caller can build its asserts
        ' on the order id.
        Dim orderId As String = Nothing
        CompanyDetails.PayAmount = 500
        ' Status and transaction id start from values that only the redirect can change: "unset"
        ' must become "pay_T1" on success or "" on failure, so a stale value can't pass.
        CompanyDetails.PaymentStatus = ""
        CompanyDetails.TransactionID = "unset"
        Ui.Run(Sub()
                   Dim payment As New frmPayment()
                   payment.Show()
                   ' createdOrderId is a private field of frmPayment, read through reflection; the
                   ' wait ends once the order request has filled it.
                   Dim created As FieldInfo = GetType(frmPayment).GetField("createdOrderId", BindingFlags.NonPublic Or BindingFlags.Instance)
                   Ui.WaitUntil(Function() created.GetValue(payment) IsNot Nothing, 20)
                   orderId = CStr(created.GetValue(payment))
                   payment.Controls.OfType(Of WebView2)().Single().CoreWebView2.Navigate(redirect(orderId))
                   Ui.WaitUntil(Function() payment.IsDisposed, 10)
               End Sub)
        Return orderId
    End Function

    Private Function Signature(orderId As String, paymentId As String) As String
        ' The signature is HMAC-SHA256 over "orderId|paymentId" with this key string, written as
        ' lowercase hex; the success test passes only if frmPayment checks with the same string.
        Using hmac As New HMACSHA256(Text.Encoding.UTF8.GetBytes("YOUR_RAZORPAY_KEY_SECRET"))
            Return BitConverter.ToString(hmac.ComputeHash(Text.Encoding.UTF8.GetBytes(orderId & "|" & paymentId))).Replace("-", "").ToLower()
        End Using
    End Function

    <Fact>
    Public Sub SignedSuccessRedirectPaysTheOrder()
        ' A success redirect with the order id, payment id and a matching signature must set
        ' SUCCESS and take pay_T1 as the transaction id.
        Dim orderId As String = Pay(Function(id) "https://success.local/?order_id=" & id & "&payment_id=pay_T1&signature=" & Signature(id, "pay_T1"))
        Assert.StartsWith("order_", orderId)
        Assert.Equal("SUCCESS", CompanyDetails.PaymentStatus)
        Assert.Equal("pay_T1", CompanyDetails.TransactionID)
    End Sub

    <Fact>
    Public Sub WrongSignatureOrCancelFails()
        ' There are two failing endings: a signature computed for pay_T2 while the URL names
        ' pay_T1, and a bare cancel URL.
        Dim redirects As New List(Of Func(Of String, String)) From {
            Function(id) "https://success.local/?order_id=" & id & "&payment_id=pay_T1&signature=" & Signature(id, "pay_T2"),
            Function(id) "https://cancel.local/"
        }
        For Each redirect In redirects
            Pay(redirect)
            Assert.Equal("FAILED", CompanyDetails.PaymentStatus)
            ' TransactionID goes from "unset" to empty, so a failure clears it rather than leaving
            ' it alone.
            Assert.Equal("", CompanyDetails.TransactionID)
        Next
    End Sub

    <Fact>
    Public Sub RazorpayWindowReportsAFailureOnlyWhenTheCheckoutIsCancelled()
        Ui.Run(Sub()
                   Dim form As New frmRazorpay()
                   form.Show()
                   ' Nothing is said before any navigation; only landing on the cancel URL brings
                   ' the message.
                   Assert.False(Ui.Said("Patment failed"))
                   form.Controls.OfType(Of WebView2)().Single().CoreWebView2.Navigate("https://cancel.local/")
                   Assert.True(Ui.Said("Patment failed"))
                   form.Dispose()
               End Sub)
    End Sub
End Class
