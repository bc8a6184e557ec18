' Stand-in for Razorpay's orders API, a billing service that can't be reached from here.
' POST /v1/orders answers an order as the real API does: a new unique "order_..." id, the amount
' and receipt it was sent, status "created". It answers unpaid: nothing in it marks an order paid.
Imports System.IO
Imports System.Net
Imports System.Text
Imports System.Threading
Imports Newtonsoft.Json.Linq

Public Class RazorpayOrders
    Private ReadOnly listener As New HttpListener()

    Public Sub New(port As Integer)
        listener.Prefixes.Add("http://127.0.0.1:" & port & "/")
    End Sub

    Public Sub Start()
        listener.Start()
        Dim worker As New Thread(Sub()
                                     Do
                                         Answer(listener.GetContext())
                                     Loop
                                 End Sub) With {.IsBackground = True}
        worker.Start()
    End Sub

    Private Sub Answer(context As HttpListenerContext)
        Dim reply As JObject
        If context.Request.HttpMethod = "POST" AndAlso context.Request.Url.AbsolutePath = "/v1/orders" Then
            Dim request As JObject
            Using reader As New StreamReader(context.Request.InputStream)
                request = JObject.Parse(reader.ReadToEnd())
            End Using
            reply = New JObject From {
                {"id", "order_" & Guid.NewGuid().ToString("N").Substring(0, 14)},
                {"entity", "order"},
                {"amount", request("amount")},
                {"amount_paid", 0},
                {"amount_due", request("amount")},
                {"currency", request("currency")},
                {"receipt", request("receipt")},
                {"status", "created"},
                {"attempts", 0},
                {"created_at", DateTimeOffset.UtcNow.ToUnixTimeSeconds()}
            }
        Else
            context.Response.StatusCode = 404
            reply = New JObject From {{"error", New JObject From {{"code", "BAD_REQUEST_ERROR"}, {"description", "The requested URL was not found on the server."}}}}
        End If
        Dim body As Byte() = Encoding.UTF8.GetBytes(reply.ToString())
        context.Response.ContentType = "application/json"
        context.Response.OutputStream.Write(body, 0, body.Length)
        context.Response.Close()
    End Sub
End Class
