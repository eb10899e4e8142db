Imports QuickNotes

''' <summary>
''' Jobs 12 and 13: import and export CSV files through FrmFileDialog.
''' </summary>
Public Class FileTests
    <Fact>
    Public Sub ImportAddsTheNotesOfACsvFileWithTheirCategoriesAndImportance()
        OnPhone(Cat(1, "Home") & Note(1, "Milk", 1),
            Sub()
                ' Each record holds title, description, date, category name and importance word.
                ' The second has commas inside quotes and names Sports, which is no category; the
                ' third has a line break inside a quoted field.
                Dim csv As String = Path.Combine(Home, "old.csv")
                File.WriteAllText(csv,
                    """Call Ann"",""About the party"",""2026-12-01 10:00:00"",""Home"",""High""" & vbLf &
                    """Gym, pool"",""Leg day, then swim"",""2026-12-02 08:00:00"",""Sports"",""Low""" & vbLf &
                    """Plan"",""step one" & vbLf & "step two"",""2026-12-03 09:00:00"",""Home"",""Normal""" & vbLf)
                Dim main As MainForm = StartProgram()
                Answer(Of FrmFileDialog)(
                    Sub(d)
                        Assert.Equal("Open", d.mnuAction.Text)
                        ' A rooted path with no extension: the dialog adds .csv, and Path.Combine
                        ' returns the rooted name rather than a path in the documents folder,
                        ' giving old.csv in Home.
                        d.TxtFileName.Text = Path.Combine(Home, "old")
                        d.mnuAction.PerformClick()
                    End Sub)
                main.mnuImport.PerformClick()

                ' The Progress form is still open after the import and reports how many records
                ' were added.
                Assert.Equal("3 records imported successfully!", Application.OpenForms.OfType(Of Progress).Single().LblResult.Text)
                ' The list is sorted by title, so Milk, key 1, falls between the imported notes.
                Assert.Equal({"Call Ann", "Gym, pool", "Milk", "Plan"}, Titles(main))
                Dim rows As DataRow() = StoredNotes()
                ' Rows are in key order, so index 1 is Call Ann. Home maps to id 1 and High to 2,
                ' and the date keeps day 1.
                Assert.Equal({"About the party", "1", "2", "1"}, {rows(1)("desc"), rows(1)("category").ToString(), rows(1)("importance").ToString(), CDate(rows(1)("datetime")).Day.ToString()})
                ' No Sports category is created: the note stores -1 for Undefined, and Low gives
                ' 0.
                Assert.Equal({"Leg day, then swim", "-1", "0"}, {rows(2)("desc"), rows(2)("category").ToString(), rows(2)("importance").ToString()})
                ' The quoted line break comes back as CRLF in the stored description.
                Assert.Equal("step one" & vbCrLf & "step two", rows(3)("desc"))
            End Sub)
    End Sub

    <Fact>
    Public Sub ExportWritesEveryNoteToANewFileAndRefusesAnExistingOne()
        OnPhone(Cat(1, "Home") & Note(1, "Milk", 1, 2, desc:="Two litres") & Note(2, "Bills"),
            Sub()
                Dim main As MainForm = StartProgram()
                ' Only Home's notes are shown in the list, yet the export below must hold both
                ' notes.
                main.CboCategory.SelectedIndex = 1
                Answer(Of FrmFileDialog)(
                    Sub(d)
                        ' With the name empty, the message box is answered by the AnswerMessage
                        ' queued below, since the answer runs from the message loop; the dialog
                        ' then stays open for the name.
                        d.mnuAction.PerformClick()
                        d.TxtFileName.Text = Path.Combine(Home, "backup")
                        d.mnuAction.PerformClick()
                    End Sub)
                AnswerMessage(DialogResult.OK)
                main.mnuExport.PerformClick()

                Assert.Equal("Please enter a file name!", Messages(0))
                Dim target As String = Path.Combine(Home, "backup.csv")
                Dim lines As String() = File.ReadAllLines(target)
                Assert.Equal(2, lines.Length)
                ' Lines follow key order, Milk first, and the date between the fields is not
                ' checked. Importance 2 writes High, the default 1 writes Normal, and category -1
                ' writes Undefined.
                Assert.StartsWith("""Milk"",""Two litres"",""", lines(0))
                Assert.EndsWith(""",""Home"",""High""", lines(0))
                Assert.EndsWith(""",""Undefined"",""Normal""", lines(1))

                Answer(Of FrmFileDialog)(
                    Sub(d)
                        ' The name already ends in .csv, so no second extension is added and it
                        ' names the same file.
                        d.TxtFileName.Text = target
                        d.mnuAction.PerformClick()
                    End Sub)
                AnswerMessage(DialogResult.OK)
                main.mnuExport.PerformClick()
                ' The check reads Messages(1) because Messages gathers every box of the body; the
                ' refusal must leave the file as it was.
                Assert.StartsWith("File already exists!", Messages(1))
                Assert.Equal(lines, File.ReadAllLines(target))
            End Sub)
    End Sub
End Class
