Imports Microsoft.Win32

''' <summary>
''' The new registration that writes the .inf startup reads, and the local activation that refuses
''' a key it can't check.
''' </summary>
Public Class RegistrationTests
    ''' <summary>
    ''' The .inf that fRegistrationOnWeb writes beside the executable, named from aModuleName plus
    ''' ".inf".
    ''' </summary>
    Private ReadOnly infPath As String

    Public Sub New()
        ' aModuleName fixes the .inf name and MemberCode is the first value sent to
        ' AddSoftwareVendor, so both are set before any form is made.
        aModuleName = "DigitalSign.exe"
        CompanyDetails.MemberCode = "CPU1"
        infPath = Application.StartupPath & "\" & aModuleName & ".inf"
        ' Removing the .inf first means ReadAllLines and File.Exists below see only what this test
        ' wrote; File.Delete does nothing when the file is absent.
        File.Delete(infPath)
    End Sub

    <Fact>
    Public Sub RegisteringWritesTheInfWithTheShownSerial()
        Ui.Run(Sub()
                   Using registration As New fRegistrationOnWeb()
                       registration.Show()
                       ' The Load handler fills an empty serial with a new encrypted GUID, so a
                       ' non-empty serial here comes from the form itself.
                       Dim serial As String = registration.txtSerialNo.Text
                       Assert.False(String.IsNullOrEmpty(serial))
                       registration.txtCompanyName.Text = "Acme Traders"
                       registration.btnRegister.PerformClick()
                       Assert.True(registration.IsDisposed)
                       ' Two lines are expected: the shown serial, then an empty activation code
                       ' from WriteSerialNoCodeActivationCode(String.Empty).
                       Assert.Equal({serial, ""}, File.ReadAllLines(infPath))
                       Assert.Equal(serial, CompanyDetails.SerialNo)
                   End Using
               End Sub)
    End Sub

    <Fact>
    Public Sub BlankCompanyNameSendsNothing()
        Ui.Run(Sub()
                   Using registration As New fRegistrationOnWeb()
                       registration.Show()
                       ' Spaces only: the Trim in btnRegister_Click makes this blank, so the
                       ' handler exits before sending, the form stays open and no .inf appears.
                       registration.txtCompanyName.Text = "   "
                       registration.btnRegister.PerformClick()
                       Assert.True(Ui.Said("Enter Your Company Name"))
                       Assert.True(registration.Visible)
                       Assert.False(File.Exists(infPath))
                   End Using
               End Sub)
    End Sub

    <Fact>
    Public Sub ActivationRefusesAKeyAndStoresNothing()
        ' This is the same key fRegistration writes to; both values staying empty shows that a
        ' refused key stores nothing.
        Const versionKey As String = "HKEY_CURRENT_USER\Software\ZALBETOR\eSignerDoc\Version"
        Ui.Run(Sub()
                   Using activation As New fRegistration()
                       activation.Show()
                       activation.txtSerialNo.Text = EncryptText("SERIAL1")
                       activation.txtActivationCode.Text = "ABCD-EFGH"
                       ' OwnerKeyCls refuses every key, so any code takes the Else branch, which
                       ' shows the message and clears the code box.
                       activation.btnOK.PerformClick()
                       Assert.True(Ui.Said("Incorrect Activation Code"))
                       Assert.Equal("", activation.txtActivationCode.Text)
                       Assert.Equal("", CStr(Registry.GetValue(versionKey, "ActNo", "")))
                       Assert.Equal("", CStr(Registry.GetValue(versionKey, "Serialno", "")))
                   End Using
               End Sub)
    End Sub
End Class
