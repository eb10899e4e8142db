Partial Class MainForm
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        MyBase.Dispose(disposing)
    End Sub

    Friend WithEvents lvwNotes As System.Windows.Forms.ListView
    Friend WithEvents mnuQuickNotes As System.Windows.Forms.MenuItem
    Friend WithEvents mnuMenuEdit As System.Windows.Forms.MenuItem
    Friend WithEvents Timer1 As System.Windows.Forms.Timer
    Friend WithEvents MnuRefresh As System.Windows.Forms.MenuItem
    Friend WithEvents CboCategory As System.Windows.Forms.ComboBox
    Friend WithEvents MnuHelp As System.Windows.Forms.MenuItem
    Friend WithEvents mnuMenuExit As System.Windows.Forms.MenuItem
    Friend WithEvents ColumnHeader1 As System.Windows.Forms.ColumnHeader
    Friend WithEvents mnuMenuDelete As System.Windows.Forms.MenuItem
    Friend WithEvents MnuMenu As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem3 As System.Windows.Forms.MenuItem
    Friend WithEvents ColumnHeader2 As System.Windows.Forms.ColumnHeader
    Friend WithEvents MainMenu1 As System.Windows.Forms.MainMenu
    Friend WithEvents ColumnHeader3 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ImageList1 As System.Windows.Forms.ImageList
    Friend WithEvents mnuMenuDuplicate As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem8 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuSendTextMessage As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem6 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem4 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuAbout As System.Windows.Forms.MenuItem
    Friend WithEvents mnuImport As System.Windows.Forms.MenuItem
    Friend WithEvents mnuExport As System.Windows.Forms.MenuItem
    Friend WithEvents mnuDeleteSelected As System.Windows.Forms.MenuItem
    Friend WithEvents mnuMenuDeleteAll As System.Windows.Forms.MenuItem
    Friend WithEvents mnuAdd As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem1 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuOptions As System.Windows.Forms.MenuItem
    Friend WithEvents mnuCategories As System.Windows.Forms.MenuItem

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(MainForm))
        Me.MainMenu1 = New System.Windows.Forms.MainMenu
        Me.mnuAdd = New System.Windows.Forms.MenuItem
        Me.MnuMenu = New System.Windows.Forms.MenuItem
        Me.mnuMenuEdit = New System.Windows.Forms.MenuItem
        Me.mnuMenuDuplicate = New System.Windows.Forms.MenuItem
        Me.mnuMenuDelete = New System.Windows.Forms.MenuItem
        Me.mnuDeleteSelected = New System.Windows.Forms.MenuItem
        Me.mnuMenuDeleteAll = New System.Windows.Forms.MenuItem
        Me.MenuItem3 = New System.Windows.Forms.MenuItem
        Me.mnuCategories = New System.Windows.Forms.MenuItem
        Me.mnuOptions = New System.Windows.Forms.MenuItem
        Me.mnuQuickNotes = New System.Windows.Forms.MenuItem
        Me.mnuImport = New System.Windows.Forms.MenuItem
        Me.mnuExport = New System.Windows.Forms.MenuItem
        Me.MenuItem6 = New System.Windows.Forms.MenuItem
        Me.mnuSendTextMessage = New System.Windows.Forms.MenuItem
        Me.MenuItem8 = New System.Windows.Forms.MenuItem
        Me.MnuHelp = New System.Windows.Forms.MenuItem
        Me.mnuAbout = New System.Windows.Forms.MenuItem
        Me.MenuItem4 = New System.Windows.Forms.MenuItem
        Me.mnuMenuExit = New System.Windows.Forms.MenuItem
        Me.lvwNotes = New System.Windows.Forms.ListView
        Me.ColumnHeader1 = New System.Windows.Forms.ColumnHeader
        Me.ColumnHeader2 = New System.Windows.Forms.ColumnHeader
        Me.ColumnHeader3 = New System.Windows.Forms.ColumnHeader
        Me.ImageList1 = New System.Windows.Forms.ImageList
        Me.CboCategory = New System.Windows.Forms.ComboBox
        Me.Timer1 = New System.Windows.Forms.Timer
        Me.MnuRefresh = New System.Windows.Forms.MenuItem
        Me.MenuItem1 = New System.Windows.Forms.MenuItem
        '
        'MainMenu1
        '
        Me.MainMenu1.MenuItems.Add(Me.mnuAdd)
        Me.MainMenu1.MenuItems.Add(Me.MnuMenu)
        '
        'mnuAdd
        '
        Me.mnuAdd.Text = "Add"
        '
        'MnuMenu
        '
        Me.MnuMenu.MenuItems.Add(Me.mnuMenuEdit)
        Me.MnuMenu.MenuItems.Add(Me.mnuMenuDuplicate)
        Me.MnuMenu.MenuItems.Add(Me.mnuMenuDelete)
        Me.MnuMenu.MenuItems.Add(Me.MenuItem3)
        Me.MnuMenu.MenuItems.Add(Me.MnuRefresh)
        Me.MnuMenu.MenuItems.Add(Me.MenuItem1)
        Me.MnuMenu.MenuItems.Add(Me.mnuCategories)
        Me.MnuMenu.MenuItems.Add(Me.mnuOptions)
        Me.MnuMenu.MenuItems.Add(Me.mnuQuickNotes)
        Me.MnuMenu.MenuItems.Add(Me.MenuItem4)
        Me.MnuMenu.MenuItems.Add(Me.mnuMenuExit)
        Me.MnuMenu.Text = "Menu"
        '
        'mnuMenuEdit
        '
        Me.mnuMenuEdit.Text = "Edit"
        '
        'mnuMenuDuplicate
        '
        Me.mnuMenuDuplicate.Text = "Duplicate"
        '
        'mnuMenuDelete
        '
        Me.mnuMenuDelete.MenuItems.Add(Me.mnuDeleteSelected)
        Me.mnuMenuDelete.MenuItems.Add(Me.mnuMenuDeleteAll)
        Me.mnuMenuDelete.Text = "Delete"
        '
        'mnuDeleteSelected
        '
        Me.mnuDeleteSelected.Text = "Delete Selected"
        '
        'mnuMenuDeleteAll
        '
        Me.mnuMenuDeleteAll.Text = "Delete All"
        '
        'MenuItem3
        '
        Me.MenuItem3.Text = "-"
        '
        'mnuCategories
        '
        Me.mnuCategories.Text = "Categories..."
        '
        'mnuOptions
        '
        Me.mnuOptions.Text = "Options..."
        '
        'mnuQuickNotes
        '
        Me.mnuQuickNotes.MenuItems.Add(Me.mnuImport)
        Me.mnuQuickNotes.MenuItems.Add(Me.mnuExport)
        Me.mnuQuickNotes.MenuItems.Add(Me.MenuItem6)
        Me.mnuQuickNotes.MenuItems.Add(Me.mnuSendTextMessage)
        Me.mnuQuickNotes.MenuItems.Add(Me.MenuItem8)
        Me.mnuQuickNotes.MenuItems.Add(Me.MnuHelp)
        Me.mnuQuickNotes.MenuItems.Add(Me.mnuAbout)
        Me.mnuQuickNotes.Text = "QuickNotes"
        '
        'mnuImport
        '
        Me.mnuImport.Text = "Import..."
        '
        'mnuExport
        '
        Me.mnuExport.Text = "Export..."
        '
        'MenuItem6
        '
        Me.MenuItem6.Text = "-"
        '
        'mnuSendTextMessage
        '
        Me.mnuSendTextMessage.Text = "Send as SMS..."
        '
        'MenuItem8
        '
        Me.MenuItem8.Text = "-"
        '
        'MnuHelp
        '
        Me.MnuHelp.Text = "Help"
        '
        'mnuAbout
        '
        Me.mnuAbout.Text = "About"
        '
        'MenuItem4
        '
        Me.MenuItem4.Text = "-"
        '
        'mnuMenuExit
        '
        Me.mnuMenuExit.Text = "Exit"
        '
        'lvwNotes
        '
        Me.lvwNotes.Columns.Add(Me.ColumnHeader1)
        Me.lvwNotes.Columns.Add(Me.ColumnHeader2)
        Me.lvwNotes.Columns.Add(Me.ColumnHeader3)
        Me.lvwNotes.FullRowSelect = True
        Me.lvwNotes.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.None
        Me.lvwNotes.Location = New System.Drawing.Point(0, 29)
        Me.lvwNotes.Size = New System.Drawing.Size(239, 237)
        Me.lvwNotes.SmallImageList = Me.ImageList1
        Me.lvwNotes.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader1
        '
        Me.ColumnHeader1.Text = "ColumnHeader"
        Me.ColumnHeader1.Width = 100
        '
        'ColumnHeader2
        '
        Me.ColumnHeader2.Text = "ColumnHeader"
        Me.ColumnHeader2.Width = 0
        '
        'ColumnHeader3
        '
        Me.ColumnHeader3.Text = "ColumnHeader"
        Me.ColumnHeader3.Width = 0
        '
        'ImageList1
        '
        Me.ImageList1.ImageSize = New System.Drawing.Size(22, 22)
        Me.ImageList1.Images.Clear()
        Me.ImageList1.Images.Add(CType(resources.GetObject("resource"), System.Drawing.Image))
        Me.ImageList1.Images.Add(CType(resources.GetObject("resource1"), System.Drawing.Image))
        Me.ImageList1.Images.Add(CType(resources.GetObject("resource2"), System.Drawing.Image))
        Me.ImageList1.Images.Add(CType(resources.GetObject("resource3"), System.Drawing.Image))
        Me.ImageList1.Images.Add(CType(resources.GetObject("resource4"), System.Drawing.Image))
        '
        'CboCategory
        '
        Me.CboCategory.Items.Add("<All>")
        Me.CboCategory.Items.Add("Personal")
        Me.CboCategory.Items.Add("Business")
        Me.CboCategory.Items.Add("Undefined")
        Me.CboCategory.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CboCategory.Location = New System.Drawing.Point(3, 1)
        Me.CboCategory.Size = New System.Drawing.Size(235, 28)
        '
        'Timer1
        '
        Me.Timer1.Interval = 300
        '
        'MnuRefresh
        '
        Me.MnuRefresh.Text = "Refresh"
        '
        'MenuItem1
        '
        Me.MenuItem1.Text = "-"
        '
        'MainForm
        '
        Me.ClientSize = New System.Drawing.Size(240, 266)
        Me.Controls.Add(Me.lvwNotes)
        Me.Controls.Add(Me.CboCategory)
        Me.Menu = Me.MainMenu1
        Me.Text = "QuickNotes"

    End Sub

End Class
