Imports System.Drawing
Imports System.Reflection

''' <summary>The jobs that watch and toggle services and processes, through the services stand-in.</summary>
Public Class ServicesTests
    Inherits ConsoleTest

    ''' <summary>Runs Timer1's Tick as the timer does, so its Handles clause runs now.</summary>
    Private Shared Sub Tick(console As Form1)
        OnUi(Sub() GetType(Timer).GetMethod("OnTick", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(console.Timer1, {EventArgs.Empty}))
    End Sub

    ''' <summary>Exit code of `service NAME action`.</summary>
    Private Shared Function Service(name As String, action As String) As Integer
        Using p = Process.Start(New ProcessStartInfo("service", """" & name & """ " & action) With {.UseShellExecute = False, .RedirectStandardOutput = True})
            p.StandardOutput.ReadToEnd()
            p.WaitForExit()
            Return p.ExitCode
        End Using
    End Function

    ''' <summary>A process of the given name: a copy of sleep.</summary>
    Private Shared Function Sleeper(name As String) As Process
        Dim exe = Path.Combine(Path.GetTempPath(), name)
        File.Copy("/bin/sleep", exe, True)
        Return Process.Start(New ProcessStartInfo(exe, "600") With {.UseShellExecute = False})
    End Function

    Private Shared Sub Ends(p As Process)
        If Not p.HasExited Then p.Kill()
        p.WaitForExit()
        File.Delete(p.StartInfo.FileName)
    End Sub

    <Fact>
    Public Sub PostgresqlServiceIsFoundAndSetsPostgresRunningForTheChecks()
        Dim files = Practice("A12345", "Test Surgery")
        files.Add("\Apollosoft\sqlsuite\IM1WEB.ini", "")
        Dim console = StartConsole(files)
        OnUi(Sub()
                 Assert.Equal(1, CInt(Field(console, "foundpostgresservices")))
                 Assert.Equal("postgresql", CStr(Field(console, "postgresservicenamefound")))
                 Assert.True(CBool(Field(console, "postgresrunning")))
                 ' Set only by postgresscripts' database checks, which run when postgresrunning is True.
                 Assert.Equal("Full Bulk Not Loaded", console.Label13.Text)
             End Sub)
    End Sub

    <Fact>
    Public Sub TimerShowsEachServiceRunningStoppedOrNotInstalled()
        Using guardian As New FakeService("EvmeriaGuardian", True), regulator As New FakeService("EvmeriaRegulator")
            Dim console = StartConsole(Practice("A12345", "Test Surgery"))
            Tick(console)
            OnUi(Sub()
                     Assert.Equal("EvmeriaGuardian - Running", console.apolloguardian.Text)
                     Assert.Equal(Color.PaleGreen, console.apolloguardian.ForeColor)
                     Assert.Equal("EvmeriaRegulator - Stopped", console.regulatorservice.Text)
                     Assert.Equal(Color.LightCoral, console.regulatorservice.ForeColor)
                     Assert.Equal("A3Client N/A", console.a3client.Text)
                     Assert.Equal("MSSQL$APOLLOMED - Running", console.sqlserver.Text)
                     Assert.True(CBool(Field(console, "apollomedrunning")))
                     Assert.Equal("postgresql - Running", console.postgresservice.Text)
                     Assert.True(CBool(Field(console, "postgresrunning")))
                 End Sub)
        End Using
    End Sub

    <Fact>
    Public Sub ClickStopsARunningServiceAndStartsAStoppedOne()
        Using regulator As New FakeService("EvmeriaRegulator", True), a3 As New FakeService("A3Client"),
              guardian As New FakeService("EvmeriaGuardian", True), collect As New FakeService("EvmeriaDataCollection")
            Dim console = StartConsole(Practice("A12345", "Test Surgery"))
            Click(console.regulatorservice)
            Click(console.a3client)
            Click(console.apolloguardian)
            Click(console.apollodatacollect)
            Assert.False(regulator.Running)
            Assert.True(a3.Running)
            Assert.False(guardian.Running)
            Assert.True(collect.Running)
            Try
                Tick(console)
                Answer("Yes", "Yes")
                Click(console.sqlserver)
                Click(console.postgresservice)
                Assert.NotEqual(0, Service("MSSQL$APOLLOMED", "status"))
                Assert.NotEqual(0, Service("postgresql", "status"))
                Tick(console)
                OnUi(Sub()
                         Assert.Equal("postgresql - Stopped", console.postgresservice.Text)
                         Assert.Equal(Color.LightCoral, console.postgresservice.ForeColor)
                         Assert.False(CBool(Field(console, "postgresrunning")))
                         Assert.False(CBool(Field(console, "apollomedrunning")))
                     End Sub)
                Click(console.sqlserver)
                Click(console.postgresservice)
                Assert.Equal(0, Service("MSSQL$APOLLOMED", "status"))
                Assert.Equal(0, Service("postgresql", "status"))
            Finally
                Service("MSSQL$APOLLOMED", "start")
                Service("postgresql", "start")
            End Try
        End Using
    End Sub

    <Fact>
    Public Sub PostgresClickRefusesForTwoPostgresServicesAndForInps()
        Using other As New FakeService("postgresql-other", True)
            Dim console = StartConsole(Practice("A12345", "Test Surgery"))
            Tick(console)
            Assert.Equal("Multi PostGres Services Found", OnUi(Function() console.postgresservice.Text))
            ' A box here would mean no refusal: No leaves the service alone.
            Answer("No")
            Click(console.postgresservice)
            Assert.Contains("More than 1 PostGres Service", Warnings(console))
            Assert.True(other.Running)
        End Using
        Dim files = Practice("A12345", "Vision Surgery")
        files.Add("\Apollosoft\sqlsuite\vision.ini", "")
        Dim inps = StartConsole(files)
        Answer("No")
        Click(inps.postgresservice)
        Assert.Contains("INPS vision install detected", Warnings(inps))
    End Sub

    <Fact>
    Public Sub TasksAreListedAndEndedOneByDoubleClickOrAllByRightClick()
        Dim a3 = Sleeper("a3dataservices"), apemis = Sleeper("apemisservices"), own = Sleeper("evmeriatelrono")
        Using regulator As New FakeService("EvmeriaRegulator", True), a3client As New FakeService("A3Client", True)
            Try
                Dim console = StartConsole(Practice("A12345", "Test Surgery"))
                Tick(console)
                ' A double-click with nothing selected asks nothing and keeps the timer running.
                Raise(console.tasksrunning, "OnMouseDoubleClick", New MouseEventArgs(MouseButtons.Left, 2, 0, 0, 0))
                OnUi(Sub() Assert.True(console.Timer1.Enabled))
                OnUi(Sub()
                         Dim listed = console.tasksrunning.Items.Cast(Of String)
                         Assert.Contains("a3dataservices", listed)
                         Assert.Contains("apemisservices", listed)
                         Assert.DoesNotContain("evmeriatelrono", listed)
                         console.tasksrunning.SelectedItem = "a3dataservices"
                     End Sub)
                Answer("Yes")
                Raise(console.tasksrunning, "OnMouseDoubleClick", New MouseEventArgs(MouseButtons.Left, 2, 0, 0, 0))
                Assert.True(a3.WaitForExit(5000))
                Assert.False(apemis.HasExited)

                Answer("Yes", "Yes")
                Raise(console.tasksrunning, "OnMouseUp", New MouseEventArgs(MouseButtons.Right, 1, 0, 0, 0))
                Assert.False(regulator.Running)
                Assert.False(a3client.Running)
                Assert.NotEqual(0, Service("postgresql", "status"))
                Assert.True(apemis.WaitForExit(5000))
                Assert.False(own.HasExited)
            Finally
                Service("postgresql", "start")
                For Each p In {a3, apemis, own}
                    Ends(p)
                Next
            End Try
        End Using
    End Sub
End Class
