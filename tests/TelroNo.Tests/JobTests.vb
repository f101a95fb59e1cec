Imports System.Drawing
Imports System.Reflection

''' <summary>The console's jobs, one test each, from their start in the console.</summary>
Public Class JobTests
    Inherits ConsoleTest

    Private Const Loader = "C:\Program Files (x86)\Apollosoft\EDT\Evmeria.Orpheus.IM1.", Leto = "\Apollosoft\sqlsuite\letoPostgresQL.ini"

    ''' <summary>The practice A12345 and more files: name, text, name, text...</summary>
    Private Shared Function Files(ParamArray more() As String) As Dictionary(Of String, String)
        Dim all = Practice("A12345", "Test Surgery")
        For i = 0 To more.Length - 1 Step 2
            all.Add(more(i), more(i + 1))
        Next
        Return all
    End Function

    Private Shared Function Rows(lv As ListView) As String()
        ' A file in the folder "...\" is "...\/name" on this host, so its name shows after a "/".
        Return lv.Items.Cast(Of ListViewItem).Select(Function(i) i.SubItems(0).Text & " " & i.SubItems(1).Text.TrimStart("/"c) & " " & i.SubItems(2).Text).ToArray()
    End Function

    <Fact>
    Public Sub FilesPageLoadsSavesAndBrowsesTheChosenFile()
        Dim ini = "\Apollosoft\A3\Practice1\A3DataClient.INI"
        Dim console = StartConsole(Files(ini, "A=1" & vbCrLf & "PollServerMinutes=360", "C:\EvmeriaShared\EvmeriaSoft\ApUtilityConfig.INI", "Login=APCUST123"))
        OnUi(Sub()
                 console.Button6.PerformClick()
                 Assert.Equal("A=1" & vbCrLf & "PollServerMinutes=360", console.TextBox2.Text)
                 console.ComboBoxini.SelectedItem = "EvmeriaIMUpdate.log"
                 Assert.Equal("File Not Found!", console.TextBox2.Text)
                 console.ComboBoxini.SelectedItem = "Evmeria.ini"
                 Assert.StartsWith("Practice Code=A12345", console.TextBox2.Text)
                 console.ComboBoxini.SelectedItem = "ApUtilityConfig.ini"
                 Assert.Equal("Login=APCUST123", console.TextBox2.Text)
                 console.ComboBoxini.SelectedItem = "A3DataClient.ini"
             End Sub)
        Answer("Yes")
        OnUi(Sub() console.savefilebutton.PerformClick())
        Assert.Equal("A=1" & vbCrLf & "PollServerMinutes=120", File.ReadAllText(ini))
        OnUi(Sub()
                 console.ComboBoxini.SelectedItem = "ReportEvents.xml"
                 Assert.Equal("Edit", console.savefilebutton.Text)
                 Assert.Equal(0, console.filestabpage.Controls.GetChildIndex(console.xmlbrowser))
             End Sub)
    End Sub

    <Fact>
    Public Sub ExtractsPageListsOutputsAndQueuesAndHammerTouchesTheOutputs()
        Dim console = StartConsole(Files())
        Dim outputs = "C:\EvmeriaShared\EvmeriaSoft\999TPPSYSTMONE\SQLOutputs\"
        For Each f In {outputs & "/a.csv", outputs & "/marker.txt", "\Selvoto\A2\Client\Queue\/q.dat", "\Selvoto\A2\Client\Queue\/index.xml",
                       "C:\EvmeriaDataCollection\SFTPPreprocessor\ENCRYPTION_QUEUE\/e.dat", "C:\DataExtracts\A2TransportQueue\/t.dat"}
            Directory.CreateDirectory(Path.GetDirectoryName(f))
            File.WriteAllText(f, New String("x"c, 5000))
            File.SetLastWriteTime(f, New DateTime(2020, 1, 2, 3, 4, 0))
        Next
        OnUi(Sub()
                 console.Button7.PerformClick()
                 Assert.Equal({"202001020304 a.csv 5 KB"}, Rows(console.ListView1))
                 Assert.Equal({"202001020304 q.dat 5 KB", "202001020304 e.dat 5 KB", "202001020304 t.dat 5 KB"}, Rows(console.ListView2))
                 Assert.Equal("A2 Queue (3)", console.Button16.Text)
                 console.Hammerbutton.PerformClick()
             End Sub)
        Assert.Contains("1 files hammered", Messages)
        Assert.True(File.GetLastWriteTime(outputs & "/a.csv") > Now.AddMinutes(-1))
    End Sub

    <Fact>
    Public Sub LetoPracticeIsDetectedWithItsSettingsAndSqsHostsIsCorrectedAfterYes()
        Dim console = StartConsole(Files(Leto, "Server=127.0.0.1;Port=5432;",
            "C:\apolloshared\EvmeriaSoft\ApUtilityConfig.INI", "Practice_Code=B54321" & vbCrLf & "PracticeName=Other Surgery" & vbCrLf,
            "C:\EvmeriaShared\EvmeriaSoft\ApUtilityConfig.INI", "Login=APCUST123" & vbCrLf,
            "\Apollosoft\A3\Practice1\A3DataClient.INI", "Password={abc}" & vbCrLf,
            "C:\Program Files\PostgreSQL\10\data\postgresql.conf", "max_connections = 600" & vbCrLf))
        OnUi(Sub()
                 Assert.Equal({"EMIS LETO", "acrweb", "", "C:\EvmeriaShared\EvmeriaSoft\999EMISWEB\SQLOutputs\"},
                              {console.clinsys.Text, Field(console, "postdatabasefound"), Field(console, "exportpath"), Field(console, "sqloutputspath")})
                 Assert.Equal({"B54321", "Other Surgery", "Customer Id: 123", "A3 Connection OK"},
                              {console.natcode.Text, console.practicename.Text, console.custnumber.Text, console.A3details.Text})
                 Assert.Equal(Png(TelroNo.My.Resources._20070211135919_Green_tick), Png(console.custnumberpic.Image))
                 Assert.Equal(Png(TelroNo.My.Resources._20070211135919_Green_tick), Png(console.a3dattick.Image))
             End Sub)
        Assert.Equal({"[Settings]", "BlockSize=32768"}, File.ReadAllLines("\Apollosoft\A2Client.INI"))

        ' The PostgreSQL folder and SQSHosts.ini are checked again on refresh.
        Directory.CreateDirectory("C:\Program Files\PostgreSQL\10")
        File.WriteAllText("C:\windows\sqshosts.ini", "[A12345]")
        Answer("Yes")
        Click(console.PictureBox2)
        Assert.Contains("SQShosts.ini does not contain Practice Code: B54321" & vbCrLf & "Do you wish to correct this?", Messages)
        Assert.Equal("[B54321]" & vbCrLf & "PracticeName=Other Surgery" & vbCrLf & "Alias=LetoPostGreSQL", File.ReadAllText("C:\windows\sqshosts.ini"))
        Assert.Contains("Needs to have the line datestyle = 'iso, dmy'", Warnings(console))
    End Sub

    <Theory>
    <InlineData("\Apollosoft\sqlsuite\vision.ini", "INPS IM1", "im1inps", "C:\InPSIM1Data\A12345\", "C:\apolloshared\EvmeriaSoft\999IPSVISION")>
    <InlineData(Loader & "InPS.BulkDataLoader.dll", "INPS IM1", "im1inps", "C:\InPSIM1Data\A12345\", "C:\apolloshared\EvmeriaSoft\999IPSVISION")>
    <InlineData("\Apollosoft\sqlsuite\IM1WEB.ini", "EMIS IM1", "im1web", "", "C:\EvmeriaShared\EvmeriaSoft\999IM1WEB")>
    <InlineData(Loader & "EMISX.Control.Lte.dll", "EMIS IM1", "im1web", "", "C:\EvmeriaShared\EvmeriaSoft\999IM1WEB")>
    <InlineData(Loader & "TPP.BulkDataLoader.dll", "TPP IM1", "im1tpp", "C:\SystemOneExtracts\A12345", "C:\EvmeriaShared\EvmeriaSoft\999TPPSYSTMONE")>
    Public Sub EachDetectorSetsTheSystemDatabaseAndFolders(marker As String, clinsys As String, database As String, export As String, outputs As String)
        If Edt("SELECT Value FROM SourceConfiguration WHERE Name = 'CANDATALOAD'").Rows.Count = 0 Then
            Edt("INSERT INTO SourceConfiguration (SourceID, Name, Value) VALUES (1, 'CANDATALOAD', 'True')")
        End If
        Dim console = StartConsole(Files(marker, ""))
        OnUi(Sub() Assert.Equal({clinsys, database, export, outputs & "\SQLOutputs\"},
                                {console.clinsys.Text, Field(console, "postdatabasefound"), Field(console, "exportpath"), Field(console, "sqloutputspath")}))
    End Sub

    <Fact>
    Public Sub WarningsShowTheLoggedProblemsAndRefreshReloadsThePage()
        Dim console = StartConsole(Practice("A1234", "Short Code Surgery"))
        Assert.Contains("Nat Code not 6 characters", Warnings(console))
        OnUi(Sub() Assert.True(console.PictureBox25.Visible))
        Click(console.PictureBox25)
        Assert.Equal(Warnings(console), Messages.Last())

        File.WriteAllText("C:\EvmeriaShared\EvmeriaSoft\Evmeria.ini", "Practice Code=A12345" & vbCrLf & "Practice Name=Fixed Surgery" & vbCrLf)
        Click(console.PictureBox2)
        OnUi(Sub() Assert.Equal("Fixed Surgery", console.practicename.Text))
        Assert.DoesNotContain("Nat Code", Warnings(console))
    End Sub

    <Fact>
    Public Sub BulkStatusListsTheLoadedAndNotLoadedTables()
        If Pg("postgres", "SELECT 1 FROM pg_database WHERE datname = 'im1web'").Rows.Count = 0 Then Pg("postgres", "CREATE DATABASE im1web")
        Pg("im1web", "CREATE SCHEMA IF NOT EXISTS im1web; CREATE TABLE IF NOT EXISTS im1web.loadedtables (tablename text, filedate timestamp, loaded boolean);" &
           "INSERT INTO im1web.loadedtables VALUES ('JobPatient', now(), true), ('JobConsult', now(), false), ('JobProblem', now(), null), ('xx', now(), false)")
        Try
            Click(StartConsole(Files("\Apollosoft\sqlsuite\IM1WEB.ini", "")).Label13)
            Dim listed = Messages.Last().Split({"NOT LOADED OK"}, StringSplitOptions.None)
            Assert.Contains(vbCrLf & "JobPatient - ", listed(0))
            Assert.Contains(vbCrLf & "JobConsult - ", listed(1))
            Assert.Contains(vbCrLf & "JobProblem - ", listed(1))
            Assert.DoesNotContain("xx - ", Messages.Last())
        Finally
            Pg("im1web", "DELETE FROM im1web.loadedtables WHERE tablename IN ('JobPatient', 'JobConsult', 'JobProblem', 'xx')")
        End Try
    End Sub

    <Fact>
    Public Sub LetoLogIsCountedAndItsProblemsAreAddedToTheWarnings()
        Dim console = StartConsole(Files(Leto, "Server=127.0.0.1;Port=5432;",
            "\evmeria medical systems ltd\apolloleto\logs\" & Now.ToString("yyyyMMdd") & "_LETO_LOG_File.txt",
            "Loaded files: 3 Elapsed ms: 1000ms. " & vbCrLf & "Loaded files: 2 Elapsed ms: 2000ms. " & vbCrLf &
            "File 7 cannot be decrypted" & vbCrLf & "Column PR_GUID does not exist" & vbCrLf & "There was no endpoint listening" & vbCrLf))
        WaitFor(Function() OnUi(Function() console.patientstoday.Text) = "Loaded Today: 2", 10)
        OnUi(Sub() Assert.Equal({"Loaded Today: 2", "Speed: 1.50 secs"}, {console.patientstoday.Text, console.speedtoday.Text}))
        Click(console.PictureBox6)
        For Each warning In {" - File Decryption Error Found", " - PR_GUID Column not created", " - Firewall Issue found"}
            Assert.Contains(warning, Warnings(console))
        Next
    End Sub

    <Fact>
    Public Sub A3DetailsDoubleClickSetsTheNextConnectionFiveMinutesAhead()
        Dim ini = "\Apollosoft\A3\Practice1\A3DataClient.INI"
        Dim console = StartConsole(Files(ini, "A=1" & vbCrLf & "NextConnection=01/01/2020 00:00:00" & vbCrLf & "B=2"))
        Answer("Yes")
        Raise(console.A3details, "OnMouseDoubleClick", New MouseEventArgs(MouseButtons.Left, 2, 0, 0, 0))
        Dim lines = File.ReadAllLines(ini)
        Assert.Equal({"A=1", "B=2"}, {lines(0), lines(2)})
        Assert.InRange(Date.Parse(lines(1).Replace("NextConnection=", "")), Now.AddMinutes(4), Now.AddMinutes(5))
        Assert.Contains("Next Connection for A3 set for 5 Mins from now", Messages)

        ' An ini that cannot be read is not written over, and no success is claimed.
        console = StartConsole(Files())
        Answer("Yes")
        Raise(console.A3details, "OnMouseDoubleClick", New MouseEventArgs(MouseButtons.Left, 2, 0, 0, 0))
        Assert.False(File.Exists(ini))
        Assert.DoesNotContain("Next Connection for A3 set for 5 Mins from now", Messages)
    End Sub

    <Fact>
    Public Sub PortTestReportsOpenAndClosedPortsAndBadInput()
        Dim console = StartConsole(Files())
        Dim listener As New Net.Sockets.TcpListener(Net.IPAddress.Loopback, 0)
        listener.Start()
        Dim port = CStr(CType(listener.LocalEndpoint, Net.IPEndPoint).Port)
        Dim test = Sub(url As String, number As String) OnUi(Sub()
                                                                 console.ComboBox3.Text = url
                                                                 console.TextBox19.Text = number
                                                                 console.Button18.PerformClick()
                                                             End Sub)
        OnUi(Sub() console.TabControl2.SelectedTab = console.toolstabpage)
        test("127.0.0.1", port)
        listener.Stop()
        test("127.0.0.1", port)
        test("127.0.0.1", "8O")
        OnUi(Sub() Assert.Equal("", console.TextBox19.Text))
        test("", "80")
        Dim result = "URL: 127.0.0.1" & vbCrLf & "Port: " & port & vbCrLf & vbCrLf & "Result Is "
        Assert.Equal({result & "True", result & "False", "Port Number Contains Text!", "No URL Specified!"}, Messages.Skip(Messages.Count - 4))
    End Sub

    <Fact>
    Public Sub ClosingShowsTheUpperCasedWarningsAndBackReturnsToTheConsole()
        Dim console = StartConsole(Practice("A1234", "Exit Surgery"))
        Dim shown As String() = Nothing
        OnDialog(Function(f) TypeOf f Is exitform,
                 Sub(f)
                     Dim x = CType(f, exitform)
                     shown = {x.TextBox1.Text, x.natcode.Text, x.Label1.Text}
                     x.Button1.PerformClick()
                 End Sub)
        OnUi(Sub() console.Close())
        Assert.Contains("NAT CODE NOT 6 CHARACTERS", shown(0))
        Assert.Equal({Warnings(console).ToUpper, "A1234", "Exit Surgery"}, shown)
        OnUi(Sub() Assert.True(console.Visible))
    End Sub

    <Fact>
    Public Sub InstallPageShowsTheChosenSystemsStepsAndRunsTheIniCreator()
        Dim console = StartConsole(Files("C:\Leto Install\ApolloLetoSetup.msi", "", "\Apollosoft\SQLSuite\appremsqlsuite.exe", ""))
        ' Mono starts "C:\Leto Install\x" as "/Leto Install/x", so step 1's creator is put there.
        Directory.CreateDirectory("/Leto Install")
        File.WriteAllText("/Leto Install/Apollo.ini.Creator.exe", "#!/bin/sh" & vbLf & "touch creator-ran" & vbLf)
        Process.Start("chmod", "+x ""/Leto Install/Apollo.ini.Creator.exe""").WaitForExit()
        Click(console.Label39)
        Assert.Contains("No Install System Selected.   Please Choose on Left hand side!", Messages)
        OnUi(Sub()
                 console.Button25.PerformClick()
                 console.ComboBox4.SelectedItem = "LETO"
                 Assert.Equal({True, False, True, True, True, False, False},
                              {console.letoinstallpanel.Visible, console.Panel1.Visible, console.oneinstallationpackage.Visible, console.twoapolloini.Visible,
                               console.foursqlsuite.Visible, console.fourapolloleto.Visible, console.fivea3configuration.Visible})
                 console.ComboBox4.SelectedItem = "TPP LTE"
                 Assert.Equal({False, True}, {console.letoinstallpanel.Visible, console.Panel1.Visible})
                 Assert.Equal("TPP LTE", console.Label43.Text)
                 Assert.All({console.passwordtick, console.oneinstallationpackage, console.twoapolloini, console.foursqlsuite, console.fourapolloleto,
                             console.fivea3configuration, console.postconftick, console.sqlsuiteopened, console.sqlupgradedtick},
                            Sub(tick) Assert.Equal(Png(TelroNo.My.Resources._20070211135919_Green_tick), Png(tick.Image)))
             End Sub)
        ' LTE's step 1 clears a leftover PostgreSQL 9.4 folder, files and all.
        Const Leftover = "C:\Program Files (x86)\PostgreSQL\9.4\"
        Directory.CreateDirectory(Leftover)
        File.WriteAllText(Leftover & "/postgres.exe", "")
        Click(console.Label39)
        Assert.False(Directory.Exists(Leftover))
        Click(console.createapolloini)
        WaitFor(Function() File.Exists("creator-ran"), 5)
        Directory.Delete("/Leto Install", True)
        Assert.True(File.Exists("creator-ran"))
    End Sub
End Class
