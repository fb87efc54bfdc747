''' <summary>
''' Each test is a member of a chat room in a fresh folder of its own: Form1 is created and shown as the
''' program does, and its modal dialogs are answered as a user answers them.
''' </summary>
Public Class ChatRoomTests
    Implements IDisposable

    ''' <summary>
    ''' The folder that was current before the test; Dispose makes it current again before Room is
    ''' deleted.
    ''' </summary>
    Private ReadOnly StartFolder As String = Environment.CurrentDirectory
    ''' <summary>
    ''' A random name under the temp folder, so each test's Log.dat lies in a folder of its own once
    ''' the constructor makes it current.
    ''' </summary>
    Private ReadOnly Room As String = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())
    ''' <summary>
    ''' Answers queued by WillAnswer and taken one per dialog by User_Tick; tests check how many are
    ''' left to prove how many dialogs appeared.
    ''' </summary>
    Private ReadOnly Pending As New Queue(Of String)
    ''' <summary>
    ''' A dialog still visible on a later tick, after its button was clicked, is skipped here so it
    ''' cannot use up the next answer.
    ''' </summary>
    Private ReadOnly Answered As New HashSet(Of Form)
    Private Shared ReadOnly Cancel As String = Nothing
    ''' <summary>
    ''' This Forms timer ticks on the UI thread through the message loop, so it still runs while a
    ''' modal dialog pumps messages inside Form1's code. That lets dialogs be answered without a
    ''' second thread.
    ''' </summary>
    Private WithEvents User As New Timer With {.Interval = 50, .Enabled = True}

    Public Sub New()
        ' xUnit makes a new instance for each test, so each test gets a fresh folder and a fresh
        ' queue.
        Directory.CreateDirectory(Room)
        Environment.CurrentDirectory = Room
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        User.Dispose()
        ' Stopping the timer first means no tick answers a dialog while forms close. ToList copies
        ' the open forms because disposing a form takes it out of OpenForms, which would change
        ' the collection mid-loop.
        For Each openForm In Application.OpenForms.Cast(Of Form)().ToList()
            openForm.Dispose()
        Next
        Environment.CurrentDirectory = StartFolder
        Directory.Delete(Room, True)
    End Sub

    ''' <summary>The answers to the next dialogs, in turn: Nothing presses Cancel, text is typed and accepted.</summary>
    Private Sub WillAnswer(ParamArray answers() As String)
        For Each answer In answers
            Pending.Enqueue(answer)
        Next
    End Sub

    Private Sub User_Tick(sender As Object, e As EventArgs) Handles User.Tick
        ' Form.Modal is True only for forms shown with ShowDialog, so only open dialogs are found.
        Dim dialog = Application.OpenForms.Cast(Of Form)().FirstOrDefault(
            Function(f) f.Modal AndAlso f.Visible AndAlso Not Answered.Contains(f))
        ' If there is a dialog but no answer yet, it waits for a later tick.
        If dialog Is Nothing OrElse Pending.Count = 0 Then Return
        Answered.Add(dialog)
        Dim answer = Pending.Dequeue()
        If answer Is Nothing Then
            dialog.CancelButton.PerformClick()
            Return
        End If
        ' Only the first TextBox directly on the dialog gets the text. A dialog without one,
        ' answered with "", is simply accepted.
        Dim box = dialog.Controls.OfType(Of TextBox)().FirstOrDefault()
        If box IsNot Nothing Then box.Text = answer
        dialog.AcceptButton.PerformClick()
    End Sub

    Private Sub WaitFor(condition As Func(Of Boolean))
        ' The five-second limit makes a condition that never holds fail the test instead of
        ' hanging it.
        Dim giveUp = DateTime.Now.AddSeconds(5)
        Do Until condition() OrElse DateTime.Now > giveUp
            ' DoEvents lets timers and posted updates run while the test waits on the UI thread.
            Application.DoEvents()
            Threading.Thread.Sleep(20)
        Loop
        ' Checking again after the loop fails the test with a false condition when time runs out.
        Assert.True(condition())
    End Sub

    Private Function Join(ParamArray names() As String) As Form1
        ' The answers are queued before Form1 is created and shown, since its name prompts come
        ' during those calls. Assert.Empty then proves every answer was used.
        WillAnswer(names)
        Dim chat As New Form1
        chat.Show()
        Assert.Empty(Pending)
        Return chat
    End Function

    Private Shared Sub Say(chat As Form1, text As String)
        chat.Controls("txtSay").Text = text
        CType(chat.Controls("btnSay"), Button).PerformClick()
    End Sub

    Private Shared Sub Choose(chat As Form1, command As String)
        Dim commands = CType(chat.MainMenuStrip.Items(0), ToolStripMenuItem)
        ' Single fails the test if no item, or more than one, has that text.
        commands.DropDownItems.Cast(Of ToolStripItem)().Single(Function(item) item.Text = command).PerformClick()
    End Sub

    ''' <summary>Another member's open handle on the log, which lets no one else read or write it.</summary>
    Private Shared Function HoldLog() As FileStream
        ' FileShare.None makes every other open of Log.dat fail while this stream is open, so
        ' tests can bring up the form's error dialogs.
        Return New FileStream("Log.dat", FileMode.Open, FileAccess.ReadWrite, FileShare.None)
    End Function

    Private Shared Function LogLines() As String()
        ' ReadAllLines drops the last line ending, so a log ending in a new line gives no empty
        ' last element.
        Return File.ReadAllLines("Log.dat")
    End Function

    <Fact>
    Public Sub JoiningAsksAgainUntilANameIsGivenAndStartsTheLog()
        ' Both "" and Cancel lead to the name being asked again; "alice" is the third answer.
        Dim chat = Join("", Nothing, "alice")
        Assert.Equal("TattleBox", chat.Text)
        Assert.Equal({"alice has joined the room."}, LogLines())
    End Sub

    <Fact>
    Public Sub JoiningAppendsToTheLogThatIsThere()
        File.WriteAllText("Log.dat", "bob: hi" & vbCrLf)
        Join("alice")
        Assert.Equal({"bob: hi", "alice has joined the room."}, LogLines())
    End Sub

    <Fact>
    Public Sub SayingWithOkOrEnterAppendsTheLineAndClearsTheBox()
        Dim chat = Join("alice")
        Dim sayBox = chat.Controls("txtSay")
        Say(chat, "hello")
        Assert.Equal("", sayBox.Text)
        sayBox.Text = "again"
        ' The key reaches the box's window procedure as the window system hands it on: WM_KEYDOWN with VK_RETURN.
        Dim enter = Message.Create(sayBox.Handle, &H100, New IntPtr(Keys.Enter), IntPtr.Zero)
        sayBox.WindowTarget.OnMessage(enter)
        Assert.Equal("", sayBox.Text)
        ' While the log is held, saying shows the failure and keeps the text; Cancel gives up on it.
        Using HoldLog()
            ' The failure dialog gets Cancel. End Using then releases the log before the kept text
            ' is said again.
            WillAnswer(Cancel)
            Say(chat, "held")
        End Using
        Assert.Empty(Pending)
        ' Saying what is left in the box, "held", shows that the failed attempt kept the text.
        Say(chat, sayBox.Text)
        Assert.Equal({"alice has joined the room.", "alice: hello", "alice: again", "alice: held"}, LogLines())
    End Sub

    <Fact>
    Public Sub TheViewReloadsTheWholeLogScrolledToItsEnd()
        Dim chat = Join("alice")
        Dim view = CType(chat.Controls("txtChatRoom"), TextBox)
        File.AppendAllText("Log.dat", "bob: hi" & Environment.NewLine)
        Using HoldLog()
            ' GetNewMessages runs while the log is held, so the view must still catch up once it
            ' is released; WaitFor gives it time.
            chat.GetNewMessages()
        End Using
        WaitFor(Function() view.Text = File.ReadAllText("Log.dat"))
        ' A selection start at the end of the text puts the caret, and so the scroll, at the last
        ' line.
        Assert.Equal(view.Text.Length, view.SelectionStart)
    End Sub

    <Fact>
    Public Sub WithTheLogMissingTheViewSaysSoAndSayingStartsANewLog()
        Dim chat = Join("alice")
        Dim view = chat.Controls("txtChatRoom")
        File.Delete("Log.dat")
        WaitFor(Function() view.Text = "ERROR: Chat log missing. Say something.")
        Say(chat, "hi")
        Assert.Equal({"Error: Log.dat missing. Creating new file.", "alice: hi"}, LogLines())
    End Sub

    <Fact>
    Public Sub ClearingLeavesOnlyTheClearLine()
        Dim chat = Join("alice")
        Say(chat, "hello")
        Using HoldLog()
            WillAnswer(Cancel)
            Choose(chat, "Clear Chat Log")
        End Using
        Assert.Empty(Pending)
        Choose(chat, "Clear Chat Log")
        Assert.Equal({"alice has cleared the chat log."}, LogLines())
    End Sub

    <Fact>
    Public Sub SavingCopiesTheLogToTheDesktopAndSaysSo()
        Dim profile = Path.Combine(Room, "profile")
        ' The test expects the save to use userprofile\desktop, which here lies inside Room and
        ' does not exist yet.
        Environment.SetEnvironmentVariable("userprofile", profile)
        Dim chat = Join("alice")
        ' With no desktop folder the failure is shown, and Cancel leaves no claim of success: the OK stays unused.
        WillAnswer(Cancel, "")
        Choose(chat, "Save Chat Log")
        ' One answer left means only the failure dialog appeared.
        Assert.Single(Pending)
        Pending.Clear()
        Directory.CreateDirectory(Path.Combine(profile, "desktop"))
        WillAnswer("")
        Choose(chat, "Save Chat Log")
        Assert.Empty(Pending)
        Assert.Equal(File.ReadAllText("Log.dat") & Environment.NewLine,
                     File.ReadAllText(Path.Combine(profile, "desktop", "ChatLog.txt")))
    End Sub

    <Fact>
    Public Sub ChangingTheNameAnnouncesItAndLaterLinesCarryTheNewName()
        Dim chat = Join("alice")
        WillAnswer("bob")
        Choose(chat, "Change User Name")
        Say(chat, "hi")
        Assert.Equal({"alice has joined the room.", "alice is now known as bob.", "bob: hi"}, LogLines())
    End Sub

    <Fact>
    Public Sub QuittingWritesTheLeaveLineAndClosesTheWindow()
        Dim chat = Join("alice")
        Choose(chat, "Quit Chat Room")
        Assert.Equal({"alice has joined the room.", "alice has left the chat room."}, LogLines())
        ' The form counts as closed when it is disposed.
        Assert.True(chat.IsDisposed)
    End Sub
End Class
