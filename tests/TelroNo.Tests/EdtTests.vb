Imports System.Data
Imports System.Drawing

''' <summary>The EDTV2 jobs, against the SQL Server stand-in (MSSQL$APOLLOMED).</summary>
Public Class EdtTests
    Inherits ConsoleTest

    ''' <summary>Gives EDTV2 its schema back (the stand-in makes it from schema.sql) with these rows.</summary>
    Private Shared Sub Reset(ParamArray sql() As String)
        File.Delete("/var/lib/mssql-apollomed/EDTV2.sqlite")
        Edt("SELECT 1")
        For Each s In sql
            Edt(s)
        Next
    End Sub

    ''' <summary>The console's notesgrid (Private WithEvents, so its backing field).</summary>
    Private Shared Function Notes(console As Form1) As DataGridView
        Return CType(Field(console, "_notesgrid"), DataGridView)
    End Function

    ''' <summary>Runs act on the console's thread, answering its message boxes with buttons, in order.</summary>
    Private Shared Sub Answering(act As Action, ParamArray buttons() As String)
        Answer(buttons)
        OnUi(act)
    End Sub

    ''' <summary>A TPP practice (its loader dll), started once the first service check shows the instance running.</summary>
    Private Shared Function StartTpp() As Form1
        Dim files = Practice("A12345", "Test Surgery")
        files.Add("C:\Program Files (x86)\Apollosoft\EDT\Evmeria.Orpheus.IM1.TPP.BulkDataLoader.dll", "")
        Dim console = StartConsole(files)
        WaitFor(Function() OnUi(Function() console.sqlserver.Text.Contains("Running")), 10)
        Return console
    End Function

    <Fact>
    Public Sub MainPageShowsRunInHourDataLoadAndReports()
        Reset("INSERT INTO ControlSource VALUES (3, 7, 'IM1TPPShredder'), (4, 8, '[Rep] Weekly'), (5, 9, '[Orpheus] Hidden')",
              "INSERT INTO SourceConfiguration VALUES (7, 'RUNINHOUR', '15'), (1, 'RUNINHOUR', '99'), (0, 'CANDATALOAD', 'False')")
        Dim console = StartTpp()
        OnUi(Sub()
                 Assert.Equal("15", console.Runinhour.Text)
                 Assert.Equal(Png(TelroNo.My.Resources.Resources._20070211135919_Green_tick), Png(console.sqlservertick.Image))
                 Assert.Equal(Png(TelroNo.My.Resources.Resources.Red_Battle_X), Png(console.PictureBox19.Image))
                 Assert.Equal({"[Rep] Weekly"}, console.installedreportslistbox.Items.Cast(Of String).ToArray())
             End Sub)
    End Sub

    ''' <summary>Open TCP connections to the SQL Server stand-in's port 1433.</summary>
    Private Shared Function SqlConnections() As Integer
        Return File.ReadAllLines("/proc/net/tcp").Select(Function(l) l.Split({" "c}, StringSplitOptions.RemoveEmptyEntries)).Count(Function(f) f(2).EndsWith(":0599") AndAlso f(3) = "01")
    End Function

    <Fact>
    Public Sub SqlServerPageListsTablesAndSavesAnEditedValue()
        Reset("CREATE TABLE SchemaVersion (Version INT)", "INSERT INTO SourceConfiguration VALUES (1, 'RUNINHOUR', '15'), (1, 'CANDATALOAD', 'True')")
        Dim console = StartTpp()
        OnUi(Sub() console.Button9.PerformClick())
        ' Opening the page again reuses the pooled connection: the table list's own is closed.
        Dim open = SqlConnections()
        For i = 1 To 3
            OnUi(Sub() console.Button4.PerformClick())
            OnUi(Sub() console.Button9.PerformClick())
        Next
        Assert.Equal(open, SqlConnections())
        OnUi(Sub()
                 Assert.Same(console.sourceconfig, console.TabControl2.SelectedTab)
                 Assert.Equal({"ControlSource", "Loader", "RegulatorLog", "SourceConfiguration", ".NET Job Runs Only"}, console.sqlservercombo.Items.Cast(Of String).ToArray())
                 Assert.Equal("SourceConfiguration", console.sqlservercombo.SelectedItem)
                 Dim t = CType(Notes(console).DataSource, DataTable)
                 Assert.Equal(2, t.Rows.Count)
                 t.Select("Name = 'RUNINHOUR'")(0)("Value") = "30"
             End Sub)
        Answering(Sub() console.updatesql.PerformClick(), "Yes")
        Assert.Equal("30", Edt("SELECT Value FROM SourceConfiguration WHERE Name = 'RUNINHOUR'").Rows(0)(0))
        Assert.Equal({"Do you wish to update values in the table: SourceConfiguration"}, Messages)
    End Sub

    <Fact>
    Public Sub SqlServerTickDoubleClickTakesTheTypedConnectionAndItsPassword()
        Dim console = StartConsole(Practice("A12345", "Test Surgery"))
        AnswerInput("Data Source=.\APOLLOMED;Initial Catalog=EDTV2;user id=sa;password=typed1")
        Raise(console.sqlservertick, "OnDoubleClick", EventArgs.Empty)
        Assert.Contains("Data Source=.\APOLLOMED;Initial Catalog=EDTV2;user id=sa;password=typed1;Connection Timeout=5", Messages)
        Assert.Equal("typed1", OnUi(Function() Field(console, "passwordfoundsqlserver")))
    End Sub

    <Fact>
    Public Sub SecondSaveOfAnEditedRowReachesTheDatabase()
        Reset("INSERT INTO SourceConfiguration VALUES (1, 'RUNINHOUR', '15')")
        Dim console = StartTpp()
        OnUi(Sub() console.Button9.PerformClick())
        For Each v In {"30", "45"}
            OnUi(Sub() CType(Notes(console).DataSource, DataTable).Rows(0)("Value") = v)
            Answering(Sub() console.updatesql.PerformClick(), "Yes")
            Assert.Equal(v, Edt("SELECT Value FROM SourceConfiguration").Rows(0)(0))
        Next
        Assert.Equal({"Do you wish to update values in the table: SourceConfiguration", "Do you wish to update values in the table: SourceConfiguration"}, Messages)
    End Sub

    ''' <summary>The grid's rows as ID:colour, in order.</summary>
    Private Shared Function LogRows(console As Form1) As String
        Return OnUi(Function() String.Join(" ", Notes(console).Rows.Cast(Of DataGridViewRow).Where(Function(r) Not r.IsNewRow).Select(Function(r) r.Cells(0).Value & ":" & r.DefaultCellStyle.BackColor.Name)))
    End Function

    <Fact>
    Public Sub RegulatorLogFiltersByLevelAndDaysRunsManualSqlAndClears()
        Dim t = Function(h As Integer) Now.AddHours(-h).ToString("yyyy-MM-dd HH:mm:ss")
        Reset("INSERT INTO RegulatorLog VALUES (1, '" & t(5) & "', 'first', 'Error'), (2, '" & t(1) & "', 'second', 'Error'), (3, '" & t(2) & "', 'slow', 'Warning'), " &
              "(4, '" & t(3) & "', 'loaded', 'Success'), (5, '" & t(4) & "', 'started', 'Information'), (6, '" & t(30) & "', 'old', 'Error')")
        Dim console = StartTpp()
        OnUi(Sub()
                 console.Button9.PerformClick()
                 console.sqlservercombo.SelectedItem = "RegulatorLog"
             End Sub)
        Assert.Equal("2:LightCoral 3:SandyBrown 4:PaleGreen 5:0 1:LightCoral", LogRows(console))
        OnUi(Sub() console.filterdays.Text = "2")
        For Each level In {"Error:2:LightCoral 1:LightCoral 6:LightCoral", "Warning:3:SandyBrown", "Success:4:PaleGreen", "Information:5:0"}
            OnUi(Sub() console.filterlog.SelectedItem = level.Split(":"c)(0))
            Assert.Equal(level.Substring(level.IndexOf(":") + 1), LogRows(console))
        Next
        OnUi(Sub()
                 console.TextBox11.Text = "SELECT * FROM [EDTV2].[dbo].[RegulatorLog] WHERE Message = 'old'"
                 console.filterlog.SelectedItem = "Manual SQL"
             End Sub)
        Assert.Equal("6:LightCoral", LogRows(console))
        OnUi(Sub() Assert.True(console.TextBox11.Visible AndAlso Not console.TextBox11.Bounds.IntersectsWith(Notes(console).Bounds)))
        Answering(Sub() console.filterlog.SelectedItem = "Clear Regulator Log", "Yes")
        Assert.Equal(0, Edt("SELECT * FROM RegulatorLog").Rows.Count)
        Assert.Equal("", LogRows(console))
        Assert.Equal({"Do you wish to clear down Regulator Log in preperation for fresh events?"}, Messages)
    End Sub

    <Fact>
    Public Sub NetJobRunsShowRunSettingsAndSourcesAndAClickCopiesTheValue()
        Reset("INSERT INTO SourceConfiguration VALUES (7, 'RUNINHOUR', '15'), (7, 'CANDATALOAD', 'True'), (8, 'RunDays', 'Mon')",
              "INSERT INTO ControlSource VALUES (3, 7, 'IM1TPPShredder'), (4, 8, '[Rep] Weekly'), (5, 9, '[A2.SFTP] Upload')")
        Dim console = StartTpp()
        OnUi(Sub()
                 console.Button9.PerformClick()
                 console.sqlservercombo.SelectedItem = ".NET Job Runs Only"
                 Assert.Equal({"7|RUNINHOUR|15", "8|RunDays|Mon"}, CType(Notes(console).DataSource, DataTable).Rows.Cast(Of DataRow).Select(Function(r) String.Join("|", r.ItemArray)).ToArray())
                 Assert.Equal({"4|[Rep] Weekly"}, CType(console.sqlserverdatagrid.DataSource, DataTable).Rows.Cast(Of DataRow).Select(Function(r) String.Join("|", r.ItemArray)).ToArray())
                 Assert.True(console.sqlserverdatagrid.Visible)
                 Notes(console).CurrentCell = Notes(console)(1, 1)
             End Sub)
        Answering(Sub() Raise(Notes(console), "OnCellContentClick", New DataGridViewCellEventArgs(1, 1)))
        Assert.Equal({"8"}, Messages)
        Assert.Equal("Mon", OnUi(Function() Clipboard.GetText()))
    End Sub

    <Fact>
    Public Sub DeleteEdtv2AsksThenDropsAndCreatesTheDatabase()
        Reset("INSERT INTO SourceConfiguration VALUES (1, 'RUNINHOUR', '15')")
        Dim console = StartTpp()
        Try
            OnUi(Sub() console.Button9.PerformClick())
            Answering(Sub() console.Button21.PerformClick(), "No")
            Assert.Equal(1, Edt("SELECT * FROM SourceConfiguration").Rows.Count)
            Answering(Sub() console.Button21.PerformClick(), "Yes", "OK")
            Dim ex = Assert.ThrowsAny(Of Exception)(Function() Edt("SELECT * FROM SourceConfiguration"))
            Assert.Contains("Invalid object name 'SourceConfiguration'", ex.Message)
            Dim question = "Do you wish to delete the EDTV2 database and create it empty?"
            Assert.Equal({question, question, "Deleted EDTV2 DB Successfully"}, Messages)
            Assert.False(OnUi(Function() Notes(console).Visible))
        Finally
            Reset()
        End Try
    End Sub
End Class
