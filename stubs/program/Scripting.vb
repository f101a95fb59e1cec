' Stand-ins for Windows' scripting components, compiled into the program on non-Windows builds
' only (see TelroNo.vbproj), so that CreateObject finds them by ProgId here and the real objects
' on Windows. They hold only the members the program calls:
' - Scripting.FileSystemObject: GetFolder(path).Size, the bytes of every file in the folder and
'   all its subfolders; a missing folder throws, as the real one does.
' - WScript.Shell: CreateShortcut(path) with TargetPath, WindowStyle and Save(), which writes the
'   shortcut file as two text lines (TargetPath=..., WindowStyle=...), not Windows' .lnk format.
Imports System.IO
Imports System.Runtime.InteropServices

Namespace Scripting

    <ProgId("Scripting.FileSystemObject")>
    Public Class FileSystemObject
        Public Function GetFolder(path As String) As Folder
            If Not Directory.Exists(path) Then Throw New DirectoryNotFoundException("Path not found: " & path)
            Return New Folder With {.Path = path}
        End Function
    End Class

    Public Class Folder
        Public Property Path As String

        Public ReadOnly Property Size As Long
            Get
                Return New DirectoryInfo(Path).EnumerateFiles("*", SearchOption.AllDirectories).Sum(Function(f) f.Length)
            End Get
        End Property
    End Class
End Namespace

Namespace WScript

    <ProgId("WScript.Shell")>
    Public Class Shell
        Public Function CreateShortcut(path As String) As Shortcut
            Return New Shortcut With {.FullName = path}
        End Function
    End Class

    Public Class Shortcut
        Public Property FullName As String
        Public Property TargetPath As String = ""
        Public Property WindowStyle As Integer = 1

        Public Sub Save()
            File.WriteAllText(FullName, "TargetPath=" & TargetPath & vbCrLf & "WindowStyle=" & WindowStyle & vbCrLf)
        End Sub
    End Class
End Namespace
