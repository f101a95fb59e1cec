Public Class Form2

    ''' <summary>
    ''' The logging-on window: Form1.login sets Opacity to 0 before showing it, and it fades itself
    ''' in a tenth at a time, then closes. It checks nothing.
    ''' </summary>
    Private Sub Form2_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Timer1.Start()
    End Sub

    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        If Opacity < 1 Then
            Opacity = Opacity + 0.1
        Else
            Timer1.Stop()
            Me.Close()
        End If
    End Sub
End Class
