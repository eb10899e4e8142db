Partial Class Options
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        MyBase.Dispose(disposing)
    End Sub

    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents mnuDone As System.Windows.Forms.MenuItem
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents MainMenu1 As System.Windows.Forms.MainMenu
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents PanelMain As System.Windows.Forms.Panel

    Friend WithEvents mnuMenu As System.Windows.Forms.MenuItem
    Friend WithEvents VScrollBar2 As System.Windows.Forms.VScrollBar
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents mnuCancel As System.Windows.Forms.MenuItem
    Friend WithEvents CboFont As System.Windows.Forms.ComboBox
    Friend WithEvents CboSort As System.Windows.Forms.ComboBox
    Friend WithEvents CboSortType As System.Windows.Forms.ComboBox
    Friend WithEvents ChkShowDate As System.Windows.Forms.CheckBox
    Friend WithEvents ChkEnableSMS As System.Windows.Forms.CheckBox
    Friend WithEvents mnuHelp As System.Windows.Forms.MenuItem

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    Private Sub InitializeComponent()
        Me.MainMenu1 = New System.Windows.Forms.MainMenu
        Me.mnuDone = New System.Windows.Forms.MenuItem
        Me.mnuMenu = New System.Windows.Forms.MenuItem
        Me.mnuCancel = New System.Windows.Forms.MenuItem
        Me.mnuHelp = New System.Windows.Forms.MenuItem
        Me.Label1 = New System.Windows.Forms.Label
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label7 = New System.Windows.Forms.Label
        Me.PanelMain = New System.Windows.Forms.Panel
        Me.Label4 = New System.Windows.Forms.Label
        Me.CboFont = New System.Windows.Forms.ComboBox
        Me.CboSort = New System.Windows.Forms.ComboBox
        Me.CboSortType = New System.Windows.Forms.ComboBox
        Me.ChkShowDate = New System.Windows.Forms.CheckBox
        Me.ChkEnableSMS = New System.Windows.Forms.CheckBox
        Me.VScrollBar2 = New System.Windows.Forms.VScrollBar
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
        Me.mnuMenu.MenuItems.Add(Me.mnuCancel)
        Me.mnuMenu.MenuItems.Add(Me.mnuHelp)
        Me.mnuMenu.Text = "Menu"
        '
        'mnuCancel
        '
        Me.mnuCancel.Text = "Cancel"
        '
        'mnuHelp
        '
        Me.mnuHelp.Text = "Help"
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(3, 73)
        Me.Label1.Size = New System.Drawing.Size(68, 24)
        Me.Label1.Text = "Type:"
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.SystemColors.WindowText
        Me.Panel1.Location = New System.Drawing.Point(2, 140)
        Me.Panel1.Size = New System.Drawing.Size(225, 1)
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(3, 3)
        Me.Label2.Size = New System.Drawing.Size(56, 24)
        Me.Label2.Text = "Font:"
        '
        'Label7
        '
        Me.Label7.Location = New System.Drawing.Point(3, 38)
        Me.Label7.Size = New System.Drawing.Size(68, 24)
        Me.Label7.Text = "Sort by:"
        '
        'PanelMain
        '
        Me.PanelMain.Controls.Add(Me.CboFont)
        Me.PanelMain.Controls.Add(Me.CboSort)
        Me.PanelMain.Controls.Add(Me.CboSortType)
        Me.PanelMain.Controls.Add(Me.ChkShowDate)
        Me.PanelMain.Controls.Add(Me.ChkEnableSMS)
        Me.PanelMain.Controls.Add(Me.Label4)
        Me.PanelMain.Controls.Add(Me.Panel1)
        Me.PanelMain.Controls.Add(Me.Label2)
        Me.PanelMain.Controls.Add(Me.Label1)
        Me.PanelMain.Controls.Add(Me.Label7)
        Me.PanelMain.Location = New System.Drawing.Point(0, 0)
        Me.PanelMain.Size = New System.Drawing.Size(234, 266)
        '
        'Label4
        '
        Me.Label4.BackColor = System.Drawing.SystemColors.Info
        Me.Label4.Font = New System.Drawing.Font("Segoe Condensed", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label4.Location = New System.Drawing.Point(3, 173)
        Me.Label4.Size = New System.Drawing.Size(226, 22)
        Me.Label4.Text = "(Select Menu/Help to know more on this)"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'CboFont
        '
        Me.CboFont.Items.Add("Small")
        Me.CboFont.Items.Add("Medium")
        Me.CboFont.Items.Add("Large")
        Me.CboFont.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CboFont.Location = New System.Drawing.Point(80, 3)
        Me.CboFont.Size = New System.Drawing.Size(147, 29)
        '
        'CboSort
        '
        Me.CboSort.Items.Add("Title")
        Me.CboSort.Items.Add("Date")
        Me.CboSort.Items.Add("Importance")
        Me.CboSort.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CboSort.Location = New System.Drawing.Point(80, 38)
        Me.CboSort.Size = New System.Drawing.Size(146, 29)
        '
        'CboSortType
        '
        Me.CboSortType.Items.Add("Ascending")
        Me.CboSortType.Items.Add("Descending")
        Me.CboSortType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CboSortType.Location = New System.Drawing.Point(80, 73)
        Me.CboSortType.Size = New System.Drawing.Size(146, 29)
        '
        'ChkShowDate
        '
        Me.ChkShowDate.Location = New System.Drawing.Point(5, 108)
        Me.ChkShowDate.Size = New System.Drawing.Size(224, 23)
        Me.ChkShowDate.Text = "Show Date"
        Me.ChkShowDate.Visible = False
        '
        'ChkEnableSMS
        '
        Me.ChkEnableSMS.Location = New System.Drawing.Point(5, 147)
        Me.ChkEnableSMS.Size = New System.Drawing.Size(224, 23)
        Me.ChkEnableSMS.Text = "Enable SMS Receive"
        '
        'VScrollBar2
        '
        Me.VScrollBar2.Location = New System.Drawing.Point(235, 0)
        Me.VScrollBar2.Size = New System.Drawing.Size(8, 262)
        Me.VScrollBar2.Visible = False
        '
        'Options
        '
        Me.ClientSize = New System.Drawing.Size(240, 266)
        Me.Controls.Add(Me.PanelMain)
        Me.Controls.Add(Me.VScrollBar2)
        Me.Menu = Me.MainMenu1
        Me.Text = "Options"

    End Sub
End Class
