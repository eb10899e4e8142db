Partial Public Class ViewForm
    Inherits System.Windows.Forms.Form
    Friend WithEvents LblTitle As System.Windows.Forms.Label
    Friend WithEvents mnuDone As System.Windows.Forms.MenuItem
    Friend WithEvents mnuMenu As System.Windows.Forms.MenuItem
    Friend WithEvents LblTitleLine As System.Windows.Forms.Label
    Friend WithEvents MainMenu1 As System.Windows.Forms.MainMenu
    Friend WithEvents txtDesc As System.Windows.Forms.TextBox
    Friend WithEvents Timer1 As System.Windows.Forms.Timer
    Friend WithEvents LblDateTime As System.Windows.Forms.Label
    Friend WithEvents LblDescLine As System.Windows.Forms.Label
    Friend WithEvents mnuEdit As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem4 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuPrevious As System.Windows.Forms.MenuItem
    Friend WithEvents mnuNext As System.Windows.Forms.MenuItem

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        MyBase.Dispose(disposing)
    End Sub

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    Private Sub InitializeComponent()
        Me.MainMenu1 = New System.Windows.Forms.MainMenu
        Me.mnuDone = New System.Windows.Forms.MenuItem
        Me.mnuMenu = New System.Windows.Forms.MenuItem
        Me.mnuEdit = New System.Windows.Forms.MenuItem
        Me.MenuItem4 = New System.Windows.Forms.MenuItem
        Me.mnuPrevious = New System.Windows.Forms.MenuItem
        Me.mnuNext = New System.Windows.Forms.MenuItem
        Me.LblTitleLine = New System.Windows.Forms.Label
        Me.LblTitle = New System.Windows.Forms.Label
        Me.txtDesc = New System.Windows.Forms.TextBox
        Me.Timer1 = New System.Windows.Forms.Timer
        Me.LblDateTime = New System.Windows.Forms.Label
        Me.LblDescLine = New System.Windows.Forms.Label
        '
        'MainMenu1
        '
        Me.MainMenu1.MenuItems.Add(Me.mnuDone)
        Me.MainMenu1.MenuItems.Add(Me.mnuMenu)
        '
        'mnuDone
        '
        Me.mnuDone.Text = "Done"
        '
        'mnuMenu
        '
        Me.mnuMenu.MenuItems.Add(Me.mnuEdit)
        Me.mnuMenu.MenuItems.Add(Me.MenuItem4)
        Me.mnuMenu.MenuItems.Add(Me.mnuPrevious)
        Me.mnuMenu.MenuItems.Add(Me.mnuNext)
        Me.mnuMenu.Text = "Menu"
        '
        'mnuEdit
        '
        Me.mnuEdit.Text = "Edit"
        '
        'MenuItem4
        '
        Me.MenuItem4.Text = "-"
        '
        'mnuPrevious
        '
        Me.mnuPrevious.Text = "Previous   *"
        '
        'mnuNext
        '
        Me.mnuNext.Text = "Next   #"
        '
        'LblTitleLine
        '
        Me.LblTitleLine.BackColor = System.Drawing.Color.Black
        Me.LblTitleLine.Font = New System.Drawing.Font("Segoe Condensed", 9.0!, System.Drawing.FontStyle.Bold)
        Me.LblTitleLine.Location = New System.Drawing.Point(2, 54)
        Me.LblTitleLine.Size = New System.Drawing.Size(235, 1)
        Me.LblTitleLine.Text = "Title"
        '
        'LblTitle
        '
        Me.LblTitle.Font = New System.Drawing.Font("Segoe Condensed", 9.0!, System.Drawing.FontStyle.Bold)
        Me.LblTitle.Location = New System.Drawing.Point(2, 0)
        Me.LblTitle.Size = New System.Drawing.Size(234, 43)
        Me.LblTitle.Text = "Title"
        '
        'txtDesc
        '
        Me.txtDesc.AcceptsReturn = True
        Me.txtDesc.AcceptsTab = True
        Me.txtDesc.Location = New System.Drawing.Point(0, 58)
        Me.txtDesc.Multiline = True
        Me.txtDesc.ReadOnly = True
        Me.txtDesc.Size = New System.Drawing.Size(233, 178)
        Me.txtDesc.Visible = False
        '
        'Timer1
        '
        Me.Timer1.Interval = 250
        '
        'LblDateTime
        '
        Me.LblDateTime.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.LblDateTime.Font = New System.Drawing.Font("Segoe Condensed", 8.0!, System.Drawing.FontStyle.Italic)
        Me.LblDateTime.Location = New System.Drawing.Point(0, 243)
        Me.LblDateTime.Size = New System.Drawing.Size(235, 20)
        Me.LblDateTime.Text = "Date Time"
        '
        'LblDescLine
        '
        Me.LblDescLine.BackColor = System.Drawing.Color.Black
        Me.LblDescLine.Font = New System.Drawing.Font("Segoe Condensed", 9.0!, System.Drawing.FontStyle.Bold)
        Me.LblDescLine.Location = New System.Drawing.Point(2, 239)
        Me.LblDescLine.Size = New System.Drawing.Size(235, 1)
        Me.LblDescLine.Text = "Desc"
        '
        'ViewForm
        '
        Me.ClientSize = New System.Drawing.Size(240, 266)
        Me.Controls.Add(Me.LblDateTime)
        Me.Controls.Add(Me.txtDesc)
        Me.Controls.Add(Me.LblDescLine)
        Me.Controls.Add(Me.LblTitle)
        Me.Controls.Add(Me.LblTitleLine)
        Me.Menu = Me.MainMenu1
        Me.Text = "View"

    End Sub

End Class
