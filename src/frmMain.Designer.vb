Partial Class frmMain
    Inherits System.Windows.Forms.Form

#Region " Windows Form-Designer generierter Code "

    'Die CLR ruft zum Bereinigen nicht benötigter Ressourcen die Overloads-Methode dispose() der Form auf.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Wird vom Windows Form Designer benötigt.
    Private components As System.ComponentModel.IContainer

    Friend WithEvents grbLanguage As System.Windows.Forms.GroupBox
    Friend WithEvents rbGerman As System.Windows.Forms.RadioButton
    Friend WithEvents rbEnglish As System.Windows.Forms.RadioButton
    Friend WithEvents grbFiles As System.Windows.Forms.GroupBox
    Friend WithEvents lblToCrypt As System.Windows.Forms.Label
    Friend WithEvents lblLog As System.Windows.Forms.Label
    Friend WithEvents grbMode As System.Windows.Forms.GroupBox
    Friend WithEvents rbEncrypt As System.Windows.Forms.RadioButton
    Friend WithEvents rbDecrypt As System.Windows.Forms.RadioButton
    Friend WithEvents rbKeyword As System.Windows.Forms.RadioButton
    Friend WithEvents rbKeyFile As System.Windows.Forms.RadioButton
    Friend WithEvents txtToEnDecrypt As System.Windows.Forms.TextBox
    Friend WithEvents txtLogfile As System.Windows.Forms.TextBox
    Friend WithEvents txtKey As System.Windows.Forms.TextBox
    Friend WithEvents txtKeyFile As System.Windows.Forms.TextBox
    Friend WithEvents cmdEnDecrypt As System.Windows.Forms.Button
    Friend WithEvents cmdLog As System.Windows.Forms.Button
    Friend WithEvents cmdKeyfile As System.Windows.Forms.Button
    Friend WithEvents cmdStart As System.Windows.Forms.Button
    Friend WithEvents cmdQuit As System.Windows.Forms.Button
    Friend WithEvents txtKeyAgain As System.Windows.Forms.TextBox
    Friend WithEvents lblKeyAgain As System.Windows.Forms.Label
    'Die folgende Prozedur ist für den Windows Form Designer erforderlich
    'Sie kann mit dem Windows Form Designer modifiziert werden.
    'Das Bearbeiten der Prozedur im Quellcode-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(frmMain))
        Me.grbLanguage = New System.Windows.Forms.GroupBox
        Me.rbEnglish = New System.Windows.Forms.RadioButton
        Me.rbGerman = New System.Windows.Forms.RadioButton
        Me.grbFiles = New System.Windows.Forms.GroupBox
        Me.lblKeyAgain = New System.Windows.Forms.Label
        Me.txtKeyAgain = New System.Windows.Forms.TextBox
        Me.rbKeyFile = New System.Windows.Forms.RadioButton
        Me.rbKeyword = New System.Windows.Forms.RadioButton
        Me.cmdKeyfile = New System.Windows.Forms.Button
        Me.txtKeyFile = New System.Windows.Forms.TextBox
        Me.txtKey = New System.Windows.Forms.TextBox
        Me.cmdLog = New System.Windows.Forms.Button
        Me.lblLog = New System.Windows.Forms.Label
        Me.txtLogfile = New System.Windows.Forms.TextBox
        Me.cmdEnDecrypt = New System.Windows.Forms.Button
        Me.lblToCrypt = New System.Windows.Forms.Label
        Me.txtToEnDecrypt = New System.Windows.Forms.TextBox
        Me.grbMode = New System.Windows.Forms.GroupBox
        Me.rbDecrypt = New System.Windows.Forms.RadioButton
        Me.rbEncrypt = New System.Windows.Forms.RadioButton
        Me.cmdStart = New System.Windows.Forms.Button
        Me.cmdQuit = New System.Windows.Forms.Button
        Me.grbLanguage.SuspendLayout()
        Me.grbFiles.SuspendLayout()
        Me.grbMode.SuspendLayout()
        Me.SuspendLayout()
        '
        'grbLanguage
        '
        Me.grbLanguage.Controls.Add(Me.rbEnglish)
        Me.grbLanguage.Controls.Add(Me.rbGerman)
        Me.grbLanguage.Location = New System.Drawing.Point(16, 8)
        Me.grbLanguage.Name = "grbLanguage"
        Me.grbLanguage.Size = New System.Drawing.Size(208, 48)
        Me.grbLanguage.TabIndex = 0
        Me.grbLanguage.TabStop = False
        Me.grbLanguage.Text = "Language"
        '
        'rbEnglish
        '
        Me.rbEnglish.Checked = True
        Me.rbEnglish.Location = New System.Drawing.Point(120, 20)
        Me.rbEnglish.Name = "rbEnglish"
        Me.rbEnglish.Size = New System.Drawing.Size(72, 16)
        Me.rbEnglish.TabIndex = 1
        Me.rbEnglish.TabStop = True
        Me.rbEnglish.Text = "English"
        '
        'rbGerman
        '
        Me.rbGerman.Location = New System.Drawing.Point(24, 20)
        Me.rbGerman.Name = "rbGerman"
        Me.rbGerman.Size = New System.Drawing.Size(72, 16)
        Me.rbGerman.TabIndex = 0
        Me.rbGerman.Text = "German"
        '
        'grbFiles
        '
        Me.grbFiles.Controls.Add(Me.lblKeyAgain)
        Me.grbFiles.Controls.Add(Me.txtKeyAgain)
        Me.grbFiles.Controls.Add(Me.rbKeyFile)
        Me.grbFiles.Controls.Add(Me.rbKeyword)
        Me.grbFiles.Controls.Add(Me.cmdKeyfile)
        Me.grbFiles.Controls.Add(Me.txtKeyFile)
        Me.grbFiles.Controls.Add(Me.txtKey)
        Me.grbFiles.Controls.Add(Me.cmdLog)
        Me.grbFiles.Controls.Add(Me.lblLog)
        Me.grbFiles.Controls.Add(Me.txtLogfile)
        Me.grbFiles.Controls.Add(Me.cmdEnDecrypt)
        Me.grbFiles.Controls.Add(Me.lblToCrypt)
        Me.grbFiles.Controls.Add(Me.txtToEnDecrypt)
        Me.grbFiles.Location = New System.Drawing.Point(16, 64)
        Me.grbFiles.Name = "grbFiles"
        Me.grbFiles.Size = New System.Drawing.Size(456, 176)
        Me.grbFiles.TabIndex = 2
        Me.grbFiles.TabStop = False
        Me.grbFiles.Text = "Parameters"
        '
        'lblKeyAgain
        '
        Me.lblKeyAgain.Location = New System.Drawing.Point(32, 80)
        Me.lblKeyAgain.Name = "lblKeyAgain"
        Me.lblKeyAgain.Size = New System.Drawing.Size(64, 16)
        Me.lblKeyAgain.TabIndex = 14
        Me.lblKeyAgain.Text = "again:"
        '
        'txtKeyAgain
        '
        Me.txtKeyAgain.Location = New System.Drawing.Point(104, 80)
        Me.txtKeyAgain.MaxLength = 255
        Me.txtKeyAgain.Name = "txtKeyAgain"
        Me.txtKeyAgain.PasswordChar = Global.Microsoft.VisualBasic.ChrW(9679)
        Me.txtKeyAgain.Size = New System.Drawing.Size(312, 20)
        Me.txtKeyAgain.TabIndex = 4
        Me.txtKeyAgain.Text = ""
        '
        'rbKeyFile
        '
        Me.rbKeyFile.Location = New System.Drawing.Point(16, 106)
        Me.rbKeyFile.Name = "rbKeyFile"
        Me.rbKeyFile.Size = New System.Drawing.Size(88, 32)
        Me.rbKeyFile.TabIndex = 2
        Me.rbKeyFile.Text = "Keyfile:"
        '
        'rbKeyword
        '
        Me.rbKeyword.Checked = True
        Me.rbKeyword.Location = New System.Drawing.Point(16, 56)
        Me.rbKeyword.Name = "rbKeyword"
        Me.rbKeyword.Size = New System.Drawing.Size(88, 16)
        Me.rbKeyword.TabIndex = 1
        Me.rbKeyword.TabStop = True
        Me.rbKeyword.Text = "Key:"
        '
        'cmdKeyfile
        '
        Me.cmdKeyfile.Enabled = False
        Me.cmdKeyfile.Location = New System.Drawing.Point(416, 112)
        Me.cmdKeyfile.Name = "cmdKeyfile"
        Me.cmdKeyfile.Size = New System.Drawing.Size(22, 19)
        Me.cmdKeyfile.TabIndex = 5
        Me.cmdKeyfile.Text = "..."
        '
        'txtKeyFile
        '
        Me.txtKeyFile.Enabled = False
        Me.txtKeyFile.Location = New System.Drawing.Point(104, 112)
        Me.txtKeyFile.Name = "txtKeyFile"
        Me.txtKeyFile.ReadOnly = True
        Me.txtKeyFile.Size = New System.Drawing.Size(312, 20)
        Me.txtKeyFile.TabIndex = 8
        Me.txtKeyFile.Text = ""
        '
        'txtKey
        '
        Me.txtKey.Location = New System.Drawing.Point(104, 56)
        Me.txtKey.MaxLength = 255
        Me.txtKey.Name = "txtKey"
        Me.txtKey.PasswordChar = Global.Microsoft.VisualBasic.ChrW(9679)
        Me.txtKey.Size = New System.Drawing.Size(312, 20)
        Me.txtKey.TabIndex = 3
        Me.txtKey.Text = ""
        '
        'cmdLog
        '
        Me.cmdLog.Location = New System.Drawing.Point(416, 144)
        Me.cmdLog.Name = "cmdLog"
        Me.cmdLog.Size = New System.Drawing.Size(22, 19)
        Me.cmdLog.TabIndex = 6
        Me.cmdLog.Text = "..."
        '
        'lblLog
        '
        Me.lblLog.Location = New System.Drawing.Point(16, 144)
        Me.lblLog.Name = "lblLog"
        Me.lblLog.Size = New System.Drawing.Size(80, 16)
        Me.lblLog.TabIndex = 4
        Me.lblLog.Text = "Logfile:"
        '
        'txtLogfile
        '
        Me.txtLogfile.Location = New System.Drawing.Point(104, 144)
        Me.txtLogfile.Name = "txtLogfile"
        Me.txtLogfile.ReadOnly = True
        Me.txtLogfile.Size = New System.Drawing.Size(312, 20)
        Me.txtLogfile.TabIndex = 3
        Me.txtLogfile.Text = ""
        '
        'cmdEnDecrypt
        '
        Me.cmdEnDecrypt.Location = New System.Drawing.Point(416, 24)
        Me.cmdEnDecrypt.Name = "cmdEnDecrypt"
        Me.cmdEnDecrypt.Size = New System.Drawing.Size(22, 19)
        Me.cmdEnDecrypt.TabIndex = 0
        Me.cmdEnDecrypt.Text = "..."
        '
        'lblToCrypt
        '
        Me.lblToCrypt.Location = New System.Drawing.Point(16, 24)
        Me.lblToCrypt.Name = "lblToCrypt"
        Me.lblToCrypt.Size = New System.Drawing.Size(80, 16)
        Me.lblToCrypt.TabIndex = 1
        Me.lblToCrypt.Text = "encrypt:"
        '
        'txtToEnDecrypt
        '
        Me.txtToEnDecrypt.Location = New System.Drawing.Point(104, 24)
        Me.txtToEnDecrypt.Name = "txtToEnDecrypt"
        Me.txtToEnDecrypt.ReadOnly = True
        Me.txtToEnDecrypt.Size = New System.Drawing.Size(312, 20)
        Me.txtToEnDecrypt.TabIndex = 0
        Me.txtToEnDecrypt.Text = ""
        '
        'grbMode
        '
        Me.grbMode.Controls.Add(Me.rbDecrypt)
        Me.grbMode.Controls.Add(Me.rbEncrypt)
        Me.grbMode.Location = New System.Drawing.Point(232, 8)
        Me.grbMode.Name = "grbMode"
        Me.grbMode.Size = New System.Drawing.Size(240, 48)
        Me.grbMode.TabIndex = 1
        Me.grbMode.TabStop = False
        Me.grbMode.Text = "Mode"
        '
        'rbDecrypt
        '
        Me.rbDecrypt.Location = New System.Drawing.Point(128, 20)
        Me.rbDecrypt.Name = "rbDecrypt"
        Me.rbDecrypt.Size = New System.Drawing.Size(104, 16)
        Me.rbDecrypt.TabIndex = 1
        Me.rbDecrypt.Text = "decrypt"
        '
        'rbEncrypt
        '
        Me.rbEncrypt.Checked = True
        Me.rbEncrypt.Location = New System.Drawing.Point(16, 20)
        Me.rbEncrypt.Name = "rbEncrypt"
        Me.rbEncrypt.Size = New System.Drawing.Size(104, 16)
        Me.rbEncrypt.TabIndex = 0
        Me.rbEncrypt.TabStop = True
        Me.rbEncrypt.Text = "encrypt"
        '
        'cmdStart
        '
        Me.cmdStart.Enabled = False
        Me.cmdStart.Location = New System.Drawing.Point(16, 248)
        Me.cmdStart.Name = "cmdStart"
        Me.cmdStart.Size = New System.Drawing.Size(128, 24)
        Me.cmdStart.TabIndex = 3
        Me.cmdStart.Text = "Start"
        '
        'cmdQuit
        '
        Me.cmdQuit.Location = New System.Drawing.Point(344, 248)
        Me.cmdQuit.Name = "cmdQuit"
        Me.cmdQuit.Size = New System.Drawing.Size(128, 24)
        Me.cmdQuit.TabIndex = 4
        Me.cmdQuit.Text = "Quit"
        '
        'frmMain
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(490, 279)
        Me.Controls.Add(Me.cmdQuit)
        Me.Controls.Add(Me.cmdStart)
        Me.Controls.Add(Me.grbMode)
        Me.Controls.Add(Me.grbFiles)
        Me.Controls.Add(Me.grbLanguage)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.Name = "frmMain"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "CODING1-GUI ©FENVILIA 2005"
        Me.grbLanguage.ResumeLayout(False)
        Me.grbFiles.ResumeLayout(False)
        Me.grbMode.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

#End Region

End Class
