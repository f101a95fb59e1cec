''' <summary>The vendor web site's jobs, the folder sizes, Button12's errors and the user-mode shortcuts.</summary>
Public Class WebTests
    Inherits ConsoleTest

    Private Const Patch As String = "C:\apolloshared\EvmeriaIMUpdate-EMIS.exe"

    <Fact>
    Public Sub DownloadsPageNamesThePatchForTheSystemAndDownloadsTheChosenExe()
        File.WriteAllText(Archive("supportdownloads.txt"), "Update Patch=http://www.support-host.example/downloads/im1/archive/updatepatchexe" & vbCrLf & "Guide=http://www.support-host.example/guide-OSVER.pdf")
        File.WriteAllBytes(Archive("EvmeriaIMUpdate-EMIS.exe"), {77, 90, 144, 0})
        Dim console = StartConsole(Emis())
        OnUi(Sub() Assert.Equal({"EvmeriaIMUpdate-EMIS.exe", "http://www.support-host.example/guide-32.pdf"}, console.ListBox3.Items.Cast(Of String)))
        Answer("Yes")
        OnUi(Sub() console.ListBox3.SelectedIndex = 0)
        Assert.Equal(New Byte() {77, 90, 144, 0}, File.ReadAllBytes(Patch))
        Assert.Contains("Successfully downloaded: " & Patch, Messages)
    End Sub

    <Fact>
    Public Sub LteInstallRefusesAnImUpdatePatch()
        File.WriteAllText(Archive("supportdownloads.txt"), "Update Patch=http://www.support-host.example/downloads/im1/archive/updatepatchexe")
        Dim files = Emis()
        files.Add("C:\Program Files (x86)\Apollosoft\EDT\Evmeria.Orpheus.Service.Regulator.Lte.exe", "")
        Dim console = StartConsole(files)
        OnUi(Sub() console.ListBox3.SelectedIndex = 0)
        Assert.Equal({"This Patch is Not for LTE Solution.  No Need to run it."}, Messages)
        Assert.False(File.Exists(Patch))
    End Sub

    <Fact>
    Public Sub VersionCheckTicksTheListedVersionCrossesAnotherAndReadsTheTppSchema()
        Dim console = StartConsole(Emis())
        File.Copy(GetType(Form1).Assembly.Location, "c:\apolloshared\EvmeriaIMUpdate-EMIS.exe")
        Dim version = FileVersionInfo.GetVersionInfo("c:\apolloshared\EvmeriaIMUpdate-EMIS.exe").FileVersion
        ' Load runs again once the update exe is in place: StartConsole writes text files only.
        For Each listed In {version, "9.9.9.9"}
            File.WriteAllText(Archive("latestversions.txt"), "EMIS IM1 " & listed & vbCrLf & "TPP Schema SRPatient,SRCode" & vbCrLf)
            Raise(console, "OnLoad", EventArgs.Empty)
            OnUi(Sub() Assert.Equal(Png(If(listed = version, TelroNo.My.Resources._20070211135919_Green_tick, TelroNo.My.Resources.Red_Battle_X)), Png(console.PictureBox15.Image)))
        Next
        Assert.Equal("SRPatient,SRCode", Field(console, "srtablesneeded"))
    End Sub

    <Fact>
    Public Sub MetricsShowsThePracticePublicIpAndUptimeAndCopiesThem()
        Dim console = StartConsole(Practice("A12345", "Test Surgery"))
        Dim m As metrics = Nothing
        OnDialog(Function(f) TypeOf f Is metrics,
                 Sub(f)
                     m = DirectCast(f, metrics)
                     m.savefilebutton.PerformClick()
                 End Sub)
        OnUi(Sub() Raise(console.PictureBox18, "OnClick", EventArgs.Empty))
        ' Copy Info is pressed once the window has closed: a message box opened while the harness
        ' answers a dialog is never answered (its timer does not tick again meanwhile).
        Dim shown = OnUi(Function() m.TextBox1.Text)
        OnUi(Sub() Raise(m.Button1, "OnClick", EventArgs.Empty))
        Dim copied = OnUi(Function() Clipboard.GetText())
        Assert.Contains("Nat Code: A12345" & vbCrLf & "Prac Name: Test Surgery", shown)
        Assert.Contains("N3 IP: " & Gateway() & vbCrLf & "Public IP: 127.0.0.1" & vbCrLf, shown)
        Assert.Contains("Logged In For: ", shown)
        Assert.Equal(shown, copied)
        Assert.Equal({"Copied to your Clipboard"}, Messages)
    End Sub

    <Fact>
    Public Sub ReportInstallSendsTheInstallResultToTheWebService()
        Dim console = StartConsole(Practice("A12345", "Test Surgery"))
        Dim log = Path.Combine(WebRoot, "reports.log")
        Dim before = If(File.Exists(log), File.ReadAllLines(log).Length, 0)
        OnUi(Sub() Raise(console.Button2, "OnClick", EventArgs.Empty))
        Assert.Empty(Messages)
        Dim report = File.ReadAllLines(log).Skip(before).Single().Split(CChar(vbTab))
        Assert.Equal({"A12345", "0", "PostGres Queries (SC)-System Unknown", "true"}, report.Take(4))
        Assert.StartsWith("[IP " & Gateway() & "] ", report(4))
    End Sub

    <Fact>
    Public Sub FolderSizesCountEveryFileBelowTheFolder()
        Dim console = StartConsole(Practice("A12345", "Test Surgery"))
        Sparse("C:\Program Files\PostgreSQL", 512 << 20)
        Sparse("C:\Program Files\PostgreSQL/10", 1 << 30)
        Sparse("C:\EMISIM1Data\/A12345", 512 << 10)
        Sparse("C:\EMISIM1Data\/A12345/2024", 1 << 20)
        ' Load runs again once the folders are in place: StartConsole writes text files only.
        Raise(console, "OnLoad", EventArgs.Empty)
        Assert.Equal("Size: 1.50 Gb", OnUi(Function() console.postgressize.Text))
        ' The export folder's size is shown by Timer1, which ticks every 5 s.
        WaitFor(Function() OnUi(Function() console.extractsfolder.Text) <> "Size Not Found", 10)
        Assert.Equal("Size: 1.50 MB", OnUi(Function() console.extractsfolder.Text))
    End Sub

    <Fact>
    Public Sub Button12ShowsTheCollectedPostgreSqlErrors()
        Dim console = StartConsole(Practice("A12345", "Test Surgery"))
        Dim errors = OnUi(Function() console.TextBox21.Text)
        Assert.NotEmpty(errors)
        OnUi(Sub() Raise(console.Button12, "OnClick", EventArgs.Empty))
        Assert.Equal({errors}, Messages)
    End Sub

    <Fact>
    Public Sub UserModeWritesTheStartupShortcuts()
        Dim console = StartConsole(Practice("A12345", "Test Surgery"))
        Answer("Yes")
        OnUi(Sub() console.ComboBox1.SelectedItem = "Change A3/A2 To User Mode")
        Dim startup = "C:\ProgramData\Microsoft\Windows\Start Menu\Programs\Startup\"
        Assert.Equal("TargetPath=\apollosoft\SQLSuite\A3DataClient.EXE" & vbCrLf & "WindowStyle=1" & vbCrLf, File.ReadAllText(startup & "A3DataClient.exe.lnk"))
        Assert.Equal("TargetPath=\apollosoft\A2\Client\A2Client.exe" & vbCrLf & "WindowStyle=1" & vbCrLf, File.ReadAllText(startup & "A2Client.exe.lnk"))
    End Sub

    ''' <summary>This host's default gateway, from the kernel's routing table.</summary>
    Private Shared Function Gateway() As String
        Dim route = File.ReadAllLines("/proc/net/route").Select(Function(l) l.Split({" "c, CChar(vbTab)}, StringSplitOptions.RemoveEmptyEntries)).First(Function(f) f(1) = "00000000")
        Return New Net.IPAddress(Convert.ToUInt32(route(2), 16)).ToString()
    End Function

    ''' <summary>An EMIS IM1 practice.</summary>
    Private Function Emis() As Dictionary(Of String, String)
        Dim files = Practice("A12345", "Test Surgery")
        files.Add("\Apollosoft\sqlsuite\IM1WEB.ini", "")
        Return files
    End Function

    ''' <summary>A file of the vendor's download archive, as the web stand-in serves it.</summary>
    Private Function Archive(name As String) As String
        OnUi(Function() True)
        Dim folder = Path.Combine(WebRoot, "www.support-host.example", "downloads", "im1", "archive")
        Directory.CreateDirectory(folder)
        Return Path.Combine(folder, name)
    End Function

    ''' <summary>A file of the given size that takes no disk space, in a new folder.</summary>
    Private Sub Sparse(folder As String, size As Long)
        Directory.CreateDirectory(folder)
        Using f As New FileStream(Path.Combine(folder, "data"), FileMode.CreateNew)
            f.SetLength(size)
        End Using
    End Sub
End Class
