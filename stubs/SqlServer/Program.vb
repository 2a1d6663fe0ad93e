' SQL Server stand-in, not SQL Server: a small TDS 7.4 listener (written from the MS-TDS protocol
' description) that lets GalroRa's System.Data.SqlClient talk to MariaDB. It takes PRELOGIN (no
' encryption), LOGIN7, SQL batches and sp_executesql RPCs, and hands each statement with its
' parameters to MariaDB (sql_mode=MSSQL) through MySqlConnector, logged in with the login's user,
' password and database. MariaDB does the real work; no SQL is rewritten.
' Usage: dotnet run --project stubs/SqlServer [port]   (port 1433 unless told another)
Imports System.IO
Imports System.Net
Imports System.Net.Sockets
Imports System.Text
Imports System.Threading
Imports MySqlConnector

Module Program
    Sub Main(args As String())
        ' Only loopback connections are accepted, unlike SQL Server, which clients on other
        ' machines can reach over TCP.
        Dim listener As New TcpListener(IPAddress.Loopback, If(args.Length > 0, CInt(args(0)), 1433))
        listener.Start()
        Console.WriteLine("SQL Server stand-in listening on " & listener.LocalEndpoint.ToString())
        Do
            Dim client = listener.AcceptTcpClient()
            Dim t As New Thread(AddressOf New Session(client).Run) With {.IsBackground = True}
            t.Start()
        Loop
    End Sub
End Module

Class Session
    Private Const PacketSize As Integer = 4096
    ' Latin1_General_CI_AS: LCID 1033, case-insensitive, sort id 52.
    Private Shared ReadOnly Collation As Byte() = {&H9, &H4, &HD0, &H0, &H34}
    Private ReadOnly client As TcpClient
    Private ReadOnly stream As NetworkStream
    Private db As MySqlConnection

    Sub New(client As TcpClient)
        Me.client = client
        stream = client.GetStream()
    End Sub

    Sub Run()
        Try
            Do
                Dim type As Byte
                Dim msg = ReadMessage(type)
                Select Case type
                    Case &H12 ' PRELOGIN: VERSION 16.0, ENCRYPTION NOT_SUP
                        Send(New Byte() {0, 0, 11, 0, 6, 1, 0, 17, 0, 1, &HFF, 16, 0, 0, 0, 0, 0, 2})
                    Case &H10
                        Login(msg)
                    Case &H1 ' SQL batch: ALL_HEADERS, then the text
                        Dim skip = BitConverter.ToInt32(msg, 0)
                        Send(Execute(Encoding.Unicode.GetString(msg, skip, msg.Length - skip), {}))
                    Case &H3
                        Send(Rpc(msg))
                End Select
            Loop
        Catch ex As IOException
        Catch ex As Exception
            Console.Error.WriteLine(ex)
        Finally
            db?.Dispose()
            client.Close()
        End Try
    End Sub

    ' A message is one or more packets; the last has the EOM bit in its status.
    Function ReadMessage(ByRef type As Byte) As Byte()
        Dim body As New MemoryStream
        Dim header(7) As Byte
        Do
            stream.ReadExactly(header)
            type = header(0)
            Dim part(header(2) * 256 + header(3) - 9) As Byte
            stream.ReadExactly(part)
            body.Write(part)
        Loop Until (header(1) And 1) = 1
        Return body.ToArray()
    End Function

    Sub Send(data As Byte())
        Dim pos = 0
        Dim id As Byte = 1
        Do
            Dim n = Math.Min(PacketSize - 8, data.Length - pos)
            Dim last = pos + n = data.Length
            stream.Write(New Byte() {4, If(last, 1, 0), (n + 8) >> 8, (n + 8) And 255, 0, 0, id, 0})
            stream.Write(data, pos, n)
            pos += n
            id = CByte((id + 1) And 255)
        Loop Until pos = data.Length
    End Sub

    Sub Login(msg As Byte())
        Dim field = Function(at As Integer) msg.Skip(BitConverter.ToUInt16(msg, at)).Take(BitConverter.ToUInt16(msg, at + 2) * 2).ToArray()
        ' The password's bytes are XORed with A5 after their nibbles were swapped.
        Dim password = field(44).Select(Function(b) CByte((((b Xor &HA5) << 4) And &HF0) Or ((b Xor &HA5) >> 4))).ToArray()
        Dim database = Encoding.Unicode.GetString(field(68))
        Dim ms As New MemoryStream
        Dim w As New BinaryWriter(ms)
        Try
            db = New MySqlConnection(New MySqlConnectionStringBuilder With {
                .Server = "localhost", .UserID = Encoding.Unicode.GetString(field(40)),
                .Password = Encoding.Unicode.GetString(password), .Database = database}.ConnectionString)
            db.Open()
            Call New MySqlCommand("SET sql_mode='MSSQL'", db).ExecuteNonQuery()
        Catch ex As MySqlException
            ErrorToken(w, 18456, "Login failed: " & ex.Message)
            Done(w, 2, 0)
            Send(ms.ToArray())
            Throw New EndOfStreamException()
        End Try
        EnvChange(w, 1, Encoding.Unicode.GetBytes(database), database.Length)
        ' The collation sent is always Latin1_General_CI_AS, whatever the database uses, whereas
        ' SQL Server reports the database's own collation.
        EnvChange(w, 7, Collation, Collation.Length)
        ' The packet size is always 4096, and any size asked for in LOGIN7 is ignored, whereas SQL
        ' Server grants the size the client requests.
        EnvChange(w, 4, Encoding.Unicode.GetBytes(CStr(PacketSize)), CStr(PacketSize).Length)
        Dim name = Encoding.Unicode.GetBytes("SQL Server stand-in")
        w.Write(CByte(&HAD))
        w.Write(CUShort(10 + name.Length))
        w.Write(New Byte() {1, &H74, 0, 0, 4, name.Length \ 2}) ' T-SQL, TDS 7.4 (big-endian)
        w.Write(name)
        w.Write(New Byte() {16, 0, 0, 0})
        Done(w, 0, 0)
        Send(ms.ToArray())
    End Sub

    ' sp_executesql: @stmt, @params, then the values, bound by name.
    Function Rpc(msg As Byte()) As Byte()
        Dim r As New BinaryReader(New MemoryStream(msg))
        Try
            r.ReadBytes(r.ReadInt32() - 4) ' ALL_HEADERS
            Dim nameLength = r.ReadUInt16()
            ' Any other procedure call gets error 50000 here, where SQL Server would run the
            ' procedure.
            If If(nameLength = &HFFFF, r.ReadUInt16() <> 10, Not Encoding.Unicode.GetString(r.ReadBytes(nameLength * 2)).EndsWith("sp_executesql")) Then
                Throw New NotSupportedException("Only sp_executesql is served")
            End If
            r.ReadUInt16() ' option flags
            Dim values As New List(Of KeyValuePair(Of String, Object))
            While r.BaseStream.Position < r.BaseStream.Length
                Dim name = Encoding.Unicode.GetString(r.ReadBytes(r.ReadByte() * 2))
                r.ReadByte() ' status flags
                values.Add(New KeyValuePair(Of String, Object)(name, ReadValue(r)))
            End While
            ' The declarations in @params are skipped and values are bound only by name, so they
            ' are not converted to the declared types as SQL Server does.
            Return Execute(CStr(values(0).Value), values.Skip(2))
        Catch ex As Exception When TypeOf ex Is NotSupportedException OrElse TypeOf ex Is EndOfStreamException
            Return ErrorReply(ex.Message)
        End Try
    End Function

    Function ReadValue(r As BinaryReader) As Object
        Dim type = r.ReadByte()
        Select Case type
            Case &H26, &H6F ' INTN, DATETIMN
                r.ReadByte()
                Dim b = r.ReadBytes(r.ReadByte())
                If b.Length = 0 Then Return DBNull.Value
                If type = &H6F Then Return New DateTime(1900, 1, 1).AddDays(BitConverter.ToInt32(b, 0)).AddMilliseconds(BitConverter.ToInt32(b, 4) / 0.3)
                Return If(b.Length = 8, BitConverter.ToInt64(b, 0), If(b.Length = 4, BitConverter.ToInt32(b, 0), If(b.Length = 2, BitConverter.ToInt16(b, 0), b(0))))
            Case &H6A, &H6C ' DECIMALN, NUMERICN: precision, scale, then sign and magnitude
                r.ReadBytes(2)
                Dim scale = r.ReadByte()
                Dim b = r.ReadBytes(r.ReadByte())
                If b.Length = 0 Then Return DBNull.Value
                Dim m(11) As Byte
                Array.Copy(b, 1, m, 0, Math.Min(12, b.Length - 1))
                Return New Decimal(BitConverter.ToInt32(m, 0), BitConverter.ToInt32(m, 4), BitConverter.ToInt32(m, 8), b(0) = 0, scale)
            Case &HE7, &HA5 ' NVARCHAR (with collation), BIGVARBINARY; max length FFFF is PLP
                Dim max = r.ReadUInt16()
                If type = &HE7 Then r.ReadBytes(5)
                Dim b As Byte()
                If max = &HFFFF Then
                    b = ReadPlp(r)
                Else
                    Dim n = r.ReadUInt16()
                    b = If(n = &HFFFF, Nothing, r.ReadBytes(n))
                End If
                If b Is Nothing Then Return DBNull.Value
                Return If(type = &HE7, Encoding.Unicode.GetString(b), b)
        End Select
        ' Parameter types other than integers, datetime, decimal, nvarchar and varbinary are
        ' refused, though SQL Server accepts types such as bit and float.
        Throw New NotSupportedException("Parameter type " & type.ToString("X2") & " is not served")
    End Function

    Function ReadPlp(r As BinaryReader) As Byte()
        If r.ReadUInt64() = ULong.MaxValue Then Return Nothing
        Dim ms As New MemoryStream
        Do
            Dim n = r.ReadInt32()
            If n = 0 Then Return ms.ToArray()
            ms.Write(r.ReadBytes(n))
        Loop
    End Function

    ' Result sets become COLMETADATA, ROW and DONE; a statement without one, DONE with its row count.
    Function Execute(sql As String, values As IEnumerable(Of KeyValuePair(Of String, Object))) As Byte()
        Dim ms As New MemoryStream
        Dim w As New BinaryWriter(ms)
        Try
            Using cmd As New MySqlCommand(sql, db)
                For Each v In values
                    cmd.Parameters.AddWithValue(v.Key, v.Value)
                Next
                Using r = cmd.ExecuteReader()
                    Dim lastDone As Long = -1
                    Do
                        If r.FieldCount > 0 Then
                            Dim kinds = ColMetaData(w, r)
                            Dim count = 0
                            While r.Read()
                                w.Write(CByte(&HD1))
                                For i = 0 To kinds.Length - 1
                                    WriteValue(w, kinds(i), r.GetValue(i))
                                Next
                                count += 1
                            End While
                            lastDone = ms.Position
                            Done(w, &H11, count) ' MORE, COUNT
                        End If
                    Loop While r.NextResult()
                    If lastDone < 0 Then
                        Done(w, &H10, Math.Max(r.RecordsAffected, 0))
                    Else
                        ms.Position = lastDone + 1
                        w.Write(CUShort(&H10))
                    End If
                End Using
            End Using
            Return ms.ToArray()
        Catch ex As MySqlException
            Return ErrorReply(ex.Message, ex.Number)
        Catch ex As Exception
            Return ErrorReply(ex.Message)
        End Try
    End Function

    ' Kinds: "i" int, "l" bigint, "d<scale>" decimal(38,scale), "t" datetime, "b" varbinary(max),
    ' "s" nvarchar(max) (any other type, as text).
    Function ColMetaData(w As BinaryWriter, r As MySqlDataReader) As String()
        Dim columns = r.GetColumnSchema()
        Dim kinds(columns.Count - 1) As String
        w.Write(CByte(&H81))
        w.Write(CUShort(columns.Count))
        For i = 0 To columns.Count - 1
            Dim t = columns(i).DataType
            w.Write(0) ' user type
            w.Write(CUShort(1)) ' nullable
            ' Columns are not described with their own type as SQL Server does: every small
            ' integer becomes int, decimals always claim precision 38, and any other type, such as
            ' float or bit, is sent as nvarchar(max) text.
            If t Is GetType(Int32) OrElse t Is GetType(Int16) OrElse t Is GetType(SByte) OrElse t Is GetType(Byte) OrElse t Is GetType(UInt16) Then
                kinds(i) = "i"
                w.Write(New Byte() {&H26, 4})
            ElseIf t Is GetType(Int64) OrElse t Is GetType(UInt32) Then
                kinds(i) = "l"
                w.Write(New Byte() {&H26, 8})
            ElseIf t Is GetType(Decimal) Then
                kinds(i) = "d" & columns(i).NumericScale.GetValueOrDefault()
                w.Write(New Byte() {&H6A, 17, 38, columns(i).NumericScale.GetValueOrDefault()})
            ElseIf t Is GetType(DateTime) Then
                kinds(i) = "t"
                w.Write(New Byte() {&H6F, 8})
            ElseIf t Is GetType(Byte()) Then
                kinds(i) = "b"
                w.Write(New Byte() {&HA5, &HFF, &HFF})
            Else
                kinds(i) = "s"
                w.Write(New Byte() {&HE7, &HFF, &HFF})
                w.Write(Collation)
            End If
            w.Write(CByte(columns(i).ColumnName.Length))
            w.Write(Encoding.Unicode.GetBytes(columns(i).ColumnName))
        Next
        Return kinds
    End Function

    Sub WriteValue(w As BinaryWriter, kind As String, v As Object)
        Dim isNull = v Is DBNull.Value
        Select Case kind(0)
            Case "i"c, "l"c
                If isNull Then w.Write(CByte(0)) : Return
                If kind = "i" Then w.Write(CByte(4)) : w.Write(Convert.ToInt32(v)) Else w.Write(CByte(8)) : w.Write(Convert.ToInt64(v))
            Case "d"c ' sign, then the value times 10^scale as a 128-bit integer
                If isNull Then w.Write(CByte(0)) : Return
                Dim bits = Decimal.GetBits(Decimal.Round(Math.Abs(CDec(v)) * CDec(10 ^ CInt(kind.Substring(1)))))
                w.Write(CByte(17))
                w.Write(CByte(If(CDec(v) < 0, 0, 1)))
                w.Write(bits(0)) : w.Write(bits(1)) : w.Write(bits(2)) : w.Write(0)
            Case "t"c ' days since 1900-01-01, then the time of day in 1/300 s
                If isNull Then w.Write(CByte(0)) : Return
                Dim d = CDate(v)
                w.Write(CByte(8))
                w.Write((d.Date - New DateTime(1900, 1, 1)).Days)
                w.Write(CInt(Math.Round(d.TimeOfDay.TotalMilliseconds * 0.3)))
            Case Else ' PLP: total length, one chunk, terminator
                If isNull Then w.Write(ULong.MaxValue) : Return
                Dim b = If(kind = "b", CType(v, Byte()), Encoding.Unicode.GetBytes(Convert.ToString(v, Globalization.CultureInfo.InvariantCulture)))
                w.Write(CLng(b.Length))
                If b.Length > 0 Then w.Write(b.Length) : w.Write(b)
                w.Write(0)
        End Select
    End Sub

    Function ErrorReply(message As String, Optional number As Integer = 50000) As Byte()
        Dim ms As New MemoryStream
        Dim w As New BinaryWriter(ms)
        ErrorToken(w, number, message)
        Done(w, 2, 0)
        Return ms.ToArray()
    End Function

    ' ERROR: number, state, class 16, message, empty server and procedure names, line number.
    Sub ErrorToken(w As BinaryWriter, number As Integer, message As String)
        w.Write(CByte(&HAA))
        ' Every error carries state 1 and class 16, and MariaDB's error numbers are passed on
        ' unchanged, so they do not match SQL Server's numbers for the same fault.
        w.Write(CUShort(14 + message.Length * 2))
        w.Write(number)
        w.Write(New Byte() {1, 16})
        w.Write(CUShort(message.Length))
        w.Write(Encoding.Unicode.GetBytes(message))
        w.Write(New Byte() {0, 0, 0, 0, 0, 0})
    End Sub

    Sub EnvChange(w As BinaryWriter, type As Byte, value As Byte(), length As Integer)
        w.Write(CByte(&HE3))
        w.Write(CUShort(value.Length + 3))
        w.Write(New Byte() {type, length})
        w.Write(value)
        w.Write(CByte(0)) ' no old value
    End Sub

    Sub Done(w As BinaryWriter, status As Integer, count As Long)
        w.Write(CByte(&HFD))
        w.Write(CUShort(status))
        w.Write(CUShort(0))
        w.Write(count)
    End Sub
End Class
