Imports System.Reflection
Imports System.Threading
Imports QuickNotes

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Runs the program on a thread of its own, on a new phone (a temporary WINMOBILE_HOME and data
''' file), and answers the dialogs it opens as a user would. A dialog that no answer expects is
''' cancelled after a while and fails the test, so no test waits on a person.
''' </summary>
Friend Module Harness
    Friend Home As String
    Friend Messages As List(Of String)
    Private Answers As Queue(Of Func(Of Form, Action))
    Private Failures As List(Of String)
    Private Handled As HashSet(Of Form)
    Private Waiting As Form
    Private WaitingSince As Date

    Friend Function Note(ByVal key As Integer, ByVal title As String, Optional ByVal category As Integer = -1, Optional ByVal importance As Integer = 1, Optional ByVal day As Integer = 1, Optional ByVal desc As String = "text") As String
        Return String.Format("<ApplicationData><key>{0}</key><title>{1}</title><desc>{5}</desc><datetime>2026-12-{4:00}T10:00:00</datetime><category>{2}</category><importance>{3}</importance></ApplicationData>", key, title, category, importance, day, desc)
    End Function

    Friend Function Cat(ByVal id As Integer, ByVal name As String) As String
        Return String.Format("<Categories><id>{0}</id><name>{1}</name></Categories>", id, name)
    End Function

    ''' <summary>
    ''' Runs each body, one after the other, each on a new UI thread, on a new phone whose data file
    ''' holds the rows given.
    ''' </summary>
    Friend Sub OnPhone(ByVal rows As String, ByVal ParamArray bodies() As Action)
        Home = Path.Combine(Path.GetTempPath(), "quicknotes-" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(Home)
        Environment.SetEnvironmentVariable("WINMOBILE_HOME", Home)
        Common.xmlApplicationData = Path.Combine(Home, "MyNotes.xml")
        If rows IsNot Nothing Then File.WriteAllText(Common.xmlApplicationData, "<MyNotes>" & rows & "</MyNotes>")
        Try
            For Each body As Action In bodies
                OnUiThread(body)
            Next
        Finally
            Directory.Delete(Home, True)
        End Try
    End Sub

    ''' <summary>
    ''' Runs body on a new thread with its own message queue: the program's Exit ends the queue of
    ''' the thread that calls it.
    ''' </summary>
    Private Sub OnUiThread(ByVal body As Action)
        Messages = New List(Of String)
        Answers = New Queue(Of Func(Of Form, Action))
        Failures = New List(Of String)
        Handled = New HashSet(Of Form)
        Dim t As New Thread(
            Sub()
                Dim ticker As New System.Windows.Forms.Timer()
                ticker.Interval = 50
                AddHandler ticker.Tick, AddressOf Tick
                ticker.Start()
                Try
                    body()
                Catch ex As Exception
                    Failures.Add(ex.ToString())
                End Try
                ticker.Stop()
                For Each f As Form In Application.OpenForms.Cast(Of Form).ToArray()
                    f.Dispose()
                Next
            End Sub)
        t.SetApartmentState(ApartmentState.STA)
        t.Start()
        t.Join()
        If Answers.Count > 0 Then Failures.Add(Answers.Count & " expected dialog(s) never shown")
        Assert.True(Failures.Count = 0, String.Join(vbLf, Failures))
    End Sub

    ''' <summary>
    ''' Answers the next dialog, which must be a T, with act.
    ''' </summary>
    Friend Sub Answer(Of T As Form)(ByVal act As Action(Of T))
        Answers.Enqueue(Function(f As Form) If(TypeOf f Is T, Sub() act(CType(f, T)), Nothing))
    End Sub

    ''' <summary>
    ''' Answers the next message box with the button given; its text goes to Messages.
    ''' </summary>
    Friend Sub AnswerMessage(ByVal result As DialogResult)
        Answers.Enqueue(Function(f As Form) If(f.GetType().Name <> "MessageBoxForm", Nothing,
            Sub()
                Messages.Add(CStr(f.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(f)))
                f.DialogResult = result
            End Sub))
    End Sub

    ''' <summary>
    ''' Answers the next contact chooser by picking the entry given.
    ''' </summary>
    Friend Sub AnswerContacts(ByVal pick As String)
        Answer(Of Form)(
            Sub(f)
                f.Controls.OfType(Of ListBox).Single().SelectedItem = pick
                f.Controls.OfType(Of Button).Single(Function(b) b.Text = "Select").PerformClick()
            End Sub)
    End Sub

    ''' <summary>
    ''' Lets the message loop run until done gives True, for at most the seconds given.
    ''' </summary>
    Friend Function PumpUntil(ByVal done As Func(Of Boolean), Optional ByVal seconds As Integer = 10) As Boolean
        Dim limit As Date = Date.Now.AddSeconds(seconds)
        Do Until done() OrElse Date.Now > limit
            Application.DoEvents()
            Thread.Sleep(20)
        Loop
        Return done()
    End Function

    ''' <summary>
    ''' Starts the program as Main does, without its message loop: the tests pump it.
    ''' </summary>
    Friend Function StartProgram() As MainForm
        Dim main As New MainForm()
        main.Show()
        Return main
    End Function

    Friend Function ReadSetting(ByVal name As String) As String
        Dim hKey As Integer = RegistryOpenKey(RegSettingsPath)
        ReadSetting = RegistryGetValue(hKey, name)
        RegistryCloseKey(hKey)
    End Function

    Friend Sub WriteSetting(ByVal name As String, ByVal value As String)
        Dim hKey As Integer = RegistryOpenKey(RegSettingsPath)
        RegistrySetValue(hKey, name, value)
        RegistryCloseKey(hKey)
    End Sub

    ''' <summary>
    ''' The notes that the data file holds now.
    ''' </summary>
    Friend Function StoredNotes() As DataRow()
        Dim ds As New DataSet()
        ds.ReadXmlSchema(Common.xsdApplicationData)
        ds.ReadXml(Common.xmlApplicationData)
        Return ds.Tables(Common.TableName).Select("", "key")
    End Function

    ''' <summary>
    ''' Raises KeyDown and KeyUp of the key on the control, as a key press does.
    ''' </summary>
    Friend Sub PressKey(ByVal target As Control, ByVal key As Keys)
        For Each handler As String In {"OnKeyDown", "OnKeyUp"}
            GetType(Control).GetMethod(handler, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(target, {New KeyEventArgs(key)})
        Next
    End Sub

    ''' <summary>
    ''' Types the keys (SendKeys' notation) into the focused control through the display's event
    ''' queue, as a key from the keyboard arrives. SendKeys itself sends to the active window,
    ''' which Xvfb without a window manager never names.
    ''' </summary>
    Friend Sub TypeKeys(ByVal target As Control, ByVal keys As String)
        target.Focus()
        GetType(SendKeys).GetMethod("Parse", BindingFlags.NonPublic Or BindingFlags.Static).Invoke(Nothing, {keys})
        Dim queue As Queue = GetType(SendKeys).GetField("keys", BindingFlags.NonPublic Or BindingFlags.Static).GetValue(Nothing)
        GetType(Control).Assembly.GetType("System.Windows.Forms.XplatUI").GetMethod("SendInput", BindingFlags.NonPublic Or BindingFlags.Static).Invoke(Nothing, {target.Handle, queue})
        queue.Clear()
        Application.DoEvents()
    End Sub

    Friend Sub FocusNote(ByVal main As MainForm, ByVal title As String)
        FocusItem(main.lvwNotes, title)
    End Sub

    Friend Sub FocusItem(ByVal list As ListView, ByVal text As String)
        list.Items.Cast(Of ListViewItem).Single(Function(li) li.Text = text).Focused = True
    End Sub

    Friend Function Titles(ByVal main As MainForm) As String()
        Return main.lvwNotes.Items.Cast(Of ListViewItem).Select(Function(li) li.Text).ToArray()
    End Function

    Friend Function CategoryNames(ByVal combo As ComboBox) As String()
        Return combo.Items.Cast(Of ComboItem).Select(Function(c) c.ItemName).ToArray()
    End Function

    Private Sub Tick(ByVal sender As Object, ByVal e As EventArgs)
        Dim top As Form = Application.OpenForms.Cast(Of Form).LastOrDefault(Function(f) f.Modal AndAlso f.Visible)
        If top IsNot Waiting Then
            Waiting = top
            WaitingSince = Date.Now
        End If
        If top Is Nothing Then Exit Sub
        Dim act As Action = If(Answers.Count > 0 AndAlso Not Handled.Contains(top), Answers.Peek()(top), Nothing)
        If act IsNot Nothing Then
            ' Answered from the message loop rather than from this tick, so that a dialog that the
            ' answer opens is answered too.
            Answers.Dequeue()
            Handled.Add(top)
            top.BeginInvoke(New MethodInvoker(
                Sub()
                    Try
                        act()
                    Catch ex As Exception
                        Failures.Add(ex.ToString())
                    End Try
                End Sub))
        ElseIf Date.Now - WaitingSince > TimeSpan.FromSeconds(5) Then
            Failures.Add("Dialog left open: " & top.GetType().Name & " '" & top.Text & "'")
            WaitingSince = Date.Now
            top.DialogResult = DialogResult.Cancel
        End If
    End Sub
End Module
