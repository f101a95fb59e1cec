' Runs the inner tab control of the main form. When a tab is chosen, it fills that tab's view.
' Buttons and labels elsewhere move between tabs, open folders, launch tools or toggle a database
' service. The extracts tab lists files from the SQL outputs folder into ListView1 and from up to
' three queue folders into ListView2; each row holds a sortable timestamp key, the name, a
' formatted size and the write time. The source-configuration tab reads table names from the
' server into sqlservercombo and notesgrid, and leaving that tab closes the form-level oCon.
Imports System.IO
Imports System.ServiceProcess
Imports System.Data.SqlClient

Partial Public Class Form1
    Inherits System.Windows.Forms.Form

#Region "SQL Checks Tab Functions"

    ''' <summary>
    ''' Runs on every tab change and also when Button17 calls it directly. Each branch tests the tab
    ''' selected now, so one call fills at most one tab. The final check then closes oCon unless the
    ''' source-configuration tab is showing.
    ''' </summary>
    Private Sub TabControl2_SelectedIndexChanged(sender As Object, e As EventArgs) Handles TabControl2.SelectedIndexChanged

        ' The SQL server grid is hidden and sent behind the other controls on every change,
        ' whichever tab is chosen.
        sqlserverdatagrid.Visible = False
        sqlserverdatagrid.SendToBack()

        If TabControl2.SelectedTab Is extractstabpage Then

            Try

                ' x counts only rows actually added, so a skipped marker file is not in the total
                ' shown on Button16.
                Dim x As Integer = 0
                ListView1.Items.Clear()

                ' GetFiles returns full paths. The name is cut after the last backslash and joined
                ' back onto sqloutputspath, so sqloutputspath must end with a separator for
                ' GetFileInfo to reach the same file.
                For Each foundFile As String In Directory.GetFiles(sqloutputspath)

                    Dim filestring As String = foundFile.Substring(foundFile.LastIndexOf("\") + 1)
                    Dim FileObject = My.Computer.FileSystem.GetFileInfo(sqloutputspath & filestring)
                    Dim ext As String = " B"

                    ' Unit and divider are chosen together. 0 bytes gives " B" with divider 1024,
                    ' so "0 B". 500 bytes gives " KB" with divider 500, so "1 KB". 2048 bytes
                    ' gives 2048/1024, so "2 KB". 3145728 bytes gives 3145728/1048576, so "3 MB".
                    If FileObject.Length > 0 Then
                        ext = " KB"
                    End If
                    If FileObject.Length > 1048576 Then
                        ext = " MB"
                    End If

                    Dim divider As Integer = 1024

                    If FileObject.Length > 0 AndAlso FileObject.Length < 1024 Then
                        divider = FileObject.Length
                    End If
                    If FileObject.Length > 1024 Then
                        divider = 1024
                    End If
                    If FileObject.Length > 1048576 Then
                        divider = 1048576
                    End If

                    ' Formatting with the invariant culture keeps the fixed offsets below on day
                    ' (0), month (3), year (6), hour (11) and minute (14), whatever the machine's
                    ' regional settings.
                    Dim fdate As String = FileObject.LastWriteTime.ToString("dd/MM/yyyy HH:mm:ss", Globalization.CultureInfo.InvariantCulture)
                    Dim lyear As String = fdate.Substring(6, 4)
                    Dim lmonth As String = fdate.Substring(3, 2)
                    Dim lday As String = fdate.Substring(0, 2)
                    Dim lhour As String = fdate.Substring(11, 2)
                    Dim lminute As String = fdate.Substring(14, 2)

                    Dim myfiles(4) As String
                    ' Column 0 is digits in year, month, day, hour, minute order, so a text sort
                    ' on it matches time order to the minute. Seconds are dropped.
                    myfiles(0) = lyear & lmonth & lday & lhour & lminute
                    myfiles(1) = filestring
                    If ext = " B" Then
                        ' Math.Round with no mode rounds halves to even. 1536 bytes gives 1.5, so
                        ' "2 KB"; 2560 bytes gives 2.5, also "2 KB". Megabytes keep two decimals.
                        myfiles(2) = Math.Round(FileObject.Length / divider, 0) & ext
                    End If
                    If ext = " KB" Then
                        myfiles(2) = Math.Round(FileObject.Length / divider, 0) & ext
                    End If
                    If ext = " MB" Then
                        myfiles(2) = Math.Round(FileObject.Length / divider, 2) & ext
                    End If
                    ' Assigning a Date to a String element converts it with the current culture,
                    ' unlike the invariant key in column 0.
                    myfiles(3) = FileObject.LastWriteTime
                    Dim lvi = New ListViewItem(myfiles)
                    ' The name is lowercased and tested with Contains, so any name holding
                    ' marker.txt in any letter case is left out, not only an exact match.
                    If Not filestring.ToLower.Contains("marker.txt") Then
                        ListView1.Items.Add(lvi)
                        x = x + 1
                    End If
                Next

                ' Reached only if every file was read. An exception anywhere in the loop goes to
                ' the empty catch, which leaves ListView1 partly filled and this label unchanged.
                Button16.Text = "SQLOutputs Folder " & "(" & x & ")"

            Catch ex As Exception
                'nothing
            End Try

            Try

                ' y totals rows across the three queue folders. In the first folder it counts only
                ' added rows; in the other two it counts each file before its row is built.
                Dim y As Integer
                ListView2.Items.Clear()

                y = 0

                ' progfilepath.Text is joined straight to the relative folder, so it needs its
                ' trailing separator. A missing folder is skipped, and the next folder is still
                ' read.
                If Directory.Exists(progfilepath.Text & "Selvoto\A2\Client\Queue\") Then

                    Dim files() As String = Directory.GetFiles(progfilepath.Text & "Selvoto\A2\Client\Queue\")

                    For Each foundFile As String In files

                        Dim filestring As String = foundFile.Substring(foundFile.LastIndexOf("\") + 1)
                        Dim FileObject = My.Computer.FileSystem.GetFileInfo(progfilepath.Text & "Selvoto\A2\Client\Queue\" & filestring)
                        Dim ext As String = " B"

                        ' These loops switch to KB at 32 bytes and never set a divider below 1024.
                        ' 20 bytes gives "0 B"; 600 bytes gives 600/1024 ≈ 0.59, so "1 KB";
                        ' 1048577 bytes gives divider 1048576, so "1 MB".
                        If FileObject.Length >= 32 Then
                            ext = " KB"
                        End If
                        If FileObject.Length > 1048576 Then
                            ext = " MB"
                        End If

                        Dim divider As Integer = 1024

                        If FileObject.Length > 1024 Then
                            divider = 1024
                        End If
                        If FileObject.Length > 1048576 Then
                            divider = 1048576
                        End If

                        Dim rdate As String = FileObject.LastWriteTime.ToString("dd/MM/yyyy HH:mm:ss", Globalization.CultureInfo.InvariantCulture)
                        Dim rdateyear As String = rdate.Substring(6, 4)
                        Dim rdatemonth As String = rdate.Substring(3, 2)
                        Dim rdateday As String = rdate.Substring(0, 2)
                        Dim rdatehour As String = rdate.Substring(11, 2)
                        Dim rdateminute As String = rdate.Substring(14, 2)

                        Dim myfiles(4) As String
                        myfiles(0) = rdateyear & rdatemonth & rdateday & rdatehour & rdateminute
                        myfiles(1) = filestring
                        If ext = " B" Then
                            myfiles(2) = Math.Round(FileObject.Length / divider, 0) & ext
                        End If
                        If ext = " KB" Then
                            myfiles(2) = Math.Round(FileObject.Length / divider, 0) & ext
                        End If
                        If ext = " MB" Then
                            myfiles(2) = Math.Round(FileObject.Length / divider, 2) & ext
                        End If
                        myfiles(3) = FileObject.LastWriteTime
                        Dim lvi = New ListViewItem(myfiles)
                        ' The index.xml filter applies only to this first queue folder. Rows from
                        ' the other two folders are always added.
                        If Not filestring.ToLower.Contains("index.xml") Then
                            ListView2.Items.Add(lvi)
                            y = y + 1
                        End If
                    Next

                End If

                ' A fixed absolute folder, read only when it exists. Its rows follow the first
                ' folder's rows in the same ListView2.
                If Directory.Exists("C:\EvmeriaDataCollection\SFTPPreprocessor\ENCRYPTION_QUEUE\") Then

                    Dim files() As String = Directory.GetFiles("C:\EvmeriaDataCollection\SFTPPreprocessor\ENCRYPTION_QUEUE\")

                    For Each foundFile As String In files

                        y = y + 1
                        Dim filestring As String = foundFile.Substring(foundFile.LastIndexOf("\") + 1)
                        Dim FileObject = My.Computer.FileSystem.GetFileInfo("C:\EvmeriaDataCollection\SFTPPreprocessor\ENCRYPTION_QUEUE\" & filestring)
                        Dim ext As String = " B"

                        If FileObject.Length >= 32 Then
                            ext = " KB"
                        End If
                        If FileObject.Length > 1048576 Then
                            ext = " MB"
                        End If

                        Dim divider As Integer = 1024

                        If FileObject.Length > 1024 Then
                            divider = 1024
                        End If
                        If FileObject.Length > 1048576 Then
                            divider = 1048576
                        End If

                        Dim rdate As String = FileObject.LastWriteTime.ToString("dd/MM/yyyy HH:mm:ss", Globalization.CultureInfo.InvariantCulture)
                        Dim rdateyear As String = rdate.Substring(6, 4)
                        Dim rdatemonth As String = rdate.Substring(3, 2)
                        Dim rdateday As String = rdate.Substring(0, 2)
                        Dim rdatehour As String = rdate.Substring(11, 2)
                        Dim rdateminute As String = rdate.Substring(14, 2)

                        Dim myfiles(4) As String
                        myfiles(0) = rdateyear & rdatemonth & rdateday & rdatehour & rdateminute
                        myfiles(1) = filestring
                        If ext = " B" Then
                            myfiles(2) = Math.Round(FileObject.Length / divider, 0) & ext
                        End If
                        If ext = " KB" Then
                            myfiles(2) = Math.Round(FileObject.Length / divider, 0) & ext
                        End If
                        If ext = " MB" Then
                            myfiles(2) = Math.Round(FileObject.Length / divider, 2) & ext
                        End If
                        myfiles(3) = FileObject.LastWriteTime
                        Dim lvi = New ListViewItem(myfiles)
                        ListView2.Items.Add(lvi)

                    Next

                End If

                ' The third folder is handled the same way as the second, with its rows appended
                ' last.
                If Directory.Exists("C:\DataExtracts\A2TransportQueue\") Then

                    Dim files() As String = Directory.GetFiles("C:\DataExtracts\A2TransportQueue\")

                    For Each foundFile As String In files

                        y = y + 1
                        Dim filestring As String = foundFile.Substring(foundFile.LastIndexOf("\") + 1)
                        Dim FileObject = My.Computer.FileSystem.GetFileInfo("C:\DataExtracts\A2TransportQueue\" & filestring)
                        Dim ext As String = " B"

                        If FileObject.Length >= 32 Then
                            ext = " KB"
                        End If
                        If FileObject.Length > 1048576 Then
                            ext = " MB"
                        End If

                        Dim divider As Integer = 1024

                        If FileObject.Length > 1024 Then
                            divider = 1024
                        End If
                        If FileObject.Length > 1048576 Then
                            divider = 1048576
                        End If

                        Dim rdate As String = FileObject.LastWriteTime.ToString("dd/MM/yyyy HH:mm:ss", Globalization.CultureInfo.InvariantCulture)
                        Dim rdateyear As String = rdate.Substring(6, 4)
                        Dim rdatemonth As String = rdate.Substring(3, 2)
                        Dim rdateday As String = rdate.Substring(0, 2)
                        Dim rdatehour As String = rdate.Substring(11, 2)
                        Dim rdateminute As String = rdate.Substring(14, 2)

                        Dim myfiles(4) As String
                        myfiles(0) = rdateyear & rdatemonth & rdateday & rdatehour & rdateminute
                        myfiles(1) = filestring
                        If ext = " B" Then
                            myfiles(2) = Math.Round(FileObject.Length / divider, 0) & ext
                        End If
                        If ext = " KB" Then
                            myfiles(2) = Math.Round(FileObject.Length / divider, 0) & ext
                        End If
                        If ext = " MB" Then
                            myfiles(2) = Math.Round(FileObject.Length / divider, 2) & ext
                        End If
                        myfiles(3) = FileObject.LastWriteTime
                        Dim lvi = New ListViewItem(myfiles)
                        ListView2.Items.Add(lvi)

                    Next

                End If
                ' When this block completes, it overwrites the label set by the extracts block
                ' above, so the button ends up showing the queue total y.
                Button16.Text = "A2 Queue " & "(" & y & ")"

            Catch ex As Exception

            End Try

        End If

        If TabControl2.SelectedTab Is filestabpage Then

            ' If the LOG item is in the list, selecting it first makes the ini selection a real
            ' change, so a selection-change event is raised for ini even when ini was already
            ' selected.
            ComboBoxini.SelectedItem = "A3DataClient.LOG"
            ComboBoxini.Text = "A3DataClient.ini"
            ComboBoxini.SelectedItem = "A3DataClient.ini"

        End If

        If TabControl2.SelectedTab Is sourceconfig Then

            ' Table loading runs only when apollomedrunning is True. Otherwise the tab shows
            ' whatever the combo and grid already held.
            If apollomedrunning = True Then

                ' The combo is cleared before loading so repeated visits do not duplicate names.
                sqlservercombo.Items.Clear()
                Button29.Visible = False
                filterlog.Visible = False
                notesgrid.Visible = False

                ' This local connection is separate from the form-level oCon, which the close
                ' below works on, so it is closed here once the table list is read.
                Dim oCon As SqlConnection
                Try
                    ' sqlserverstringpassword.Text is used as the whole connection string. A bad
                    ' string or an unreachable server throws here, and the empty catch leaves the
                    ' combo empty and notesgrid hidden.
                    oCon = New SqlConnection(sqlserverstringpassword.Text)
                    oCon.Open()

                    ' information_schema.tables has TABLE_CATALOG, TABLE_SCHEMA, TABLE_NAME and
                    ' TABLE_TYPE in that order, so Cells(2) below is the table name and the combo
                    ' fills alphabetically.
                    Dim oSQL = "SELECT * FROM information_schema.tables order by table_name asc"
                    Dim oCmd As SqlCommand
                    oCmd = New SqlCommand
                    oCmd.CommandText = oSQL
                    oCmd.CommandType = CommandType.Text
                    ' Five seconds: with this short limit, a slow server ends in the catch rather
                    ' than hanging the tab change.
                    oCmd.CommandTimeout = 5
                    oCmd.Connection = oCon
                    Dim oData = New DataTable
                    ' The whole result is loaded into a DataTable before binding, so the grid rows
                    ' already exist when the loop below reads them.
                    oData.Load(oCmd.ExecuteReader)
                    notesgrid.DataSource = oData
                    oCmd.Dispose()
                    oCmd = Nothing

                    For Each row As DataGridViewRow In notesgrid.Rows
                        sqlservercombo.Items.Add(row.Cells(2).Value.ToString())
                    Next

                    ' The grid is shown only after every name was added. A failure part way
                    ' through leaves it hidden.
                    notesgrid.Visible = True
                Catch ex As Exception
                Finally
                    ' oCon stays Nothing when the constructor threw, hence the check. Close runs
                    ' whether the query worked or not.
                    If oCon IsNot Nothing Then oCon.Close()
                End Try

                Try
                    ' Remove does nothing for a name that is not present, so an absent table
                    ' leaves the list unchanged. The job-runs entry is added last, after the
                    ' sorted names.
                    sqlservercombo.Items.Remove("Audit")
                    sqlservercombo.Items.Remove("DepartmentMap")
                    sqlservercombo.Items.Remove("OrganisationMap")
                    sqlservercombo.Items.Remove("PatientMap")
                    sqlservercombo.Items.Remove("UserMap")
                    sqlservercombo.Items.Remove("SchemaVersion")
                    sqlservercombo.Items.Add(".NET Job Runs Only")
                Catch ex As Exception

                End Try

                ' This selects only if a table of that name was loaded. Otherwise the current
                ' selection stays as it is. It comes after the removals: under Mono, removing an
                ' item above the selection selects the removed item and loads its table.
                sqlservercombo.SelectedItem = "SourceConfiguration"

            End If

        End If

        ' Any tab other than source configuration closes and disposes the form-level oCon. When
        ' oCon is Nothing, the resulting exception lands in the empty catch.
        If Not TabControl2.SelectedTab Is sourceconfig Then

            Try
                oCon.Close()
                oCon.Dispose()
            Catch
                ' nothing
            End Try

        End If

    End Sub

    Private Sub Button4_Click(sender As Object, e As EventArgs) Handles Button4.Click
        ' Pages are looked up by their Name key, so each string must match a tab page's Name
        ' property.
        TabControl2.SelectedTab = TabControl2.TabPages("maintabpage")
    End Sub

    Private Sub Button6_Click(sender As Object, e As EventArgs) Handles Button6.Click
        TabControl2.SelectedTab = TabControl2.TabPages("filestabpage")
    End Sub

    Private Sub Button7_Click(sender As Object, e As EventArgs) Handles Button7.Click
        TabControl2.SelectedTab = TabControl2.TabPages("extractstabpage")
    End Sub

    Private Sub Button8_Click(sender As Object, e As EventArgs)
        TabControl2.SelectedTab = TabControl2.TabPages("TabPage5")
    End Sub

    Private Sub Button9_Click(sender As Object, e As EventArgs) Handles Button9.Click
        ' Entry is gated on the sqlserver label containing "running" in any letter case. Otherwise
        ' only a warning naming sqlinstancefound is shown, and the current tab stays.
        If sqlserver.Text.ToLower.Contains("running") Then
            TabControl2.SelectedTab = TabControl2.TabPages("sourceconfig")
        Else
            MsgBox("Warning " & sqlinstancefound & " is not running, EDTV2 tables will not be accessible.", MsgBoxStyle.Information)
        End If
    End Sub

    Private Sub scrolltime_Tick(sender As Object, e As EventArgs) Handles scrolltime.Tick

        ' One-shot: the timer stops itself, then the caret moves to the end of TextBox2 so the
        ' newest text scrolls into view.
        scrolltime.Stop()
        TextBox2.Select(TextBox2.TextLength, 0)
        TextBox2.ScrollToCaret()
        TextBox2.Focus()

    End Sub

    Private Sub PictureBox14_Click(sender As Object, e As EventArgs)

        Try
            ' Starting a folder path opens it through the shell. Failures such as a missing folder
            ' are ignored.
            System.Diagnostics.Process.Start(sqloutputspath)
        Catch ex As Exception
            'nothing
        End Try

    End Sub

    Private Sub PictureBox15_Click(sender As Object, e As EventArgs)

        Try
            System.Diagnostics.Process.Start(progfilepath.Text & "selvoto\a2\client\queue\")
        Catch ex As Exception
            'nothing
        End Try

    End Sub

    Private Sub Button17_Click(sender As Object, e As EventArgs) Handles Button17.Click

        ' Reruns the tab handler for the current tab, which rebuilds its lists from disk or from
        ' the server.
        TabControl2_SelectedIndexChanged(sender, e)

    End Sub

    Private Sub postgresservice_Click(sender As Object, e As EventArgs) Handles postgresservice.Click

        ' When more than one matching service was found, nothing is stopped or started. A note is
        ' appended to errorslogged instead.
        If foundpostgresservices > 1 Then
            errorslogged = errorslogged & " - More than 1 PostGres Service is running, please manage the service status via Services.msc" & vbNewLine
            Exit Sub
        End If

        ' When the clinsys text contains the marker tested here, the service is left alone and
        ' only a note is logged.
        If Not clinsys.Text.ToLower.Contains("inps") Then

            Try

                ServiceController2.MachineName = Environment.MachineName
                ServiceController2.ServiceName = postgresservicenamefound
                ' Refresh discards the cached status, so the test below sees the service's current
                ' state.
                ServiceController2.Refresh()

                ' Any state other than Stopped, including pending ones, is offered for stopping.
                ' Only Stopped leads to Start.
                If Not ServiceController2.Status = ServiceControllerStatus.Stopped Then

                    If MsgBox("Are you sure you wish to Stop " & postgresservicenamefound & " Running?", MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
                        Try
                            ' Stop is not awaited. Processes whose lowercased names contain either
                            ' string are killed right after, whether or not the stop call
                            ' succeeded.
                            ServiceController2.Stop()
                        Catch ex As Exception
                            MsgBox("Error stopping: " & ex.Message)
                        End Try
                        Try
                            Dim allProcesses() As Process
                            allProcesses = Process.GetProcesses
                            ' The whole loop sits inside one Try, so the first process that cannot
                            ' be killed ends the loop and later matches keep running.
                            For Each tProcess As Process In allProcesses
                                If tProcess.ProcessName.ToLower.Contains("pg_ctl") Then
                                    tProcess.Kill()
                                End If
                                If tProcess.ProcessName.ToLower.Contains("postgres") Then
                                    tProcess.Kill()
                                End If
                            Next
                        Catch ex As Exception
                            'nothing 
                        End Try
                    End If

                Else

                    ' Start is not awaited. A failure here reaches the outer catch, which shows it.
                    ServiceController2.Start()

                End If

            Catch ex As Exception
                MsgBox(ex.Message)
            End Try

        Else

            errorslogged = errorslogged & " - INPS vision install detected - will not stop postgres service as its part of INPS" & vbNewLine

        End If

    End Sub

    Private Sub Label30_Click(sender As Object, e As EventArgs)

        Try
            ' Unlike the silent folder links above, an error from opening this folder is shown to
            ' the user.
            System.Diagnostics.Process.Start("C:\apolloshared\")
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try

    End Sub

    Private Sub Button25_Click(sender As Object, e As EventArgs) Handles Button25.Click
        TabControl2.SelectedTab = TabControl2.TabPages("installtabpage")
    End Sub

    Private Sub Label51_Click(sender As Object, e As EventArgs) Handles Label51.Click

        Try
            ' Opens the add/remove programs control panel applet by full path. Label9_Click starts
            ' the same applet by name instead.
            System.Diagnostics.Process.Start("C:\Windows\System32\appwiz.cpl")
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try

    End Sub

    Private Sub PictureBox2_Click_1(sender As Object, e As EventArgs) Handles PictureBox2.Click

        ' Timer1 is stopped before Form1_Load runs again on this same form instance.
        Timer1.Stop()
        Form1_Load(sender, e)

    End Sub

    Private Sub Button26_Click(sender As Object, e As EventArgs) Handles Button26.Click
        TabControl2.SelectedTab = TabControl2.TabPages("uninstalltabpage")
    End Sub

    Private Sub Button5_Click(sender As Object, e As EventArgs) Handles Button5.Click
        TabControl2.SelectedTab = TabControl2.TabPages("downloadstabpage")
    End Sub

    Private Sub Label9_Click(sender As Object, e As EventArgs)

        Try
            System.Diagnostics.Process.Start("appwiz.cpl")
        Catch ex As Exception
            'nothing
        End Try

    End Sub

    Private Sub PictureBox5_Click(sender As Object, e As EventArgs)

        ' Existence is checked first, and there is no Try, so a launch failure on an existing file
        ' reaches the caller.
        If System.IO.File.Exists(progfilepath.Text & "Selvoto\SQLSuite\appremsqlsuite.exe") Then

            System.Diagnostics.Process.Start(progfilepath.Text & "Selvoto\SQLSuite\appremsqlsuite.exe")

        End If

    End Sub

    Private Sub PictureBox4_Click(sender As Object, e As EventArgs)

        Try
            ' Windows paths ignore case, so this lowercase path reaches the same folder as the
            ' mixed-case paths used elsewhere.
            System.Diagnostics.Process.Start(progfilepath.Text & "selvoto\sqlsuite\a3dataclient.exe")
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try

    End Sub

    Private Sub PictureBox23_Click(sender As Object, e As EventArgs)

        Try
            Process.Start(sqloutputspath)
        Catch ex As Exception
            'nothing
        End Try

    End Sub

    Private Sub Label9_Click_1(sender As Object, e As EventArgs)

        Try
            Dim p = New Diagnostics.ProcessStartInfo
            p.UseShellExecute = True

            p.FileName = progfilepath.Text & "Selvoto\SQLSuite\appremsqlsuite.exe"
            p.WindowStyle = ProcessWindowStyle.Normal
            ' With UseShellExecute set, the runas verb asks Windows to start the program elevated.
            ' Declining the prompt raises an exception, which the catch shows.
            p.Verb = "runas"
            System.Diagnostics.Process.Start(p)

        Catch ex As Exception
            MsgBox(ex.Message)
        End Try

    End Sub

#End Region

End Class
