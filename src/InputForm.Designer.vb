Partial Class InputForm
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        MyBase.Dispose(disposing)
    End Sub

    Friend WithEvents LblMessage As System.Windows.Forms.Label
    Friend WithEvents TxtInput As System.Windows.Forms.TextBox
    Friend WithEvents mnuDone As System.Windows.Forms.MenuItem
    Friend WithEvents mnuMenu As System.Windows.Forms.MenuItem
    Friend WithEvents mnuAdd As System.Windows.Forms.MenuItem
    Friend WithEvents mnuClose As System.Windows.Forms.MenuItem
    Friend WithEvents ChkFormat As System.Windows.Forms.CheckBox
    Friend WithEvents LblCheckMessage As System.Windows.Forms.Label
    Friend WithEvents MainMenu1 As System.Windows.Forms.MainMenu

    Private Sub InitializeComponent()
        Me.MainMenu1 = New System.Windows.Forms.MainMenu
        Me.mnuDone = New System.Windows.Forms.MenuItem
        Me.mnuMenu = New System.Windows.Forms.MenuItem
        Me.mnuAdd = New System.Windows.Forms.MenuItem
        Me.mnuClose = New System.Windows.Forms.MenuItem
        Me.LblMessage = New System.Windows.Forms.Label
        Me.TxtInput = New System.Windows.Forms.TextBox
        Me.ChkFormat = New System.Windows.Forms.CheckBox
        Me.LblCheckMessage = New System.Windows.Forms.Label
        '
        'MainMenu1
        '
        Me.MainMenu1.MenuItems.Add(Me.mnuDone)
        Me.MainMenu1.MenuItems.Add(Me.mnuMenu)
        '
        'mnuDone
        '
        Me.mnuDone.Text = "Send"
        '
        'mnuMenu
        '
        Me.mnuMenu.MenuItems.Add(Me.mnuAdd)
        Me.mnuMenu.MenuItems.Add(Me.mnuClose)
        Me.mnuMenu.Text = "Menu"
        '
        'mnuAdd
        '
        Me.mnuAdd.Text = "Add Contact..."
        '
        'mnuClose
        '
        Me.mnuClose.Text = "Close"
        '
        'LblMessage
        '
        Me.LblMessage.Font = New System.Drawing.Font("Segoe Condensed", 11.0!, System.Drawing.FontStyle.Regular)
        Me.LblMessage.Location = New System.Drawing.Point(0, 0)
        Me.LblMessage.Size = New System.Drawing.Size(233, 29)
        Me.LblMessage.Text = "Enter/Select a phone number:"
        '
        'TxtInput
        '
        Me.TxtInput.Location = New System.Drawing.Point(3, 32)
        Me.TxtInput.Size = New System.Drawing.Size(234, 32)
        '
        'ChkFormat
        '
        Me.ChkFormat.Checked = True
        Me.ChkFormat.CheckState = System.Windows.Forms.CheckState.Checked
        Me.ChkFormat.Location = New System.Drawing.Point(0, 70)
        Me.ChkFormat.Size = New System.Drawing.Size(233, 35)
        Me.ChkFormat.Text = "Format to QuickNotes user"
        '
        'LblCheckMessage
        '
        Me.LblCheckMessage.Font = New System.Drawing.Font("Segoe Condensed", 8.0!, System.Drawing.FontStyle.Regular)
        Me.LblCheckMessage.Location = New System.Drawing.Point(3, 108)
        Me.LblCheckMessage.Size = New System.Drawing.Size(230, 55)
        Me.LblCheckMessage.Text = "(Uncheck this if you want to send this as regular text message to a non-Windows M" & _
            "obile phone)"
        '
        'InputForm
        '
        Me.ClientSize = New System.Drawing.Size(240, 266)
        Me.Controls.Add(Me.LblMessage)
        Me.Controls.Add(Me.TxtInput)
        Me.Controls.Add(Me.ChkFormat)
        Me.Controls.Add(Me.LblCheckMessage)
        Me.Menu = Me.MainMenu1
        Me.Text = "Send Text Message"

    End Sub
End Class
