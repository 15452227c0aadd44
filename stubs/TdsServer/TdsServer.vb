' Stand-in for Microsoft SQL Server, which can't be had here. It listens on a loopback port, speaks
' as much of the TDS protocol as SqlClient needs to log in and call stored procedures (pre-login,
' login, RPC), and hands each procedure call on to MariaDB as a CALL with the values bound as
' parameters, sending the rows back as int, nvarchar and datetime columns.
' Usage: mono TdsServer.exe PORT "MARIADB CONNECTION STRING"

Imports System.IO
Imports System.Net
Imports System.Net.Sockets
Imports System.Text
Imports System.Threading
Imports MySqlConnector

Module TdsServer

    Private Const PacketSize As Integer = 4096
    Private Const Tabular As Byte = &H4
    ' SQL_Latin1_General_CP1_CI_AS
    Private ReadOnly Collation() As Byte = {&H9, &H4, &HD0, &H0, &H34}
    Private ReadOnly FirstDay As New Date(1900, 1, 1)
    Private _mariaDb As String

    Sub Main(ByVal args() As String)
        _mariaDb = args(1)
        Dim listener As New TcpListener(IPAddress.Loopback, CInt(args(0)))
        listener.Start()
        Do
            Dim client As TcpClient = listener.AcceptTcpClient()
            Dim session As New Thread(Sub() Serve(client))
            session.IsBackground = True
            session.Start()
        Loop
    End Sub

    ' One client connection: each message in, its answer out, until the client hangs up.
    Private Sub Serve(ByVal client As TcpClient)
        Using client
            Dim stream As NetworkStream = client.GetStream()
            Try
                Do
                    Dim type As Byte
                    Dim message() As Byte = ReadMessage(stream, type)
                    If message Is Nothing Then Exit Do
                    Select Case type
                        Case &H12 : Send(stream, PreLoginAnswer())
                        Case &H10 : Send(stream, LoginAnswer())
                        Case &H3 : Send(stream, CallProcedure(message))
                        Case &H6 : Send(stream, Tokens(Sub(w) Done(w, &HFD, &H20, 0, 0)))
                        ' SQL batches and other requests, which SQL Server runs, get only this
                        ' error here.
                        Case Else : Send(stream, ErrorAnswer("Only stored procedure calls are served here."))
                    End Select
                Loop
            Catch ex As IOException
            End Try
        End Using
    End Sub

    ' A message may span several packets; the last one has the end-of-message bit.
    Private Function ReadMessage(ByVal stream As Stream, ByRef type As Byte) As Byte()
        Dim message As New MemoryStream
        Dim header(7) As Byte
        Do
            If Not ReadFully(stream, header) Then Return Nothing
            type = header(0)
            Dim payload(header(2) * 256 + header(3) - 9) As Byte
            If Not ReadFully(stream, payload) Then Return Nothing
            message.Write(payload, 0, payload.Length)
        Loop Until (header(1) And 1) = 1
        Return message.ToArray()
    End Function

    Private Function ReadFully(ByVal stream As Stream, ByVal buffer() As Byte) As Boolean
        Dim done As Integer = 0
        While done < buffer.Length
            Dim count As Integer = stream.Read(buffer, done, buffer.Length - done)
            If count = 0 Then Return False
            done += count
        End While
        Return True
    End Function

    Private Sub Send(ByVal stream As Stream, ByVal answer() As Byte)
        Dim offset As Integer = 0
        Dim packet As Integer = 1
        Dim last As Boolean
        Do
            Dim size As Integer = Math.Min(PacketSize - 8, answer.Length - offset)
            last = offset + size = answer.Length
            Dim header() As Byte = {Tabular, CByte(If(last, 1, 0)), CByte((size + 8) \ 256), CByte((size + 8) Mod 256), 0, 0, CByte(packet Mod 256), 0}
            stream.Write(header, 0, header.Length)
            stream.Write(answer, offset, size)
            offset += size
            packet += 1
        Loop Until last
    End Sub

    Private Function Tokens(ByVal write As Action(Of BinaryWriter)) As Byte()
        Using answer As New MemoryStream, writer As New BinaryWriter(answer)
            write(writer)
            Return answer.ToArray()
        End Using
    End Function

    ' A token whose body follows its 2-byte length.
    Private Sub Token(ByVal w As BinaryWriter, ByVal type As Byte, ByVal body As Action(Of BinaryWriter))
        Dim bytes() As Byte = Tokens(body)
        w.Write(type)
        w.Write(CUShort(bytes.Length))
        w.Write(bytes)
    End Sub

    Private Sub BVarChar(ByVal w As BinaryWriter, ByVal text As String)
        w.Write(CByte(text.Length))
        w.Write(Encoding.Unicode.GetBytes(text))
    End Sub

    Private Sub Done(ByVal w As BinaryWriter, ByVal type As Byte, ByVal status As Integer, ByVal command As Integer, ByVal rows As Long)
        w.Write(type)
        w.Write(CUShort(status))
        w.Write(CUShort(command))
        w.Write(rows)
    End Sub

    ' Options VERSION, ENCRYPTION (not supported), INSTOPT, THREADID and MARS, then their values.
    Private Function PreLoginAnswer() As Byte()
        Return New Byte() {0, 0, 26, 0, 6, 1, 0, 32, 0, 1, 2, 0, 33, 0, 1, 3, 0, 34, 0, 4, 4, 0, 38, 0, 1, &HFF,
                           16, 0, 0, 0, 0, 0, 2, 0, 0, 0, 0, 0, 0}
    End Function

    ' Any login is taken: the MariaDB connection string given at the start says who reads the data.
    Private Function LoginAnswer() As Byte()
        Return Tokens(Sub(w)
                          Token(w, &HE3, Sub(b)
                                             b.Write(CByte(1))
                                             BVarChar(b, "InvoiceManager")
                                             BVarChar(b, "master")
                                         End Sub)
                          Token(w, &HE3, Sub(b)
                                             b.Write(CByte(7))
                                             b.Write(CByte(Collation.Length))
                                             b.Write(Collation)
                                             b.Write(CByte(0))
                                         End Sub)
                          Token(w, &HAD, Sub(b)
                                             b.Write(CByte(1))
                                             b.Write(New Byte() {&H74, 0, 0, &H4})
                                             BVarChar(b, "TdsServer")
                                             b.Write(New Byte() {16, 0, 0, 0})
                                         End Sub)
                          Token(w, &HE3, Sub(b)
                                             b.Write(CByte(4))
                                             BVarChar(b, PacketSize.ToString())
                                             BVarChar(b, PacketSize.ToString())
                                         End Sub)
                          Done(w, &HFD, 0, 0, 0)
                      End Sub)
    End Function

    Private Function ErrorAnswer(ByVal text As String) As Byte()
        Return Tokens(Sub(w)
                          Token(w, &HAA, Sub(b)
                                             ' Every error here carries the same number, state and
                                             ' severity, whereas SQL Server sends each error's
                                             ' own.
                                             b.Write(50000)
                                             b.Write(CByte(1))
                                             b.Write(CByte(16))
                                             b.Write(CUShort(text.Length))
                                             b.Write(Encoding.Unicode.GetBytes(text))
                                             BVarChar(b, "TdsServer")
                                             BVarChar(b, "")
                                             b.Write(0)
                                         End Sub)
                          Done(w, &HFD, &H2, 0, 0)
                      End Sub)
    End Function

    ' An RPC request: headers, the procedure's name, option flags, then each parameter as name,
    ' status flags, type and value.
    Private Function CallProcedure(ByVal message() As Byte) As Byte()
        Dim r As New BinaryReader(New MemoryStream(message))
        ' The ALL_HEADERS block, with any transaction descriptor, is skipped, so a call never
        ' joins a client transaction as it would on SQL Server.
        r.ReadBytes(r.ReadInt32() - 4)
        Dim procedure As String = Encoding.Unicode.GetString(r.ReadBytes(r.ReadUInt16() * 2))
        r.ReadUInt16()
        ' Each call gets a fresh MariaDB connection that is closed when the call ends, so
        ' temporary tables or session variables from one call are gone by the next, unlike within
        ' one SQL Server session.
        Using connection As New MySqlConnection(_mariaDb), command As New MySqlCommand
            Dim names As New List(Of String)
            While r.BaseStream.Position < r.BaseStream.Length
                Dim name As String = Encoding.Unicode.GetString(r.ReadBytes(r.ReadByte() * 2))
                ' Parameter status flags are dropped: output parameters go in as plain inputs,
                ' and, unlike on SQL Server, no value comes back for them.
                r.ReadByte()
                command.Parameters.AddWithValue(name, ReadValue(r))
                names.Add(name)
            End While
            command.Connection = connection
            command.CommandText = "CALL `" & procedure.Replace("`", "``") & "`(" & String.Join(", ", names) & ")"
            Try
                connection.Open()
                Using reader As MySqlDataReader = command.ExecuteReader()
                    Return Tokens(Sub(w) Rows(w, reader))
                End Using
            Catch ex As MySqlException
                Return ErrorAnswer(ex.Message)
            End Try
        End Using
    End Function

    Private Function ReadValue(ByVal r As BinaryReader) As Object
        Dim type As Byte = r.ReadByte()
        Select Case type
            Case &H26 ' INTN
                r.ReadByte()
                Select Case r.ReadByte()
                    Case 0 : Return DBNull.Value
                    Case 1 : Return r.ReadByte()
                    Case 2 : Return r.ReadInt16()
                    Case 4 : Return r.ReadInt32()
                    Case Else : Return r.ReadInt64()
                End Select
            Case &H6F ' DATETIMN: days since 1900-01-01, then 1/300 seconds
                r.ReadByte()
                If r.ReadByte() = 0 Then Return DBNull.Value
                Return FirstDay.AddDays(r.ReadInt32()).AddMilliseconds(r.ReadUInt32() * 10 / 3)
            Case &HA7, &HE7 ' BIGVARCHAR, NVARCHAR: maximum length and collation, then the value
                r.ReadBytes(7)
                Dim length As Integer = r.ReadUInt16()
                If length = &HFFFF Then Return DBNull.Value
                Return If(type = &HA7, Encoding.GetEncoding(28591), Encoding.Unicode).GetString(r.ReadBytes(length))
        End Select
        ' Parameter types other than these throw here, where SQL Server accepts every TDS type.
        Throw New NotSupportedException("TDS parameter type " & type)
    End Function

    ' The rows of the first result: COLMETADATA, a ROW token each, DONEINPROC, RETURNSTATUS, DONEPROC.
    Private Sub Rows(ByVal w As BinaryWriter, ByVal reader As MySqlDataReader)
        Dim types(reader.FieldCount - 1) As TypeCode
        w.Write(CByte(&H81))
        w.Write(CUShort(reader.FieldCount))
        For i As Integer = 0 To reader.FieldCount - 1
            types(i) = Type.GetTypeCode(reader.GetFieldType(i))
            w.Write(0)
            w.Write(CUShort(1)) ' nullable
            Select Case types(i)
                Case TypeCode.Int32 : w.Write(New Byte() {&H26, 4})
                Case TypeCode.DateTime : w.Write(New Byte() {&H6F, 8})
                ' Any other column type, such as a decimal or bigint, is declared nvarchar and
                ' sent as its text, whereas SQL Server keeps each column's own type.
                Case Else
                    w.Write(New Byte() {&HE7, &H40, &H1F})
                    w.Write(Collation)
            End Select
            BVarChar(w, reader.GetName(i))
        Next
        Dim count As Long = 0
        While reader.Read()
            w.Write(CByte(&HD1))
            For i As Integer = 0 To reader.FieldCount - 1
                If reader.IsDBNull(i) Then
                    If types(i) = TypeCode.Int32 Or types(i) = TypeCode.DateTime Then w.Write(CByte(0)) Else w.Write(CUShort(&HFFFF))
                ElseIf types(i) = TypeCode.Int32 Then
                    w.Write(CByte(4))
                    w.Write(reader.GetInt32(i))
                ElseIf types(i) = TypeCode.DateTime Then
                    Dim value As Date = reader.GetDateTime(i)
                    w.Write(CByte(8))
                    w.Write(CInt((value.Date - FirstDay).TotalDays))
                    w.Write(CUInt(value.TimeOfDay.TotalMilliseconds * 3 / 10))
                Else
                    Dim text() As Byte = Encoding.Unicode.GetBytes(Convert.ToString(reader.GetValue(i)))
                    w.Write(CUShort(text.Length))
                    w.Write(text)
                End If
            Next
            count += 1
        End While
        Done(w, &HFF, &H10, &HC1, count)
        ' The return status is always 0, whereas SQL Server sends the value the procedure
        ' returned.
        w.Write(CByte(&H79))
        w.Write(0)
        Done(w, &HFE, 0, &HE0, 0)
    End Sub

End Module
