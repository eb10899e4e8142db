Partial Class Progress
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        MyBase.Dispose(disposing)
    End Sub

    Friend WithEvents LblResult As System.Windows.Forms.Label
    Friend WithEvents ProgressBar1 As System.Windows.Forms.ProgressBar
    Friend WithEvents MainMenu1 As System.Windows.Forms.MainMenu
    Friend WithEvents LblMessage As System.Windows.Forms.Label
    Friend WithEvents mnuDone As System.Windows.Forms.MenuItem

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    Private Sub InitializeComponent()
        Me.MainMenu1 = New System.Windows.Forms.MainMenu
        Me.mnuDone = New System.Windows.Forms.MenuItem
        Me.ProgressBar1 = New System.Windows.Forms.ProgressBar
        Me.LblMessage = New System.Windows.Forms.Label
        Me.LblResult = New System.Windows.Forms.Label
        '
        'MainMenu1
        '
        Me.MainMenu1.MenuItems.Add(Me.mnuDone)
        '
        'mnuDone
        '
        Me.mnuDone.Enabled = False
        Me.mnuDone.Text = "Done"
        '
        'ProgressBar1
        '
        Me.ProgressBar1.Location = New System.Drawing.Point(3, 76)
        Me.ProgressBar1.Size = New System.Drawing.Size(234, 25)
        '
        'LblMessage
        '
        Me.LblMessage.Font = New System.Drawing.Font("Segoe Condensed", 11.0!, System.Drawing.FontStyle.Regular)
        Me.LblMessage.Location = New System.Drawing.Point(3, 0)
        Me.LblMessage.Size = New System.Drawing.Size(234, 73)
        Me.LblMessage.Text = "Message"
        Me.LblMessage.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'LblResult
        '
        Me.LblResult.Font = New System.Drawing.Font("Segoe Condensed", 11.0!, System.Drawing.FontStyle.Regular)
        Me.LblResult.Location = New System.Drawing.Point(3, 117)
        Me.LblResult.Size = New System.Drawing.Size(234, 70)
        Me.LblResult.Text = "Message"
        Me.LblResult.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'Progress
        '
        Me.ClientSize = New System.Drawing.Size(240, 266)
        Me.Controls.Add(ProgressBar1)
        Me.Controls.Add(LblMessage)
        Me.Controls.Add(LblResult)
        Me.Menu = MainMenu1
        Me.Text = "Progress"

    End Sub
End Class
