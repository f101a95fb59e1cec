Imports System.Data.OleDb
Imports System.IO
Imports System.Data.SqlClient
Imports Microsoft.Win32
Imports Apollo.Orpheus
Imports System.ServiceProcess
Imports Npgsql
Imports System.Runtime.InteropServices
Imports System.Security.AccessControl

Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    Private Sub Label55_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Label55.Click
        readlogandinifiles()
        letosoftwarecheck()
        If practicename.Text.ToLower.Contains("'") Then
            errorslogged = errorslogged & " - Warning, practice has a ' in the name, please edit C:\apolloshared\apollosoft\apollo.ini and remove it" & vbCrLf
            Exit Sub
        End If
        Try
            If IO.File.Exists("C:\Documents and Settings\" & Environment.UserName & "\Application Data\postgresql\pgpass.conf") Then IO.File.Move("C:\Documents and Settings\" & Environment.UserName & "\Application Data\postgresql\pgpass.conf", "C:\Documents and Settings\" & Environment.UserName & "\Application Data\postgresql\backuppgpass" & Now.ToString.Substring(0, 10).Replace("/", "") & ".conf")
            If IO.File.Exists("C:\Users\" & Environment.UserName & "\AppData\Local\postgresql\pgpass.conf") Then IO.File.Move("C:\Users\" & Environment.UserName & "\AppData\Local\postgresql\pgpass.conf", "C:\Users\" & Environment.UserName & "\AppData\Local\postgresql\backuppgpass" & Now.ToString.Substring(0, 10).Replace("/", "") & ".conf")
        Catch ex As Exception

        End Try
        Try
            System.IO.Directory.CreateDirectory("C:\Program Files\PostgreSQL")
        Catch ex As Exception

        End Try

        Try
            Dim dirfilepathtoedit As String = "C:\program files\postgresql"
            Dim account As String = "Everyone"
            Dim dInfo As New DirectoryInfo(dirfilepathtoedit)
            Dim dSecurity As DirectorySecurity = New DirectorySecurity()
            dSecurity.AddAccessRule(New FileSystemAccessRule(account, FileSystemRights.ReadAndExecute, InheritanceFlags.ContainerInherit Or InheritanceFlags.ObjectInherit, PropagationFlags.None, AccessControlType.Allow))
            dInfo.SetAccessControl(dSecurity)
        Catch ex As Exception

        End Try
        Try
            Dim dirfilepathtoedit As String = "C:\postgresql"
            Dim account As String = "Everyone"
            Dim dInfo As New DirectoryInfo(dirfilepathtoedit)
            Dim dSecurity As DirectorySecurity = New DirectorySecurity()
            dSecurity.AddAccessRule(New FileSystemAccessRule(account, FileSystemRights.ReadAndExecute, InheritanceFlags.ContainerInherit Or InheritanceFlags.ObjectInherit, PropagationFlags.None, AccessControlType.Allow))
            dInfo.SetAccessControl(dSecurity)
        Catch ex As Exception

        End Try
        If MsgBox("Are you absolutely sure this practice is " & natcode.Text & "?", MsgBoxStyle.YesNo) = MsgBoxResult.No Then
            createapolloini_Click(sender, e)
            Exit Sub
        End If
        If IO.File.Exists("C:\windows\sqshosts.ini") Then
            If MsgBox("SQSHosts.ini found! Installing SQLSuite may not work until this is removed..Do you wish to cancel this installer right now?", MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
                Process.Start("C:\windows")
                Exit Sub
            End If
        End If
        Try
            If progfilepath.Text.Contains("86") = True Then
                Dim startInfo As New ProcessStartInfo()
                startInfo.UseShellExecute = True
                startInfo.FileName = "C:\leto install\ApolloInstall_LetoPostgreSQL_64bit.EXE"
                startInfo.WindowStyle = ProcessWindowStyle.Normal
                startInfo.Verb = "runas"
                Process.Start(startInfo)
            Else

                Dim startInfo As New ProcessStartInfo()
                startInfo.UseShellExecute = True
                startInfo.FileName = "C:\leto install\ApolloInstall_LetoPostgreSQL.EXE"
                startInfo.WindowStyle = ProcessWindowStyle.Normal
                startInfo.Verb = "runas"
                Process.Start(startInfo)
            End If
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
        letosqlsuite = True
    End Sub


    Private Sub Label34_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Label34.Click
        Form1_Load(sender, e)
        Threading.Thread.Sleep(2000)
        If postgresservice.Text = "PostgreSQL N/A" Then
            errorslogged = errorslogged & " - SQLSuite Installer didnt deliver PostGres!" & vbCrLf
            errorslogged = errorslogged & "Sorry you cannot proceed until PostGreSQL Service is running/installed Correctly" & vbCrLf
            errorslogged = errorslogged & "Please extract postgres installer and psqlodbc driver from the SQLSuite installer then run seperately" & vbCrLf
            Exit Sub
        End If
        Try
            Shell("sc start a3client", AppWinStyle.MinimizedFocus)
        Catch ex As Exception

        End Try
        Try
            Dim startInfo As New ProcessStartInfo()
            startInfo.UseShellExecute = True
            startInfo.FileName = "C:\Leto Install\setup.exe"
            startInfo.WindowStyle = ProcessWindowStyle.Normal
            startInfo.Verb = "runas"
            Process.Start(startInfo)
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
        Try
            Shell("sc stop a3client", AppWinStyle.MinimizedFocus)
        Catch ex As Exception

        End Try
        Try
            Shell("sc start " & postgresservicenamefound, AppWinStyle.MinimizedFocus)
        Catch ex As Exception

        End Try

    End Sub

    Private Sub Label54_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Label54.Click
        Dim trycounter As Integer = 2
        Dim pgconnection As New NpgsqlConnection()
        Dim pgcommand As New NpgsqlCommand()
        Dim ds As New DataSet
        Try
            If natcode.Text.ToLower.Contains("z") Then
                pgconnection.ConnectionString = postgresconnectinstring
                pgconnection.Open()
                pgcommand.Connection = pgconnection
                pgcommand.CommandType = CommandType.Text
                pgcommand.CommandText = TextBox9.Text
                Dim da As New NpgsqlDataAdapter(pgcommand)
                da.Fill(ds)
                pgconnection.Close()
                MsgBox("ENCRYPTSTR is now 100 Characters Long", MsgBoxStyle.Information)
                Form1_Load(sender, e)
            End If
        Catch ex As Exception
            pgconnection.Close()
            MsgBox(ex.Message & vbCrLf & " Failed to change ENCRYPTSTR to 100 characters")
        End Try
        Try
            Shell("sc stop " & postgresservicenamefound, AppWinStyle.MinimizedFocus)
        Catch ex As Exception

        End Try
        Try
            Shell("taskkill /f /im postgres*", AppWinStyle.MinimizedFocus)
            Shell("taskkill /f /im pg_ctl*", AppWinStyle.MinimizedFocus)
        Catch ex As Exception

        End Try
        Threading.Thread.Sleep(3000)
trymakingchanges:
        Try
            If IO.File.Exists(postinstallpath.Text & "\data\postgresql.conf") Then
                Dim reader As New StreamReader(postinstallpath.Text & "\data\postgresql.conf")
                Dim contents As String = reader.ReadToEnd
                reader.Close()
                If contents.Contains("#temp_file_limit = -1") Then
                    Using writer As New StreamWriter(postinstallpath.Text & "\data\postgresql.conf")
                    If natcode.Text.ToLower.StartsWith("z") Then
                        writer.Write(contents.Replace("max_connections = 100",
                                                      "max_connections = 600").Replace("#track_counts = on",
                                                                                       "track_counts = on").Replace("#autovacuum = on", "autovacuum = on").Replace("#temp_buffers = 8MB",
                                                                                                                                                       "temp_buffers = 16MB").Replace("max_connections = 400",
                                                                                                                                                       "max_connections = 600").Replace("#work_mem = 4MB",
                                                                                                                                                       "work_mem = 8MB").Replace("shared_buffers = 128MB",
                                                                                                                                                       "shared_buffers = 512MB").Replace("#temp_file_limit = -1",
                                                                                                                                                           "temp_file_limit = " & spacehalf).
                                                          Replace("10.159.2.207", "172.16.1.182"))
                    Else
                        writer.Write(contents.Replace("max_connections = 100",
                                                      "max_connections = 600").Replace("#track_counts = on",
                                                                                       "track_counts = on").Replace("#autovacuum = on", "autovacuum = on").Replace("#temp_buffers = 8MB",
                                                                                                                                                       "temp_buffers = 16MB").Replace("max_connections = 400",
                                                                                                                                                       "max_connections = 600").Replace("#work_mem = 4MB",
                                                                                                                                                       "work_mem = 8MB").Replace("shared_buffers = 128MB",
                                                                                                                                                       "shared_buffers = 512MB").Replace("#temp_file_limit = -1",
                                                                                                                                                           "temp_file_limit = " & spacehalf))
                    End If

                    writer.Close()
                    End Using
                    MsgBox("Postgresql.Conf Updated", MsgBoxStyle.Information)
                Else
                    MsgBox("Postgresql.conf is already configured", MsgBoxStyle.Information)
                End If
            Else
                Dim answer As String
                answer = InputBox("please enter full path of postgresql folder up until the version number Example path below:" & vbCrLf & "'C:\program files\postgresql\9.4'", "Enter path", "C:\program files\postgresql\9.4")
                postinstallpath.Text = answer
                trycounter = trycounter - 1
                If trycounter = 0 Then
                    GoTo restartpostgres
                End If
                GoTo trymakingchanges
            End If
        Catch ex As Exception

            MsgBox(ex.Message)
        End Try
        Try
            Dim contentsupdated As Boolean
            contentsupdated = False
            If IO.File.Exists(postinstallpath.Text & "\data\pg_hba.conf") Then
                Dim reader As New StreamReader(postinstallpath.Text & "\data\pg_hba.conf")
                Dim contents As String = reader.ReadToEnd
                Dim newtext As String = "host" & vbTab & "all" & vbTab & vbTab & "all" & vbTab & vbTab & "0.0.0.0/0" & vbTab & vbTab & "md5"
                reader.Close()
                If contents.Contains("0.0.0.0/0") = False Then
                    Dim writer As New StreamWriter(postinstallpath.Text & "\data\pg_hba.conf")
                    writer.Write(contents & vbCrLf & newtext)
                    contentsupdated = True
                    writer.Close()
                End If
            End If
            If contentsupdated = False Then
                MsgBox("pg_hba.conf Already Updated", MsgBoxStyle.Information)
            Else
                MsgBox("pg_hba.conf Updated" & vbCrLf & "Leto Client PC's Can now connect when setup", MsgBoxStyle.Information)
            End If
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
        Try
            Dim dirfilepathtoedit As String = "C:\Apolloshared"
            Dim account As String = "Everyone"
            Dim dInfo As New DirectoryInfo(dirfilepathtoedit)
            Dim dSecurity As DirectorySecurity = New DirectorySecurity()
            dSecurity.AddAccessRule(New FileSystemAccessRule(account, FileSystemRights.Modify, InheritanceFlags.ContainerInherit Or InheritanceFlags.ObjectInherit, PropagationFlags.None, AccessControlType.Allow))
            dInfo.SetAccessControl(dSecurity)
            If natcode.Text.ToLower.StartsWith("z") Then
                MsgBox("Apolloshared Folder now has Permission for Everyone incase of future client installs to connect over", MsgBoxStyle.Information)
            End If
        Catch ex As Exception
            MsgBox("Cannot grant permissions because " & ex.Message)
        End Try

restartpostgres:
        Try
            Threading.Thread.Sleep(3000)
            Shell("sc start " & postgresservicenamefound, AppWinStyle.MinimizedFocus)
        Catch ex As Exception

        End Try

    End Sub


    Private Sub Label57_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Label57.Click
        Form1_Load(sender, e)
        PictureBox12_Click(sender, e)
    End Sub

    Private Sub Label18_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Label18.Click
        Form1_Load(sender, e)
        Try
            If IO.File.Exists("C:\windows\sqshosts.ini") Then
                If clinsys.Text.ToLower.Contains("leto") = True Then
                    Dim reader As New StreamReader("C:\windows\sqshosts.ini")
                    Dim contents As String = reader.ReadToEnd
                    reader.Close()
                    If contents.ToLower.Contains("letopostgresql") = False Then
                        errorslogged = errorslogged & " - please make sure Alias=LetoPostGreSQL in sqshosts.ini" & vbCrLf
                    End If
                End If
            End If
        Catch ex As Exception

        End Try
        Try
            Process.Start("http://www.vendor-uk.example/reposinst/")
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub


    Private Sub Label14_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles Label14.MouseEnter
        Label14.ForeColor = Color.FromArgb(91, 192, 222)
    End Sub


    Private Sub Label14_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles Label14.MouseLeave
        Label14.ForeColor = Color.LightGray
    End Sub

    Private Sub Label20_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Label20.Click
        hidedownloadmsgs = True

        Dim letoinstallfolder As String = "C:\Leto Install\"
        Try
            System.IO.Directory.CreateDirectory(letoinstallfolder)
        Catch ex As Exception

        End Try
        Try
            remoteUri = "http://www.vendor.example/downloads/Leto/Archived/New%20Leto%20Installers/Apollo.ini.Creator.exe"
            downloadfilename = remoteUri.ToString.Substring(remoteUri.ToString.LastIndexOf("/") + 1)
            downloadrunner(remoteUri, letoinstallfolder, downloadfilename)
        Catch ex As Exception

        End Try
        Try
            If osversion.Text = "64 Bit" Then
                remoteUri = "http://www.vendor.example/downloads/Leto/Archived/New%20Leto%20Installers/ApolloInstall_LetoPostgreSQL_64bit.EXE"
                downloadfilename = remoteUri.ToString.Substring(remoteUri.ToString.LastIndexOf("/") + 1)
                downloadrunner(remoteUri, letoinstallfolder, downloadfilename)
            Else
                remoteUri = "http://www.vendor.example/downloads/Leto/Archived/New%20Leto%20Installers/ApolloInstall_LetoPostgreSQL.exe"
                downloadfilename = remoteUri.ToString.Substring(remoteUri.ToString.LastIndexOf("/") + 1)
                downloadrunner(remoteUri, letoinstallfolder, downloadfilename)
            End If
        Catch ex As Exception

        End Try
        Try
            remoteUri = "http://www.vendor.example/downloads/Leto/Archived/New%20Leto%20Installers/setup.exe"
            downloadfilename = remoteUri.ToString.Substring(remoteUri.ToString.LastIndexOf("/") + 1)
            downloadrunner(remoteUri, letoinstallfolder, downloadfilename)
        Catch ex As Exception

        End Try
        Try
            remoteUri = "http://www.vendor.example/downloads/Leto/Archived/New%20Leto%20Installers/ApolloLetoSetup.msi"
            downloadfilename = remoteUri.ToString.Substring(remoteUri.ToString.LastIndexOf("/") + 1)
            downloadrunner(remoteUri, letoinstallfolder, downloadfilename)
        Catch ex As Exception

        End Try
        Try
            remoteUri = "http://www.vendor.example/downloads/Leto/Archived/New%20Leto%20Installers/PostGres_Instructions.txt"
            downloadfilename = remoteUri.ToString.Substring(remoteUri.ToString.LastIndexOf("/") + 1)
            downloadrunner(remoteUri, letoinstallfolder, downloadfilename)
        Catch ex As Exception

        End Try
        Try
            If osversion.Text.Contains("64") = True Then
                Try
                    remoteUri = "http://www.vendor-uk.example/downloads/installerfiles/sqlserver/SQLEXPR_x64_ENU.exe"
                    downloadfilename = remoteUri.ToString.Substring(remoteUri.ToString.LastIndexOf("/") + 1)
                    downloadrunner(remoteUri, letoinstallfolder, downloadfilename)
                Catch ex As Exception
                    MsgBox(ex.Message)
                End Try
            Else
                Try
                    remoteUri = "http://www.vendor-uk.example/downloads/installerfiles/sqlserver/SQLEXPR_x86_ENU.exe"
                    downloadfilename = remoteUri.ToString.Substring(remoteUri.ToString.LastIndexOf("/") + 1)
                    downloadrunner(remoteUri, letoinstallfolder, downloadfilename)
                Catch ex As Exception
                    MsgBox(ex.Message)
                End Try
            End If

        Catch ex As Exception

        End Try
        Try
            remoteUri = "http://www.vendor-uk.example/downloads/im1/LETO-EMISServiceConfigUpdate.exe"
            downloadfilename = remoteUri.ToString.Substring(remoteUri.ToString.LastIndexOf("/") + 1)
            downloadrunner(remoteUri, letoinstallfolder, downloadfilename)
        Catch ex As Exception

        End Try

        hidedownloadmsgs = False
        Form1_Load(sender, e)
    End Sub

    Private Sub createapolloini_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles createapolloini.MouseEnter
        createapolloini.ForeColor = Color.FromArgb(91, 192, 222)
    End Sub

    Private Sub createapolloini_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles createapolloini.MouseLeave
        createapolloini.ForeColor = Color.LightGray
    End Sub
    Private Sub Label55_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles Label55.MouseEnter
        Label55.ForeColor = Color.FromArgb(91, 192, 222)
    End Sub

    Private Sub Label55_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles Label55.MouseLeave
        Label55.ForeColor = Color.LightGray
    End Sub
    Private Sub Label34_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles Label34.MouseEnter
        Label34.ForeColor = Color.FromArgb(91, 192, 222)
    End Sub

    Private Sub Label34_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles Label34.MouseLeave
        Label34.ForeColor = Color.LightGray
    End Sub
    Private Sub linklabel_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles Label18.MouseEnter, Label54.MouseEnter, Label57.MouseEnter, Label58.MouseEnter, Label65.MouseEnter, Label69.MouseEnter, Label71.MouseEnter, Label72.MouseEnter, Label73.MouseEnter, Label74.MouseEnter, Label75.MouseEnter
        sender.ForeColor = Color.FromArgb(91, 192, 222)
    End Sub

    Private Sub linklabel_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles Label18.MouseLeave, Label54.MouseLeave, Label57.MouseLeave, Label58.MouseLeave, Label65.MouseLeave, Label69.MouseLeave, Label71.MouseLeave, Label72.MouseLeave, Label73.MouseLeave, Label74.MouseLeave, Label75.MouseLeave
        sender.ForeColor = Color.LightGray
    End Sub

    Private Sub Label58_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Label58.Click
        Try
            Shell("sc stop a3client", AppWinStyle.MinimizedFocus)
        Catch ex As Exception

        End Try
        Try
            For Each process In System.Diagnostics.Process.GetProcesses
                If process.ProcessName.ToLower.Contains("a2client") Then process.Kill()
                If process.ProcessName.ToLower.Contains("a3data") Then process.Kill()
            Next
        Catch ex As Exception

        End Try
        Threading.Thread.Sleep(4000)
        Form3.ShowDialog()
    End Sub
End Class
