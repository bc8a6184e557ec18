' Starts the stand-in servers on this machine: StandInServers.exe [sqlPort] [ordersPort].
' The defaults are the ports that the program's App.config names.
Module Program
    Sub Main(args As String())
        Dim sqlPort As Integer = If(args.Length > 0, CInt(args(0)), 14330)
        Dim ordersPort As Integer = If(args.Length > 1, CInt(args(1)), 8089)
        Dim folder As String = AppDomain.CurrentDomain.BaseDirectory
        Dim sql As New TdsServer(sqlPort, IO.Path.Combine(folder, "packages.csv"))
        sql.Start()
        Dim orders As New RazorpayOrders(ordersPort)
        orders.Start()
        Console.WriteLine("SQL Server stand-in on 127.0.0.1:" & sqlPort & ", Razorpay orders stand-in on 127.0.0.1:" & ordersPort)
        Threading.Thread.Sleep(Threading.Timeout.Infinite)
    End Sub
End Module
