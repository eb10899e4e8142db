''' <summary>
''' Main notes window: it loads the notes data set, shows notes in a list filtered by a category
''' combo box, and opens dialogs to view, add, edit, duplicate, delete, import, export and send
''' notes. On load it checks the licence, reads saved settings from the registry, loads the data
''' file, then builds the category list; choosing a category fires SelectedIndexChanged, and that
''' reloads the list. The hidden second list column holds each note's key, and most actions use it
''' to find the row in appData. On close, the category, column widths, data path and a cleared
''' file-lock flag are written back to the registry. Notes can also arrive as intercepted SMS
''' messages, which are parsed and added to the list.
''' </summary>
Public Class MainForm
    Inherits System.Windows.Forms.Form

#Region " Windows Form Designer generated code "
    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()
        ' The list view fills the primary screen's working area below its own top edge. For
        ' example, a 240x294 working area with the list at top 30 gives a 240x264 list and a first
        ' column of 215, which leaves 25 pixels for the other columns and the scroll bar.
        Dim iMaxHeight As Integer = System.Windows.Forms.Screen.PrimaryScreen.WorkingArea.Height
        Dim iMaxWidth As Integer = System.Windows.Forms.Screen.PrimaryScreen.WorkingArea.Width
        lvwNotes.Width = iMaxWidth
        lvwNotes.Height = iMaxHeight - lvwNotes.Top
        lvwNotes.Columns(0).Width = lvwNotes.Width - 25
        CboCategory.Width = iMaxWidth
        'Add any initialization after the InitializeComponent() call
    End Sub
#End Region

    ''' <summary>
    ''' Sort order and sort column for PopulateListView; InitializeReg loads both and checks their
    ''' ranges, and the Options dialog can change them.
    ''' </summary>
    Dim miSortType As SortType
    Dim msSortField As String
    ''' <summary>
    ''' Set while a combo box is being rebound, so that CboCategory_SelectedIndexChanged does not
    ''' reload the list on each step in between.
    ''' </summary>
    Dim mbInitializing As Boolean
    Dim mbShowDate As Boolean

    ''' <summary>
    ''' Whether SMS notes are intercepted; it is read from the registry and toggled in Options.
    ''' </summary>
    Dim mbEnableSMS As Boolean = False
    Dim miFontSize As FontSize = FontSize.Medium 'Medium is default.
    ''' <summary>
    ''' The live SMS interceptor, or Nothing when interception is off.
    ''' </summary>
    Dim mInterceptor As Microsoft.WindowsMobile.PocketOutlook.MessageInterception.MessageInterceptor

    ''' <summary>
    ''' Nothing until GetData succeeds; InitializeControls and Timer1_Tick check for this before
    ''' touching controls.
    ''' </summary>
    Dim appData As ApplicationData 'contains dataset
    ''' <summary>
    ''' Image index given to notes that arrive by SMS, so they look different from notes typed in.
    ''' </summary>
    Dim miEmailIcon As Integer = 4
    ''' <summary>
    ''' Category value saved in the registry, restored by InitializeControls; "0" is the "All"
    ''' entry.
    ''' </summary>
    Dim msSelectedCat As String = "0"

    Dim msLicenseInfo As String = String.Empty
    ''' <summary>
    ''' Saved column widths split from the "ColWidth" registry value, applied in InitializeControls.
    ''' </summary>
    Dim msArrayWidth() As String = Nothing

    ''' <summary>
    ''' Entry point: runs the message loop on a new MainForm until the form exits.
    ''' </summary>
    Public Shared Sub Main()
        System.Windows.Forms.Application.Run(New MainForm)
    End Sub

#Region " Form button/menu click events "
    Private Sub mnuMenuExit_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuMenuExit.Click
        Me.Close()
    End Sub

    Private Sub mnuAdd_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuAdd.Click
        ' AddRecord handles the "Add", "Edit" and "Duplicate" modes; only these exact strings are
        ' checked.
        AddRecord("Add")
    End Sub

    Private Sub mnuMenuEdit_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuMenuEdit.Click
        AddRecord("Edit")
    End Sub
#End Region

    ''' <summary>
    ''' Loads the data file named by xmlApplicationData into a new ApplicationData. If the
    ''' constructor throws, the assignment never happens, so any earlier appData stays in place; the
    ''' error is shown and False lets callers stop or close.
    ''' </summary>
    Private Function GetData() As Boolean
        Try
            appData = New ApplicationData(xmlApplicationData)
            Return True
        Catch ex As Exception
            MsgBox(ex.Message, False)
            Return False
        End Try
    End Function

#Region " Form populationg code"

    ''' <summary>
    ''' Rebuilds the list from the notes table, optionally reloading the file first; an early exit
    ''' on a failed load or a missing table skips EnableMenus.
    ''' </summary>
    Private Sub PopulateListView(ByVal bOpenDataFile As Boolean)
        Dim ds As DataSet
        If bOpenDataFile Then
            If GetData() = False Then Exit Sub
        End If
        Try
            ds = appData.DataSet()
            If ds.Tables.Contains(TableName) Then
                Dim drow As DataRow
                Dim li As ListViewItem
                Dim strSelect, strSort As String
                lvwNotes.Items.Clear()
                ' The "Date" option sorts on the "datetime" column; the other fields are used as
                ' column names directly, followed by GetSortType's text for the order.
                strSort = IIf(msSortField.ToLower = "date", "datetime", msSortField) & " " & GetSortType(miSortType)
                ' Filter by the combo value: a positive id selects that category, -1 ("Undefined")
                ' selects null or negative categories, and 0 ("All") or no selection falls back to
                ' "key > 0".
                If CboCategory.SelectedIndex >= 0 Then
                    If CboCategory.SelectedValue > 0 Then
                        strSelect = "category = " + CboCategory.SelectedValue
                    ElseIf CboCategory.SelectedValue = -1 Then
                        strSelect = "IsNull(category, -1) = -1 or category < 0"
                    Else
                        strSelect = "key > 0"
                    End If
                Else
                    strSelect = "key > 0"
                End If
                For Each drow In ds.Tables(TableName).Select(strSelect, strSort)
                    li = New ListViewItem(drow("title").ToString)
                    li.SubItems.Add(drow("key").ToString)
                    ' The date column shows only the short date, even though the row stores a full
                    ' date and time.
                    li.SubItems.Add(FormatDateTime(CDate(drow("datetime").ToString), DateFormat.ShortDate))
                    ' A null importance shows the Normal icon; otherwise the importance value is
                    ' used as the image index.
                    If IsDBNull(drow("importance")) Then
                        li.ImageIndex = Priority.Normal
                    Else
                        li.ImageIndex = CType(drow("importance"), Integer)
                    End If
                    lvwNotes.Items.Add(li)
                Next
                ' An empty list is disabled, which also keeps keyboard handling from acting on
                ' nothing.
                If lvwNotes.Items.Count > 0 Then
                    lvwNotes.Enabled = True
                Else
                    lvwNotes.Enabled = False
                End If
            Else
                Exit Sub
            End If
        Catch ex As Exception
            MsgBox(ex.Message, False)
        End Try
        EnableMenus()
    End Sub

    ''' <summary>
    ''' Fills a combo box with ComboItem entries: "All" (0) first when bAddDefault is set, then
    ''' categories with id &gt; 0 sorted by name, then "Undefined" (-1) always last. It leaves
    ''' nothing selected, so callers must pick the selection afterwards.
    ''' </summary>
    Private Sub PopulateCategory(ByRef CboBox As ComboBox, ByVal bAddDefault As Boolean)
        Dim ds As DataSet
        Try
            ds = appData.DataSet()
            If ds.Tables.Contains(CatTable) Then
                Dim drow As DataRow
                Dim objColl As New ArrayList
                If bAddDefault Then objColl.Add(New ComboItem("0", "All"))
                For Each drow In ds.Tables(CatTable).Select("id > 0", "Name Asc")
                    objColl.Add(New ComboItem(CType(drow("id"), String), CType(drow("name"), String)))
                Next
                objColl.Add(New ComboItem("-1", "Undefined"))

                ' Rebinding raises SelectedIndexChanged; the flag stops CboCategory from reloading
                ' the list while the data source is half set.
                mbInitializing = True
                CboBox.DataSource = objColl
                CboBox.DisplayMember = "ItemName"
                CboBox.ValueMember = "ItemValue"
                ' Any later SelectedIndex assignment is then a real change and fires the event,
                ' which is how the list gets filled.
                CboBox.SelectedIndex = -1
                mbInitializing = False
            End If
        Catch ex As Exception
            MsgBox(ex.Message, False)
        End Try
    End Sub

#End Region

#Region " Initialization code"

    Private Sub MainForm_Closed(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Closed
        System.Windows.Forms.Application.Exit()
    End Sub


    ''' <summary>
    ''' Saves the state needed for the next start. Errors are ignored so that closing is never
    ''' blocked, and the key is closed only if it was opened.
    ''' </summary>
    Private Sub MainForm_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        '' write to the Registry
        Dim hHandle As Integer = 0
        Try
            hHandle = RegistryOpenKey(RegSettingsPath)
            RegistrySetValue(hHandle, "SelectedCategory", CboCategory.SelectedValue)
            ' Widths are zero-padded to three digits and joined by colons; for example, 180, 40
            ' and 60 become "180:040:060", which InitializeReg splits again on ":".
            RegistrySetValue(hHandle, "ColWidth", String.Format("{0:000}:{1:000}:{2:000}", lvwNotes.Columns(0).Width, lvwNotes.Columns(1).Width, lvwNotes.Columns(2).Width))
            RegistrySetValue(hHandle, "DataFilePath", xmlApplicationData)
            ' An empty FileLock means the device no longer holds the data file; InitializeReg sets
            ' it to "device" on start.
            RegistrySetValue(hHandle, "FileLock", String.Empty)
        Catch ex As Exception
        Finally
            If hHandle <> 0 Then RegistryCloseKey(hHandle)
        End Try
    End Sub

    Private Sub MainForm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor
        ' ValidateKey returns "Valid" or, it appears, the days left as text. A non-numeric result
        ' leaves iDaysLeft at 0, which counts as expired.
        msLicenseInfo = ValidateKey()
        If msLicenseInfo <> "Valid" Then
            Dim iDaysLeft As Integer
            If IsNumeric(msLicenseInfo) Then iDaysLeft = Val(msLicenseInfo)
            ' With fewer than 30 days left the About dialog is shown. For example, "12" lets
            ' Cancel carry on in trial mode, while "0" or a non-number makes Cancel quit. OK marks
            ' the licence valid for this session.
            If iDaysLeft < 30 Then
                Dim aboutForm As New About(Me)
                aboutForm.LicenseInfo = msLicenseInfo
                Dim dlgRes As DialogResult = aboutForm.ShowDialog()
                If dlgRes = Windows.Forms.DialogResult.Cancel And iDaysLeft <= 0 Then
                    ' Exit runs once Load has returned: Mono cannot close a form inside its own Load.
                    Me.BeginInvoke(New MethodInvoker(AddressOf System.Windows.Forms.Application.Exit))
                    Exit Sub
                ElseIf dlgRes = Windows.Forms.DialogResult.OK Then
                    msLicenseInfo = "Valid"
                End If
                aboutForm.Close()
                aboutForm.Dispose()
            End If
        End If
        ' Order matters: the registry may change the data file path before InitializeData loads
        ' it, and controls are set up only once the data has loaded.
        InitializeReg()
        InitializeData()
        If Not IsNothing(appData) Then InitializeControls()
        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
    End Sub

    ''' <summary>
    ''' Reads saved settings from the registry, checks their ranges, and claims the data file for
    ''' this device.
    ''' </summary>
    Private Sub InitializeReg()
        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor
        Dim sFontSize As String = String.Empty
        Dim sColWidth As String = String.Empty
        Dim sSortType As String = String.Empty
        Dim sSortField As String = String.Empty
        Dim hHandle As Integer = 0
        Dim sExist As String = String.Empty
        Try
            hHandle = RegistryOpenKey(RegSettingsPath) ' Open for reading
            Dim sDataFilePath As String = RegistryGetValue(hHandle, "DataFilePath")
            If sDataFilePath.Trim <> String.Empty Then
                xmlApplicationData = sDataFilePath
            End If
            sFontSize = RegistryGetValue(hHandle, "FontSize")
            sSortType = RegistryGetValue(hHandle, "SortType")
            sSortField = RegistryGetValue(hHandle, "SortField")
            ' An empty or unreadable flag counts as False, so the settings after it are still read.
            Boolean.TryParse(RegistryGetValue(hHandle, "ShowDate"), mbShowDate)
            sColWidth = RegistryGetValue(hHandle, "ColWidth")
            msArrayWidth = sColWidth.Split(":")

            Boolean.TryParse(RegistryGetValue(hHandle, "EnableSMS"), mbEnableSMS)
            msSelectedCat = RegistryGetValue(hHandle, "SelectedCategory")
            sExist = RegistryGetValue(hHandle, "FileLock")

        Catch ex As Exception
        Finally
            ' The font size must lie between Small and Large; otherwise the Medium default set at
            ' declaration stays.
            If (Val(sFontSize) <= FontSize.Large And Val(sFontSize) >= FontSize.Small) Then
                miFontSize = Val(sFontSize)
            End If

            ' Only Title, Date or Importance are accepted, in any case; anything else sorts by
            ' Title.
            If (sSortField.ToLower <> "title" And sSortField.ToLower <> "date" And sSortField.ToLower <> "importance") Then
                msSortField = "Title"
            Else
                msSortField = sSortField
            End If

            ' A sort type outside Asc..Desc falls back to Asc.
            If Val(sSortType) > SortType.Desc Or Val(sSortType) < SortType.Asc Then
                miSortType = SortType.Asc
            Else
                miSortType = Val(sSortType)
            End If
        End Try

        ' Interception is set up again only if a launcher rule named C_RuleName was registered
        ' earlier by the Options dialog; the interceptor is then rebuilt from that rule and its
        ' handler attached.
        If mbEnableSMS = True Then
            If Microsoft.WindowsMobile.PocketOutlook.MessageInterception.MessageInterceptor.IsApplicationLauncherEnabled(C_RuleName) Then
                mInterceptor = New Microsoft.WindowsMobile.PocketOutlook.MessageInterception.MessageInterceptor(C_RuleName)
                'This event will be fired when an SMS message is received that satisfies the MessageCondition criteria
                AddHandler mInterceptor.MessageReceived, New Microsoft.WindowsMobile.PocketOutlook.MessageInterception.MessageInterceptorEventHandler(AddressOf mInterceptor_MessageReceived)
            End If
        End If
        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default

        ' "desktop" means another application has the same data open; the user is only warned and
        ' startup goes on.
        If sExist.Trim().ToLower() = "desktop" Then
            MsgBox("QuickNotes data is open in your desktop by QuickNotes Companion! " & "Please close that application before you make any changes here! " & "Making changes in both at the same time could overwrite the other inadvertently!", False)
        End If

        ' Marks the file as held by the device; MainForm_Closing clears this.
        RegistrySetValue(hHandle, "FileLock", "device")

        If hHandle <> 0 Then RegistryCloseKey(hHandle)

    End Sub

    ''' <summary>
    ''' Closes the form if the data file cannot be loaded; GetData has already shown why.
    ''' </summary>
    Private Sub InitializeData()
        If GetData() = False Then
            Me.Close()
            Exit Sub
        End If

    End Sub

    ''' <summary>
    ''' Applies saved column widths only when all three are present, sets the font, and builds the
    ''' category combo. Restoring the saved category, or falling back to index 0 ("All"), fires
    ''' SelectedIndexChanged, which fills the list. Timer1_Tick can also call this.
    ''' </summary>
    Private Sub InitializeControls()
        Dim ix As Integer
        If Not IsNothing(msArrayWidth) AndAlso msArrayWidth.Length >= 3 Then
            For ix = 0 To 2
                lvwNotes.Columns(ix).Width = msArrayWidth(ix)
            Next
        End If
        SetFont(miFontSize)
        PopulateCategory(CboCategory, True)
        If msSelectedCat.Trim() <> String.Empty Then SelectCategory(CboCategory, Val(msSelectedCat))
        If CboCategory.SelectedIndex < 0 Then CboCategory.SelectedIndex = 0
    End Sub

#End Region

    ''' <summary>
    ''' Enter opens the focused note, or the Add form when nothing has focus. The arrow keys move
    ''' focus to the category combo when they would leave the list: Up on the first item, Down on
    ''' the last, and Left or Right anywhere.
    ''' </summary>
    Private Sub lvwNotes_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles lvwNotes.KeyDown
        Dim max As Integer
        If e.KeyCode = Keys.Enter Then
            If IsNothing(lvwNotes.FocusedItem) Then
                mnuAdd_Click(sender, e)
            Else
                ViewNote()
            End If
        End If

        max = lvwNotes.Items.Count - 1
        ' With an empty list there is no first or last item to check, so the arrow handling is
        ' skipped.
        If max < 0 Then Exit Sub
        If e.KeyCode = Keys.Up AndAlso lvwNotes.Items(0).Focused Then
            CboCategory.Focus()
            e.Handled = True
        End If

        If e.KeyCode = Keys.Down AndAlso lvwNotes.Items(max).Focused Then
            CboCategory.Focus()
            e.Handled = True
        End If

        If e.KeyCode = Keys.Left Or e.KeyCode = Keys.Right Then
            CboCategory.Focus()
            e.Handled = True
        End If

    End Sub

    Private Sub mnuMenuDuplicate_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuMenuDuplicate.Click
        AddRecord("Duplicate")
    End Sub

    ''' <summary>
    ''' Shows EditForm in one of three modes. "Edit" and "Duplicate" prefill it from the focused
    ''' note; "Add" starts blank in the current category. "Duplicate" saves as a new record, as
    ''' "Add" does. On DialogResult.Yes the record is stamped with the current time and added or
    ''' updated in appData, and the list is patched instead of rebuilt.
    ''' </summary>
    Private Sub AddRecord(ByVal sType As String)
        'To call the editForm
        Dim frmEdit As New EditForm(Me)
        Dim iRetVal As Integer
        Dim insertedItem As ListViewItem = Nothing

        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor
        ' The edit combo has no "All" entry, so index 0 is the first real category, or "Undefined"
        ' when there are none.
        PopulateCategory(frmEdit.CboCategory, False)
        If sType = "Edit" Or sType = "Duplicate" Then
            If Not IsNothing(lvwNotes.FocusedItem) Then
                SetValues(frmEdit)
            End If
        Else
            ' A new note defaults to the category being viewed; when "All" or "Undefined" is
            ' showing, the first entry is used.
            If CboCategory.SelectedValue > 0 Then
                SelectCategory(frmEdit.CboCategory, CboCategory.SelectedValue)
            Else
                frmEdit.CboCategory.SelectedIndex = 0
            End If
            frmEdit.CboImportance.SelectedIndex = Priority.Normal
        End If
        If sType = "Add" Or sType = "Duplicate" Then
            frmEdit.Text = "Add"
        Else
            frmEdit.Text = "Edit"
        End If
        If frmEdit.ShowDialog() = DialogResult.Yes Then
            Dim noteRecord As New NotesRecord
            With noteRecord
                .Title = frmEdit.txtTitle.Text
                .Desc = frmEdit.txtDesc.Text
                .Category = CType(frmEdit.CboCategory.SelectedValue, Integer)
                .Importance = frmEdit.CboImportance.SelectedIndex
                .DateAndTime = DateTime.Now
            End With

            'insert the new data
            If sType = "Add" Or sType = "Duplicate" Then
                ' Add returns a positive value on success; only then is the note shown in the
                ' list.
                iRetVal = appData.Add(noteRecord, True)
                If iRetVal > 0 Then
                    AddListItem(noteRecord, -1)
                End If
            Else
                ' KeyValue was set by SetValues from the focused note's key; editing with no
                ' focused item leaves it unset.
                noteRecord.Id = frmEdit.KeyValue
                'update the edited row
                If appData.Edit(noteRecord, True) Then
                    ' If the list is filtered to one category (not "All") and the note was moved
                    ' to another, it no longer belongs in the view and is removed; otherwise its
                    ' row is updated in place.
                    If Not CboCategory.SelectedValue = 0 And Not CboCategory.SelectedValue = noteRecord.Category Then
                        lvwNotes.Items.Remove(lvwNotes.FocusedItem)
                    Else
                        insertedItem = lvwNotes.FocusedItem
                        insertedItem.Text = noteRecord.Title
                        insertedItem.SubItems(2).Text = CStr(noteRecord.DateAndTime)
                        insertedItem.ImageIndex = noteRecord.Importance
                    End If
                End If
            End If
        End If
        frmEdit.Close()
        EnableMenus()
        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
        lvwNotes.Focus()
    End Sub

    ''' <summary>
    ''' Appends a note to the end of the list, ignoring the sort order, and gives it focus. A
    ''' negative iImageIndex means the note's importance is used as its icon; ProcessMessage passes
    ''' the SMS icon instead.
    ''' </summary>
    Private Sub AddListItem(ByVal thisNoteRec As NotesRecord, ByVal iImageIndex As Integer)
        Dim li As ListViewItem = Nothing
        li = lvwNotes.Items.Add(New ListViewItem(thisNoteRec.Title))
        li.SubItems.Add(thisNoteRec.Id)
        li.SubItems.Add(thisNoteRec.DateAndTime)

        If iImageIndex < 0 Then
            li.ImageIndex = thisNoteRec.Importance
        Else
            li.ImageIndex = iImageIndex
        End If
        ' Clears the old selection first, so that only the new item appears selected.
        If Not IsNothing(lvwNotes.FocusedItem) Then lvwNotes.FocusedItem.Selected = False
        If Not lvwNotes.Enabled Then lvwNotes.Enabled = True
        lvwNotes.EnsureVisible(li.Index)
        li.Focused = True
    End Sub

    ''' <summary>
    ''' Copies the focused note into the edit form. The title comes from the list text; the
    ''' description, category and importance come from the data row looked up by the key in the
    ''' hidden second column. If no row matches, KeyValue is left unset.
    ''' </summary>
    Private Sub SetValues(ByVal eForm As EditForm)
        Dim drow As DataRow 'object is collection of all the fields, can also specify field name
        If IsNothing(lvwNotes.FocusedItem) Then Exit Sub
        drow = appData.GetRow(CType(Val(lvwNotes.FocusedItem.SubItems(1).Text), Integer))
        eForm.txtTitle.Text = lvwNotes.FocusedItem.Text
        If Not IsNothing(drow) Then
            eForm.KeyValue = CType(Val(lvwNotes.FocusedItem.SubItems(1).Text), Integer)
            eForm.txtDesc.Text = CType(drow("desc"), String)
            If Not IsDBNull(drow("category")) Then SelectCategory(eForm.CboCategory, drow("category"))
            If Not IsDBNull(drow("importance")) Then eForm.CboImportance.SelectedIndex = drow("importance")
        End If
    End Sub

    ''' <summary>
    ''' Selects the combo item whose value equals iItemData by a linear scan. If none matches, the
    ''' selection is left as it was; if several match, the last one wins. A real change of index
    ''' fires SelectedIndexChanged.
    ''' </summary>
    Private Sub SelectCategory(ByRef CboBox As ComboBox, ByVal iItemData As Integer)
        Dim objCat As ComboItem
        Dim i As Integer
        For i = 0 To CboBox.Items.Count - 1
            objCat = CType(CboBox.Items(i), ComboItem)
            If Convert.ToInt32(objCat.ItemValue) = iItemData Then
                CboBox.SelectedIndex = i
            End If
        Next
    End Sub

    ''' <summary>
    ''' The licence text is taken from the About dialog only when it closes with OK; errors from the
    ''' dialog are ignored.
    ''' </summary>
    Private Sub mnuAbout_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuAbout.Click
        'show some info
        Dim aboutForm As New About(Me)
        Try
            If aboutForm.ShowDialog() = Windows.Forms.DialogResult.OK Then
                msLicenseInfo = aboutForm.LicenseInfo
            End If
            aboutForm.Close()
            aboutForm.Dispose()
        Catch ex As Exception
            'do nothing.
        End Try
    End Sub

    ''' <summary>
    ''' Imports a CSV file whose columns are title, description, date, category name and priority
    ''' name, the order ExportToFile writes. A quoted field may span several lines, so lines are
    ''' buffered until a record is complete. Each record is added without saving, and the file is
    ''' saved once at the end before the list is rebuilt. A missing file does nothing.
    ''' </summary>
    Private Sub ImportFile(ByVal sFilePath As String)
        'open the file
        Dim iRetVal As Integer
        ' Counts from 1, so the number imported is x - 1; three successful adds leave x at 4 and
        ' report 3.
        Dim x As Integer = 1
        If System.IO.File.Exists(sFilePath) Then
            Dim progressForm As New Progress
            progressForm.LblMessage.Text = "Importing records from " & sFilePath
            progressForm.Text = "Import Progress"
            progressForm.LblResult.Text = ""
            progressForm.Show()

            Dim sr As System.IO.StreamReader = Nothing
            Dim sLine, sFileBuffer As String
            Dim iVar As Integer
            Try
                sr = New System.IO.StreamReader(sFilePath)
                sFileBuffer = ""
                Do
                    sLine = sr.ReadLine()
                    ' A line that opens a quote without closing it starts a multi-line record, and
                    ' lines after it that neither start nor end with a quote are added with a line
                    ' break. For example, `"Shop","milk` is held, then `eggs",""` ends with a
                    ' quote and completes the record.
                    If sLine Is Nothing Then
                    ElseIf (sLine.StartsWith(Chr(34)) And sLine.EndsWith(Chr(34)) = False) Or (sLine.StartsWith(Chr(34)) = False And sLine.EndsWith(Chr(34)) = False And sFileBuffer <> String.Empty) Then
                        sFileBuffer = sFileBuffer & sLine & vbCrLf
                    Else
                        sFileBuffer = sFileBuffer & sLine
                        Dim noteRec As New NotesRecord(0, "", "", -1, DateAndTime.Now, Priority.Normal)
                        Dim sArrLine() As String
                        Dim objValue As Object
                        ' Splits at the commas outside quotes, so a quoted field keeps its own commas.
                        sArrLine = System.Text.RegularExpressions.Regex.Split(sFileBuffer, ",(?=(?:[^""]*""[^""]*"")*[^""]*$)")
                        Try
                            For iVar = 0 To sArrLine.Length - 1
                                ' To remove any quotes that would have got in to the string, due to the seperator.
                                objValue = sArrLine(iVar).Replace(Chr(34), "").Trim()
                                Select Case iVar
                                    Case 0
                                        noteRec.Title = objValue
                                    Case 1
                                        noteRec.Desc = objValue
                                    Case 2
                                        ' An unparseable date keeps the current time set when the
                                        ' record was created, and an unknown category name gives
                                        ' -1 ("Undefined").
                                        If IsDate(objValue) Then noteRec.DateAndTime = objValue
                                    Case 3
                                        noteRec.Category = GetCategoryId(objValue)
                                    Case 4
                                        noteRec.Importance = GetPriorityValue(objValue)
                                End Select
                            Next
                            ' A record whose fields fail to convert is skipped by the empty Catch,
                            ' and the import goes on.
                            iRetVal = appData.Add(noteRec, False)
                            If iRetVal > 0 Then
                                x += 1
                            End If
                        Catch ex As Exception

                        End Try

                        sFileBuffer = ""
                        ' The bar only shows activity: it steps by 10 per record and wraps back to
                        ' 0 at Maximum.
                        With progressForm.ProgressBar1
                            If .Value >= (.Maximum) Then
                                .Value = 0
                            Else
                                .Value += 10
                            End If
                        End With
                        ' Lets the progress form repaint during the loop.
                        Application.DoEvents()
                    End If
                Loop Until sLine Is Nothing

                sr.Close()

                progressForm.ProgressBar1.Value = progressForm.ProgressBar1.Maximum
                progressForm.LblResult.Text = (x - 1) & " records imported successfully!"
                progressForm.LblMessage.Text = "Populating the new records now...."

                'save the file
                appData.SaveFile()
                ' The list is rebuilt from the data already in memory, so the file is not read
                ' again.
                PopulateListView(False)
                progressForm.LblMessage.Text = "New records populated in the list!"
                progressForm.mnuDone.Enabled = True
            Catch ex2 As System.IO.IOException
                progressForm.Close()
                MessageBox.Show("Error in opening/reading the file! " & "Please make sure the file is not corrupt!" & ex2.Message, "Error")
            Catch ex As Exception
                progressForm.Close()
                MessageBox.Show("Error in importing the CSV file! " & ex.Message, "Error")
            Finally
                If Not IsNothing(sr) Then sr.Close()
            End Try

        End If

    End Sub

    ''' <summary>
    ''' Writes every note in the table as one CSV line with all five fields quoted. Category and
    ''' importance are written as names, so that ImportFile can map them back. An existing file is
    ''' never overwritten.
    ''' </summary>
    Private Sub ExportToFile(ByVal sFilePath As String)
        Dim ds As DataSet
        If System.IO.File.Exists(sFilePath) Then
            MessageBox.Show("File already exists! Please try with a different name!")
        Else
            ds = appData.DataSet()
            If ds.Tables.Count = 0 Then
                MessageBox.Show("No data available to export!")
                Exit Sub
            End If
            Dim progressForm As New Progress
            progressForm.LblMessage.Text = "Exporting records to " & sFilePath
            progressForm.Text = "Export Progress"
            progressForm.LblResult.Text = ""
            progressForm.Show()
            Dim iCount As Integer
            Dim sw As System.IO.StreamWriter = Nothing
            Try
                sw = New System.IO.StreamWriter(sFilePath)

                For Each drow As DataRow In ds.Tables(TableName).Rows
                    Dim sTmp As String = String.Empty
                    If Not IsDBNull(drow("title")) Then
                        sTmp = Chr(34) & drow("title") & Chr(34)
                    Else
                        sTmp = Chr(34) & Chr(34)
                    End If
                    sTmp = sTmp & ","
                    If Not IsDBNull(drow("desc")) Then
                        sTmp = sTmp & Chr(34) & drow("desc") & Chr(34)
                    Else
                        sTmp = sTmp & Chr(34) & Chr(34)
                    End If
                    sTmp = sTmp & ","
                    If Not IsDBNull(drow("datetime")) Then
                        sTmp = sTmp & Chr(34) & drow("datetime") & Chr(34)
                    Else
                        sTmp = sTmp & Chr(34) & Chr(34)
                    End If
                    sTmp = sTmp & ","
                    If Not IsDBNull(drow("category")) Then
                        sTmp = sTmp & Chr(34) & GetCategoryName(drow("category")) & Chr(34)
                    Else
                        sTmp = sTmp & Chr(34) & Chr(34)
                    End If
                    sTmp = sTmp & ","
                    If Not IsDBNull(drow("importance")) Then
                        sTmp = sTmp & Chr(34) & GetPriority(drow("importance")) & Chr(34)
                    Else
                        sTmp = sTmp & Chr(34) & Chr(34)
                    End If
                    sw.WriteLine(sTmp)
                    iCount += 1
                    ' Progress is the share of rows written; for example, 3 of 4 rows gives 75.
                    progressForm.ProgressBar1.Value = (iCount / ds.Tables(TableName).Rows.Count) * 100
                    Application.DoEvents()
                Next
                sw.Close()
                progressForm.LblResult.Text = iCount & " records exported sucessfully!"
                progressForm.mnuDone.Enabled = True
            Catch ex As Exception
                progressForm.Close()
                MessageBox.Show("Error in writing the target file!")
            Finally
                If Not IsNothing(sw) Then sw.Close()
            End Try
        End If
    End Sub

#Region "Get ID or Name functions for the category in the import/export"
    ''' <summary>
    ''' Looks up a category's name by id in the category table; a missing row or null name gives
    ''' "Undefined", which ProcessMessage treats as "not found".
    ''' </summary>
    Public Function GetCategoryName(ByVal id As Integer) As String
        Dim drow As DataRow
        Dim sName As String = "Undefined"
        drow = appData.GetRow(CatTable, id)
        If Not IsNothing(drow) Then
            If Not IsDBNull(drow("name")) Then sName = drow("name")
        End If
        Return sName
    End Function

    ''' <summary>
    ''' Finds a category id by exact name, or returns -1 ("Undefined") for a null, blank or unknown
    ''' name.
    ''' </summary>
    Public Function GetCategoryId(ByVal sName As String) As Integer
        If IsNothing(sName) Then
            Return -1
        End If
        If sName.Trim() = String.Empty Then
            Return -1
        End If
        Dim drows() As DataRow
        Dim iRes As Integer = -1
        ' Single quotes are doubled for the Select filter syntax; for example, Kid's becomes
        ' 'Kid''s'.
        drows = appData.DataSet.Tables(CatTable).Select("name='" & sName.Replace("'", "''") & "'")
        If Not IsNothing(drows) AndAlso drows.Length > 0 Then
            If Not IsDBNull(drows(0)("id")) Then
                iRes = CType(drows(0)("id"), Integer)
            End If
        End If
        Return iRes

    End Function

#End Region

    ' Import/Export code
    Private Sub mnuImport_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuImport.Click
        'open a dialog box to get the file name
        Dim dlgImport As New FrmFileDialog(Me)
        ' The Open dialog returns Yes with a path; a blank path or any other result imports
        ' nothing.
        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor
        dlgImport.Text = "Import from"
        dlgImport.DialogType = DialogType.Open
        dlgImport.FileType = FileType.CSV
        If dlgImport.ShowDialog() = DialogResult.Yes Then
            If Not dlgImport.FilePath = String.Empty Then
                ImportFile(dlgImport.FilePath)

            End If
        End If
    End Sub

    ''' <summary>
    ''' Export goes through ExportToFile, which refuses to overwrite an existing file.
    ''' </summary>
    Private Sub mnuExport_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuExport.Click
        Dim dlgExport As New FrmFileDialog(Me)
        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor
        dlgExport.Text = "Enter a name to Export"
        dlgExport.DialogType = DialogType.Save
        dlgExport.FileType = FileType.CSV
        If dlgExport.ShowDialog() = DialogResult.Yes Then
            If Not dlgExport.FilePath = String.Empty Then
                ExportToFile(dlgExport.FilePath)
            End If
        End If
    End Sub

    Private Sub lvwNotes_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles lvwNotes.KeyUp
    End Sub

    ''' <summary>
    ''' Deletes every note shown under the current filter after two confirmations. "All" clears the
    ''' whole table; any other choice deletes only the matching rows, and AcceptChanges then removes
    ''' them from the table before the file is saved.
    ''' </summary>
    Private Sub mnuMenuDeleteAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuMenuDeleteAll.Click
        If lvwNotes.Items.Count > 0 Then
            If MsgBox("ALL notes shown here will be deleted! Are you sure you want to delete all?", True) = DialogResult.Yes Then
                If MsgBox("Please take a backup using Export option before deleting all! Please re-confirm to delete all!", True) = DialogResult.Yes Then
                    If CboCategory.SelectedValue = 0 Then
                        appData.ClearAll(TableName)
                    Else
                        Dim drows() As DataRow
                        Dim i As Integer
                        ' "Undefined" takes the same rows that PopulateListView shows under it.
                        drows = appData.DataSet().Tables(TableName).Select(IIf(CboCategory.SelectedValue = -1, "IsNull(category, -1) = -1 or category < 0", "category = " & CboCategory.SelectedValue))
                        For i = 0 To drows.Length - 1
                            drows(i).Delete()
                        Next
                        appData.DataSet().AcceptChanges()
                    End If
                    appData.SaveFile()
                    lvwNotes.Items.Clear()
                End If
            End If
            EnableMenus()
        Else
            MsgBox("None available to delete!", False)
        End If

    End Sub

    Private Sub mnuDeleteSelected_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuDeleteSelected.Click
        If lvwNotes.Items.Count > 0 Then
            If Not IsNothing(lvwNotes.FocusedItem) Then
                If MsgBox("The selected note will be deleted! Are you sure?", True) = DialogResult.Yes Then
                    ' The key comes from the hidden second column; the list item is removed only
                    ' if the data store reports success.
                    If appData.Delete(lvwNotes.FocusedItem.SubItems(1).Text, True) Then
                        lvwNotes.Items.Remove(lvwNotes.FocusedItem)
                    End If
                End If
                ' Menus are refreshed even when the user declines, which is harmless.
                EnableMenus()
            Else
                MsgBox("Select an item to delete!", False)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Copies the current settings into the Options dialog and, on OK, applies sort, date display
    ''' and font, then rebuilds the list. SMS interception is set up or torn down only when that
    ''' setting actually changed.
    ''' </summary>
    Private Sub mnuOptions_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuOptions.Click
        ' Shows the options dialog box
        Dim optionsForm As New Options(Me)
        optionsForm.SortField = msSortField
        optionsForm.SortType = miSortType
        optionsForm.ShowDate = mbShowDate
        optionsForm.FontSize = miFontSize
        optionsForm.EnableSMS = mbEnableSMS
        If optionsForm.ShowDialog() = DialogResult.OK Then
            msSortField = optionsForm.SortField
            miSortType = optionsForm.SortType
            mbShowDate = optionsForm.ShowDate
            SetFont(optionsForm.FontSize)
            PopulateListView(False)
            ' The first SetFont call already stored the new size in miFontSize, so this call
            ' applies the same size again.
            SetFont(miFontSize)
            If mbEnableSMS <> optionsForm.EnableSMS Then
                mbEnableSMS = optionsForm.EnableSMS
                If optionsForm.EnableSMS = True Then
                    Try
                        'to enable the interceptor
                        mInterceptor = New Microsoft.WindowsMobile.PocketOutlook.MessageInterception.MessageInterceptor()
                        ' Notify keeps the intercepted message in the inbox as well as raising
                        ' MessageReceived.
                        mInterceptor.InterceptionAction = Microsoft.WindowsMobile.PocketOutlook.MessageInterception.InterceptionAction.Notify

                        ' Messages whose body contains C_SMSKeyword are caught; registering the
                        ' launcher under C_RuleName is what InitializeReg looks for on the next
                        ' start.
                        mInterceptor.MessageCondition = New Microsoft.WindowsMobile.PocketOutlook.MessageInterception.MessageCondition(Microsoft.WindowsMobile.PocketOutlook.MessageInterception.MessageProperty.Body, Microsoft.WindowsMobile.PocketOutlook.MessageInterception.MessagePropertyComparisonType.Contains, C_SMSKeyword, False)
                        'It will open the application if the message intercepted is SMS
                        mInterceptor.EnableApplicationLauncher(C_RuleName)
                        'This event will be fired when an SMS message is received that satisfies the MessageCondition criteria
                        AddHandler mInterceptor.MessageReceived, New Microsoft.WindowsMobile.PocketOutlook.MessageInterception.MessageInterceptorEventHandler(AddressOf mInterceptor_MessageReceived)
                    Catch ex2 As Microsoft.WindowsMobile.PocketOutlook.PocketOutlookException
                        'This exception will be raised (in English) on both Windows CE and Windows Mobile devices when the MessageInterceptor is used incorrectly.
                        MessageBox.Show(ex2.Message)
                    Catch ex As Exception
                        MessageBox.Show(ex.Message)
                    End Try
                Else
                    'To disable the interception
                    Try
                        If Not IsNothing(mInterceptor) Then
                            ' Removes the launcher registration, so matching messages no longer
                            ' start the application, and releases the interceptor, so they no
                            ' longer reach it.
                            mInterceptor.DisableApplicationLauncher()
                            mInterceptor.Dispose()
                            mInterceptor = Nothing
                        End If
                    Catch ex2 As Microsoft.WindowsMobile.PocketOutlook.PocketOutlookException
                        MessageBox.Show(ex2.Message)
                    Catch ex As Exception
                        MessageBox.Show(ex.Message)
                    End Try
                End If

            End If
        End If
        optionsForm.Close()
    End Sub

    ''' <summary>
    ''' Maps Small, Medium and Large to 9, 11 and 13 points in the list's current font face, and
    ''' stores the size so that Options and InitializeReg see it.
    ''' </summary>
    Private Sub SetFont(ByVal size As FontSize)
        Dim sngFontSize As Single
        sngFontSize = Switch(size = FontSize.Small, 9, size = FontSize.Medium, 11, size = FontSize.Large, 13)
        Dim thisFont As New Font(lvwNotes.Font.Name, sngFontSize, FontStyle.Regular)
        lvwNotes.Font = thisFont
        miFontSize = size
    End Sub

    Private Sub CboCategory_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles CboCategory.KeyDown
    End Sub

    ''' <summary>
    ''' Reloads the list when the user picks a category, but not while PopulateCategory is rebinding
    ''' or when nothing is selected.
    ''' </summary>
    Private Sub CboCategory_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CboCategory.SelectedIndexChanged
        If Not mbInitializing Then
            If CboCategory.SelectedIndex >= 0 Then
                PopulateListView(False)
            End If
        End If
    End Sub

    Private Sub mnuCategories_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuCategories.Click
        ' Open the categories dialog box
        OpenCategories()
    End Sub

    ''' <summary>
    ''' The Category dialog edits appData directly; the combo is rebuilt only if it reports OK and a
    ''' change.
    ''' </summary>
    Private Sub OpenCategories()
        Dim catForm As New Category(Me)
        catForm.CategoryData = appData
        If catForm.ShowDialog = DialogResult.OK Then
            If catForm.CategoryChanged = True Then
                RefreshCategories()
            End If
        End If
        catForm.Close()
        lvwNotes.Focus()
    End Sub

    ''' <summary>
    ''' Rebuilds the category combo and reselects the value shown before; reselecting fires
    ''' SelectedIndexChanged, which reloads the list.
    ''' </summary>
    Private Sub RefreshCategories()
        Dim scat As Integer = 0 'selected value
        If CboCategory.SelectedIndex <> -1 Then scat = Convert.ToInt32(CboCategory.SelectedValue)
        PopulateCategory(CboCategory, True)
        ' A remembered value of -2 is treated as "All".
        If scat = -2 Then scat = 0
        SelectCategory(CboCategory, scat)
        ' Falls back to "All" when the category shown no longer exists.
        If CboCategory.SelectedIndex < 0 Then CboCategory.SelectedIndex = 0
    End Sub
#Region "View and message interception code"
    ''' <summary>
    ''' Shows the focused note in ViewForm, looking up its description and date by the key in the
    ''' hidden column. If the user answers Yes, AddRecord("Edit") opens the editor on the same
    ''' focused item.
    ''' </summary>
    Private Sub ViewNote()
        Dim drow As DataRow
        'notes list are in the list view
        Dim iKey As Integer
        'To open View form
        Dim frmView As New ViewForm(Me)
        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor
        If Not IsNothing(lvwNotes.FocusedItem) Then
            Try
                iKey = CType(Val(lvwNotes.FocusedItem.SubItems(1).Text), Integer)
                drow = appData.GetRow(iKey)
                'there is a focus, and an item is selected
                frmView.NotesData = appData 'contains the datset
                frmView.LblTitle.Text = lvwNotes.FocusedItem.Text

                frmView.KeyValue = iKey
                If Not IsNothing(drow) Then
                    If Not IsDBNull(drow("desc")) Then frmView.txtDesc.Text = CType(drow("desc"), String)
                    If Not IsDBNull(drow("datetime")) Then
                        frmView.LblDateTime.Text = CType(drow("datetime"), String)
                    Else
                        frmView.LblDateTime.Text = String.Empty
                    End If
                End If
                If frmView.ShowDialog() = DialogResult.Yes Then AddRecord("Edit")
            Catch ex As Exception
                MessageBox.Show(ex.Message, AppName, MessageBoxButtons.OK, MessageBoxIcon.Warning, MessageBoxDefaultButton.Button1)
            End Try
        End If
        frmView.Close()
        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
        lvwNotes.Focus()
    End Sub

    ''' <summary>
    ''' Passes the body of an intercepted SMS to ProcessMessage, and shows any failure in a message
    ''' box.
    ''' </summary>
    Private Sub mInterceptor_MessageReceived(ByVal sender As Object, ByVal e As Microsoft.WindowsMobile.PocketOutlook.MessageInterception.MessageInterceptorEventArgs)

        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor
        Try
            Dim sMessageStr As String

            ' You can read some properties of the intercepted message
            Dim message As Microsoft.WindowsMobile.PocketOutlook.SmsMessage = CType(e.Message, Microsoft.WindowsMobile.PocketOutlook.SmsMessage)
            sMessageStr = message.Body
            ProcessMessage(sMessageStr)

        Catch ex As Exception
            MessageBox.Show("Error in Interceptor:" & ex.Message, AppName)
        End Try
        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
    End Sub


    ''' <summary>
    ''' Turns the text after C_SMSKeyword, up to the first "!!", into a note whose fields are
    ''' separated by "|" in the order title, description, date, category, importance. Missing or
    ''' invalid fields keep the defaults set when the record is created.
    ''' </summary>
    Private Sub ProcessMessage(ByVal sMessageStr As String)
        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor
        Dim sNote As String
        Dim Data() As String
        Dim Ind As Integer
        Dim noteRecord As NotesRecord
        Try
            'To convert the intercepted message into Notes format
            sNote = sMessageStr.Substring(InStr(sMessageStr, _
                             C_SMSKeyword, CompareMethod.Text) + Len(C_SMSKeyword) - 1).Trim()
            ' With no "!!" in the text, IndexOf gives -1, Substring throws, and the outer Catch
            ' drops the whole message.
            sNote = sNote.Substring(0, sNote.IndexOf("!!"))
            noteRecord = New NotesRecord(0, "", "", -1, DateAndTime.Now, Priority.Normal)
            Data = sNote.Split("|")
            Try
                For Ind = 0 To Data.Length - 1
                    ' Removes at most one quote from each end of a field.
                    If Data(Ind).StartsWith(Chr(34)) Then Data(Ind) = Data(Ind).Remove(0, 1)
                    If Data(Ind).EndsWith(Chr(34)) Then Data(Ind) = Data(Ind).Remove(Data(Ind).Length - 1, 1)
                    Select Case Ind
                        Case 0
                            noteRecord.Title = Data(Ind).Trim()
                        Case 1
                            noteRecord.Desc = Data(Ind).Trim()
                        Case 2
                            If IsDate(Data(Ind)) = True Then noteRecord.DateAndTime = CDate(Data(Ind))
                        Case 3
                            ' A numeric category is kept only if that id exists; a name is looked
                            ' up instead and becomes -1 when unknown.
                            If IsNumeric(Data(Ind)) Then
                                If GetCategoryName(Data(Ind)) <> "Undefined" Then noteRecord.Category = Val(Data(Ind))
                            Else
                                noteRecord.Category = GetCategoryId(Data(Ind))
                            End If
                        Case 4
                            ' A numeric importance is kept only if GetPriority knows it; otherwise
                            ' the name is converted with GetPriorityValue.
                            If IsNumeric(Data(Ind)) Then
                                If GetPriority(Data(Ind)) <> String.Empty Then
                                    noteRecord.Importance = Val(Data(Ind))
                                End If
                            Else
                                noteRecord.Importance = GetPriorityValue(Data(Ind))
                            End If
                    End Select

                Next

                appData.Add(noteRecord, False)
                ' The note is shown with the SMS icon rather than its importance icon.
                AddListItem(noteRecord, miEmailIcon)
            Catch ex As Exception
            End Try
            ' Runs even when the inner Catch skipped the add, so a bad field still leads to a save
            ' and a menu refresh.
            appData.SaveFile()
            EnableMenus()

        Catch ex As Exception
        End Try

        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default

    End Sub

#End Region


#Region "sms sending code"
    ''' <summary>
    ''' Hands the focused note's record, found by its key, to InputForm; the dialog's result is not
    ''' used here.
    ''' </summary>
    Private Sub mnuSendTextMessage_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuSendTextMessage.Click

        If Not IsNothing(lvwNotes.FocusedItem) Then
            Dim frmInput As New InputForm(Me)
            frmInput.NoteRecord = CType(appData.GetNoteRecord(CType(Val(lvwNotes.FocusedItem.SubItems(1).Text), Integer)), NotesRecord)
            If frmInput.ShowDialog() = DialogResult.OK Then
            End If

        Else
            MessageBox.Show("Please select a note to send as Text Message/SMS!", AppName, MessageBoxButtons.OK, MessageBoxIcon.Warning, MessageBoxDefaultButton.Button1)
        End If
        lvwNotes.Focus()
    End Sub

#End Region

    ''' <summary>
    ''' Edit, Duplicate, Delete and Send need at least one note in the list. Export is also enabled
    ''' when the list is empty but the store still has notes hidden by the current filter. Errors,
    ''' such as appData not being loaded yet, are ignored.
    ''' </summary>
    Private Sub EnableMenus()
        Dim mEnable As Boolean = False
        Try
            If lvwNotes.Items.Count > 0 Then mEnable = True
            mnuMenuEdit.Enabled = mEnable
            mnuMenuDuplicate.Enabled = mEnable
            mnuMenuDelete.Enabled = mEnable
            mnuSendTextMessage.Enabled = mEnable

            Dim iCount As Integer = appData.GetCount()
            If lvwNotes.Items.Count = 0 AndAlso iCount > 0 Then mEnable = True
            mnuExport.Enabled = mEnable
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Runs InitializeControls once, after the data has loaded, then stops the timer.
    ''' </summary>
    Private Sub Timer1_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        If Not IsNothing(appData) Then
            InitializeControls()
            Timer1.Enabled = False
        End If
    End Sub

    Private Sub MnuHelp_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MnuHelp.Click
        ' Opens the help page kept in the application folder.
        ExecuteApp(AppPath & "\help_main.html")
    End Sub

    ''' <summary>
    ''' Reloads the data file and rebuilds the categories; the reselection fires
    ''' SelectedIndexChanged, which reloads the list. If the reload fails, GetData has already
    ''' reported the error, and the view is left unchanged.
    ''' </summary>
    Private Sub MnuRefresh_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MnuRefresh.Click
        If GetData() = False Then Exit Sub
        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor
        RefreshCategories()
        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
    End Sub
End Class
