' Refreshes the form's Postgres status panel. It first resets every indicator to a failing default
' and measures the PostgreSQL install folder. Then, depending on which clinical system name
' appears in clinsys, it runs a chain of queries through postgresdetails and reads each result
' back from postgresdatasizegrid straight after the call, so every loop depends on that grid
' holding the latest query. Problems are appended to the shared errorslogged text, while
' postgresok, the tick images and the labels carry the pass state. Most reads sit in Try blocks
' that swallow exceptions, so a missing table or column simply leaves the failing defaults
' showing.
Imports System.IO
Imports System.ServiceProcess
Imports System.Data.SqlClient
Imports System.Security.Cryptography

Imports Npgsql
Imports Microsoft.Win32


Partial Public Class Form1
    Inherits System.Windows.Forms.Form

#Region "Postgres schema checking"

    Public Sub postgresscripts()

        ' Refresh repaints the window title before the slow disk and database work starts, so the
        ' user sees the wait message.
        Me.Text = natcode.text & " - " & "Processing postgresformloadscripts...Please Wait."
        Me.Refresh()

        ' Everything is reset to a failing state first, so any later check that cannot run leaves
        ' a red or "N/A" display rather than stale results.
        installedreportslistbox.Items.Clear()
        postgrestick.Image = My.Resources.Red_Battle_X
        postgresok = "PostGres NO OK"
        postgressize.Text = "Size N/A"
        passwordtick.Visible = False
        Label9.Text = "No loaded data"
        Label9.ForeColor = Color.LightGray
        Try
            'Get the size of the folder at the specified path.
            Dim p = (((CreateObject("Scripting.FileSystemObject").GetFolder("C:\Program Files\PostgreSQL").size / 1024) / 1024) / 1024)
            postgressize.Text = "Size: " & FormatNumber(p, 2) & " Gb"
        Catch ex As Exception

            postgressize.Text = "Size N/A"
        End Try


        ' All Postgres queries except the Leto block below run only when postgresrunning is True.
        If postgresrunning = True Then
            Try
                postgresdatasizegrid.Rows.Clear()
            Catch ex As Exception

            End Try

            Try

                ' passwordtick is shown when any date_changed value, read as text, contains
                ' "2099". Blank cells are skipped.
                postgresdetails(postgresconnectinstring, "SELECT date_changed FROM sqlsuite.apoldpasswords;")

                For Each row As DataGridViewRow In postgresdatasizegrid.Rows

                    If row.Cells(0).Value.ToString() = "" Then
                    Else

                        If row.Cells(0).Value.ToString().Contains("2099") Then
                            passwordtick.Visible = True
                        End If
                    End If


                Next
            Catch ex As Exception

            End Try

            ' For im1 systems Label13 starts as "Full Bulk Not Loaded" and only turns green later
            ' if no loaded table is flagged as not bulked.
            If clinsys.Text.ToLower.Contains("im1") Then
                Label13.Visible = True
                Label13.Text = "Full Bulk Not Loaded"
                Label13.ForeColor = Color.LightCoral

                ' The boolean is cast to varchar(2) so it arrives as text such as "tr", which the
                ' loop below matches.
                postgresdetails(postgresconnectinstring, "SELECT cast(""readytoreport"" as varchar(2)) FROM " & postdatabasefound & ".dataloading;")

                Try
                    For Each row As DataGridViewRow In postgresdatasizegrid.Rows
                        If row.IsNewRow = False Then
                            If row.Cells("readytoreport").Value.ToString.ToLower.Contains("tr") Then
                                reportflagpic.Image = My.Resources._20070211135919_Green_tick
                                postgresok = "PostGres DB OK"
                            End If
                        End If
                    Next
                Catch ex As Exception

                End Try


                ' The table name is wrapped in Chr(34) double quotes so Postgres keeps its case.
                ' The label is preset to N/A and each data row overwrites it, so the last row's
                ' count wins.
                postgresdetails(postgresconnectinstring, "SELECT count(*) FROM " & postdatabasefound & "." & Chr(34) & patientcounttable & Chr(34) & ";")
                postgrespatcount.Text = "Patient Count: N/A"
                Try
                    For Each row As DataGridViewRow In postgresdatasizegrid.Rows
                        If row.IsNewRow = False Then
                            postgrespatcount.Text = "Patient Table Count: " & row.Cells(0).Value.ToString()
                        End If
                    Next
                    ' Strips the prefix and tests the remainder, e.g. "Patient Table Count: 1520"
                    ' leaves "1520", which is numeric and gives the green tick. "N/A" is not
                    ' numeric, so an error line is logged instead.
                    If IsNumeric(postgrespatcount.Text.Replace("Patient Table Count: ", "")) Then
                        postgrestick.Image = My.Resources._20070211135919_Green_tick
                    Else
                        errorslogged = errorslogged & " - " & "Cannot Obtain Patient Count From Postgres.  PostGres Schema installed?" & vbNewLine
                    End If
                Catch ex As Exception

                End Try

                ' Each installed report is listed as name plus version, e.g. a QUERYVERSION of 3
                ' shows as "... V3". Rows with a blank SQLNAME are skipped.
                postgresdetails(postgresconnectinstring, "SELECT ""SQLNAME"", ""QUERYVERSION"" FROM sqlsuite.""APSQLFILES"";")
                Try
                    For Each row As DataGridViewRow In postgresdatasizegrid.Rows
                        If row.IsNewRow = False Then
                            If row.Cells("SQLNAME").Value.ToString() = "" Then
                            Else
                                installedreportslistbox.Items.Add(row.Cells("SQLNAME").Value.ToString() & " V" & row.Cells("QUERYVERSION").Value.ToString())
                            End If
                        End If
                    Next
                Catch ex As Exception

                End Try
                If clinsys.Text.ToLower.Contains("tpp") Then

                    ' Looks up the SNOMEDCode column of im1tpp.SRCode in information_schema. If no
                    ' grid row matches, snomedexists stays False and the missing-patch error is
                    ' logged.
                    postgresdetails(postgresconnectinstring, "SELECT column_name FROM information_schema.columns WHERE column_name = 'SNOMEDCode' and table_schema = 'im1tpp' AND table_name = 'SRCode';")
                    Try
                        Dim snomedexists As Boolean = False
                        For Each row As DataGridViewRow In postgresdatasizegrid.Rows
                            If row.IsNewRow = False Then
                                If row.Cells(3).Value.ToString.ToLower.Contains("snomedcode") Then
                                    snomedexists = True
                                End If
                            End If
                        Next
                        If snomedexists = False Then
                            errorslogged = errorslogged & " - " & "TPP SCHEMA Patch has not ran as SNOMEDCode Column is missing in SRCode." & vbNewLine
                        End If
                    Catch ex As Exception

                    End Try
                End If

                ' Rows come newest first by filedate. Label9 is rewritten on every row, so after
                ' the loop it shows the date from the final row in that order.
                postgresdetails(postgresconnectinstring, "SELECT * FROM " & postdatabasefound & ".loadedtables order by filedate desc;")
                Dim counterfalse As Integer = 0
                whattablesarenotbulked = ""
                whatloadedok = ""
                Try
                    If clinsys.Text.ToLower.Contains("im1") Then
                        Try
                            For Each row As DataGridViewRow In postgresdatasizegrid.Rows
                                Label9.Text = "Last Data: " & row.Cells(1).Value.ToString()

                                If row.Cells(1).Value.ToString().Contains("/") Then
                                    ' Only values containing "/" are parsed as dates. A date more
                                    ' than three days old turns Label9 coral unless errorslogged
                                    ' already holds the three-day message.
                                    If CDate(row.Cells(1).Value.ToString()) < Now().AddDays(-3) Then
                                        If errorslogged.contains("Load is more than 3 Days Ago") = False Then
                                            Label9.ForeColor = Color.LightCoral
                                        End If
                                    End If
                                End If
                                ' Only rows whose first cell is longer than two characters are
                                ' classified by the status text in the third cell.
                                If row.Cells(0).Value.ToString().Length > 2 Then
                                    ' A status containing "f", e.g. "False", counts as not bulked
                                    ' and is recorded in whattablesarenotbulked.
                                    If row.Cells(2).Value.ToString.ToLower.Contains("f") Then
                                        counterfalse = counterfalse + 1
                                        whattablesarenotbulked = whattablesarenotbulked & row.Cells(0).Value.ToString() & " - " & row.Cells(1).Value.ToString() & " - " & row.Cells(2).Value.ToString() & vbNewLine
                                        ''dont report as error as we will still be using it for pseudos dont just remove as it still needs to be provided later.
                                    End If

                                    ' A status containing "t", e.g. "True", is recorded as loaded.
                                    ' "False" contains no "t", so a row cannot fall into both
                                    ' lists.
                                    If row.Cells(2).Value.ToString.ToLower.Contains("t") Then
                                        whatloadedok = whatloadedok & row.Cells(0).Value.ToString() & " - " & row.Cells(1).Value.ToString() & " - " & row.Cells(2).Value.ToString() & vbNewLine
                                    End If

                                    ' A blank status is also counted as not bulked.
                                    If row.Cells(2).Value.ToString.ToLower.Trim = "" Then
                                        counterfalse = counterfalse + 1
                                        whattablesarenotbulked = whattablesarenotbulked & row.Cells(0).Value.ToString() & " - " & row.Cells(1).Value.ToString() & " - " & row.Cells(2).Value.ToString() & vbNewLine

                                    End If
                                End If
                            Next
                        Catch ex As Exception

                        End Try

                    End If
                Catch ex As Exception
                End Try

                Try
                    ' A zero counterfalse marks the practice as bulked OK, but a grid with fewer
                    ' than two rows overrides that back to "Full Bulk Not Loaded".
                    If counterfalse = 0 Then
                        Label13.Text = "Practice Bulked OK"
                        Label13.ForeColor = Color.PaleGreen
                    End If
                    If postgresdatasizegrid.Rows.Count < 2 Then
                        Label13.Text = "Full Bulk Not Loaded"
                        Label13.ForeColor = Color.LightCoral

                    End If
                Catch ex As Exception

                End Try

            End If
            If clinsys.Text.ToLower.Contains("tpp") Then
                postgresdetails(postgresconnectinstring, "SELECT * FROM " & postdatabasefound & "." & Chr(34) & "SRNDOptOutPreference" & Chr(34) & ";")
            End If
        End If


        ' The Leto checks run whether or not postgresrunning is set, and they hide the bulk-status
        ' label.
        If clinsys.Text.ToLower.Contains("leto") Then
            Label13.Visible = False
            postgresdetails(postgresconnectinstring, "SELECT Count(*) FROM" & Chr(34) & patientcounttable & Chr(34) & ";")
            postgrespatcount.Text = "Patient Count: N/A"
            Try
                For Each row As DataGridViewRow In postgresdatasizegrid.Rows
                    If row.IsNewRow = False Then
                        ' Reads the column by the name "count", which is the name Postgres gives
                        ' an unaliased count(*).
                        postgrespatcount.Text = "Patient Table Count: " & row.Cells("count").Value.ToString()
                    End If
                Next
                ' Here success is judged only by whether the label has lost its "N/A" text, not by
                ' a numeric test.
                If postgrespatcount.Text.Contains("N/A") = False Then
                    postgrestick.Image = My.Resources._20070211135919_Green_tick
                Else
                    errorslogged = errorslogged & " - " & "Cannot Obtain Patient Count From Postgres." & vbNewLine
                End If
            Catch ex As Exception

            End Try

            postgresdetails(postgresconnectinstring, "SELECT ""SQLNAME"", ""QUERYVERSION"" FROM sqlsuite.""APSQLFILES"";")
            ' The list is cleared again so it holds only the reports returned by this query.
            installedreportslistbox.Items.Clear()
            Try
                For Each row As DataGridViewRow In postgresdatasizegrid.Rows
                    If row.IsNewRow = False Then
                        If row.Cells("SQLNAME").Value.ToString() = "" Then
                        Else
                            installedreportslistbox.Items.Add(row.Cells("SQLNAME").Value.ToString() & " V" & row.Cells("QUERYVERSION").Value.ToString())
                        End If
                    End If
                Next
            Catch ex As Exception

            End Try


            ' READY_TO_RUN is cast to text so that a value containing "1" can mark the practice
            ' ready to run.
            postgresdetails(postgresconnectinstring, "SELECT ""PR_NATIONAL_CODE"",""PR_GUID"", cast(""READY_TO_RUN"" as varchar(2)), ""DATA_TOLERANCE"" FROM ""PRACTICE"";")
            Try

                guidinpostgres.Text = "NO GUID"
                For Each row As DataGridViewRow In postgresdatasizegrid.Rows
                    If row.IsNewRow = False Then
                        ' The GUID is shown only when the value contains "-". Otherwise the label
                        ' keeps "NO GUID".
                        If row.Cells("PR_GUID").Value.ToString().Contains("-") Then
                            guidinpostgres.Text = row.Cells("PR_GUID").Value.ToString()
                        End If
                        ' The comparison is case-insensitive containment, so the row passes if its
                        ' national code text includes natcode's text anywhere.
                        If row.Cells("PR_NATIONAL_CODE").Value.ToString().ToLower.Contains(natcode.text.ToLower()) = False Then
                            errorslogged = errorslogged & " - " & "ACRWEB\PRACTICE table does not contain Nat Code." & vbNewLine
                        End If
                        If row.Cells("READY_TO_RUN").Value.ToString().Contains("1") Then
                            reportflagpic.Image = My.Resources._20070211135919_Green_tick
                            postgresok = "PostGres DB OK"
                        End If

                        ' DATA_TOLERANCE is shown as the last load date only when it contains "/".
                        ' Otherwise the label reports no last data load.
                        If row.Cells("DATA_TOLERANCE").Value.ToString().Contains("/") Then
                            Label9.Text = "Last Data: " & row.Cells("DATA_TOLERANCE").Value.ToString()
                        Else
                            Label9.Text = "No last data load"

                        End If
                    End If
                Next
            Catch ex As Exception

            End Try

        End If

    End Sub

#End Region
End Class
