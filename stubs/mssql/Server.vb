' Stand-in for SQL Server's SQL Browser and TDS endpoint (instance .\APOLLOMED) for the console's EDTV2 jobs.
' Own code, written from what the console's System.Data.SqlClient calls need; not a SQL Server.
' Usage: mono mssql.exe <EDTV2 database file> [tcp port, default 1433] [schema file, default schema.sql beside the exe]
'   (or the variables MSSQL_DB, MSSQL_PORT, MSSQL_SCHEMA when the arguments are left out)
' - SQL Browser: UDP 127.0.0.1:1434 answers SSRP CLNT_UCAST_INST (0x04) for APOLLOMED with the TCP port.
' - TDS 7.4 on TCP 127.0.0.1:<port>: pre-login without encryption, LOGIN7, SQL batches, sp_executesql RPCs,
'   attention. Results go back as COLMETADATA (+ TABNAME/COLINFO in browse mode), ROW, DONE; errors as ERROR.
' - Any user and password log in: the console sends two different sa password literals ("<sa-password>" and
'   "SA_PASSWORD_PLACEHOLDER") to this one server, so no password is checked.
' - The SQL itself runs on SQLite (Engine.vb).
Imports System.IO
Imports System.Net
Imports System.Net.Sockets
Imports System.Text
Imports System.Threading

Module Server
    Public Port As Integer = 1433
    Public Const Instance As String = "APOLLOMED"

    Function Main(args As String()) As Integer
        Dim db = If(args.Length > 0, args(0), Environment.GetEnvironmentVariable("MSSQL_DB"))
        If String.IsNullOrEmpty(db) Then
            Console.Error.WriteLine("usage: mssql.exe <EDTV2 database file> [tcp port] [schema file]")
            Return 2
        End If
        Dim p = If(args.Length > 1, args(1), Environment.GetEnvironmentVariable("MSSQL_PORT"))
        If Not String.IsNullOrEmpty(p) Then Port = Integer.Parse(p)
        Dim schema = If(args.Length > 2, args(2), Environment.GetEnvironmentVariable("MSSQL_SCHEMA"))
        If String.IsNullOrEmpty(schema) Then schema = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "schema.sql")
        Engine.DbPath = Path.GetFullPath(db)
        Engine.SchemaPath = Path.GetFullPath(schema)
        Engine.EnsureDb()

        Dim browser As New Thread(AddressOf Browse) With {.IsBackground = True}
        browser.Start()
        Dim listener As New TcpListener(IPAddress.Loopback, Port)
        listener.Start()
        Console.WriteLine("mssql stand-in: browser udp 127.0.0.1:1434, " & Instance & " on tcp 127.0.0.1:" & Port & ", EDTV2 = " & Engine.DbPath)
        Do
            Dim client = listener.AcceptTcpClient()
            Dim t As New Thread(Sub() Call New Session(client).Run()) With {.IsBackground = True}
            t.Start()
        Loop
    End Function

    ' SSRP: 0x04 + instance name -> 0x05, length, "ServerName;..;InstanceName;..;tcp;port;;"
    Private Sub Browse()
        Dim udp As New UdpClient(New IPEndPoint(IPAddress.Loopback, 1434))
        Do
            Dim from As New IPEndPoint(IPAddress.Any, 0)
            Dim req = udp.Receive(from)
            If req.Length < 2 OrElse req(0) <> 4 Then Continue Do
            Dim name = Encoding.ASCII.GetString(req, 1, req.Length - 1).TrimEnd(ChrW(0))
            If Not name.Equals(Instance, StringComparison.OrdinalIgnoreCase) Then Continue Do
            Dim text = Encoding.ASCII.GetBytes("ServerName;" & Environment.MachineName & ";InstanceName;" & Instance &
                ";IsClustered;No;Version;15.0.2000.5;tcp;" & Port & ";;")
            Dim resp(text.Length + 2) As Byte
            resp(0) = 5
            resp(1) = CByte(text.Length And 255)
            resp(2) = CByte(text.Length >> 8)
            text.CopyTo(resp, 3)
            udp.Send(resp, resp.Length, from)
        Loop
    End Sub
End Module

' One TDS connection.
Class Session
    Private ReadOnly client As TcpClient
    Private ReadOnly stream As NetworkStream
    Private packetSize As Integer = 4096
    Public FmtOnly As Boolean
    Public Browse As Boolean

    Sub New(c As TcpClient)
        client = c
        stream = c.GetStream()
    End Sub

    Sub Run()
        Try
            Do
                Dim type As Integer, reset As Boolean
                Dim msg = ReadMessage(type, reset)
                If reset Then FmtOnly = False : Browse = False
                Dim w As New BinaryWriter(New MemoryStream())
                Try
                    Select Case type
                        Case &H12 : PreLogin(w)
                        Case &H10 : Login(w, msg)
                        Case &H1 : Batch(w, msg)
                        Case &H3 : Rpc(w, msg)
                        Case &H6 : Tokens.Done(w, &HFD, &H20, 0, 0)
                        Case Else : Throw New InvalidDataException("TDS packet type " & type)
                    End Select
                Catch ex As Exception When Not TypeOf ex Is IOException
                    w = New BinaryWriter(New MemoryStream())
                    Tokens.Err(w, 50000, ex.Message)
                    Tokens.Done(w, &HFD, 2, 0, 0)
                End Try
                Send(CType(w.BaseStream, MemoryStream).ToArray())
            Loop
        Catch ex As EndOfStreamException
        Catch ex As IOException
        Catch ex As Exception
            Console.Error.WriteLine("mssql stand-in: " & ex.ToString())
        Finally
            client.Close()
        End Try
    End Sub

    Private Function ReadExact(n As Integer) As Byte()
        Dim b(n - 1) As Byte
        Dim got = 0
        While got < n
            Dim r = stream.Read(b, got, n - got)
            If r <= 0 Then Throw New EndOfStreamException()
            got += r
        End While
        Return b
    End Function

    ' A message is one or more packets; the last has status bit 0x01 (EOM). 0x08/0x10 ask for a session reset.
    Private Function ReadMessage(ByRef type As Integer, ByRef reset As Boolean) As Byte()
        Dim ms As New MemoryStream()
        Dim first = True
        Do
            Dim h = ReadExact(8)
            If first Then type = h(0) : reset = (h(1) And &H18) <> 0 : first = False
            Dim body = ReadExact(h(2) * 256 + h(3) - 8)
            ms.Write(body, 0, body.Length)
            If (h(1) And 1) <> 0 Then Return ms.ToArray()
        Loop
    End Function

    ' Response packets: type 0x04, cut to the negotiated packet size.
    Private Sub Send(payload As Byte())
        Dim off = 0, id = 1
        Do
            Dim n = Math.Min(packetSize - 8, payload.Length - off)
            Dim last = off + n >= payload.Length
            Dim h = New Byte() {4, CByte(If(last, 1, 0)), CByte((n + 8) >> 8), CByte((n + 8) And 255), 0, 0, CByte(id And 255), 0}
            stream.Write(h, 0, 8)
            stream.Write(payload, off, n)
            off += n : id += 1
            If last Then Exit Do
        Loop
    End Sub

    ' Options VERSION, ENCRYPTION (2 = not supported), INSTOPT (0 = ok), THREADID, MARS (0), then 0xFF.
    Private Sub PreLogin(w As BinaryWriter)
        Dim data = New Byte()() {New Byte() {15, 0, 7, 208, 0, 0}, New Byte() {2}, New Byte() {0}, New Byte() {0, 0, 0, 0}, New Byte() {0}}
        Dim off = data.Length * 5 + 1
        For i = 0 To data.Length - 1
            w.Write(CByte(i))
            w.Write(CByte(off >> 8)) : w.Write(CByte(off And 255))
            w.Write(CByte(0)) : w.Write(CByte(data(i).Length))
            off += data(i).Length
        Next
        w.Write(CByte(&HFF))
        For Each d In data
            w.Write(d)
        Next
    End Sub

    ' LOGIN7: only the packet size (offset 8) and the database (offset 68) are read; nothing is checked.
    Private Sub Login(w As BinaryWriter, b As Byte())
        Dim size = BitConverter.ToInt32(b, 8)
        Dim dbOff = BitConverter.ToUInt16(b, 68), dbLen = BitConverter.ToUInt16(b, 70)
        Dim db = Encoding.Unicode.GetString(b, dbOff, dbLen * 2)
        If db = "" Then db = "master"
        Tokens.EnvChange(w, 1, db, "master")
        Dim coll As New MemoryStream()
        coll.WriteByte(7) : coll.WriteByte(5) : coll.Write(Tokens.Collation, 0, 5) : coll.WriteByte(0)
        Tokens.Token(w, &HE3, coll.ToArray())
        Dim ack As New BinaryWriter(New MemoryStream(), Encoding.Unicode)
        ack.Write(CByte(1)) ' SQL_TSQL
        ack.Write(New Byte() {&H74, 0, 0, 4}) ' TDS 7.4
        Tokens.BVar(ack, "Microsoft SQL Server")
        ack.Write(New Byte() {15, 0, 7, 208})
        Tokens.Token(w, &HAD, CType(ack.BaseStream, MemoryStream).ToArray())
        If size >= 512 AndAlso size <= 32767 Then
            Tokens.EnvChange(w, 4, size.ToString(), packetSize.ToString())
        Else
            size = packetSize
        End If
        Tokens.Done(w, &HFD, 0, 0, 0)
        packetSize = size
    End Sub

    ' Both batches and RPCs start with ALL_HEADERS, whose first DWORD is its total length.
    Private Sub Batch(w As BinaryWriter, b As Byte())
        Dim skip = BitConverter.ToInt32(b, 0)
        Engine.Run(w, Encoding.Unicode.GetString(b, skip, b.Length - skip), New List(Of KeyValuePair(Of String, Object)), Me, False)
    End Sub

    ' sp_executesql: params @stmt, @params (declarations, not needed), then the values by name.
    Private Sub Rpc(w As BinaryWriter, b As Byte())
        Dim rd As New TdsReader(b, BitConverter.ToInt32(b, 0))
        Dim nameLen = rd.U16()
        Dim proc = If(nameLen = &HFFFF, "#" & rd.U16(), rd.Str(nameLen))
        rd.U16() ' option flags
        Dim values As New List(Of KeyValuePair(Of String, Object))
        While rd.Pos < b.Length
            Dim name = rd.Str(rd.U8())
            rd.U8() ' status
            values.Add(New KeyValuePair(Of String, Object)(name, rd.Value()))
        End While
        If proc <> "#10" AndAlso Not proc.Equals("sp_executesql", StringComparison.OrdinalIgnoreCase) OrElse values.Count = 0 Then
            Tokens.Err(w, 2812, "Could not find stored procedure '" & proc & "'.")
            Tokens.Done(w, &HFE, 2, 0, 0)
            Return
        End If
        Engine.Run(w, values(0).Value.ToString(), values.Skip(2).ToList(), Me, True)
    End Sub
End Class

' Reads the RPC parameter stream.
Class TdsReader
    Private ReadOnly b As Byte()
    Public Pos As Integer

    Sub New(data As Byte(), start As Integer)
        b = data : Pos = start
    End Sub

    Function U8() As Integer
        Pos += 1 : Return b(Pos - 1)
    End Function
    Function U16() As Integer
        Pos += 2 : Return BitConverter.ToUInt16(b, Pos - 2)
    End Function
    Function I32() As Integer
        Pos += 4 : Return BitConverter.ToInt32(b, Pos - 4)
    End Function
    Function Bytes(n As Integer) As Byte()
        Dim r(n - 1) As Byte
        Array.Copy(b, Pos, r, 0, n)
        Pos += n : Return r
    End Function
    Function Str(chars As Integer) As String
        Return Encoding.Unicode.GetString(Bytes(chars * 2))
    End Function

    ' TYPE_INFO then the value, for the types SqlClient sends for the console's and the tests' parameters.
    Function Value() As Object
        Dim t = U8()
        Select Case t
            Case &H26, &H6D, &H68, &H6F ' INTN, FLTN, BITN, DATETIMN
                U8()
                Dim n = U8()
                If n = 0 Then Return DBNull.Value
                Dim v = Bytes(n)
                Select Case t
                    Case &H26 : Return If(n = 1, CLng(v(0)), If(n = 2, BitConverter.ToInt16(v, 0), If(n = 4, BitConverter.ToInt32(v, 0), BitConverter.ToInt64(v, 0))))
                    Case &H6D : Return If(n = 4, CDbl(BitConverter.ToSingle(v, 0)), BitConverter.ToDouble(v, 0))
                    Case &H68 : Return v(0) <> 0
                    Case Else
                        If n = 4 Then Return New DateTime(1900, 1, 1).AddDays(BitConverter.ToUInt16(v, 0)).AddMinutes(BitConverter.ToUInt16(v, 2))
                        Return New DateTime(1900, 1, 1).AddDays(BitConverter.ToInt32(v, 0)).AddMilliseconds(BitConverter.ToUInt32(v, 4) * 10.0 / 3)
                End Select
            Case &H2A ' DATETIME2N: scale, then time (10^-scale s) and date (days since 0001-01-01)
                Dim scale = U8(), n = U8()
                If n = 0 Then Return DBNull.Value
                Dim v = Bytes(n)
                Dim time As Long = 0, days As Long = 0
                For i = n - 4 To 0 Step -1 : time = time * 256 + v(i) : Next
                For i = n - 1 To n - 3 Step -1 : days = days * 256 + v(i) : Next
                Return New DateTime(days * TimeSpan.TicksPerDay + time * CLng(10 ^ (7 - scale)))
            Case &HE7, &HEF, &HA7, &HAF ' NVARCHAR, NCHAR, VARCHAR, CHAR
                Dim max = U16()
                Bytes(5)
                Dim data As Byte()
                If max = &HFFFF Then ' PLP: total length, chunks, zero terminator
                    Dim total = BitConverter.ToInt64(Bytes(8), 0)
                    If total = -1 Then Return DBNull.Value
                    Dim ms As New IO.MemoryStream()
                    Do
                        Dim c = I32()
                        If c = 0 Then Exit Do
                        ms.Write(Bytes(c), 0, c)
                    Loop
                    data = ms.ToArray()
                Else
                    Dim n = U16()
                    If n = &HFFFF Then Return DBNull.Value
                    data = Bytes(n)
                End If
                Return If(t = &HE7 OrElse t = &HEF, Encoding.Unicode.GetString(data), Encoding.GetEncoding(28591).GetString(data))
            Case &H63 ' NTEXT
                I32() : Bytes(5)
                Dim n = I32()
                If n = -1 Then Return DBNull.Value
                Return Encoding.Unicode.GetString(Bytes(n))
            Case Else
                Throw New NotSupportedException("parameter type 0x" & t.ToString("X2") & " is not supported by the stand-in")
        End Select
    End Function
End Class
