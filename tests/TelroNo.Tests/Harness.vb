Imports System.Reflection
Imports System.Threading

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Drives the console as the program does: its default Form1 lives on one STA thread with a
''' message loop, and a Windows Forms timer on that thread answers the modal dialogs that the
''' tests queue answers for, in order.
''' </summary>
Public Module Harness
    Private pump As Control
    Private ReadOnly answers As New List(Of Func(Of Form, Boolean))
    ''' <summary>The text of each message box shown, in order.</summary>
    Public ReadOnly Messages As New List(Of String)
    Private lastBox As Form

    ''' <summary>The folder the vendor web stand-in serves, laid out as host\path.</summary>
    Public WebRoot As String

    ''' <summary>
    ''' Starts the vendor web stand-in on a free port and points http_proxy at it, before the
    ''' process makes its first web request. It ends when this process ends and closes its input.
    ''' </summary>
    Private Sub StartWeb()
        Dim probe As New Net.Sockets.TcpListener(Net.IPAddress.Loopback, 0)
        probe.Start()
        Dim port = CType(probe.LocalEndpoint, Net.IPEndPoint).Port
        probe.Stop()
        WebRoot = Path.Combine(Path.GetTempPath(), "telrono-web-" & port)
        Directory.CreateDirectory(WebRoot)
        Dim web = Process.Start(New ProcessStartInfo("mono", String.Format("""{0}"" {1} ""{2}"" ""{2}/reports.log"" -", Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "web.exe"), port, WebRoot)) With {.UseShellExecute = False, .RedirectStandardOutput = True, .RedirectStandardInput = True})
        web.BeginOutputReadLine()
        Environment.SetEnvironmentVariable("http_proxy", "http://127.0.0.1:" & port)
        For i = 1 To 100
            Try
                Using c As New Net.Sockets.TcpClient("127.0.0.1", port)
                End Using
                Exit For
            Catch ex As Net.Sockets.SocketException
                Thread.Sleep(100)
            End Try
        Next
    End Sub

    Private Sub EnsureUi()
        If pump IsNot Nothing Then Return
        StartWeb()
        Dim ready As New ManualResetEvent(False)
        Dim ui As New Thread(Sub()
                                 Dim p As New Control()
                                 p.CreateControl()
                                 Dim handle = p.Handle
                                 Dim t As New Windows.Forms.Timer With {.Interval = 100}
                                 AddHandler t.Tick, AddressOf AnswerDialogs
                                 t.Start()
                                 pump = p
                                 ready.Set()
                                 Application.Run()
                             End Sub)
        ui.SetApartmentState(ApartmentState.STA)
        ui.IsBackground = True
        ui.Start()
        ready.WaitOne()
    End Sub

    ''' <summary>Runs f on the console's thread and returns its result.</summary>
    Public Function OnUi(Of T)(f As Func(Of T)) As T
        EnsureUi()
        Dim result As T
        Dim err As Exception = Nothing
        pump.Invoke(New MethodInvoker(Sub()
                                          Try
                                              result = f()
                                          Catch ex As Exception
                                              err = ex
                                          End Try
                                      End Sub))
        If err IsNot Nothing Then Throw New TargetInvocationException(err)
        Return result
    End Function

    Public Sub OnUi(act As Action)
        OnUi(Function()
                 act()
                 Return True
             End Function)
    End Sub

    ''' <summary>Queues the buttons to press on the next message boxes, one each.</summary>
    Public Sub Answer(ParamArray buttons() As String)
        SyncLock answers
            For Each b In buttons
                Dim button = b
                answers.Add(Function(f) f.GetType().Name = "MessageBoxForm" AndAlso Press(f, button))
            Next
        End SyncLock
    End Sub

    ''' <summary>Queues the text to enter in the next input box.</summary>
    Public Sub AnswerInput(text As String)
        OnDialog(Function(f) f.GetType() Is GetType(Form) AndAlso f.Controls.OfType(Of TextBox).Any(),
                 Sub(f)
                     f.Controls.OfType(Of TextBox).First().Text = text
                     Press(f, "OK")
                 End Sub)
    End Sub

    ''' <summary>Queues an action on the next modal window that fits.</summary>
    Public Sub OnDialog(fits As Func(Of Form, Boolean), act As Action(Of Form))
        SyncLock answers
            answers.Add(Function(f)
                            If Not fits(f) Then Return False
                            act(f)
                            Return True
                        End Function)
        End SyncLock
    End Sub

    Private Function Press(f As Form, text As String) As Boolean
        Dim all = f.Controls.OfType(Of Button)().ToList()
        all.AddRange(f.Controls.OfType(Of Control).SelectMany(Function(c) c.Controls.OfType(Of Button)))
        Dim b = all.First(Function(x) x.Text.Replace("&", "").Equals(text, StringComparison.OrdinalIgnoreCase))
        b.PerformClick()
        Return True
    End Function

    Private Sub AnswerDialogs(sender As Object, e As EventArgs)
        For Each f In Application.OpenForms.Cast(Of Form).ToList()
            If Not f.Visible OrElse Not f.Modal OrElse f.GetType().Name = "Form2" Then Continue For
            Dim isBox = f.GetType().Name = "MessageBoxForm"
            If isBox Then
                Dim text = CStr(f.GetType().GetProperty("UIAMessage", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(f))
                If f IsNot lastBox Then Messages.Add(text)
                lastBox = f
            End If
            Dim handled = False
            SyncLock answers
                If answers.Count > 0 AndAlso answers(0)(f) Then
                    answers.RemoveAt(0)
                    handled = True
                End If
            End SyncLock
            ' A message box that no test expected is closed with its safest answer.
            If Not handled AndAlso isBox Then
                Dim names = f.Controls.OfType(Of Button).Select(Function(b) b.Text.Replace("&", "")).ToList()
                Press(f, If(names.Contains("No"), "No", names.First()))
            End If
            Exit For
        Next
    End Sub

    ''' <summary>
    ''' Starts the console in a working directory of the test's own, which holds the given files
    ''' under their literal Windows names, as Mono reads them.
    ''' </summary>
    Public Function StartConsole(files As Dictionary(Of String, String)) As Form1
        Dim dir = Path.Combine(Path.GetTempPath(), "telrono-tests", Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(dir)
        For Each kv In files
            File.WriteAllText(Path.Combine(dir, kv.Key), kv.Value)
        Next
        SyncLock answers
            answers.Clear()
        End SyncLock
        Messages.Clear()
        Return OnUi(Function()
                        Environment.CurrentDirectory = dir
                        TelroNo.My.MyProject.Forms.Form1 = Nothing
                        Dim console = TelroNo.My.MyProject.Forms.Form1
                        console.Show()
                        Return console
                    End Function)
    End Function

    ''' <summary>An Evmeria.ini for the practice.</summary>
    Public Function Practice(code As String, name As String) As Dictionary(Of String, String)
        Return New Dictionary(Of String, String) From {
            {"C:\EvmeriaShared\EvmeriaSoft\Evmeria.ini", "Practice Code=" & code & vbCrLf & "Practice Name=" & name & vbCrLf}}
    End Function

    ''' <summary>Reads a private field of the console.</summary>
    Public Function Field(o As Object, name As String) As Object
        Return o.GetType().GetField(name, BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(o)
    End Function

    ''' <summary>Raises a control's event through its protected On... method, so the Handles clause runs.</summary>
    Public Sub Raise(c As Control, onMethod As String, e As EventArgs)
        OnUi(Sub() c.GetType().GetMethod(onMethod, BindingFlags.NonPublic Or BindingFlags.Instance, Nothing, {e.GetType()}, Nothing).Invoke(c, {e}))
    End Sub

    ''' <summary>Runs SQL as the postgres user on the local PostgreSQL and gives its rows.</summary>
    Public Function Pg(database As String, sql As String) As Data.DataTable
        Using c As New Npgsql.NpgsqlConnection("Server=127.0.0.1;Port=5432;Database=" & database & ";User Id=postgres;Password=<postgres-password>")
            c.Open()
            Dim t As New Data.DataTable
            Using cmd As New Npgsql.NpgsqlCommand(sql, c)
                t.Load(cmd.ExecuteReader())
            End Using
            Return t
        End Using
    End Function

    ''' <summary>Runs SQL on EDTV2 through the SQL Server stand-in (.\APOLLOMED) and gives its rows.</summary>
    Public Function Edt(sql As String) As Data.DataTable
        Using c As New Data.SqlClient.SqlConnection("Data Source=.\APOLLOMED;Initial Catalog=EDTV2;user id=sa;password=sa;Connection Timeout=5")
            c.Open()
            Dim t As New Data.DataTable
            Using cmd As New Data.SqlClient.SqlCommand(sql, c)
                t.Load(cmd.ExecuteReader())
            End Using
            Return t
        End Using
    End Function

    ''' <summary>An image's PNG bytes as text, to compare the image a control shows with a resource.</summary>
    Public Function Png(image As Drawing.Image) As String
        If image Is Nothing Then Return ""
        Using m As New MemoryStream()
            image.Save(m, Drawing.Imaging.ImageFormat.Png)
            Return Convert.ToBase64String(m.ToArray())
        End Using
    End Function

    ''' <summary>Waits, checking every 0.1 s, until done is true or the seconds have passed.</summary>
    Public Sub WaitFor(done As Func(Of Boolean), seconds As Integer)
        For i = 1 To seconds * 10
            If done() Then Exit For
            Threading.Thread.Sleep(100)
        Next
    End Sub

    Public Sub Click(c As Control)
        Raise(c, "OnClick", EventArgs.Empty)
    End Sub

    ''' <summary>The warnings the console has collected (its errorslogged).</summary>
    Public Function Warnings(console As Form1) As String
        Return OnUi(Function() CStr(Field(console, "errorslogged")))
    End Function
End Module

''' <summary>A test of the console: the console it started is disposed after it, without closing.</summary>
Public MustInherit Class ConsoleTest
    Implements IDisposable

    Public Sub Dispose() Implements IDisposable.Dispose
        OnUi(Sub() TelroNo.My.MyProject.Forms.Form1 = Nothing)
        ' A test that stopped and started a server leaves dead connections in the pools.
        Data.SqlClient.SqlConnection.ClearAllPools()
        Npgsql.NpgsqlConnection.ClearAllPools()
    End Sub
End Class

''' <summary>
''' A throwaway service for a test: an init script in /etc/init.d whose state is a file, so the
''' services stand-in finds it, reads its status and starts and stops it; each start and stop is
''' logged. Dispose removes it.
''' </summary>
Public Class FakeService
    Implements IDisposable
    Private ReadOnly script, state As String

    Public Sub New(name As String, Optional running As Boolean = False)
        script = "/etc/init.d/" & name
        state = Path.Combine(Path.GetTempPath(), "telrono-service-" & name.Replace(" ", "_").Replace("$", "_"))
        File.WriteAllText(script, "#!/bin/sh" & vbLf & "case ""$1"" in start|stop) echo $1 >> '" & state & ".log' ;; esac" & vbLf &
                                  "case ""$1"" in start) touch '" & state & "' ;; stop) rm -f '" & state & "' ;; status) test -e '" & state & "' ;; esac" & vbLf)
        File.Delete(state & ".log")
        Process.Start("chmod", "+x """ & script & """").WaitForExit()
        If running Then File.WriteAllText(state, "") Else File.Delete(state)
    End Sub

    Public ReadOnly Property Running As Boolean
        Get
            Return File.Exists(state)
        End Get
    End Property

    ''' <summary>The starts and stops so far, in order.</summary>
    Public ReadOnly Property Verbs As String()
        Get
            Return If(File.Exists(state & ".log"), File.ReadAllLines(state & ".log"), {})
        End Get
    End Property

    Public Sub Dispose() Implements IDisposable.Dispose
        File.Delete(script)
        File.Delete(state)
        File.Delete(state & ".log")
    End Sub
End Class
