Imports System.Data.SqlClient
Imports System.Configuration
Imports System.Text

''' <summary>
''' Runs SQL against the database named by the "DBEltevia" connection string, opening and disposing
''' a new connection for every call. The low-level execute and fetch methods are used by
''' higher-level methods that register a vendor and its access row for software ID 4, update
''' activation data, and track a PDF balance. The balance methods share state through
''' CompanyDetails. AddSoftwareVendor and AddVendorSoftwareDetails set VendoreAccessID, which the
''' balance calls read. CheckRemainingPdf loads PdfID and PdfBalance, and BalanceDeduction depends
''' on those values being loaded first.
''' </summary>
Public Class ElteviaDataLayer
    ''' <summary>
    ''' The Using blocks close the connection even when ExecuteNonQuery throws; the catch rethrows
    ''' the original exception unchanged.
    ''' </summary>
    Sub ExecuteElteviaDB(query As String)
        Try
            Using con As New SqlConnection(ConfigurationManager.ConnectionStrings("DBEltevia").ConnectionString)
                con.Open()
                Using cmd As New SqlCommand(query, con)
                    cmd.CommandType = CommandType.Text
                    cmd.ExecuteNonQuery()
                End Using
            End Using

        Catch ex As Exception
            Throw
        End Try

    End Sub

    ''' <summary>
    ''' Parameter names must match the placeholders in the query text; the array is added exactly as
    ''' given.
    ''' </summary>
    Private Sub ExecuteElteviaDB(query As String, parameters() As SqlParameter)
        Using con As New SqlConnection(ConfigurationManager.ConnectionStrings("DBEltevia").ConnectionString)
            con.Open()
            Using cmd As New SqlCommand(query, con)
                cmd.CommandType = CommandType.Text
                cmd.Parameters.AddRange(parameters)
                cmd.ExecuteNonQuery()
            End Using
        End Using
    End Sub

    ''' <summary>
    ''' Fill opens and closes the closed connection itself. With a DataTable it keeps only the first
    ''' result set, and the table is empty when no rows match.
    ''' </summary>
    Function FetchDatatableWeb(_sQuery As String) As DataTable
        Try
            Dim dt As New DataTable
            Using con As SqlConnection = New SqlConnection(ConfigurationManager.ConnectionStrings("DBEltevia").ConnectionString)

                Using da As New SqlDataAdapter(_sQuery, con)
                    da.Fill(dt)
                End Using
            End Using
            Return dt
        Catch ex As Exception
            Throw
        End Try
    End Function

    ''' <summary>
    ''' The batch holds three statements, so the DataSet comes back with three tables in order: the
    ''' vendor row plus the server's current date, that vendor's access rows for software 4, and the
    ''' software row with ID 4.
    ''' </summary>
    Function FetchSoftwareAccess(MemberCode As String, SerialNo As String) As DataSet
        Try
            Dim sQ As New StringBuilder
            sQ.Append("Select *, cast(getdate() as date) as ServerDate ")
            sQ.Append(" From dbo.tb_VendorMaster Where SerialNo = @SerialNo and membercode = @MemberCode;")
            sQ.Append(" Select * from dbo.tb_VendorAccessControl va ")
            sQ.Append(" inner join dbo.tb_VendorMaster vm on vm.id=va.membercodeID ")
            sQ.Append(" Where softwareID =" & 4 & " and SerialNo = @SerialNo and membercode = @MemberCode;")
            sQ.Append(" Select * from dbo.tb_SoftwareMaster Where ID = " & 4 & ";")
            ' A Nothing serial or member code is sent as an empty string rather than DBNull, so it
            ' matches only rows holding empty text.
            Return FetchDataSetWeb(sQ.ToString, {New SqlParameter("@SerialNo", If(SerialNo, "")),
                                                 New SqlParameter("@MemberCode", If(IsNothing(MemberCode), "", MemberCode))})
        Catch ex As Exception
            Throw
        End Try
    End Function
    ''' <summary>
    ''' With a DataSet, Fill adds one table per result set returned by the query.
    ''' </summary>
    Function FetchDataSetWeb(_sQuery As String) As DataSet
        Try
            Dim ds As New DataSet
            Using con As SqlConnection = New SqlConnection(ConfigurationManager.ConnectionStrings("DBEltevia").ConnectionString)

                Using da As New SqlDataAdapter(_sQuery, con)
                    da.Fill(ds)
                End Using
            End Using
            Return ds
        Catch ex As Exception
            Throw
        End Try
    End Function
    Private Function FetchDataSetWeb(_sQuery As String, parameters() As SqlParameter) As DataSet
        Dim ds As New DataSet
        Using con As SqlConnection = New SqlConnection(ConfigurationManager.ConnectionStrings("DBEltevia").ConnectionString)

            Using da As New SqlDataAdapter(_sQuery, con)
                ' Fill runs the adapter's SelectCommand, so the parameters must be attached there.
                da.SelectCommand.Parameters.AddRange(parameters)
                da.Fill(ds)
            End Using
        End Using
        Return ds
    End Function
    Sub AddSoftwareVendor(MemberCode As String, CompanyName As String, ContactName As String, SerialNo As String, ActNo As String)
        Try
            Dim VendorAccessID As Integer
            Dim sMasterQuery As String = "IF Not Exists (Select Null From dbo.tb_VendorMaster where MemberCode = @MemberCode and SerialNo = @SerialNo) begin Insert into dbo.tb_VendorMaster (MemberCode, SerialNo, CompanyName, ContactName) Values (@MemberCode, @SerialNoTrim, @CompanyName, @ContactName) Select @@Identity End Else Begin Select ID from dbo.tb_VendorMaster Where MemberCode = @MemberCode and SerialNo = @SerialNo End"
            ' Trim runs before any Nothing check, so a Nothing SerialNo raises an exception here.
            Dim SerialNoTrim As String = SerialNo.Trim
            Using ConI As SqlConnection = New SqlConnection(ConfigurationManager.ConnectionStrings("DBEltevia").ConnectionString)
                ConI.Open()
                Using Cmd As SqlCommand = New SqlCommand(sMasterQuery, ConI)
                    Cmd.Parameters.AddWithValue("@MemberCode", If(MemberCode, ""))
                    Cmd.Parameters.AddWithValue("@SerialNo", If(SerialNo, ""))
                    Cmd.Parameters.AddWithValue("@SerialNoTrim", SerialNoTrim)
                    Cmd.Parameters.AddWithValue("@CompanyName", If(CompanyName, ""))
                    Cmd.Parameters.AddWithValue("@ContactName", If(ContactName, ""))
                    ' @@Identity comes back as a numeric value, and CInt converts it to an
                    ' Integer.
                    VendorAccessID = CInt(Cmd.ExecuteScalar)
                    CompanyDetails.VendoreAccessID = VendorAccessID
                End Using
            End Using
            ' Creates the access row with IsActive 1. Its dates are today and today plus five
            ' days, formatted as dd-MMM-yyyy and passed through EncryptText before storage.
            AddVendorSoftwareDetails(VendorAccessID, ActNo,
                                     EncryptText(Date.Now.ToString("dd-MMM-yyyy")),
                                     EncryptText(DateAdd(DateInterval.Day, 5, Date.Now).ToString("dd-MMM-yyyy")), 1)

            ' At this point VendoreAccessID holds the access-control ID set inside
            ' AddVendorSoftwareDetails, not the vendor ID from above. The new balance of 10, with
            ' transaction 0, is stored against that ID.
            AddNewPdfBalance(10, 0)
        Catch ex As Exception
            Throw
        End Try
    End Sub


    ''' <summary>
    ''' Follows the same insert-or-select pattern as AddSoftwareVendor. The returned
    ''' tb_VendorAccessControl ID replaces CompanyDetails.VendoreAccessID.
    ''' </summary>
    Sub AddVendorSoftwareDetails(MemberCodeID As Integer, ActNo As String, fromDate As String, toDate As String, IsActive As Long)
        Try

            sQuery = New StringBuilder()
            ' When a row already exists for this member and software 4, nothing is inserted, and
            ' the ActNo and dates passed in are not stored.
            sQuery.Append("IF Not Exists (Select 1 from dbo.tb_VendorAccessControl where MemberCodeID = '" & MemberCodeID & "' and SoftwareID = " & 4 & ") begin Insert into dbo.tb_VendorAccessControl (SoftwareID, MemberCodeID, ActNo, FromDate, ToDate, IsActive)")
            sQuery.Append(" Values (" & 4 & ", " & MemberCodeID & ", @ActNo, @FromDate, @ToDate, " & IsActive & ") Select @@Identity End ")
            sQuery.Append(" Else Begin Select ID from dbo.tb_VendorAccessControl Where MemberCodeID = '" & MemberCodeID & "' and SoftwareID = " & 4 & " End")
            Using ConC As SqlConnection = New SqlConnection(ConfigurationManager.ConnectionStrings("DBEltevia").ConnectionString)
                ConC.Open()
                Using cmd As New SqlCommand(sQuery.ToString, ConC)
                    cmd.Parameters.AddWithValue("@ActNo", If(ActNo, ""))
                    cmd.Parameters.AddWithValue("@FromDate", If(fromDate, ""))
                    cmd.Parameters.AddWithValue("@ToDate", If(toDate, ""))
                    CompanyDetails.VendoreAccessID = CInt(cmd.ExecuteScalar)
                End Using
            End Using
        Catch ex As Exception
            Throw
        End Try
    End Sub
    ''' <summary>
    ''' Overwrites the access row with this ID and also sets its SoftwareID to 4. SerialNo is
    ''' accepted but not used by the query.
    ''' </summary>
    Sub UpdateRegistrationOnWeb(Id As Integer, SerialNo As String, ActNo As String, fromDate As String, toDate As String, IsActive As Long)
        Try
            sQuery = New StringBuilder()
            sQuery.Append("Update dbo.tb_VendorAccessControl")
            sQuery.Append(" SET ActNo = @ActNo")
            sQuery.Append(" , FromDate = @FromDate")
            sQuery.Append(" , ToDate = @ToDate")
            sQuery.Append(" , IsActive = " & IsActive)
            sQuery.Append(" , SoftwareID= " & 4)
            sQuery.Append(" Where ID= " & Id)
            ExecuteElteviaDB(sQuery.ToString, {New SqlParameter("@ActNo", If(ActNo, "")),
                                              New SqlParameter("@FromDate", If(fromDate, "")),
                                              New SqlParameter("@ToDate", If(toDate, ""))})
        Catch ex As Exception
            Throw
        End Try
    End Sub

    Sub UpdateActivationCode(ActNoCode As String)
        Try
            ' This runs first, so if it throws, the database is left unchanged.
            WriteSerialNoCodeActivationCode(ActNoCode)
            sQuery = New StringBuilder()
            sQuery.Append("Update dbo.tb_VendorAccessControl")
            sQuery.Append(" SET ActNo = @ActNo , IsActive = 1")
            ' Matches every software-4 row for CompanyDetails.MemberCodeID and marks each one
            ' active.
            sQuery.Append(" Where SoftwareID= " & 4 & " and MemberCodeID = " & CompanyDetails.MemberCodeID)
            ExecuteElteviaDB(sQuery.ToString, {New SqlParameter("@ActNo", If(ActNoCode, ""))})
        Catch ex As Exception
            Throw
        End Try
    End Sub
    ''' <summary>
    ''' Returns True only when both Recharge and Balance are nonzero, with NULL counted as 0. For
    ''' example, Balance 3 with Recharge 0 gives False. When no row comes back, the CompanyDetails
    ''' values are left as they were.
    ''' </summary>
    Function CheckRemainingPdf() As Boolean
        Try
            Dim dt As DataTable = FetchDatatableWeb("dbo.stp_DBEltevia 2,'" & CompanyDetails.VendoreAccessID & "'")
            If dt.Rows.Count > 0 Then
                ' Only the first returned row is read.
                CompanyDetails.PdfID = CInt(dt.Rows(0)("ID"))
                If Not IsDBNull(dt.Rows(0)("Balance")) Then
                    CompanyDetails.PdfBalance = CInt(dt.Rows(0)("Balance"))
                Else
                    CompanyDetails.PdfBalance = 0
                End If
                If Not IsDBNull(dt.Rows(0)("Recharge")) Then
                    CompanyDetails.PdfRecharge = CInt(dt.Rows(0)("Recharge"))
                Else
                    CompanyDetails.PdfRecharge = 0
                End If
                If CompanyDetails.PdfRecharge = 0 Then
                    Return False
                ElseIf CompanyDetails.PdfBalance = 0 Then
                    Return False
                Else
                    Return True
                End If
            End If
            Return False
        Catch ex As Exception
            Throw
        End Try
    End Function

    ''' <summary>
    ''' The new balance is computed from the cached PdfBalance, so CheckRemainingPdf must have run
    ''' beforehand. For example, a cached 10 and 3 consumed gives "Balance = 10 - 3", which stores
    ''' 7.
    ''' </summary>
    Sub BalanceDeduction(pdfConsumed As Long)
        Try
            Dim q As String = "UPDATE tb_PdfRecharge Set Balance = " & CompanyDetails.PdfBalance & " - " & pdfConsumed & ", ModifiedOn = getdate() Where VendorAccessID = " & CompanyDetails.VendoreAccessID & " And ID = " & CompanyDetails.PdfID
            ExecuteElteviaDB(q)
            ' Reloads the balance. When it reaches 0, the exhausted row is deleted and a second
            ' reload moves the cached values to the row the procedure returns next.
            CheckRemainingPdf()
            If CompanyDetails.PdfBalance = 0 Then
                q = "Delete From tb_PdfRecharge Where VendorAccessID = " & CompanyDetails.VendoreAccessID & " And ID = " & CompanyDetails.PdfID
                ExecuteElteviaDB(q)
                CheckRemainingPdf()
            End If
        Catch ex As Exception
            Throw
        End Try
    End Sub

    Sub RefillPdfs(NoOfRefillPdfs As Integer, TransactionID As String)
        Try
            sQuery = New StringBuilder
            sQuery.Append("dbo.stp_DBEltevia 5,@Param")
            ' The three values travel as one comma-joined string. For example, access ID 12, 50
            ' PDFs and transaction "T9" become "12,50,T9".
            ExecuteElteviaDB(sQuery.ToString, {New SqlParameter("@Param", CompanyDetails.VendoreAccessID & "," & NoOfRefillPdfs & "," & TransactionID)})
        Catch ex As Exception
            Throw
        End Try
    End Sub
    Sub AddNewPdfBalance(Balance As Integer, TransactionID As Double)
        Try
            sQuery = New StringBuilder
            ' Sends the same comma-joined form, quoted inside the statement text; for example,
            ' balance 10 with transaction 0 gives "…,10,0".
            sQuery.Append("dbo.stp_DBEltevia 6,'" & CompanyDetails.VendoreAccessID & "," & Balance & "," & TransactionID & "'")
            ExecuteElteviaDB(sQuery.ToString)
        Catch ex As Exception
            Throw
        End Try
    End Sub

    Function FetcheSignPdfCharge() As DataTable
        Try
            ' The call uses mode 1 with an empty argument and returns the first result set.
            Return FetchDatatableWeb("dbo.stp_DBEltevia 1,''")
        Catch ex As Exception
            Throw
        End Try
    End Function
End Class
