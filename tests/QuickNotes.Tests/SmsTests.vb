Imports QuickNotes

''' <summary>
''' Jobs 14 and 15: sending a note as SMS, and receiving notes by SMS.
''' </summary>
Public Class SmsTests
    ''' <summary>
    ''' Returns the text of each file in sms/outbox, ordered by file name; the test reads sent(0)
    ''' and sent(1) in that order.
    ''' </summary>
    Private Shared Function Outbox() As String()
        Return Directory.GetFiles(Path.Combine(Home, "sms", "outbox")).OrderBy(Function(f) f).Select(Function(f) File.ReadAllText(f)).ToArray()
    End Function

    ''' <summary>
    ''' Puts one message body into sms/inbox under the given file name, creating the folder first if
    ''' it is not there.
    ''' </summary>
    Private Shared Sub Receive(ByVal name As String, ByVal body As String)
        Directory.CreateDirectory(Path.Combine(Home, "sms", "inbox"))
        File.WriteAllText(Path.Combine(Home, "sms", "inbox", name), body)
    End Sub

    ''' <summary>
    ''' True once no file is left in sms/inbox, meaning each received message has been taken.
    ''' </summary>
    Private Shared Function InboxEmpty() As Boolean
        Return Directory.GetFiles(Path.Combine(Home, "sms", "inbox")).Length = 0
    End Function

    ''' <summary>
    ''' Each contacts.txt line is a name followed by its numbers, split by semicolons. On the first
    ''' send, mnuAdd opens the contact picker, the two queued answers choose Ann and then her second
    ''' number, and 555 0102 lands in TxtInput. The second send uses a typed number with formatting
    ''' off.
    ''' </summary>
    <Fact>
    Public Sub ANoteIsSentToAContactsNumberFormattedForQuickNotesOrAsPlainText()
        OnPhone(Cat(1, "Home") & Note(1, "Milk", 1, 2, desc:="Two litres"),
            Sub()
                File.WriteAllText(Path.Combine(Home, "contacts.txt"), "Ann;555 0101;555 0102" & vbLf & "Bob;555 0200" & vbLf)
                Dim main As MainForm = StartProgram()
                FocusNote(main, "Milk")
                Answer(Of InputForm)(
                    Sub(f)
                        f.mnuAdd.PerformClick()
                        Assert.Equal("555 0102", f.TxtInput.Text)
                        f.mnuDone.PerformClick()
                    End Sub)
                AnswerContacts("Ann")
                AnswerContacts("555 0102")
                main.mnuSendTextMessage.PerformClick()

                Answer(Of InputForm)(
                    Sub(f)
                        f.TxtInput.Text = "555 0200"
                        f.ChkFormat.Checked = False
                        f.mnuDone.PerformClick()
                    End Sub)
                main.mnuSendTextMessage.PerformClick()

                Dim sent As String() = Outbox()
                ' The formatted text is "[quicknote]" followed by title, description, date,
                ' category key and importance joined by "|", ending in "!!"; the plain text is
                ' "title: description".
                Assert.Equal("To: 555 0102" & vbLf & "[quicknote]Milk|Two litres|" & CDate(StoredNotes()(0)("datetime")) & "|1|2!!", sent(0))
                Assert.Equal("To: 555 0200" & vbLf & "Milk: Two litres", sent(1))
            End Sub)
    End Sub

    ''' <summary>
    ''' The second block starts the program again without opening Options, so receiving Jam there
    ''' shows that the enabled setting was kept across starts.
    ''' </summary>
    <Fact>
    Public Sub WhileReceivingIsOnAQuickNotesMessageBecomesANoteAndTheRegistrationHolds()
        OnPhone(Cat(1, "Home") & Note(1, "Milk", 1),
            Sub()
                Dim main As MainForm = StartProgram()
                Answer(Of Options)(
                    Sub(o)
                        o.ChkEnableSMS.Checked = True
                        o.mnuDone.PerformClick()
                    End Sub)
                main.mnuOptions.PerformClick()
                ' Message 1 has text before the marker and is still read. Message 2 has no closing
                ' "!!" and adds nothing. Message 3 carries quoted fields and words for date,
                ' category and importance, yet is stored as Tea and Green, without quotes, under
                ' category 1 with importance 2.
                Receive("1", "From Ann: [quicknote]Bread|Rye|" & CDate("2026-12-05 10:00") & "|1|2!!")
                Receive("2", "[QuickNote]Eggs|without its end")
                Receive("3", "[quicknote]""Tea""|""Green""|soon|Home|high!!")
                Assert.True(PumpUntil(AddressOf InboxEmpty))

                Assert.Equal({"Milk", "Bread", "Tea"}, Titles(main))
                ' The received Bread note must show image index 4 in the list.
                Assert.Equal(4, main.lvwNotes.Items(1).ImageIndex)
                Dim rows As DataRow() = StoredNotes()
                Assert.Equal({"Rye", "5", "1", "2"}, {rows(1)("desc"), CDate(rows(1)("datetime")).Day.ToString(), rows(1)("category").ToString(), rows(1)("importance").ToString()})
                Assert.Equal({"Tea", "Green", "1", "2"}, {rows(2)("title"), rows(2)("desc"), rows(2)("category").ToString(), rows(2)("importance").ToString()})
            End Sub,
            Sub()
                Dim main As MainForm = StartProgram()
                Receive("4", "[quicknote]Jam|Strawberry!!")
                Assert.True(PumpUntil(Function() Titles(main).Contains("Jam")))

                Answer(Of Options)(
                    Sub(o)
                        o.ChkEnableSMS.Checked = False
                        o.mnuDone.PerformClick()
                    End Sub)
                ' After receiving is turned off, Honey stays in the inbox, so PumpUntil returns
                ' False.
                main.mnuOptions.PerformClick()
                Receive("5", "[quicknote]Honey|Acacia!!")
                Assert.False(PumpUntil(AddressOf InboxEmpty, 2))
            End Sub)
    End Sub
End Class
