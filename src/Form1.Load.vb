' Runs the window's startup checks and then keeps its status display current on timers. Load calls
' a fixed chain of setup routines in order; they share form fields such as errorslogged,
' exportpath, LTEENABLED and the service names that the timers read later. Several steps test
' LTEENABLED to choose between the two kinds of installation. Each problem found is added as a
' line to errorslogged, and any non-empty value shows a warning picture, both at the end of load
' and on every Timer3 tick. Timer1 repeatedly refreshes service states, a filtered list of running
' processes, and the size and modification time of the export folder.
Imports System.Drawing.Imaging
Imports System.Net.NetworkInformation
Imports System.IO
Imports Microsoft.Win32
Imports System.Threading
Imports System.ServiceProcess
Imports System.Data.SqlClient
Imports Npgsql
Imports System.Xml
Imports Evmeria.Orpheus.IM1.BaseControl

Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Runs at most once per form instance, guarded by clearonce. clearonce is set even when both
    ''' Try blocks fail, so there is no retry. The batch file is written from deltempstuff only when
    ''' it does not already exist, so later changes to that text never reach a file that is already
    ''' on disk.
    ''' </summary>
    Public Sub cleartempfilesonce()
        If clearonce = False Then

            Try
                If Not File.Exists("C:\tempclean.bat") Then
                    Dim sw As New StreamWriter("C:\tempclean.bat")
                    sw.Write(deltempstuff.Text)
                    sw.Close()
                End If
                ' Shell starts the process and returns without waiting. The batch file and the
                ' regsvr32 calls below therefore run alongside the rest of Form1_Load.
                Shell("C:\tempclean.bat", AppWinStyle.Hide)

            Catch ex As Exception
            End Try

            Try
                ' Each registration runs in a hidden window. An exception on one line skips the
                ' remaining registrations in this block, but not the line that sets clearonce.
                Shell("regsvr32 ""C:\Program Files (x86)\Apollosoft\SQLSuite\PreprocessorGetCSV.dll""", AppWinStyle.Hide)
                Shell("regsvr32 ""C:\Program Files (x86)\Apollosoft\SQLSuite\SQLSuiteEventLib.dll""", AppWinStyle.Hide)
                Shell("regsvr32 ""C:\Program Files (x86)\Apollosoft\A2\Common\A2SecurityLib.dll""", AppWinStyle.Hide)
            Catch ex As Exception

            End Try
            clearonce = True
        End If
    End Sub

    ''' <summary>
    ''' Later steps read fields that earlier steps set. For example, regulatorversion and porttests
    ''' add to errorslogged before it is tested below, and emisim1orexaexportpath sets exportpath,
    ''' which every Timer1 tick reads.
    ''' </summary>
    Private Sub Form1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        createpostgresdllsandisableservices()
        servicesfound()
        hideandshowformthings()
        getprogfilepath()
        checkpermissionsanddiskspace()
        getip()
        getpostypass()
        cleartempfilesonce()
        login()
        readlogandinifiles()
        letosoftwarecheck()
        postgresscripts()
        ' LTEENABLED True skips the SQL Server scripts here. The same flag also decides what
        ' porttests, regulatorversion and obtaindotnetqueryinstalled do.
        If LTEENABLED = False Then
            sqlserverformloadscripts()
        End If

        ' The timers can start before the remaining steps because Windows Forms only delivers
        ' timer ticks on the UI thread once this handler has returned. Every later step, including
        ' setting exportpath, finishes before the first tick.
        Timer1.Start()
        Timer3.Start()
        versionchecker()
        hideleto64bitstuff()
        windows10error()
        hostorganisationcheck()
        tppdataloadcheck()
        returntoformstatus()
        downloadlinks()
        xmlreader()
        obtaindotnetqueryinstalled()
        createfolders()
        porttests()
        emisim1orexaexportpath()
        regulatorversion()

        ' The match ignores case, so "IM1" and "im1" both set startdotnetcheck.
        If clinsys.Text.ToLower.Contains("im1") Then
            startdotnetcheck = True
        End If
        If errorslogged <> "" Then
            PictureBox25.Visible = True
        End If
        installiomessage.Text = "[IP " & gatewaypracip.Text & "] " + vbNewLine + "[DOM/HOST " & Environment.UserDomainName & "\" & Environment.MachineName & " ]" + vbNewLine
    End Sub
    ''' <summary>
    ''' Takes only the first subfolder returned by GetDirectories, whose order the API does not
    ''' promise. If the root folder is missing or has no subfolders, exportpath keeps whatever value
    ''' it had before.
    ''' </summary>
    Public Sub emisim1orexaexportpath()

        Try
            For Each foundFile As String In Directory.GetDirectories("C:\EMISIM1Data\")
                exportpath = foundFile
                Exit For
            Next
        Catch ex As Exception
        End Try
    End Sub
    Public Sub regulatorversion()
        Try
            If LTEENABLED = False Then
                If Not FileVersionInfo.GetVersionInfo("C:\Program Files (x86)\Apollosoft\EDT\Evmeria.Orpheus.Service.Regulator.exe").FileVersion.Contains("1.20") Then
                    errorslogged = errorslogged & "Please Download and Run EvmeriaRegulatorTLS12Update.exe. The Link is on Downloads Tab." & vbNewLine
                End If
            End If
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Both indicators start as red crosses and turn into ticks only when IsPortOpen confirms the
    ''' port. The first host is tested only when LTEENABLED is True, while the port 443 test always
    ''' runs. Each failure adds one line to errorslogged.
    ''' </summary>
    Public Sub porttests()

        PictureBox24.Image = My.Resources.Red_Battle_X
        PictureBox22.Image = My.Resources.Red_Battle_X

        ' Both flags start False. An exception thrown by IsPortOpen therefore skips the assignment
        ' and is reported as an unreachable port.
        Dim regulatoroutbound As Boolean
        Dim awsoutboundfromedt As Boolean

        If LTEENABLED = True Then

            Try
                Dim myPort As Integer = 22
                Dim myHost As String = "provider.emishealthinsights.co.uk"

                If IsPortOpen(myHost, myPort) Then
                    PictureBox24.Image = My.Resources._20070211135919_Green_tick
                    regulatoroutbound = True
                End If
            Catch
            End Try

            If regulatoroutbound = False Then
                errorslogged = errorslogged & "Cannot connect outbound to provider.emishealthinsights.co.uk on Port 22" & vbNewLine
            End If

        End If

        Try

            Dim myPort As Integer = 443
            Dim myHost As String = "sftp.vendor-cloud.example"

            If IsPortOpen(myHost, myPort) Then
                PictureBox22.Image = My.Resources._20070211135919_Green_tick
                awsoutboundfromedt = True
            End If
        Catch
        End Try
        If awsoutboundfromedt = False Then
            errorslogged = errorslogged & "Cannot connect outbound to sftp.vendor-cloud.example on Port 443" & vbNewLine
        End If
    End Sub

    ''' <summary>
    ''' Each folder is created in its own Try. A failure on one path, such as missing rights, does
    ''' not stop the other from being created. An existing folder is left as it is.
    ''' </summary>
    Public Sub createfolders()
        Try
            If Not Directory.Exists("C:\Windows\System32\config\systemprofile\Desktop") Then
                Directory.CreateDirectory("C:\Windows\System32\config\systemprofile\Desktop")
            End If
        Catch ex As Exception

        End Try

        Try
            If Not Directory.Exists("C:\Windows\SysWOW64\config\systemprofile\Desktop") Then

                Directory.CreateDirectory("C:\Windows\SysWOW64\config\systemprofile\Desktop")
            End If
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' LIKE '%]%' matches any ControlSource name that contains a closing square bracket. The query
    ''' runs only when LTEENABLED is False, so otherwise edtv2result keeps its previous value.
    ''' </summary>
    Public Sub obtaindotnetqueryinstalled()
        If LTEENABLED = False Then
            edtv2result = updateedtv2sql("SELECT Name FROM [EDTV2].[dbo].[ControlSource] where Name like '%]%'")
        End If
    End Sub
    ''' <summary>
    ''' Rebuilds ComboBox3 with one fixed first entry, then adds each distinct, non-empty, trimmed
    ''' targetURL attribute found on successive start elements in the report events file. Setting
    ''' XmlResolver to Nothing on both readers stops them from fetching external references.
    ''' </summary>
    Public Sub xmlreader()
        ComboBox3.Items.Clear()
        ComboBox3.Items.Add("vendor-cloud.example")

        Dim myXmlTextReader As XmlTextReader = Nothing
        Try

            Dim Found() As String, i As Integer
            Dim Objdoc As New XmlDocument
            Objdoc.XmlResolver = Nothing
            Dim Filepath As String = "C:\EvmeriaShared\EvmeriaSoft\AdHocFiles\reportEvents.xml"
            Objdoc.Load(Filepath)
            ' The document is loaded only to count the root's children, which sizes the array.
            ' With zero children, Found(0) throws into the Catch.
            Dim count As Integer = Objdoc.DocumentElement.ChildNodes.Count
            Filepath = Nothing
            'Creates an XmlTextReader to read from a file.
            myXmlTextReader = New XmlTextReader("C:\EvmeriaShared\EvmeriaSoft\AdHocFiles\reportEvents.xml")
            myXmlTextReader.XmlResolver = Nothing
            myXmlTextReader.WhitespaceHandling = WhitespaceHandling.None
            'Read and skip the XML declaration.
            myXmlTextReader.Read()
            ' This assumes the file begins with a declaration followed directly by the root
            ' element. The first Read lands on the declaration, this one on the root, and the Read
            ' before the loop on the root's first child.
            myXmlTextReader.Read()
            'Read to a desired element in the reader.
            ReDim Found(count - 1)
            myXmlTextReader.Read()
            ' After each element, the loop reads one node ahead and stops as soon as the next
            ' content is not a start element, for example the root's closing tag. i therefore
            ' counts elements visited, not URLs added.
            Do While (myXmlTextReader.EOF = False)
                ' GetAttribute returns Nothing for an element without targetURL. Trim turns that
                ' into an empty string, and the test below then skips it.
                Found(i) = Trim(myXmlTextReader.GetAttribute("targetURL"))
                If Found(i) <> "" Then
                    If Not ComboBox3.Items.Contains(Found(i)) Then
                        ComboBox3.Items.Add(Found(i))
                    End If
                End If
                myXmlTextReader.Read() 'Read the next node.
                If myXmlTextReader.IsStartElement = False Then
                    Exit Do
                End If
                i = i + 1
            Loop
            myXmlTextReader.Close()
            myXmlTextReader = Nothing
        Catch ex As Exception
            ' Entries added before an exception remain in ComboBox3; the reader is only closed
            ' here.
            If myXmlTextReader IsNot Nothing Then myXmlTextReader.Close()
        End Try
    End Sub

    ''' <summary>
    ''' This handler only ever shows the picture and never hides it. Once errorslogged has been
    ''' non-empty, the warning stays visible for the life of the form.
    ''' </summary>
    Private Sub Timer3_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles Timer3.Tick
        If errorslogged <> "" Then
            PictureBox25.Visible = True
        End If
    End Sub

    ''' <summary>
    ''' Every tick uses the single ServiceController1, pointing it at one service after another.
    ''' Each service is checked in its own Try, so one failure leaves the other labels updating.
    ''' Running shows PaleGreen, any other status shows LightCoral, and an exception (for example, a
    ''' service that is not installed) shows grey with "N/A".
    ''' </summary>
    Private Sub Timer1_Tick_1(ByVal sender As Object, ByVal e As EventArgs) Handles Timer1.Tick

        ' The label is reset at the start of each tick. It then reflects only the processes found
        ' during this tick's scan below.
        sqsrunner.Text = "SQSRUNNER NOT RUNNING"
        sqsrunner.ForeColor = Color.PaleVioletRed

        'check services
        Try
            ' Because the controller is shared, the machine and service names must be set and
            ' Refresh called before Status is read. Without Refresh, a cached status from an
            ' earlier service could be shown.
            ServiceController1.MachineName = Environment.MachineName
            ServiceController1.ServiceName = "EvmeriaGuardian"
            ServiceController1.Refresh()

            If ServiceController1.Status <> ServiceProcess.ServiceControllerStatus.Running Then
                apolloguardian.ForeColor = Color.LightCoral
                apolloguardian.Text = "EvmeriaGuardian - " & ServiceController1.Status.ToString
            Else
                apolloguardian.ForeColor = Color.PaleGreen
                apolloguardian.Text = "EvmeriaGuardian - " & ServiceController1.Status.ToString
            End If

        Catch ex As Exception
            apolloguardian.ForeColor = Color.FromArgb(70, 76, 83)
            apolloguardian.Text = "EvmeriaGuardian N/A"
        End Try
        'check services
        Try
            ServiceController1.MachineName = Environment.MachineName
            ServiceController1.ServiceName = "Evmeria Leto"
            ServiceController1.Refresh()

            If ServiceController1.Status <> ServiceProcess.ServiceControllerStatus.Running Then
                letoservice.ForeColor = Color.LightCoral
                letoservice.Text = "Evmeria Leto - " & ServiceController1.Status.ToString
            Else
                letoservice.ForeColor = Color.PaleGreen
                letoservice.Text = "Evmeria Leto - " & ServiceController1.Status.ToString
            End If

        Catch ex As Exception
            letoservice.ForeColor = Color.FromArgb(70, 76, 83)
            letoservice.Text = "Evmeria Leto N/A"

        End Try
        'check services
        Try
            ServiceController1.MachineName = Environment.MachineName
            ServiceController1.ServiceName = "A3Client"
            ServiceController1.Refresh()

            If ServiceController1.Status <> ServiceProcess.ServiceControllerStatus.Running Then
                a3client.ForeColor = Color.LightCoral
                a3client.Text = "A3Client - " & ServiceController1.Status.ToString
            Else
                a3client.ForeColor = Color.PaleGreen
                a3client.Text = "A3Client - " & ServiceController1.Status.ToString
            End If

        Catch ex As Exception
            a3client.ForeColor = Color.FromArgb(70, 76, 83)
            a3client.Text = "A3Client N/A"

        End Try
        'check services
        Try
            ServiceController1.MachineName = Environment.MachineName
            ' The result also sets apollomedrunning: True only when the service is Running, and
            ' False for any other status or an exception.
            ServiceController1.ServiceName = sqlinstancefound
            ServiceController1.Refresh()

            If ServiceController1.Status <> ServiceProcess.ServiceControllerStatus.Running Then
                sqlserver.ForeColor = Color.LightCoral
                sqlserver.Text = sqlinstancefound & " - " & ServiceController1.Status.ToString
                apollomedrunning = False
            Else
                sqlserver.ForeColor = Color.PaleGreen
                sqlserver.Text = sqlinstancefound & " - " & ServiceController1.Status.ToString
                apollomedrunning = True
            End If

        Catch ex As Exception
            sqlserver.ForeColor = Color.FromArgb(70, 76, 83)
            sqlserver.Text = sqlinstancefound & " N/A"
            apollomedrunning = False
        End Try

        'check services
        Try
            ServiceController1.MachineName = Environment.MachineName
            ServiceController1.ServiceName = "EvmeriaRegulator"
            ServiceController1.Refresh()

            If ServiceController1.Status <> ServiceProcess.ServiceControllerStatus.Running Then
                regulatorservice.ForeColor = Color.LightCoral
                regulatorservice.Text = "EvmeriaRegulator - " & ServiceController1.Status.ToString
            Else
                regulatorservice.ForeColor = Color.PaleGreen
                regulatorservice.Text = "EvmeriaRegulator - " & ServiceController1.Status.ToString
            End If

        Catch ex As Exception
            regulatorservice.ForeColor = Color.FromArgb(70, 76, 83)
            regulatorservice.Text = "EvmeriaRegulator N/A"

        End Try
        'check services

        Try
            ' With zero or one service found, the stored service name is checked and
            ' postgresrunning is set. With two or more, a green "multi" message is shown without
            ' checking, and postgresrunning keeps its previous value.
            If foundpostgresservices <= 1 Then


                ServiceController1.MachineName = Environment.MachineName
                ServiceController1.ServiceName = postgresservicenamefound
                ServiceController1.Refresh()

                If ServiceController1.Status <> ServiceProcess.ServiceControllerStatus.Running Then
                    postgresservice.ForeColor = Color.LightCoral
                    postgresservice.Text = postgresservicenamefound & " - " & ServiceController1.Status.ToString
                    postgresrunning = False
                Else
                    postgresservice.ForeColor = Color.PaleGreen
                    postgresservice.Text = postgresservicenamefound & " - " & ServiceController1.Status.ToString
                    postgresrunning = True
                End If
            Else
                postgresservice.ForeColor = Color.PaleGreen
                postgresservice.Text = "Multi PostGres Services Found"
            End If

        Catch ex As Exception
            postgresservice.ForeColor = Color.FromArgb(70, 76, 83)
            postgresservice.Text = "PostgreSQL N/A"
            postgresrunning = False
        End Try

        'check services
        Try
            ServiceController1.MachineName = Environment.MachineName
            ServiceController1.ServiceName = "EvmeriaDataCollection"
            ServiceController1.Refresh()

            If ServiceController1.Status <> ServiceProcess.ServiceControllerStatus.Running Then
                apollodatacollect.ForeColor = Color.LightCoral
                apollodatacollect.Text = "EvmeriaDataCollection - " & ServiceController1.Status.ToString
            Else
                apollodatacollect.ForeColor = Color.PaleGreen
                apollodatacollect.Text = "EvmeriaDataCollection - " & ServiceController1.Status.ToString
            End If

        Catch ex As Exception
            apollodatacollect.ForeColor = Color.FromArgb(70, 76, 83)
            apollodatacollect.Text = "EvmeriaDataCollection N/A"

        End Try

        'track specific processes
        Try
            ' Each process whose lowercase name contains any of the listed fragments is added
            ' once; the Contains checks stop duplicates when several rules match. The current
            ' selection is saved before Clear and restored afterwards if the same name is still
            ' listed.
            Dim processes() As System.Diagnostics.Process = System.Diagnostics.Process.GetProcesses
            Dim selectedtask = tasksrunning.SelectedItem
            tasksrunning.Items.Clear()
            For Each p As Process In processes

                If p.ProcessName.ToLower.Contains("windowsshutdowndetection") Then
                    If Not tasksrunning.Items.Contains(p.ProcessName) Then
                        tasksrunning.Items.Add(p.ProcessName)
                    End If
                End If
                If p.ProcessName.ToLower.Contains("a3data") Then
                    If Not tasksrunning.Items.Contains(p.ProcessName) Then
                        tasksrunning.Items.Add(p.ProcessName)
                    End If
                End If

                If p.ProcessName.ToLower.Contains("apemis") Then
                    If Not tasksrunning.Items.Contains(p.ProcessName) Then
                        tasksrunning.Items.Add(p.ProcessName)
                    End If
                End If

                If p.ProcessName.ToLower.Contains("a2client") Then
                    If Not tasksrunning.Items.Contains(p.ProcessName) Then
                        tasksrunning.Items.Add(p.ProcessName)
                    End If
                End If
                If p.ProcessName.ToLower.Contains("aputil") Then
                    If Not tasksrunning.Items.Contains(p.ProcessName) Then
                        tasksrunning.Items.Add(p.ProcessName)
                    End If
                End If
                If p.ProcessName.ToLower.Contains("apsser") Then
                    If Not tasksrunning.Items.Contains(p.ProcessName) Then
                        tasksrunning.Items.Add(p.ProcessName)
                    End If
                End If
                ' This rule also adds the update processes handled at the end of the loop. The
                ' Contains check there then finds them already listed.
                If p.ProcessName.ToLower.Contains("evmeria") Then
                    If Not tasksrunning.Items.Contains(p.ProcessName) Then
                        ' Processes whose names contain "telrono" are never listed.
                        If p.ProcessName.ToLower.Contains("telrono") Then
                        Else
                            tasksrunning.Items.Add(p.ProcessName)
                        End If
                    End If
                End If
                If p.ProcessName.ToLower.Contains("apprem") Then
                    If Not tasksrunning.Items.Contains(p.ProcessName) Then
                        tasksrunning.Items.Add(p.ProcessName)
                    End If
                End If
                If p.ProcessName.ToLower.Contains("csdispatch") Then
                    If Not tasksrunning.Items.Contains(p.ProcessName) Then
                        tasksrunning.Items.Add(p.ProcessName)
                    End If
                End If

                If p.ProcessName.ToLower.Contains("pg_ctl") Then
                    If Not tasksrunning.Items.Contains(p.ProcessName) Then
                        tasksrunning.Items.Add(p.ProcessName)
                    End If
                End If
                If p.ProcessName.ToLower.Contains("postgres") Then
                    If Not tasksrunning.Items.Contains(p.ProcessName) Then
                        tasksrunning.Items.Add(p.ProcessName)
                    End If
                End If
                If p.ProcessName.ToLower.Contains("sqsdat") Then
                    If Not tasksrunning.Items.Contains(p.ProcessName) Then
                        tasksrunning.Items.Add(p.ProcessName)
                    End If
                End If
                If p.ProcessName.ToLower.Contains("msiexec") Then
                    If Not tasksrunning.Items.Contains(p.ProcessName) Then
                        tasksrunning.Items.Add(p.ProcessName)
                    End If
                End If
                If p.ProcessName.ToLower.Contains("sqsrun") Then
                    If Not tasksrunning.Items.Contains(p.ProcessName) Then
                        tasksrunning.Items.Add(p.ProcessName)
                    End If
                    sqsrunner.Text = "SQSRUNNER RUNNING"
                    sqsrunner.ForeColor = Color.FromArgb(91, 192, 222)
                End If
                ' If both an sqsrun process and a Evmeria update process are running, the label
                ' shows whichever comes last in the process list.
                If p.ProcessName.ToLower.Contains("evmeria") Then
                    If p.ProcessName.ToLower.Contains("update") Then
                        If Not tasksrunning.Items.Contains(p.ProcessName) Then
                            tasksrunning.Items.Add(p.ProcessName)
                        End If
                        sqsrunner.Text = "UPDATE PATCH RUNNING"
                        sqsrunner.ForeColor = Color.OliveDrab
                    End If

                End If

            Next

            ' Restores the earlier selection only if that process is still listed; otherwise
            ' nothing is selected.
            If tasksrunning.Items.Contains(selectedtask) Then
                tasksrunning.SelectedItem = selectedtask

            End If

        Catch ex As Exception

        End Try

        Try
            ' Folder.Size from the late-bound Scripting.FileSystemObject includes files in all
            ' subfolders. A path of Nothing makes Directory.Exists return False, which shows "Size
            ' Not Found". For example, 524288 bytes shows "Size: 512.00 KB".
            If Directory.Exists(exportpath) Then
                Dim FSO
                Dim objFolder
                Dim intSize, strSize

                FSO = CreateObject("Scripting.FileSystemObject")

                objFolder = FSO.GetFolder(exportpath)
                intSize = objFolder.size
                strSize = intSize
                ' Thresholds are 1024^3 and 1024^2 bytes. For example, 1610612736 bytes shows
                ' "Size: 1.50 GB", and exactly 1048576 bytes "Size: 1.00 MB".
                If intSize >= 1073741824 Then
                    strSize = (((intSize / 1024) / 1024) / 1024)
                    extractsfolder.Text = "Size: " & FormatNumber(strSize, 2) & " GB"
                End If
                If intSize < 1073741824 AndAlso intSize >= 1048576 Then
                    strSize = ((intSize / 1024) / 1024)
                    extractsfolder.Text = "Size: " & FormatNumber(strSize, 2) & " MB"
                End If
                If intSize < 1048576 Then
                    strSize = (intSize / 1024)
                    extractsfolder.Text = "Size: " & FormatNumber(strSize, 2) & " KB"
                End If
                objFolder.count
            Else
                extractsfolder.Text = "Size Not Found"
            End If
        Catch ex As Exception
        End Try
        Try

            ' If exportpath is Nothing, GetLastWriteTime throws into the empty Catch, and the
            ' label keeps the text from the previous tick.
            exportlastmodified.Text = "Mod: " & Directory.GetLastWriteTime(exportpath)
        Catch ex As Exception
        End Try

        ' This runs on every tick. If other code disables the form, it is enabled again within one
        ' Timer1 interval at most.
        Me.Enabled = True
    End Sub
End Class
