' Stand-in for the vendor's licence and billing SQL Server, which can't be had. It speaks enough of
' SQL Server's protocol (TDS) on 127.0.0.1 for System.Data.SqlClient, refuses and holds nothing
' paid: every request gets an empty result (no vendor, no access row, no balance), inserts and
' updates succeed without keeping anything, so no registration ever takes. The one thing it serves
' is the price list (dbo.stp_DBEltevia 1,''), the rows of packages.csv.
Imports System.IO
Imports System.Net
Imports System.Net.Sockets
Imports System.Text
Imports System.Threading

Public Class TdsServer
    Private Const PacketSize As Integer = 4096
    Private ReadOnly Collation As Byte() = {&H9, &H4, &HD0, &H0, &H34}
    Private ReadOnly listener As TcpListener
    Private ReadOnly priceFile As String

    Public Sub New(port As Integer, priceFile As String)
        listener = New TcpListener(IPAddress.Loopback, port)
        Me.priceFile = priceFile
    End Sub

    Public Sub Start()
        listener.Start()
        Dim accepter As New Thread(Sub()
                                       Do
                                           Dim client As TcpClient = listener.AcceptTcpClient()
                                           Dim worker As New Thread(Sub() Serve(client)) With {.IsBackground = True}
                                           worker.Start()
                                       Loop
                                   End Sub) With {.IsBackground = True}
        accepter.Start()
    End Sub

    Private Sub Serve(client As TcpClient)
        Try
            Using client
                Dim stream As NetworkStream = client.GetStream()
                Do
                    Dim type As Byte
                    Dim payload As Byte() = ReadMessage(stream, type)
                    If payload Is Nothing Then Exit Do
                    Select Case type
                        Case &H12 : Send(stream, PreloginReply())
                        Case &H10 : Send(stream, LoginReply())
                        Case &H1 : Send(stream, ResultFor(BatchText(payload)))
                        Case &H6 : Send(stream, Done(&H20, 0, 0))
                        Case Else : Send(stream, ResultFor(String.Empty))
                    End Select
                Loop
            End Using
        Catch ex As IOException
            ' The client closed the connection.
        End Try
    End Sub

    ''' <summary>Reads the packets of one message; Nothing when the connection has closed.</summary>
    Private Function ReadMessage(stream As Stream, ByRef type As Byte) As Byte()
        Dim payload As New MemoryStream()
        Do
            Dim header As Byte() = ReadExactly(stream, 8)
            If header Is Nothing Then Return Nothing
            type = header(0)
            Dim length As Integer = header(2) * 256 + header(3)
            Dim body As Byte() = ReadExactly(stream, length - 8)
            If body Is Nothing Then Return Nothing
            payload.Write(body, 0, body.Length)
            If (header(1) And 1) = 1 Then Return payload.ToArray()
        Loop
    End Function

    Private Function ReadExactly(stream As Stream, count As Integer) As Byte()
        Dim buffer(count - 1) As Byte
        Dim offset As Integer = 0
        While offset < count
            Dim n As Integer = stream.Read(buffer, offset, count - offset)
            If n = 0 Then Return Nothing
            offset += n
        End While
        Return buffer
    End Function

    ''' <summary>Splits a reply into packets of type 4, the last one marked end of message.</summary>
    Private Sub Send(stream As Stream, reply As Byte())
        Dim offset As Integer = 0
        Dim id As Byte = 1
        Do
            Dim size As Integer = Math.Min(PacketSize - 8, reply.Length - offset)
            Dim last As Boolean = offset + size = reply.Length
            Dim total As Integer = size + 8
            stream.Write({&H4, CByte(If(last, 1, 0)), CByte(total \ 256), CByte(total Mod 256), 0, 0, id, 0}, 0, 8)
            stream.Write(reply, offset, size)
            offset += size
            id = CByte((id + 1) Mod 256)
            If last Then Exit Do
        Loop
        stream.Flush()
    End Sub

    Private Function PreloginReply() As Byte()
        ' VERSION at offset 11 (6 bytes) and ENCRYPTION at 17 (1 byte: not supported).
        Return {&H0, &H0, &HB, &H0, &H6, &H1, &H0, &H11, &H0, &H1, &HFF, &HF, &H0, &H7, &HD0, &H0, &H0, &H2}
    End Function

    Private Function LoginReply() As Byte()
        Dim reply As New MemoryStream()
        Dim name As Byte() = Encoding.Unicode.GetBytes("Microsoft SQL Server")
        Dim ack As New MemoryStream()
        ack.WriteByte(1)
        ack.Write({&H74, &H0, &H0, &H4}, 0, 4)
        ack.WriteByte(CByte(name.Length \ 2))
        ack.Write(name, 0, name.Length)
        ack.Write({&HF, &H0, &H7, &HD0}, 0, 4)
        WriteToken(reply, &HAD, ack.ToArray())

        Dim size As New MemoryStream()
        size.WriteByte(4)
        For i As Integer = 1 To 2
            size.WriteByte(4)
            size.Write(Encoding.Unicode.GetBytes("4096"), 0, 8)
        Next
        WriteToken(reply, &HE3, size.ToArray())

        Dim collationChange As New MemoryStream()
        collationChange.WriteByte(7)
        collationChange.WriteByte(CByte(Collation.Length))
        collationChange.Write(Collation, 0, Collation.Length)
        collationChange.WriteByte(0)
        WriteToken(reply, &HE3, collationChange.ToArray())

        Dim doneToken As Byte() = Done(0, 0, 0)
        reply.Write(doneToken, 0, doneToken.Length)
        Return reply.ToArray()
    End Function

    Private Sub WriteToken(target As Stream, token As Byte, data As Byte())
        target.WriteByte(token)
        target.Write(BitConverter.GetBytes(CUShort(data.Length)), 0, 2)
        target.Write(data, 0, data.Length)
    End Sub

    ''' <summary>The text of a SQL batch: ALL_HEADERS, whose first four bytes give its length, then UTF-16.</summary>
    Private Function BatchText(payload As Byte()) As String
        Dim headers As Integer = BitConverter.ToInt32(payload, 0)
        Return Encoding.Unicode.GetString(payload, headers, payload.Length - headers)
    End Function

    ''' <summary>The price list for the charges query; an empty result for everything else.</summary>
    Private Function ResultFor(sql As String) As Byte()
        If sql.Replace(" ", "").StartsWith("dbo.stp_DBEltevia1,", StringComparison.OrdinalIgnoreCase) Then
            Dim lines As String() = File.ReadAllLines(priceFile).Where(Function(l) l.Trim().Length > 0).ToArray()
            Return Result(lines(0).Split(","c), lines.Skip(1).Select(Function(l) l.Split(","c)).ToList())
        End If
        Return Result({"Result"}, New List(Of String()))
    End Function

    ''' <summary>COLMETADATA with NVARCHAR columns, one ROW token a row, then DONE with the count.</summary>
    Private Function Result(columns As String(), rows As List(Of String())) As Byte()
        Dim reply As New MemoryStream()
        reply.WriteByte(&H81)
        reply.Write(BitConverter.GetBytes(CUShort(columns.Length)), 0, 2)
        For Each column As String In columns
            reply.Write({0, 0, 0, 0, &H1, &H0, &HE7, &H40, &H1F}, 0, 9)
            reply.Write(Collation, 0, Collation.Length)
            Dim name As Byte() = Encoding.Unicode.GetBytes(column)
            reply.WriteByte(CByte(column.Length))
            reply.Write(name, 0, name.Length)
        Next
        For Each row As String() In rows
            reply.WriteByte(&HD1)
            For Each value As String In row
                Dim data As Byte() = Encoding.Unicode.GetBytes(value.Trim())
                reply.Write(BitConverter.GetBytes(CUShort(data.Length)), 0, 2)
                reply.Write(data, 0, data.Length)
            Next
        Next
        Dim doneToken As Byte() = Done(&H10, &HC1, rows.Count)
        reply.Write(doneToken, 0, doneToken.Length)
        Return reply.ToArray()
    End Function

    Private Function Done(status As UShort, command As UShort, count As Long) As Byte()
        Dim token As New MemoryStream()
        token.WriteByte(&HFD)
        token.Write(BitConverter.GetBytes(status), 0, 2)
        token.Write(BitConverter.GetBytes(command), 0, 2)
        token.Write(BitConverter.GetBytes(count), 0, 8)
        Return token.ToArray()
    End Function
End Class
