Imports System.Reflection

''' <summary>
''' The main window's buttons and boxes through their own handlers, and the settings.
''' </summary>
Public Class FormTests

    ' Raises an event of a control as a user's click or key press does.
    Private Sub Raise(c As Control, method As String, e As EventArgs)
        ' The On methods of Control are protected, so reflection finds the named one as a
        ' non-public instance method and calls it with the event data, which raises the event the
        ' form's Handles clause answers.
        GetType(Control).GetMethod(method, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(c, {e})
    End Sub

    <Fact>
    Public Sub FindNextSelectsWholeWordsAndHistoryGoesBack()
        Using f As New Form1
            ' The words start at 0, 7 (slots), 17 and 22. From caret 0 the search begins at 1,
            ' skips 7 as part of slots and takes 17. The declaration search also skips 17, since
            ' the last ' before it, at 15, lies after the last line feed, at 14, and takes 22.
            f.RTB.Text = "slot 1" & vbLf & "slots 2" & vbLf & "' slot" & vbLf & "slot 3"
            f.RTB.Select(0, 0)
            Raise(f.chk_GoToNextOccurrence, "OnClick", EventArgs.Empty)
            Assert.Equal({17, 4}, {f.RTB.SelectionStart, f.RTB.SelectionLength})
            f.RTB.Select(0, 0)
            Raise(f.chk_GotoDeclaration, "OnClick", EventArgs.Empty)
            Assert.Equal({22, 4}, {f.RTB.SelectionStart, f.RTB.SelectionLength})
            ' The caret went back to 0 before the second jump, so the history is 0, 17, 0, 22 at
            ' index 3, and one step back lands on the 0 at index 2.
            Raise(f.chk_HistoryBack, "OnClick", EventArgs.Empty)
            Assert.Equal(0, f.RTB.SelectionStart)
        End Using
    End Sub

    <Fact>
    Public Sub CommentThenUncommentGivesTheTextBack()
        Using f As New Form1
            f.RTB.Text = "slot 1 to mbus 1 40001" & vbLf & "end"
            ' CommentLines selects the marked lines again, so Uncomment works on the same lines.
            f.RTB.SelectAll()
            Raise(f.chk_Comment, "OnClick", EventArgs.Empty)
            Assert.Equal("'slot 1 to mbus 1 40001" & vbLf & "'end", f.RTB.Text)
            Raise(f.chk_Uncomment, "OnClick", EventArgs.Empty)
            Assert.Equal("slot 1 to mbus 1 40001" & vbLf & "end", f.RTB.Text)
        End Using
    End Sub

    <Fact>
    Public Sub BaudRateBoxTakesDigitsOnly()
        Using f As New Form1
            Dim digit As New KeyEventArgs(Keys.D5), letter As New KeyEventArgs(Keys.A), keypad As New KeyEventArgs(Keys.NumPad5)
            Raise(f.cmb_BaudRate, "OnKeyDown", digit)
            Raise(f.cmb_BaudRate, "OnKeyDown", letter)
            Raise(f.cmb_BaudRate, "OnKeyDown", keypad)
            Assert.Equal({False, True, False}, {digit.SuppressKeyPress, letter.SuppressKeyPress, keypad.SuppressKeyPress})
        End Using
    End Sub

    <Fact>
    Public Sub HelpPathComesBackAfterSaveAndLoad()
        HelpFile_PathAndName = "/tmp/help.pdf"
        Save_INI()
        ' Clearing the path makes the assertion prove that Load_INI read it back from the file.
        HelpFile_PathAndName = ""
        Load_INI()
        Assert.Equal("/tmp/help.pdf", HelpFile_PathAndName)
    End Sub

    <Fact>
    Public Sub HelpDialogClosedByItsWindowChoosesNothing()
        ' The choice of an earlier showing, then the window closed as its close button does.
        HelpFile_PathAndName = "/tmp/no_help.pdf"
        Dim input As Form_Input = Global.My.MyProject.Forms.Form_Input
        input.SelectedInput = "OpenFolder"
        ' A Windows Forms timer ticks through the message loop, so it closes the dialog while
        ' OpenHelpFile has it up.
        Dim closer As New Timer With {.Interval = 300}
        AddHandler closer.Tick, Sub()
                                    closer.Stop()
                                    input.Close()
                                End Sub
        closer.Start()
        OpenHelpFile()
        Assert.Equal("", input.SelectedInput)
    End Sub

    <Fact>
    Public Sub FormMovedOffTheScreenComesBack()
        Using f As New Form_Input
            ' Events are enabled only around the move, so only that move gets the form's handling
            ' and later tests start with events off.
            Module_SaveLoad.EventsAreEnabled = True
            f.Location = New Point(-5000, 5000)
            Module_SaveLoad.EventsAreEnabled = False
            Dim area As Rectangle = Screen.GetWorkingArea(f)
            Assert.True(area.Contains(f.Bounds), f.Bounds.ToString())
        End Using
    End Sub

End Class
