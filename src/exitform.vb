Public Class exitform

    ''' <summary>
    ''' Form1_FormClosing fills this window and reads Label3 once it closes: "1" cancels the close,
    ''' anything else ends the program. Label3 goes back to "0" each time the window opens.
    ''' </summary>
    Private Sub exitform_VisibleChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.VisibleChanged
        If Me.Visible Then Label3.Text = "0"
    End Sub

    Private Sub savefilebutton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles savefilebutton.Click
        Label3.Text = "0"
        Me.Close()
    End Sub

    ' Form1 hid itself before opening this window, so Back shows it again.
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Label3.Text = "1"
        Me.Close()
        Form1.Show()
    End Sub
End Class
