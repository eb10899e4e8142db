' Stand-in for the phone's contact chooser (Microsoft.WindowsMobile.Forms). The file contacts.txt
' in WINMOBILE_HOME stands in for the contacts store: a line a contact, name;number;number...
Namespace Microsoft.WindowsMobile.Forms
    Public Enum ContactProperty
        AllPhone
    End Enum

    Public Class ChooseContactDialog
        Private msContact() As String
        Public Property HideNew As Boolean
        Public Property Title As String = "Select a contact"
        Public Property ChoosePropertyText As String = String.Empty
        Public Property ChoosePropertyOnly As Boolean
        ''' <summary>
        ''' RequiredProperties is never read here, so every contact line in the file is listed; the
        ''' phone's chooser lists only contacts that have all the required properties.
        ''' </summary>
        Public Property RequiredProperties As ContactProperty()
        Public Property SelectedPropertyValue As String

        ''' <summary>
        ''' Lists the contacts, or with ChoosePropertyOnly the numbers of the contact chosen before.
        ''' </summary>
        Public Function ShowDialog() As DialogResult
            Dim contacts As New List(Of String())
            Dim sFile As String = Path.Combine(PhoneFolder(), "contacts.txt")
            If File.Exists(sFile) Then
                For Each sLine As String In File.ReadAllLines(sFile)
                    If sLine.Trim() <> String.Empty Then contacts.Add(sLine.Split(";"c))
                Next
            End If

            Dim frm As New Form()
            Dim lst As New ListBox()
            Dim btnSelect As New Button()
            Dim btnCancel As New Button()
            frm.Text = Title
            lst.Dock = DockStyle.Fill
            If ChoosePropertyOnly Then
                If msContact IsNot Nothing Then
                    For i As Integer = 1 To msContact.Length - 1
                        lst.Items.Add(msContact(i).Trim())
                    Next
                End If
            Else
                For Each contact As String() In contacts
                    lst.Items.Add(contact(0).Trim())
                Next
            End If
            btnSelect.Text = "Select"
            btnSelect.DialogResult = DialogResult.OK
            btnSelect.Dock = DockStyle.Bottom
            btnCancel.Text = "Cancel"
            btnCancel.DialogResult = DialogResult.Cancel
            btnCancel.Dock = DockStyle.Bottom
            frm.Controls.Add(lst)
            frm.Controls.Add(New Label() With {.Text = ChoosePropertyText, .Dock = DockStyle.Top})
            frm.Controls.Add(btnSelect)
            frm.Controls.Add(btnCancel)
            frm.AcceptButton = btnSelect
            frm.CancelButton = btnCancel

            Dim result As DialogResult = frm.ShowDialog()
            If result = DialogResult.OK And lst.SelectedIndex >= 0 Then
                If ChoosePropertyOnly Then
                    SelectedPropertyValue = lst.SelectedItem
                Else
                    msContact = contacts(lst.SelectedIndex)
                End If
            Else
                result = DialogResult.Cancel
            End If
            frm.Dispose()
            Return result
        End Function
    End Class
End Namespace
