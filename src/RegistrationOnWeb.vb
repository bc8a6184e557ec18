' Decides at startup whether this installation may run by looking up its member code and serial
' number through ElteviaDataLayer. Depending on the result it starts a new registration, asks for
' an activation key, stops a terminated or expired licence, or lets startup continue.
' CheckRegistrationOnWeb drives that flow, calls CheckActivationEquality to test a typed key, and
' writes progress text to the splash screen label. ReadAccessControl is a separate path that reads
' one access row into shared globals and reopens registration dialogs until a serial and
' activation pair is settled. Most refusal paths end the whole process with End rather than
' returning.
Imports Newtonsoft
Public Class RegistrationOnWeb

    ''' <summary>
    ''' FetchSoftwareAccess is expected to return table 0 with the registration row (CompanyName)
    ''' and table 1 with the access row (toDate, MemberCodeID, ID, ActNo, IsActive). The method has
    ''' no failure result: it either returns so startup continues, or terminates the application.
    ''' </summary>
    Sub CheckRegistrationOnWeb()
        Try
            Dim objEltevia As New ElteviaDataLayer()
            Dim dsSoftwareAccess As DataSet = objEltevia.FetchSoftwareAccess(CompanyDetails.MemberCode,
                                                                           CompanyDetails.SerialNo)
            ' With no registration row, the local .inf file named after aModuleName is deleted
            ' before the web registration dialog opens. The process then ends after the restart
            ' message whatever the dialog did, so the next launch repeats this lookup.
            If dsSoftwareAccess.Tables(0).Rows.Count = 0 Then
                ' Not registered
                fSplashScreen.lblMdiStatus.Text = "New registration"
                'Change for device verify
                If IO.File.Exists(Application.StartupPath & "\" & aModuleName & ".inf") Then
                    Kill(Application.StartupPath & "\" & aModuleName & ".inf")
                End If
                fRegistrationOnWeb.ShowDialog()
                MsgBox("Restart required", MsgBoxStyle.Information)
                End
            Else
                fSplashScreen.lblMdiStatus.Text = "Registered"
                fSplashScreen.lblMdiStatus.Refresh()
                If dsSoftwareAccess.Tables(1).Rows.Count > 0 Then
                    ' toDate is stored encrypted. It is decrypted once here, and this plain text
                    ' is what the expiry tests below parse with DateValue.
                    Dim sToDt As String = DecryptText(dsSoftwareAccess.Tables(1).Rows(0).Item("toDate"))
                    CompanyDetails.MemberCodeID = dsSoftwareAccess.Tables(1).Rows(0).Item("MemberCodeID")
                    CompanyDetails.CompanyName = dsSoftwareAccess.Tables(0).Rows(0).Item("CompanyName")
                    CompanyDetails.VendoreAccessID = dsSoftwareAccess.Tables(1).Rows(0).Item("ID")
                    ' Runs after MemberCodeID and VendoreAccessID are set and before the expiry
                    ' branch, which reads CompanyDetails.PdfBalance.
                    objEltevia.CheckRemainingPdf()
                    ' A missing local ActNo, or one that differs from the server's ActNo, means
                    ' activation is pending. The comparison is String.Equals against the boxed
                    ' column value, so it is true only when the column holds the same string.
                    If String.IsNullOrEmpty(CompanyDetails.ActNo) OrElse Not CompanyDetails.ActNo.Equals(
                                       dsSoftwareAccess.Tables(1).Rows(0).Item("ActNo")) Then
                        ' Not activated
                        fSplashScreen.lblMdiStatus.Text = "Your Activation is not yet completed"
                        MsgBox("Please contact    " & Application.CompanyName & vbCrLf & vbCrLf &
                               " Your Activation is not yet completed", MsgBoxStyle.Exclamation)
                        Dim ActCode As String = ""
                        ' Repeats until the user cancels or enters an empty key, which ends the
                        ' process, or enters a key that CheckActivationEquality accepts. An
                        ' accepted key is saved through UpdateActivationCode and the process ends,
                        ' so the next launch takes the activated path.
                        Do
                            ActCode = InputBox("Enter Activation Key")
                            If String.IsNullOrEmpty(ActCode) Then
                                End
                            End If
                            If CheckActivationEquality(CompanyDetails.SerialNo, ActCode,
                                                       CompanyDetails.MemberCode) Then
                                Dim obj As New ElteviaDataLayer()
                                obj.UpdateActivationCode(ActCode)
                                fSplashScreen.lblMdiStatus.Text = "Activated"
                                MsgBox("Activated. Re-start Software", MsgBoxStyle.Information)
                                End
                            Else
                                MsgBox("Incorrect Activation Code", MsgBoxStyle.Critical)
                            End If
                        Loop
                    ElseIf CompanyDetails.ActNo.Equals(dsSoftwareAccess.Tables(1).Rows(0).Item("ActNo")) Then
                        ' IsActive is compared with False through late-bound conversion, and a
                        ' false value stops the application.
                        If dsSoftwareAccess.Tables(1).Rows(0).Item("IsActive") = False Then
                            'Terminated
                            fSplashScreen.lblMdiStatus.Text = "Your access has been terminated"
                            MsgBox("Please contact   " & Application.CompanyName & vbCrLf &
                                   " Your access has been terminated", MsgBoxStyle.Exclamation)
                            End
                        Else

                            ' Worked cases: if toDate is 10 days ahead, DateDiff gives 10 and
                            ' nothing happens; if it is 2 days ahead, DateDiff gives 2 and the
                            ' next test is false, so startup simply continues; only when toDate is
                            ' today or earlier does the grace branch run.
                            If DateDiff("d", DateValue(DateTime.Now), DateValue(sToDt)) >= 7 Then
                                'if access start to expiry - send mail
                            ElseIf DateValue(DateTime.Now) >= DateValue(sToDt) Then
                                ' Grace extension: while PDF balance remains, ToDate becomes today
                                ' plus 3 days (day 0 becomes day 3), re-encrypted, with single
                                ' quotes doubled for the SQL literal. Only the row for this
                                ' MemberCodeID and SoftwareID 4 is updated.
                                If CompanyDetails.PdfBalance > 0 Then
                                    sToDt = EncryptText(
                                            DateAdd(DateInterval.Day, 3, DateTime.Now).ToString("dd-MMM-yyyy"))
                                    objEltevia.ExecuteElteviaDB(
                                        "Update dbo.tb_VendorAccessControl set ToDate = '" & Replace(sToDt, "'", "''") &
                                        "' where MemberCodeID = '" & CompanyDetails.MemberCodeID &
                                        "' and SoftwareID = " & 4)
                                Else
                                    '  expired
                                    MsgBox("Validity Period Expired on (" & sToDt &
                                           ")." & vbCrLf & vbCrLf & "  Contact   " & Application.CompanyName &
                                           vbCrLf & "It will abort.", MsgBoxStyle.Critical)
                                    End
                                End If
                            ElseIf DateValue(DateTime.Now) >= DateValue(sToDt) Then
                                '  expired
                                If CompanyDetails.PdfBalance > 0 Then
                                    sToDt = EncryptText(DateAdd(DateInterval.Day, 3, DateTime.Now).ToString("dd-MMM-yyyy"))
                                    objEltevia.ExecuteElteviaDB("Update dbo.tb_VendorAccessControl set ToDate = '" & Replace(sToDt, "'", "''") & "' where MemberCodeID = '" & CompanyDetails.MemberCodeID & "' and SoftwareID = " & 4)
                                Else
                                    '  expired
                                    MsgBox("Validity Period Expired on (" & sToDt & ")." & vbCrLf & vbCrLf & "  Contact   " & Application.CompanyName, MsgBoxStyle.Critical)
                                    End
                                End If
                            End If
                            fSplashScreen.lblMdiStatus.Refresh()
                            ' The update check is skipped when the startup path contains "debug"
                            ' in any case, so runs from a debug build folder never download. When
                            ' DownloadeSigner returns True the process ends.
                            If Not Application.StartupPath.ToLower().Contains("debug") Then
                                fSplashScreen.lblMdiStatus.Text = "Checking latest changes ..."
                                Dim objDownload As New Download.DownloadNewExe
                                If objDownload.DownloadeSigner(Application.StartupPath) Then
                                    End
                                End If
                            End If
                        End If
                    Else
                        MsgBox("Invalid Activation Code" & vbCrLf & vbCrLf &
                               "  Contact   " & Application.CompanyName, MsgBoxStyle.Critical)
                        End
                    End If
                Else
                    ' A registration row exists but table 1 has no access row, so the user is told
                    ' to contact the vendor and the process ends.
                    MsgBox("Not Registered. Please contact " & Application.CompanyName, MsgBoxStyle.Exclamation)
                    End
                End If

            End If

        Catch ex As Exception
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' Passes the serial number, typed key and optional extra code to OwnerKeyCls.IsKeyOK unchanged
    ''' and returns its verdict. CheckRegistrationOnWeb supplies the member code as the extra code,
    ''' and any exception is rethrown to the caller.
    ''' </summary>
    Function CheckActivationEquality(ByVal sSerialNo As String, ByVal sActCode As String,
                                     Optional OtherCode As String = "") As Boolean
        Try
            Dim strProspectiveLicenseKeyOrg As String = sActCode
            Dim objOwnerKeyCls As New OwnerKeyCls()
            If objOwnerKeyCls.IsKeyOK(strProspectiveLicenseKeyOrg, sSerialNo, OtherCode) Then
                Return True
            Else
                Return False
            End If
        Catch ex As Exception
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Loads the tb_AccessControl row for software ID 4 and the current ActNo into the globals
    ''' gSerialno, gActivationNo, sCV, sprdfrom and sPrdTo. It then uses labels and GoTo to retry
    ''' until a serial exists. It returns that serial, or Nothing when the user closes a dialog
    ''' without an activation code.
    ''' </summary>
    Public Function ReadAccessControl() As String
        Try
StartReading:
            Dim objEltevia As New ElteviaDataLayer
            ' Quotes in ActNo are doubled so that the value stays inside its SQL string literal.
            Dim dtAccessControl As DataTable = objEltevia.FetchDatatableWeb("Select * From tb_AccessControl where softwareID=" & 4 & " and ActNo='" & Replace(CompanyDetails.ActNo, "'", "''") & "'")
            If dtAccessControl.Rows.Count > 0 Then
                ' An IsActive value equal to the string "1" shows the termination message and ends
                ' the process.
                If dtAccessControl.Rows(0)("IsActive") = "1" Then
                    MsgBox("Sorry! The access of this software is terminated.", MsgBoxStyle.Critical)
                    End
                End If
                gSerialno = dtAccessControl.Rows(0)("Serialno").ToString
                gActivationNo = dtAccessControl.Rows(0)("ActNo").ToString
                sCV = dtAccessControl.Rows(0)("CV").ToString
                sprdfrom = dtAccessControl.Rows(0)("fromDate").ToString
                sPrdTo = dtAccessControl.Rows(0)("toDate").ToString
            Else
                ' With no row, the serial is cleared so that the branch below generates a fresh
                ' one.
                gSerialno = Nothing
            End If
            ' A new serial is a GUID with its dashes removed and upper-cased (32 hex characters),
            ' then encrypted, and the dialog shows that encrypted text. An empty activation field
            ' afterwards returns Nothing. Otherwise control jumps back to StartReading and the
            ' table is queried again.
            If String.IsNullOrEmpty(gSerialno) Then
                ' Serial No
                gSerialno = Guid.NewGuid().ToString.Replace("-", "").ToUpper()
                gSerialno = EncryptText(gSerialno)
                RegistrationFails = True
                fRegistrationOnWeb.txtSerialNo.Text = gSerialno
                fRegistrationOnWeb.ShowDialog()
                If String.IsNullOrEmpty(fRegistration.txtActivationCode.Text) Then
                    MsgBox("Plese send this serial no to " & Application.CompanyName & " for License Key.", MsgBoxStyle.Exclamation)
                    gSerialno = Nothing
                    GoTo ReturnSerial
                End If
                GoTo StartReading
            End If
            ' This matches when the activation number begins with the serial; for example, serial
            ' ABC and activation ABC123 match. That case and an empty activation number both
            ' reopen registration. Any other activation number jumps to NoActCode, which disposes
            ' the form and returns the serial.
            If Left$(gActivationNo, Len(gSerialno)) = gSerialno Then
                ' OK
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

End Class
