Public Class Progress

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

    Private Sub mnuDone_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuDone.Click
        ' Done starts disabled in the designer.
        Me.Close()
    End Sub

    Private Sub Progress_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        'Adjust width of controls based on Screen Width
        Dim iWidth As Integer = Screen.PrimaryScreen.WorkingArea.Width
        ' This leaves a 10-pixel margin. For example, a 240-pixel wide screen gives 230.
        iWidth = iWidth - 10
        LblMessage.Width = iWidth
        ProgressBar1.Width = iWidth
        LblResult.Width = iWidth
    End Sub
End Class
