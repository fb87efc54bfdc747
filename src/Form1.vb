''' <summary>
''' A chat room built on one shared text file, Log.dat, in the working directory: most actions
''' append a line to it or rewrite it, and a timer reloads the whole file into the chat view on each
''' tick. On load the user is asked for a name, then a join line is written, creating the file if it
''' is absent. Each write opens and closes the file through its own StreamWriter. A failed write
''' shows the exception with Retry/Cancel, and Retry calls the same method again. The UserName field
''' is the shared state every writer reads.
''' </summary>
Public Class Form1

    Private Sub btnSay_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSay.Click
        SayIt()
    End Sub

    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        GetNewMessages()
    End Sub

    Public Sub GetNewMessages()
        ' When the log is missing, the chat view shows an error text instead of messages; the next
        ' message sent recreates the file through NewSay.
        If Not DoesFileExist() Then
            txtChatRoom.Text = "ERROR: Chat log missing. Say something."
        Else
            GrabMessageFile()
        End If
    End Sub
    Public Function DoesFileExist() As Boolean
        Return IO.File.Exists("Log.dat")
    End Function

    Public Sub SayIt()
        ' Append or create is chosen from whether the file exists at this moment, so the choice
        ' can be stale by the time the write happens.
        If DoesFileExist() Then
            OldSay()
        Else
            NewSay()
        End If
        txtSay.Focus()
    End Sub

    Private Sub Form1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        GetUsername()
        JoinRoom()
    End Sub

    Public Sub JoinRoom()
        If Not DoesFileExist() Then
            JoinNewRoom()
        Else
            JoinOldRoom()
        End If
        txtSay.Focus()
    End Sub

    Public Sub GetUsername()
        UserName = InputBox("Please enter your chat room user name.", "TattleChat 1.0")
        ' InputBox returns an empty string on Cancel as well, so the prompt repeats until some
        ' name is typed; each repeat is a new recursive call.
        If UserName = "" Then GetUsername()
    End Sub

    Private Sub txtSay_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtSay.KeyDown
        If e.KeyCode = Keys.Enter Then
            SayIt()
        End If
    End Sub

    Public Sub GrabMessageFile()
        Try
            txtChatRoom.Text = IO.File.ReadAllText("Log.dat")
            ' Replacing the text resets the scroll position, so moving the caret to the end and
            ' scrolling to it keeps the newest line in view.
            txtChatRoom.SelectionStart = txtChatRoom.Text.Length
            txtChatRoom.ScrollToCaret()
            txtSay.Focus()
        Catch ex As Exception
            ' The view stays as it is; the next tick reads the log again.
        End Try
    End Sub

    ''' <summary>
    ''' Set by GetUsername before JoinRoom runs in Form1_Load, so every log line written afterwards
    ''' carries a name.
    ''' </summary>
    Dim UserName As String

    Public Sub OldSay()
        Dim MyMessage = txtSay.Text
        Try
            Using theFile As IO.StreamWriter = IO.File.AppendText("Log.dat")
                ' With UserName "user1" and the text "hi", the line written is "user1: hi".
                theFile.WriteLine(UserName & ": " & MyMessage)
            End Using
            ' The input is cleared only after a successful write, so on failure the text stays for
            ' Retry.
            txtSay.Clear()
        Catch ex As Exception
            If MsgBox(ex.Message, MsgBoxStyle.RetryCancel) = MsgBoxResult.Retry Then OldSay()
        End Try
    End Sub

    Public Sub NewSay()
        Dim MyMessage = txtSay.Text
        Try
            ' CreateText truncates any existing file, so the notice line and the message together
            ' start a fresh log.
            Using theFile As IO.StreamWriter = IO.File.CreateText("Log.dat")
                theFile.WriteLine("Error: Log.dat missing. Creating new file.")
                theFile.WriteLine(UserName & ": " & MyMessage)
            End Using
            txtSay.Clear()
        Catch ex As Exception
            If MsgBox(ex.Message, MsgBoxStyle.RetryCancel) = MsgBoxResult.Retry Then NewSay()
        End Try
    End Sub

    Public Sub JoinNewRoom()
        Try
            Using theFile As IO.StreamWriter = IO.File.CreateText("Log.dat")
                theFile.WriteLine(UserName & " " & "has joined the room.")
            End Using
        Catch ex As Exception
            If MsgBox(ex.Message, MsgBoxStyle.RetryCancel) = MsgBoxResult.Retry Then JoinNewRoom()
        End Try
    End Sub

    Public Sub JoinOldRoom()
        Try
            Using theFile As IO.StreamWriter = IO.File.AppendText("Log.dat")
                theFile.WriteLine(UserName & " " & "has joined the room.")
            End Using
        Catch ex As Exception
            If MsgBox(ex.Message, MsgBoxStyle.RetryCancel) = MsgBoxResult.Retry Then JoinOldRoom()
        End Try
    End Sub

    Private Sub ClearChatLogToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ClearChatLogToolStripMenuItem.Click
        ClearChatLog()
    End Sub

    Public Sub ClearChatLog()
        Try
            ' Clearing leaves a one-line log naming who cleared it; every open window shows only
            ' that line after its next tick.
            Using theFile As IO.StreamWriter = IO.File.CreateText("Log.dat")
                theFile.WriteLine(UserName & " has cleared the chat log.")
            End Using
        Catch ex As Exception
            If MsgBox(ex.Message, MsgBoxStyle.RetryCancel) = MsgBoxResult.Retry Then ClearChatLog()
        End Try
        txtSay.Focus()
    End Sub

    Private Sub SaveChatLogToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SaveChatLogToolStripMenuItem.Click
        SaveChatLog()
    End Sub

    Public Sub SaveChatLog()
        Dim ChatLogText As String

        Dim UserProfilePath As String = System.Environment.GetEnvironmentVariable("userprofile")
        UserProfilePath = UserProfilePath + "\desktop\"

        Try
            ChatLogText = IO.File.ReadAllText("Log.dat")
            Using theFile As IO.StreamWriter = IO.File.CreateText(UserProfilePath & "ChatLog.txt")
                theFile.WriteLine(ChatLogText)
            End Using
        Catch ex As Exception
            If MsgBox(ex.Message, MsgBoxStyle.RetryCancel) = MsgBoxResult.Retry Then SaveChatLog()
            ' Leaving here skips the success message after both Retry and Cancel; a retry that
            ' succeeds shows its own message from the nested call.
            Exit Sub
        End Try

        MsgBox("A copy of the chat log was saved to your desktop. " & "ChatLog.txt")
        txtSay.Focus()

    End Sub


    Private Sub ChangeUserToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ChangeUserToolStripMenuItem.Click
        ' The old name is kept before GetUsername overwrites UserName, so the log line can show
        ' both, for example "user1 is now known as user2."
        Dim LastUser As String = UserName
        GetUsername()
        PublishNewName(LastUser)
    End Sub

    Public Sub PublishNewName(ByVal oldusername As String)
        Try
            Using theFile As IO.StreamWriter = IO.File.AppendText("Log.dat")
                theFile.WriteLine(oldusername & " " & "is now known as " & UserName & ".")
            End Using
        Catch ex As Exception
            If MsgBox(ex.Message, MsgBoxStyle.RetryCancel) = MsgBoxResult.Retry Then PublishNewName(oldusername)
        End Try

    End Sub

    Private Sub QuitChatRoomToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles QuitChatRoomToolStripMenuItem.Click
        QuitChatRoom()
    End Sub

    Public Sub QuitChatRoom()
        Try
            Using theFile As IO.StreamWriter = IO.File.AppendText("Log.dat")
                theFile.WriteLine(UserName & " " & "has left the chat room.")
            End Using
        Catch ex As Exception
            If MsgBox(ex.Message, MsgBoxStyle.RetryCancel) = MsgBoxResult.Retry Then QuitChatRoom()
        End Try

        ' The leave line is written, or given up on with Cancel, before the form closes.
        Close()

    End Sub

    Private Sub HelpToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles HelpToolStripMenuItem.Click
        System.Diagnostics.Process.Start("http://chatroom-help.example")
    End Sub

End Class
