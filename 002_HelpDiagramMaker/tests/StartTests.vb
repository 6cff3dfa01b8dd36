''' <summary>
''' Checks a freshly started main window: its opening prompt, a version label taken from the
''' assembly version, an icon and the visible drop label.
''' </summary>
Public Class StartTests
    <Fact>
    Public Sub TheMainWindowOpensWithItsPromptAndVersion()
        Using form = StartForm()
            Assert.Equal("画像を指定するか、作業経過を読み込んでください。", Status(form))
            Assert.Equal("Version " & GetType(Form1).Assembly.GetName().Version.ToString(), form.LabelVersion.Text)
            Assert.NotNull(form.Icon)
            Assert.True(form.Label5.Visible)
        End Using
    End Sub
End Class
