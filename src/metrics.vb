Imports System.Net
Imports System.Text.RegularExpressions

Public Class metrics

    Private Sub savefilebutton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles savefilebutton.Click
        Me.Close()
    End Sub


    Private Sub metrics_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim derp As String = ""
        Dim loadedcode As String
        loadedcode = ".Net Version Installed = " + System.Environment.Version.ToString
        Dim publicip As String = ""
        Try
            publicip = (New WebClient).DownloadString("http://ipcheck.example")
            ' If the response holds no dotted IPv4 address, indexing the first match throws and
            ' publicip keeps the whole downloaded text.
            publicip = New Regex("\d{1,3}\.\d{1,3}\.\d{1,3}\.\d{1,3}").Matches(publicip)(0).ToString()
        Catch

        End Try


        ' These values are read from Form1's controls, so Form1 must already be filled in before
        ' this window loads.
        TextBox1.Text = "Nat Code: " & Form1.natcode.Text & vbNewLine & "Prac Name: " & Form1.practicename.Text & vbNewLine & "OS: " & Form1.osversion.Text & vbNewLine & "N3 IP: " & Form1.gatewaypracip.Text & vbNewLine & "Public IP: " & publicip & vbNewLine & "HostName: " & Form1.machinename.Text & vbNewLine & vbNewLine

        Try
            Dim hrs As String = ""
            ' TickCount is milliseconds since boot. For example, 90,000,000 ms gives 1 day, and 25
            ' hours Mod 24 gives 1 hour.
            Dim days As String = CStr(Math.Truncate(Environment.TickCount / (1000 * 60 * 60 * 24)))
            hrs = CStr(Math.Round(Environment.TickCount / (1000 * 60 * 60) Mod 24))
            Dim sh As String = days & " Days " & hrs & "Hrs"
            ' TickCount turns negative after about 24.9 days of uptime, and Replace strips that
            ' minus sign.
            TextBox1.Text = TextBox1.Text & vbNewLine & "User: " & Environment.UserName & vbNewLine & "Domain: " & Environment.UserDomainName & vbNewLine & "Logged In For: " & sh.Replace("-", "") & vbNewLine & vbNewLine & derp & vbNewLine & loadedcode

        Catch ex As Exception

        End Try

    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Try
            Clipboard.Clear()
            Clipboard.SetData(Me.Text, TextBox1.Text)
            Clipboard.SetText(TextBox1.Text)
            MsgBox("Copied to your Clipboard", MsgBoxStyle.Information)

        Catch ex As Exception

        End Try
    End Sub

    Private Sub Panel1_Paint(sender As System.Object, e As System.Windows.Forms.PaintEventArgs) Handles Panel1.Paint

    End Sub
End Class
