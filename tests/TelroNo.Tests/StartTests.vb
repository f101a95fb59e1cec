Public Class StartTests
    Inherits ConsoleTest

    <Fact>
    Public Sub ConsoleStartsWithThePracticeFromEvmeriaIni()
        Dim console = StartConsole(Practice("A12345", "Test Surgery"))
        OnUi(Sub()
                 Assert.True(console.Visible)
                 Assert.Equal("A12345", console.natcode.Text)
                 Assert.Equal("Test Surgery", console.practicename.Text)
                 Assert.Equal("A12345 - TelroNo Console", console.Text)
             End Sub)
    End Sub

    <Fact>
    Public Sub PracticeCodeOfOtherLengthIsReportedInTheWarnings()
        Dim console = StartConsole(Practice("A1234", "Short Code Surgery"))
        OnUi(Sub() Assert.Contains("Nat Code not 6 characters", CStr(Field(console, "errorslogged"))))
    End Sub
End Class
