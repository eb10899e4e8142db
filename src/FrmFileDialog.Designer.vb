Partial Class FrmFileDialog
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        MyBase.Dispose(disposing)
    End Sub

    Friend WithEvents LblFiles As System.Windows.Forms.Label
    Friend WithEvents LstFiles As System.Windows.Forms.ListBox
    Friend WithEvents LblName As System.Windows.Forms.Label
    Friend WithEvents TxtFileName As System.Windows.Forms.TextBox
    Friend WithEvents mnuAction As System.Windows.Forms.MenuItem
    Friend WithEvents mnuMenu As System.Windows.Forms.MenuItem
    Friend WithEvents mnuCancel As System.Windows.Forms.MenuItem
    Friend WithEvents MainMenu1 As System.Windows.Forms.MainMenu

    Private Sub InitializeComponent()
        Me.MainMenu1 = New System.Windows.Forms.MainMenu
        Me.mnuAction = New System.Windows.Forms.MenuItem
        Me.mnuMenu = New System.Windows.Forms.MenuItem
        Me.mnuCancel = New System.Windows.Forms.MenuItem
        Me.LblFiles = New System.Windows.Forms.Label
        Me.LstFiles = New System.Windows.Forms.ListBox
        Me.LblName = New System.Windows.Forms.Label
        Me.TxtFileName = New System.Windows.Forms.TextBox
        '
        'MainMenu1
        '
        Me.MainMenu1.MenuItems.Add(Me.mnuAction)
        Me.MainMenu1.MenuItems.Add(Me.mnuMenu)
        '
        'mnuAction
        '
        Me.mnuAction.Text = "Open"
        '
        'mnuMenu
        '
        Me.mnuMenu.MenuItems.Add(Me.mnuCancel)
        Me.mnuMenu.Text = "Menu"
        '
        'mnuCancel
        '
        Me.mnuCancel.Text = "Cancel"
        '
        'LblFiles
        '
        Me.LblFiles.Location = New System.Drawing.Point(3, 0)
        Me.LblFiles.Size = New System.Drawing.Size(234, 20)
        Me.LblFiles.Text = "Files:"
        '
        'LstFiles
        '
        Me.LstFiles.Location = New System.Drawing.Point(3, 20)
        Me.LstFiles.Size = New System.Drawing.Size(234, 160)
        '
        'LblName
        '
        Me.LblName.Location = New System.Drawing.Point(3, 186)
        Me.LblName.Size = New System.Drawing.Size(234, 20)
        Me.LblName.Text = "File name:"
        '
        'TxtFileName
        '
        Me.TxtFileName.Location = New System.Drawing.Point(3, 206)
        Me.TxtFileName.Size = New System.Drawing.Size(234, 24)
        '
        'FrmFileDialog
        '
        Me.ClientSize = New System.Drawing.Size(240, 266)
        Me.Controls.Add(Me.LblFiles)
        Me.Controls.Add(Me.LstFiles)
        Me.Controls.Add(Me.LblName)
        Me.Controls.Add(Me.TxtFileName)
        Me.Menu = Me.MainMenu1
        Me.Text = "File"

    End Sub
End Class
