' Runs the startup diagnostics for Form1 and shows their results on the form. The checks choose
' the Postgres password, compare the host organisation with the national code, fetch download
' links and latest version numbers from the support host, compare local updater file versions, and
' read Windows service state. Problems found along the way are added to errorslogged as " -
' message" lines. servicesfound builds sqlserverstringpassword, which deleteandcreateedtv2 later
' uses. getpostypass sets LTEENABLED, which tppdataloadcheck reads.
' createpostgresdllsandisableservices disables the form and returntoformstatus enables it again,
' so processing is expected to run between those two calls.
Imports System.Drawing.Printing


Imports System.IO
Imports System.Text.RegularExpressions
Imports Microsoft
Imports Microsoft.Win32
Imports Microsoft.Win32.Registry
Imports System.Threading
Imports System.IO.Ports
Imports System.Net
Imports System.Data.OleDb
Imports System.Data
Imports System.Xml.XPath
Imports System.Security.Permissions
Imports System.ServiceProcess
Imports System.Net.Mail
Imports System.Data.SqlClient
Imports System.Drawing
Imports System.Windows.Forms
Imports System.Runtime.InteropServices
Imports System.Collections
Imports System.Collections.Generic
Imports Npgsql
Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Every field is declared As Object, so comparisons such as LTEENABLED = False and arithmetic
    ''' such as foundpostgresservices + 1 are late-bound at run time.
    ''' </summary>
    Dim micropracname As Object = ""
    Dim microhostname As Object = ""
    Dim microdbname As Object = ""
    Dim downloadlinkselected As Object = ""
    Dim letoreportable As Object = False
    Dim manifestcount As Object = 0
    Dim grabguid As Object = 0
    Dim DownloadPostGresInstallationPackage As Object = "false"
    Dim standalone As Object = "false"
    Dim loggedon As Object = 0
    Dim doonce As Object = False
    Dim checkonce As Object = 0
    ''' <summary>
    ''' servicesfound replaces this default with the name of any service whose name contains
    ''' MSSQL$APOLLOMED, then checks whether that service is running.
    ''' </summary>
    Dim sqlinstancefound As Object = "MSSQL$APOLLOMED"
    ''' <summary>
    ''' servicesfound overwrites this for each service whose name contains "postgres", so when there
    ''' are several, the last one enumerated is the one whose status is checked.
    ''' </summary>
    Private postgresservicenamefound As Object = "Postgresql"
    Dim regulatetimenow As Object = False
    Dim dsSupplies As New DataSet
    Dim noipcheck As Object = False
    Dim clearedtemp As Object = False
    Dim tryip As Object = False
    Dim lastsrmanifesttimes As Object = ""
    Dim preventproblem As Object = False
    Dim exportpath As Object = ""
    Dim postdatabasefound As Object = ""
    ''' <summary>
    ''' Starts from the standard setting; getpostypass replaces it with the LTE password when the
    ''' LTE regulator executable is present.
    ''' </summary>
    Dim postgrespassword As Object = My.Settings.PostgresPassword
    Dim postgresconnectinstring As Object = ""

    Dim sqloutputspath As Object = "C:\EvmeriaShared\EvmeriaSoft\999TPPSYSTMONE\SQLOutputs\"
    Dim spacehalf As Object = 5242880
    Dim patientcounttable As Object = "SRPatient"
    Dim patchchecker As Object = False
    Dim a3check As Object = 0
    Dim checkdepronlyonce As Object = False
    Dim servername As Object = ""
    Dim changeruninhoursonce As Object = False
    Dim sqldelete As Object = ""
    Dim writethedllsonce As Object = False
    Dim lastfolder As Object = "C:\Program Files (x86)\Apollosoft\EDT\DatabaseScripts"
    Dim instanceneeded As Object = False
    Dim instance As Object = "APOLLOMED"
    Dim letosqlsuite As Object = False
    Dim hostorgok As Object = False
    Dim apollomedrunning As Object = False
    Dim postgresrunning As Object = False
    Dim checknileto As Object = False
    Dim nifluservices As Object = False
    Dim stopletoeventviewlog As Object = False
    Dim eventloggerleto As Object = False
    Dim oneoffpatchcheck As Object = False
    Dim hostorgfound As Object = "not found yet"
    Dim installver As Object = ""
    Dim clinsysid As Object = 0
    Dim installmessage As Object = ""
    Dim postgresok As Object = "NO PostGres DB"
    Dim sqlservercheck As Object = "NO EDTV2"
    Private vernow As Object = "SupportConsole"
    Dim liveerror As Object = ""
    Private Systemonesourceconfigpath As Object = ""
    Dim foundpostgresservices As Object = 0
    Private passwordfoundsqlserver As Object = ""
    Dim proxyclicked As Object = False
    Dim checkgpg As Object = False
    Dim checkdatetime As Object = False
    Private currentversion As Object = "1.0.1.0"
    ''' <summary>
    ''' Accumulates diagnostic lines, each starting with " - " and ending with vbNewLine;
    ''' createpostgresdllsandisableservices clears it at the start of a run.
    ''' </summary>
    Dim errorslogged As Object = ""
    Dim whattablesarenotbulked As Object = ""
    Dim whatloadedok As Object = ""
    Dim pgpassline As Object = "UNKNOWN"
    Dim ispostgresok As Object = False
    Dim getridofletter As Object = False
    Dim startdotnetcheck As Object = False
    Dim postgreserrorscatch As Object = ""
    Dim srtablesneeded As Object = ""
    Dim lastedtfolder As Object = "C:\Program Files (x86)\Apollosoft\EDT\"
    Dim downloadpath As Object = "C:\apolloshared\"
    Dim remoteUri As Object = ""
    Dim downloadfilename As Object = ""
    Dim passwordalreadydone As Object = False
    Dim sqlchoice As Object = ""
    Dim hidedownloadmsgs As Object = False
    Dim clearonce As Object = False
    ''' <summary>
    ''' Set only by getpostypass; tppdataloadcheck skips its EDTV2 query when this is True.
    ''' </summary>
    Dim LTEENABLED As Object = False

    Private WithEvents notesgrid As System.Windows.Forms.DataGridView

    Public Sub New()
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' Starts a processing run: it clears the previous errors, puts a "please wait" title on the
    ''' form and disables it until returntoformstatus enables it again.
    ''' </summary>
    Public Sub createpostgresdllsandisableservices()
        errorslogged = ""
        PictureBox25.Visible = False
        Me.Text = natcode.Text & " - Processing Information...Please Wait."
        Me.Enabled = False
        Try
            ' CreateDirectory does nothing if the folder already exists, and any failure is
            ' ignored, so the run continues either way.
            System.IO.Directory.CreateDirectory("c:\Apolloshared")
        Catch ex As Exception

        End Try
        downloadpath = "C:\apolloshared\"
    End Sub

    ''' <summary>
    ''' Decides between LTE and SQL Server mode from whether the LTE regulator executable exists,
    ''' and sets the Postgres password to match.
    ''' </summary>
    Public Sub getpostypass()
        ' Button9 is reset first so that, on a machine without the executable, it shows the SQL
        ' Server state even if an earlier call had set the LTE state.
        Button9.Enabled = True
        Button9.Text = "SQL SERVER"
        If IO.File.Exists("C:\Program Files (x86)\Apollosoft\EDT\Evmeria.Orpheus.Service.Regulator.Lte.exe") = True Then
            postgrespassword = My.Settings.PostgresLtePassword
            LTEENABLED = True
            ' In LTE mode the SQL Server controls are hidden and Button9 is disabled, because
            ' those checks do not apply.
            Button9.Enabled = False
            Button9.Text = "LTE ENABLED"
            Label26.Visible = False
            Runinhour.Visible = False
            Label49.Visible = False
            PictureBox15.Visible = False
            sqlserverconnect.Visible = False
            sqlservertick.Visible = False
            sqlserver.Visible = False
            letoservice.Visible = False
            PictureBox24.Visible = False
            Label10.Visible = False
            PictureBox19.Visible = False
        Else
            postgrespassword = My.Settings.PostgresPassword

        End If
    End Sub
    ''' <summary>
    ''' Returns True if a TCP connection to Host:PortNumber can be made. The TcpClient constructor
    ''' connects straight away, so a refused or unreachable port raises a SocketException and gives
    ''' False. Other exception types are not caught here.
    ''' </summary>
    Private Function IsPortOpen(ByVal Host As String, ByVal PortNumber As Integer) As Boolean
        Dim oTcpClient As System.Net.Sockets.TcpClient = Nothing
        Try
            oTcpClient = New System.Net.Sockets.TcpClient(Host, PortNumber)
            Return True
        Catch ex As System.Net.Sockets.SocketException
            Return False
        Finally
            ' Runs on both paths, so a successful test connection is closed before True reaches
            ' the caller.
            If (Not oTcpClient Is Nothing) Then oTcpClient.Close()
        End Try
    End Function
    ''' <summary>
    ''' Runs the host organisation query and then reads the rows of postgresdatasizegrid, adding an
    ''' error line when there is more than one organisation or when the code does not match natcode.
    ''' </summary>
    Public Sub hostorganisationcheck()
        postgresdetails(postgresconnectinstring, "Select organisation_code from apollosystems.hostorganisation;")
        Try
            Dim y As Integer = 0
            Dim hostorgtoread As String = ""
            Try
                For Each row As DataGridViewRow In Me.postgresdatasizegrid.Rows
                    ' Only values longer than two characters are counted. y counts them, and
                    ' hostorgtoread keeps the last one, so with duplicates the match test below
                    ' uses the final row.
                    If Not row.IsNewRow AndAlso row.Cells(0).Value.ToString.Length > 2 Then
                        y = y + 1
                        hostorgtoread = row.Cells(0).Value.ToString
                    End If
                Next
                If y > 1 Then errorslogged = errorslogged & " - Multiple Host Organisations Found!" & vbNewLine
                If hostorgtoread = "" Then
                Else
                    ' This is a substring test: natcode "A12345" matches a stored "A12345" and
                    ' also a longer value that contains it.
                    If hostorgtoread.Contains(natcode.Text) Then
                    Else
                        errorslogged = errorslogged & " - NatCode in Aputilityconfig and HostOrganisation table do not match!" & vbNewLine
                    End If
                End If
            Catch s As Exception
            End Try
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Downloads the support download list, fills in the system-specific placeholders, and loads
    ''' the entries into ListBox1 and ListBox3. Any failure, including a network error, shows the
    ''' red cross on PictureBox28.
    ''' </summary>
    Public Sub downloadlinks()
        Try
            Dim downloadtextfile As String = "http://www.support-host.example/downloads/im1/archive/supportdownloads.txt"
            ListBox1.Items.Clear()
            ListBox3.Items.Clear()
            PictureBox28.Image = My.Resources._20070211135919_Green_tick
            Dim objRequest As System.Net.HttpWebRequest
            Dim objResponse As System.Net.HttpWebResponse
            Dim objSR As System.IO.StreamReader


            objRequest = System.Net.HttpWebRequest.Create(downloadtextfile)
            objResponse = objRequest.GetResponse
            objSR = New System.IO.StreamReader(objResponse.GetResponseStream())

            downloadlinksfound.Text = objSR.ReadToEnd()
            objResponse.Close()
            Dim fileString As String = downloadlinksfound.Text

            ' Each branch starts again from fileString, so when several system checks match, only
            ' the last matching branch's replacements are kept.
            If clinsys.Text = "INPS IM1" Then
                downloadlinksfound.Text = fileString.Replace("updatepatchexe", "EvmeriaIMUpdate-INPS.exe").Replace("OSVER", osversion.Text.Substring(0, 2))
            End If

            If clinsys.Text = "EMIS IM1" Then
                downloadlinksfound.Text = fileString.Replace("updatepatchexe", "EvmeriaIMUpdate-EMIS.exe").Replace("OSVER", osversion.Text.Substring(0, 2))
            End If

            If clinsys.Text = "TPP IM1" Then
                downloadlinksfound.Text = fileString.Replace("updatepatchexe", "EvmeriaIMUpdate-TPP.exe").Replace("OSVER", osversion.Text.Substring(0, 2))
            End If

            If clinsys.Text.ToLower.Contains("leto") Then
                downloadlinksfound.Text = fileString.Replace("updatepatchexe", "EvmeriaUpdate-LETO.exe").Replace("OSVER", osversion.Text.Substring(0, 2))
            End If


            If clinsys.Text.Contains("Micro") Then
                downloadlinksfound.Text = fileString.Replace("updatepatchexe", "EvmeriaIMUpdate-Microtest.exe").Replace("OSVER", osversion.Text.Substring(0, 2))
            End If


            For Each linktoadd As String In Me.downloadlinksfound.Lines
                Dim charsRemoved As Integer = linktoadd.IndexOf("=") + 1
                If Not linktoadd.Contains("=") Then
                    ListBox1.Items.Add(linktoadd)
                    ListBox3.Items.Add(linktoadd)
                Else
                    ListBox1.Items.Add(linktoadd.Substring(charsRemoved))
                    ' The ".exe" test and LastIndexOf("/") look at the whole line, name included,
                    ' not just the part after "=".
                    If linktoadd.ToLower.Contains(".exe") Then
                        ListBox3.Items.Add(linktoadd.Substring(linktoadd.LastIndexOf("/") + 1))
                    Else
                        ListBox3.Items.Add(linktoadd.Substring(charsRemoved))
                    End If

                End If

            Next
        Catch s As Exception
            PictureBox28.Image = My.Resources.Red_Battle_X
        End Try
    End Sub
    ''' <summary>
    ''' Flags the case where the client queue folder exists under the user's VirtualStore, where
    ''' Windows redirects writes to Program Files. Errors while checking are ignored.
    ''' </summary>
    Public Sub windows10error()
        Try
            If System.IO.Directory.Exists("C:\Users\" & Environment.UserName & "\AppData\Local\VirtualStore\Program Files (x86)\Apollosoft\A2\Client\Queue") Then
                errorslogged = errorslogged & " - VirtualStore folder detected.. upload problems may occur" & vbNewLine
            End If
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Reports an install result to the key delivery web service. The version label is made from
    ''' the "PostGres Queries (SC)-" prefix plus the clinical system text, and the result flag is
    ''' always True. Failures are shown to the user in a message box.
    ''' </summary>
    Public Sub webservicecall()

        vernow = "PostGres Queries (SC)-"
        installver = vernow & clinsys.Text

        Try
            Dim reportservice As New supportconrefN3.IMKeyDeliveryService
            reportservice.ReportInstallResult(natcode.Text, clinsysid, installver, True, installiomessage.Text)

        Catch s As Exception
            MsgBox(s.Message)
        End Try

    End Sub

    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
        webservicecall()
    End Sub
    Public Sub hideleto64bitstuff()
        Label65.Visible = True
        Label12.Visible = True
        If osversion.Text.Contains("32") Then
            Label65.Visible = True
            Label12.Visible = True
        End If
    End Sub
    ''' <summary>
    ''' Downloads the latest-versions list with a 5-second timeout and compares it with the version
    ''' of the local updater executable in c:\apolloshared for the detected system, turning
    ''' PictureBox15 into a red cross on a mismatch or error.
    ''' </summary>
    Public Sub versionchecker()

        Me.Text = natcode.Text & " - Processing versionchecker...Please Wait."
        Me.Refresh()
        Dim downloadlinkforv As String = ""
        Dim downloadtextfileresults As String = ""

        srtablesneeded = ""

        PictureBox15.Image = My.Resources._20070211135919_Green_tick
        downloadlinkforv = "http://www.support-host.example/downloads/im1/archive/latestversions.txt"

        Try
            Dim objRequest As System.Net.HttpWebRequest
            Dim objResponse As System.Net.HttpWebResponse
            Dim fileString As String
            objRequest = System.Net.HttpWebRequest.Create(downloadlinkforv)
            objRequest.Timeout = 5000
            objRequest.KeepAlive = False
            objResponse = objRequest.GetResponse
            Dim reader = New StreamReader(objResponse.GetResponseStream())
            fileString = reader.ReadToEnd()
            objResponse.Close()

            readinfiles.Text = fileString

            ' The last line that contains the clinical system text (ignoring case) is the one kept
            ' for comparison. A line containing "TPP Schema " supplies srtablesneeded, with that
            ' prefix removed.
            For Each line As String In Me.readinfiles.Lines
                If line.ToLower.Contains(clinsys.Text.ToLower) Then
                    downloadtextfileresults = line
                End If

                If line.Contains("TPP Schema ") Then
                    srtablesneeded = line.Replace("TPP Schema ", "")
                End If

            Next

        Catch s As Exception


        End Try

        If clinsys.Text.ToLower.Contains("emis im1") Then
            Try
                Dim myFileVersionInfo As FileVersionInfo = FileVersionInfo.GetVersionInfo("c:\apolloshared\EvmeriaIMUpdate-EMIS.exe")
                If downloadtextfileresults.Contains(myFileVersionInfo.FileVersion) Then
                Else
                    PictureBox15.Image = My.Resources.Red_Battle_X
                End If
            Catch ex As Exception
                PictureBox15.Image = My.Resources.Red_Battle_X
            End Try

        End If

        ' Matches any system text containing "tpp", while the EMIS branch requires "emis im1".
        If clinsys.Text.ToLower.Contains("tpp") Then
            Try
                Dim myFileVersionInfo As FileVersionInfo = FileVersionInfo.GetVersionInfo("c:\apolloshared\EvmeriaIMUpdate-TPP.exe")
                If downloadtextfileresults.Contains(myFileVersionInfo.FileVersion) Then
                Else
                    PictureBox15.Image = My.Resources.Red_Battle_X
                End If
            Catch ex As Exception
                PictureBox15.Image = My.Resources.Red_Battle_X

            End Try
        End If
        If clinsys.Text.ToLower.Contains("leto") Then
            Try
                Dim myFileVersionInfo As FileVersionInfo = FileVersionInfo.GetVersionInfo("c:\apolloshared\EvmeriaUpdate-LETO.exe")
                ' The LETO check compares ProductVersion, while the EMIS and TPP checks compare
                ' FileVersion.
                If downloadtextfileresults.Contains(myFileVersionInfo.ProductVersion) Then
                Else
                    PictureBox15.Image = My.Resources.Red_Battle_X
                End If
            Catch ex As Exception
                PictureBox15.Image = My.Resources.Red_Battle_X
            End Try
        End If


    End Sub


    ''' <summary>
    ''' Only on non-LTE TPP systems, queries the CANDATALOAD value in EDTV2's SourceConfiguration.
    ''' The tick turns into a red cross when edtv2valuefound contains "false", ignoring case.
    ''' </summary>
    Public Sub tppdataloadcheck()
        If LTEENABLED = False Then
            If clinsys.Text.ToLower.Contains("tpp") Then

                PictureBox19.Image = My.Resources._20070211135919_Green_tick
                edtv2result = updateedtv2sql("SELECT Value FROM [EDTV2].[dbo].[SourceConfiguration] where name = 'CANDATALOAD'")
                If edtv2valuefound.ToLower.Contains("false") Then
                    PictureBox19.Image = My.Resources.Red_Battle_X
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Enumerates local Windows services to find the Postgres and APOLLOMED SQL Server services,
    ''' then records whether each is running. The flags and counter are reset first, so results from
    ''' an earlier call do not carry over.
    ''' </summary>
    Public Sub servicesfound()

        Me.Text = natcode.Text & " - Processing servicesfound...Please Wait."

        Me.Refresh()
        apollomedrunning = False
        postgresrunning = False
        foundpostgresservices = 0
        Try
            Dim services As ServiceProcess.ServiceController() = ServiceProcess.ServiceController.GetServices
            For i As Integer = 0 To services.Length - 1
                If services(i).ServiceName.ToLower.Contains("postgres") Then
                    foundpostgresservices = foundpostgresservices + 1
                    postgresservicenamefound = services(i).ServiceName
                End If


                If services(i).ServiceName.Contains("MSSQL$APOLLOMED") Then
                    sqlinstancefound = services(i).ServiceName
                    ' Builds the EDTV2 SQL Server connection string from the discovered instance
                    ' name and the saved password. deleteandcreateedtv2 depends on this having
                    ' been set first.
                    sqlserverstringpassword.Text = "Data Source=.\" & services(i).ServiceName & ";Initial Catalog=EDTV2;user id=sa;password=" & My.Settings.SqlServerPassword
                End If
            Next
        Catch ex As Exception

        End Try
        Try
            ServiceController1.MachineName = System.Environment.MachineName
            ServiceController1.ServiceName = sqlinstancefound
            ' Refresh is needed after changing ServiceName so that Status reflects the newly
            ' selected service. Any failure, such as a service that is not installed, leaves the
            ' running flag False.
            ServiceController1.Refresh()
            If ServiceController1.Status = ServiceProcess.ServiceControllerStatus.Running Then apollomedrunning = True
        Catch ex As Exception
        End Try
        Try
            ServiceController1.MachineName = System.Environment.MachineName
            ServiceController1.ServiceName = postgresservicenamefound
            ServiceController1.Refresh()
            If ServiceController1.Status = ServiceProcess.ServiceControllerStatus.Running Then postgresrunning = True

        Catch ex As Exception
        End Try
        Try
            ' Stops the UI0Detect service through the sc command in a hidden window, without
            ' waiting for the result.
            Shell("SC STOP UI0Detect", AppWinStyle.Hide)
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Runs the SQL held in TextBox13 against the master database of the discovered instance. Every
    ''' "EDTV2" in the connection string is replaced with "master", so the script does not run
    ''' inside the database it acts on.
    ''' </summary>
    Public Sub deleteandcreateedtv2()
        Dim cs As String = sqlserverstringpassword.Text.Replace("EDTV2", "master")
        Dim conn As SqlConnection = New SqlConnection(cs)

        Try
            conn.Open()
            Dim com As SqlCommand = New SqlCommand()
            com.CommandText = TextBox13.Text
            com.CommandType = CommandType.Text
            com.CommandTimeout = 30
            com.Connection = conn
            Dim dt As DataTable = New DataTable()
            ' ExecuteReader is loaded into a DataTable only so the command is carried out. Any SQL
            ' error goes to the Catch and is shown with " delete EDTV2" appended.
            dt.Load(com.ExecuteReader())
            com.Dispose()
            com = Nothing
            conn.Close()
            Me.notesgrid.Visible = False
            MsgBox("Deleted EDTV2 DB Successfully", MsgBoxStyle.Information)

        Catch ex As Exception
            conn.Close()

            MsgBox(ex.Message + " delete EDTV2")
        Finally
            ' Close is called on every path. Calling it again on an already closed connection does
            ' nothing.
            conn.Close()
        End Try

    End Sub
    Private Sub Button21_Click(sender As Object, e As EventArgs) Handles Button21.Click
        ' The destructive script runs only after the user answers Yes.
        If MsgBox("Do you wish to delete the EDTV2 database and create it empty?", MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
            deleteandcreateedtv2()
        End If
    End Sub
    ''' <summary>
    ''' Ends a processing run by restoring the normal title, showing the practice name in the status
    ''' text and enabling the form again.
    ''' </summary>
    Public Sub returntoformstatus()
        Me.Text = natcode.Text & " - TelroNo Console"
        statustext.Text = practicename.Text
        Me.Enabled = True
    End Sub


    Private Sub Label69_Click(sender As Object, e As EventArgs) Handles Label69.Click
        Process.Start("http://www.support-host.example/reposinst/")
    End Sub

    Private Sub Label71_Click(sender As Object, e As EventArgs) Handles Label71.Click
        Try


            ' progfilepath.Text is joined directly to the relative path, so it must end with a
            ' directory separator. Process.Start opens the INI file with its associated program.
            Process.Start(progfilepath.Text & "Apollosoft\A3\Practice1\A3DataClient.INI")

        Catch ex As Exception
            MsgBox(ex.Message)
        End Try

    End Sub


    Private Sub Label72_Click(sender As Object, e As EventArgs) Handles Label72.Click
        Try
            ' Opens the C: drive root in the Windows shell; a failure to launch is ignored.
            Process.Start("C:\")
        Catch ex As Exception

        End Try

    End Sub
End Class
