Imports QuickNotes

''' <summary>
''' Jobs 3 to 8: add, edit, duplicate, view, delete the selected note, delete all shown.
''' </summary>
Public Class NoteTests
    ''' <summary>
    ''' Category entries with key 1 for Home and key 2 for Work; most tests here put them before
    ''' their notes in the data file.
    ''' </summary>
    Private Shared ReadOnly Categories As String = Cat(1, "Home") & Cat(2, "Work")

    ''' <summary>
    ''' The filter lists All, Home, Work, so index 2 is Work. The new note's form must start in that
    ''' category with Normal importance. After saving, the list icon index equals the Priority
    ''' chosen, and the stored row holds category 2 and importance 2 for High (the edit test shows
    ''' Low stored as 0).
    ''' </summary>
    <Fact>
    Public Sub AddSavesTheNoteInTheCategoryShownAndListsItWithItsImportanceIcon()
        OnPhone(Categories & Note(1, "Milk", 1),
            Sub()
                Dim main As MainForm = StartProgram()
                main.CboCategory.SelectedIndex = 2
                ' The handler is set up before the click that opens the form, so it is ready when
                ' the form shows.
                Answer(Of EditForm)(
                    Sub(d)
                        Assert.Equal("Work", d.CboCategory.Text)
                        Assert.Equal("Normal", d.CboImportance.Text)
                        d.txtTitle.Text = "Report"
                        d.txtDesc.Text = "Due Friday"
                        d.CboImportance.SelectedIndex = Priority.High
                        d.mnuSave.PerformClick()
                    End Sub)
                main.mnuAdd.PerformClick()

                Assert.Equal(Priority.High, main.lvwNotes.Items.Cast(Of ListViewItem).Single(Function(li) li.Text = "Report").ImageIndex)
                Dim row As DataRow = StoredNotes().Single(Function(r) r("title") = "Report")
                Assert.Equal({"Due Friday", "2", "2"}, {row("desc"), row("category").ToString(), row("importance").ToString()})
            End Sub)
    End Sub

    ''' <summary>
    ''' Because the partial note is not loaded, the file after the save holds Tea alone.
    ''' </summary>
    <Fact>
    Public Sub AddAfterAStartOnAHalfWrittenDataFileSavesTheNote()
        ' The data file was cut off in the middle of a note, as when the power fails while it is written.
        OnPhone(Categories & "<ApplicationData><key>1</key><title>Mi",
            Sub()
                Dim main As MainForm = StartProgram()
                Answer(Of EditForm)(
                    Sub(d)
                        d.txtTitle.Text = "Tea"
                        d.mnuSave.PerformClick()
                    End Sub)
                main.mnuAdd.PerformClick()
                Assert.Equal({"Tea"}, StoredNotes().Select(Function(r) r("title")))
            End Sub)
    End Sub

    ''' <summary>
    ''' Cancelling the form must leave both the list and the data file with only Milk.
    ''' </summary>
    <Fact>
    Public Sub CancelledAddSavesNothing()
        OnPhone(Categories & Note(1, "Milk", 1),
            Sub()
                Dim main As MainForm = StartProgram()
                Answer(Of EditForm)(
                    Sub(d)
                        d.txtTitle.Text = "Report"
                        d.mnuCancel.PerformClick()
                    End Sub)
                main.mnuAdd.PerformClick()
                Assert.Equal({"Milk"}, Titles(main))
                Assert.Single(StoredNotes())
            End Sub)
    End Sub

    ''' <summary>
    ''' Milk starts in category 1 (Home) with importance 2 (High), and the form must show exactly
    ''' these values. After the save, the title and importance change (Low stored as 0) while the
    ''' description and category stay. The row count remains 2, so an edit replaces the note instead
    ''' of adding one.
    ''' </summary>
    <Fact>
    Public Sub EditFillsTheFormFromTheFocusedNoteAndSavesTheChange()
        OnPhone(Categories & Note(1, "Milk", 1, 2, desc:="Two litres") & Note(2, "Report", 2),
            Sub()
                Dim main As MainForm = StartProgram()
                FocusNote(main, "Milk")
                Answer(Of EditForm)(
                    Sub(d)
                        Assert.Equal({"Milk", "Two litres", "Home", "High"}, {d.txtTitle.Text, d.txtDesc.Text, d.CboCategory.Text, d.CboImportance.Text})
                        d.txtTitle.Text = "Oat milk"
                        d.CboImportance.SelectedIndex = Priority.Low
                        d.mnuSave.PerformClick()
                    End Sub)
                main.mnuMenuEdit.PerformClick()

                Assert.Equal({"Oat milk", "Report"}, Titles(main))
                Assert.Equal(Priority.Low, main.lvwNotes.Items(0).ImageIndex)
                Dim rows As DataRow() = StoredNotes()
                Assert.Equal({"Oat milk", "Two litres", "1", "0"}, {rows(0)("title"), rows(0)("desc"), rows(0)("category").ToString(), rows(0)("importance").ToString()})
                Assert.Equal(2, rows.Length)
            End Sub)
    End Sub

    ''' <summary>
    ''' With the filter on Home, index 1 in the edit form's category box stores category 2, since
    ''' that box starts at Home and has no All entry. The moved note leaves the Home list, so only
    ''' Bread remains.
    ''' </summary>
    <Fact>
    Public Sub AnEditThatMovesTheNoteOutOfTheCategoryShownTakesItOffTheList()
        OnPhone(Categories & Note(1, "Milk", 1) & Note(2, "Bread", 1),
            Sub()
                Dim main As MainForm = StartProgram()
                main.CboCategory.SelectedIndex = 1
                FocusNote(main, "Milk")
                Answer(Of EditForm)(
                    Sub(d)
                        d.CboCategory.SelectedIndex = 1
                        d.mnuSave.PerformClick()
                    End Sub)
                main.mnuMenuEdit.PerformClick()
                Assert.Equal({"Bread"}, Titles(main))
                Assert.Equal(2, StoredNotes()(0)("category"))
            End Sub)
    End Sub

    ''' <summary>
    ''' The form opens filled from Milk. Saving adds a second row under the next key, 2, with the
    ''' same description, category 1 and importance 2, so the list shows Milk twice.
    ''' </summary>
    <Fact>
    Public Sub DuplicateSavesACopyOfTheFocusedNoteAsANewNote()
        OnPhone(Categories & Note(1, "Milk", 1, 2, desc:="Two litres"),
            Sub()
                Dim main As MainForm = StartProgram()
                FocusNote(main, "Milk")
                Answer(Of EditForm)(
                    Sub(d)
                        Assert.Equal({"Milk", "Two litres", "Home"}, {d.txtTitle.Text, d.txtDesc.Text, d.CboCategory.Text})
                        d.mnuSave.PerformClick()
                    End Sub)
                main.mnuMenuDuplicate.PerformClick()

                Assert.Equal({"Milk", "Milk"}, Titles(main))
                Dim rows As DataRow() = StoredNotes()
                Assert.Equal({1, 2}, rows.Select(Function(r) CInt(r("key"))))
                Assert.Equal({"Two litres", "1", "2"}, {rows(1)("desc"), rows(1)("category").ToString(), rows(1)("importance").ToString()})
            End Sub)
    End Sub

    ''' <summary>
    ''' The notes list in the order Apples, Bread, Cheese. From Bread, F9 moves on to Cheese, and
    ''' mnuNext at the last note stays on Cheese. F8 and then mnuPrevious go back two steps, Cheese
    ''' to Bread to Apples. Apples was stored with day 3, so the shown date has day 3. Edit then
    ''' opens the note shown, Apples, not Bread, the note focused in the list.
    ''' </summary>
    <Fact>
    Public Sub ViewShowsTheNoteAndWalksTheListThenEditsTheNoteShown()
        OnPhone(Categories & Note(1, "Apples", desc:="red", day:=3) & Note(2, "Bread", desc:="rye") & Note(3, "Cheese", desc:="brie"),
            Sub()
                Dim main As MainForm = StartProgram()
                FocusNote(main, "Bread")
                Answer(Of ViewForm)(
                    Sub(v)
                        Assert.Equal({"Bread", "rye"}, {v.LblTitle.Text, v.txtDesc.Text})
                        PressKey(v.txtDesc, Keys.F9)
                        Assert.Equal({"Cheese", "brie"}, {v.LblTitle.Text, v.txtDesc.Text})
                        v.mnuNext.PerformClick()
                        Assert.Equal("Cheese", v.LblTitle.Text)
                        PressKey(v.txtDesc, Keys.F8)
                        v.mnuPrevious.PerformClick()
                        Assert.Equal({"Apples", "red", "3"}, {v.LblTitle.Text, v.txtDesc.Text, CDate(v.LblDateTime.Text).Day.ToString()})
                        v.mnuEdit.PerformClick()
                    End Sub)
                Answer(Of EditForm)(
                    Sub(d)
                        Assert.Equal("Apples", d.txtTitle.Text)
                        d.txtTitle.Text = "Green apples"
                        d.mnuSave.PerformClick()
                    End Sub)
                ' Enter on the list opens the view. Both handlers are registered before this
                ' because the edit form opens from inside the view.
                PressKey(main.lvwNotes, Keys.Enter)

                Assert.Equal("Green apples", StoredNotes()(0)("title"))
                Assert.Equal({"Green apples", "Bread", "Cheese"}, Titles(main))
            End Sub)
    End Sub

    ''' <summary>
    ''' Answering No keeps both notes stored; answering Yes removes only the focused note from the
    ''' list and from the file.
    ''' </summary>
    <Fact>
    Public Sub DeleteSelectedRemovesTheNoteOnlyWhenConfirmed()
        OnPhone(Categories & Note(1, "Milk") & Note(2, "Bread"),
            Sub()
                Dim main As MainForm = StartProgram()
                FocusNote(main, "Milk")
                AnswerMessage(DialogResult.No)
                main.mnuDeleteSelected.PerformClick()
                Assert.Equal(2, StoredNotes().Length)

                AnswerMessage(DialogResult.Yes)
                main.mnuDeleteSelected.PerformClick()
                Assert.Equal({"Bread"}, Titles(main))
                Assert.Equal({"Bread"}, StoredNotes().Select(Function(r) r("title")))
            End Sub)
    End Sub

    ''' <summary>
    ''' Under All, delete-all asks two questions. Yes then No keeps both notes. Yes twice empties
    ''' the list and the file. Messages(3) is the fourth message shown, the second question of the
    ''' second round, and it must mention a backup.
    ''' </summary>
    <Fact>
    Public Sub DeleteAllUnderAllEmptiesTheFileAfterTwoConfirmations()
        OnPhone(Categories & Note(1, "Milk", 1) & Note(2, "Report", 2),
            Sub()
                Dim main As MainForm = StartProgram()
                AnswerMessage(DialogResult.Yes)
                AnswerMessage(DialogResult.No)
                main.mnuMenuDeleteAll.PerformClick()
                Assert.Equal(2, StoredNotes().Length)

                AnswerMessage(DialogResult.Yes)
                AnswerMessage(DialogResult.Yes)
                main.mnuMenuDeleteAll.PerformClick()
                Assert.Contains("backup", Messages(3))
                Assert.Empty(Titles(main))
                Assert.Empty(StoredNotes())
            End Sub)
    End Sub

    ''' <summary>
    ''' Down and then Enter in the filter move from All to Home. The two Yes answers then delete
    ''' only the Home notes, Milk and Bread, leaving the shown list empty and Report in the file.
    ''' </summary>
    <Fact>
    Public Sub DeleteAllUnderACategoryDeletesOnlyItsNotes()
        OnPhone(Categories & Note(1, "Milk", 1) & Note(2, "Report", 2) & Note(3, "Bread", 1),
            Sub()
                Dim main As MainForm = StartProgram()
                TypeKeys(main.CboCategory, "{DOWN}{ENTER}")
                AnswerMessage(DialogResult.Yes)
                AnswerMessage(DialogResult.Yes)
                main.mnuMenuDeleteAll.PerformClick()
                Assert.Empty(Titles(main))
                Assert.Equal({"Report"}, StoredNotes().Select(Function(r) r("title")))
            End Sub)
    End Sub
End Class
