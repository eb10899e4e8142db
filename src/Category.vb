' Keeps a list of categories from a shared ApplicationData object and lets the user add, rename
' and delete them, hiding the opening form while it is shown. Load fills a ListView from the
' category table. The two menu items change meaning with an edit mode that EnableEdit switches:
' Add/Close while browsing, Save/Cancel while the text box is active. mnuSave_Click either enters
' add mode or validates and commits, and mbAddNew tells it whether to insert a new category or
' rename the focused one. CategoryChanged is set after a save attempt or a successful delete, for
' the caller to read.
Imports System.Data

Partial Public Class Category
    Inherits System.Windows.Forms.Form
    Private ParentForm As Form
    ''' <summary>
    ''' True while the text box holds a new name and False while it holds a rename of the focused
    ''' item; it picks both the duplicate-name rule and the ApplicationData call in mnuSave_Click.
    ''' </summary>
    Private mbAddNew As Boolean = False
    Public CategoryData As New ApplicationData
    ''' <summary>
    ''' Set to True by the save and delete handlers and never reset within this form.
    ''' </summary>
    Public CategoryChanged As Boolean

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

    ''' <summary>
    ''' Sizes the controls to the primary screen's working area and starts in browse mode with the
    ''' edit controls disabled.
    ''' </summary>
    Public Sub New(ByVal ParentForm As Form)

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        Me.ParentForm = ParentForm

        Dim lHeight As Integer = Screen.PrimaryScreen.WorkingArea.Height
        Dim lWidth As Integer = Screen.PrimaryScreen.WorkingArea.Width

        Me.ListCategories.Width = lWidth - 2
        Me.ListCategories.Columns.Item(0).Width = Me.ListCategories.Width - 25

        Me.TxtCategory.Top = lHeight - Me.TxtCategory.Height
        Me.TxtCategory.Width = lWidth - 5
        Me.LblText.Top = Me.TxtCategory.Top - Me.LblText.Height
        ' The order matters: the text box is pinned to the bottom first, then the label is placed
        ' above it, and then the list is stretched down to the label's top.
        Me.ListCategories.Height = Me.LblText.Top - Me.ListCategories.Top

        Me.TxtCategory.Enabled = False
        Me.LblText.Enabled = False

    End Sub

    ''' <summary>
    ''' In browse mode this closes the form with OK; in edit mode it acts as Cancel and drops the
    ''' typed text without saving.
    ''' </summary>
    Private Sub mnuClose_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mnuClose.Click
        If Me.mnuClose.Text = "Close" Then
            Me.DialogResult = DialogResult.OK
            Exit Sub
        End If

        EnableEdit(False)

        ListCategories.Focus()
    End Sub

    Private Sub Category_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        ' Shows again the parent that Category_Load hid.
        Me.ParentForm.Show()
    End Sub

    Private Sub Category_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        Me.ParentForm.Hide()
        PopulateCategory()
    End Sub


    ''' <summary>
    ''' Lists only rows with id &gt; 0, sorted by name. The id goes in subitem 1, which the edit and
    ''' delete handlers convert back to Int32 to address the record. If the table is missing, the
    ''' list stays empty.
    ''' </summary>
    Private Sub PopulateCategory()
        Dim Ds As DataSet
        Dim Dr As DataRow
        Dim Item As ListViewItem

        Ds = Me.CategoryData.DataSet
        If Not Ds.Tables.Contains(Common.CatTable) Then
            Exit Sub
        End If

        For Each Dr In Ds.Tables(Common.CatTable).Select("id > 0", "Name Asc")
            Item = New ListViewItem(Dr("name").ToString)
            Item.SubItems.Add(Dr("id").ToString)
            Me.ListCategories.Items.Add(Item)
        Next Dr

    End Sub

    Private Sub EnableEdit(ByVal bValue As Boolean)
        Me.TxtCategory.Enabled = bValue
        Me.LblText.Enabled = bValue
        Me.lblTitle.Enabled = Not bValue
        Me.ListCategories.Enabled = Not bValue
        ' Edit and Delete are available only while browsing and only when the list has items.
        Me.mnuEdit.Enabled = Not bValue And Me.ListCategories.Items.Count > 0
        Me.mnuDelete.Enabled = Me.mnuEdit.Enabled

        If bValue = True Then
            Me.mnuSave.Text = "Save"
            Me.mnuClose.Text = "Cancel"
        Else
            Me.mnuSave.Text = "Add"
            Me.mnuClose.Text = "Close"
        End If
    End Sub

    Private Sub mnuSave_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mnuSave.Click
        Dim lid As Int32 = -1

        If Me.mnuSave.Text = "Add" Then
            Me.LblText.Text = "Add Category"
            Me.TxtCategory.Text = String.Empty
            EnableEdit(True)
            mbAddNew = True

            Me.TxtCategory.Focus()

        Else
            'Save category

            'Validate input
            If Me.TxtCategory.Text.Trim = String.Empty Then
                MessageBox.Show("Please enter a name for new category!", Common.AppName, MessageBoxButtons.OK, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1)
                Me.TxtCategory.Focus()
                Exit Sub
            End If

            'Check for existing category name
            Dim lExists As Boolean = False
            Dim item As ListViewItem
            For Each item In Me.ListCategories.Items
                ' In add mode, any item whose trimmed text equals the trimmed input counts as a
                ' duplicate.
                If mbAddNew And item.Text.Trim = Me.TxtCategory.Text.Trim Then
                    lExists = True
                    Exit For
                ElseIf Not mbAddNew And Not IsNothing(Me.ListCategories.FocusedItem) Then
                    ' In rename mode, the focused item itself is skipped by comparing ids. For
                    ' example, saving "Food" (id 3) unchanged matches only id 3 and passes.
                    If item.Text = Me.TxtCategory.Text And item.SubItems(1).Text <> Me.ListCategories.FocusedItem.SubItems(1).Text Then
                        lExists = True
                        Exit For
                    End If
                End If

            Next item

            If lExists Then
                Common.MsgBox("Category name already exists!", False)
                Me.TxtCategory.Focus()
                Exit Sub
            End If

            If mbAddNew Then
                lid = Me.CategoryData.AddCategory(TxtCategory.Text, True)
                ' The item is added and browse mode restored only when AddCategory returns a
                ' positive id; otherwise the form stays in edit mode.
                If lid > 0 Then
                    Dim item1 As New ListViewItem(TxtCategory.Text)
                    item1.SubItems.Add(lid.ToString)
                    Me.ListCategories.Items.Add(item1)

                    Me.ListCategories.EnsureVisible(item1.Index)

                    EnableEdit(False)

                    ListCategories.Focus()
                End If
            Else
                If Not IsNothing(Me.ListCategories.FocusedItem) Then
                    ' With no focused item, lid stays -1.
                    lid = Convert.ToInt32(Me.ListCategories.FocusedItem.SubItems.Item(1).Text)
                End If

                ' The list text changes only if EditCategory reports success, but edit mode ends
                ' either way.
                If Me.CategoryData.EditCategory(lid, TxtCategory.Text, True) Then
                    Me.ListCategories.FocusedItem.Text = TxtCategory.Text
                End If
                EnableEdit(False)

                ListCategories.Focus()
            End If

            Me.CategoryChanged = True
        End If
    End Sub

    Private Sub mnuEdit_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mnuEdit.Click
        If IsNothing(Me.ListCategories.FocusedItem) Then Exit Sub

        mbAddNew = False

        Me.TxtCategory.Text = Me.ListCategories.FocusedItem.Text
        Me.LblText.Text = "Edit Category"

        EnableEdit(True)

        Me.TxtCategory.Focus()
    End Sub

    Private Sub mnuDelete_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mnuDelete.Click
        If IsNothing(Me.ListCategories.FocusedItem) Then Exit Sub

        If MessageBox.Show("Are you sure you want to delete the category '" & Me.ListCategories.FocusedItem.Text & "'?", Common.AppName, MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2) = DialogResult.No Then
            Exit Sub
        End If
        Dim id As Int32 = Convert.ToInt32(Me.ListCategories.FocusedItem.SubItems.Item(1).Text)
        If Me.CategoryData.DeleteCategory(id, True) Then
            Me.ListCategories.Items.Remove(Me.ListCategories.FocusedItem)
            Me.CategoryChanged = True
        End If

        ' Disables the menus once the last category has been removed.
        If Me.ListCategories.Items.Count <= 0 Then
            Me.mnuEdit.Enabled = False
            Me.mnuDelete.Enabled = False
        End If
    End Sub

    Private Sub TxtCategory_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TxtCategory.KeyDown
        If e.KeyCode = Keys.Enter Then
            ' Pressing Enter in the text box works like the Save menu.
            mnuSave_Click(sender, e)
            e.Handled = True
        End If
    End Sub

    Private Sub ListCategories_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles ListCategories.KeyDown
        If e.KeyCode = Keys.Enter Then
            ' The list is enabled only while browsing, so with no focused item, Enter acts as the
            ' Add menu.
            If Not IsNothing(Me.ListCategories.FocusedItem) Then
                mnuEdit_Click(sender, e)
            Else
                mnuSave_Click(sender, e)
            End If
            e.Handled = True
        End If
    End Sub

End Class
