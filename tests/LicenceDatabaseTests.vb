<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' The licence and balance lookups against the licence database stand-in, which knows no vendor
''' and holds no balance, and the refill that rests on them.
''' </summary>
Public Class LicenceDatabaseTests

    <Fact>
    Public Sub LicenceLookupFindsNoVendor()
        Dim access As DataSet = New ElteviaDataLayer().FetchSoftwareAccess("CPU1", EncryptText("SERIAL1"))
        Assert.Equal(0, access.Tables(0).Rows.Count)
    End Sub

    <Fact>
    Public Sub BalanceCheckReportsNoBalance()
        ' An access id and a local balance of 3 go in; with no balance row from the server
        ' CheckRemainingPdf must return False and leave the local count at 3.
        CompanyDetails.VendoreAccessID = 7
        CompanyDetails.PdfBalance = 3
        Assert.False(New ElteviaDataLayer().CheckRemainingPdf())
        Assert.Equal(3, CompanyDetails.PdfBalance)
    End Sub

    <Fact>
    Public Sub RefillWindowListsThePackages()
        Dim expected As String()() = File.ReadAllLines(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "packages.csv")).
            Skip(1).Select(Function(l) l.Split(","c)).ToArray()
        Ui.Run(Sub()
                   Using refill As New RefillPdf()
                       refill.Show()
                       ' Waits for the grid to have rows before counting them, since they may
                       ' arrive after Show returns.
                       Ui.WaitUntil(Function() refill.DataGridView1.Rows.Count > 0, 20)
                       Assert.Equal(expected.Length, refill.DataGridView1.Rows.Count)
                       For i As Integer = 0 To expected.Length - 1
                           Assert.Equal(expected(i)(0), refill.DataGridView1.Rows(i).Cells(0).Value.ToString())
                           Assert.Equal(expected(i)(3), refill.DataGridView1.Rows(i).Cells(3).Value.ToString())
                       Next
                   End Using
               End Sub)
    End Sub

    <Fact>
    Public Sub RefillIsRefusedWhileBalanceRemains()
        ' A positive balance must block the refill: the message is shown and no RefillPdf window
        ' is open afterwards.
        CompanyDetails.PdfBalance = 5
        Ui.Run(Sub()
                   Using form As New fSignPdf()
                       form.Show()
                       form.tbnRefill.PerformClick()
                       Assert.True(Ui.Said("PLEASE   FINISH   CURRENT   PREPAID   PDF   BALANCE."))
                       Assert.Empty(Application.OpenForms.OfType(Of RefillPdf)())
                   End Using
               End Sub)
    End Sub
End Class
