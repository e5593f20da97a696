''' <summary>One test a job of the program, each driving frmMain as a user would, then the rules Start rests on.</summary>
Public Class FrmMainTests
    Implements IDisposable

    ''' <summary>
    ''' A fresh folder under the temp path for each test, since xUnit builds a new instance of the
    ''' class per test; the "N" format gives the GUID as bare hex digits, with no hyphens or braces.
    ''' </summary>
    Private ReadOnly folder As String = Path.Combine(Path.GetTempPath(), "coding1-" & Guid.NewGuid().ToString("N"))
    Private ReadOnly input As String = Path.Combine(folder, "data.txt")
    ''' <summary>
    ''' The same path that Ready chooses by default, so tests read the log that Start writes.
    ''' </summary>
    Private ReadOnly log As String = Path.Combine(folder, "log.txt")
    ''' <summary>
    ''' Tests compare the input file with these bytes: a difference shows that encryption changed
    ''' the file in place, and a match shows that decryption restored it exactly.
    ''' </summary>
    Private ReadOnly original As Byte() = Text.Encoding.UTF8.GetBytes("Geheime Daten, secret data." & vbLf)

    Public Sub New()
        Directory.CreateDirectory(folder)
        ' Written before every test, so each test starts from the same plaintext.
        File.WriteAllBytes(input, original)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' Recursive, so it also removes the key file, the backslash-named file and any log a test
        ' left behind.
        Directory.Delete(folder, True)
    End Sub

    ''' <summary>Opens the form and chooses the input and log files through their dialogs.</summary>
    Private Function Ready(Optional logName As String = "log.txt") As FormDriver
        Dim ui As New FormDriver()
        ' Choosing a path with forward slashes leaves txtLogfile empty (see
        ' InputFileButtonSetsTheFileAndALogInItsFolder), so the log is chosen separately next.
        ui.Click("cmdEnDecrypt", FormDriver.Choose(input))
        ' logName lets a test choose a log whose name differs from the input only in letter case.
        ui.Click("cmdLog", FormDriver.Choose(Path.Combine(folder, logName)))
        Return ui
    End Function

    Private Shared Sub TypeKey(ui As FormDriver, key As String, Optional again As String = Nothing)
        ui.Find(Of TextBox)("txtKey").Text = key
        ' again defaults to Nothing, so both boxes get the same key; an empty string is not
        ' Nothing and passes through as it is.
        ui.Find(Of TextBox)("txtKeyAgain").Text = If(again, key)
    End Sub

    ''' <summary>Writes a key file, switches to key file mode and chooses it through its dialog.</summary>
    Private Function ChooseKeyFile(ui As FormDriver) As String
        Dim keyFile = Path.Combine(folder, "key.bin")
        File.WriteAllText(keyFile, "key file bytes")
        ' Key file mode comes first because the key file button is off in keyword mode; a disabled
        ' button opens no dialog, the queued answer would stay, and FormDriver.Click's empty-queue
        ' assert would fail.
        ui.Click("rbKeyFile")
        ui.Click("cmdKeyfile", FormDriver.Choose(keyFile))
        Return keyFile
    End Function

    ''' <summary>Clicks Start, answers OK to the safety instructions and to the result, and returns the result.</summary>
    Private Shared Function Start(ui As FormDriver) As String
        ' Two answers queued in order: the first OK confirms the safety instructions box, the
        ' second closes the result box, whose text is then the last recorded message.
        ui.Click("cmdStart", FormDriver.Press("OK"), FormDriver.Press("OK"))
        Return ui.Messages.Last()
    End Function

    Private Shared Function Enabled(ui As FormDriver) As Boolean()
        ' The flags come back in the order of these names: the two key boxes, then the key file
        ' box and its button.
        Return {"txtKey", "txtKeyAgain", "txtKeyFile", "cmdKeyfile"}.Select(Function(n) ui.Find(Of Control)(n).Enabled).ToArray()
    End Function

    <Fact>
    Public Sub StartsInGermanWhenTheLibraryIsThere()
        Using ui As New FormDriver()
            Assert.True(ui.Form.Visible)
            Assert.Equal({"Sprache", "verschlüssele:", "E&nde"}, {"grbLanguage", "lblToCrypt", "cmdQuit"}.Select(AddressOf ui.Text))
            ' No message box appears at startup when the library is present in the output folder.
            Assert.Empty(ui.Messages)
        End Using
    End Sub

    <Fact>
    Public Sub ClosesWithAMessageWhenTheLibraryIsMissing()
        ' The temp folder holds only data.txt, so the form finds no library; the single queued OK
        ' answers its message, after which the form is hidden.
        Using ui As New FormDriver(folder, FormDriver.Press("OK"))
            Assert.Equal({"CODING1.dll not found!"}, ui.Messages)
            Assert.False(ui.Form.Visible)
        End Using
    End Sub

    <Fact>
    Public Sub LanguageButtonsSwitchEveryCaption()
        Using ui As New FormDriver()
            ' Decrypt mode is set first, so the label shows "decrypt:" and this proves that
            ' switching language keeps the current mode.
            ui.Click("rbDecrypt")
            ui.Click("rbEnglish")
            Assert.Equal({"Language", "&German", "&English", "Parameters", "decrypt:", "e&ncrypt", "&decrypt", "Logfile:",
                          "Mode", "&Key:", "again:", "Key&file:", "&Quit"},
                         {"grbLanguage", "rbGerman", "rbEnglish", "grbFiles", "lblToCrypt", "rbEncrypt", "rbDecrypt", "lblLog",
                          "grbMode", "rbKeyword", "lblKeyAgain", "rbKeyFile", "cmdQuit"}.Select(AddressOf ui.Text))
            ui.Click("rbGerman")
            Assert.Equal({"Sprache", "&Deutsch", "&Englisch", "Parameter", "entschlüssele:", "&verschlüsseln", "en&tschlüsseln",
                          "Logdatei:", "Modus", "&Schlüssel:", "nochmal:", "Schlüssel-D&atei:", "E&nde"},
                         {"grbLanguage", "rbGerman", "rbEnglish", "grbFiles", "lblToCrypt", "rbEncrypt", "rbDecrypt", "lblLog",
                          "grbMode", "rbKeyword", "lblKeyAgain", "rbKeyFile", "cmdQuit"}.Select(AddressOf ui.Text))
        End Using
    End Sub

    <Fact>
    Public Sub ModeButtonsSwitchTheInputLabelInTheCurrentLanguage()
        Using ui As New FormDriver()
            ui.Click("rbDecrypt")
            Assert.Equal("entschlüssele:", ui.Text("lblToCrypt"))
            ui.Click("rbEncrypt")
            Assert.Equal("verschlüssele:", ui.Text("lblToCrypt"))
            ui.Click("rbEnglish")
            ui.Click("rbDecrypt")
            Assert.Equal("decrypt:", ui.Text("lblToCrypt"))
            ui.Click("rbEncrypt")
            Assert.Equal("encrypt:", ui.Text("lblToCrypt"))
        End Using
    End Sub

    <Fact>
    Public Sub KeyKindEnablesDisablesAndClearsTheBoxes()
        ' Ready sets input and log, so the final Start check below fails only for lack of a key.
        Using ui = Ready()
            TypeKey(ui, "sesame123")
            Dim keyFile = ChooseKeyFile(ui)
            ' Switching to key file mode empties both typed key boxes.
            Assert.Equal({"", "", keyFile}, {"txtKey", "txtKeyAgain", "txtKeyFile"}.Select(AddressOf ui.Text))
            Assert.Equal({False, False, True, True}, Enabled(ui))
            ui.Click("rbKeyword")
            Assert.Equal("", ui.Text("txtKeyFile"))
            Assert.Equal({True, True, False, False}, Enabled(ui))
            ' The key file itself is forgotten too: with no typed key Start stays off.
            Assert.False(ui.Find(Of Button)("cmdStart").Enabled)
        End Using
    End Sub

    <Fact>
    Public Sub InputFileButtonSetsTheFileAndALogInItsFolder()
        Using ui As New FormDriver()
            ui.Click("cmdEnDecrypt", FormDriver.Choose(input))
            Assert.Equal(input, ui.Text("txtToEnDecrypt"))
            Assert.Equal("", ui.Text("txtLogfile"))
            ' Cancelling the dialog keeps the path already chosen.
            ui.Click("cmdEnDecrypt", FormDriver.Press("Cancel"))
            Assert.Equal(input, ui.Text("txtToEnDecrypt"))
            ' A path with a backslash, as on Windows, gets the log in the folder before it.
            Dim windowsLike = Path.Combine(folder, "sub\data.txt")
            ' No sub folder is created, so this write works only where the backslash is an
            ' ordinary name character, as on Unix; the result is a single file in folder.
            File.WriteAllText(windowsLike, "x")
            ui.Click("cmdEnDecrypt", FormDriver.Choose(windowsLike))
            Assert.Equal(windowsLike, ui.Text("txtToEnDecrypt"))
            ' The log path is the text up to the last backslash, followed by CODING1Log.txt.
            Assert.Equal(Path.Combine(folder, "sub\CODING1Log.txt"), ui.Text("txtLogfile"))
        End Using
    End Sub

    <Fact>
    Public Sub LogButtonSetsTheLogFile()
        Using ui As New FormDriver()
            ui.Click("cmdLog", FormDriver.Choose(log))
            Assert.Equal(log, ui.Text("txtLogfile"))
            ui.Click("cmdLog", FormDriver.Press("Cancel"))
            Assert.Equal(log, ui.Text("txtLogfile"))
        End Using
    End Sub

    <Fact>
    Public Sub KeyFileButtonSetsTheKeyFile()
        Using ui As New FormDriver()
            Dim keyFile = ChooseKeyFile(ui)
            Assert.Equal(keyFile, ui.Text("txtKeyFile"))
            ui.Click("cmdKeyfile", FormDriver.Press("Cancel"))
            Assert.Equal(keyFile, ui.Text("txtKeyFile"))
        End Using
    End Sub

    <Fact>
    Public Sub StartButtonNeedsInputLogAndBothKeysOrAKeyFile()
        Using ui As New FormDriver()
            Dim button = ui.Find(Of Button)("cmdStart")
            TypeKey(ui, "sesame123")
            ui.Click("cmdEnDecrypt", FormDriver.Choose(input))
            Assert.False(button.Enabled)
            ui.Click("cmdLog", FormDriver.Choose(log))
            Assert.True(button.Enabled)
            ' Emptying only the repeat box turns Start off; whether the two keys match is checked
            ' later, when Start is clicked.
            ui.Find(Of TextBox)("txtKeyAgain").Text = ""
            Assert.False(button.Enabled)
            ' Key file mode with no file chosen yet keeps Start off.
            ui.Click("rbKeyFile")
            Assert.False(button.Enabled)
            ChooseKeyFile(ui)
            Assert.True(button.Enabled)
        End Using
    End Sub

    <Fact>
    Public Sub StartEncryptsAndDecryptsBackWithATypedKey()
        Using ui = Ready()
            TypeKey(ui, "sesame123")
            Assert.Equal("Die Datei wurde erfolgreich verschlüsselt!", Start(ui))
            Assert.StartsWith("Sicherheits-Hinweise:", ui.Messages.First())
            Assert.NotEqual(original, File.ReadAllBytes(input))
            ui.Click("rbDecrypt")
            Assert.Equal("Die Datei wurde erfolgreich entschlüsselt!", Start(ui))
            Assert.Equal(original, File.ReadAllBytes(input))
            Dim lines = File.ReadAllLines(log)
            ' One line per run, each ending in the action, the path, two spaces and the result.
            Assert.Equal(2, lines.Length)
            Assert.EndsWith("verschlüsseln " & input & "  Ergebnis: OK", lines(0))
            Assert.EndsWith("entschlüsseln " & input & "  Ergebnis: OK", lines(1))
            ' The log must never contain the typed key.
            Assert.DoesNotContain("sesame123", File.ReadAllText(log))
        End Using
    End Sub

    <Fact>
    Public Sub StartEncryptsAndDecryptsBackWithAKeyFileInEnglish()
        Using ui = Ready()
            ui.Click("rbEnglish")
            ChooseKeyFile(ui)
            Assert.Equal("File successfully encrypted!", Start(ui))
            Assert.StartsWith("Safety Instructions:", ui.Messages.First())
            Assert.NotEqual(original, File.ReadAllBytes(input))
            ui.Click("rbDecrypt")
            Assert.Equal("File successfully decrypted!", Start(ui))
            Assert.Equal(original, File.ReadAllBytes(input))
            Assert.EndsWith("decrypt " & input & "  result: OK", File.ReadAllLines(log)(1))
        End Using
    End Sub

    <Fact>
    Public Sub DecryptingWithAWrongKeyLeavesTheFileScrambled()
        Using ui = Ready()
            TypeKey(ui, "sesame123")
            Start(ui)
            ui.Click("rbDecrypt")
            ' The key differs by one character, and the file still comes back different from the
            ' original; the result message is not checked.
            TypeKey(ui, "sesame124")
            Start(ui)
            Assert.NotEqual(original, File.ReadAllBytes(input))
        End Using
    End Sub

    <Fact>
    Public Sub CancelOnTheSafetyInstructionsTouchesNothing()
        Using ui = Ready()
            TypeKey(ui, "sesame123")
            ' Only one answer is queued; because the file and log stay untouched, Start must do
            ' all its work after the safety box is confirmed.
            ui.Click("cmdStart", FormDriver.Press("Cancel"))
            Assert.Single(ui.Messages)
            Assert.Equal(original, File.ReadAllBytes(input))
            Assert.False(File.Exists(log))
        End Using
    End Sub

    <Fact>
    Public Sub StartShowsTheLibrarysErrorCode()
        Using ui = Ready()
            TypeKey(ui, "sesame123")
            ' Without the input file the library fails, and its code is shown and logged as the
            ' result.
            File.Delete(input)
            Assert.Equal("CODING1-Error: E003", Start(ui))
            ' TrimEnd drops the line break after the last log entry.
            Assert.EndsWith("Ergebnis: E003", File.ReadAllText(log).TrimEnd())
        End Using
    End Sub

    <Fact>
    Public Sub QuitClosesTheForm()
        Using ui As New FormDriver()
            ui.Click("cmdQuit")
            ' FormDriver.Dispose checks IsDisposed, so a form closed this way is not disposed
            ' twice.
            Assert.True(ui.Form.IsDisposed)
        End Using
    End Sub

    ''' <summary>Each rule Start checks stops it before CODING1 is called, with its message in the current language.</summary>
    <Theory>
    <InlineData("rbGerman", "sesame123", "sesame124", "log.txt", "Schlüssel und Wiederholung sind ungleich!")>
    <InlineData("rbEnglish", "abcde", "abcde", "log.txt", "Please, enter a key with at least six Characters!")>
    <InlineData("rbGerman", "sesame123", "sesame123", "DATA.TXT",
        "Die zu ver-/entschlüsselnde Datei, die Schlüssel-Datei und die Log-Datei müssen drei unterschiedliche Dateien sein!")>
    Public Sub StartStopsOnABrokenRule(language As String, key As String, again As String, logName As String, message As String)
        ' With "DATA.TXT" the log and input names differ only in case, yet they are rejected as
        ' the same file, even on a case-sensitive file system.
        Using ui = Ready(logName)
            ui.Click(language)
            TypeKey(ui, key, again)
            ' One OK answers the rule's box; had Start gone on, the safety box would have taken
            ' that OK, and a second message would make the next assert fail.
            ui.Click("cmdStart", FormDriver.Press("OK"))
            Assert.Equal({message}, ui.Messages)
            Assert.Equal(original, File.ReadAllBytes(input))
            ' A broken rule stops Start before any log file is written.
            Assert.False(File.Exists(Path.Combine(folder, logName)))
        End Using
    End Sub
End Class
