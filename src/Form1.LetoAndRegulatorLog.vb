' Gathers machine and install diagnostics for a support form, shows the results as ticks, labels
' and panels, and filters a RegulatorLog table into a grid. State is shared through form-level
' fields rather than return values: sqlchoice, oCon, dsSupplies and tblSourceConfigtable hold the
' current grid query, edtv2valuefound carries the value produced by updateedtv2sql, and
' errorslogged collects problem lines from several routines. letosoftwarecheck starts letotimer at
' a one-second interval, and each tick then switches it to ten seconds and reads today's LETO log
' to count load cycles and average their speed. Selecting an item in filterlog re-runs the grid
' query, and clearing the log re-enters that same routine.
Imports System.IO
Imports Npgsql
Imports System.Data.OleDb
Imports System.Data.SqlClient
Imports System.Net
Imports System.ServiceProcess
Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Uses three independent Try blocks, so a failure in the disk check does not stop the
    ''' machine-name or permission checks. The drive is taken from the text of Label21.
    ''' </summary>
    Public Sub checkpermissionsanddiskspace()

        Try
            diskspacetick.Image = My.Resources._20070211135919_Green_tick
            Dim drive As System.IO.DriveInfo = My.Computer.FileSystem.GetDriveInfo(Me.Label21.Text)

            ' Integer division truncates the free space to whole gigabytes. For example, 10.9 GB
            ' shows as 10GB, and 9.99 GB shows as 9GB, which falls below 10 and gets the warning
            ' icon.
            diskspace.Text = "Disk Space: " & drive.TotalFreeSpace \ 1024 \ 1024 \ 1024 & "GB"
            ' Gives free kilobytes halved. For example, 20,971,520 bytes becomes 20480 KB, and
            ' halving that gives 10240.
            spacehalf = drive.TotalFreeSpace \ 1024 \ 2

            If drive.TotalFreeSpace \ 1024 \ 1024 \ 1024 < 10 Then
                diskspacetick.Image = My.Resources.warning
            End If


        Catch ex As Exception


        End Try

        Try
            machinename.Text = Environment.MachineName.Trim

        Catch ex As Exception


        End Try



        ' Sets the OK state first, so only the catch below can change it to the failure state.
        permistick.Image = My.Resources._20070211135919_Green_tick
        permissions.Text = "Permissions OK"

        Try
            ' The write is attempted only when the test file is absent. If it already exists,
            ' nothing is written and the OK state stands. The file is left in place after a
            ' successful write.
            If Not File.Exists(progfilepath.Text & "apollotest.txt") Then
                Dim permissionwriter As New StreamWriter(progfilepath.Text & "apollotest.txt")
                permissionwriter.Write("test")
                permissionwriter.Close()

            End If
        Catch ex As Exception
            permissions.Text = "Permission Issues"
            permistick.Image = My.Resources.Red_Battle_X
        End Try

    End Sub
    ''' <summary>
    ''' Shows Form2 modally once while loggedon is 0, with this form hidden and Form2 fully
    ''' transparent. loggedon becomes 1 whatever happened in the dialog, so later calls skip it.
    ''' </summary>
    Public Sub login()
        Me.Refresh()
        If loggedon = 0 Then
            Me.Hide()
            Form2.Opacity = 0
            Form2.ShowDialog()
        End If

        loggedon = 1
        Me.Show()

        Me.Refresh()

    End Sub
    ''' <summary>
    ''' Resets the form to its starting layout. Setting clinsys to "System Unknown" matters because
    ''' letosoftwarecheck and sqlserverformloadscripts branch on the text of clinsys.
    ''' </summary>
    Public Sub hideandshowformthings()
        'hides initial sections
        letopanel.Visible = False
        oneinstallationpackage.Visible = False
        twoapolloini.Visible = False
        foursqlsuite.Visible = False
        fourapolloleto.Visible = False
        sqlupgradedtick.Visible = False
        fivea3configuration.Visible = False
        postconftick.Visible = False
        sqlsuiteopened.Visible = False


        Panel4.Location = New Point(-1, -1)
        Me.Refresh()

        ' This is the default output path. letosoftwarecheck replaces it when clinsys is "EMIS
        ' LETO".
        sqloutputspath = "C:\EvmeriaShared\EvmeriaSoft\999TPPSYSTMONE\SQLOutputs\"
        tppexportpanel.Visible = True
        tppexportpanel.BringToFront()
        Label25.Visible = True
        reportflagpic.Visible = True
        dotnettimer.Start()
        clinsys.Text = "System Unknown"

        WebBrowser1.Navigate("https://www.support-portal.example/reports/a3status/GetINIFile.aspx")

    End Sub
    ''' <summary>
    ''' Builds one query from the filterlog selection and loads it into notesgrid. The placeholder
    ''' "Select Log Level" does nothing. Each preset limits rows to the last N days, where N is
    ''' filterdays. For example, "7" passes 7 and keeps rows newer than now minus seven days. Val
    ''' returns 0 for non-numeric text, which leaves only rows stamped after the current time.
    ''' </summary>
    Public Sub filterregulatorlog()
        Dim cleareddown As Boolean = False
        sqlchoice = ""

        TextBox11.Visible = False
        notesgrid.BringToFront()


        If filterlog.SelectedItem <> "Select Log Level" Then
            notesgrid.Visible = False
            Label32.Visible = True
            Label32.BringToFront()
            Label32.Text = "Refreshing Please Wait.."
            Me.Refresh()

            If filterlog.SelectedItem = "Error" Then


                sqlchoice = "SELECT * FROM [EDTV2].[dbo].[RegulatorLog] where LogType = 'Error' and TimeStamp > DATEADD(day,-@filterdays,getdate())  order by TimeStamp desc"
            End If
            If filterlog.SelectedItem = "Warning" Then

                sqlchoice = "SELECT * FROM [EDTV2].[dbo].[RegulatorLog] where LogType = 'Warning' and TimeStamp > DATEADD(day,-@filterdays,getdate())  order by TimeStamp desc"
            End If
            If filterlog.SelectedItem = "Everything" Then
                sqlchoice = "SELECT * FROM [EDTV2].[dbo].[RegulatorLog] where TimeStamp > DATEADD(day,-@filterdays,getdate()) order by TimeStamp desc"

            End If
            If filterlog.SelectedItem = "Success" Then
                sqlchoice = "SELECT * FROM [EDTV2].[dbo].[RegulatorLog] where LogType like '%success%' and TimeStamp > DATEADD(day,-@filterdays,getdate())  order by TimeStamp desc"
            End If
            If filterlog.SelectedItem = "Information" Then
                sqlchoice = "SELECT * FROM [EDTV2].[dbo].[RegulatorLog] where LogType like '%Information%' and TimeStamp > DATEADD(day,-@filterdays,getdate())  order by TimeStamp desc"
            End If
            ' The typed text is run as it stands, and no @filterdays parameter is added for it.
            If filterlog.SelectedItem = "Manual SQL" Then
                TextBox11.Visible = True
                TextBox11.BringToFront()
                notesgrid.BringToFront()
                sqlchoice = TextBox11.Text
            End If
            ' If the answer is No, sqlchoice stays empty. The truncate statement also receives
            ' @filterdays below, although it does not reference it.
            If filterlog.SelectedItem = "Clear Regulator Log" Then
                If MsgBox("Do you wish to clear down Regulator Log in preperation for fresh events?", MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
                    sqlchoice = "Truncate Table [EDTV2].[dbo].[RegulatorLog]"

                    cleareddown = True
                End If
            End If


            ' A new connection and DataSet are created on every call. The adapter opens and closes
            ' the connection itself during FillSchema and Fill.
            oCon = New SqlConnection
            oCon.ConnectionString = sqlserverstringpassword.Text
            dsSupplies = New DataSet

            SourceConfigtable = New SqlDataAdapter(sqlchoice, oCon)
            If filterlog.SelectedItem <> "Manual SQL" Then
                SourceConfigtable.SelectCommand.Parameters.AddWithValue("@filterdays", Val(filterdays.Text))
            End If
            notesgrid.ForeColor = Color.Black
            Dim sbSQL As New System.Data.SqlClient.SqlCommandBuilder(SourceConfigtable)

            sbSQL.QuotePrefix = "["
            sbSQL.QuoteSuffix = "]"
            Try
                ' FillSchema runs first so the "sqlselected" table takes its columns and keys from
                ' the source before Fill adds the rows. Any query or connection error is shown in
                ' a message box, and the grid keeps its previous data source.
                SourceConfigtable.FillSchema(dsSupplies, SchemaType.Source, "sqlselected")

                SourceConfigtable.Fill(dsSupplies, "sqlselected")
                tblSourceConfigtable = dsSupplies.Tables("sqlselected")
                notesgrid.DataSource = tblSourceConfigtable
            Catch ex As System.Exception
                MsgBox(ex.Message)
            End Try


            ' Setting the selection raises SelectedIndexChanged, which re-enters filterregulatorlog
            ' and reloads the now empty log. This outer call then carries on and colours the rows
            ' of that reload.
            If cleareddown = True Then
                filterlog.SelectedItem = "Everything"
            End If


            Try

                ' Colours rows by the lowercased text of the fourth column. The checks run in
                ' order error, warning, success, and a later match overwrites an earlier one. For
                ' example, "success after error" ends up PaleGreen. A null cell throws, the catch
                ' ends the loop, and the remaining rows stay uncoloured.
                For Each row As DataGridViewRow In notesgrid.Rows

                    If Not row.IsNewRow Then
                        Dim rowdetails As String
                        rowdetails = row.Cells(3).Value.ToString.ToLower
                        If rowdetails.Contains("error") Then
                            row.DefaultCellStyle.BackColor = Color.LightCoral
                            row.DefaultCellStyle.ForeColor = Color.Black
                        End If
                        If rowdetails.Contains("warning") Then
                            row.DefaultCellStyle.BackColor = Color.SandyBrown
                            row.DefaultCellStyle.ForeColor = Color.Black
                        End If
                        If rowdetails.Contains("success") Then
                            row.DefaultCellStyle.BackColor = Color.PaleGreen
                            row.DefaultCellStyle.ForeColor = Color.Black
                        End If
                    End If
                Next
            Catch ex As Exception

            End Try
            ' This runs after both a successful and a failed load, so the grid is shown again and
            ' the wait label removed.
            notesgrid.Visible = True
            Label32.Visible = False
            Me.Refresh()
            notesgrid.Focus()
        End If

    End Sub

    ''' <summary>
    ''' Every selection change, including the one made in code after a clear-down, re-runs the
    ''' query.
    ''' </summary>
    Private Sub filterlog_SelectedIndexChanged(sender As Object, e As EventArgs) Handles filterlog.SelectedIndexChanged
        filterregulatorlog()
    End Sub

    ''' <summary>
    ''' Starts from the failure state, and only a found RUNINHOUR value turns it green. Nothing is
    ''' queried unless apollomedrunning is True. The source id defaults to "1". Each clinsys match
    ''' replaces it with the LoadID that updateedtv2sql leaves in edtv2valuefound. If more than one
    ''' match, the last one wins, with "leto" checked last.
    ''' </summary>
    Public Sub sqlserverformloadscripts()

        sqlservertick.Image = My.Resources.Red_Battle_X
        Runinhour.Text = "NA"
        sqlservercheck = "NO EDTV2"

        Dim sourceidforquery As String = "1"
        If apollomedrunning = True Then
            If clinsys.Text.ToLower.Contains("tpp") Then

                edtv2result = updateedtv2sql("SELECT [LoadID] FROM [EDTV2].[dbo].[ControlSource] where name like '%IM1TPPShredder%'")
                sourceidforquery = edtv2valuefound
            End If
            If clinsys.Text.ToLower.Contains("inps im1") Then

                edtv2result = updateedtv2sql("SELECT [LoadID] FROM [EDTV2].[dbo].[ControlSource] where name like '%InPS%'")
                sourceidforquery = edtv2valuefound
            End If
            If clinsys.Text.ToLower.Contains("emis im1") Then

                edtv2result = updateedtv2sql("SELECT [LoadID] FROM [EDTV2].[dbo].[Loader] where name like '%IM1-EMIS-sFTP%'")

                sourceidforquery = edtv2valuefound
            End If
            If clinsys.Text.ToLower.Contains("leto") Then

                edtv2result = updateedtv2sql("SELECT [LoadID] FROM [EDTV2].[dbo].[Loader] where name like '%LETO%'")

                sourceidforquery = edtv2valuefound
            End If
            ' Clears the value left by the LoadID lookup, so only a result from the RUNINHOUR
            ' query counts as found below.
            edtv2valuefound = ""
            ' Single quotes are doubled before being placed in the literal. For example, an id of
            ' ab'c is sent as 'ab''c'.
            edtv2result = updateedtv2sql("SELECT [Value] FROM [EDTV2].[dbo].[SourceConfiguration] where SourceID = '" & Replace(sourceidforquery, "'", "''") & "' and name = 'RUNINHOUR'")
            If edtv2valuefound <> "" Then
                Runinhour.Text = edtv2valuefound
                sqlservertick.Image = My.Resources._20070211135919_Green_tick
                sqlservercheck = "EDTV2 OK"
            End If
        End If


    End Sub
    Private Sub Label6_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs)
        Label6.ForeColor = Color.FromArgb(91, 192, 222)
    End Sub

    Private Sub Label6_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs)
        Label6.ForeColor = Color.LightGray
    End Sub

    ''' <summary>
    ''' Toggles the data-collection service on the local machine. Any status other than Stopped,
    ''' such as Running, Paused or a pending state, leads to a stop request followed at once by a
    ''' kill of every process whose name contains "apollodatacollection". Stop does not wait for the
    ''' service to finish. A Stopped service is started instead.
    ''' </summary>
    Private Sub apollodatacollect_Click(sender As Object, e As EventArgs) Handles apollodatacollect.Click
        Try
            ServiceController2.MachineName = Environment.MachineName
            ServiceController2.ServiceName = "EvmeriaDataCollection"
            ServiceController2.Refresh()
            If ServiceController2.Status <> ServiceProcess.ServiceControllerStatus.Stopped Then
                Try
                    ServiceController2.Stop()
                Catch ex As Exception

                End Try

                Try
                    For Each p As System.Diagnostics.Process In System.Diagnostics.Process.GetProcesses
                        If p.ProcessName.ToLower.Contains("apollodatacollection") Then
                            p.Kill()
                        End If
                    Next
                Catch ex As Exception

                End Try


            Else
                ServiceController2.Start()
            End If

        Catch ex As Exception
            MsgBox(ex.Message)
        End Try

    End Sub

    ''' <summary>
    ''' Stops the timer while the log is read and restarts it at the end, so the next tick is
    ''' counted from completion. Setting 10000 here means only the first tick after
    ''' letosoftwarecheck uses the one-second interval.
    ''' </summary>
    Private Sub letotimer_Tick(sender As Object, e As EventArgs) Handles letotimer.Tick
        letotimer.Stop()
        letotimer.Interval = 10000

        ' The icon starts as the error image. It changes to the log icon only if today's file
        ' exists, and any line containing "error" or "no row at position 0" sets it back to the
        ' error image.
        PictureBox6.Image = My.Resources._error

        Try
            If File.Exists(progfilepath.Text & "evmeria medical systems ltd\apolloleto\logs\" & Now.ToString("yyyyMMdd") & "_LETO_LOG_File.txt") Then
                PictureBox6.Image = My.Resources.LOG_File_Extension
                ' FileShare.ReadWrite lets the log be opened while another process still has it
                ' open for writing.
                Dim letologstream As New FileStream(progfilepath.Text & "evmeria medical systems ltd\apolloleto\logs\" & Now.ToString("yyyyMMdd") & "_LETO_LOG_File.txt", FileMode.Open, FileAccess.Read, FileShare.ReadWrite)
                Using letologreader As New StreamReader(letologstream)
                Dim letologline As String = ""
                Dim cyclecount As Integer = 0
                Dim cyclespeed As String = ""
                Dim totalspeed As Integer = 0
                Dim speedstart As Integer = 0
                Do While letologreader.Peek >= 0
                    letologline = letologreader.ReadLine()

                    If letologline.Contains("Loaded files:") Then
                        cyclecount += 1
                        ' Takes the text after the last "s:" plus one character. For "Loaded
                        ' files: 1500ms. " the "s:" in "files:" is found, skipping "s: " leaves
                        ' "1500ms. ", and removing "ms. " leaves "1500".
                        speedstart = letologline.LastIndexOf("s:") + 3
                        cyclespeed = letologline.Substring(speedstart).Replace("ms. ", "")

                        ' cyclespeed is converted to Integer implicitly. Any text that is not a
                        ' whole number throws, the catch skips the rest of the file and the
                        ' totals, and the labels keep their previous values; the Using block
                        ' still closes the reader and its stream.
                        totalspeed += cyclespeed
                    End If
                    If letologline.ToLower.Contains("error") Then
                        PictureBox6.Image = My.Resources._error
                    End If

                    If letologline.ToLower.Contains("no row at position 0") Then
                        PictureBox6.Image = My.Resources._error
                    End If

                Loop
                letologreader.Close()
                letologstream.Close()


                ' Averages the milliseconds per cycle and converts to seconds. For example, 3
                ' cycles totalling 4500 ms gives 1.5, shown as "1.50 secs". With no cycles, the
                ' floating-point division yields NaN instead of throwing.
                Dim speedcalc As Double = totalspeed / cyclecount / 1000
                patientstoday.Text = "Loaded Today: " & cyclecount
                speedtoday.Text = "Speed: " & FormatNumber(speedcalc, 2) & " secs"
                End Using

            End If
        Catch ex As Exception

        End Try
        ' This line is reached even after an exception, so polling continues.
        letotimer.Start()

    End Sub

    ''' <summary>
    ''' Stops letotimer, then reveals each install-step marker only if its file exists, each check
    ''' in its own Try block. Sets the PictureBox14 visibility from whether the sqlserver text
    ''' contains "running". Everything after that applies only when clinsys is exactly "EMIS LETO",
    ''' which is also the only path that restarts letotimer.
    ''' </summary>
    Public Sub letosoftwarecheck()
        Text = natcode.Text & " - Processing letosoftwarecheck...Please Wait."
        Me.Refresh()
        letotimer.Stop()

        Try
            If File.Exists("C:\Leto Install\ApolloLetoSetup.msi") Then
                oneinstallationpackage.Visible = True
            End If
        Catch ex As Exception

        End Try

        Try
            If File.Exists(progfilepath.Text & "Apollosoft\SQLSuite\appremsqlsuite.exe") Then
                foursqlsuite.Visible = True

            End If
        Catch ex As Exception

        End Try

        Try
            If File.Exists(progfilepath.Text & "Evmeria medical systems ltd\apolloleto\EvmeriaEMISService.exe.config") Then
                fourapolloleto.Visible = True
            End If
        Catch ex As Exception

        End Try
        Try
            If sqlserver.Text.ToLower.Contains("running") Then
                PictureBox14.Visible = True
            Else
                PictureBox14.Visible = False
            End If
        Catch ex As Exception

        End Try


        If clinsys.Text = "EMIS LETO" Then

            sqloutputspath = "C:\EvmeriaShared\EvmeriaSoft\999EMISWEB\SQLOutputs\"
            tppexportpanel.Visible = False
            ComboBox4.SelectedItem = "LETO"
            letopanel.Visible = True
            letopanel.BringToFront()
            ' A one-second first interval gives an early log read. The tick handler then lengthens
            ' it.
            letotimer.Interval = 1000
            letotimer.Start()
            Label10.Visible = False
            PictureBox19.Visible = False
            Try

                If File.Exists(postinstallpath.Text & "\data\postgresql.conf") Then
                    Dim postfile As String
                    Dim confreader As New StreamReader(postinstallpath.Text & "\data\postgresql.conf")
                    postfile = confreader.ReadToEnd()
                    confreader.Close()
                    ' Lowercasing makes the match case-insensitive, but the spacing must be
                    ' exactly "max_connections = 600" for the tick to show.
                    If postfile.ToLower.Contains("max_connections = 600") Then
                        postconftick.Visible = True

                    End If

                End If

            Catch ex As Exception

            End Try

            Try
                sqlsuiteopened.Visible = False
                If File.Exists(progfilepath.Text & "apollosoft\sqlsuite\letopostgresql.ini") Then
                    Dim sqliniread As String
                    Dim inireader As New StreamReader(progfilepath.Text & "apollosoft\sqlsuite\letopostgresql.ini")
                    sqliniread = inireader.ReadToEnd()
                    inireader.Close()
                    ' The sqlsuiteopened marker is shown only when the ini text contains "Param1",
                    ' and the comparison is case-sensitive.
                    If sqliniread.Contains("Param1") Then
                        sqlsuiteopened.Visible = True
                    End If

                End If
            Catch ex As Exception

            End Try

            Try
                If File.Exists("C:\windows\sqshosts.ini") Then
                    Dim sqliniread As String
                    Dim inireader As New StreamReader("C:\windows\sqshosts.ini")
                    sqliniread = inireader.ReadToEnd()
                    inireader.Close()

                    ' An ini that already contains the practice code is left alone. Otherwise, on
                    ' a Yes answer, the whole file is overwritten with the TextBox10 template,
                    ' with its NATCODE and PRACNAME placeholders replaced.
                    If sqliniread.Contains(natcode.Text) Then
                    Else
                        If MsgBox("SQShosts.ini does not contain Practice Code: " & natcode.Text & vbCrLf & "Do you wish to correct this?", MsgBoxStyle.YesNo) = vbYes Then

                            Dim sqlwriter As New StreamWriter("C:\windows\sqshosts.ini")
                            sqlwriter.Write(TextBox10.Text.Replace("NATCODE", natcode.Text).Replace("PRACNAME", practicename.Text))
                            sqlwriter.Close()
                            MsgBox("SQSHosts.ini has been corrected!", MsgBoxStyle.Information)

                        End If
                    End If

                End If
            Catch ex As Exception
                MsgBox(ex.Message & " Sqshosts update")
            End Try
            Try
                If Not File.Exists(progfilepath.Text & "Apollosoft\SQLSuite\ApPremSQLSuite.ini") Then
                    ' errorslogged gathers lines of the form " - message" ending in CRLF.
                    ' PictureBox6_Click appends to the same field.
                    errorslogged &= " - ApPremSQLSuite.ini does not exist!" & vbCrLf

                End If
            Catch ex As Exception

            End Try
        End If

    End Sub

    ''' <summary>
    ''' Opens today's log with its associated program, or reports that it is missing and exits. It
    ''' then rereads the whole log and appends a line to errorslogged for each known problem text
    ''' found. Each click appends again, so the same message can appear more than once.
    ''' </summary>
    Private Sub PictureBox6_Click(sender As Object, e As EventArgs) Handles PictureBox6.Click

        Try
            If File.Exists(progfilepath.Text & "evmeria medical systems ltd\apolloleto\logs\" & Now.ToString("yyyyMMdd") & "_LETO_LOG_File.txt") Then
                Process.Start(progfilepath.Text & "evmeria medical systems ltd\apolloleto\logs\" & Now.ToString("yyyyMMdd") & "_LETO_LOG_File.txt")
            Else
                MsgBox("No Leto Log file found for Today", MsgBoxStyle.Information)
                Exit Sub
            End If
        Catch ex As Exception
            MsgBox(ex.Message)

        End Try
        'Log full of decrypt lines check

        Try
            If File.Exists(progfilepath.Text & "evmeria medical systems ltd\apolloleto\logs\" & Now.ToString("yyyyMMdd") & "_LETO_LOG_File.txt") Then

                Dim letologstream As New FileStream(progfilepath.Text & "evmeria medical systems ltd\apolloleto\logs\" & Now.ToString("yyyyMMdd") & "_LETO_LOG_File.txt", FileMode.Open, FileAccess.Read, FileShare.ReadWrite)
                Dim letologreader As New StreamReader(letologstream)
                Dim logfull As String = letologreader.ReadToEnd
                letologreader.Close()
                letologstream.Close()

                If logfull.ToLower.Contains("cannot be decrypted") Then
                    errorslogged &= " - File Decryption Error Found in Leto Log" & vbCrLf

                End If
                ' Unlike the other two checks, this one is case-sensitive.
                If logfull.Contains("PR_GUID") Then

                    errorslogged &= " - PR_GUID Column not created in Public practice table - Leto will not work or obtain GUID" & vbCrLf

                End If

                If logfull.ToLower.Contains("no endpoint") Then

                    errorslogged &= " - Firewall Issue found in leto log not able to reach PAT" & vbCrLf

                End If


            End If
        Catch ex As Exception

        End Try

        Try
            File.Exists(progfilepath.Text & "evmeria medical systems ltd\apolloleto\logs\" & Now.ToString("yyyyMMdd") & "_LETO_LOG_File.txt")

        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Runs the installer clean-up tool elevated. "runas" with UseShellExecute asks Windows for
    ''' administrator rights. If the tool is absent, downloadrunner is called with the remote
    ''' address, downloadpath and a file name. In either case, every mmc.exe process is then
    ''' force-killed with a hidden window.
    ''' </summary>
    Private Sub Label14_Click(sender As Object, e As EventArgs) Handles Label14.Click
        Try
            If File.Exists(progfilepath.Text & "Windows Installer Clean Up\msicuu.exe") Then

                Dim msiexe As New Process
                msiexe.StartInfo.FileName = progfilepath.Text & "Windows Installer Clean Up\msicuu.exe"
                msiexe.StartInfo.Verb = "runas"
                msiexe.StartInfo.UseShellExecute = True
                msiexe.Start()
            Else

                Try

                    remoteUri = "https://www.support-portal.example/downloads2/Leto/msicuu2.exe"
                    ' The file name is the text after the last "/", which gives "msicuu2.exe" for
                    ' this address.
                    downloadfilename = remoteUri.ToString.Substring(remoteUri.ToString.LastIndexOf("/") + 1)
                    downloadrunner(remoteUri, downloadpath, downloadfilename)
                Catch ex As Exception


                End Try

            End If


        Catch ex As Exception

        End Try


        Try

            Shell("taskkill /F /IM mmc.exe", AppWinStyle.Hide)

        Catch ex As Exception

        End Try


    End Sub
    Private Sub Label20_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles Label20.MouseEnter
        Label20.ForeColor = Color.FromArgb(91, 192, 222)
    End Sub

    Private Sub Label20_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles Label20.MouseLeave
        Label20.ForeColor = Color.LightGray
    End Sub

    ''' <summary>
    ''' Launches the ini creator with an elevation request. A missing file, or a declined elevation
    ''' prompt, raises an exception whose message is shown.
    ''' </summary>
    Private Sub createapolloini_Click(sender As Object, e As EventArgs) Handles createapolloini.Click
        Try
            Dim startinfo As New System.Diagnostics.ProcessStartInfo
            startinfo.UseShellExecute = True
            startinfo.FileName = "C:\Leto Install\Apollo.ini.Creator.exe"
            startinfo.WindowStyle = ProcessWindowStyle.Normal
            startinfo.Verb = "runas"
            Process.Start(startinfo)

        Catch ex As Exception
            MsgBox(ex.Message)

        End Try

    End Sub
End Class
