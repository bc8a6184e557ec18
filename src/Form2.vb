Imports iTextSharp.text.pdf

Partial Public Class Form2
    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click

    End Sub

    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click

    End Sub

    Private Sub Button3_Click(sender As Object, e As EventArgs) Handles Button3.Click

    End Sub

    Private Sub Button4_Click(sender As Object, e As EventArgs) Handles Button4.Click
        Try
            ' Opens a fixed file path with globalPdfPWD as the password.
            Dim r As New PdfReader("D:\Pdfs\Test1 - Copy - Copy - Copy - Copy - Copy - Copy - Copy - Copy - Copy.pdf", globalPdfPWD)
            If r.IsEncrypted = True Then
                MsgBox("IsEncrypted = yes")
            Else
                MsgBox("IsEncrypted = No")
            End If
            ' Closes the reader to release the file.
            r.Close()
        Catch ex As Exception
            ' A password failure is reported as encrypted; ToUpper makes the message match
            ' case-insensitive. Any other error shows its own message.
            If ex.Message.ToUpper.Contains("BAD USER PASSWORD") Then
                MsgBox("IsEncrypted = Yes")
            Else
                MsgBox(ex.Message)
            End If

        End Try
    End Sub
End Class
