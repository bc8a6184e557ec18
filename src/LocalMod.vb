' Decides at startup whether the program may run. main shows the splash screen, whose Load handler
' sets aModuleName, and ends the process if a trivial web query fails. The machine's processor IDs
' become CompanyDetails.MemberCode, and the .inf file beside the executable supplies the serial
' and activation numbers. The web registration and PDF balance checks run next, and then the
' signing form opens modally. CompanyDetails is the shared state that these steps and the other
' forms fill and read.
Imports System.Configuration
Imports System.IO
Imports System.Text
Imports System.Windows.Forms
Imports Microsoft.Win32

Module LocalMod

    Public Const iSoftwareID As Integer = 4
    Public Const LiveMode As Boolean = True

    Public LocalIPAddress As String = ""
    ''' <summary>
    ''' This is read once, when the module is first used, from the PdfPassword app setting.
    ''' Encoding.Default ties the bytes to the runtime's default encoding, so the same setting can
    ''' give different bytes under another code page.
    ''' </summary>
    Public globalPdfPWD() As Byte = System.Text.Encoding.Default.GetBytes(ConfigurationManager.AppSettings("PdfPassword"))
    Public CPUID As String

    ''' <summary>
    ''' The licensed company, its prepaid PDF balance and the last payment, as the licence check,
    ''' signing and refill read and set them.
    ''' </summary>
    Public Structure CompanyInfo
        Public MemberCode As String
        Public SerialNo As String
        Public ActNo As String
        Public CompanyName As String
        Public MemberCodeID As Integer
        Public VendoreAccessID As Integer
        Public PdfID As Integer
        Public PdfBalance As Integer
        Public PdfRecharge As Integer
        Public PayAmount As Double
        Public PaymentStatus As String
        Public TransactionID As String
    End Structure

    ''' <summary>
    ''' The values of the local licence kept under HKCU.
    ''' </summary>
    Public Structure RegistryInfo
        Public Serialno As String
        Public ActivationNo As String
        Public CompanyName As String
        Public ContactPerson As String
        Public ExpiryDate As String
        Public SignupDate As String
        Public Version As String
    End Structure

    Public CompanyDetails As CompanyInfo
    Public RegistryDetails As RegistryInfo

    Public gSerialno As String
    Public gActivationNo As String
    Public sprdfrom As String
    Public sPrdTo As String
    Public sCV As String
    Public gstrCompany As String
    Public gContactPerson As String
    Public RegistrationFails As Boolean
    Public VersionFails As Boolean
    Public ExpiryFails As Boolean
    Public sQuery As StringBuilder
    Public aModuleName As String
    Sub main()
        Try
            fSplashScreen.Show()
            fSplashScreen.Refresh()

            Try
                Dim obj As New ElteviaDataLayer
                ' This acts as a connectivity probe: any exception from this query is reported as
                ' no internet access, and End stops the process at once.
                obj.FetchDatatableWeb("select 1;")
            Catch ex As Exception
                MsgBox("No Internet Access", MsgBoxStyle.Critical, My.Application.Info.ProductName)
                End
            End Try

            ' A WMI failure that GetCpuId rethrows lands in the outer catch, which shows the
            ' message and ends the process.
            CPUID = GetCpuId()
            CompanyDetails.MemberCode = CPUID
            gSerialno = String.Empty

            CheckAccessAndValidity()
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical)
            End
        End Try
    End Sub
    ''' <summary>
    ''' It queries WMI through late binding, so the Win32_Processor members are resolved at run
    ''' time, and any failure is rethrown unchanged to the caller.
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
            ' Each loop pass adds ", " before an ID, so two processors with IDs P and Q give ", P,
            ' Q", and dropping two characters leaves "P, Q". With no processors the string stays
            ' empty.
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

            ' The path is the full module name plus .inf, for example App.exe.inf. When the file
            ' is missing, SerialNo and ActNo keep whatever they already held.
            If File.Exists(Application.StartupPath & "\" & aModuleName & ".inf") Then
                Using objStreamReader As StreamReader = New StreamReader(Application.StartupPath & "\" & aModuleName & ".inf")
                    ' Line one holds the serial number and line two the activation number, the
                    ' order WriteSerialNoCodeActivationCode writes them. An empty file leaves
                    ' SerialNo as Nothing, and a missing second line gives an empty ActNo.
                    Dim expval = objStreamReader.ReadLine()
                    CompanyDetails.SerialNo = expval
                    expval = objStreamReader.ReadLine()
                    CompanyDetails.ActNo = If(expval Is Nothing, String.Empty, expval)
                End Using
            End If
            Dim WebObj As New RegistrationOnWeb
            WebObj.CheckRegistrationOnWeb()

            fSplashScreen.lblMdiStatus.Text = "Setting ...." : Dim obj As New ElteviaDataLayer
            ' When this is False the user is asked whether to carry on: No ends the process, and
            ' Yes goes straight on to the welcome and the signing form.
            Dim remain = obj.CheckRemainingPdf()
            If Not remain Then
                If MessageBox.Show("No Balance Found." & vbCrLf & vbCrLf & "Do you want to continue for Refilling", Application.ProductName, MessageBoxButtons.YesNo, MessageBoxIcon.Question) = vbNo Then End
            End If
            fSplashScreen.Close()
            MessageBox.Show(vbTab & "Welcome ! " & CompanyDetails.CompanyName & vbTab & vbCrLf & vbCrLf & vbTab & "Balance = " & CompanyDetails.PdfBalance, Application.ProductName, MessageBoxButtons.OK, MessageBoxIcon.Information)

            Dim objLauncher As New fSignPdf
            objLauncher.WindowState = FormWindowState.Maximized
            objLauncher.ShowDialog()
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical)
            End
        End Try
    End Sub


    ''' <summary>
    ''' Keeps registry values and stored dates unreadable at a glance; DecryptText gives back what
    ''' EncryptText was given, and empty text stays empty.
    ''' </summary>
    Public Function EncryptText(ByVal text As String) As String
        If String.IsNullOrEmpty(text) Then Return String.Empty
        Return Convert.ToBase64String(Encoding.UTF8.GetBytes(text))
    End Function

    Public Function DecryptText(ByVal text As String) As String
        If String.IsNullOrEmpty(text) Then Return String.Empty
        ' Input that is not valid Base64 makes FromBase64String throw a FormatException to the
        ' caller.
        Return Encoding.UTF8.GetString(Convert.FromBase64String(text))
    End Function

    ''' <summary>
    ''' Writes the .inf beside the executable that CheckAccessAndValidity reads back: the serial
    ''' number, then the activation number.
    ''' </summary>
    Public Sub WriteSerialNoCodeActivationCode(ByVal ActNo As String)
        ' False overwrites any earlier file. The serial comes from CompanyDetails.SerialNo, which
        ' must be set first, or an empty first line is written.
        Using objStreamWriter As New StreamWriter(Application.StartupPath & "\" & aModuleName & ".inf", False)
            objStreamWriter.WriteLine(CompanyDetails.SerialNo)
            objStreamWriter.WriteLine(ActNo)
        End Using
        ' This also updates the in-memory value, so the running session has the new number without
        ' rereading the file.
        CompanyDetails.ActNo = ActNo
    End Sub

End Module
