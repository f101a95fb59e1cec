' Stand-in for the vendor's web servers (downloads, version list, public-IP check, install-report web service).
' Usage: web.exe <port> <root folder> [report log, default <root>/reports.log] [-]; listens on 127.0.0.1:<port>.
' With "-" last, it ends when its standard input closes, as when the test run that started it ends.
' Requests come in proxy form (http_proxy points here) or origin form with a Host header.
' GET/HEAD: file <root>/<host>/<path> or 404; host ipcheck.example: the caller's address.
' POST (any host or path): SOAP ReportInstallResult, logged as one tab-separated line; answers true.
Imports System.IO
Imports System.Net
Imports System.Net.Sockets
Imports System.Text
Imports System.Threading
Imports System.Xml

Module WebServer
    Private root, logPath As String
    Private ReadOnly logLock As New Object()
    Private Const Tns As String = "http://tempuri.org/"

    Function Main(args As String()) As Integer
        If args.Length < 2 Then Console.Error.WriteLine("usage: web.exe <port> <root folder> [report log]") : Return 2
        root = Path.GetFullPath(args(1))
        logPath = If(args.Length > 2, Path.GetFullPath(args(2)), Path.Combine(root, "reports.log"))
        Dim listener As New TcpListener(IPAddress.Loopback, Integer.Parse(args(0)))
        listener.Start()
        Console.WriteLine("web stand-in on 127.0.0.1:" & args(0) & ", root " & root)
        If args(args.Length - 1) = "-" Then
            Dim watch As New Thread(Sub()
                                        Console.In.ReadToEnd()
                                        Environment.Exit(0)
                                    End Sub)
            watch.IsBackground = True
            watch.Start()
        End If
        Do
            Dim client As TcpClient = listener.AcceptTcpClient()
            Dim t As New Thread(Sub() Serve(client))
            t.IsBackground = True
            t.Start()
        Loop
    End Function

    Private Sub Serve(client As TcpClient)
        Try
            Using client
                Dim s As NetworkStream = client.GetStream()
                s.ReadTimeout = 30000
                Dim parts As String() = If(ReadLine(s), "").Split(" "c)
                Dim headers As New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase)
                Do
                    Dim line As String = ReadLine(s)
                    If String.IsNullOrEmpty(line) Then Exit Do
                    Dim c As Integer = line.IndexOf(":"c)
                    If c > 0 Then headers(line.Substring(0, c).Trim()) = line.Substring(c + 1).Trim()
                Loop
                Dim method As String = parts(0).ToUpperInvariant()
                If parts.Length < 2 OrElse Not {"GET", "HEAD", "POST"}.Contains(method) Then
                    Respond(s, 405, "Method Not Allowed", "text/plain", Nothing) : Return
                End If
                ' Proxy form "http://host/path" or origin form "/path" + Host header.
                Dim u As New Uri(If(parts(1).StartsWith("/"), "http://" & If(headers.ContainsKey("Host"), headers("Host"), "localhost") & parts(1), parts(1)))
                Console.WriteLine(method & " " & u.ToString())
                Dim headOnly As Boolean = method = "HEAD"
                If method = "POST" Then
                    If headers.ContainsKey("Expect") AndAlso headers("Expect").Equals("100-continue", StringComparison.OrdinalIgnoreCase) Then
                        Dim cont As Byte() = Encoding.ASCII.GetBytes("HTTP/1.1 100 Continue" & vbCrLf & vbCrLf)
                        s.Write(cont, 0, cont.Length)
                    End If
                    Dim body As New MemoryStream()
                    If headers.ContainsKey("Content-Length") Then CopyBytes(s, body, Integer.Parse(headers("Content-Length")))
                    ReportInstall(s, body.ToArray())
                ElseIf u.Host.Equals("ipcheck.example", StringComparison.OrdinalIgnoreCase) Then
                    Dim ip As String = CType(client.Client.RemoteEndPoint, IPEndPoint).Address.ToString()
                    Respond(s, 200, "OK", "text/plain", Encoding.ASCII.GetBytes(ip), headOnly)
                Else
                    Dim file As String = MapFile(u)
                    If file Is Nothing Then
                        Respond(s, 404, "Not Found", "text/plain", Nothing, headOnly)
                    Else
                        Respond(s, 200, "OK", ContentType(file), System.IO.File.ReadAllBytes(file), headOnly)
                    End If
                End If
            End Using
        Catch ex As Exception
            Console.Error.WriteLine("web stand-in: " & ex.Message)
        End Try
    End Sub

    ' <root>/<host>/<URL-decoded path>, or Nothing when absent or outside the root.
    Private Function MapFile(u As Uri) As String
        Dim segments As New List(Of String) From {u.Host.ToLowerInvariant()}
        For Each seg As String In Uri.UnescapeDataString(u.AbsolutePath).Split("/"c)
            If seg = ".." OrElse seg.Contains("\") OrElse seg.IndexOf(ChrW(0)) >= 0 Then Return Nothing
            If seg <> "" AndAlso seg <> "." Then segments.Add(seg)
        Next
        Dim full As String = Path.Combine(root, String.Join(Path.DirectorySeparatorChar.ToString(), segments))
        Return If(System.IO.File.Exists(full), full, Nothing)
    End Function

    Private Function ContentType(file As String) As String
        Select Case Path.GetExtension(file).ToLowerInvariant()
            Case ".txt", ".ini", ".csv" : Return "text/plain"
            Case ".htm", ".html" : Return "text/html"
            Case ".xml" : Return "text/xml"
            Case Else : Return "application/octet-stream"
        End Select
    End Function

    Private Sub ReportInstall(s As Stream, body As Byte())
        Dim names As String() = {"practiceCode", "clinicalSystemId", "version", "success", "message"}
        Dim fields(names.Length - 1) As String
        Try
            Dim doc As New XmlDocument()
            doc.Load(New MemoryStream(body))
            Dim op As XmlNodeList = doc.GetElementsByTagName("ReportInstallResult", Tns)
            If op.Count = 0 Then Throw New XmlException("no ReportInstallResult element")
            For i As Integer = 0 To names.Length - 1
                Dim el As XmlElement = op(0).Item(names(i), Tns)
                fields(i) = If(el Is Nothing, "", el.InnerText.Replace(vbTab, " ").Replace(vbCr, " ").Replace(vbLf, " "))
            Next
        Catch ex As XmlException
            Respond(s, 400, "Bad Request", "text/plain", Encoding.ASCII.GetBytes("Bad Request: " & ex.Message))
            Return
        End Try
        SyncLock logLock
            System.IO.File.AppendAllText(logPath, String.Join(vbTab, fields) & vbLf, New UTF8Encoding(False))
        End SyncLock
        Dim xml As String = "<?xml version=""1.0"" encoding=""utf-8""?>" &
            "<soap:Envelope xmlns:soap=""http://schemas.xmlsoap.org/soap/envelope/"" xmlns:xsi=""http://www.w3.org/2001/XMLSchema-instance"" xmlns:xsd=""http://www.w3.org/2001/XMLSchema""><soap:Body>" &
            "<ReportInstallResultResponse xmlns=""http://tempuri.org/""><ReportInstallResultResult>true</ReportInstallResultResult></ReportInstallResultResponse>" &
            "</soap:Body></soap:Envelope>"
        Respond(s, 200, "OK", "text/xml; charset=utf-8", New UTF8Encoding(False).GetBytes(xml))
    End Sub

    Private Sub CopyBytes(s As Stream, dest As Stream, count As Integer)
        Dim buf(8191) As Byte
        Do While count > 0
            Dim n As Integer = s.Read(buf, 0, Math.Min(buf.Length, count))
            If n <= 0 Then Throw New IOException("connection closed in body")
            dest.Write(buf, 0, n)
            count -= n
        Loop
    End Sub

    ' One header line, read byte by byte so that the body stays in the stream.
    Private Function ReadLine(s As Stream) As String
        Dim sb As New StringBuilder()
        Do
            Dim b As Integer = s.ReadByte()
            If b < 0 Then Return If(sb.Length = 0, Nothing, sb.ToString())
            If b = 10 Then Return sb.ToString()
            If b <> 13 Then sb.Append(ChrW(b))
        Loop
    End Function

    Private Sub Respond(s As Stream, code As Integer, reason As String, contentType As String, body As Byte(), Optional headOnly As Boolean = False)
        If body Is Nothing Then body = Encoding.ASCII.GetBytes(reason)
        Dim h As Byte() = Encoding.ASCII.GetBytes("HTTP/1.1 " & code & " " & reason & vbCrLf &
            "Content-Type: " & contentType & vbCrLf & "Content-Length: " & body.Length & vbCrLf &
            "Connection: close" & vbCrLf & vbCrLf)
        s.Write(h, 0, h.Length)
        If Not headOnly Then s.Write(body, 0, body.Length)
        s.Flush()
    End Sub
End Module
