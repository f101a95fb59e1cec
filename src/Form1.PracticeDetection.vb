' Works out which practice and clinical-system setup is installed on this machine and fills the
' form's labels and shared fields from it. getprogfilepath must run first, because
' readlogandinifiles builds paths from progfilepath.Text and postinstallpath.Text, and it hides
' Label33, which emisim1found may show again. readlogandinifiles reads practice code and name from
' INI files, checks date settings in the registry and postgresql.conf, then calls visionfound,
' emisletofound, emisim1found and tppim1found in that order. Each detector overwrites the same
' connection-string, table, export-path and clinical-system fields when its marker file exists, so
' the last one that matches wins. getip lists network details into readinfiles and picks a
' private-range address. Most steps sit in Try blocks with empty Catch blocks, so a failed step
' leaves the defaults set just before it.
Imports System.IO
Imports System.Net
Imports Npgsql
Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Runs its checks in a fixed order: practice code and name, registry date format,
    ''' postgresql.conf datestyle, customer number, client INI, data-client password, then the four
    ''' detectors. The detectors come last because visionfound and tppim1found build exportpath from
    ''' natcode.Text.
    ''' </summary>
    Public Sub readlogandinifiles()
        ' The title still shows the code from the previous run, because natcode is reset only on
        ' the next line.
        Me.Text = natcode.Text & " - Processing readlogandinifiles...Please Wait."
        ' These placeholders remain whenever neither INI file supplies a value.
        natcode.Text = "XXXXX"
        practicename.Text = "No Practice Name"

        Try
            If System.IO.File.Exists("C:\EvmeriaShared\EvmeriaSoft\Evmeria.ini") = True Then
                readinfiles.Text = ""
                Dim fs As New StreamReader("C:\EvmeriaShared\EvmeriaSoft\Evmeria.ini")
                Dim strContents As String

                strContents = fs.ReadToEnd()
            ' readinfiles acts as a scratch buffer: each file read here, and getip, puts text into
            ' it so that its Lines property splits the content into lines.
            readinfiles.Text = strContents
            fs.Close()
            For Each line In readinfiles.Lines
                ' Every matching line is processed, so when several lines carry a practice code,
                ' the last one wins.
                If line.ToLower.Contains("practice code") Then
                    natcode.Text = line.Replace("Practice Code=", "").Trim
                    ' The length is checked after the text is trimmed, so "Practice Code=A12345 "
                    ' gives the 6 characters of A12345.
                    If natcode.Text.Length <> 6 Then
                        ' errorslogged is only ever appended to here, so each bad line, and each
                        ' call, adds another message.
                        errorslogged = errorslogged & " - Nat Code not 6 characters - please edit C:\EvmeriaShared\EvmeriaSoft\Evmeria.ini" & vbNewLine

                    Else
                        natcode.Text = natcode.Text.Trim
                        ' twoapolloini is shown only for a code of exactly six characters.
                        twoapolloini.Visible = True

                    End If


                End If
                    ' This test sits outside the code test, so every line is checked for both
                    ' keys.
                    If line.ToLower.Contains("practice name=") Then
                        practicename.Text = line.Replace("Practice Name=", "").Trim


                    End If

                Next
            End If
        Catch ex As Exception

        End Try

        ' This file is read after Evmeria.ini, so a practice code or name found here replaces the
        ' one read above.
        Try
            If System.IO.File.Exists("C:\apolloshared\EvmeriaSoft\ApUtilityConfig.INI") = True Then
                readinfiles.Text = ""
                Dim fs As New StreamReader("C:\apolloshared\EvmeriaSoft\ApUtilityConfig.INI")
                Dim strContents As String

                strContents = fs.ReadToEnd()
                readinfiles.Text = strContents
                fs.Close()
                For Each line In readinfiles.Lines
                    ' Unlike the first file, this match is case-sensitive, and no six-character
                    ' check follows.
                    If line.Contains("Practice_Code=") Then
                        ' "Practice_Code=" is 14 characters. A bare "Practice_Code=" line is
                        ' skipped, while "Practice_Code=B1" (16 characters) sets natcode to "B1".
                        If line.Length > 14 Then
                            natcode.Text = line.Replace("Practice_Code=", "")
                            natcode.Text = natcode.Text.Trim
                        End If
                    End If
                    If line.Contains("PracticeName=") Then
                        ' "PracticeName=" is 13 characters, so a line holding only the key leaves
                        ' the earlier name in place.
                        If line.Length > 13 Then
                            practicename.Text = line.Replace("PracticeName=", "").Trim
                        End If
                    End If
                Next
            End If
        Catch ex As Exception

        End Try

        Try

            ' checkdatetime becomes True only after a successful read-and-check. A failed attempt
            ' is therefore retried on the next call.
            If checkdatetime = False Then
                Dim regKey As Microsoft.Win32.RegistryKey = Nothing
                Try
                    Dim regKeyshort As String
                    ' S-1-5-18 is the well-known SID of the LocalSystem account, and the key is
                    ' opened writable. Any failure to open, read or write ends in the inner Catch,
                    ' with checkdatetime left False.
                    regKey = Microsoft.Win32.Registry.Users.OpenSubKey("S-1-5-18\Control Panel\International", True)
                    regKeyshort = regKey.GetValue("sShortDate").ToString
                    ' The value is written only when it differs, so a machine that already uses
                    ' dd/MM/yyyy is left untouched.
                    If regKeyshort <> "dd/MM/yyyy" Then
                        regKey.SetValue("sShortDate", "dd/MM/yyyy")
                    End If
                    regKey.Close()
                    checkdatetime = True
                Catch ex As Exception
                    If regKey IsNot Nothing Then regKey.Close()

                End Try
            End If

        Catch ex As Exception

        End Try
        Try
            ' postinstallpath.Text is set by getprogfilepath from whichever PostgreSQL folder it
            ' found last.
            If System.IO.File.Exists(postinstallpath.Text & "\data\postgresql.conf") Then
                Dim fs As New StreamReader(postinstallpath.Text & "\data\postgresql.conf")
                Dim strContents As String
                strContents = fs.ReadToEnd()
                fs.Close()
                ' This is a plain substring test on lowercased text, so the spacing must match
                ' exactly. "datestyle='iso, dmy'" written without spaces still adds the message.
                If Not strContents.ToLower.Contains("datestyle = 'iso, dmy'") Then
                    errorslogged = errorslogged & " - Please change postgresql.conf file, Needs to have the line datestyle = 'iso, dmy'" & vbNewLine
                End If
            End If
        Catch ex As Exception

        End Try
        Try
            ' Red cross and "Unknown" remain unless a login line is found below.
            custnumber.Text = "Unknown Cust No"
            custnumberpic.Image = My.Resources.Red_Battle_X

            ' This ApUtilityConfig.INI comes from a different shared folder than the one read for
            ' the practice code.
            If System.IO.File.Exists("C:\EvmeriaShared\EvmeriaSoft\ApUtilityConfig.INI") = True Then
                readinfiles.Text = ""
                Dim fs As New StreamReader("C:\EvmeriaShared\EvmeriaSoft\ApUtilityConfig.INI")
                Dim strContents As String

                strContents = fs.ReadToEnd()
                readinfiles.Text = strContents
                fs.Close()
                For Each line In readinfiles.Lines
                    If line.ToLower.Contains("login=apcust") Then
                        ' The whole line is lowercased before the prefix is cut, so
                        ' "Login=ApCust1234" becomes "Customer Id: 1234", and any letters after
                        ' the prefix come out lowercase.
                        custnumber.Text = "Customer Id: " & line.ToLower.Replace("login=apcust", "").Trim
                        custnumberpic.Image = My.Resources._20070211135919_Green_tick
                    End If
                Next
            End If
        Catch ex As Exception

        End Try

        Try
            'adding that to ini is best fix for double datatype annoyance that causes multiple record errors when exported from extractor
            'not sure if anyone is using A2 anymore.


            If System.IO.File.Exists(progfilepath.Text & "Apollosoft\A2Client.INI") = False Then
                ' The file is written only when it is missing, so an existing copy is never
                ' overwritten.
                Dim path As String = progfilepath.Text & "Apollosoft\A2Client.INI"

                Dim filelines(2) As String
                filelines(0) = "[Settings]"
                filelines(1) = "BlockSize=32768"
                ' StreamWriter creates the file but not its folder. getprogfilepath creates that
                ' folder beforehand.
                Dim writefile As New StreamWriter(path)
                Dim counter As Integer
                ' Only the section header and the BlockSize line are written.
                For counter = 0 To 1
                    writefile.WriteLine(filelines(counter))

                Next
                writefile.Close()
            End If

        Catch ex As Exception

        End Try
        'have to have this section largely because in test environments we are installing data from office 
        'and the password changes with each new copy of A3DB

        Try
            ' These defaults remain unless the data-client INI exists and passes the check below.
            A3details.Text = "No A3 Connection"
            a3dattick.Image = My.Resources.Red_Battle_X


            If System.IO.File.Exists(progfilepath.Text & "Apollosoft\A3\Practice1\A3DataClient.INI") = True Then

                Dim fs As New StreamReader(progfilepath.Text & "Apollosoft\A3\Practice1\A3DataClient.INI")
                Dim strContents As String

                strContents = fs.ReadToEnd()
                readinfiles.Text = strContents
                fs.Close()
                ' The test only looks for the text "Password={", matching case, and does not check
                ' the value after it.
                If strContents.Contains("Password={") Then
                    A3details.Text = "A3 Connection OK"
                    a3dattick.Image = My.Resources._20070211135919_Green_tick
                    ' fivea3configuration is shown only on this success path.
                    fivea3configuration.Visible = True
                End If


            End If

        Catch ex As Exception

        End Try



        ' These defaults are set before the detectors run, so any detector can override them.
        exportlastmodified.Text = "No Last Modified Date"

        manifestfoundlabel.Text = "No SRManifest Found"
        manifestfoundlabel.ForeColor = Drawing.Color.LightCoral
        ' The call order matters: emisletofound, emisim1found and tppim1found can each overwrite
        ' clinsys, postdatabasefound, patientcounttable and postgresconnectinstring set by an
        ' earlier one.
        visionfound()

        emisletofound()
        emisim1found()
        tppim1found()



        Try
            ' exportpath holds whatever value the last matching detector left. If this call fails,
            ' the default text from above stays.
            exportlastmodified.Text = "Mod: " & System.IO.Directory.GetLastWriteTime(exportpath)
        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Either marker file leads to the same settings. This setup uses port 5440, while the other
    ''' detectors use 5432.
    ''' </summary>
    Public Sub visionfound()
        If System.IO.File.Exists(progfilepath.Text & "Apollosoft\sqlsuite\vision.ini") Then

            Try

                exportpath = ""
                clinsys.Text = "INPS IM1"
                postdatabasefound = "im1inps"
                patientcounttable = "patient"
                sqloutputspath = "C:\apolloshared\EvmeriaSoft\999IPSVISION\SQLOutputs\"
                ' postgrespassword is copied into the string at this moment, so it must already be
                ' set before this method runs.
                postgresconnectinstring = "Server=127.0.0.1;Port=5440;Database=" & postdatabasefound & ";User Id=postgres;Password=" & postgrespassword & ";Pooling=true;MinPoolSize=1;MaxPoolSize=20;Timeout=5;SslMode=Disable"

                manifestfoundlabel.Visible = False
                ' The path depends on natcode.Text, so the practice code must already have been
                ' read.
                exportpath = "C:\InPSIM1Data\" & natcode.Text & "\"


            Catch ex As Exception

            End Try
        End If
        ' This marker is checked at a fixed x86 path, not under progfilepath.
        If System.IO.File.Exists("C:\Program Files (x86)\Apollosoft\EDT\Evmeria.Orpheus.IM1.InPS.BulkDataLoader.dll") Then

            Try

                exportpath = ""
                clinsys.Text = "INPS IM1"
                postdatabasefound = "im1inps"
                patientcounttable = "patient"
                sqloutputspath = "C:\apolloshared\EvmeriaSoft\999IPSVISION\SQLOutputs\"
                postgresconnectinstring = "Server=127.0.0.1;Port=5440;Database=" & postdatabasefound & ";User Id=postgres;Password=" & postgrespassword & ";Pooling=true;MinPoolSize=1;MaxPoolSize=20;Timeout=5;SslMode=Disable"

                manifestfoundlabel.Visible = False
                exportpath = "C:\InPSIM1Data\" & natcode.Text & "\"


            Catch ex As Exception

            End Try
        End If
    End Sub

    ''' <summary>
    ''' Reads letoPostgresQL.ini to decide between a local server and the one named in the file. The
    ''' database is acrweb, on port 5432 either way.
    ''' </summary>
    Public Sub emisletofound()
        If System.IO.File.Exists(progfilepath.Text & "Apollosoft\sqlsuite\letoPostgresQL.ini") Then

            Try

                ' exportpath is cleared only when this INI exists, and this method sets no new
                ' export path.
                exportpath = ""
                Dim fs As New StreamReader(progfilepath.Text & "Apollosoft\sqlsuite\letoPostgresQL.ini")
                Dim strContents As String

                strContents = fs.ReadToEnd()
                readinfiles.Text = strContents
                fs.Close()

                clinsys.Text = "EMIS LETO"
                postdatabasefound = "acrweb"
                patientcounttable = "PATIENT"
                If strContents.Contains("127.0.0.1") = False Then

                    ' Each "Server=" line rebuilds the string, so the last one wins. With no such
                    ' line, postgresconnectinstring keeps the value from an earlier detector.
                    For Each line In readinfiles.Lines
                        If line.Contains("Server=") Then
                            ' "Server=" is 7 characters. In "Server=srv01;Port=5432;", the name
                            ' runs from index 7 up to ";Port=", which gives "srv01". Any port in
                            ' the file is ignored, and 5432 is always used. Without ";Port=", the
                            ' name runs to the end of the line.
                            Dim servernameloc = line.IndexOf("Server=") + 7
                            Dim portloc As Integer = line.IndexOf(";Port=")
                            If portloc < 0 Then portloc = line.Length
                            Dim servername As String = line.Substring(servernameloc, portloc - servernameloc)

                            postgresconnectinstring = "Server=" & servername & ";Port=5432;Database=" & postdatabasefound & ";User Id=postgres;Password=" & postgrespassword & ";Pooling=true;MinPoolSize=1;MaxPoolSize=20;Timeout=5;SslMode=Disable"

                        End If
                    Next

                Else
                    ' The local branch uses a 15-second timeout, like emisim1found.
                    postgresconnectinstring = "Server=127.0.0.1;Port=5432;Database=" & postdatabasefound & ";User Id=postgres;Password=" & postgrespassword & ";Pooling=true;MinPoolSize=1;MaxPoolSize=20;Timeout=15;SslMode=Disable"

                End If


            Catch ex As Exception

            End Try
        End If

    End Sub


    ''' <summary>
    ''' Two independent markers apply the same settings, and only the second also shows Label33,
    ''' provideremishealthlabel and PictureBox24. exportpath is not changed here, so it keeps any
    ''' value set by an earlier detector.
    ''' </summary>
    Public Sub emisim1found()
        If System.IO.File.Exists(progfilepath.Text & "Apollosoft\sqlsuite\IM1WEB.ini") Then
            Try
                clinsys.Text = "EMIS IM1"
                postdatabasefound = "im1web"
                patientcounttable = "Admin_Patient"
                postgresconnectinstring = "Server=127.0.0.1;Port=5432;Database=" & postdatabasefound & ";User Id=postgres;Password=" & postgrespassword & ";Pooling=true;MinPoolSize=1;MaxPoolSize=20;Timeout=15;SslMode=Disable"
                sqloutputspath = "C:\EvmeriaShared\EvmeriaSoft\999IM1WEB\SQLOutputs\"
                im1exportlabel.Text = "IM1 Export"
                ' Clearing the text hides the "No SRManifest Found" default set by
                ' readlogandinifiles.
                manifestfoundlabel.Text = ""
            Catch ex As Exception

            End Try

        End If
        If System.IO.File.Exists("C:\Program Files (x86)\Apollosoft\EDT\Evmeria.Orpheus.IM1.EMISX.Control.Lte.dll") Then
            Label33.Visible = True
            provideremishealthlabel.Visible = True
            PictureBox24.Visible = True

            Try
                clinsys.Text = "EMIS IM1"
                postdatabasefound = "im1web"
                patientcounttable = "Admin_Patient"
                postgresconnectinstring = "Server=127.0.0.1;Port=5432;Database=" & postdatabasefound & ";User Id=postgres;Password=" & postgrespassword & ";Pooling=true;MinPoolSize=1;MaxPoolSize=20;Timeout=15;SslMode=Disable"
                sqloutputspath = "C:\EvmeriaShared\EvmeriaSoft\999IM1WEB\SQLOutputs\"
                im1exportlabel.Text = "IM1 Export"
                manifestfoundlabel.Text = ""
            Catch ex As Exception

            End Try

        End If

    End Sub

    ''' <summary>
    ''' Ensures that c:\SystemOneExtracts\&lt;practice code&gt; exists and points exportpath at it.
    ''' It then sets up the im1tpp connection and looks for an SRManifest file under that folder.
    ''' </summary>
    Public Sub tppim1found()
        If System.IO.File.Exists("C:\Program Files (x86)\Apollosoft\EDT\Evmeria.Orpheus.IM1.TPP.BulkDataLoader.dll") Then

            Try
                ' CreateDirectory does nothing if the folder already exists. The second block
                ' creates the practice subfolder.
                Directory.CreateDirectory("c:\SystemOneExtracts")
            Catch ex As Exception

            End Try
            Try
                If System.IO.Directory.Exists("c:\SystemOneExtracts\" & natcode.Text) = False Then
                    Directory.CreateDirectory("c:\SystemOneExtracts\" & natcode.Text)
                End If
            Catch ex As Exception

            End Try
            Label10.Visible = True
            PictureBox19.Visible = True
            ' Unlike the other detectors, this path has no trailing backslash.
            exportpath = "C:\SystemOneExtracts\" & natcode.Text
            Try
                clinsys.Text = "TPP IM1"
                postdatabasefound = "im1tpp"
                patientcounttable = "SRPatient"
                postgresconnectinstring = "Server=127.0.0.1;Port=5432;Database=" & postdatabasefound & ";User Id=postgres;Password=" & postgrespassword & ";Pooling=true;MinPoolSize=1;MaxPoolSize=20;Timeout=10;SslMode=Disable"
            Catch ex As Exception

            End Try

            ' The folder was just created above, so it is normally found unless that creation
            ' failed.
            If Not System.IO.Directory.Exists(exportpath) Then
                im1exportlabel.Text = "No Export Folder"
                im1exportlabel.ForeColor = Drawing.Color.LightCoral
            Else
                im1exportlabel.Text = "Export Folder Found"
                im1exportlabel.ForeColor = Drawing.Color.LightGray
            End If
            lastsrmanifesttimes = ""
            Dim manifestfoundint As Integer = 0
            Dim loops As Integer = 0
            Try
                ' GetFiles with AllDirectories lists the whole tree before the loop starts, so the
                ' count limit below caps only the loop, not the directory walk.
                For Each foundFile As String In System.IO.Directory.GetFiles(exportpath, "*", SearchOption.AllDirectories)
                    If foundFile.Contains(natcode.Text) Then
                    End If
                    loops = loops + 1
                    ' The first path whose lowercased text contains srmanifest.csv sets the label
                    ' and ends the search.
                    If foundFile.ToLower.Contains("srmanifest.csv") Then

                        manifestfoundint = manifestfoundint + 1
                        Dim manifestinfo As System.IO.FileInfo
                        manifestinfo = My.Computer.FileSystem.GetFileInfo(foundFile)
                        manifestfoundlabel.Text = "Found SRManifest: " & manifestinfo.LastWriteTime.ToString
                        manifestfoundlabel.ForeColor = Drawing.Color.FromArgb(91, 192, 222)

                        Exit For
                    End If

                    ' loops reaches 101 on the 101st file, which is still checked for a manifest
                    ' first. At most 101 files are examined.
                    If manifestfoundint > 1 Or loops > 100 Then
                        Exit For
                    End If
                Next
            Catch ex As Exception

            End Try

        End If
    End Sub

    ''' <summary>
    ''' Sets the base paths used by the other methods, then records which setup is installed in
    ''' installver and clinsysid. It should run before readlogandinifiles.
    ''' </summary>
    Public Sub getprogfilepath()
        Try
            ' A trailing backslash is added, so other methods append subfolder names directly.
            progfilepath.Text = System.Environment.GetFolderPath(Environment.SpecialFolder.ProgramFiles) & "\"
            ' "86" appears when the process sees the "Program Files (x86)" folder, which is what a
            ' 32-bit process gets on 64-bit Windows.
            If progfilepath.Text.Contains("86") Then
                osversion.Text = "64 Bit"
            Else
                osversion.Text = "32 Bit"
            End If
            ' All four checks run and the last existing folder wins: version 10 beats 9.4, and
            ' within each version the later check in this list overrides the earlier one. If none
            ' exists, postinstallpath is left unchanged.
            If Directory.Exists("C:\Program Files\PostgreSQL\9.4") Then
                postinstallpath.Text = "C:\Program Files\PostgreSQL\9.4"
                Button12.Text = "PostGres 9.4"
            End If
            If Directory.Exists("C:\Program Files (x86)\PostgreSQL\9.4") Then
                postinstallpath.Text = "C:\Program Files (x86)\PostgreSQL\9.4"
                Button12.Text = "PostGres 9.4"
            End If
            If Directory.Exists("C:\Program Files (x86)\PostgreSQL\10") Then
                postinstallpath.Text = "C:\Program Files (x86)\PostgreSQL\10"
                Button12.Text = "PostGres 10"
            End If
            If Directory.Exists("C:\Program Files\PostgreSQL\10") Then
                postinstallpath.Text = "C:\Program Files\PostgreSQL\10"
                Button12.Text = "PostGres 10"
            End If

            winfilepath.Text = System.Environment.GetEnvironmentVariable("windir") & "\"


        Catch ex As Exception

        End Try
        Try
            ' This folder must exist before readlogandinifiles writes A2Client.INI into it.
            If Directory.Exists(progfilepath.Text & "Apollosoft\") = False Then
                Directory.CreateDirectory(progfilepath.Text & "Apollosoft\")
            End If
        Catch ex As Exception

        End Try
        Try


            ' Label33 is hidden here and shown again only by emisim1found when its marker dll
            ' exists.
            Label33.Visible = False
            ' These checks also override each other, so the last matching file sets installver and
            ' clinsysid. For example, vision.ini together with the InPS loader dll gives "-VISION
            ' IM1" and 27.
            If System.IO.File.Exists("C:\Program Files (x86)\Apollosoft\SQLSuite\vision.ini") Then
                installver = vernow & "-Vision"
                clinsysid = 7
            End If
            If System.IO.File.Exists("C:\Program Files\Apollosoft\SQLSuite\vision.ini") Then
                installver = vernow & "-Vision"
                clinsysid = 7
            End If
            If System.IO.File.Exists("C:\Program Files (x86)\Apollosoft\EDT\Evmeria.Orpheus.IM1.EMIS.BulkDataLoader.dll") Then
                installver = vernow & "-EMIS IM1"
                clinsysid = 27
            End If
            If System.IO.File.Exists("C:\Program Files (x86)\Apollosoft\EDT\Evmeria.Orpheus.IM1.EMISX.Control.dll") Then
                installver = vernow & "-EMIS IM1"
                clinsysid = 27
            End If

            If System.IO.File.Exists("C:\Program Files (x86)\Apollosoft\EDT\Evmeria.Orpheus.IM1.TPP.BulkDataLoader.dll") Then
                installver = vernow & "-TPP IM1"
                clinsysid = 19
            End If
            If System.IO.File.Exists("C:\Program Files (x86)\Apollosoft\SQLSuite\LetoPostgreSQL.ini") Then
                installver = vernow & "-EMIS LETO"
                clinsysid = 21
            End If
            If System.IO.File.Exists("C:\Program Files\Apollosoft\SQLSuite\LetoPostgreSQL.ini") Then
                installver = vernow & "-EMIS LETO"
                clinsysid = 21
            End If
            If System.IO.File.Exists("C:\Program Files (x86)\Apollosoft\EDT\Evmeria.Orpheus.IM1.InPS.BulkDataLoader.dll") Then
                installver = vernow & "-VISION IM1"
                clinsysid = 27
            End If

        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Collects details from non-loopback network interfaces once per session, then opens a page in
    ''' WebBrowser2.
    ''' </summary>
    Public Sub getip()
        If noipcheck = False Then

            Try
                Dim nics() As Net.NetworkInformation.NetworkInterface

                nics = Net.NetworkInformation.NetworkInterface.GetAllNetworkInterfaces

                Dim thisNic As Net.NetworkInformation.NetworkInterface

                For Each thisNic In nics

                    If thisNic.NetworkInterfaceType <> Net.NetworkInformation.NetworkInterfaceType.Loopback Then
                        ' Text is appended to readinfiles, which still holds the last INI read,
                        ' but the scan below looks only at lines containing "ip address".
                        readinfiles.AppendText(thisNic.Name & System.Environment.NewLine)
                        readinfiles.AppendText(thisNic.Description & System.Environment.NewLine)
                        Dim gateways As Net.NetworkInformation.GatewayIPAddressInformationCollection = thisNic.GetIPProperties.GatewayAddresses
                        Dim IpInfos As Net.NetworkInformation.UnicastIPAddressInformationCollection = thisNic.GetIPProperties.UnicastAddresses
                        Dim ipproperties As Net.NetworkInformation.IPInterfaceProperties = thisNic.GetIPProperties
                        For Each ipinfo As Net.NetworkInformation.UnicastIPAddressInformation In IpInfos
                            Try
                                readinfiles.AppendText("IP Address : " & ipinfo.Address.ToString & System.Environment.NewLine)
                            Catch ex As Exception
                            End Try
                        Next
                        readinfiles.AppendText("DNS Address :" & ipproperties.DnsAddresses.ToString & System.Environment.NewLine)
                        For Each gateway As Net.NetworkInformation.GatewayIPAddressInformation In gateways
                            ' Each gateway overwrites the last, so the final gateway of the final
                            ' non-loopback interface is shown.
                            gatewaypracip.Text = gateway.Address.ToString
                        Next

                    End If

                Next
                For Each line In readinfiles.Lines
                    If line.ToLower.Contains("ip address") Then
                        ' A "%" marks an IPv6 address with a zone index, for example "fe80::1%12".
                        ' Such lines are skipped.
                        If line.Contains("%") Then
                        Else
                            If line.Contains(": 192.") Then
                                ipfound.Text = line.Replace("IP Address : ", "")
                            End If
                            If line.Contains(": 172.") Then
                                ipfound.Text = line.Replace("IP Address : ", "")
                            End If
                            If line.Contains(": 10.") Then
                                ipfound.Text = line.Replace("IP Address : ", "")
                            End If
                        End If

                    End If
                Next
                ' noipcheck becomes True only after the whole scan succeeds, so a failure retries
                ' it on the next call.
                noipcheck = True
            Catch ex As Exception

            End Try
        End If
        Try
            If tryip = False Then
                ' The page depends on whether the practice code starts with "z". tryip is set only
                ' in that branch, so other codes navigate again on every call.
                If natcode.Text.Substring(0, 1).ToLower = "z" Then
                    WebBrowser2.Navigate("http://203.0.113.20")
                    tryip = True
                Else
                    WebBrowser2.Navigate("http://203.0.113.10")

                End If

            End If
        Catch ex As Exception

        End Try
    End Sub


End Class
