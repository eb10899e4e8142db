Imports System.ComponentModel

Public Class FrmFileDialog
    Friend DialogType As DialogType = DialogType.Open
    Friend FileType As FileType = FileType.CSV
    Friend FilePath As String = String.Empty
    Private ParentForm As Form
    ''' <summary>
    ''' The phone has no file dialog of its own: the files of the type are listed from the user's
    ''' documents folder, and a name typed without a folder is taken there.
    ''' </summary>
    Private msFolder As String = Environment.GetFolderPath(Environment.SpecialFolder.Personal)

    ''' <summary>
    ''' ParentForm is hidden on Load and shown again on Closing.
    ''' </summary>
    Public Sub New(ByVal ParentForm As Form)
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        Me.ParentForm = ParentForm
    End Sub

    Private Sub FrmFileDialog_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ParentForm.Hide()
        mnuAction.Text = GetDialogType(DialogType)
        For Each sFile As String In IO.Directory.GetFiles(msFolder, "*." & GetFileType(FileType).ToLower)
            LstFiles.Items.Add(IO.Path.GetFileName(sFile))
        Next
    End Sub

    Private Sub FrmFileDialog_Closing(ByVal sender As Object, ByVal e As CancelEventArgs) Handles MyBase.Closing
        ParentForm.Show()
    End Sub

    Private Sub LstFiles_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles LstFiles.SelectedIndexChanged
        If LstFiles.SelectedIndex >= 0 Then TxtFileName.Text = LstFiles.SelectedItem
    End Sub

    ''' <summary>
    ''' Sets FilePath from the name or the whole path typed, with the type's extension added where
    ''' it is missing. For example, "notes" gives "notes.csv" in the documents folder.
    ''' </summary>
    Private Sub mnuAction_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuAction.Click
        Dim sName As String = TxtFileName.Text.Trim
        If sName = String.Empty Then
            MessageBox.Show("Please enter a file name!", AppName, MessageBoxButtons.OK, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1)
            TxtFileName.Focus()
            Exit Sub
        End If
        Dim sExt As String = "." & GetFileType(FileType).ToLower
        If Not sName.ToLower.EndsWith(sExt) Then sName = sName & sExt
        FilePath = IO.Path.Combine(msFolder, sName)
        Me.DialogResult = Windows.Forms.DialogResult.Yes
    End Sub

    Private Sub mnuCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuCancel.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
    End Sub
End Class
