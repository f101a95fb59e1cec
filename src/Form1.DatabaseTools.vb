Imports Npgsql
Imports System.Data.SqlClient
Imports System.IO
Imports Evmeria.Orpheus.IM1.BaseControl

Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    Private Sub ComboBox2_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBox2.SelectedIndexChanged
        If ComboBox2.SelectedItem = "Check HostOrganisation Table" Then
            Form1_Load(sender, e)
            inserthostorg()
        End If
        If ComboBox2.SelectedItem = "Create LETO PostGres DB" Then
            If clinsys.Text.ToLower.Contains("leto") Then
                Try
                    remoteUri = "http://downloads.vendor.example/downloads2/EvmeriaLeto/LetoPostgresMigrationTool.exe"
                    downloadfilename = remoteUri.ToString.Substring(remoteUri.ToString.LastIndexOf("/") + 1)
                    downloadrunner(remoteUri, downloadpath, downloadfilename)
                Catch ex As Exception
                    MsgBox(ex.Message)
                    System.Diagnostics.Process.Start("http://downloads.vendor.example/downloads2/EvmeriaLeto/")
                End Try

            Else
                MsgBox("No Leto Clinical System Found", vbInformation)
            End If

        End If
        If ComboBox2.SelectedItem = "Create TPP PostGres DB" Then
            If clinsys.Text.ToLower.Contains("tpp") Then
                Dim sAnswer = MsgBox("Do you wish to create the IM1TPP database in Postgres? Please remember to run update patch afterwards for latest schema changes", vbYesNo)
                If sAnswer = vbYes Then
                    Try
                        Dim sqlscript As String = My.Resources.CREATE_AND_POPULATE_IM1TPP
                        File.WriteAllText("C:\apolloshared\CREATE_AND_POPULATE_IM1TPP.sql", sqlscript)
                    Catch ex As Exception
                        MsgBox(ex.Message)
                    End Try

                    Threading.Thread.Sleep(3000)
                    Try

                        If Not Directory.Exists(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData) + "\postgresql") Then
                            Directory.CreateDirectory(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData) + "\postgresql")
                        End If
                        Dim pgpassfile As StreamWriter = New StreamWriter(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData) + "\postgresql\pgpass.conf")
                        pgpassline = "localhost:5432:*:postgres:" & postgrespassword
                        pgpassfile.WriteLine(pgpassline)
                        pgpassfile.Close()
                        Threading.Thread.Sleep(3000)
                        Dim postgresexelocation As String = ""
                        If File.Exists("C:\Program Files\PostgreSQL\9.3\bin\psql.exe") Then : postgresexelocation = "C:\Program Files\PostgreSQL\9.3\bin\psql.exe" : End If
                        If File.Exists("C:\Program Files\PostgreSQL\9.4\bin\psql.exe") Then : postgresexelocation = "C:\Program Files\PostgreSQL\9.4\bin\psql.exe" : End If
                        If File.Exists("C:\Program Files (x86)\PostgreSQL\9.4\bin\psql.exe") Then : postgresexelocation = "C:\Program Files (x86)\PostgreSQL\9.4\bin\psql.exe" : End If
                        If File.Exists("C:\Program Files\PostgreSQL\10\bin\psql.exe") Then : postgresexelocation = "C:\Program Files\PostgreSQL\10\bin\psql.exe" : End If
                        If postgresexelocation = "" Then Throw New FileNotFoundException("psql.exe not found under C:\Program Files\PostgreSQL")

                        Dim psql As New Process
                        Dim psqlinfo As New ProcessStartInfo

                        Dim psqlarguments As String = "/C " & Chr(34) & postgresexelocation & Chr(34) & " -h localhost -U postgres -f C:\apolloshared\CREATE_AND_POPULATE_IM1TPP.sql -o C:\apolloshared\CREATE_AND_POPULATE_IM1TPP.log --no-password"

                        'POSTGRES TOOLS PARSING
                        psqlinfo.WindowStyle = ProcessWindowStyle.Normal
                        psqlinfo.FileName = "cmd.exe"
                        psqlinfo.Arguments = psqlarguments

                        psql.StartInfo = psqlinfo
                        psql.Start()
                        psql.WaitForExit()

                    Catch ex As Exception
                        MsgBox(ex.Message)

                    End Try


                    Threading.Thread.Sleep(3000)
                    Try
                        File.Delete("C:\apolloshared\CREATE_AND_POPULATE_IM1TPP.sql")
                        File.Delete("C:\apolloshared\CREATE_AND_POPULATE_IM1TPP.log")
                    Catch ex As Exception

                    End Try
                    inserthostorg()
                End If
            Else
                MsgBox("TPP Software not found", vbExclamation)

            End If

        End If
        If ComboBox2.SelectedItem = "Vacuum EMIS Leto Tables" Then
            If clinsys.Text.ToLower.Contains("leto") Then
                Dim sAnswer = MsgBox("Do you wish to Vacuum Leto Tables in Postgres?", vbYesNo)
                If sAnswer = vbYes Then
                    Shell("SC STOP " & Chr(34) & "Evmeria Leto" & Chr(34), vbHide)
                    Threading.Thread.Sleep(2000)
                    Try
                        postgresdetails(postgresconnectinstring, "VACUUM FULL VERBOSE " & Chr(34) & "ADDRESS" & Chr(34) & ";")
                        postgresdetails(postgresconnectinstring, "VACUUM FULL VERBOSE " & Chr(34) & "CONTACT" & Chr(34) & ";")
                        postgresdetails(postgresconnectinstring, "VACUUM FULL VERBOSE " & Chr(34) & "ENCOUNTER" & Chr(34) & ";")
                        postgresdetails(postgresconnectinstring, "VACUUM FULL VERBOSE " & Chr(34) & "ENCOUNTER_EVENT" & Chr(34) & ";")
                        postgresdetails(postgresconnectinstring, "VACUUM FULL VERBOSE " & Chr(34) & "EVENT" & Chr(34) & ";")
                        postgresdetails(postgresconnectinstring, "VACUUM FULL VERBOSE " & Chr(34) & "IMMUNISATION" & Chr(34) & ";")
                        postgresdetails(postgresconnectinstring, "VACUUM FULL VERBOSE " & Chr(34) & "LOCATION" & Chr(34) & ";")
                        postgresdetails(postgresconnectinstring, "VACUUM FULL VERBOSE " & Chr(34) & "ORGANISATION" & Chr(34) & ";")
                        postgresdetails(postgresconnectinstring, "VACUUM FULL VERBOSE " & Chr(34) & "PATIENT" & Chr(34) & ";")
                        postgresdetails(postgresconnectinstring, "VACUUM FULL VERBOSE " & Chr(34) & "PATIENT_CARER_DETAILS" & Chr(34) & ";")
                        postgresdetails(postgresconnectinstring, "VACUUM FULL VERBOSE " & Chr(34) & "PERSON" & Chr(34) & ";")
                        postgresdetails(postgresconnectinstring, "VACUUM FULL VERBOSE " & Chr(34) & "PERSON_ADDRESS" & Chr(34) & ";")
                        postgresdetails(postgresconnectinstring, "VACUUM FULL VERBOSE " & Chr(34) & "PRESCRIPTION" & Chr(34) & ";")
                        postgresdetails(postgresconnectinstring, "VACUUM FULL VERBOSE " & Chr(34) & "PROBLEM" & Chr(34) & ";")
                        postgresdetails(postgresconnectinstring, "VACUUM FULL VERBOSE " & Chr(34) & "PROBLEM_EVENT" & Chr(34) & ";")
                        postgresdetails(postgresconnectinstring, "VACUUM FULL VERBOSE " & Chr(34) & "REFERRAL" & Chr(34) & ";")
                        postgresdetails(postgresconnectinstring, "VACUUM FULL VERBOSE " & Chr(34) & "REGISTRATION_HISTORY" & Chr(34) & ";")
                        postgresdetails(postgresconnectinstring, "VACUUM FULL VERBOSE " & Chr(34) & "STAFF" & Chr(34) & ";")

                    Catch ex As Exception
                        MsgBox(ex.Message)

                    End Try
                    Shell("SC START " & Chr(34) & "Evmeria Leto" & Chr(34), vbHide)

                End If
            Else
                MsgBox("No Leto Clinical System Found", vbInformation)

            End If



        End If
        Label17.Focus()

    End Sub

    Private Sub Label13_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label13.Click
        If whattablesarenotbulked <> "" Then
            MsgBox("LOADED TABLES" & vbCrLf & vbCrLf & "LOADED OK" & vbCrLf & whatloadedok & vbCrLf & vbCrLf & "NOT LOADED OK" & vbCrLf & whattablesarenotbulked, vbInformation)
        Else
            MsgBox("LOADED TABLES" & vbCrLf & vbCrLf & "LOADED OK" & vbCrLf & whatloadedok, vbInformation)
        End If
    End Sub
    Private Sub PictureBox13_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)


        Try
            Dim queuefilecount As Integer = 0
            For Each pictureFile As String In Directory.GetFiles(progfilepath.Text & "apollosoft\a2\client\queue\", "*", SearchOption.TopDirectoryOnly)
                queuefilecount = queuefilecount + 1
            Next
            If queuefilecount > 1 Then
                Process.Start(progfilepath.Text & "apollosoft\a2\client\queue\")
            End If

        Catch ex As Exception

        End Try

        Try
            Process.Start("C:\EvmeriaDataCollection\SFTPPreprocessor\ENCRYPTION_QUEUE")
        Catch ex As Exception

        End Try

        Try
            Process.Start("C:\DataExtracts\A2TransportQueue")
        Catch ex As Exception

        End Try


    End Sub



    Private Sub Timer6_Tick_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer6.Tick
        Timer6.Stop()
        statustext.TextAlign = ContentAlignment.MiddleCenter
        statustext.BackColor = Color.PaleGreen
        statustext.ForeColor = Color.Black
        statustext.Text = "UPDATE SUCCESFUL"
        statustext.Refresh()
        Threading.Thread.Sleep(1000)

        statustext.Visible = False
        Threading.Thread.Sleep(500)
        statustext.Visible = True
        statustext.TextAlign = ContentAlignment.MiddleLeft
        statustext.BackColor = Color.Transparent
        statustext.ForeColor = Color.DarkGray
        statustext.Text = practicename.Text
        statustext.Refresh()
    End Sub

    Private Sub Button18_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button18.Click
        If IsNumeric(TextBox19.Text) Then
            If ComboBox3.Text <> "" Then
                Try
                    Dim PortNumber = CInt(TextBox19.Text)
                    Dim HostAddress = ComboBox3.Text
                    Dim portopen = IsPortOpen(HostAddress, PortNumber)
                    MessageBox.Show("URL: " & ComboBox3.Text & vbCrLf & "Port: " & TextBox19.Text & vbCrLf & vbCrLf & "Result Is " & portopen)
                Catch ex As Exception
                    MsgBox(ex.Message)
                End Try



            Else
                MsgBox("No URL Specified!", vbExclamation)

            End If

        Else
            MsgBox("Port Number Contains Text!", vbExclamation)
            TextBox19.Text = ""


        End If


    End Sub

    Private Function EncryptionKey() As String


        If String.IsNullOrWhiteSpace(_EncryptionKey) Then

            _EncryptionKey = "ENCRYPTION_KEY_PLACEHOLDER"

        End If

        Return _EncryptionKey


    End Function

    Private Function BULKLOADDATABASEPASSWORD() As String

        If String.IsNullOrWhiteSpace(_BULKLOADDATABASEPASSWORD) Then

            '' check localhost edt database for encrypted password
            edtv2valuefound = ""
            edtv2result = updateedtv2sql("select isnull((SELECT top 1 Value FROM [EDTV2].[dbo].[SourceConfiguration] WHERE Name = 'BULKLOADDATABASEPASSWORD'),(SELECT top 1 Value FROM [EDTV2].[dbo].[SourceConfiguration] WHERE Name = 'BULKLOADDATABASEPASSWORDPOSTGRES'))")
            _BULKLOADDATABASEPASSWORD = edtv2valuefound

        End If

        Return _BULKLOADDATABASEPASSWORD

    End Function

    Private Function pgPassword() As String
        Try
            If String.IsNullOrWhiteSpace(_pgPassword) Then

                _pgPassword = Utilities.Obfuscation.DecryptStringAES(BULKLOADDATABASEPASSWORD(), EncryptionKey())

            End If

            Return _pgPassword
        Catch ex As Exception

            Return "PG_PASSWORD_PLACEHOLDER" '  just use plain text

        End Try

    End Function

    Private Function downloadrunner(ByVal remoteUristring As String, ByVal downloadpathstring As String, ByVal downloadfilenamestring As String) As String

        Try
            If File.Exists(downloadpathstring & downloadfilenamestring) Then
                Dim myversionDetails As FileVersionInfo
                myversionDetails = System.Diagnostics.FileVersionInfo.GetVersionInfo(downloadpathstring & downloadfilenamestring)
                Dim fileversion As String = myversionDetails.FileVersion
                Dim nAnswer = MsgBox("Version " & fileversion & " of " & downloadpathstring & downloadfilenamestring & " already exists.  Do you wish to still download file again?", vbYesNo)
                If nAnswer = vbNo Then
                    'opens folder
                    Process.Start(downloadpathstring)
                    Exit Function
                End If
            End If

        Catch ex As Exception

        End Try

        If hidedownloadmsgs = True Then GoTo GoNext
        Dim yAnswer = MsgBox("Do you wish to download " & downloadfilenamestring & "?", vbYesNo)
        If yAnswer = vbYes Then
GoNext:
            Try
                My.Computer.Network.DownloadFile(remoteUristring, downloadpathstring & downloadfilenamestring, "DOWNLOAD_USER_PLACEHOLDER", "DOWNLOAD_PASSWORD_PLACEHOLDER", True, 30000, True)
                If hidedownloadmsgs <> True Then MsgBox("Successfully downloaded: " & downloadpathstring & downloadfilenamestring, vbInformation)
                Process.Start(downloadpathstring)

            Catch ex As Exception
                MsgBox("Error " & remoteUristring & vbCrLf & vbCrLf & ex.Message, vbExclamation)
                returntoformstatus()

            End Try
        End If

    End Function

    Private Function updateedtv2sql(ByVal sqlneedsrunning As String) As String

        If sqlneedsrunning.Contains("ALTER LOGIN") Then
            Dim backupsqlpassword As String

            backupsqlpassword = InputBox("What was the SQLServer APOLLOMED instance password you used during install?", "pass", "SA_PASSWORD_PLACEHOLDER@@@")
            If backupsqlpassword = "SA_PASSWORD_PLACEHOLDER@@@" Then
                Exit Function
            Else
                sqlserverstringpassword.Text = "Data Source=.\APOLLOMED;Initial Catalog=master;user id=sa;password=" & backupsqlpassword & ";Connection Timeout=5"
            End If
        Else
            sqlserverstringpassword.Text = "Data Source=.\APOLLOMED;Initial Catalog=EDTV2;user id=sa;password=" & My.Settings.SqlServerQueryPassword & ";Connection Timeout=5"

        End If
        Dim edtv2connection As SqlClient.SqlConnection
        edtv2connection = New SqlClient.SqlConnection(sqlserverstringpassword.Text)

        Try
            'Sql Adapter
            Dim adapter As New SqlDataAdapter(sqlneedsrunning, edtv2connection)
            Dim ds As DataSet = New DataSet
            adapter.Fill(ds, "dummyfill")
            Try
                edtv2valuefound = ds.Tables("dummyfill").Rows(0).Item(0).ToString
            Catch ex As Exception

            End Try


            If sqlneedsrunning.Contains("SELECT Name FROM [EDTV2].[dbo].[ControlSource] where Name like '%]%'") Then
                sqlserverdatagrid.DataSource = ds.Tables(0)

            End If

            If sqlneedsrunning.Contains("SELECT SourceID,NAME FROM [EDTV2].[dbo].[ControlSource]") Then
                sqlserverdatagrid.DataSource = ds.Tables(0)

            End If
            ''REPORTS
            'populates installed reports in the listbox
            Try
                For Each row As DataGridViewRow In sqlserverdatagrid.Rows
                    If Not row.IsNewRow Then 'don't  show A new record empty row
                        If Not row.Cells(0).Value.ToString.Contains("Orpheus") Then ' DONT SHOW ORPHEUS REPORTS
                            If Not installedreportslistbox.Items.Contains(row.Cells(0).Value.ToString) Then
                                installedreportslistbox.Items.Add(row.Cells(0).Value.ToString)

                            End If

                        End If
                    End If
                Next
            Catch ex As Exception

            End Try

            adapter.Dispose()
            edtv2connection.Close()

            Return "'" & sqlneedsrunning & "'" & vbCrLf & "Ran Successfully"


        Catch ex As Exception

            edtv2connection.Close()
            Return ex.Message
        Finally
            edtv2connection.Close()

        End Try

    End Function

    Private Function postgresdetails(connectionstring As String, ByVal sqltorun As String) As String

        Dim myDataSet As New DataSet
        Dim myIm1EnquiryCommand As New NpgsqlCommand
        Dim myNpgsqlConnection As New NpgsqlConnection
        Try
            myNpgsqlConnection.ConnectionString = connectionstring
            myNpgsqlConnection.Open()
            myIm1EnquiryCommand.Connection = myNpgsqlConnection
            myIm1EnquiryCommand.CommandType = CommandType.Text
            myIm1EnquiryCommand.CommandText = sqltorun
            Dim DataAdapter As NpgsqlDataAdapter = New NpgsqlDataAdapter(myIm1EnquiryCommand)
            DataAdapter.Fill(myDataSet)
            Dim myDataTable As DataTable = myDataSet.Tables(0)
            postgresdatasizegrid.DataSource = myDataTable

            myNpgsqlConnection.Close()

            If sqltorun.Contains("SRNDOptOutPreference") Then
                optoutlabel.Visible = True
                Dim myrows As Integer = 0
                Try

                    myrows = 0
                    For Each row As DataGridViewRow In postgresdatasizegrid.Rows
                        If Not row.IsNewRow Then
                            myrows = myrows + 1
                        End If
                    Next

                    If myrows = 0 Then
                        optoutlabel.Text = "OptOut: Found 0"
                        errorslogged = errorslogged & "SRNDOptOutPreference has No Rows of data.  May Need Re-bulking" & vbCrLf
                    Else
                        optoutlabel.Text = "OptOut Found: " & myrows
                    End If
                Catch myerror As Exception

                End Try


            End If


        Catch myerror As Exception
            TextBox21.Text = TextBox21.Text & myerror.Message & vbCrLf

            If sqltorun.Contains("SRNDOptOutPreference") Then
                optoutlabel.Text = "OptOut: N/A"
                errorslogged = errorslogged & myerror.Message & vbCrLf
            End If
            myNpgsqlConnection.Close()
        End Try


    End Function


    Private Sub dotnettimer_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles dotnettimer.Tick
        dotnettimer.Stop()
        Dim dotnetjobfound As Boolean = False
        If startdotnetcheck = True Then
            Try
                If regulatorservice.Text.ToLower.Contains("running") Then
                    For Each searchdirectory As String In Directory.GetDirectories("C:\Program Files (x86)\Apollosoft\EDT")
                        If searchdirectory.Contains("shadowCachesFTPSource") Then

                            dotnetrunningjoblabel.ForeColor = Color.White
                            dotnetjobfound = True
                            dotnetrunningjoblabel.BackColor = Color.LightSeaGreen
                            dotnetrunningjoblabel.Text = ".NET IS DATALOADING"
                            Exit For

                        End If

                        If searchdirectory.ToLower.Contains("shadowcache") AndAlso searchdirectory.ToLower.Contains("]") Then
                            dotnetrunningjoblabel.Text = searchdirectory.Replace("shadowCache", "").Replace("C:\Program Files (x86)\Apollosoft\EDT\", "").Replace("__", "")
                            Try
                                dotnetrunningjoblabel.Text = dotnetrunningjoblabel.Text.Substring(dotnetrunningjoblabel.Text.LastIndexOf("]") + 1)

                            Catch myerror As Exception

                            End Try


                            dotnetrunningjoblabel.BackColor = Color.LightSeaGreen
                            dotnetrunningjoblabel.ForeColor = Color.White
                            dotnetjobfound = True

                            Exit For
                        End If

                    Next
                    If dotnetjobfound = False Then

                        dotnetrunningjoblabel.BackColor = Color.Transparent
                        dotnetrunningjoblabel.ForeColor = Color.PaleVioletRed
                        dotnetrunningjoblabel.Text = ".NET JOB NOT RUNNING"
                    End If

                End If
            Catch ex As Exception

            End Try
        End If

        dotnetrunningjoblabel.Refresh()
        dotnettimer.Start()

    End Sub


End Class
