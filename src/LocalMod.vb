Imports System.IO
Imports System.Text
Imports System.Windows.Forms
Imports Microsoft.Win32

Module LocalMod

    Public Const iSoftwareID As Integer = 4
    Public Const LiveMode As Boolean = True

    Public LocalIPAddress As String = ""
    Public globalPdfPWD() As Byte = System.Text.Encoding.Default.GetBytes("eltevia")
    Public CPUID As String
    ''' <summary>
    ''' Startup order matters: the splash appears first, then a trivial web query proves
    ''' connectivity; any failure there ends the process before registration is checked.
    ''' </summary>
    Sub main()
        Try
            fSplashScreen.Show()
            fSplashScreen.Refresh()

            Try
                Dim obj As New ElteviaDataLayer
                obj.FetchDatatableWeb("select 1;")
            Catch ex As Exception
                MsgBox("No Internet Access", MsgBoxStyle.Critical, My.Application.Info.ProductName)
                End
            End Try

            CPUID = GetCpuId()
            CompanyDetails.MemberCode = CPUID
            gSerialno = String.Empty

            CheckAccessAndValidity()
        Catch ex As Exception
            End
        End Try
    End Sub
    ''' <summary>
    ''' Joins the ProcessorId of every processor with ", ", e.g. two processors give "A, B";
    ''' Substring(2) drops the leading separator. Returns empty if none are found.
    ''' </summary>
    Function GetCpuId() As String
        Try
            Dim computer As String = "."
            Dim wmi2 As Object
            Dim queryCollection2 As Object
            Dim m As Object
            wmi2 = GetObject("winmgmts:{impersonationLevel=impersonate}!\\" & computer & "\root\cimv2")
            queryCollection2 = wmi2.ExecQuery("Select * from Win32_Processor")
            Dim strCPU As String = String.Empty
            For Each m In queryCollection2
                strCPU &= ", " & m.ProcessorId
            Next
            If strCPU.Length > 0 Then strCPU = strCPU.Substring(2)
            Return strCPU
        Catch ex As Exception
            Throw
        End Try
    End Function

    Private Sub CheckAccessAndValidity()
        Try
            fSplashScreen.lblMdiStatus.Text = "Registration check ..."
            fSplashScreen.lblMdiStatus.Refresh()

            ' The .inf beside the executable: line one is the serial number, line two the
            ' activation number, empty if absent.
            If File.Exists(Application.StartupPath & "\" & aModuleName & ".inf") Then
                Using objStreamReader As StreamReader = New StreamReader(Application.StartupPath & "\" & aModuleName & ".inf")
                    Dim expval = objStreamReader.ReadLine()
                    CompanyDetails.SerialNo = expval
                    expval = objStreamReader.ReadLine()
                    CompanyDetails.ActNo = If(expval Is Nothing, String.Empty, expval)
                End Using
            End If
            Dim WebObj As New RegistrationOnWeb
            WebObj.CheckRegistrationOnWeb()

            fSplashScreen.lblMdiStatus.Text = "Setting ...." : Dim obj As New ElteviaDataLayer
            Dim remain = obj.CheckRemainingPdf()
            ' Without balance the user may still continue, to refill; answering No ends the
            ' process.
            If Not remain Then
                If MessageBox.Show("No Balance Found." & vbCrLf & vbCrLf & "Do you want to continue for Refilling", Application.ProductName, MessageBoxButtons.YesNo, MessageBoxIcon.Question) = vbNo Then End
            End If
            fSplashScreen.Close()
            MessageBox.Show(vbTab & "Welcome ! " & CompanyDetails.CompanyName & vbTab & vbCrLf & vbCrLf & vbTab & "Balance = " & CompanyDetails.PdfBalance, Application.ProductName, MessageBoxButtons.OK, MessageBoxIcon.Information)

            ' Shown modally, so main returns only after the signing window closes.
            Dim objLauncher As New fSignPdf
            objLauncher.WindowState = FormWindowState.Maximized
            objLauncher.ShowDialog()
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical)
            End
        End Try
    End Sub


End Module
