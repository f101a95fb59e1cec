Imports System.ServiceProcess, Microsoft.Win32, System.IO, System.Text.RegularExpressions, System.Security.Cryptography, System.Text, System.Net, System.Xml, Npgsql, System.Globalization, System.Threading, TelroNo.Form3

Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer

    Private Sub Label39_Click(sender As Object, e As EventArgs) Handles Label39.Click

        hidedownloadmsgs = True

        Dim folder As String = "C:\Evmeria LTE\"

        Try
            Directory.CreateDirectory(folder)

        Catch ex As Exception

        End Try

        If ComboBox4.SelectedItem = "" Then
            MsgBox("No Install System Selected.   Please Choose on Left hand side!", MsgBoxStyle.Information)
            Exit Sub
        End If

        Try

            remoteUri = "http://www.vendor-downloads.example/downloads/im1/pilot/LTECloudInstaller.exe"
            downloadfilename = remoteUri.ToString().Substring(remoteUri.ToString().LastIndexOf("/") + 1)

            downloadrunner(remoteUri, folder, downloadfilename)

        Catch ex As Exception

        End Try

        'CUSTOMER SPECIFIC

        Try

            If Label43.Text = "EMIS EXA LTE" Then

                remoteUri = "https://vendor-services.example/EvmeriaIMWebsite/Installers/LTEAddDelphi/AddSQLSuiteEMIS.exe"
                downloadfilename = remoteUri.ToString().Substring(remoteUri.ToString().LastIndexOf("/") + 1)

                downloadrunner(remoteUri, folder, downloadfilename)

            End If

            If Label43.Text = "TPP LTE" Then

                remoteUri = "http://www.vendor-downloads.example/downloads/im1/EvmeriaInstall_TPP_Delphi_64bit.EXE"
                downloadfilename = remoteUri.ToString().Substring(remoteUri.ToString().LastIndexOf("/") + 1)

                downloadrunner(remoteUri, folder, downloadfilename)


            End If

        Catch ex As Exception

        End Try

        'COMMON TO ALL

        Try

            remoteUri = "http://www.vendor-downloads.example/downloads/Leto/Archived/New%20Leto%20Installers/Evmeria.ini.Creator.exe"
            downloadfilename = remoteUri.ToString().Substring(remoteUri.ToString().LastIndexOf("/") + 1)

            downloadrunner(remoteUri, folder, downloadfilename)


        Catch ex As Exception

        End Try


        Try

            remoteUri = "http://www.vendor-downloads.example/downloads/im1/pilot/EvmeriaDataCollectionPracticePackage_Client.exe"
            downloadfilename = remoteUri.ToString().Substring(remoteUri.ToString().LastIndexOf("/") + 1)

            downloadrunner(remoteUri, folder, downloadfilename)

        Catch ex As Exception

        End Try


        'DELETE POSTGRES DIRECTORIES FOR CLEAN UP

        Try

            If Directory.Exists("C:\Program Files\PostgreSQL\9.4\") Then Directory.Delete("C:\Program Files\PostgreSQL\9.4\", True)
            If Directory.Exists("C:\Program Files (x86)\PostgreSQL\9.4\") Then Directory.Delete("C:\Program Files (x86)\PostgreSQL\9.4\", True)

        Catch ex As Exception

        End Try

        'REFRESH/NO MSGS
        hidedownloadmsgs = False
        Form1_Load(sender, e)


    End Sub

    Private Sub Label38_Click_1(sender As Object, e As EventArgs) Handles Label38.Click

        Try
            Dim startinfo As New ProcessStartInfo()

            startinfo.UseShellExecute = True
            startinfo.FileName = "C:\Evmeria LTE\LTECloudInstaller.exe"
            startinfo.WindowStyle = ProcessWindowStyle.Normal
            startinfo.Verb = "runas"
            System.Diagnostics.Process.Start(startinfo)

        Catch ex As Exception

            MsgBox(ex.Message)

        End Try

    End Sub

    Private Sub Label41_Click(sender As Object, e As EventArgs) Handles Label41.Click

        Try

            Dim startinfo As New ProcessStartInfo()

            With startinfo

                .UseShellExecute = True

                If Label43.Text = "EMIS EXA LTE" Then
                    .FileName = "C:\Evmeria LTE\AddSQLSuiteEMIS.exe"
                End If

                If Label43.Text = "TPP LTE" Then
                    .FileName = "C:\Evmeria LTE\EvmeriaInstall_TPP_Delphi_64bit.EXE"
                End If

                .WindowStyle = ProcessWindowStyle.Normal
                .Verb = "runas"

            End With

            System.Diagnostics.Process.Start(startinfo)

        Catch ex As Exception

            MsgBox(ex.Message)

        End Try


    End Sub

    Private Sub Label42_Click(sender As Object, e As EventArgs) Handles Label42.Click

        Try

            System.Diagnostics.Process.Start("http://www.vendor-site.example/reposinst/")

        Catch ex As Exception

            MsgBox(ex.Message)

        End Try

    End Sub

    Private Sub Label36_Click(sender As Object, e As EventArgs) Handles Label36.Click

        Try

            Shell("sc stop a3client", AppWinStyle.MinimizedFocus)

        Catch ex As Exception

        End Try

        Try

            Dim processes As Process() = Process.GetProcesses
            For Each proc As Process In processes
                If proc.ProcessName.ToLower.Contains("a2client") Then
                    proc.Kill()
                End If
                If proc.ProcessName.ToLower.Contains("a3data") Then
                    proc.Kill()
                End If
            Next
        Catch ex As Exception

        End Try

        System.Threading.Thread.Sleep(4000)

        Form3.ShowDialog()

    End Sub

    Private Sub Label40_Click_1(sender As Object, e As EventArgs) Handles Label40.Click

        Form1_Load(sender, e)

        PictureBox12_Click(sender, e)

    End Sub

    Private Sub Label53_Click(sender As Object, e As EventArgs) Handles Label53.Click

        Try
            Dim startinfo As New ProcessStartInfo()

            startinfo.UseShellExecute = True
            startinfo.FileName = "C:\Evmeria LTE\Evmeria.ini.Creator.exe"
            startinfo.WindowStyle = ProcessWindowStyle.Normal
            startinfo.Verb = "runas"
            System.Diagnostics.Process.Start(startinfo)

        Catch ex As Exception

            MsgBox(ex.Message)

        End Try

    End Sub

    Private Sub Label56_Click(sender As Object, e As EventArgs) Handles Label56.Click

        Try
            Dim startinfo As New ProcessStartInfo()

            startinfo.UseShellExecute = True
            startinfo.FileName = "C:\Evmeria LTE\EvmeriaDataCollectionPracticePackage_Client.exe"
            startinfo.WindowStyle = ProcessWindowStyle.Normal
            startinfo.Verb = "runas"
            System.Diagnostics.Process.Start(startinfo)

        Catch ex As Exception

            MsgBox(ex.Message)

        End Try


    End Sub

    Private Sub Label48_Click(sender As Object, e As EventArgs) Handles Label48.Click

        Try

            Dim processes As Process() = Process.GetProcesses
            For Each proc As Process In processes
                If proc.ProcessName.ToLower.Contains("pg_ctl") Then
                    proc.Kill()
                End If
                If proc.ProcessName.ToLower.Contains("postgres") Then
                    proc.Kill()
                End If

            Next
        Catch ex As Exception

        End Try

        Try

            Dim processes As Process() = Process.GetProcesses
            For Each proc As Process In processes
                If proc.ProcessName.ToLower.Contains("apolloguardian.service") Then
                    proc.Kill()
                End If

            Next
        Catch ex As Exception

        End Try

        Try

            System.Diagnostics.Process.Start("C:\Program Files\PostgreSQL\9.4\uninstall-postgresql.exe")

        Catch ex As Exception

            MsgBox(ex.Message)

        End Try

        MsgBox("IMPORTANT! - PLEASE DELETE ANY LEFT OVER POSTGRES FOLDERS IN PROGRAM FILES & PROGRAM FILES (X86), AS IT AFFECTS THE NEW INSTALL.", MsgBoxStyle.Exclamation)


    End Sub

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

End Class
