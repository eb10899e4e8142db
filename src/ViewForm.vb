' Shows one note full-screen, hiding the main form on load and showing it again on closing. The
' owning MainForm's lvwNotes list drives navigation: menu items and F8/F9 move its focused item
' one step. Each step then reloads the title, description and time from NotesData by the key in
' the item's second column. Each load, activation or navigation hides the description box and lets
' a one-shot timer show and focus it again. Edit and Done set DialogResult to Yes or Cancel for
' the code that showed the form.
Imports System.Windows.Forms
Imports System.ComponentModel
Partial Public Class ViewForm
    ''' <summary>
    ''' Key of the note on display; ViewNote updates it from the list item's second column.
    ''' </summary>
    Public KeyValue As Integer
    Private ParentForm As Form
    Public NotesData As ApplicationData

    ''' <summary>
    ''' Only this constructor sets ParentForm, which Load, Closing and ViewNote all use; ViewNote
    ''' casts it to MainForm.
    ''' </summary>
    Public Sub New(ByVal ParentForm As Form)

        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call
        Me.ParentForm = ParentForm

    End Sub

    Public Sub New()

        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

    Private Sub ViewForm_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Activated
        RefreshDescription()
    End Sub

    Private Sub ViewForm_Closing(ByVal sender As Object, ByVal e As CancelEventArgs) Handles Me.Closing
        ParentForm.Show()
    End Sub

    ''' <summary>
    ''' Sizes controls to the working area less 5 pixels and stacks them from the bottom. For
    ''' example, a height of 320 gives iHeight 315, so a 20-pixel LblDateTime sits at Top 295 and
    ''' LblDescLine at 293. txtDesc then fills from its Top down to just above both labels.
    ''' </summary>
    Private Sub ViewForm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim iHeight, iWidth As Integer
        ParentForm.Hide()
        iHeight = Screen.PrimaryScreen.WorkingArea.Height - 5
        iWidth = Screen.PrimaryScreen.WorkingArea.Width - 5
        LblTitle.Width = iWidth
        LblTitleLine.Width = iWidth
        txtDesc.Width = iWidth
        LblDescLine.Width = iWidth
        LblDateTime.Width = iWidth
        LblDateTime.Top = iHeight - LblDateTime.Height
        LblDescLine.Top = LblDateTime.Top - 2
        txtDesc.Height = iHeight - txtDesc.Top - (LblDateTime.Height + LblDescLine.Height)
        Cursor.Current = Cursors.Default
        RefreshDescription()
    End Sub

    Private Sub mnuEdit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuEdit.Click
        Me.DialogResult = Windows.Forms.DialogResult.Yes 'Edit note
    End Sub

    ''' <summary>
    ''' One-shot: it disables itself after showing and focusing txtDesc, so each RefreshDescription
    ''' gives a single delayed redraw.
    ''' </summary>
    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        txtDesc.Visible = True
        txtDesc.Focus()
        Me.Refresh()
        Timer1.Enabled = False
    End Sub

    ''' <summary>
    ''' Any sType other than "next" (case-insensitive) moves backwards. Movement is clamped:
    ''' "Previous" at index 0 or "Next" at the last item changes nothing, but the description is
    ''' still refreshed.
    ''' </summary>
    Private Sub ViewNote(ByVal sType As String)
        Dim drw As DataRow
        Dim iIndex As Integer
        With CType(Me.ParentForm, MainForm).lvwNotes
            If Not (IsNothing(.FocusedItem)) Then
                iIndex = .FocusedItem.Index
                If sType.ToLower = "next" Then
                    If (iIndex < .Items.Count - 1) Then
                        iIndex = iIndex + 1
                    End If
                Else
                    If ((.FocusedItem.Index) > 0) Then
                        iIndex = iIndex - 1
                    End If
                End If
                If iIndex <> .FocusedItem.Index Then

                    .FocusedItem.Selected = False
                    .FocusedItem.Focused = False
                    .Items(iIndex).Focused = True
                    .Items(iIndex).Selected = True

                    ' Val reads the leading number of sub-item 1, so a non-numeric key gives 0. If
                    ' GetRow returns Nothing, the title and KeyValue still change while the
                    ' description and time keep the old note's text.
                    drw = Me.NotesData.GetRow(CInt(Val(.FocusedItem.SubItems(1).Text)))
                    LblTitle.Text = .FocusedItem.Text
                    KeyValue = CInt(Val(.FocusedItem.SubItems(1).Text))
                    If Not (IsNothing(drw)) Then
                        Me.txtDesc.Text = CStr(drw.Item("desc"))
                        LblDateTime.Text = CStr(drw.Item("datetime"))
                    End If
                End If
                RefreshDescription()
            End If
        End With
    End Sub

    Private Sub txtDesc_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtDesc.KeyDown
    End Sub

    Private Sub txtDesc_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtDesc.KeyUp
        ' F8 steps to the previous note and F9 to the next; Handled marks the key as consumed.
        If (e.KeyCode = Keys.F8 Or e.KeyCode = Keys.F9) Then
            If e.KeyCode = Keys.F8 Then
                ViewNote("Previous")
            Else
                ViewNote("Next")
            End If
            e.Handled = True
        End If
    End Sub

    ''' <summary>
    ''' Hiding the box now and showing it again on the timer tick puts off the focus and redraw
    ''' until after the current event has finished.
    ''' </summary>
    Private Sub RefreshDescription()
        txtDesc.Visible = False
        Timer1.Enabled = True
    End Sub

    Private Sub mnuNext_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuNext.Click
        ViewNote("Next")
    End Sub

    Private Sub mnuPrevious_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuPrevious.Click
        ViewNote("Previous")
    End Sub

    Private Sub mnuDone_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuDone.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
    End Sub

End Class
