' Event handlers on Form1 for a support tool: they show and edit configuration and log files,
' start and stop Windows services and processes, launch installers and downloads, and run checks
' when the form closes. Picking an entry in ComboBoxini resolves a path into fileselected.Text,
' and savefilebutton later writes to or opens that same path, so a selection must come first.
' Several paths are built by joining progfilepath.Text with a relative path that has no leading
' separator, so that prefix must end with a backslash. ServiceController2 is shared by both
' service handlers, and each click sets its machine and service name again.
Imports System.IO
Imports System.IO.Compression
Imports System.Data.SqlClient
Imports System.ServiceProcess
Imports Microsoft.Win32

Partial Public Class Form1
    Inherits System.Windows.Forms.Form


    Private Sub Form1_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        ' The Load handler runs again before any label text below is read.
        Form1_Load(sender, e)

        ' Each stopped service adds one line to errorslogged. For example, if a3client and
        ' letoservice both read Stopped, the exit dialog shows two uppercased lines.
        If a3client.Text.Contains("Stopped") Then
            errorslogged = errorslogged & " - A3 Service Not Running" & vbNewLine
        End If
        If postgresservice.Text.Contains("Stopped") Then
            errorslogged = errorslogged & " - PostGres Service Not Running" & vbNewLine
        End If
        If regulatorservice.Text.Contains("Stopped") Then
            errorslogged = errorslogged & " - Regulator Service Not Running" & vbNewLine
        End If
        If letoservice.Text.Contains("Stopped") Then
            errorslogged = errorslogged & " - Evmeria Leto Service Not Running" & vbNewLine
        End If
        ' All installed report names are joined and lowercased, so the match ignores case and item
        ' boundaries.
        If String.Join(" ", installedreportslistbox.Items.Cast(Of Object)).ToLower.Contains("astrazeneca") Then
            errorslogged = errorslogged & " - ASTRAZENECA QUERY INSTALLED.  PLEASE SET A3 TO STANDALONE" & vbNewLine
        End If
        ' An empty log clears the dialog's text box, so no stale warnings from an earlier run are
        ' shown.
        If errorslogged <> "" Then exitform.TextBox1.Text = errorslogged.ToString.ToUpper Else exitform.TextBox1.Text = ""
        exitform.natcode.Text = natcode.Text
        exitform.Label1.Text = practicename.Text
        ' The main form is hidden while the exit dialog is shown modally. The dialog's Label3 then
        ' decides the outcome: "1" cancels closing, and any other value ends the process.
        Me.Hide()
        exitform.ShowDialog()
        If exitform.Label3.Text = "1" Then
            e.Cancel = True
        Else
            ' Errors while closing the connection are ignored, so End is always reached on this
            ' branch.
            Try
                oCon.Close()
                oCon.Dispose()
            Catch ex As Exception
            End Try
            End
        End If
    End Sub

    Private Sub guidinpostgres_MouseDoubleClick(sender As Object, e As MouseEventArgs) Handles guidinpostgres.MouseDoubleClick
        ' This only acts when the displayed GUID text contains a run of zeros.
        If guidinpostgres.Text.Contains("00000") Then
            If MsgBox("Leto GUID has been reset to all Zeros as precaution.  Do you wish to set this to NULL?", MsgBoxStyle.YesNo) = vbYes Then
                ' Processes whose image name matches the pattern are force-killed. The two-second
                ' pause gives them time to exit before the database is changed.
                Shell("taskkill /f /im apolloemisservice*", AppWinStyle.Hide, False)
                Threading.Thread.Sleep(2000)
                ' The UPDATE has no WHERE clause, so PR_GUID becomes null on every row of
                ' PRACTICE.
                postgresdetails(postgresconnectinstring, "UPDATE " & Chr(34) & "PRACTICE" & Chr(34) & " SET " & Chr(34) & "PR_GUID" & Chr(34) & " =null;")
                MsgBox("Leto GUID has been set to NULL.  Please make sure Leto GUID is reset before starting up Leto Service.", MsgBoxStyle.Information)
            End If
        End If
    End Sub


    Private Sub PictureBox11_Click(sender As Object, e As EventArgs) Handles PictureBox11.Click
        ' Any clipboard error, such as the clipboard being held by another process, is swallowed.
        Try
            Clipboard.Clear()
            Clipboard.SetText("PLACEHOLDER_CODE")
        Catch ex As Exception

        End Try
    End Sub


    ''' <summary>
    ''' Maps each display name to its full path by exact text match. A name not listed leaves
    ''' fileselected.Text unchanged, so the previously chosen file stays loaded.
    ''' </summary>
    Private Sub ComboBoxini_SelectedIndexChanged_1(sender As Object, e As EventArgs) Handles ComboBoxini.SelectedIndexChanged
        Try
            If ComboBoxini.Text = "EvmeriaDataCollection.SFTPSendService.Log" Then
                fileselected.Text = "C:\EvmeriaDataCollection\SFTPSendService\EvmeriaDataCollection.SFTPSendService.Log"
            End If

            If ComboBoxini.Text = "A3DataClient.ini" Then
                fileselected.Text = progfilepath.Text & "Apollosoft\A3\Practice1\A3DataClient.INI"
            End If
            If ComboBoxini.Text = "ReportEvents.xml" Then
                fileselected.Text = "C:\EvmeriaShared\EvmeriaSoft\AdHocFiles\reportEvents.xml"
            End If
            If ComboBoxini.Text = "EvmeriaDataCollection.SFTPSendService.exe.config" Then
                fileselected.Text = progfilepath.Text & "Apollosoft\Evmeria Data Collection - Practice Package (Client)\EvmeriaDataCollection.SFTPSendService.exe.config"
            End If
            If ComboBoxini.Text = "A3DataClient.LOG" Then
                fileselected.Text = progfilepath.Text & "Apollosoft\A3\Practice1\LogFiles\A3DataClient.LOG"
            End If
            If ComboBoxini.Text = "Evmeria.ini" Then
                fileselected.Text = "C:\EvmeriaShared\EvmeriaSoft\Evmeria.ini"
            End If
            If ComboBoxini.Text = "EvmeriaIMUpdate.log" Then
                fileselected.Text = "C:\apolloshared\EvmeriaIMUpdate.log"
            End If
            If ComboBoxini.Text = "ApUtilityConfig.ini" Then
                fileselected.Text = "C:\EvmeriaShared\EvmeriaSoft\ApUtilityConfig.INI"
            End If
            If ComboBoxini.Text = "SQSHosts.ini" Then
                fileselected.Text = "C:\windows\sqshosts.ini"
            End If
            If ComboBoxini.Text = "APSClient.ini" Then
                fileselected.Text = "C:\windows\apsclient.ini"
            End If
            If ComboBoxini.Text = "postgresql.conf" Then
                ' With LTEENABLED the fixed install folder is used; otherwise the path comes from
                ' postinstallpath.Text, which must not end with a backslash.
                If LTEENABLED = True Then
                    fileselected.Text = "C:\program files\postgresql\10\data\postgresql.conf"
                Else
                    fileselected.Text = postinstallpath.Text & "\data\postgresql.conf"
                End If
            End If
            If ComboBoxini.Text = "EvmeriaLogging.ini" Then
                fileselected.Text = "C:\windows\apollologging.ini"
            End If
            If ComboBoxini.Text = "Evmeria.Orpheus.Service.Regulator.exe.config" Then
                fileselected.Text = "C:\Program Files (x86)\Apollosoft\EDT\Evmeria.Orpheus.Service.Regulator.exe.config"
            End If
            If ComboBoxini.Text = "EvmeriaEMISService.exe.config" Then
                fileselected.Text = progfilepath.Text & "Evmeria Medical Systems Ltd\EvmeriaLeto\EvmeriaEMISService.exe.config"
            End If
            If ComboBoxini.Text = "EMISIM1BatchConfig.xml" Then
                fileselected.Text = "C:\Windows\System32\EMISIM1BatchConfig.xml"
            End If

        Catch ex As Exception
            fileselected.Text = "Select File"
            TextBox2.Text = "File Not Found!"
        End Try

        Try

            ' The extension test is case-insensitive. Non-XML files load as text into TextBox2 for
            ' editing, while XML files are rendered read-only in xmlbrowser and are edited
            ' elsewhere.
            If fileselected.Text.ToLower.Contains(".xml") = False Then

                TextBox2.BringToFront()
                savefilebutton.Text = "Save"

                If IO.File.Exists(fileselected.Text) Then

                    Dim iniText As New System.IO.StreamReader(fileselected.Text)

                    TextBox2.Text = iniText.ReadToEnd
                    iniText.Close()
                    TextBox2.Focus()

                    ' These comparisons are exact string matches against the same literals set
                    ' above, so changing a path above also requires changing it here. Only the
                    ' three log files start scrolltime.
                    If fileselected.Text = progfilepath.Text & "Apollosoft\A3\Practice1\LogFiles\A3DataClient.LOG" Then
                        scrolltime.Start()
                    End If

                    If fileselected.Text = "C:\EvmeriaDataCollection\SFTPSendService\EvmeriaDataCollection.SFTPSendService.Log" Then
                        scrolltime.Start()
                    End If

                    If fileselected.Text = "C:\apolloshared\EvmeriaIMUpdate.log" Then
                        scrolltime.Start()
                    End If

                Else
                    ' After a failed path lookup, fileselected.Text is "Select File", which never
                    ' exists on disk and so also ends up here.
                    TextBox2.Text = "File Not Found!"

                End If
            Else
                savefilebutton.Text = "Edit"
                xmlbrowser.BringToFront()
                xmlbrowser.Navigate(fileselected.Text)
            End If

        Catch ex As Exception

            TextBox2.Text = ""

        End Try
        ' Moving focus away from TextBox2 keeps the caret from sitting inside the loaded text.
        statustext.Focus()
    End Sub

    ''' <summary>
    ''' One handler serves both labels. The service name defaults to the regulatorservice one and is
    ''' replaced when letoservice was clicked.
    ''' </summary>
    Private Sub regulatorservice_Click_1(sender As Object, e As EventArgs) Handles regulatorservice.Click, letoservice.Click
        Try
            ServiceController2.MachineName = Environment.MachineName
            ServiceController2.ServiceName = "EvmeriaRegulator"
            If sender Is letoservice Then ServiceController2.ServiceName = "Evmeria Leto"
            ' Refresh is needed because Status is cached from the controller's last read.
            ServiceController2.Refresh()
            ' Any state other than Stopped, including pending or paused, is treated as running and
            ' gets a Stop. A failed Stop is silent, while a failed Start is reported.
            If ServiceController2.Status <> ServiceProcess.ServiceControllerStatus.Stopped Then
                Try
                    ServiceController2.Stop()
                Catch ex As Exception
                End Try
            Else
                ServiceController2.Start()
            End If
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub

    Private Sub a3client_Click_1(sender As Object, e As EventArgs) Handles a3client.Click
        Try
            ServiceController2.MachineName = Environment.MachineName
            ServiceController2.ServiceName = "A3Client"
            ServiceController2.Refresh()
            ' Stop and the process kill share one Try. If Stop throws, the leftover a2client and
            ' a3data processes are not killed.
            If ServiceController2.Status <> ServiceProcess.ServiceControllerStatus.Stopped Then
                Try
                    ServiceController2.Stop()
                    Try
                        Dim p() As Process
                        p = Process.GetProcesses()
                        For Each pro As Process In p
                            If pro.ProcessName.ToLower.Contains("a2client") Then pro.Kill()
                            If pro.ProcessName.ToLower.Contains("a3data") Then pro.Kill()
                        Next
                    Catch ex As Exception

                    End Try
                Catch ex As Exception
                End Try
            Else
                ServiceController2.Start()
            End If
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub

    Private Sub savefilebutton_Click(sender As Object, e As EventArgs) Handles savefilebutton.Click
        ' The prompt appears before the empty-selection check, so with nothing selected the user
        ' is asked first and then told no file is selected.
        If MsgBox("Are you sure you to update the " & ComboBoxini.SelectedItem & "?", MsgBoxStyle.YesNo) = vbYes Then
            Try
                If ComboBoxini.Text.Trim = "" Then
                    MsgBox("No File Selected")
                    Exit Sub
                End If

                ' XML files are opened in Notepad for editing rather than written from TextBox2.
                If fileselected.Text.ToLower.Contains(".xml") Then

                    Process.Start("Notepad.Exe", fileselected.Text)


                Else
                    Threading.Thread.Sleep(1000)
                    ' StreamWriter with only a path overwrites the whole file and writes UTF-8
                    ' without a byte order mark.
                    Dim writefile As New StreamWriter(fileselected.Text)
                    ' Every save, whatever the file, rewrites the exact text
                    ' "PollServerMinutes=360" as "PollServerMinutes=120". Any other value is left
                    ' as typed.
                    writefile.Write(TextBox2.Text.Replace("PollServerMinutes=360", "PollServerMinutes=120"))
                    writefile.Close()

                    Timer6.Start()
                End If
            Catch ex As Exception
                MsgBox(ex.Message)
                TextBox2.Text = ""
            End Try
        End If
    End Sub

    Private Sub tasksrunning_MouseDoubleClick(sender As Object, e As MouseEventArgs) Handles tasksrunning.MouseDoubleClick
        ' Timer1 is paused while the prompt is open and restarted at the end, even when the user
        ' answers No, the kill fails or no process is selected.
        Timer1.Stop()
        If tasksrunning.SelectedItem IsNot Nothing AndAlso MsgBox("Do you wish to stop the process " & tasksrunning.SelectedItem.ToString & "?", MsgBoxStyle.YesNo) = vbYes Then
            Try
                Dim p() As Process
                p = Process.GetProcesses()
                For Each pro As Process In p
                    ' The match is a case-sensitive substring test. Selecting "note" would kill
                    ' every process whose name contains it, and one failing Kill ends the loop.
                    If pro.ProcessName.Contains(tasksrunning.SelectedItem) Then
                        pro.Kill()
                    End If
                Next
                Threading.Thread.Sleep(1000)
                Try
                    ' As a second pass, taskkill force-stops the image named after the selection,
                    ' with quotes removed and ".exe" added. For example, notepad becomes
                    ' "notepad.exe".
                    Shell("taskkill /s " & Environment.MachineName & " /f /im """ & tasksrunning.SelectedItem.ToString.Replace(Chr(34), "") & ".exe" & Chr(34), AppWinStyle.MinimizedFocus, False)
                Catch ex As Exception

                End Try



            Catch ex As Exception
            End Try
        End If
        Timer1.Start()
    End Sub

    Private Sub Hammerbutton_Click_1(sender As Object, e As EventArgs) Handles Hammerbutton.Click
        Try
            Dim filesno As Integer = 0
            ' Subitem 1 of each row holds a file name that is appended directly to sqloutputspath.
            ' The first missing file stops the loop, and the count message is then skipped.
            For Each i In ListView1.Items
                filesno = filesno + 1
                File.SetCreationTime(sqloutputspath & i.subitems(1).text, Now)
                File.SetLastWriteTime(sqloutputspath & i.subitems(1).text, Now)
            Next
            MsgBox(filesno & " files hammered")
            ' Re-running the tab handler reloads the list so it shows the new timestamps.
            TabControl2_SelectedIndexChanged(sender, e)
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
        ' The three DLLs are registered even if the timestamp pass failed. Shell does not wait, so
        ' regsvr32 may still be running when this method returns.
        Try
            Shell("regsvr32 " & Chr(34) & "C:\Program Files (x86)\Apollosoft\SQLSuite\PreprocessorGetCSV.dll" & Chr(34), AppWinStyle.Hide, False)
            Shell("regsvr32 " & Chr(34) & "C:\Program Files (x86)\Apollosoft\SQLSuite\SQLSuiteEventLib.dll" & Chr(34), AppWinStyle.Hide, False)
            Shell("regsvr32 " & Chr(34) & "C:\Program Files (x86)\Apollosoft\A2\Common\A2SecurityLib.dll" & Chr(34), AppWinStyle.Hide, False)

        Catch ex As Exception

        End Try
    End Sub
    Private Sub Button12_Click(sender As Object, e As EventArgs) Handles Button12.Click
        If TextBox21.Text <> "" Then MsgBox(TextBox21.Text)

    End Sub

    Private Sub Label3_MouseEnter(sender As Object, e As EventArgs) Handles Label3.MouseEnter
        Label3.ForeColor = Color.FromArgb(91, 192, 222)

    End Sub

    Private Sub Label3_MouseLeave(sender As Object, e As EventArgs) Handles Label3.MouseLeave
        Label3.ForeColor = Color.LightGray
    End Sub

    Private Sub Label3_Click_1(sender As Object, e As EventArgs) Handles Label3.Click
        Try
            Process.Start("C:\leto install\SQLEXPR_x86_ENU.exe")

        Catch ex As Exception

        End Try
        ' Each installer has its own Try, so a missing first one does not stop the second from
        ' being launched.
        Try
            Process.Start("C:\leto install\SQLEXPR_x64_ENU.exe")

        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Shows the size of the file being downloaded in whole MiB. Math.Round rounds halves to even,
    ''' so 2,621,440 bytes (2.5 MiB) shows as 2, and 3.5 MiB shows as 4.
    ''' </summary>
    Private Sub downloadtimer_Tick(sender As Object, e As EventArgs)
        Dim mynewfile As New System.IO.FileInfo(downloadpath & downloadfilename)

        Dim size As Long = Math.Round(mynewfile.Length / 1024 / 1024)
        statustext.Text = size.ToString
        statustext.Refresh()
    End Sub
    Private Sub ListBox1_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ListBox1.SelectedIndexChanged
        Try
            ' Entries without ".exe" are passed straight to Process.Start, which opens them with
            ' their shell association. Entries with ".exe" are downloaded instead.
            If ListBox1.SelectedItem.ToString.Contains(".exe") = False Then
                Process.Start(ListBox1.SelectedItem.ToString)
            Else
                remoteUri = ListBox1.SelectedItem.ToString

                Try
                    ' The file name is the text after the last "/". If there is no slash,
                    ' LastIndexOf returns -1 and the whole entry is used.
                    downloadfilename = remoteUri.ToString.Substring(remoteUri.ToString.LastIndexOf("/") + 1)

                    ' The lowercase test blocks any download whose name contains "imupdate" while
                    ' LTEENABLED is set.
                    If LTEENABLED = True AndAlso downloadfilename.ToString.ToLower.Contains("imupdate") Then
                        MsgBox("This Patch is Not for LTE Solution.  No Need to run it.", MsgBoxStyle.Exclamation)
                        Exit Sub

                    End If

                    downloadrunner(remoteUri, downloadpath, downloadfilename)
                Catch ex As Exception

                End Try

            End If
        Catch ex As Exception

        End Try

    End Sub
    Private Sub ListBox3_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ListBox3.SelectedIndexChanged
        ' ListBox3 mirrors ListBox1 by index, so both lists must hold their entries in the same
        ' order.
        ListBox1.SelectedIndex = ListBox3.SelectedIndex
        ' Clearing the selection lets the same entry be picked again. It also fires this handler
        ' with index -1, which deselects ListBox1, and ListBox1's handler then swallows the null
        ' selection in its own Try.
        ListBox3.ClearSelected()
    End Sub

    Private Sub A3details_MouseDoubleClick(sender As Object, e As MouseEventArgs) Handles A3details.MouseDoubleClick
        If MsgBox("Stop A3, set next connection to 5 minutes from now and restart A3?", MsgBoxStyle.YesNo) = vbYes Then
            Dim a3inifile As String = ""

            Try
                Dim p() As Process
                p = Process.GetProcesses()
                For Each pro As Process In p
                    If pro.ProcessName.ToLower.Contains("a2client") Then pro.Kill()
                    If pro.ProcessName.ToLower.Contains("a3data") Then pro.Kill()
                Next
            Catch ex As Exception

            End Try
            ' The two-second pause gives the killed processes time to release the ini before it is
            ' read and rewritten.
            Threading.Thread.Sleep(2000)
            Try
                Dim iniText As New System.IO.StreamReader(progfilepath.Text & "Apollosoft\A3\Practice1\A3DataClient.INI")
                TextBox12.Text = iniText.ReadToEnd
                iniText.Close()

                For Each line In TextBox12.Lines
                    ' Any line containing NextConnection is replaced whole. The date is formatted
                    ' with the current culture, so at 14:00 it becomes today's date with 14:05:00.
                    If line.Contains("NextConnection") Then line = "NextConnection=" & Now.AddMinutes(5)
                    ' Each line gets vbNewLine, so the rewritten file always ends with a line
                    ' break.
                    a3inifile = a3inifile & line & vbNewLine
                Next
            Catch ex As Exception
                MsgBox(ex.Message)
            End Try
            Try
                ' An ini that could not be read is not written over.
                If a3inifile <> "" Then
                    Dim writefile As New StreamWriter(progfilepath.Text & "Apollosoft\A3\Practice1\A3DataClient.INI")
                    writefile.Write(a3inifile)
                    writefile.Close()
                End If
            Catch ex As Exception
                MsgBox(ex.Message)
                ' Clearing the text suppresses the success message below.
                a3inifile = ""
            End Try
            Threading.Thread.Sleep(2000)
            ' A3 is started again whether or not the rewrite succeeded; success is reported only
            ' when it did.
            Shell("sc start a3client", AppWinStyle.Hide, False)
            If a3inifile <> "" Then MsgBox("Next Connection for A3 set for 5 Mins from now", MsgBoxStyle.Information)
        End If


    End Sub

    Private Sub ComboBox4_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ComboBox4.SelectedIndexChanged
        ' Only the exact item "LETO" shows the install panel, while any item containing "LTE"
        ' shows Panel1 and copies its text to Label43. Other items change nothing.
        If ComboBox4.SelectedItem = "LETO" Then
            letoinstallpanel.Visible = True
            letoinstallpanel.BringToFront()
            Panel1.Visible = False
        End If

        If ComboBox4.SelectedItem.ToString.Contains("LTE") Then
            Label43.Text = ComboBox4.SelectedItem
            letoinstallpanel.Visible = False
            Panel1.Visible = True
            Panel1.BringToFront()
        End If
    End Sub

    Private Sub Label74_Click(sender As Object, e As EventArgs) Handles Label74.Click

        Try
            Dim myProcessInfo As New ProcessStartInfo
            myProcessInfo.UseShellExecute = True
            myProcessInfo.FileName = progfilepath.Text & "Apollosoft\SQLSuite\appremsqlsuite.exe"
            myProcessInfo.WindowStyle = ProcessWindowStyle.Normal
            ' With UseShellExecute, the runas verb triggers an elevation prompt. Declining it
            ' throws, and the message is shown here.
            myProcessInfo.Verb = "runas"
            Process.Start(myProcessInfo)
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try

    End Sub

    Private Sub Label67_Click(sender As Object, e As EventArgs) Handles Label67.Click

        ' Same elevated launch as Label74, but a declined prompt or missing file is ignored
        ' without any message.
        Try
            Dim myProcessInfo As New ProcessStartInfo
            myProcessInfo.UseShellExecute = True
            myProcessInfo.FileName = "C:\Leto Install\LETO-EMISServiceConfigUpdate.exe"
            myProcessInfo.WindowStyle = ProcessWindowStyle.Normal
            myProcessInfo.Verb = "runas"
            Process.Start(myProcessInfo)
        Catch ex As Exception

        End Try


    End Sub

    Private Sub PictureBox29_Click(sender As Object, e As EventArgs) Handles PictureBox29.Click
        ' Opens the address in the default browser.
        Process.Start("https://www.vendor.example/")
    End Sub


End Class
