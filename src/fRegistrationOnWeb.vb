''' <summary>
''' New registration: sends the serial, company name and contact person to the server as a new
''' vendor, then writes the .inf beside the executable. The caller asks for a restart.
''' </summary>
Public Class fRegistrationOnWeb

    Private Sub fRegistrationOnWeb_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' A new serial is made the way ReadVersionRegistry makes one when the caller left it empty.
        If String.IsNullOrEmpty(txtSerialNo.Text) Then
            txtSerialNo.Text = EncryptText(Guid.NewGuid().ToString.Replace("-", "").ToUpper())
        End If
    End Sub

    Private Sub btnRegister_Click(sender As Object, e As EventArgs) Handles btnRegister.Click
        Try
            If String.IsNullOrEmpty(txtCompanyName.Text.Trim) Then
                MsgBox("Enter Your Company Name", MsgBoxStyle.Exclamation, Application.ProductName)
                Exit Sub
            End If
            Dim obj As New ElteviaDataLayer
            obj.AddSoftwareVendor(CompanyDetails.MemberCode, txtCompanyName.Text.Trim, txtContactPerson.Text.Trim, txtSerialNo.Text, String.Empty)
            CompanyDetails.SerialNo = txtSerialNo.Text
            WriteSerialNoCodeActivationCode(String.Empty)
            Me.Close()
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical)
        End Try
    End Sub
End Class
