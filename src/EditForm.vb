Imports System.ComponentModel

Public Class EditForm
    Public KeyValue As Integer
    Private ParentForm As Form

    ''' <summary>
    ''' ParentForm is hidden on Load and shown again on Closing.
    ''' </summary>
    Public Sub New(ByVal ParentForm As Form)
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        Me.ParentForm = ParentForm
    End Sub

    Private Sub EditForm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ParentForm.Hide()
    End Sub

    Private Sub EditForm_Closing(ByVal sender As Object, ByVal e As CancelEventArgs) Handles MyBase.Closing
        ParentForm.Show()
    End Sub

    ''' <summary>
    ''' Yes tells the caller to save the note from the form's fields.
    ''' </summary>
    Private Sub mnuSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuSave.Click
        Me.DialogResult = Windows.Forms.DialogResult.Yes
    End Sub

    Private Sub mnuCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuCancel.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
    End Sub

    Private Sub txtTitle_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtTitle.GotFocus, txtDesc.GotFocus
        Common.SetTextMode()
    End Sub
End Class
