' Provides a bilingual Windows Forms front end that encrypts or decrypts one chosen file through
' the native CODING1 routine. Radio-button and dialog handlers store the language code, action
' code, input file, log file and key file in form fields. Each relevant change calls Check, which
' enables the start button only once a file, a key source and a log file are set. cmdStart_Click
' then runs Validates and shows a warning the user may cancel. It then passes everything to
' CODINGCall, which packs the values into fixed-size structures, calls the library and returns the
' text left in the key buffer as the result code.
Option Strict On
Option Explicit On 

Imports System.Runtime.InteropServices

Public Class frmMain

    'Die Funktion "Main()" wird von der CLR ausgeführt.
    Public Shared Sub Main()
        ' Application.Run shows the form and runs the message loop until the form closes, so the
        ' program ends when the form does.
        Application.Run(New frmMain)
    End Sub


    Public Sub New()
        MyBase.New()

        'Der Aufruf ist für den Windows Form Designer erforderlich.
        InitializeComponent()

        'Fügen Sie Initialisierungscode sonst hinzu.
    End Sub

#Region " CODINGCall Prototyp "

    ''' <summary>
    ''' Every argument is passed ByRef as a fixed-size structure, so the library receives a pointer
    ''' to inline characters. The Key buffer is also read back after the call, which is how
    ''' CODINGCall gets its result.
    ''' </summary>
    Private Declare Sub CODING1 _
    Lib "CODING1.dll" _
    (ByRef Language As CI4, _
    ByRef Logfile As CI255, _
    ByRef InputFile As CI255, _
    ByRef Action As CI4, _
    ByRef KeyKind As CI4, _
    ByRef Key As CI255)

    ''' <summary>
    ''' The layout and size must match what CODING1.dll reads for its four-character arguments:
    ''' the four characters inline, then a NUL. Change them only together with the library.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, Size:=5)> _
    Private Structure CI4
        <MarshalAs(UnmanagedType.ByValTStr, SizeConst:=5)> Dim str4 As String
    End Structure

    ''' <summary>
    ''' The layout and size must match the library's 255-character arguments: the characters inline,
    ''' then a NUL. The key text boxes are limited to 255 characters to fit.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, Size:=256)> _
    Private Structure CI255
        <MarshalAs(UnmanagedType.ByValTStr, SizeConst:=256)> Dim str255 As String
    End Structure

#End Region

#Region " Field "

    ''' <summary>
    ''' Used as the title prefix of every message box.
    ''' </summary>
    Private gstrProgName As String = "CODING1-GUI"
    Dim strDllPath As String
    ''' <summary>
    ''' Language code handed to the library: "1" for German, "0" for English. cmdStart_Click also
    ''' picks its own messages by this field.
    ''' </summary>
    Dim strLanguage As String
    ''' <summary>
    ''' Action code, "1" for encrypt and "2" for decrypt, set only by the action radio buttons.
    ''' </summary>
    Dim strAction As String
    ''' <summary>
    ''' Full paths chosen through the dialogs. Check and Validates read these fields, not the text
    ''' boxes.
    ''' </summary>
    Dim strLogFile As String
    Dim strKeyFile As String
    Dim strToEnDecrypt As String

#End Region

#Region " Event-Behandlung "

    ''' <summary>
    ''' Switches all captions to German and sets the language code. The prompt label follows the
    ''' current action, so it stays correct whichever action button is checked.
    ''' </summary>
    Private Sub rbGerman_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rbGerman.CheckedChanged
        If rbGerman.Checked = True Then
            strLanguage = "1"
            grbLanguage.Text = "Sprache"
            rbGerman.Text = "&Deutsch"
            rbEnglish.Text = "&Englisch"

            grbFiles.Text = "Parameter"
            If rbEncrypt.Checked = True Then
                lblToCrypt.Text = "verschlüssele:"
            Else
                lblToCrypt.Text = "entschlüssele:"
            End If
            rbEncrypt.Text = "&verschlüsseln"
            rbDecrypt.Text = "en&tschlüsseln"
            lblLog.Text = "Logdatei:"

            grbMode.Text = "Modus"
            rbKeyword.Text = "&Schlüssel:"
            lblKeyAgain.Text = "nochmal:"
            rbKeyFile.Text = "Schlüssel-D&atei:"
            cmdQuit.Text = "E&nde"
        End If
    End Sub

    ''' <summary>
    ''' Mirror of the German handler. The event fires for both the button being unchecked and the
    ''' one being checked, so only the checked branch acts.
    ''' </summary>
    Private Sub rbEnglish_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rbEnglish.CheckedChanged
        If rbEnglish.Checked = True Then
            strLanguage = "0"
            grbLanguage.Text = "Language"
            rbGerman.Text = "&German"
            rbEnglish.Text = "&English"

            grbFiles.Text = "Parameters"
            If rbEncrypt.Checked = True Then
                lblToCrypt.Text = "encrypt:"
            Else
                lblToCrypt.Text = "decrypt:"
            End If
            rbEncrypt.Text = "e&ncrypt"
            rbDecrypt.Text = "&decrypt"
            lblLog.Text = "Logfile:"

            grbMode.Text = "Mode"
            rbKeyword.Text = "&Key:"
            lblKeyAgain.Text = "again:"
            rbKeyFile.Text = "Key&file:"
            cmdQuit.Text = "&Quit"
        End If
    End Sub

    ''' <summary>
    ''' Sets the action code and relabels the prompt in the current language. The unchecking event
    ''' of the partner button does nothing.
    ''' </summary>
    Private Sub rbEncrypt_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rbEncrypt.CheckedChanged
        If rbEncrypt.Checked = True Then
            strAction = "1"
            If rbGerman.Checked = True Then
                lblToCrypt.Text = "verschlüssele:"
            Else
                lblToCrypt.Text = "encrypt:"
            End If
        End If
    End Sub

    Private Sub rbDecrypt_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rbDecrypt.CheckedChanged
        If rbDecrypt.Checked = True Then
            strAction = "2"
            If rbGerman.Checked = True Then
                lblToCrypt.Text = "entschlüssele:"
            Else
                lblToCrypt.Text = "decrypt:"
            End If
        End If
    End Sub

    Private Sub rbKeyword_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rbKeyword.CheckedChanged
        If rbKeyword.Checked = True Then
            txtKey.Enabled = True
            txtKeyAgain.Enabled = True
            ' In keyword mode the key-file path is cleared both on screen and in strKeyFile, so
            ' Check cannot count a leftover key file.
            txtKeyFile.Enabled = False
            txtKeyFile.Text = ""
            strKeyFile = ""
            cmdKeyfile.Enabled = False
        End If
        ' Check runs on both the checking and the unchecking event, so the start button is
        ' recomputed whichever way the mode changed.
        Check()
    End Sub

    Private Sub rbKeyFile_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rbKeyFile.CheckedChanged
        If rbKeyFile.Checked = True Then
            txtKey.Enabled = False
            txtKeyAgain.Enabled = False
            ' Clearing the key boxes raises their TextChanged handlers, which call Check too. It
            ' also leaves both boxes equal, so the repetition test in Validates passes in file
            ' mode.
            txtKey.Text = ""
            txtKeyAgain.Text = ""
            txtKeyFile.Enabled = True
            cmdKeyfile.Enabled = True
        End If
        Check()
    End Sub

    Private Sub cmdQuit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdQuit.Click
        Me.Close()
    End Sub

    Private Sub cmdLog_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdLog.Click
        Dim saveFileDlg As System.Windows.Forms.SaveFileDialog
        saveFileDlg = New SaveFileDialog()
        Dim lngPos As Integer
        saveFileDlg.Filter = "Text (*.txt)|*.txt"

        saveFileDlg.DefaultExt = "txt"
        ' The dialog opens in the folder of the file to process, but only if that file still
        ' exists. Dir returns the bare name of an existing file. For C:\data\a.txt, lngPos is 8
        ' and strFileName is a.txt; Dir matches that name case-insensitively, and InitialDirectory
        ' becomes C:\data\.
        If IsNothing(strToEnDecrypt) = False Then
            lngPos = InStrRev(strToEnDecrypt, "\")
            If lngPos <> 0 Then
                Dim strFileName As String = Microsoft.VisualBasic.Mid(strToEnDecrypt, lngPos + 1, Microsoft.VisualBasic.Len(strToEnDecrypt) - lngPos)
                If Dir(strToEnDecrypt).ToUpper = strFileName.ToUpper Then
                    saveFileDlg.InitialDirectory = Microsoft.VisualBasic.Mid(strToEnDecrypt, 1, lngPos)
                End If
            End If
        End If
        saveFileDlg.FileName = "Log"
        saveFileDlg.OverwritePrompt = True
        saveFileDlg.CheckPathExists = True
        saveFileDlg.RestoreDirectory = False
        saveFileDlg.ValidateNames = True

        If saveFileDlg.ShowDialog(Me) = DialogResult.OK Then
            strLogFile = saveFileDlg.FileName
            txtLogfile.Text = strLogFile
        Else
            ' Cancelling keeps the previous log path and skips Check.
            Exit Sub
        End If
        Check()
    End Sub

    Private Sub cmdKeyfile_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdKeyfile.Click
        Dim openFileDlg As System.Windows.Forms.OpenFileDialog
        openFileDlg = New OpenFileDialog()
        Dim lngPos As Integer
        openFileDlg.Filter = "(*.*)|*.*"
        openFileDlg.DefaultExt = "*"
        ' Same folder preset as in cmdLog_Click.
        If IsNothing(strToEnDecrypt) = False Then
            lngPos = InStrRev(strToEnDecrypt, "\")
            If lngPos <> 0 Then
                Dim strFileName As String = Microsoft.VisualBasic.Mid(strToEnDecrypt, lngPos + 1, Microsoft.VisualBasic.Len(strToEnDecrypt) - lngPos)
                If Dir(strToEnDecrypt).ToUpper = strFileName.ToUpper Then
                    openFileDlg.InitialDirectory = Microsoft.VisualBasic.Mid(strToEnDecrypt, 1, lngPos)
                End If
            End If
        End If

        openFileDlg.CheckPathExists = True
        openFileDlg.RestoreDirectory = False
        openFileDlg.ValidateNames = True

        If openFileDlg.ShowDialog(Me) = DialogResult.OK Then
            strKeyFile = openFileDlg.FileName
            txtKeyFile.Text = strKeyFile
        Else
            Exit Sub
        End If
        Check()
    End Sub

    Private Sub cmdEnDecrypt_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdEnDecrypt.Click

        Dim openFileDlg As System.Windows.Forms.OpenFileDialog
        openFileDlg = New OpenFileDialog()
        Dim lngPos As Integer
        openFileDlg.Filter = "(*.*)|*.*"
        openFileDlg.DefaultExt = "*"
        openFileDlg.FileName = ""
        openFileDlg.CheckPathExists = True
        openFileDlg.RestoreDirectory = False
        openFileDlg.ValidateNames = True

        If openFileDlg.ShowDialog(Me) = DialogResult.OK Then
            strToEnDecrypt = openFileDlg.FileName
            txtToEnDecrypt.Text = strToEnDecrypt
            ' Whenever the chosen path contains a backslash, the log path is replaced by
            ' CODING1Log.txt in the input file's folder. A log file chosen earlier must therefore
            ' be picked again after choosing a new input file.
            lngPos = InStrRev(strToEnDecrypt, "\")
            If lngPos <> 0 Then
                strLogFile = Microsoft.VisualBasic.Mid(strToEnDecrypt, 1, lngPos) + "CODING1Log.txt"
                txtLogfile.Text = strLogFile
            End If

        Else
            Exit Sub
        End If
        Check()
    End Sub

    Private Sub cmdStart_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdStart.Click
        Dim strRC As String, strKey As String, strKeyKind As String, strMessage As String
        ' The success text is chosen before validation, from strLanguage rather than from the
        ' radio buttons.
        If strLanguage = "0" Then
            If rbDecrypt.Checked = True Then
                strMessage = "File successfully decrypted!"
            Else
                strMessage = "File successfully encrypted!"
            End If
        Else
            If rbDecrypt.Checked = True Then
                strMessage = "Die Datei wurde erfolgreich entschlüsselt!"
            Else
                strMessage = "Die Datei wurde erfolgreich verschlüsselt!"
            End If
        End If

        If Validates() = False Then Exit Sub

        ' PASS sends the typed key itself, while FILE sends the key file's path. Both travel
        ' through the same key buffer.
        If rbKeyword.Checked = True Then
            strKeyKind = "PASS"
            strKey = txtKey.Text
        Else
            strKeyKind = "FILE"
            strKey = strKeyFile
        End If

        Dim strInfo As String
        If strLanguage = "0" Then
            strInfo = "Safety Instructions:" + vbCrLf _
                    + "Any interruption of the program while en- or decrypting will result in" + vbCrLf _
                    + "irrecoverably loss of your file! On important files we thus urgently" + vbCrLf _
                    + "recommend to make backup copies before you use CODING1." + vbCrLf _
                    + "Further we ask for your understanding, that FENVILIA cannot take any" + vbCrLf _
                    + "responsibility for irrecoverably lost files because of lost keys!" + vbCrLf _
                    + "Please note: decryption with a wrong key will result in a further" + vbCrLf _
                    + "ENcryption of the file!"
        Else
            strInfo = "Sicherheits-Hinweise:" + vbCrLf _
                    + "Wird das Programm während des Ver- bzw. Entschlüsselungs-Vorgangs unterbrochen," + vbCrLf _
                    + "ist die behandelte Datei irreversibel verloren! Bei wichtigen Dateien empfehlen" + vbCrLf _
                    + "wir daher dringend das Anlegen einer Sicherheitskopie vor dem Einsatz von CODING1." + vbCrLf _
                    + "Ferner haben Sie bitte Verständnis, dass bei Verlust des Schlüssels verschlüsselter" + vbCrLf _
                    + "Dateien keinerlei Haftung seitens FENVILIA übernommen werden kann." + vbCrLf _
                    + "Achtung: Ein Entschlüsseln mit einem falschen Schlüssel führt zu" + vbCrLf _
                    + "einer weiteren VERschlüsselung der Datei!"
        End If

        ' Cancel on the warning stops before anything reaches the library.
        If MsgBox(strInfo, MsgBoxStyle.OKCancel Or MsgBoxStyle.Information, gstrProgName + " :") = MsgBoxResult.Cancel Then
            Exit Sub
        End If

        ' The library call runs on the UI thread, so the form does not respond until it returns;
        ' the wait cursor is the only sign of progress.
        Me.Cursor = Cursors.WaitCursor
        strRC = CODINGCall(strLanguage, strLogFile, strToEnDecrypt, strAction, strKeyKind, strKey)
        ' Only the exact text "OK  " (OK plus two spaces) read back from the key buffer counts as
        ' success. Any other text is shown as the library's error.
        If strRC = "OK  " Then
            MsgBox(strMessage, MsgBoxStyle.OKOnly Or MsgBoxStyle.Information, gstrProgName + " :")
        Else
            MsgBox("CODING1-Error: " + strRC, MsgBoxStyle.OKOnly Or MsgBoxStyle.Critical, gstrProgName + " :")
        End If
        Me.Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' The function value is only set at its last line, so it returns False unless every test
    ''' passes. It stops at the first failure and shows one message, in the language of the radio
    ''' buttons.
    ''' </summary>
    Private Function Validates() As Boolean
        Dim strMessage As String
        If rbEnglish.Checked = True Then
            strMessage = "Key and repetition are unequal!"
        Else
            strMessage = "Schlüssel und Wiederholung sind ungleich!"
        End If
        ' In key-file mode both key boxes are empty, so this test only catches a mismatch in
        ' keyword mode.
        If txtKeyAgain.Text <> txtKey.Text Then
            MsgBox(strMessage, MsgBoxStyle.OKOnly Or MsgBoxStyle.Exclamation, gstrProgName + " :")
            Exit Function
        End If

        If rbKeyword.Checked = True Then
            If rbEnglish.Checked = True Then
                strMessage = "Please, enter a key with at least six Characters!"
            Else
                strMessage = "Bitte geben Sie einen Schlüssel mit wenigstens sechs Zeichen ein!"
            End If
            If Microsoft.VisualBasic.Len(txtKey.Text) < 6 Then
                MsgBox(strMessage, MsgBoxStyle.OKOnly Or MsgBoxStyle.Exclamation, gstrProgName + " :")
                Exit Function
            End If
        End If

        If rbEnglish.Checked = True Then
            strMessage = "File to en-/decrypt, keyfile and logfile must be three different files!"
        Else
            strMessage = "Die zu ver-/entschlüsselnde Datei, die Schlüssel-Datei und die Log-Datei müssen drei unterschiedliche Dateien sein!"
        End If
        ' Paths are compared case-insensitively through ToUpper, so C:\A.TXT and c:\a.txt count as
        ' the same file. No other normalization is done.
        If strToEnDecrypt.ToUpper = strKeyFile.ToUpper Or strToEnDecrypt.ToUpper = strLogFile.ToUpper Or strKeyFile.ToUpper = strLogFile.ToUpper Then
            MsgBox(strMessage, MsgBoxStyle.OKOnly Or MsgBoxStyle.Exclamation, gstrProgName + " :")
            Exit Function
        End If
        Validates = True
    End Function

    Private Sub txtKey_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtKey.TextChanged
        Check()
    End Sub

    Private Sub txtKeyAgain_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtKeyAgain.TextChanged
        Check()
    End Sub

    ''' <summary>
    ''' Enables Start when an input file and a log file are set, and either keyword mode has both
    ''' key boxes filled or a key-file path is set. And binds tighter than Or, so the inner group
    ''' reads (keyword and key and repeat) Or keyfile. A comparison of an unset string with ""
    ''' counts as equal in VB.
    ''' </summary>
    Private Sub Check()
        If strToEnDecrypt <> "" And (rbKeyword.Checked = True And txtKey.Text <> "" And txtKeyAgain.Text <> "" Or strKeyFile <> "") And strLogFile <> "" Then
            cmdStart.Enabled = True
        Else
            cmdStart.Enabled = False
        End If
    End Sub

    Private Sub frmMain_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim lngPos As Integer, strPath As String
        strPath = Application.ExecutablePath
        lngPos = InStrRev(strPath, "\")
        strDllPath = Microsoft.VisualBasic.Mid(strPath, 1, lngPos) + "CODING1.dll"
        ' Dir returns the bare name when the file exists, so any other result closes the form.
        ' strDllPath serves only this check, since the Declare names the library without a folder.
        If Dir(strDllPath).ToUpper <> "CODING1.DLL" Then
            MsgBox("CODING1.dll not found!", MsgBoxStyle.OKOnly Or MsgBoxStyle.Critical, gstrProgName + " :")
            Me.Close()
            Exit Sub
        End If
        ' Checking German raises rbGerman_CheckedChanged, which sets the language code and every
        ' caption.
        rbGerman.Checked = True
    End Sub

    ''' <summary>
    ''' Converts the six strings to the fixed structures, calls the library, and returns the key
    ''' buffer's contents after the call as the result code.
    ''' </summary>
    Private Function CODINGCall _
    (ByRef strLanguage As String, _
    ByRef strLogFile As String, _
    ByRef strInputFile As String, _
    ByRef strAction As String, _
    ByRef strKeyKind As String, _
    ByRef strKey As String) As String


        Dim objLanguage As New CI4
        ' Language and action become four characters by prefixing 000, so for example 1 becomes
        ' 0001. The key kind, PASS or FILE, is already four characters.
        objLanguage.str4 = "000" + strLanguage

        Dim objLogFile As New CI255
        objLogFile.str255 = strLogFile

        Dim objInputFile As New CI255
        objInputFile.str255 = strInputFile

        Dim objAction As New CI4
        objAction.str4 = "000" + strAction

        Dim objKeyKind As New CI4
        objKeyKind.str4 = strKeyKind

        Dim objKey As New CI255
        objKey.str255 = strKey


        CODING1(objLanguage, objLogFile, objInputFile, objAction, objKeyKind, objKey)


        ' The key structure is passed ByRef, so whatever text the library leaves in it after the
        ' call is returned here.
        Return objKey.str255
    End Function

#End Region

End Class
