Imports System.Reflection

''' <summary>The Form1 events that the program now handles, each raised as the form raises it.</summary>
Public Class EventTests
    Inherits ConsoleTest

    ''' <summary>
    ''' Starts the console, queues the buttons to press, runs act and returns the message boxes shown.
    ''' </summary>
    Private Shared Function Boxes(act As Action(Of Form1), ParamArray buttons() As String) As List(Of String)
        Dim console = StartConsole(Practice("A12345", "Test Surgery"))
        Answer(buttons)
        act(console)
        Return Messages
    End Function

    <Fact>
    Public Sub LinksLightUpOnHoverAndDimOnLeave()
        Dim console = StartConsole(Practice("A12345", "Test Surgery"))
        For Each l In {console.Label18, console.Label54, console.Label57, console.Label58, console.Label65, console.Label69,
                       console.Label71, console.Label72, console.Label73, console.Label74, console.Label75}
            Raise(l, "OnMouseEnter", EventArgs.Empty)
            Assert.Equal(Drawing.Color.FromArgb(91, 192, 222), OnUi(Function() l.ForeColor))
            Raise(l, "OnMouseLeave", EventArgs.Empty)
            Assert.Equal(Drawing.Color.LightGray, OnUi(Function() l.ForeColor))
        Next
    End Sub

    <Fact>
    Public Sub LetoServiceClickStartsAStoppedLetoAndStopsARunningOne()
        Using leto As New FakeService("Evmeria Leto")
            Dim console = StartConsole(Practice("A12345", "Test Surgery"))
            Click(console.letoservice)
            Assert.True(leto.Running)
            Click(console.letoservice)
            Assert.False(leto.Running)
        End Using
    End Sub

    <Fact>
    Public Sub StopAllButtonAsksBeforeStoppingEverything()
        Assert.Equal({"Do you wish to stop all Evmeria Services and Processes?"},
                     Boxes(Sub(c) Raise(c.Button27, "OnMouseUp", New MouseEventArgs(MouseButtons.Left, 1, 0, 0, 0)), "No"))
    End Sub

    <Fact>
    Public Sub PictureBox11ClickCopiesTheCode()
        Dim console = StartConsole(Practice("A12345", "Test Surgery"))
        OnUi(Sub() Clipboard.SetText("before"))
        Click(console.PictureBox11)
        Assert.Equal("PLACEHOLDER_CODE", OnUi(Function() Clipboard.GetText()))
    End Sub

    <Fact>
    Public Sub RepositoryInstructionsLinkOpensTheirPage()
        ' The handler has no Try: the browser this host lacks surfaces as the error itself.
        Dim console = StartConsole(Practice("A12345", "Test Surgery"))
        Dim ex = Assert.Throws(Of TargetInvocationException)(Sub() Click(console.Label69))
        Assert.IsType(Of ComponentModel.Win32Exception)(ex.InnerException.InnerException)
    End Sub

    <Fact>
    Public Sub OpenA3DataClientIniLinkShowsWhyItCannotOpen()
        Assert.Equal({"Cannot find the specified file"}, Boxes(Sub(c) Click(c.Label71)))
    End Sub

    <Fact>
    Public Sub TppSchemaReplacementLinkOffersTheDownloadAndMakesTheExtractsFolder()
        Assert.Equal({"Do you wish to download SchemaReplacement-TPP.exe?"}, Boxes(Sub(c) Click(c.Label73), "No"))
        Assert.True(Directory.Exists("c:\SystemOneExtracts\A12345"))
    End Sub

    <Fact>
    Public Sub OpenSqlSuiteLinkShowsWhyItCannotStart()
        Assert.Equal({"Cannot find the specified file"}, Boxes(Sub(c) Click(c.Label74)))
    End Sub

    <Fact>
    Public Sub WarningAddedAfterLoadShowsTheIconOnTheNextTick()
        Dim console = StartConsole(Practice("A12345", "O'Brien Surgery"))
        ' Load's port test already logs a warning on this host: start from a Load that logged none.
        OnUi(Sub()
                 console.GetType().GetField("errorslogged", BindingFlags.NonPublic Or BindingFlags.Instance).SetValue(console, "")
                 console.PictureBox25.Visible = False
             End Sub)
        Threading.Thread.Sleep(1500)
        Assert.False(OnUi(Function() console.PictureBox25.Visible))
        Click(console.Label55)
        Threading.Thread.Sleep(1500)
        Assert.True(OnUi(Function() console.PictureBox25.Visible))
    End Sub
End Class
