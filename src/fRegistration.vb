Imports Microsoft.Win32
''' <summary>
''' Local activation: the serial is shown read-only and the key is checked against it. Only a key
''' that passes is stored, encrypted, where ReadVersionRegistry reads it.
''' </summary>
Public Class fRegistration

    Private Sub btnOK_Click(sender As Object, e As EventArgs) Handles btnOK.Click
        Try
            Dim objOwnerKeyCls As New OwnerKeyCls()
            If objOwnerKeyCls.IsKeyOK(txtActivationCode.Text.Trim, txtSerialNo.Text) Then
                Registry.SetValue("HKEY_CURRENT_USER\Software\ZALBETOR\eSignerDoc\Version", "Serialno", txtSerialNo.Text)
                Registry.SetValue("HKEY_CURRENT_USER\Software\ZALBETOR\eSignerDoc\Version", "ActNo", EncryptText(txtActivationCode.Text.Trim))
                Me.Close()
            Else
                MsgBox("Incorrect Activation Code", MsgBoxStyle.Critical)
                txtActivationCode.Text = String.Empty
            End If
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical)
        End Try
    End Sub
End Class
