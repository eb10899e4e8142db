' A dialog that collects one or more phone numbers and sends the assigned NoteRecord as a text
' message. Numbers can be typed or picked from contacts, and picked numbers are appended to the
' input separated by semicolons. Done builds either a keyword-prefixed, pipe-delimited body or a
' plain "title: desc" body and sends it to the whole input string. The form hides ParentForm on
' Load and shows it again on Closing, so the owner must be passed to the constructor.
Imports Microsoft.WindowsMobile.PocketOutlook
Imports Microsoft.WindowsMobile.Forms
Imports System.ComponentModel
Public Class InputForm

    Friend NoteRecord As NotesRecord

    Public Sub New(ByVal ParentForm As Form)
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

        Me.ParentForm = ParentForm
        'Resize yourself?

        Dim iWidth As Integer = Screen.PrimaryScreen.WorkingArea.Width
        ' Each control is sized to the screen's working width minus 10 pixels so it fits any
        ' display.
        Me.LblMessage.Width = iWidth - 10
        Me.TxtInput.Width = iWidth - 10
        Me.LblCheckMessage.Width = iWidth - 10

    End Sub

    Public Sub New()

        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

    Private Sub mnuAdd_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuAdd.Click
        System.Windows.Forms.Cursor.Current = Windows.Forms.Cursors.WaitCursor
        Dim ctd As ChooseContactDialog = New ChooseContactDialog()
        ctd.HideNew = True
        Cursor.Current = Windows.Forms.Cursors.Default

        ' The first dialog picks a contact. Cancelling leaves the input unchanged.
        If ctd.ShowDialog() = Windows.Forms.DialogResult.Cancel Then
            Exit Sub
        End If

        Cursor.Current = Windows.Forms.Cursors.WaitCursor
        ' The same dialog is reused in property-only mode, limited to phone numbers, so the second
        ' ShowDialog returns one number of the chosen contact.
        ctd.Title = "Select a number"
        ctd.ChoosePropertyText = "Select a phone number to send text message:"
        ctd.ChoosePropertyOnly = True
        ctd.RequiredProperties = New ContactProperty() {ContactProperty.AllPhone}

        Cursor.Current = Windows.Forms.Cursors.Default

        If ctd.ShowDialog() = Windows.Forms.DialogResult.Cancel Then
            Exit Sub
        End If

        ' A separator is added only between entries. For example, "555" becomes "555;" before the
        ' new number is appended, while empty text or text ending in ";" gets none.
        If Me.TxtInput.Text.Trim() <> String.Empty And Not Me.TxtInput.Text.Trim().EndsWith(";") Then
            Me.TxtInput.Text &= ";"
        End If

        Me.TxtInput.Text &= ctd.SelectedPropertyValue


    End Sub

    Private Sub mnuDone_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuDone.Click

        If Me.TxtInput.Text.Trim() = String.Empty Then
            MessageBox.Show("Please select/enter a mobile number to send text message!", AppName, Windows.Forms.MessageBoxButtons.OK, Windows.Forms.MessageBoxIcon.Exclamation, Windows.Forms.MessageBoxDefaultButton.Button1)
            Me.TxtInput.Focus()
            Exit Sub
        End If

        Cursor.Current = Windows.Forms.Cursors.WaitCursor
        Dim SendText As String = String.Empty

        ' Without a NoteRecord, nothing is sent and the dialog closes as cancelled.
        If Not IsNothing(NoteRecord) Then
            Try
                If Me.ChkFormat.Checked = True Then
                    ' The formatted body lists five record fields separated by "|", starts with
                    ' the keyword and ends with "!!".
                    SendText = C_SMSKeyword & NoteRecord.Title & "|" & NoteRecord.Desc & "|" & NoteRecord.DateAndTime & "|" & NoteRecord.Category & "|" & NoteRecord.Importance & "!!"
                Else 'Regular text
                    SendText = NoteRecord.Title & ": " & NoteRecord.Desc
                End If
                Dim SmsMessage As New SmsMessage(TxtInput.Text, SendText)
                SmsMessage.Send()
            Catch ex As Exception
                ' A failed send reports the error and cancels. Finally restores the cursor on both
                ' paths.
                MessageBox.Show(ex.Message, AppName, Windows.Forms.MessageBoxButtons.OK, Windows.Forms.MessageBoxIcon.Exclamation, Windows.Forms.MessageBoxDefaultButton.Button1)
                DialogResult = Windows.Forms.DialogResult.Cancel
                Exit Sub
            Finally
                Cursor.Current = Windows.Forms.Cursors.Default
            End Try
        Else
            Cursor.Current = Windows.Forms.Cursors.Default
            DialogResult = Windows.Forms.DialogResult.Cancel
            Exit Sub
        End If

        ' OK is reached only after Send returns without throwing.
        DialogResult = Windows.Forms.DialogResult.OK
    End Sub

    Private ParentForm As Form

    Private Sub InputForm_Closing(ByVal sender As Object, ByVal e As CancelEventArgs) Handles MyBase.Closing

        ParentForm.Show()

    End Sub

    Private Sub InputForm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ParentForm.Hide()
    End Sub

    Private Sub mnuClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuClose.Click
        DialogResult = Windows.Forms.DialogResult.Cancel
    End Sub

    Private Sub TxtInput_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtInput.GotFocus

        ' Switches the input to number entry whenever the box gains focus.
        Common.SetNumberMode()

    End Sub
End Class
