Partial Class EditForm
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        MyBase.Dispose(disposing)
    End Sub

    Friend WithEvents LblTitle As System.Windows.Forms.Label
    Friend WithEvents txtTitle As System.Windows.Forms.TextBox
    Friend WithEvents LblDesc As System.Windows.Forms.Label
    Friend WithEvents txtDesc As System.Windows.Forms.TextBox
    Friend WithEvents LblCategory As System.Windows.Forms.Label
    Friend WithEvents CboCategory As System.Windows.Forms.ComboBox
    Friend WithEvents LblImportance As System.Windows.Forms.Label
    Friend WithEvents CboImportance As System.Windows.Forms.ComboBox
    Friend WithEvents mnuSave As System.Windows.Forms.MenuItem
    Friend WithEvents mnuMenu As System.Windows.Forms.MenuItem
    Friend WithEvents mnuCancel As System.Windows.Forms.MenuItem
    Friend WithEvents MainMenu1 As System.Windows.Forms.MainMenu

    Private Sub InitializeComponent()
        Me.MainMenu1 = New System.Windows.Forms.MainMenu
        Me.mnuSave = New System.Windows.Forms.MenuItem
        Me.mnuMenu = New System.Windows.Forms.MenuItem
        Me.mnuCancel = New System.Windows.Forms.MenuItem
        Me.LblTitle = New System.Windows.Forms.Label
        Me.txtTitle = New System.Windows.Forms.TextBox
        Me.LblDesc = New System.Windows.Forms.Label
        Me.txtDesc = New System.Windows.Forms.TextBox
        Me.LblCategory = New System.Windows.Forms.Label
        Me.CboCategory = New System.Windows.Forms.ComboBox
        Me.LblImportance = New System.Windows.Forms.Label
        Me.CboImportance = New System.Windows.Forms.ComboBox
        '
        'MainMenu1
        '
        Me.MainMenu1.MenuItems.Add(Me.mnuSave)
        Me.MainMenu1.MenuItems.Add(Me.mnuMenu)
        '
        'mnuSave
        '
        Me.mnuSave.Text = "Save"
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
        'LblTitle
        '
        Me.LblTitle.Location = New System.Drawing.Point(3, 0)
        Me.LblTitle.Size = New System.Drawing.Size(234, 20)
        Me.LblTitle.Text = "Title:"
        '
        'txtTitle
        '
        Me.txtTitle.Location = New System.Drawing.Point(3, 20)
        Me.txtTitle.Size = New System.Drawing.Size(234, 24)
        '
        'LblDesc
        '
        Me.LblDesc.Location = New System.Drawing.Point(3, 48)
        Me.LblDesc.Size = New System.Drawing.Size(234, 20)
        Me.LblDesc.Text = "Note:"
        '
        'txtDesc
        '
        Me.txtDesc.AcceptsReturn = True
        Me.txtDesc.Location = New System.Drawing.Point(3, 68)
        Me.txtDesc.Multiline = True
        Me.txtDesc.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.txtDesc.Size = New System.Drawing.Size(234, 112)
        '
        'LblCategory
        '
        Me.LblCategory.Location = New System.Drawing.Point(3, 187)
        Me.LblCategory.Size = New System.Drawing.Size(90, 20)
        Me.LblCategory.Text = "Category:"
        '
        'CboCategory
        '
        Me.CboCategory.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CboCategory.Location = New System.Drawing.Point(96, 184)
        Me.CboCategory.Size = New System.Drawing.Size(141, 24)
        '
        'LblImportance
        '
        Me.LblImportance.Location = New System.Drawing.Point(3, 217)
        Me.LblImportance.Size = New System.Drawing.Size(90, 20)
        Me.LblImportance.Text = "Importance:"
        '
        'CboImportance
        '
        Me.CboImportance.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CboImportance.Items.Add("Low")
        Me.CboImportance.Items.Add("Normal")
        Me.CboImportance.Items.Add("High")
        Me.CboImportance.Location = New System.Drawing.Point(96, 214)
        Me.CboImportance.Size = New System.Drawing.Size(141, 24)
        '
        'EditForm
        '
        Me.ClientSize = New System.Drawing.Size(240, 266)
        Me.Controls.Add(Me.LblTitle)
        Me.Controls.Add(Me.txtTitle)
        Me.Controls.Add(Me.LblDesc)
        Me.Controls.Add(Me.txtDesc)
        Me.Controls.Add(Me.LblCategory)
        Me.Controls.Add(Me.CboCategory)
        Me.Controls.Add(Me.LblImportance)
        Me.Controls.Add(Me.CboImportance)
        Me.Menu = Me.MainMenu1
        Me.Text = "Add"

    End Sub
End Class
