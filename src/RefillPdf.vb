''' <summary>
''' Lets the user buy more PDFs. Load fills the grid from the stored procedure, and any error there
''' leaves the grid empty. A confirmed double-click pays for that row through frmPayment, and only
''' when PaymentStatus is "SUCCESS" are the PDFs credited under the returned transaction ID and the
''' program ended. Exceptions are swallowed silently.
''' </summary>
Public Class RefillPdf

    Private Sub RefillPdf_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Try
            Dim obj As New ElteviaDataLayer
            Dim dt = obj.FetchDatatableWeb("dbo.stp_DBEltevia 1,''")
            DataGridView1.DataSource = dt
            DataGridView1.AutoResizeColumns()
        Catch ex As Exception

        End Try
    End Sub

    Private Sub DataGridView1_CellContentDoubleClick(sender As Object, e As DataGridViewCellEventArgs) Handles DataGridView1.CellContentDoubleClick
        Try
            If MessageBox.Show("Confirm to pay now?", Application.ProductName, MessageBoxButtons.YesNo, MessageBoxIcon.Question) = vbYes Then
                ' Column 3 sets the amount charged and column 0 the number of PDFs credited, so
                ' the procedure's column order must stay the same.
                CompanyDetails.PayAmount = DataGridView1.Rows(e.RowIndex).Cells(3).Value 'AnnualCharges
                CompanyDetails.PdfRecharge = DataGridView1.Rows(e.RowIndex).Cells(0).Value
                frmPayment.ShowDialog()
                If CompanyDetails.PaymentStatus = "SUCCESS" Then
                    Dim obj As New ElteviaDataLayer
                    obj.RefillPdfs(CompanyDetails.PdfRecharge, CompanyDetails.TransactionID)
                    MsgBox("Aborting! Restart Now")
                    End
                End If
            End If
        Catch ex As Exception

        End Try
    End Sub
End Class
