Imports Npgsql

' PostgreSQL jobs on the local server: TPP practices read im1tpp (made by the console's own
' script), EMIS LETO practices acrweb. Each test rebuilds the database it uses.
Public Class PostgresTests
    Inherits ConsoleTest

    Private Const Passwords = "CREATE SCHEMA sqlsuite; CREATE TABLE sqlsuite.apoldpasswords (username varchar(50), password varchar(100), date_changed timestamp); INSERT INTO sqlsuite.apoldpasswords VALUES "

    Public Sub New()
        PostgresUp()
    End Sub

    ' Waits for PostgreSQL (a test may have stopped it) and starts it if it stays down.
    Private Shared Sub PostgresUp()
        For i = 1 To 60
            If Up() Then Return
            If i = 20 Then Process.Start("/usr/sbin/service", "postgresql start").WaitForExit()
            Threading.Thread.Sleep(500)
        Next
    End Sub

    ' Whether PostgreSQL answers now.
    Private Shared Function Up() As Boolean
        Try
            NpgsqlConnection.ClearAllPools()
            Pg("postgres", "SELECT 1")
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function

    Private Shared Sub Recreate(database As String)
        Pg("postgres", "DROP DATABASE IF EXISTS " & database & " WITH (FORCE)")
        NpgsqlConnection.ClearAllPools()
    End Sub

    Private Shared Sub Psql(script As String)
        Dim info As New ProcessStartInfo("psql", "-q -h localhost -U postgres --no-password -f """ & script & """") With {.UseShellExecute = False}
        info.EnvironmentVariables("PGPASSWORD") = "<postgres-password>"
        Process.Start(info).WaitForExit()
    End Sub

    ' A TPP practice on a fresh im1tpp made by the console's own script, with the given SQL run in it.
    Private Shared Function Tpp(sql As String) As Dictionary(Of String, String)
        Recreate("im1tpp")
        Dim script = Path.GetTempFileName()
        File.WriteAllText(script, TelroNo.My.Resources.CREATE_AND_POPULATE_IM1TPP)
        Psql(script)
        File.Delete(script)
        If sql <> "" Then Pg("im1tpp", sql)
        Dim files = Practice("A12345", "Test Surgery")
        files.Add("C:\Program Files (x86)\Apollosoft\EDT\Evmeria.Orpheus.IM1.TPP.BulkDataLoader.dll", "")
        Return files
    End Function

    ' An EMIS LETO practice on a fresh local acrweb holding one PRACTICE row.
    Private Shared Function Leto(code As String, guid As String) As Dictionary(Of String, String)
        Recreate("acrweb")
        Pg("postgres", "CREATE DATABASE acrweb")
        Pg("acrweb", "CREATE TABLE ""PRACTICE"" (""PR_NATIONAL_CODE"" varchar(10), ""PR_GUID"" varchar(40), ""READY_TO_RUN"" integer, ""DATA_TOLERANCE"" timestamp, ""ENCRYPTSTR"" varchar(50));" &
                     "INSERT INTO ""PRACTICE"" VALUES ('A12345', '" & guid & "', 1, '2024-12-01 10:00', 'x');" &
                     "CREATE TABLE ""PATIENT"" (id integer); INSERT INTO ""PATIENT"" VALUES (1), (2);" &
                     "CREATE TABLE ""ADDRESS"" (id integer); CREATE TABLE ""STAFF"" (id integer);")
        Dim files = Practice(code, "Test Surgery")
        files.Add("\Apollosoft\sqlsuite\letoPostgresQL.ini", "Server=127.0.0.1;Port=5432;")
        Return files
    End Function

    Private Shared Function Green(img As Drawing.Image) As Boolean
        Return Png(img) = Png(TelroNo.My.Resources._20070211135919_Green_tick)
    End Function

    Private Shared Function Column(database As String, sql As String) As String()
        Return Pg(database, sql).Rows.Cast(Of Data.DataRow).Select(Function(r) r(0).ToString()).ToArray()
    End Function

    <Fact>
    Public Sub TppPracticeChecksReadIm1tpp()
        Dim console = StartConsole(Tpp(Passwords & "('evmeria', 'x', '2099-12-31');" &
            "CREATE TABLE sqlsuite.""APSQLFILES"" (""SQLNAME"" varchar(50), ""QUERYVERSION"" varchar(10)); INSERT INTO sqlsuite.""APSQLFILES"" VALUES ('Flu', '3');" &
            "UPDATE im1tpp.dataloading SET readytoreport = true; INSERT INTO im1tpp.""SRPatient"" VALUES (1), (2), (3);" &
            "INSERT INTO im1tpp.loadedtables VALUES ('SRPatient', '2024-12-01 10:00', true); INSERT INTO im1tpp.""SRNDOptOutPreference"" VALUES (1), (2);"))
        OnUi(Sub()
                 Assert.True(console.passwordtick.Visible)
                 Assert.True(Green(console.reportflagpic.Image))
                 Assert.Equal("Patient Table Count: 3", console.postgrespatcount.Text)
                 Assert.True(Green(console.postgrestick.Image))
                 Assert.Contains("Flu V3", console.installedreportslistbox.Items.Cast(Of String))
                 Assert.Equal("Practice Bulked OK", console.Label13.Text)
                 Assert.Equal("Last Data: 12/01/2024 10:00:00", console.Label9.Text)
                 Assert.Equal("OptOut Found: 2", console.optoutlabel.Text)
             End Sub)
        Assert.DoesNotContain("SNOMEDCode", Warnings(console))

        console = StartConsole(Tpp("ALTER TABLE im1tpp.""SRCode"" DROP COLUMN ""SNOMEDCode""; INSERT INTO im1tpp.loadedtables VALUES ('SRCode', '2024-12-01 10:00', false);"))
        Assert.Contains("SNOMEDCode Column is missing", Warnings(console))
        OnUi(Sub() Assert.Equal("Full Bulk Not Loaded", console.Label13.Text))
    End Sub

    <Fact>
    Public Sub LetoPracticeChecksReadAcrweb()
        Dim console = StartConsole(Leto("B99999", "1c2d-3e4f"))
        OnUi(Sub()
                 Assert.Equal("Patient Table Count: 2", console.postgrespatcount.Text)
                 Assert.True(Green(console.postgrestick.Image))
                 Assert.Equal("1c2d-3e4f", console.guidinpostgres.Text)
                 Assert.True(Green(console.reportflagpic.Image))
                 Assert.Equal("Last Data: 12/01/2024 10:00:00", console.Label9.Text)
             End Sub)
        Assert.Contains("ACRWEB\PRACTICE table does not contain Nat Code", Warnings(console))
    End Sub

    <Fact>
    Public Sub HostOrganisationCheckWarnsOfAnotherCodeAndOfSeveral()
        Dim console = StartConsole(Tpp("INSERT INTO apollosystems.hostorganisation VALUES (1, 'Test Surgery', 'A12345'), (2, 'Other', 'B99999');"))
        Assert.Contains("Multiple Host Organisations Found!", Warnings(console))
        Assert.Contains("NatCode in Aputilityconfig and HostOrganisation table do not match!", Warnings(console))
    End Sub

    <Fact>
    Public Sub ComboBox2BuildsIm1tppAndRewritesTheHostOrganisation()
        Const PsqlExe = "C:\Program Files\PostgreSQL\10\bin\psql.exe"
        Dim files = Tpp("")
        files.Add(PsqlExe, "")
        Dim console = StartConsole(files)
        Recreate("im1tpp")
        Dim config = Path.Combine(Environment.CurrentDirectory, "config")
        Environment.SetEnvironmentVariable("XDG_CONFIG_HOME", config)
        Try
            ' cmd.exe is Windows' own: when its failure is shown, run the script it was given with psql.
            Answer("Yes")
            OnDialog(Function(f) f.GetType().Name = "MessageBoxForm",
                     Sub(f)
                         Psql("C:\apolloshared\CREATE_AND_POPULATE_IM1TPP.sql")
                         f.Close()
                     End Sub)
            OnUi(Sub() console.ComboBox2.SelectedItem = "Create TPP PostGres DB")
            Assert.Equal({"localhost:5432:*:postgres:<postgres-password>"}, File.ReadAllLines(config & "\postgresql\pgpass.conf"))
            Assert.False(File.Exists("C:\apolloshared\CREATE_AND_POPULATE_IM1TPP.sql"))
            Assert.Equal({"A12345"}, Column("im1tpp", "SELECT organisation_code FROM apollosystems.hostorganisation"))

            Pg("im1tpp", "INSERT INTO apollosystems.hostorganisation VALUES (2, 'Other', 'B99999');")
            OnUi(Sub() console.ComboBox2.SelectedItem = "Check HostOrganisation Table")
            Assert.Equal({"1 Test Surgery A12345"}, Column("im1tpp", "SELECT concat_ws(' ', organisationid, organisation_name, organisation_code) FROM apollosystems.hostorganisation"))

            OnUi(Sub() console.ComboBox2.SelectedItem = "Vacuum EMIS Leto Tables")
            Assert.Contains("No Leto Clinical System Found", Messages)

            ' Without psql.exe in a folder that the console knows, it says so.
            File.Delete(PsqlExe)
            Answer("Yes")
            OnUi(Sub() console.ComboBox2.SelectedItem = "Create TPP PostGres DB")
            Assert.Contains("psql.exe not found under C:\Program Files\PostgreSQL", Messages)
        Finally
            Environment.SetEnvironmentVariable("XDG_CONFIG_HOME", Nothing)
        End Try
    End Sub

    <Fact>
    Public Sub VacuumEmisLetoTablesStopsLetoRewritesTheTablesAndStartsLetoAgain()
        Dim console = StartConsole(Leto("A12345", ""))
        Const Files = "SELECT relfilenode FROM pg_class WHERE relname IN ('ADDRESS', 'STAFF') ORDER BY relname"
        Dim before = Column("acrweb", Files)
        Using leto As New FakeService("Evmeria Leto", True)
            Answer("Yes")
            OnUi(Sub() console.ComboBox2.SelectedItem = "Vacuum EMIS Leto Tables")
            WaitFor(Function() leto.Verbs.Length = 2, 5)
            Assert.Equal({"stop", "start"}, leto.Verbs)
            Assert.True(leto.Running)
        End Using
        ' VACUUM FULL rewrites each table into a new file: the first and the last of the list.
        Assert.Empty(Column("acrweb", Files).Intersect(before))
    End Sub

    Private Shared Sub AssertEvmeriaPassword(pass As String)
        Assert.Equal({"True"}, Column("acrweb", "SELECT password = md5('" & pass & "') AND date_changed = '2099-12-31' FROM sqlsuite.apoldpasswords"))
        Using c As New NpgsqlConnection("Server=127.0.0.1;Port=5432;Database=acrweb;User Id=evmeria;Pooling=false;Password=" & pass)
            c.Open()
        End Using
    End Sub

    <Fact>
    Public Sub EvmeriaPasswordResetsRebuildApoldpasswordsAndSetTheRole()
        Pg("postgres", "DO $$BEGIN CREATE ROLE evmeria LOGIN; EXCEPTION WHEN duplicate_object THEN NULL; END$$")
        Dim console = StartConsole(Leto("A12345", ""))
        Pg("acrweb", Passwords & "('evmeria', 'old', '2020-01-01');")
        Answer("Yes")
        OnUi(Sub() console.ComboBox1.SelectedItem = "Reset Evmeria user PostGres Password")
        AssertEvmeriaPassword("ChangeMe1")

        AnswerInput("Chosen2")
        Raise(console.Label12, "OnClick", EventArgs.Empty)
        AssertEvmeriaPassword("Chosen2")

        ' An empty answer (or Cancel) changes nothing.
        AnswerInput("")
        Raise(console.Label12, "OnClick", EventArgs.Empty)
        AssertEvmeriaPassword("Chosen2")

        ' Without a PostgreSQL database the script fails and Panel5 offers the other ways.
        console = StartConsole(Practice("A12345", "Test Surgery"))
        OnUi(Sub() console.TabControl2.SelectedTab = console.installtabpage)
        AnswerInput("Chosen3")
        Raise(console.Label12, "OnClick", EventArgs.Empty)
        OnUi(Sub() Assert.True(console.Panel5.Visible))
    End Sub

    <Fact>
    Public Sub Label54ConfiguresPostgresOnceAndWidensEncryptstr()
        Const Data = "C:\Program Files\PostgreSQL\10\data\"
        Dim files = Leto("Z12345", "")
        files.Add(Data & "postgresql.conf", "max_connections = 100" & vbLf & "#temp_file_limit = -1" & vbLf)
        files.Add(Data & "pg_hba.conf", "host all all 127.0.0.1/32 md5")
        Dim console = StartConsole(files)
        Try
            AnswerInput("C:\Program Files\PostgreSQL\10")
            Raise(console.Label54, "OnClick", EventArgs.Empty)
            PostgresUp()
            Raise(console.Label54, "OnClick", EventArgs.Empty)
        Finally
            PostgresUp()
        End Try
        Dim limit = OnUi(Function() CStr(Field(console, "spacehalf")))
        Assert.Equal("max_connections = 600" & vbLf & "temp_file_limit = " & limit & vbLf, File.ReadAllText(Data & "postgresql.conf"))
        Assert.Equal("host all all 127.0.0.1/32 md5" & vbCrLf & "host" & vbTab & "all" & vbTab & vbTab & "all" & vbTab & vbTab & "0.0.0.0/0" & vbTab & vbTab & "md5", File.ReadAllText(Data & "pg_hba.conf"))
        Assert.Contains("Postgresql.conf is already configured", Messages)
        Assert.Contains("pg_hba.conf Already Updated", Messages)
        Assert.Equal({"100"}, Column("acrweb", "SELECT character_maximum_length FROM information_schema.columns WHERE column_name = 'ENCRYPTSTR'"))
    End Sub

    <Fact>
    Public Sub Label54WithoutAPracticeCodeWritesTheConfAndAfterTwoWrongPathsStartsPostgresAgain()
        Const Data = "C:\Program Files\PostgreSQL\10\data\"
        Dim files = Practice("", "Test Surgery")
        files.Add(Data & "postgresql.conf", "#temp_file_limit = -1" & vbLf)
        Dim console = StartConsole(files)
        Try
            AnswerInput("C:\Program Files\PostgreSQL\10")
            Raise(console.Label54, "OnClick", EventArgs.Empty)
            Assert.Equal("temp_file_limit = " & OnUi(Function() CStr(Field(console, "spacehalf"))) & vbLf, File.ReadAllText(Data & "postgresql.conf"))
            PostgresUp()

            ' No postgresql.conf at the path nor at the two answers: the console gives up and starts PostgreSQL itself.
            OnUi(Sub() console.postinstallpath.Text = "C:\nowhere")
            AnswerInput("C:\nowhere")
            AnswerInput("C:\nowhere")
            Raise(console.Label54, "OnClick", EventArgs.Empty)
            WaitFor(AddressOf Up, 15)
            Assert.True(Up())
        Finally
            PostgresUp()
        End Try
    End Sub

    <Fact>
    Public Sub DoubleClickOnAZeroGuidSetsPrGuidToNull()
        Dim console = StartConsole(Leto("A12345", "00000000-0000-0000-0000-000000000000"))
        Answer("Yes")
        Raise(console.guidinpostgres, "OnMouseDoubleClick", New MouseEventArgs(MouseButtons.Left, 2, 0, 0, 0))
        Assert.Equal({"True"}, Column("acrweb", "SELECT ""PR_GUID"" IS NULL FROM ""PRACTICE"""))
    End Sub
End Class
