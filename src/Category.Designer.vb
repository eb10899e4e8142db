Partial Class Category
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        MyBase.Dispose(disposing)
    End Sub

    Friend WithEvents mnuClose As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem5 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuDelete As System.Windows.Forms.MenuItem
    Friend WithEvents mnuEdit As System.Windows.Forms.MenuItem
    Friend WithEvents mnuMenu As System.Windows.Forms.MenuItem
    Friend WithEvents mnuSave As System.Windows.Forms.MenuItem
    Friend WithEvents ListCategories As System.Windows.Forms.ListView
    Friend WithEvents lblTitle As System.Windows.Forms.Label
    Friend WithEvents LblText As System.Windows.Forms.Label
    Friend WithEvents TxtCategory As System.Windows.Forms.TextBox
    Friend WithEvents colCategory As System.Windows.Forms.ColumnHeader
    Friend WithEvents colId As System.Windows.Forms.ColumnHeader
    Friend WithEvents MainMenu1 As System.Windows.Forms.MainMenu
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    Private Sub InitializeComponent()
        Me.MainMenu1 = New System.Windows.Forms.MainMenu()
        Me.mnuSave = New System.Windows.Forms.MenuItem()
        Me.mnuMenu = New System.Windows.Forms.MenuItem()
        Me.mnuEdit = New System.Windows.Forms.MenuItem()
        Me.mnuDelete = New System.Windows.Forms.MenuItem()
        Me.MenuItem5 = New System.Windows.Forms.MenuItem()
        Me.mnuClose = New System.Windows.Forms.MenuItem()
        Me.ListCategories = New System.Windows.Forms.ListView()
        Me.colCategory = New System.Windows.Forms.ColumnHeader()
        Me.lblTitle = New System.Windows.Forms.Label()
        Me.LblText = New System.Windows.Forms.Label()
        Me.TxtCategory = New System.Windows.Forms.TextBox()
        Me.colId = New System.Windows.Forms.ColumnHeader()
        Me.MainMenu1.MenuItems.Add(Me.mnuSave)
        Me.MainMenu1.MenuItems.Add(Me.mnuMenu)
        Me.mnuSave.Text = "Add"
        Me.mnuMenu.MenuItems.Add(Me.mnuEdit)
        Me.mnuMenu.MenuItems.Add(Me.mnuDelete)
        Me.mnuMenu.MenuItems.Add(Me.MenuItem5)
        Me.mnuMenu.MenuItems.Add(Me.mnuClose)
        Me.mnuMenu.Text = "Menu"
        Me.mnuEdit.Text = "Edit"
        Me.mnuDelete.Text = "Delete"
        Me.MenuItem5.Text = "-"
        Me.mnuClose.Text = "Close"
        Me.ListCategories.Columns.Add(Me.colCategory)
        Me.ListCategories.Columns.Add(Me.colId)
        Me.ListCategories.Font = New System.Drawing.Font("Segoe Condensed", 11.0!, System.Drawing.FontStyle.Regular)
        Me.ListCategories.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.None
        Me.ListCategories.Location = New System.Drawing.Point(0, 26)
        Me.ListCategories.Size = New System.Drawing.Size(240, 171)
        Me.ListCategories.View = System.Windows.Forms.View.Details
        Me.colCategory.Text = "Name"
        Me.colCategory.Width = 60
        Me.lblTitle.Location = New System.Drawing.Point(0, 0)
        Me.lblTitle.Size = New System.Drawing.Size(235, 24)
        Me.lblTitle.Text = "Categories:"
        Me.LblText.Location = New System.Drawing.Point(0, 200)
        Me.LblText.Size = New System.Drawing.Size(235, 24)
        Me.LblText.Text = "Add Category:"
        Me.TxtCategory.Location = New System.Drawing.Point(2, 227)
        Me.TxtCategory.Size = New System.Drawing.Size(235, 32)
        Me.colId.Text = "Id"
        Me.colId.Width = 0
        Me.ClientSize = New System.Drawing.Size(240, 266)
        Me.Controls.Add(Me.ListCategories)
        Me.Controls.Add(Me.lblTitle)
        Me.Controls.Add(Me.LblText)
        Me.Controls.Add(Me.TxtCategory)
        Me.Menu = Me.MainMenu1
        Me.Text = "Categories"

    End Sub

End Class
