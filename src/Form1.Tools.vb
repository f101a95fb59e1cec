Imports Npgsql
Imports Microsoft.Win32
Imports System.Threading
Imports System.IO
Partial Public Class Form1
    Inherits System.Windows.Forms.Form


    Private Sub Label12_Click_1(sender As Object, e As EventArgs) Handles Label12.Click
        Dim pass As String
        pass = InputBox("What Password do you want to use for SQLSuite?", "PASSWORD", "ChangeMe")
        If pass = "" Then Exit Sub
        Dim dbcon As New Npgsql.NpgsqlConnection

        Dim dbcmd As New NpgsqlCommand

        Dim ds As New DataSet
        Try
            dbcon.ConnectionString = postgresconnectinstring
            dbcon.Open()
            dbcmd.Connection = dbcon
            dbcmd.CommandType = CommandType.Text
            dbcmd.CommandText = "Drop Table sqlsuite.apoldpasswords;"
            Dim da As NpgsqlDataAdapter
            da = New NpgsqlDataAdapter(dbcmd)
            da.Fill(ds)
            dbcon.Close()

        Catch ex As Exception
            dbcon.Close()
        End Try
        Try
            dbcon.ConnectionString = postgresconnectinstring
            dbcon.Open()
            dbcmd.Connection = dbcon
            dbcmd.CommandType = CommandType.Text
            dbcmd.CommandText = letoupgrade.Text.Replace("'m3dical'", "@pass")
            dbcmd.Parameters.AddWithValue("pass", pass)
            Dim da As NpgsqlDataAdapter
            da = New NpgsqlDataAdapter(dbcmd)
            da.Fill(ds)
            dbcon.Close()
            MsgBox("Postgres Password Script OK, Please Open SQLSuite (Run as Admin) to test", MsgBoxStyle.Information)
            Form1_Load(sender, e)
        Catch ex As Exception
            dbcon.Close()
            MsgBox(ex.Message)
            Panel5.Visible = True
            Panel5.BringToFront()
        End Try

        Try
            dbcon.ConnectionString = postgresconnectinstring
            dbcon.Open()
            dbcmd.Connection = dbcon
            dbcmd.CommandType = CommandType.Text
            dbcmd.CommandText = "alter user evmeria WITH ENCRYPTED PASSWORD '" + pass.Replace("'", "''") + "'"
            Dim da As NpgsqlDataAdapter
            da = New NpgsqlDataAdapter(dbcmd)
            da.Fill(ds)
            dbcon.Close()
            MsgBox("Password Reset Successfully", MsgBoxStyle.Information)
        Catch ex As Exception
            dbcon.Close()
            MsgBox(ex.Message)
        End Try


    End Sub

    Private Sub Label12_MouseEnter(sender As Object, e As EventArgs) Handles Label12.MouseEnter
        Label12.ForeColor = Color.FromArgb(91, 192, 222)
    End Sub

    Private Sub Label12_MouseLeave(sender As Object, e As EventArgs) Handles Label12.MouseLeave
        Label12.ForeColor = Color.LightGray
    End Sub

    Private Sub Label75_Click(sender As Object, e As EventArgs) Handles Label75.Click

        Try
            If System.IO.File.Exists(progfilepath.Text + "Windows Installer Clean Up\msicuu.exe") = True Then
                Dim proc As New System.Diagnostics.Process()
                proc.StartInfo.FileName = progfilepath.Text + "Windows Installer Clean Up\msicuu.exe"
                proc.StartInfo.Verb = "runas"
                proc.StartInfo.UseShellExecute = True
                proc.Start()
            Else
                MsgBox("Please Click Scrubbing Utility link Above then once installed, try this option again", MsgBoxStyle.Information)
            End If
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub

    Private Sub PictureBox15_Click_1(sender As Object, e As EventArgs)
        If liveerror <> "" Then
            MsgBox(liveerror, MsgBoxStyle.Exclamation)
        End If

    End Sub

    Private Sub sqlservertick_DoubleClick(sender As Object, e As EventArgs) Handles sqlservertick.DoubleClick
        Dim typedconnection As String
        typedconnection = InputBox("Whats the SQLServer new password?", "Password", "Data Source=.\APOLLOMED;Initial Catalog=EDTV2;user id=sa;password=")
        sqlserverstringpassword.Text = typedconnection + ";Connection Timeout=5"
        MsgBox(sqlserverstringpassword.Text)
        If typedconnection.Contains("password=") Then passwordfoundsqlserver = typedconnection.Substring(typedconnection.LastIndexOf("password=") + 9)
    End Sub

    Private Sub Button29_Click(sender As Object, e As EventArgs) Handles Button29.Click
        filterregulatorlog()
    End Sub


    Sub inserthostorg()
        postgresdetails(postgresconnectinstring, "truncate table apollosystems.hostorganisation;")
        postgresdetails(postgresconnectinstring, "INSERT INTO apollosystems.hostorganisation(organisationid, organisation_name, organisation_code) VALUES ('1', '" + practicename.Text.Replace("'", "''") + "', '" + natcode.Text.Replace("'", "''") + "');")
    End Sub

    Private Sub Label73_Click(sender As Object, e As EventArgs) Handles Label73.Click
        Try

            remoteUri = "http://www.downloads.example/downloads/im1/SchemaReplacement-TPP.exe"
            downloadfilename = remoteUri.ToString().Substring(remoteUri.ToString().LastIndexOf("/") + 1)
            downloadrunner(remoteUri, downloadpath, downloadfilename)

        Catch ex As Exception

        End Try

        Try
            System.IO.Directory.CreateDirectory("c:\SystemOneExtracts")
        Catch ex As Exception

        End Try

        Try
            If Not System.IO.Directory.Exists("c:\SystemOneExtracts\" & natcode.Text) Then
                System.IO.Directory.CreateDirectory("c:\SystemOneExtracts\" & natcode.Text)
            End If
        Catch ex As Exception

        End Try

    End Sub

    Private Sub apolloguardian_Click(sender As Object, e As EventArgs) Handles apolloguardian.Click
        Try

            ServiceController2.MachineName = System.Environment.MachineName
            ServiceController2.ServiceName = "EvmeriaGuardian"
            ServiceController2.Refresh()
            If ServiceController2.Status <> ServiceProcess.ServiceControllerStatus.Stopped Then
                Try
                    ServiceController2.Stop()
                Catch ex As Exception

                End Try
                Try
                    Dim procList() As Process
                    Dim p As Process
                    procList = Process.GetProcesses
                    For Each p In procList
                        If p.ProcessName.ToLower.Contains("apolloguardian.service") = True Then
                            p.Kill()
                        End If

                    Next p
                Catch ex As Exception

                End Try
            Else
                ServiceController2.Start()
            End If
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try

    End Sub

    Private Sub custnumber_Click(sender As Object, e As EventArgs) Handles custnumber.Click
        Try
            Process.Start("C:\Apolloshared\Apollosoft")
        Catch ex As Exception

        End Try

    End Sub

    Private Sub im1exportlabel_Click(sender As Object, e As EventArgs) Handles im1exportlabel.Click
        Try
            Process.Start(exportpath)
        Catch ex As Exception

        End Try

    End Sub

    Private Sub PictureBox25_Click(sender As Object, e As EventArgs) Handles PictureBox25.Click
        MsgBox(errorslogged, MsgBoxStyle.Exclamation)
    End Sub

    Private Sub PictureBox26_Click(sender As Object, e As EventArgs) Handles PictureBox26.Click

        Try

            Dim files = System.IO.Directory.GetFiles("C:\Program Files\PostgreSQL\9.4\data\pg_log")
            Process.Start((From f In files Order By New FileInfo(f).LastWriteTime Descending).First())


        Catch ex As Exception
            MsgBox(ex.Message)
        End Try

    End Sub

    Private Sub ComboBox1_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ComboBox1.SelectedIndexChanged

        If ComboBox1.SelectedItem = "Change A3/A2 To Service" Then
            If MsgBox("Do you wish to change A3 to a Service?", MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
                Try


                    Dim procList() As Process
                    Dim p As Process
                    procList = Process.GetProcesses
                    For Each p In procList
                        If p.ProcessName.ToLower.Contains("a2client") = True Then
                            p.Kill()
                        End If

                        If p.ProcessName.ToLower.Contains("a3data") = True Then
                            p.Kill()

                        End If

                        If p.ProcessName.ToLower.Contains("csdispatc") = True Then
                            p.Kill()

                        End If
                        If p.ProcessName.ToLower.Contains("aputil") = True Then
                            p.Kill()

                        End If
                    Next p
                Catch ex As Exception

                End Try
                'remove from startup A2 CLIENT AND A3 DATA
                Try
                    Shell(progfilepath.Text + "apollosoft\sqlsuite\A3DataClientWinService.EXE" & " /install", AppWinStyle.MinimizedFocus, False)
                Catch ex As Exception
                    errorslogged = errorslogged & " - Couldnt Create A3 Service please seek support" & vbNewLine
                End Try

                Try
                    Thread.Sleep(1000)
                    ServiceController2.MachineName = System.Environment.MachineName
                    ServiceController2.ServiceName = "A3Client"
                    ServiceController2.Refresh()
                    If ServiceController2.Status <> ServiceProcess.ServiceControllerStatus.Running Then
                        Try
                            ServiceController2.Start()
                        Catch ex As Exception

                        End Try
                    End If
                Catch ex As Exception
                    MsgBox(ex.Message)
                End Try
                Try
                    Dim files = System.IO.Directory.GetFiles("C:\ProgramData\Microsoft\Windows\Start Menu\Programs\Startup\", "*", System.IO.SearchOption.AllDirectories)
                    For Each startupfile In files

                        If startupfile.ToLower.Contains("a3data") = True Then
                            System.IO.File.Delete(startupfile)
                        End If

                        If startupfile.ToLower.Contains("a2client") = True Then
                            System.IO.File.Delete(startupfile)
                        End If
                        If startupfile.ToLower.Contains("a2 client") = True Then
                            System.IO.File.Delete(startupfile)
                        End If
                        If startupfile.ToLower.Contains("a3 data") = True Then
                            System.IO.File.Delete(startupfile)
                        End If
                    Next
                    MsgBox("A3 and A2 startup links deleted successfully", MsgBoxStyle.Information)
                Catch ex As Exception
                    MsgBox("Couldnt Delete A3 and A2 from startup folder" + vbNewLine + ex.Message)
                    Process.Start("C:\ProgramData\Microsoft\Windows\Start Menu\Programs\Startup")
                End Try
            End If
        End If

        If ComboBox1.SelectedItem = "Reset Evmeria user PostGres Password" Then
            If MsgBox("Do you wish to reset the EVMERIA user password?", MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
                postgresdetails(postgresconnectinstring, "Drop Table sqlsuite.apoldpasswords;")
                postgresdetails(postgresconnectinstring, TextBox18.Text)
                postgresdetails(postgresconnectinstring, "alter user evmeria WITH ENCRYPTED PASSWORD 'ChangeMe1'")
                MsgBox("Password Reset Successfully.  Password has 1 at the end", MsgBoxStyle.Information)
                Try
                    Dim startinfo As New ProcessStartInfo
                    startinfo.UseShellExecute = True
                    startinfo.FileName = progfilepath.Text + "Apollosoft\SQLSuite\appremsqlsuite.exe"
                    startinfo.WindowStyle = ProcessWindowStyle.Normal
                    startinfo.Verb = "runas"
                    Process.Start(startinfo)
                Catch ex As Exception
                    MsgBox(ex.Message)
                End Try
            End If
        End If

        If ComboBox1.SelectedItem = "Change A3/A2 To User Mode" Then
            If MsgBox("Do you wish to remove A3 Service and run A3 A2 as user run applications?", MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
                Dim a3shortcut, a2shortcut
                Try

                    Dim procList() As Process
                    Dim p As Process
                    procList = Process.GetProcesses
                    For Each p In procList
                        If p.ProcessName.ToLower.Contains("a2client") = True Then
                            p.Kill()
                        End If

                        If p.ProcessName.ToLower.Contains("a3data") = True Then
                            p.Kill()

                        End If

                        If p.ProcessName.ToLower.Contains("csdispatc") = True Then
                            p.Kill()

                        End If
                        If p.ProcessName.ToLower.Contains("aputil") = True Then
                            p.Kill()

                        End If
                    Next p
                Catch ex As Exception

                End Try
                Try
                    ServiceController2.MachineName = System.Environment.MachineName
                    ServiceController2.ServiceName = "A3Client"
                    ServiceController2.Refresh()
                    If ServiceController2.Status <> ServiceProcess.ServiceControllerStatus.Stopped Then
                        Try
                            ServiceController2.Stop()
                            Try
                                Dim procList() As Process
                                Dim p As Process
                                procList = Process.GetProcesses
                                For Each p In procList
                                    If p.ProcessName.ToLower.Contains("a2client") = True Then
                                        p.Kill()
                                    End If

                                    If p.ProcessName.ToLower.Contains("a3data") = True Then
                                        p.Kill()

                                    End If

                                    If p.ProcessName.ToLower.Contains("csdispatc") = True Then
                                        p.Kill()

                                    End If
                                    If p.ProcessName.ToLower.Contains("aputil") = True Then
                                        p.Kill()

                                    End If
                                Next p
                            Catch ex As Exception

                            End Try

                        Catch ex As Exception

                        End Try
                    End If
                Catch ex As Exception

                End Try
                'begin remove A3 SERVICE

                Try
                    Shell("sc stop a3client", AppWinStyle.Hide, False)
                    Shell("sc config a3client start= disabled", AppWinStyle.Hide, False)
                Catch ex As Exception

                End Try

                Try
                    Thread.Sleep(4000)
                    ' THIS MUST KILL A2 CLIENT AND A3 DATA FIRST!!
                    Shell("sc delete a3client", AppWinStyle.MinimizedFocus, False)
                Catch ex As Exception

                End Try

                Try
                    a3shortcut = CreateObject("WScript.Shell").CreateShortcut("C:\ProgramData\Microsoft\Windows\Start Menu\Programs\Startup\" & "A3DataClient.exe" & ".lnk")
                    a3shortcut.TargetPath = progfilepath.Text + "apollosoft\SQLSuite\A3DataClient.EXE"
                    a3shortcut.WindowStyle = 1
                    a3shortcut.Save()
                Catch ex As Exception

                End Try

                Try
                    a2shortcut = CreateObject("WScript.Shell").CreateShortcut("C:\ProgramData\Microsoft\Windows\Start Menu\Programs\Startup\" & "A2Client.exe" & ".lnk")
                    a2shortcut.TargetPath = progfilepath.Text + "apollosoft\A2\Client\A2Client.exe"
                    a2shortcut.WindowStyle = 1
                    a2shortcut.Save()
                Catch ex As Exception

                End Try


                Try
                    a3shortcut = CreateObject("WScript.Shell").CreateShortcut("C:\Documents and Settings\All Users\Start Menu\Programs\Startup\" & "A3DataClient.exe" & ".lnk")
                    a3shortcut.TargetPath = progfilepath.Text + "apollosoft\SQLSuite\A3DataClient.EXE"
                    a3shortcut.WindowStyle = 1
                    a3shortcut.Save()
                Catch ex As Exception

                End Try

                Try
                    a2shortcut = CreateObject("WScript.Shell").CreateShortcut("C:\Documents and Settings\All Users\Start Menu\Programs\Startup\" & "A2Client.exe" & ".lnk")
                    a2shortcut.TargetPath = progfilepath.Text + "apollosoft\A2\Client\A2Client.exe"
                    a2shortcut.WindowStyle = 1
                    a2shortcut.Save()
                Catch ex As Exception

                End Try

                Try
                    Process.Start(progfilepath.Text + "apollosoft\A2\Client\A2Client.exe")
                Catch ex As Exception

                End Try

                Try
                    Process.Start(progfilepath.Text + "apollosoft\SQLSuite\A3DataClient.EXE")
                    MsgBox("A3 and A2 now running as stand alone .exes", MsgBoxStyle.Information)
                Catch ex As Exception

                End Try

            End If
        End If


        If ComboBox1.SelectedItem = "Clear Temporary Files" Then
            If MsgBox("Do you wish to Clear Temp Files From Machine?", MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
                Try
                    Dim objWriter As New System.IO.StreamWriter("C:\tempclean.bat", False)
                    objWriter.Write(deltempstuff.Text)

                    objWriter.Close()
                    Shell("C:\tempclean.bat", AppWinStyle.MinimizedNoFocus, False)

                Catch ex As Exception
                    MsgBox(ex.Message)
                End Try
            End If
        End If
        Label17.Focus()
    End Sub

End Class
