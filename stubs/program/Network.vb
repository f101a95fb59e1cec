' Stand-in for the progress dialog of My.Computer.Network.DownloadFile, compiled into the program
' on non-Windows builds only (see TelroNo.vbproj). Mono's dialog (Microsoft.VisualBasic.Devices.
' MyProgressDialog) never builds its controls, so a download asked for with showUI throws there;
' here the same download runs without the dialog. Every other member is Mono's own.
Namespace My

    Partial Friend Class MyComputer
        Public Shadows ReadOnly Property Network As New NetworkWithoutDialog
    End Class

    Friend Class NetworkWithoutDialog
        Inherits Microsoft.VisualBasic.Devices.Network

        Public Overloads Sub DownloadFile(address As String, destinationFileName As String, userName As String, password As String, showUI As Boolean, connectionTimeout As Integer, overwrite As Boolean)
            MyBase.DownloadFile(address, destinationFileName, userName, password, False, connectionTimeout, overwrite)
        End Sub
    End Class
End Namespace
