' Creates a payment order through Razorpay's Orders API and returns the raw response text. It
' sends a JSON POST with Basic authentication built from the live key id and a secret read from
' appSettings, and takes the endpoint address from appSettings too.
Imports System.Net
Imports System.Net.Http
Imports System.Configuration
Imports Newtonsoft.Json

Public Class RazorpayAPI

    ' Razorpay API Key and Secret; the secrets come from the settings
    Public Const testkey_id As String = "YOUR_TEST_KEY_ID"
    Public Shared ReadOnly testkey_secret As String = ConfigurationManager.AppSettings("RazorpayTestKeySecret")


    Public Const Livekey_id As String = "YOUR_LIVE_KEY_ID"
    Public Shared ReadOnly Livekey_secret As String = ConfigurationManager.AppSettings("RazorpayLiveKeySecret")


    Public Async Function CreateOrder(amount As Double, receiptId As String) As Task(Of String)

        Dim client = New HttpClient()

        Dim authToken As String = ""
        ' The Basic credential is the Base64 of "keyid:secret", joined with a colon.
        authToken = Convert.ToBase64String(System.Text.Encoding.ASCII.GetBytes(String.Format("{0}:{1}", Livekey_id, Livekey_secret)))

        client.DefaultRequestHeaders.Authorization = New System.Net.Http.Headers.AuthenticationHeaderValue("Basic", authToken)

        Dim options = New With {
        .amount = amount * 100, ' Mention Amount here
        .currency = "INR", ' Mention Currency here
        .receipt = receiptId, ' Mention InvoiceorReceiptID here
        .payment_capture = 1
        }
        Try
            Dim serializedOptions = JsonConvert.SerializeObject(options)
            Dim content = New StringContent(serializedOptions, System.Text.Encoding.UTF8, "application/json")

            ' Sets TLS 1.2 for the whole process before the request, which also affects any later
            ' connections.
            System.Net.ServicePointManager.SecurityProtocol = SecurityProtocolType.Tls12

            Dim response = Await client.PostAsync(ConfigurationManager.AppSettings("RazorpayOrdersUrl"), content)

            ' The body is returned whatever the HTTP status, so an error reply reaches the caller
            ' as text and must be checked there.
            Dim orderData = Await response.Content.ReadAsStringAsync()
            Return orderData
        Catch ex As Exception
            Throw
        End Try

    End Function


End Class
