' Stand-in for Windows' service manager (System.ServiceProcess), used on non-Windows builds.
' A Windows service is a script in /etc/init.d, run through `service NAME status|start|stop`.
' Names match without regard to case, as Windows service names do.
Imports System.ComponentModel
Imports System.Diagnostics
Imports System.IO

Namespace System.ServiceProcess

    Public Class ServiceController
        Inherits Component

        Private Const InitDir As String = "/etc/init.d"

        Private _serviceName As String = ""
        Private _status As ServiceControllerStatus? = Nothing

        Public Sub New()
        End Sub

        Public Sub New(name As String)
            ServiceName = name
        End Sub

        ''' <summary>Kept only; every service is on this machine.</summary>
        Public Property MachineName As String = "."

        Public Property ServiceName As String
            Get
                Return _serviceName
            End Get
            Set(value As String)
                _serviceName = If(value, "")
                _status = Nothing
            End Set
        End Property

        ''' <summary>As on Windows, Status is read once and kept until Refresh.</summary>
        Public ReadOnly Property Status As ServiceControllerStatus
            Get
                If Not _status.HasValue Then
                    _status = If(RunService("status") = 0, ServiceControllerStatus.Running, ServiceControllerStatus.Stopped)
                End If
                Return _status.Value
            End Get
        End Property

        Public Sub Refresh()
            _status = Nothing
        End Sub

        Public Sub Start()
            If RunService("start") <> 0 Then
                Throw New InvalidOperationException("Cannot start service " & _serviceName & " on computer '" & MachineName & "'.")
            End If
        End Sub

        Public Sub [Stop]()
            If RunService("stop") <> 0 Then
                Throw New InvalidOperationException("Cannot stop " & _serviceName & " service on computer '" & MachineName & "'.")
            End If
        End Sub

        ''' <summary>One controller for each script in /etc/init.d.</summary>
        Public Shared Function GetServices() As ServiceController()
            Dim names As New List(Of String)
            If Directory.Exists(InitDir) Then
                For Each f As String In Directory.GetFiles(InitDir)
                    names.Add(Path.GetFileName(f))
                Next
            End If
            names.Sort(StringComparer.Ordinal)
            Return names.ConvertAll(Function(n) New ServiceController(n)).ToArray()
        End Function

        ''' <summary>The script's own name, or Nothing when the service is not installed.</summary>
        Private Function ScriptName() As String
            If _serviceName = "" OrElse _serviceName.Contains("/") Then Return Nothing
            If File.Exists(Path.Combine(InitDir, _serviceName)) Then Return _serviceName
            If Not Directory.Exists(InitDir) Then Return Nothing
            For Each f As String In Directory.GetFiles(InitDir)
                If String.Equals(Path.GetFileName(f), _serviceName, StringComparison.OrdinalIgnoreCase) Then Return Path.GetFileName(f)
            Next
            Return Nothing
        End Function

        ''' <summary>Runs `service NAME action`, waits for it, and gives its exit code.</summary>
        Private Function RunService(action As String) As Integer
            Dim name As String = ScriptName()
            If name Is Nothing Then
                Throw New InvalidOperationException("Cannot open " & _serviceName & " service on computer '" & MachineName & "'.",
                                                    New Win32Exception(1060, "The specified service does not exist as an installed service"))
            End If
            ' The name is one argument: quoted, with \ and " escaped, so spaces and $ pass as they are.
            ' The script's own output goes to /dev/null, as a Windows service's does.
            Dim quoted As String = """" & name.Replace("\", "\\").Replace("""", "\""") & """"
            Dim info As New ProcessStartInfo("/bin/sh", "-c 'PATH=$PATH:/usr/sbin:/sbin service ""$0"" $1 >/dev/null 2>&1' " & quoted & " " & action)
            info.UseShellExecute = False
            Using p As Process = Process.Start(info)
                p.WaitForExit()
                Return p.ExitCode
            End Using
        End Function

    End Class

End Namespace
