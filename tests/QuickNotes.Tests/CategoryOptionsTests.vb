Imports QuickNotes

''' <summary>
''' Jobs 10 and 11: managing categories, and the options.
''' </summary>
Public Class CategoryOptionsTests
    <Fact>
    Public Sub CategoriesAreAddedRenamedAndDeletedWithTheirNotesMovedToUndefined()
        OnPhone(Cat(1, "Home") & Cat(2, "Work") & Note(1, "Milk", 1) & Note(2, "Report", 2),
            Sub()
                Dim main As MainForm = StartProgram()
                ' Queued before mnuCategories is clicked below, because that click does not return
                ' until the dialog closes; the harness's timer answers the dialog from the message
                ' loop.
                Answer(Of Category)(
                    Sub(c)
                        ' The steps expect the first Save to open an empty entry for a new name
                        ' without any message, and the second Save to add Garden.
                        c.mnuSave.PerformClick()
                        c.TxtCategory.Text = "Garden"
                        c.mnuSave.PerformClick()
                        FocusItem(c.ListCategories, "Work")
                        c.mnuEdit.PerformClick()
                        Assert.Equal("Work", c.TxtCategory.Text)
                        c.TxtCategory.Text = "Office"
                        c.mnuSave.PerformClick()
                        c.mnuClose.PerformClick()
                    End Sub)
                main.mnuCategories.PerformClick()
                ' Names between All and Undefined come out sorted, so the renamed Office lands
                ' after Home.
                Assert.Equal({"All", "Garden", "Home", "Office", "Undefined"}, CategoryNames(main.CboCategory))

                Answer(Of Category)(
                    Sub(c)
                        FocusItem(c.ListCategories, "Home")
                        c.mnuDelete.PerformClick()
                        c.mnuClose.PerformClick()
                    End Sub)
                ' Answers the confirmation that Delete asks for. It is queued behind the Category
                ' answer because Delete opens it while that dialog is still shown.
                AnswerMessage(DialogResult.Yes)
                main.mnuCategories.PerformClick()

                Assert.Equal({"All", "Garden", "Office", "Undefined"}, CategoryNames(main.CboCategory))
                ' Once Home is gone, index 3 is Undefined: All, Garden, Office, Undefined.
                main.CboCategory.SelectedIndex = 3
                Assert.Equal({"Milk"}, Titles(main))
                ' Rows in key order: Milk, which was in Home, now stores -1, and Report keeps id 2
                ' through the rename to Office.
                Assert.Equal({"-1", "2"}, StoredNotes().Select(Function(r) r("category").ToString()))
            End Sub)
    End Sub

    <Fact>
    Public Sub AnEmptyOrRepeatedCategoryNameIsRefused()
        OnPhone(Cat(1, "Home") & Cat(2, "Work"),
            Sub()
                Dim main As MainForm = StartProgram()
                Answer(Of Category)(
                    Sub(c)
                        c.mnuSave.PerformClick()
                        ' A name that is blank once trimmed is refused, and so is " Home ", which
                        ' matches Home after trimming; each refusal is one of the three OK message
                        ' boxes.
                        c.TxtCategory.Text = "  "
                        c.mnuSave.PerformClick()
                        c.TxtCategory.Text = " Home "
                        c.mnuSave.PerformClick()
                        ' This Close is expected to leave the refused entry without closing the
                        ' dialog, since the list is used again afterwards; the two Closes at the
                        ' end leave the edit and then close the dialog.
                        c.mnuClose.PerformClick()
                        FocusItem(c.ListCategories, "Work")
                        c.mnuEdit.PerformClick()
                        c.TxtCategory.Text = "Home"
                        ' Renaming Work to a name that already exists is refused too, which gives
                        ' the third message.
                        c.mnuSave.PerformClick()
                        c.mnuClose.PerformClick()
                        c.mnuClose.PerformClick()
                    End Sub)
                AnswerMessage(DialogResult.OK)
                AnswerMessage(DialogResult.OK)
                AnswerMessage(DialogResult.OK)
                main.mnuCategories.PerformClick()

                Assert.Equal({"Please enter a name for new category!", "Category name already exists!", "Category name already exists!"}, Messages)
                Assert.Equal({"All", "Home", "Work", "Undefined"}, CategoryNames(main.CboCategory))
            End Sub)
    End Sub

    Private Shared Sub SetOptions(ByVal main As MainForm, ByVal font As FontSize, ByVal sortField As String, ByVal sort As SortType)
        Answer(Of Options)(
            Sub(o)
                ' The combo indexes are the enum values less one. With Large and Desc the settings
                ' then hold 3 and 2, as the last check of the next test reads.
                o.CboFont.SelectedIndex = font - 1
                o.CboSort.SelectedItem = sortField
                o.CboSortType.SelectedIndex = sort - 1
                ' Enter is typed into each box through the display's event queue, as a key from
                ' the user would arrive, before Done is clicked.
                For Each box As ComboBox In {o.CboFont, o.CboSort, o.CboSortType}
                    TypeKeys(box, "{ENTER}")
                Next
                o.mnuDone.PerformClick()
            End Sub)
        main.mnuOptions.PerformClick()
    End Sub

    <Fact>
    Public Sub OptionsSortTheListSetItsFontAndAreReadAtTheNextStart()
        ' Keys give A, B, C; the days 2, 3, 1 and importance 0, 2, 1 make each sort give a
        ' different order.
        OnPhone(Note(1, "A", day:=2, importance:=0) & Note(2, "B", day:=3, importance:=2) & Note(3, "C", day:=1, importance:=1),
            Sub()
                Dim main As MainForm = StartProgram()
                Assert.Equal({"A", "B", "C"}, Titles(main))
                SetOptions(main, FontSize.Large, "Date", SortType.Desc)
                ' Date descending gives B (day 3), A (day 2), C (day 1). Importance ascending,
                ' below, gives A (0), C (1), B (2).
                Assert.Equal({"B", "A", "C"}, Titles(main))
                Assert.Equal(13, main.lvwNotes.Font.Size)
                SetOptions(main, FontSize.Small, "Importance", SortType.Asc)
                Assert.Equal({"A", "C", "B"}, Titles(main))
                Assert.Equal(9, main.lvwNotes.Font.Size)
                SetOptions(main, FontSize.Large, "Title", SortType.Desc)
                Assert.Equal({"C", "B", "A"}, Titles(main))
                Assert.Equal({"3", "2", "Title"}, {ReadSetting("FontSize"), ReadSetting("SortType"), ReadSetting("SortField")})
            End Sub,
            Sub()
                ' The second body gets a new thread and a new MainForm but the same phone folder
                ' and data file, so only stored settings can carry the title order and the 13
                ' point font over.
                Dim main As MainForm = StartProgram()
                Assert.Equal({"C", "B", "A"}, Titles(main))
                Assert.Equal(13, main.lvwNotes.Font.Size)
            End Sub)
    End Sub
End Class
