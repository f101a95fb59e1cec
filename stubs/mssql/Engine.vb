' Stand-in for SQL Server's SQL Browser and TDS endpoint (instance .\APOLLOMED) for the console's EDTV2 jobs:
' the SQL part. The EDTV2 database is one SQLite file (Mono.Data.Sqlite), made from schema.sql when absent.
' Only the T-SQL the console sends is translated:
'   [EDTV2].[dbo].[T] -> [T]; getdate(); DATEADD(day, n, d); isnull(); (SELECT TOP n ...) and SELECT TOP n;
'   TRUNCATE TABLE; information_schema.tables; N'...' literals;
'   DROP DATABASE [EDTV2] (deletes the file) and CREATE DATABASE [EDTV2] (a new empty file);
'   SET FMTONLY ON|OFF (metadata only, nothing but SELECT runs) and SET NO_BROWSETABLE ON|OFF (browse mode:
'   TABNAME and COLINFO with the key columns of the single table a SELECT reads FROM).
' Statements in a batch are split at ';' and around those SET / DATABASE statements.
Imports System.Globalization
Imports System.IO
Imports System.Text
Imports System.Text.RegularExpressions
Imports Mono.Data.Sqlite

Module Engine
    Public DbPath As String
    Public SchemaPath As String
    Private ReadOnly DbLock As New Object()
    Private Const IC As RegexOptions = RegexOptions.IgnoreCase

    Private Class SqlError
        Inherits Exception
        Public Number As Integer
        Sub New(n As Integer, m As String)
            MyBase.New(m) : Number = n
        End Sub
    End Class

    Public Sub EnsureDb()
        If File.Exists(DbPath) Then Return
        Directory.CreateDirectory(Path.GetDirectoryName(DbPath))
        Using con = Open(), cmd = New SqliteCommand(File.ReadAllText(SchemaPath), con)
            cmd.ExecuteNonQuery()
        End Using
    End Sub

    Private Function Open() As SqliteConnection
        Dim con As New SqliteConnection("Data Source=" & DbPath & ";Version=3")
        con.Open()
        Return con
    End Function

    ' Runs a batch (or the statement of sp_executesql when rpc) and writes its tokens.
    Public Sub Run(w As BinaryWriter, sql As String, pars As List(Of KeyValuePair(Of String, Object)), s As Session, rpc As Boolean)
        Dim doneTok = If(rpc, &HFF, &HFD)
        SyncLock DbLock
            Dim con As SqliteConnection = Nothing
            Try
                For Each st In SplitBatch(sql)
                    Dim m = Regex.Match(st, "^SET\s+(FMTONLY|NO_BROWSETABLE)\s+(ON|OFF)$", IC)
                    If m.Success Then
                        Dim onOff = m.Groups(2).Value.ToUpper() = "ON"
                        If m.Groups(1).Value.ToUpper() = "FMTONLY" Then s.FmtOnly = onOff Else s.Browse = onOff
                        Continue For
                    End If
                    m = Regex.Match(st, "^(DROP|CREATE)\s+DATABASE\s+\[?(\w+)\]?$", IC)
                    If m.Success Then
                        If s.FmtOnly Then Continue For
                        If con IsNot Nothing Then con.Dispose() : con = Nothing
                        DropCreate(m.Groups(1).Value.ToUpper() = "DROP", m.Groups(2).Value)
                        Tokens.Done(w, doneTok, 1, 0, 0)
                        Continue For
                    End If
                    Dim q = Translate(st)
                    Dim verb = Regex.Match(q, "^\s*(\w+)").Groups(1).Value.ToUpper()
                    If s.FmtOnly AndAlso verb <> "SELECT" Then Continue For
                    If con Is Nothing Then EnsureDb() : con = Open()
                    Using cmd As New SqliteCommand(q, con)
                        For Each p In pars
                            If Regex.IsMatch(q, Regex.Escape(p.Key) & "\b", IC) Then cmd.Parameters.Add(New SqliteParameter(p.Key, Bindable(p.Value)))
                        Next
                        If verb = "SELECT" Then
                            SendSelect(w, con, cmd, q, s)
                            Tokens.Done(w, doneTok, &H11, &HC1, rowsSent)
                        Else
                            Dim n = cmd.ExecuteNonQuery()
                            Dim curCmd = If(verb = "INSERT", &HC3, If(verb = "DELETE", &HC4, If(verb = "UPDATE", &HC5, 0)))
                            Tokens.Done(w, doneTok, If(curCmd = 0, 1, &H11), curCmd, If(curCmd = 0, 0, n))
                        End If
                    End Using
                Next
                If rpc Then
                    w.Write(CByte(&H79)) : w.Write(0) ' RETURNSTATUS 0
                    Tokens.Done(w, &HFE, 0, 0, 0)
                Else
                    Tokens.Done(w, &HFD, 0, 0, 0)
                End If
            Catch ex As Exception
                Dim num = 50000, msg = ex.Message
                If TypeOf ex Is SqlError Then num = CType(ex, SqlError).Number
                If TypeOf ex Is SqliteException Then
                    msg = msg.Split(ChrW(10)).Last().Trim()
                    Dim mt = Regex.Match(msg, "^no such (table|column): (?:\w+\.)?(.+)$")
                    If mt.Success Then
                        If mt.Groups(1).Value = "table" Then num = 208 : msg = "Invalid object name '" & mt.Groups(2).Value & "'." Else num = 207 : msg = "Invalid column name '" & mt.Groups(2).Value & "'."
                    Else
                        num = 102
                    End If
                End If
                Tokens.Err(w, num, msg)
                Tokens.Done(w, If(rpc, &HFE, &HFD), 2, 0, 0)
            Finally
                If con IsNot Nothing Then con.Dispose()
            End Try
        End SyncLock
    End Sub

    Private Sub DropCreate(drop As Boolean, name As String)
        If Not name.Equals("EDTV2", StringComparison.OrdinalIgnoreCase) Then Throw New SqlError(50000, "The stand-in only holds the database EDTV2.")
        If drop Then
            If Not File.Exists(DbPath) Then Throw New SqlError(3701, "Cannot drop the database '" & name & "', because it does not exist or you do not have permission.")
            File.Delete(DbPath)
        Else
            If File.Exists(DbPath) Then Throw New SqlError(1801, "Database '" & name & "' already exists. Choose a different database name.")
            File.WriteAllBytes(DbPath, New Byte() {}) ' an empty file is an empty SQLite database
        End If
    End Sub

    ' Split at ';' outside quotes, then around the SET and DATABASE statements SqlClient and the console glue on.
    Private Function SplitBatch(sql As String) As List(Of String)
        Dim parts As New List(Of String), sb As New StringBuilder(), inQuote = False
        For Each c In sql
            If c = "'"c Then inQuote = Not inQuote
            If c = ";"c AndAlso Not inQuote Then parts.Add(sb.ToString()) : sb.Clear() : Continue For
            sb.Append(c)
        Next
        parts.Add(sb.ToString())
        Dim res As New List(Of String)
        For Each p In parts
            For Each piece In Regex.Split(p, "(\bSET\s+(?:FMTONLY|NO_BROWSETABLE)\s+(?:ON|OFF)\b|\b(?:DROP|CREATE)\s+DATABASE\s+\[?\w+\]?)", IC)
                If piece.Trim() <> "" Then res.Add(piece.Trim())
            Next
        Next
        Return res
    End Function

    Public Function Translate(q As String) As String
        q = Regex.Replace(q, "\[EDTV2\]\.\[dbo\]\.|\bEDTV2\.dbo\.", "", IC)
        q = Regex.Replace(q, "(?<![\w'])N'", "'")
        q = Regex.Replace(q, "DATEADD\s*\(\s*day\s*,\s*([^,]+?)\s*,\s*(getdate\s*\(\s*\)|[^(),]+?)\s*\)", "datetime($2, CAST(($1) AS INTEGER) || ' days')", IC)
        q = Regex.Replace(q, "\bgetdate\s*\(\s*\)", "datetime('now','localtime')", IC)
        q = Regex.Replace(q, "\bisnull\s*\(", "ifnull(", IC)
        q = Regex.Replace(q, "\(\s*SELECT\s+TOP\s+(\d+)\s+([^()]*)\)", "(SELECT $2 LIMIT $1)", IC)
        q = Regex.Replace(q, "^\s*SELECT\s+TOP\s+(\d+)\s+(.*)$", "SELECT $2 LIMIT $1", IC Or RegexOptions.Singleline)
        q = Regex.Replace(q, "^\s*TRUNCATE\s+TABLE\s+", "DELETE FROM ", IC)
        q = Regex.Replace(q, "\binformation_schema\.tables\b", "(SELECT 'EDTV2' AS TABLE_CATALOG, 'dbo' AS TABLE_SCHEMA, name AS TABLE_NAME, " &
                          "'BASE TABLE' AS TABLE_TYPE FROM sqlite_master WHERE type = 'table' AND name NOT LIKE 'sqlite%')", IC)
        Return q
    End Function

    Private Function Bindable(v As Object) As Object
        If TypeOf v Is DateTime Then Return CDate(v).ToString("yyyy-MM-dd HH:mm:ss.fff", CultureInfo.InvariantCulture)
        If TypeOf v Is Boolean Then Return If(CBool(v), 1, 0)
        Return v
    End Function

    Private rowsSent As Long

    ' Column types: I int, L bigint, F float, B bit, D datetime, S nvarchar(4000). Base columns take the
    ' declared type of the FROM table; other columns the type of their first value.
    Private Sub SendSelect(w As BinaryWriter, con As SqliteConnection, cmd As SqliteCommand, q As String, s As Session)
        Dim table = Regex.Match(q, "\bFROM\s+\[?(\w+)\]?", IC).Groups(1).Value
        Dim cols As New Dictionary(Of String, String())(StringComparer.OrdinalIgnoreCase)
        If table <> "" Then
            Using ti As New SqliteCommand("PRAGMA table_info([" & table & "])", con), r = ti.ExecuteReader()
                While r.Read() ' name -> declared type, notnull, pk
                    cols(r.GetString(1)) = {r.GetValue(2).ToString().ToUpper(), r.GetValue(3).ToString(), r.GetValue(5).ToString()}
                End While
            End Using
        End If
        Dim names As String(), types As String(), fixedLen As Boolean(), rows As New List(Of Object())
        Using r = cmd.ExecuteReader()
            ReDim names(r.FieldCount - 1) : ReDim types(r.FieldCount - 1) : ReDim fixedLen(r.FieldCount - 1)
            For i = 0 To names.Length - 1
                names(i) = r.GetName(i)
            Next
            While Not s.FmtOnly AndAlso r.Read()
                Dim row(names.Length - 1) As Object
                For i = 0 To names.Length - 1
                    row(i) = r.GetValue(i)
                Next
                rows.Add(row)
            End While
        End Using
        Dim meta As New BinaryWriter(New MemoryStream(), Encoding.Unicode)
        meta.Write(CByte(&H81)) : meta.Write(CUShort(names.Length))
        For i = 0 To names.Length - 1
            Dim flags = 1 ' nullable
            If cols.ContainsKey(names(i)) Then
                Dim c = cols(names(i))
                types(i) = TypeOfDecl(c(0))
                flags = If(c(1) <> "0" OrElse c(2) <> "0", 0, 1) Or 8 ' usUpdateable = unknown
                fixedLen(i) = (flags And 1) = 0 AndAlso types(i) <> "S" ' NOT NULL: INT4, INT8, FLT8, BIT, DATETIME
            Else
                Dim k = i
                Dim sample = rows.Select(Function(x) x(k)).FirstOrDefault(Function(v) v IsNot Nothing AndAlso Not TypeOf v Is DBNull)
                types(i) = If(sample Is Nothing, "S", If(TypeOf sample Is Double, "F", If(TypeOf sample Is DateTime, "D", If(TypeOf sample Is Long OrElse TypeOf sample Is Integer,
                    If(rows.All(Function(x) TypeOf x(k) Is DBNull OrElse Math.Abs(CLng(x(k))) <= Integer.MaxValue), "I", "L"), "S"))))
            End If
            meta.Write(0) : meta.Write(CUShort(flags))
            Dim code = "ILFBD".IndexOf(types(i))
            If code < 0 Then
                meta.Write(CByte(&HE7)) : meta.Write(CUShort(8000)) : meta.Write(Tokens.Collation)
            ElseIf fixedLen(i) Then
                meta.Write(New Byte() {&H38, &H7F, &H3E, &H32, &H3D}(code))
            Else ' INTN, INTN, FLTN, BITN, DATETIMN with their length
                meta.Write(New Byte() {&H26, &H26, &H6D, &H68, &H6F}(code)) : meta.Write(New Byte() {4, 8, 8, 1, 8}(code))
            End If
            Tokens.BVar(meta, names(i))
        Next
        If s.Browse AndAlso cols.Count > 0 Then
            Dim tab As New BinaryWriter(New MemoryStream(), Encoding.Unicode)
            tab.Write(CByte(1)) : tab.Write(CUShort(table.Length)) : tab.Write(Encoding.Unicode.GetBytes(table))
            Tokens.Token(meta, &HA4, CType(tab.BaseStream, MemoryStream).ToArray())
            Dim info As New MemoryStream() ' column, table (0 = expression), status 0x04 expression / 0x08 key
            For i = 0 To names.Length - 1
                Dim isBase = cols.ContainsKey(names(i))
                info.WriteByte(CByte(i + 1)) : info.WriteByte(CByte(If(isBase, 1, 0)))
                info.WriteByte(CByte(If(Not isBase, 4, If(cols(names(i))(2) <> "0", 8, 0))))
            Next
            Tokens.Token(meta, &HA5, info.ToArray())
        End If
        For Each row In rows
            meta.Write(CByte(&HD1))
            For i = 0 To names.Length - 1
                WriteValue(meta, types(i), row(i), fixedLen(i))
            Next
        Next
        w.Write(CType(meta.BaseStream, MemoryStream).ToArray())
        rowsSent = rows.Count
    End Sub

    Private Function TypeOfDecl(d As String) As String
        If d.Contains("BIGINT") Then Return "L"
        If d.Contains("INT") Then Return "I"
        If d.Contains("BIT") Then Return "B"
        If d.Contains("DATE") OrElse d.Contains("TIME") Then Return "D"
        If d.Contains("FLOA") OrElse d.Contains("REAL") OrElse d.Contains("DOUB") Then Return "F"
        Return "S"
    End Function

    Private Sub WriteValue(w As BinaryWriter, t As String, v As Object, fixedLen As Boolean)
        If t <> "S" AndAlso Not fixedLen Then w.Write(CByte(If(v Is Nothing OrElse TypeOf v Is DBNull, 0, New Byte() {4, 8, 8, 1, 8}("ILFBD".IndexOf(t)))))
        If v Is Nothing OrElse TypeOf v Is DBNull Then
            If t = "S" Then w.Write(CUShort(&HFFFF))
            Return
        End If
        Select Case t
            Case "I" : w.Write(Convert.ToInt32(v))
            Case "L" : w.Write(Convert.ToInt64(v))
            Case "F" : w.Write(Convert.ToDouble(v, CultureInfo.InvariantCulture))
            Case "B" : w.Write(CByte(If(Convert.ToBoolean(v), 1, 0)))
            Case "D" ' days since 1900-01-01, then 1/300 s since midnight
                Dim d = If(TypeOf v Is DateTime, CDate(v), DateTime.Parse(v.ToString(), CultureInfo.InvariantCulture))
                w.Write(CInt((d.Date - New DateTime(1900, 1, 1)).TotalDays))
                w.Write(CUInt(Math.Min(25919999, Math.Round(d.TimeOfDay.TotalMilliseconds * 0.3))))
            Case Else
                Dim str = Convert.ToString(v, CultureInfo.InvariantCulture)
                If str.Length > 4000 Then str = str.Substring(0, 4000)
                w.Write(CUShort(str.Length * 2)) : w.Write(Encoding.Unicode.GetBytes(str))
        End Select
    End Sub
End Module

' TDS token writers.
Module Tokens
    Public ReadOnly Collation As Byte() = {&H9, &H4, &HD0, &H0, &H34} ' SQL_Latin1_General_CP1_CI_AS

    Public Sub Token(w As BinaryWriter, tok As Integer, body As Byte())
        w.Write(CByte(tok)) : w.Write(CUShort(body.Length)) : w.Write(body)
    End Sub

    Public Sub BVar(w As BinaryWriter, s As String)
        w.Write(CByte(s.Length)) : w.Write(Encoding.Unicode.GetBytes(s))
    End Sub

    ' DONE (0xFD), DONEPROC (0xFE), DONEINPROC (0xFF): status 0x01 more, 0x02 error, 0x10 count, 0x20 attention.
    Public Sub Done(w As BinaryWriter, tok As Integer, status As Integer, curCmd As Integer, count As Long)
        w.Write(CByte(tok)) : w.Write(CUShort(status)) : w.Write(CUShort(curCmd)) : w.Write(count)
    End Sub

    Public Sub EnvChange(w As BinaryWriter, type As Integer, newValue As String, oldValue As String)
        Dim b As New BinaryWriter(New MemoryStream())
        b.Write(CByte(type)) : BVar(b, newValue) : BVar(b, oldValue)
        Token(w, &HE3, CType(b.BaseStream, MemoryStream).ToArray())
    End Sub

    Public Sub Err(w As BinaryWriter, number As Integer, msg As String)
        Dim b As New BinaryWriter(New MemoryStream())
        b.Write(number) : b.Write(CByte(1)) : b.Write(CByte(16))
        b.Write(CUShort(msg.Length)) : b.Write(Encoding.Unicode.GetBytes(msg))
        BVar(b, Instance) : BVar(b, "") : b.Write(1)
        Token(w, &HAA, CType(b.BaseStream, MemoryStream).ToArray())
    End Sub
End Module
