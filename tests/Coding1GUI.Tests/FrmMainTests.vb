''' <summary>One test a job of the program, each driving frmMain as a user would.</summary>
Public Class FrmMainTests
    Implements IDisposable

    Private ReadOnly folder As String = Path.Combine(Path.GetTempPath(), "coding1-" & Guid.NewGuid().ToString("N"))
    Private ReadOnly input As String = Path.Combine(folder, "data.txt")
    Private ReadOnly log As String = Path.Combine(folder, "log.txt")
    Private ReadOnly original As Byte() = Text.Encoding.UTF8.GetBytes("Geheime Daten, secret data." & vbLf)

    Public Sub New()
        Directory.CreateDirectory(folder)
        File.WriteAllBytes(input, original)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Directory.Delete(folder, True)
    End Sub

    ''' <summary>Opens the form and chooses the input and log files through their dialogs.</summary>
    Private Function Ready() As FormDriver
        Dim ui As New FormDriver()
        ui.Click("cmdEnDecrypt", FormDriver.Choose(input))
        ui.Click("cmdLog", FormDriver.Choose(log))
        Return ui
    End Function

    Private Shared Sub TypeKey(ui As FormDriver, key As String, Optional again As String = Nothing)
        ui.Find(Of TextBox)("txtKey").Text = key
        ui.Find(Of TextBox)("txtKeyAgain").Text = If(again, key)
    End Sub

    <Fact>
    Public Sub StartsInGermanWhenTheLibraryIsThere()
        Using ui As New FormDriver()
            Assert.True(ui.Form.Visible)
            Assert.Equal("Sprache", ui.Text("grbLanguage"))
            Assert.Equal("verschlüssele:", ui.Text("lblToCrypt"))
            Assert.Equal("E&nde", ui.Text("cmdQuit"))
            Assert.Empty(ui.Messages)
        End Using
    End Sub

    <Fact>
    Public Sub StartEncryptsAndDecryptsBackWithATypedKey()
        Using ui = Ready()
            TypeKey(ui, "sesame123")
            ui.Click("cmdStart", FormDriver.Press("OK"), FormDriver.Press("OK"))
            Assert.NotEqual(original, File.ReadAllBytes(input))
            ui.Click("rbDecrypt")
            ui.Click("cmdStart", FormDriver.Press("OK"), FormDriver.Press("OK"))
            Assert.Equal(original, File.ReadAllBytes(input))
            Assert.Equal("Die Datei wurde erfolgreich entschlüsselt!", ui.Messages.Last())
        End Using
    End Sub
End Class
