Imports System.IO

Public Class Form3

    ''' <summary>
    ''' Writes the line Password={text} into A3DataClient.INI, replacing a line that starts with
    ''' Password= or adding one, and creates the file when it is absent.
    ''' </summary>
    Private Sub savefilebutton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles savefilebutton.Click
        Dim inipath As String = Form1.progfilepath.Text & "Apollosoft\A3\Practice1\A3DataClient.INI"
        Dim passwordline As String = "Password={" & TextBox1.Text & "}"
        Dim lines As New List(Of String)
        Try
            If File.Exists(inipath) Then lines.AddRange(File.ReadAllLines(inipath))
            Dim found As Integer = lines.FindIndex(Function(line) line.StartsWith("Password="))
            If found >= 0 Then lines(found) = passwordline Else lines.Add(passwordline)
            File.WriteAllLines(inipath, lines)
            Me.Close()
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Me.Close()
    End Sub
End Class
