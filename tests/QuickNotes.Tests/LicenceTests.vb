Imports QuickNotes

''' <summary>
''' The trial check and registration (jobs 1 and 17), the registry that they rest on, and Help (16).
''' </summary>
Public Class LicenceTests
    ''' <summary>
    ''' Writes the trial start as the date daysAgo days before today, formatted as a short date and
    ''' passed through Encrypt, into the "Options" setting that ValidateKey reads; for example,
    ''' StoreTrialStart(10) stores the date ten days back.
    ''' </summary>
    Private Shared Sub StoreTrialStart(ByVal daysAgo As Integer)
        WriteSetting("Options", Encrypt(FormatDateTime(Date.Now.Date.AddDays(-daysAgo), DateFormat.ShortDate)))
    End Sub

    ''' <summary>
    ''' With no "Options" setting stored yet, ValidateKey must return the whole 30 days and leave
    ''' today's date, encrypted, under "Options"; the test decrypts and parses that value to check
    ''' it.
    ''' </summary>
    <Fact>
    Public Sub AFirstStartStoresTheTrialDateAndGivesTheWholeTrial()
        OnPhone(Nothing,
            Sub()
                Assert.Equal("30", ValidateKey())
                Assert.Equal(Date.Now.Date, CDate(Decrypt(ReadSetting("Options"))))
            End Sub)
    End Sub

    ''' <summary>
    ''' Each write replaces the one setting before the next check. A start 10 days back leaves 30 −
    ''' 10 = 20 days, so "20". A start 31 days back is past the 30 days, so "Expired". A value that
    ''' does not decrypt to a date gives "NotValid".
    ''' </summary>
    <Fact>
    Public Sub TheTrialCountsDownFromItsDateAndExpires()
        OnPhone(Nothing,
            Sub()
                StoreTrialStart(10)
                Assert.Equal("20", ValidateKey())
                StoreTrialStart(31)
                Assert.Equal("Expired", ValidateKey())
                WriteSetting("Options", "ABCDEF")
                Assert.Equal("NotValid", ValidateKey())
            End Sub)
    End Sub

    ''' <summary>
    ''' The key is closed and opened again between the set and the get, so the read shows that the
    ''' value was kept by the store and not only by the open handle; a name never set reads back as
    ''' an empty string.
    ''' </summary>
    <Fact>
    Public Sub AValueSetIsReadBackAfterTheKeyIsClosedAndOpenedAgain()
        OnPhone(Nothing,
            Sub()
                Dim hKey As Integer = RegistryOpenKey(RegSettingsPath)
                Assert.True(RegistrySetValue(hKey, "SortField", "Importance"))
                Assert.True(RegistryCloseKey(hKey))
                hKey = RegistryOpenKey(RegSettingsPath)
                Assert.Equal("Importance", RegistryGetValue(hKey, "SortField"))
                Assert.Equal("", RegistryGetValue(hKey, "Missing"))
                RegistryCloseKey(hKey)
            End Sub)
    End Sub

    ''' <summary>
    ''' A start 40 days back is past the 30-day trial, so the About screen shows the expired text;
    ''' closing it without registering must dispose the main form before any note is listed, which
    ''' is why Milk never appears.
    ''' </summary>
    <Fact>
    Public Sub CancellingAboutOnAnExpiredTrialEndsTheStart()
        OnPhone(Note(1, "Milk"),
            Sub()
                StoreTrialStart(40)
                ' The handler is registered before StartProgram because the About screen opens
                ' during the start itself.
                Answer(Of About)(
                    Sub(a)
                        Assert.Contains("trial period is over", a.LblLicense.Text)
                        a.mnuClose.PerformClick()
                    End Sub)
                Dim main As MainForm = StartProgram()
                Assert.True(PumpUntil(Function() main.IsDisposed))
                Assert.Empty(Titles(main))
            End Sub)
    End Sub

    ''' <summary>
    ''' 25 days used leaves 30 − 25 = 5, shown as "5 of 30 days left". Register is pressed first
    ''' with the key box empty and then with a wrong key; each press gives one "Please enter a valid
    ''' key!" message, answered by the two queued OKs. Close lets the start go on because the trial
    ''' still runs, so Milk is listed.
    ''' </summary>
    <Fact>
    Public Sub AboutRefusesAnEmptyAndAWrongKeyAndStoresNothing()
        OnPhone(Note(1, "Milk"),
            Sub()
                StoreTrialStart(25)
                ' Read before the dialog so that the later comparison shows the refused keys wrote
                ' nothing to "Options".
                Dim stored As String = ReadSetting("Options")
                Answer(Of About)(
                    Sub(a)
                        Assert.Contains("5 of 30 days left", a.LblLicense.Text)
                        a.mnuRegister.PerformClick()
                        a.TxtKey.Text = "1A2B3C4D"
                        a.mnuRegister.PerformClick()
                        a.mnuClose.PerformClick()
                    End Sub)
                AnswerMessage(DialogResult.OK)
                AnswerMessage(DialogResult.OK)
                Dim main As MainForm = StartProgram()

                Assert.Equal({"Please enter a valid key!", "Please enter a valid key!"}, Messages)
                Assert.Equal(stored, ReadSetting("Options"))
                Assert.Equal({"Milk"}, Titles(main))
            End Sub)
    End Sub

    ''' <summary>
    ''' The test writes a shell script that appends its first argument to opened.txt, marks it
    ''' executable with chmod and names it in WINMOBILE_OPENER, so each page the program asks to
    ''' open is recorded as one line.
    ''' </summary>
    <Fact>
    Public Sub HelpOpensThePageOfItsScreenWithTheOpener()
        OnPhone(Nothing,
            Sub()
                Dim opened As String = Path.Combine(Home, "opened.txt")
                Dim opener As String = Path.Combine(Home, "opener.sh")
                File.WriteAllText(opener, "#!/bin/sh" & vbLf & "echo ""$1"" >> " & opened & vbLf)
                Process.Start("chmod", "+x " & opener).WaitForExit()
                Environment.SetEnvironmentVariable("WINMOBILE_OPENER", opener)
                Dim main As MainForm = StartProgram()
                ' Help on the main screen must open help_main.html. In Options, mnuMenu must leave
                ' DialogResult at None, so the dialog stays open. Help there opens options.html
                ' before Cancel closes the dialog.
                main.MnuHelp.PerformClick()
                Answer(Of Options)(
                    Sub(o)
                        o.mnuMenu.PerformClick()
                        Assert.Equal(DialogResult.None, o.DialogResult)
                        o.mnuHelp.PerformClick()
                        o.mnuCancel.PerformClick()
                    End Sub)
                main.mnuOptions.PerformClick()
                ' Cleared so that later tests in the same process do not open pages through this
                ' script.
                Environment.SetEnvironmentVariable("WINMOBILE_OPENER", Nothing)

                ' The opener runs as a separate process, so the test pumps until both lines exist
                ' and then checks that they name the two pages under AppPath, in the order
                ' pressed.
                Assert.True(PumpUntil(Function() File.Exists(opened) AndAlso File.ReadAllLines(opened).Length = 2))
                Assert.Equal({Path.Combine(AppPath, "help_main.html"), Path.Combine(AppPath, "options.html")}, File.ReadAllLines(opened))
            End Sub)
    End Sub
End Class
