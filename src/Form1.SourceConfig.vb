' Manages this machine's services and processes and edits SQL Server tables in notesgrid.
' stopalltasks_Click stops three Windows services through the one ServiceController1 and then
' kills every process named in the tasksrunning list, with Timer1 paused while it runs; a
' right-click on that list also leads there. Choosing an entry in sqlservercombo rebuilds the
' shared oCon, dsSupplies, SourceConfigtable adapter and tblSourceConfigtable and binds the table
' to notesgrid. updatesourceconfig later saves grid edits through that same adapter, so an entry
' must be loaded before saving. The other handlers launch external tools, some after killing
' processes or editing INI files.
Imports System.Data.SqlClient
Imports System.ServiceProcess
Imports Npgsql
Imports System.IO
Imports System.Threading

Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Each service gets its own Try block, so a failure on one service still lets the later
    ''' services and the process list be handled. Errors are written to that service's status label
    ''' instead of stopping the routine.
    ''' </summary>
    Private Sub stopalltasks_Click(sender As Object, e As EventArgs) Handles Button27.MouseUp
        If MsgBox("Do you wish to stop all Evmeria Services and Processes?", MsgBoxStyle.YesNo) = MsgBoxResult.No Then
            Exit Sub
        Else
            ' Timer1 is paused for the whole routine and restarted at the end. Every step catches
            ' its own exceptions, so the restart is always reached.
            Timer1.Stop()
            Try
                ServiceController1.MachineName = System.Environment.MachineName
                ServiceController1.ServiceName = "EvmeriaRegulator"
                ' ServiceController1 is reused for each service. Refresh after changing
                ' ServiceName makes Status describe the new service and not the values cached for
                ' the previous one.
                ServiceController1.Refresh()
                If ServiceController1.Status <> ServiceProcess.ServiceControllerStatus.Stopped Then
                    Try
                        ' Stop only sends the stop request and does not wait for Stopped, so the
                        ' next service is handled at once.
                        ServiceController1.Stop()
                    Catch ex As Exception
                        regulatorservice.Text = "Error stopping: " & ex.Message
                    End Try
                End If
            Catch ex As Exception
                regulatorservice.Text = ex.Message
            End Try
            Try
                ' The PostgreSQL service is left running when clinsys contains "inps" in any
                ' letter case.
                If clinsys.Text.ToLower.Contains("inps") = False Then
                    ServiceController1.MachineName = System.Environment.MachineName
                    ServiceController1.ServiceName = "postgresql"
                    ServiceController1.Refresh()
                    If ServiceController1.Status <> ServiceProcess.ServiceControllerStatus.Stopped Then
                        Try
                            ServiceController1.Stop()
                        Catch ex As Exception
                            postgresservice.Text = "Error stopping: " & ex.Message
                        End Try
                    End If
                End If
            Catch ex As Exception
                postgresservice.Text = ex.Message
            End Try
            Try
                ServiceController1.MachineName = System.Environment.MachineName
                ServiceController1.ServiceName = "A3Client"
                ServiceController1.Refresh()
                If ServiceController1.Status <> ServiceProcess.ServiceControllerStatus.Stopped Then
                    Try
                        ServiceController1.Stop()
                    Catch ex As Exception
                        a3client.Text = "Error stopping: " & ex.Message
                    End Try
                End If
            Catch ex As Exception
                a3client.Text = ex.Message
            End Try
            Try
                If tasksrunning.Items.Count <> 0 Then
                    ' Pass one: for each list entry, every running process whose name contains the
                    ' entry text is killed. The match is a case-sensitive substring, so "Data"
                    ' matches "DataSync" and "MyData" but not "mydata". Names containing "msiexec"
                    ' are spared.
                    tasksrunning.SelectedIndex = 0
                    For index = 0 To tasksrunning.Items.Count - 1
                        tasksrunning.SelectedIndex = index
                        Try
                            ' The Try wraps this whole loop, so if one Kill fails (access denied,
                            ' or the process already exited), the rest of the processes for that
                            ' entry are skipped and the next entry begins.
                            For Each proc As Process In Process.GetProcesses()
                                If proc.ProcessName.Contains(tasksrunning.SelectedItem) AndAlso (proc.ProcessName.ToLower.Contains("msiexec") = False) Then
                                    proc.Kill()
                                End If
                            Next proc
                        Catch ex As Exception
                        End Try
                    Next
                    ' This gives the killed processes a second to exit before taskkill runs on the
                    ' exact image name (entry plus ".exe"). Each taskkill runs minimized.
                    Threading.Thread.Sleep(1000)
                    ' Pass two force-kills by image name through taskkill. Here the "msiexec"
                    ' check is made on the entry text, in any letter case. Shell does not wait for
                    ' taskkill to finish; the 100 ms sleep only spaces out the launches.
                    If tasksrunning.Items.Count > 0 Then
                        tasksrunning.SelectedIndex = 0
                        For index = 0 To tasksrunning.Items.Count - 1
                            tasksrunning.SelectedIndex = index
                            If tasksrunning.SelectedItem.ToString.ToLower.Contains("msiexec") = False Then
                                Try
                                    Threading.Thread.Sleep(100)
                                    Shell("taskkill /s " & System.Environment.MachineName & " /f /im " & Chr(34) & tasksrunning.SelectedItem & ".exe" & Chr(34), AppWinStyle.MinimizedFocus)
                                Catch ex As Exception
                                End Try
                            End If
                        Next
                    End If
                End If
            Catch ex As Exception
            End Try
            Timer1.Start()
        End If
    End Sub
    Private Sub PictureBox18_Click_1(sender As Object, e As EventArgs) Handles PictureBox18.Click
        ' Modal: this handler waits until the metrics form is closed.
        metrics.ShowDialog()
    End Sub

    ''' <summary>
    ''' Toggles the SQL Server service named by sqlinstancefound.
    ''' </summary>
    Private Sub sqlserver_Click(sender As Object, e As EventArgs) Handles sqlserver.Click
        If sqlserver.Text.ToLower.Contains("running") Then
            If MsgBox("Are you sure you wish to Stop " & sqlinstancefound & " Running?", vbYesNo) = MsgBoxResult.No Then Exit Sub
        End If
        Try
            ServiceController2.MachineName = System.Environment.MachineName
            ServiceController2.ServiceName = sqlinstancefound
            ServiceController2.Refresh()
            ' This toggles the service: anything not Stopped is stopped, and Stopped is started.
            ' Confirmation is only asked when the label says running. Errors from setting the name,
            ' reading the status or starting are shown in a message.
            If ServiceController2.Status <> ServiceProcess.ServiceControllerStatus.Stopped Then
                Try
                    ServiceController2.Stop()
                Catch ex As Exception
                    MsgBox("Error stopping: " & ex.Message)
                End Try
            Else
                ' Start only requests the start. The sqlserver label is not updated by this
                ' handler.
                ServiceController2.Start()
            End If

        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' Acts only on a right-button release. On Yes, stopalltasks_Click asks for its own
    ''' confirmation, so the user answers two prompts.
    ''' </summary>
    Private Sub tasksrunning_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles tasksrunning.MouseUp
        If e.Button = Windows.Forms.MouseButtons.Right Then
            If MsgBox("Do you wish to stop all processes linked with Evmeria software?", vbYesNo) = vbYes Then
                stopalltasks_Click(sender, e)
                Exit Sub
            Else
                Exit Sub
            End If
        End If
    End Sub

    Public Sub updatesourceconfig()
        Try
            ' GetChanges returns only added, modified or deleted rows, or Nothing when there are
            ' none; in that case no save is made.
            Dim dtInserts As DataTable = tblSourceConfigtable.GetChanges
            If Not dtInserts Is Nothing Then
                ' Update runs the INSERT, UPDATE and DELETE commands that the SqlCommandBuilder in
                ' sqlservercombo_SelectedIndexChanged generates for the adapter of whichever entry
                ' was loaded last.
                SourceConfigtable.Update(dtInserts)
                ' The grid's table takes the saved values as its own, so a later save of the same
                ' row is matched against what the database now holds.
                tblSourceConfigtable.AcceptChanges()
            End If
            ' Timer6 starts and sqlserverformloadscripts runs even when there was nothing to save.
            Timer6.Start()
            sqlserverformloadscripts()
        Catch ex As Exception
            MsgBox("Error.." & vbNewLine & ex.Message)
        End Try
    End Sub
    Private Sub notesgrid_DataBindingComplete(sender As Object, e As DataGridViewBindingCompleteEventArgs) Handles notesgrid.DataBindingComplete
        Try
            ' Rows are auto-sized first. A table with fewer than three columns throws on
            ' Columns(2), and that error is ignored, so the row sizing still applies.
            notesgrid.AutoSizeRowsMode = DataGridViewAutoSizeRowsMode.AllCells
            notesgrid.Columns(2).AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
        Catch ex As Exception
        End Try
    End Sub
    Private Sub updatesql_Click(sender As Object, e As EventArgs) Handles updatesql.Click
        ' Saving happens only after confirmation; the selected table name is shown in the prompt.
        If MsgBox("Do you wish to update values in the table: " & sqlservercombo.SelectedItem, vbYesNo) = vbYes Then
            updatesourceconfig()
        Else
            Exit Sub
        End If
    End Sub

    Private Sub Label51_MouseEnter(sender As Object, e As EventArgs) Handles Label51.MouseEnter
        Label51.ForeColor = Color.FromArgb(91, 192, 222) 'blue
    End Sub

    Private Sub Label51_MouseLeave(sender As Object, e As EventArgs) Handles Label51.MouseLeave
        Label51.ForeColor = Color.LightGray
    End Sub
    ''' <summary>
    ''' There are two load paths. Entries containing ".NET" load only SourceConfiguration rows whose
    ''' name contains "Run" and show sqlserverdatagrid. If that load fails, sourceconfigloaded stays
    ''' False and the general path retries with the entry text as a table name.
    ''' </summary>
    Private Sub sqlservercombo_SelectedIndexChanged(sender As Object, e As EventArgs) Handles sqlservercombo.SelectedIndexChanged
        notesgrid.Visible = True
        Dim sourceconfigloaded As Boolean = False
        If sqlservercombo.SelectedItem.ToString.Contains(".NET") = True Then

            oCon = New SqlConnection
            oCon.ConnectionString = sqlserverstringpassword.Text
            dsSupplies = New DataSet()
            SourceConfigtable = New SqlDataAdapter("SELECT * FROM [EDTV2].[dbo].[SourceConfiguration] where name like '%Run%'", oCon)
            notesgrid.ForeColor = Color.Black
            ' The builder attaches to the adapter and writes its update commands from the selected
            ' schema. The bracket quote settings keep column names with spaces or reserved words
            ' valid.
            Dim sbSQL As New SqlCommandBuilder(SourceConfigtable)
            sbSQL.QuotePrefix = "["
            sbSQL.QuoteSuffix = "]"
            Try
                ' FillSchema before Fill gives the table its primary key and column rules. Without
                ' a key, the builder cannot make UPDATE or DELETE commands, and updatesourceconfig
                ' fails for edited rows.
                SourceConfigtable.FillSchema(dsSupplies, SchemaType.Source, "sqlselected")
                SourceConfigtable.Fill(dsSupplies, "sqlselected")
                tblSourceConfigtable = dsSupplies.Tables("sqlselected")
                notesgrid.DataSource = tblSourceConfigtable
                ' The result of updatesourceconfig is kept in edtv2result; the ControlSource rows
                ' picked are those whose name contains "]" and not "A2.SFTP".
                edtv2result = updateedtv2sql("SELECT SourceID,NAME FROM [EDTV2].[dbo].[ControlSource] Where name like '%]%' and name not like '%A2.SFTP%'")
                sqlserverdatagrid.BringToFront()
                sqlserverdatagrid.Visible = True
                sourceconfigloaded = True
            Catch ex As Exception
                ' The error stays silent only when the entry also contains "SELECT A TABLE"; any
                ' other failure is shown.
                If sqlservercombo.SelectedItem.ToString.Contains("SELECT A TABLE") = True Then
                Else
                    MsgBox("Something has gone wrong..." & vbNewLine & ex.Message)
                End If
            End Try
        Else
            sqlserverdatagrid.SendToBack()
            sqlserverdatagrid.Visible = False
        End If
        If sourceconfigloaded = False Then
            Try
                ' The general path runs only while the sqlserver label reads "running" in any
                ' letter case. Otherwise notesgrid keeps whatever data source it had.
                If sqlserver.Text.ToLower.Contains("running") Then
                    ' RegulatorLog is not loaded here. The filterregulatorlog call below handles it.
                    If (sqlservercombo.SelectedItem = "RegulatorLog") = False Then
                        oCon = New SqlConnection
                        oCon.ConnectionString = sqlserverstringpassword.Text
                        dsSupplies = New DataSet()
                        ' Doubling closing brackets keeps the entry as a single bracket-quoted
                        ' identifier: "My]Table" becomes [My]]Table].
                        SourceConfigtable = New SqlDataAdapter("SELECT * FROM [EDTV2].[dbo].[" & sqlservercombo.SelectedItem.ToString.Replace("]", "]]") & "]", oCon)
                        notesgrid.ForeColor = Color.Black
                        Dim sbSQL As New SqlCommandBuilder(SourceConfigtable)
                        sbSQL.QuotePrefix = "["
                        sbSQL.QuoteSuffix = "]"
                        Try
                            SourceConfigtable.FillSchema(dsSupplies, SchemaType.Source, "sqlselected")
                            SourceConfigtable.Fill(dsSupplies, "sqlselected")
                            tblSourceConfigtable = dsSupplies.Tables("sqlselected")
                            notesgrid.DataSource = tblSourceConfigtable
                        Catch ex As Exception
                            MsgBox("Something has gone wrong..." & vbNewLine & ex.Message)
                        End Try
                    End If
                End If
            Catch ex As Exception
                MsgBox(ex.Message)
            End Try
        End If
        ' RegulatorLog shows the filter controls, sets the day filter to "1" and the log filter to
        ' "Everything" before filterregulatorlog runs, and hides updatesql so log rows cannot be
        ' saved from the grid.
        If sqlservercombo.SelectedItem = "RegulatorLog" Then
            filterdays.Visible = True
            filterdays.Text = "1"
            Label64.Visible = True
            updatesql.Visible = False
            Button29.Visible = True
            filterlog.Visible = True
            filterlog.SelectedItem = "Everything"
            filterregulatorlog()
        Else
            notesgrid.Visible = True
            filterdays.Visible = False
            Label64.Visible = False
            updatesql.Visible = True
            Button29.Visible = False
            filterlog.Visible = False
        End If
        Try
            notesgrid.Focus()
        Catch ex As Exception

        End Try

    End Sub

    Private Sub notesgrid_CellContentClick(sender As Object, e As DataGridViewCellEventArgs) Handles notesgrid.CellContentClick
        ' RegulatorLog shows the third column of the current row and copies it, trimmed, to the
        ' clipboard. If there is no current row or the value is Nothing, the error is ignored and
        ' the clipboard is left cleared.
        Try
            If sqlservercombo.SelectedItem = "RegulatorLog" Then
                Clipboard.Clear()
                Dim selectedrowindex As Integer = notesgrid.CurrentRow.Index
                MsgBox(notesgrid(2, selectedrowindex).Value.ToString)
                Clipboard.SetText(notesgrid(2, selectedrowindex).Value.ToString.Trim)
            End If
        Catch ex As Exception

        End Try
        Try
            ' For ".NET" entries, the first column is shown, but the trimmed third column is what
            ' goes to the clipboard.
            If sqlservercombo.SelectedItem.ToString.Contains(".NET") = True Then
                Clipboard.Clear()
                Dim selectedrowindex As Integer = notesgrid.CurrentRow.Index
                MsgBox(notesgrid(0, selectedrowindex).Value.ToString)
                Clipboard.SetText(notesgrid(2, selectedrowindex).Value.ToString.Trim)
            End If
        Catch ex As Exception

        End Try
    End Sub

    Private Sub PictureBox4_Click_1(sender As Object, e As EventArgs) Handles PictureBox4.Click
        ' Five fixed install paths are tried in turn. Each failure is ignored and the next path is
        ' still tried, so every path that exists is launched, which can be more than one.
        Try
            Process.Start("C:\Program Files (x86)\PostgreSQL\9.4\bin\pgadmin3.exe")
        Catch ex As Exception

        End Try
        Try
            Process.Start("C:\Program Files\PostgreSQL\9.4\bin\pgadmin3.exe")
        Catch ex As Exception

        End Try

        Try
            Process.Start("C:\Program Files\PostgreSQL\10\bin\pgadmin3.exe")
        Catch ex As Exception

        End Try
        Try
            Process.Start("C:\Program Files (x86)\PostgreSQL\10\bin\pgadmin4.exe")
        Catch ex As Exception

        End Try
        Try
            Process.Start("C:\Program Files\PostgreSQL\10\pgAdmin 4\bin\pgAdmin4.exe")
        Catch ex As Exception

        End Try
    End Sub

    Private Sub PictureBox5_Click_1(sender As Object, e As EventArgs) Handles PictureBox5.Click
        If MsgBox("Stop A3 Service If Running and Open A3 and A2 from User Account?", vbYesNo) = vbYes Then
            Try
                ' Kills every process whose lowercased name contains any of the three fragments. A
                ' failed Kill ends the loop, and the later processes are left running.
                For Each proc As Process In Process.GetProcesses()
                    If proc.ProcessName.ToLower.Contains("a3data") Then
                        proc.Kill()
                    End If
                    If proc.ProcessName.ToLower.Contains("csdispatc") Then
                        proc.Kill()
                    End If
                    If proc.ProcessName.ToLower.Contains("aputil") Then
                        proc.Kill()
                    End If
                Next proc
            Catch ex As Exception
            End Try
            Try
                ' progfilepath is joined directly to the relative path, so its text must end with
                ' a path separator. The two programs are started one after the other; a failure to
                ' start the first still lets the second be tried.
                Process.Start(progfilepath.Text & "selvoto\sqlsuite\a3dataclient.exe")
            Catch ex As Exception
                MsgBox(ex.Message & " Cannot Open A3DataClient.exe")
            End Try
            Try
                Process.Start(progfilepath.Text & "selvoto\A2\client\a2client.exe")
            Catch ex As Exception
                MsgBox(ex.Message & " Cannot Open A2Client.exe")
                Exit Sub
            End Try
        End If
    End Sub
    Private Sub PictureBox12_Click(sender As Object, e As EventArgs) Handles PictureBox12.Click
        ' The "leto" and "lv" checks are independent, so a clinsys text containing both runs both.
        If clinsys.Text.ToLower.Contains("leto") Then
            Dim aliasfound As Boolean = False
            Try
                If System.IO.File.Exists("C:\apolloshared\selvoto\999emisweb\PARAMS.INI") = False Then
                    ' File.Create returns an open stream; Close releases it at once and leaves an
                    ' empty file.
                    System.IO.File.Create("C:\apolloshared\selvoto\999emisweb\PARAMS.INI").Close()
                End If
            Catch ex As Exception
            End Try
            Try
                Dim sr As System.IO.StreamReader
                ' readinfiles serves as a line splitter: its Lines property breaks the file text
                ' into lines. Any line containing "alias" in any letter case counts as present.
                sr = New System.IO.StreamReader("C:\windows\Sqshosts.ini")
                readinfiles.Text = sr.ReadToEnd()
                sr.Close()
                For Each line As String In readinfiles.Lines
                    If line.ToLower.Contains("alias") Then
                        aliasfound = True
                    End If
                Next
                If aliasfound = False Then
                    Dim sr2 As System.IO.StreamReader
                    ' The file is read again and rewritten whole, with the alias line added at the
                    ' end on a new line. The original text is kept.
                    sr2 = New System.IO.StreamReader("C:\windows\Sqshosts.ini")
                    Dim contents As String = sr2.ReadToEnd()
                    sr2.Close()
                    Dim sw As System.IO.StreamWriter
                    sw = New System.IO.StreamWriter("C:\windows\Sqshosts.ini")
                    sw.Write(contents & vbNewLine & "Alias=LetoPostGreSQL")
                    sw.Close()
                End If
            Catch ex As Exception

            End Try

        End If
        If clinsys.Text.ToLower.Contains("lv") Then
            Try
                readinfiles.Text = ""
                Dim forceremasfile As String = ""
                Dim objReaderConfig As New System.IO.StreamReader(progfilepath.Text & "Selvoto\SQLSuite\lv.ini")
                readinfiles.Text = objReaderConfig.ReadToEnd()
                objReaderConfig.Close()
                ' The argument comes from the last line containing natcode, with the code and
                ' every "=" removed: natcode "X1" and the line "X1=abc" give "abc". If no line
                ' matches, the tool starts with no argument.
                For Each line As String In readinfiles.Lines
                    If line.Contains(natcode.Text) Then
                        forceremasfile = line.Replace(natcode.Text, "").Replace("=", "")
                    End If
                Next
                Shell(progfilepath.Text & "Selvoto\SQLSuite\appremsqlsuite.exe " & forceremasfile, AppWinStyle.MinimizedFocus)
                Exit Sub
            Catch ex As Exception
                MsgBox(ex.Message)
            End Try
        Else
            Try
                Dim startinfo As New System.Diagnostics.ProcessStartInfo
                ' UseShellExecute must be True for the "runas" verb to take effect, so the tool
                ' starts elevated in a normal window.
                startinfo.UseShellExecute = True
                startinfo.FileName = progfilepath.Text & "Selvoto\SQLSuite\appremsqlsuite.exe"
                startinfo.WindowStyle = ProcessWindowStyle.Normal
                startinfo.Verb = "runas"
                Process.Start(startinfo)
                Exit Sub
            Catch ex As Exception
                MsgBox(ex.Message)
            End Try
        End If
    End Sub
End Class
