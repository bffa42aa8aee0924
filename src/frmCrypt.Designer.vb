Partial Class frmCrypt
    Inherits System.Windows.Forms.Form

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents OpenFileDialog1 As System.Windows.Forms.OpenFileDialog
    Friend WithEvents SaveFileDialog1 As System.Windows.Forms.SaveFileDialog
    Friend WithEvents btnGo As System.Windows.Forms.Button
    Friend WithEvents btnQuit As System.Windows.Forms.Button
    Friend WithEvents txt1 As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents radioEncrypt As System.Windows.Forms.RadioButton
    Friend WithEvents radioDecrypt As System.Windows.Forms.RadioButton
    Friend WithEvents MainMenu1 As System.Windows.Forms.MainMenu
    Friend WithEvents lblTally As System.Windows.Forms.Label
    Friend WithEvents mnuGo As System.Windows.Forms.MenuItem
    Friend WithEvents mnuQuit As System.Windows.Forms.MenuItem
    Friend WithEvents mnuHelp As System.Windows.Forms.MenuItem
    Friend WithEvents mnuVersion As System.Windows.Forms.MenuItem
    Friend WithEvents HelpProvider1 As System.Windows.Forms.HelpProvider
    Friend WithEvents mnuHelp1 As System.Windows.Forms.MenuItem


    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(frmCrypt))
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog()
        Me.SaveFileDialog1 = New System.Windows.Forms.SaveFileDialog()
        Me.btnGo = New System.Windows.Forms.Button()
        Me.btnQuit = New System.Windows.Forms.Button()
        Me.radioEncrypt = New System.Windows.Forms.RadioButton()
        Me.radioDecrypt = New System.Windows.Forms.RadioButton()
        Me.txt1 = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.lblTally = New System.Windows.Forms.Label()
        Me.MainMenu1 = New System.Windows.Forms.MainMenu()
        Me.mnuGo = New System.Windows.Forms.MenuItem()
        Me.mnuQuit = New System.Windows.Forms.MenuItem()
        Me.mnuHelp = New System.Windows.Forms.MenuItem()
        Me.mnuVersion = New System.Windows.Forms.MenuItem()
        Me.mnuHelp1 = New System.Windows.Forms.MenuItem()
        Me.HelpProvider1 = New System.Windows.Forms.HelpProvider()
        Me.SuspendLayout()
        '
        'OpenFileDialog1
        '
        Me.OpenFileDialog1.Title = "Open file to be encrypted"
        '
        'SaveFileDialog1
        '
        Me.SaveFileDialog1.CreatePrompt = True
        Me.SaveFileDialog1.Title = "Output file"
        '
        'btnGo
        '
        Me.btnGo.Location = New System.Drawing.Point(24, 80)
        Me.btnGo.Name = "btnGo"
        Me.btnGo.Size = New System.Drawing.Size(112, 24)
        Me.btnGo.TabIndex = 3
        Me.btnGo.Text = "Go"
        '
        'btnQuit
        '
        Me.btnQuit.Location = New System.Drawing.Point(160, 80)
        Me.btnQuit.Name = "btnQuit"
        Me.btnQuit.Size = New System.Drawing.Size(112, 24)
        Me.btnQuit.TabIndex = 4
        Me.btnQuit.Text = "Quit"
        '
        'radioEncrypt
        '
        Me.radioEncrypt.Checked = True
        Me.radioEncrypt.Location = New System.Drawing.Point(96, 48)
        Me.radioEncrypt.Name = "radioEncrypt"
        Me.radioEncrypt.Size = New System.Drawing.Size(72, 24)
        Me.radioEncrypt.TabIndex = 2
        Me.radioEncrypt.TabStop = True
        Me.radioEncrypt.Text = "Encrypt"
        '
        'radioDecrypt
        '
        Me.radioDecrypt.Location = New System.Drawing.Point(24, 48)
        Me.radioDecrypt.Name = "radioDecrypt"
        Me.radioDecrypt.Size = New System.Drawing.Size(64, 24)
        Me.radioDecrypt.TabIndex = 1
        Me.radioDecrypt.Text = "Decrypt"
        '
        'txt1
        '
        Me.txt1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txt1.ForeColor = System.Drawing.Color.Red
        Me.txt1.Location = New System.Drawing.Point(24, 16)
        Me.txt1.Name = "txt1"
        Me.txt1.Size = New System.Drawing.Size(248, 22)
        Me.txt1.TabIndex = 0
        Me.txt1.TabStop = False
        Me.txt1.Text = "Be careful with your keys"
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(24, 0)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(144, 16)
        Me.Label1.TabIndex = 6
        Me.Label1.Text = "Key"
        '
        'lblTally
        '
        Me.lblTally.Location = New System.Drawing.Point(168, 48)
        Me.lblTally.Name = "lblTally"
        Me.lblTally.Size = New System.Drawing.Size(104, 24)
        Me.lblTally.TabIndex = 5
        Me.lblTally.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'MainMenu1
        '
        Me.MainMenu1.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuGo, Me.mnuQuit, Me.mnuHelp})
        '
        'mnuGo
        '
        Me.mnuGo.Index = 0
        Me.mnuGo.Text = "&Go"
        '
        'mnuQuit
        '
        Me.mnuQuit.Index = 1
        Me.mnuQuit.Text = "&Quit"
        '
        'mnuHelp
        '
        Me.mnuHelp.Index = 2
        Me.mnuHelp.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuVersion, Me.mnuHelp1})
        Me.mnuHelp.Text = "&Help"
        '
        'mnuVersion
        '
        Me.mnuVersion.Index = 0
        Me.mnuVersion.Text = "Version 1.0"
        '
        'mnuHelp1
        '
        Me.mnuHelp1.Index = 1
        Me.mnuHelp1.Text = "&Help"
        '
        'HelpProvider1
        '
        Me.HelpProvider1.HelpNamespace = "CryptAFile.chm"
        '
        'frmCrypt
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(304, 118)
        Me.Controls.Add(Me.lblTally)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.txt1)
        Me.Controls.Add(Me.radioDecrypt)
        Me.Controls.Add(Me.radioEncrypt)
        Me.Controls.Add(Me.btnQuit)
        Me.Controls.Add(Me.btnGo)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Menu = Me.MainMenu1
        Me.Name = "frmCrypt"
        Me.Text = "CryptAFile tripleDES"
        Me.ResumeLayout(False)

    End Sub

End Class
