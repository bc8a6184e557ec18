''' <summary>
''' Splash form that main shows while the startup checks run. Its Load handler stops a second
''' running copy and records the module name that LocalMod uses for the .inf file. The buttons open
''' a non-modal signing form, or close the splash when no other form is open.
''' </summary>
Public NotInheritable Class fSplashScreen
    Dim objfSignPdf As fSignPdf
    Private Sub fSplashScreen_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            Me.Refresh()

            ' ModuleName keeps the extension, so a process started from App.exe yields App.exe,
            ' and the lookup below strips it. A count above one means another copy is running
            ' besides this one.
            aModuleName = Process.GetCurrentProcess().MainModule.ModuleName
            If Process.GetProcessesByName(IO.Path.GetFileNameWithoutExtension(aModuleName)).Length > 1 Then
                MessageBox.Show("Already Running", Application.ProductName, MessageBoxButtons.OK, MessageBoxIcon.Error)
                End
            End If
            ' Set up the dialog text at runtime according to the application's assembly information.  

            ' Current Version

            Version.Text = System.String.Format(Version.Text, My.Application.Info.Version.Major, My.Application.Info.Version.Minor, My.Application.Info.Version.Build, My.Application.Info.Version.Revision)

            ' Copyright info

            Copyright.Text = My.Application.Info.Copyright
            Me.Refresh()
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical)
        End Try
    End Sub
    Public Function AccessToUse() As Boolean

        Try
            Dim HostName = System.Net.Dns.GetHostName()
            ' Only the second address of the host entry is compared. A host with fewer than two
            ' addresses throws, and the exception is rethrown to the caller.
            If Not System.Net.Dns.GetHostEntry(HostName).AddressList(1).ToString().Contains(LocalIPAddress) Then
                MessageBox.Show(HostName & " : Un-Authorised Access On This Machine", My.Application.Info.ProductName, MessageBoxButtons.OK, MessageBoxIcon.Error)
                End
            End If
            Return True
        Catch ex As Exception
            Throw
        End Try
    End Function

    Private Sub btnLaunch_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnLaunch.Click
        objfSignPdf = New fSignPdf
        objfSignPdf.WindowState = FormWindowState.Normal
        objfSignPdf.Show()
        Application.DoEvents()
    End Sub


    Private Sub btnExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnExit.Click
        Try
            ' OpenForms includes this splash, which is skipped, so any other open form blocks
            ' closing.
            For Each f As Form In Application.OpenForms
                If Not IsNothing(f) Then
                    If Not f Is Me Then
                        MsgBox("Application is in process", MsgBoxStyle.Critical)
                        Exit Sub
                    End If
                End If
            Next
            Me.Close()
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical)
        End Try
    End Sub

End Class
