Imports QuickNotes

''' <summary>
''' Jobs 1, 2, 9 and 18: start, exit, the category filter and refresh.
''' </summary>
Public Class StartTests
    ''' <summary>
    ''' The registry names a data file whose path is longer than 128 characters, and its lock says
    ''' "desktop". That gives one message, answered OK, and the start goes on. The notes list sorted
    ''' by title, an Undefined entry follows the categories, and the lock is claimed as "device".
    ''' </summary>
    <Fact>
    Public Sub StartListsTheNotesOfTheDataFileThatTheRegistryNamesAndClaimsTheLock()
        OnPhone(Nothing,
            Sub()
                Dim other As String = Path.Combine(Home, "Elsewhere in a folder whose path is longer than a hundred and twenty-eight characters.xml")
                File.WriteAllText(other, "<MyNotes>" & Cat(1, "Home") & Note(1, "Milk", 1) & Note(2, "Bills") & "</MyNotes>")
                WriteSetting("DataFilePath", other)
                WriteSetting("FileLock", "desktop")
                AnswerMessage(DialogResult.OK)

                Dim main As MainForm = StartProgram()

                Assert.Contains("open in your desktop", Messages.Single())
                Assert.Equal({"All", "Home", "Undefined"}, CategoryNames(main.CboCategory))
                Assert.Equal({"Bills", "Milk"}, Titles(main))
                Assert.Equal("device", ReadSetting("FileLock"))
            End Sub)
    End Sub

    ''' <summary>
    ''' Exit must store the filter index 2, column widths as a width of three or more digits
    ''' followed by two zero widths, the default data file path, and an empty lock. The second start
    ''' reads these back, showing Work and only its note, Report.
    ''' </summary>
    <Fact>
    Public Sub ExitWritesTheSettingsThatTheNextStartReads()
        OnPhone(Cat(1, "Home") & Cat(2, "Work") & Note(1, "Milk", 1) & Note(2, "Report", 2),
            Sub()
                Dim main As MainForm = StartProgram()
                main.CboCategory.SelectedIndex = 2
                main.mnuMenuExit.PerformClick()

                Assert.Equal("2", ReadSetting("SelectedCategory"))
                Assert.Matches("^\d{3,}:000:000$", ReadSetting("ColWidth"))
                Assert.Equal(Common.xmlApplicationData, ReadSetting("DataFilePath"))
                Assert.Equal("", ReadSetting("FileLock"))
            End Sub,
            Sub()
                Dim main As MainForm = StartProgram()
                Assert.Equal("Work", main.CboCategory.Text)
                Assert.Equal({"Report"}, Titles(main))
            End Sub)
    End Sub

    ''' <summary>
    ''' Undefined, index 3, lists the notes whose category is -1 or -7, keys with no matching
    ''' category. All, index 0, lists every note, sorted by title.
    ''' </summary>
    <Fact>
    Public Sub TheFilterShowsOneCategoryTheUndefinedNotesOrAll()
        OnPhone(Cat(1, "Home") & Cat(2, "Work") & Note(1, "Milk", 1) & Note(2, "Report", 2) & Note(3, "Loose", -1) & Note(4, "Lost", -7),
            Sub()
                Dim main As MainForm = StartProgram()
                Assert.Equal({"All", "Home", "Work", "Undefined"}, CategoryNames(main.CboCategory))
                main.CboCategory.SelectedIndex = 1
                Assert.Equal({"Milk"}, Titles(main))
                main.CboCategory.SelectedIndex = 3
                Assert.Equal({"Loose", "Lost"}, Titles(main))
                main.CboCategory.SelectedIndex = 0
                Assert.Equal({"Loose", "Lost", "Milk", "Report"}, Titles(main))
            End Sub)
    End Sub

    ''' <summary>
    ''' The file is rewritten on disk behind the running program. Refresh must read it again, adding
    ''' Work to the filter and Report to the list.
    ''' </summary>
    <Fact>
    Public Sub RefreshReadsTheDataFileChangedOnDisk()
        OnPhone(Cat(1, "Home") & Note(1, "Milk", 1),
            Sub()
                Dim main As MainForm = StartProgram()
                File.WriteAllText(Common.xmlApplicationData, "<MyNotes>" & Cat(1, "Home") & Cat(2, "Work") & Note(1, "Milk", 1) & Note(2, "Report", 2) & "</MyNotes>")
                main.MnuRefresh.PerformClick()
                Assert.Equal({"All", "Home", "Work", "Undefined"}, CategoryNames(main.CboCategory))
                Assert.Equal({"Milk", "Report"}, Titles(main))
            End Sub)
    End Sub
End Class
