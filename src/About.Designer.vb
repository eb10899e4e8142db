Partial Class About
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        MyBase.Dispose(disposing)
    End Sub

    Friend WithEvents LblName As System.Windows.Forms.Label
    Friend WithEvents LblVersion As System.Windows.Forms.Label
    Friend WithEvents LblEmail As System.Windows.Forms.Label
    Friend WithEvents LblLicense As System.Windows.Forms.Label
    Friend WithEvents LblKey As System.Windows.Forms.Label
    Friend WithEvents TxtKey As System.Windows.Forms.TextBox
    Friend WithEvents mnuRegister As System.Windows.Forms.MenuItem
    Friend WithEvents mnuMenu As System.Windows.Forms.MenuItem
    Friend WithEvents mnuClose As System.Windows.Forms.MenuItem
    Friend WithEvents MainMenu1 As System.Windows.Forms.MainMenu

    Private Sub InitializeComponent()
        Me.MainMenu1 = New System.Windows.Forms.MainMenu
        Me.mnuRegister = New System.Windows.Forms.MenuItem
        Me.mnuMenu = New System.Windows.Forms.MenuItem
        Me.mnuClose = New System.Windows.Forms.MenuItem
        Me.LblName = New System.Windows.Forms.Label
        Me.LblVersion = New System.Windows.Forms.Label
        Me.LblEmail = New System.Windows.Forms.Label
        Me.LblLicense = New System.Windows.Forms.Label
        Me.LblKey = New System.Windows.Forms.Label
        Me.TxtKey = New System.Windows.Forms.TextBox
        '
        'MainMenu1
        '
        Me.MainMenu1.MenuItems.Add(Me.mnuRegister)
        Me.MainMenu1.MenuItems.Add(Me.mnuMenu)
        '
        'mnuRegister
        '
        Me.mnuRegister.Text = "Register"
        '
        'mnuMenu
        '
        Me.mnuMenu.MenuItems.Add(Me.mnuClose)
        Me.mnuMenu.Text = "Menu"
        '
        'mnuClose
        '
        Me.mnuClose.Text = "Close"
        '
        'LblName
        '
        Me.LblName.Font = New System.Drawing.Font("Segoe Condensed", 11.0!, System.Drawing.FontStyle.Bold)
        Me.LblName.Location = New System.Drawing.Point(3, 0)
        Me.LblName.Size = New System.Drawing.Size(234, 26)
        Me.LblName.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'LblVersion
        '
        Me.LblVersion.Location = New System.Drawing.Point(3, 28)
        Me.LblVersion.Size = New System.Drawing.Size(234, 20)
        Me.LblVersion.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'LblEmail
        '
        Me.LblEmail.Location = New System.Drawing.Point(3, 50)
        Me.LblEmail.Size = New System.Drawing.Size(234, 20)
        Me.LblEmail.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'LblLicense
        '
        Me.LblLicense.Location = New System.Drawing.Point(3, 80)
        Me.LblLicense.Size = New System.Drawing.Size(234, 60)
        Me.LblLicense.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'LblKey
        '
        Me.LblKey.Location = New System.Drawing.Point(3, 150)
        Me.LblKey.Size = New System.Drawing.Size(234, 20)
        Me.LblKey.Text = "Licence key:"
        '
        'TxtKey
        '
        Me.TxtKey.Location = New System.Drawing.Point(3, 170)
        Me.TxtKey.Size = New System.Drawing.Size(234, 24)
        '
        'About
        '
        Me.ClientSize = New System.Drawing.Size(240, 266)
        Me.Controls.Add(Me.LblName)
        Me.Controls.Add(Me.LblVersion)
        Me.Controls.Add(Me.LblEmail)
        Me.Controls.Add(Me.LblLicense)
        Me.Controls.Add(Me.LblKey)
        Me.Controls.Add(Me.TxtKey)
        Me.Menu = Me.MainMenu1
        Me.Text = "About"

    End Sub
End Class
