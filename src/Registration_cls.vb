' Checks the licence held in the current user's registry at startup. ReadVersionRegistry loads the
' encrypted serial, activation number, version and period into shared globals, prompting for
' registration until a serial and activation pair exist. CheckREgistration then decrypts those
' globals, validates them with LocalValidation, loads the company and contact names through
' ReadEntityMstRegistry, and copies everything into RegistryDetails. RegeditExport writes the
' product's registry key to a .reg file beside the executable. VerifyPiracy compares a marker file
' with a hash of the activation number.
Imports Microsoft.Win32
Imports Newtonsoft
Public Class Registration_cls
    ''' <summary>
    ''' These fields hold the last names typed in LocalRegistryGetSet, which are upper-cased before
    ''' being written to the registry.
    ''' </summary>
    Dim sEntityNm As String
    Dim sCPName As String

    ''' <summary>
    ''' ReadVersionRegistry must fill the globals before they are decrypted in place. Afterwards the
    ''' globals hold plain text, so running this method a second time would decrypt values that are
    ''' already decrypted. An empty serial result ends the process.
    ''' </summary>
    Public Sub CheckREgistration()
        Try
            If Not String.IsNullOrEmpty(ReadVersionRegistry()) Then
                gSerialno = DecryptText(gSerialno)
                gActivationNo = DecryptText(gActivationNo)
                sprdfrom = DecryptText(sprdfrom)
                sPrdTo = DecryptText(sPrdTo)
                sCV = DecryptText(sCV)

                ' The check date is today's UTC date as a short date string. LocalValidation
                ' parses it back with DateValue, so both sides rely on the current culture's date
                ' format.
                If Not LocalValidation(Date.UtcNow.ToShortDateString, sprdfrom, sPrdTo, sCV) Then
                    End
                End If
                ReadEntityMstRegistry()
                With RegistryDetails
                    .Serialno = gSerialno
                    .ActivationNo = gActivationNo
                    .CompanyName = gstrCompany
                    .ContactPerson = gContactPerson
                    .ExpiryDate = sPrdTo
                    .SignupDate = sprdfrom
                    .Version = sCV

                End With
            Else
                End
            End If

        Catch ex As Exception
            Throw
        End Try
    End Sub
    Public Function ReadVersionRegistry() As String
        Try
StartReading:
            ' Registry.GetValue returns the "" default when a value is missing and Nothing when
            ' the key itself is absent. The empty test below treats both as unregistered.
            gSerialno = Registry.GetValue("HKEY_CURRENT_USER\Software\ZALBETOR\eSignerDoc\Version", "Serialno", "")
            gActivationNo = Registry.GetValue("HKEY_CURRENT_USER\Software\ZALBETOR\eSignerDoc\Version", "ActNo", "")
            sCV = Registry.GetValue("HKEY_CURRENT_USER\Software\ZALBETOR\eSignerDoc\Version", "CV", "")
            sprdfrom = Registry.GetValue("HKEY_CURRENT_USER\Software\ZALBETOR\eSignerDoc\Version", "from", "")
            sPrdTo = Registry.GetValue("HKEY_CURRENT_USER\Software\ZALBETOR\eSignerDoc\Version", "to", "")

            ' No serial is stored yet, so an encrypted GUID serial is generated for the form.
            ' Nothing is written to the registry here; StartReading simply rereads it after the
            ' dialog.
            If String.IsNullOrEmpty(gSerialno) Then
                ' Serial No
                gSerialno = Guid.NewGuid().ToString.Replace("-", "").ToUpper()
                gSerialno = EncryptText(gSerialno)
                RegistrationFails = True
                fRegistration.txtSerialNo.Text = gSerialno
                fRegistration.ShowDialog()
                If String.IsNullOrEmpty(fRegistration.txtActivationCode.Text) Then
                    MsgBox("Plese send this serial no to " & Application.CompanyName & " for License Key.", MsgBoxStyle.Exclamation)
                    gSerialno = Nothing
                    GoTo ReturnSerial
                End If
                GoTo StartReading
            End If
            ' When the activation number begins with the serial, the stored ActNo is first blanked
            ' in the registry and the form reopens. A still-empty activation field returns
            ' Nothing, and anything else rereads from StartReading.
            If Left$(gActivationNo, Len(gSerialno)) = gSerialno Then
                ' OK
                Registry.SetValue("HKEY_CURRENT_USER\Software\ZALBETOR\eSignerDoc\Version", "ActNo", String.Empty)
                RegistrationFails = True
                fRegistration.txtSerialNo.Text = gSerialno
                fRegistration.ShowDialog()
                If String.IsNullOrEmpty(fRegistration.txtActivationCode.Text) Then
                    MsgBox("Plese send this serial no to " & Application.CompanyName & " for License Key.", MsgBoxStyle.Exclamation)
                    gSerialno = Nothing
                    GoTo ReturnSerial
                Else
                    GoTo StartReading
                End If
            ElseIf String.IsNullOrEmpty(gActivationNo) Then
                ' Serial No
                RegistrationFails = True
                fRegistration.txtSerialNo.Text = gSerialno
                fRegistration.ShowDialog()
                If String.IsNullOrEmpty(fRegistration.txtActivationCode.Text) Then
                    MsgBox("Plese send this serial no to " & Application.CompanyName & " for License Key.", MsgBoxStyle.Exclamation)
                    gSerialno = Nothing
                    GoTo ReturnSerial
                Else
                    GoTo StartReading
                End If
            Else
                GoTo NoActCode
            End If
NoActCode:
            fRegistration.Dispose()
ReturnSerial:
            Return gSerialno
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Repeats until the registry holds a company name, calling LocalRegistryGetSet to prompt for
    ''' it and store it; the contact person may remain empty. Both names are then copied into
    ''' RegistryDetails.
    ''' </summary>
    Public Sub ReadEntityMstRegistry()
        Try
            Do
                gstrCompany = Registry.GetValue("HKEY_CURRENT_USER\Software\ZALBETOR\eSignerDoc\EntityMst", "ENTNM", "")
                gContactPerson = Registry.GetValue("HKEY_CURRENT_USER\Software\ZALBETOR\eSignerDoc\EntityMst", "CPNM", "")
                If String.IsNullOrEmpty(gstrCompany) Then
                    LocalRegistryGetSet()
                Else
                    Exit Do
                End If
            Loop
            With RegistryDetails
                .CompanyName = gstrCompany
                .ContactPerson = gContactPerson
            End With
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    Public Sub LocalRegistryGetSet()
        Try
StartReading:
            ' An empty or cancelled company name asks whether to abort: Yes ends the process and
            ' No asks again. The contact person has no such check, and InputBox gives an empty
            ' string on cancel, so it can be stored empty.
            sEntityNm = InputBox("Enter Your Company Name", "Registration")
            If String.IsNullOrEmpty(sEntityNm) Then
                If MessageBox.Show("Do you want to abort?", "Abort", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = vbYes Then
                    End
                Else
                    GoTo StartReading
                End If
            End If
            Registry.SetValue("HKEY_CURRENT_USER\Software\ZALBETOR\eSignerDoc\EntityMst", "ENTNM", sEntityNm.ToUpper)
            sCPName = InputBox("Enter Contact Person", "Registration")
            Registry.SetValue("HKEY_CURRENT_USER\Software\ZALBETOR\eSignerDoc\EntityMst", "CPNM", sCPName.ToUpper)

        Catch ex As Exception
            Throw ex
        End Try
    End Sub
    ''' <summary>
    ''' Checks run in a fixed order: missing dates, then version, then expiry. Missing dates only
    ''' show a message. A version mismatch sets VersionFails, and expiry sets ExpiryFails, and both
    ''' open the registration form before returning False. The version must equal
    ''' Application.ProductVersion after trimming. The expiry day itself already counts as expired,
    ''' because equal dates fail.
    ''' </summary>
    Function LocalValidation(ByVal ServerDate As String, ByVal sSignUpDt As String, ByVal sExpiryDt As String, ByVal sCV As String) As Boolean
        Try
            If (String.IsNullOrEmpty(sSignUpDt) Or String.IsNullOrEmpty(sExpiryDt)) Then
                MsgBox("PLEASE ! contact " & Application.CompanyName & "." & vbCrLf & vbCrLf & "Registration Is Improper", MsgBoxStyle.Exclamation)
                Return False
            End If

            If sCV.Trim <> Application.ProductVersion Then
                VersionFails = True
                MsgBox("Sorry ! You are using Older Version. " & vbCrLf & "Kindly Contact " & Application.CompanyName & " Or Download from the given site address." & vbCrLf & vbCrLf & "It will abort.", MsgBoxStyle.Exclamation)
                fRegistration.ShowDialog()
                Return False
            End If
            If DateValue(ServerDate) >= DateValue(sExpiryDt) Then
                ExpiryFails = True
                MsgBox("Validity Period Expired on (" & sExpiryDt & ")." & vbCrLf & vbCrLf & "Contact " & Application.CompanyName & "." & vbCrLf & vbCrLf & "E-mail : info@vendor.example", MsgBoxStyle.Critical)
                fRegistration.ShowDialog()
                Return False
            End If
            Return True
        Catch ex As Exception
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Runs regedit with /e to export the current user's product key to ecsproreg.reg in the
    ''' startup folder, then waits for it to exit. Process.Start returns a new Process that replaces
    ''' myProcess, which the Finally block disposes. Errors are shown in a message box rather than
    ''' rethrown.
    ''' </summary>
    Public Sub RegeditExport()
        Dim myProcess As New Process()
        Try
            Dim strRegkey As String = Registry.CurrentUser.Name & "\Software\ZALBETOR\eSignerDoc"
            myProcess.StartInfo.FileName = Environ("windir") & "\REGEDIT.exe"
            myProcess.StartInfo.UseShellExecute = False
            myProcess = Process.Start(myProcess.StartInfo.FileName, "/e " & Application.StartupPath & "\ecsproreg.reg " & strRegkey)
            If (Not myProcess Is Nothing) Then
                myProcess.WaitForExit()
            End If
            MsgBox("Exported", MsgBoxStyle.Information)
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical)
        Finally
            If (Not myProcess Is Nothing) Then
                myProcess.Dispose()
            End If
        End Try
    End Sub
    ''' <summary>
    ''' A missing marker file ends the process. Otherwise the file text is compared with the hash of
    ''' the decrypted activation number, and a mismatch leads to a prompt for a two-step code.
    ''' </summary>
    Public Function VerifyPiracy() As Boolean
        Try
            If Not IO.File.Exists(Application.StartupPath & "\" & Application.ProductName & ".vshost.exe.cnv") Then
                MsgBox("This copy of " & Application.ProductName & " in not geniune", MsgBoxStyle.Critical)
                End
            Else
                Using sr As New IO.StreamReader(Application.StartupPath & "\" & Application.ProductName & ".vshost.exe.cnv")
                    If sr.ReadToEnd().Equals(DecryptText(CompanyDetails.ActNo).ToString.GetHashCode) Then
                        Return True
                    Else
                        'show alert
                        MsgBox("This copy of " & Application.ProductName & " in not geniune", MsgBoxStyle.Critical)

                        Dim sTFPass As String = InputBox("Enter Two-step verification code", "Two-step verification", "")
                        If String.IsNullOrEmpty(sTFPass) Then
                            End
                        Else
                            ' A code whose decryption matches jumps to TFPassed. That step
                            ' overwrites the marker file with the hash of RegistryDetails.Serialno
                            ' and ends after the restart message. A wrong code returns False, and
                            ' an empty one ends the process.
                            If DecryptText(sTFPass).Equals("<VERIFICATION_CODE>") Then
                                GoTo TFPassed
                            Else
                                MsgBox("Invalid code", MsgBoxStyle.Critical)
                                Return False
                            End If
                        End If

                    End If
                End Using
TFPassed:
                Using sw As New IO.StreamWriter(Application.StartupPath & "\" & Application.ProductName & ".vshost.exe.cnv", False)
                    sw.Write(RegistryDetails.Serialno.GetHashCode)
                End Using
                MsgBox("Restart software", MsgBoxStyle.Information)
                End
            End If
        Catch ex As Exception
            Throw
        End Try
    End Function
End Class
