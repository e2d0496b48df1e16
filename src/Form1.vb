Imports System.IO.Ports

Namespace TorviBex
Public Class Form1

    ''' <summary>
    ''' Caret positions that the find buttons jumped from and to. HistoryIndex is where Back and
    ''' Forward stand in it.
    ''' </summary>
    Private History As New List(Of Integer)
    Private HistoryIndex As Integer = -1
    ''' <summary>
    ''' The port's name, or why it could not be opened.
    ''' </summary>
    Private PortStatus As String = ""

    Private Sub Form1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Module_SaveLoad.EventsAreEnabled = False
        cmb_Port.Items.AddRange(SerialPort.GetPortNames())
        Load_INI()
        ToolTips_Init()
        RTB_Lines = RTB.Lines
        ReinitTransferLists(RTB_Lines)
        OpenPort()
        FastTimer_Start()
        Timer1.Start()
        Module_SaveLoad.EventsAreEnabled = True
    End Sub

    Private Sub Form1_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        Timer1.Stop()
        FastTimer_Stop()
        ComPort.Close()
        Save_INI()
    End Sub

    Private Sub RTB_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles RTB.TextChanged
        If Module_SaveLoad.EventsAreEnabled = False Then Exit Sub
        RTB_Lines = RTB.Lines
        ReinitTransferLists(RTB_Lines)
    End Sub

    Private Sub cmb_Port_Changed(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmb_Port.SelectedIndexChanged, cmb_Port.Validated, cmb_BaudRate.SelectedIndexChanged, cmb_BaudRate.Validated
        If Module_SaveLoad.EventsAreEnabled Then OpenPort()
    End Sub

    Private Sub cmb_BaudRate_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles cmb_BaudRate.KeyDown
        OnlyNumericComboBox(sender, e)
    End Sub

    ''' <summary>
    ''' Closes the port, sets it from the two boxes and opens it again. A port that cannot be opened
    ''' leaves its message in the status label.
    ''' </summary>
    Private Sub OpenPort()
        ComPort.Close()
        PortStatus = cmb_Port.Text
        If PortStatus = "" Then Exit Sub
        Try
            ComPort.PortName = cmb_Port.Text
            ComPort.BaudRate = StringToInt32(cmb_BaudRate.Text)
            ComPort.Open()
        Catch ex As Exception
            PortStatus = ex.Message
        End Try
    End Sub

    Private Sub Timer1_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        UpdateSectionSelector()
        Statistics_Update()
        lbl_Status.Text = PortStatus & "   " & Stat_FPS.ToString("0") & " cycles/s   working " & Stat_Working.ToString("0")
    End Sub

    Private Sub chk_Help_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles chk_Help.MouseUp
        If e.Button = MouseButtons.Left Then OpenHelpFile()
        If e.Button = MouseButtons.Right Then LocateHelpFile()
    End Sub

    Private Sub chk_Undo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chk_Undo.Click
        RTB.Undo()
    End Sub

    Private Sub chk_Redo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chk_Redo.Click
        RTB.Redo()
    End Sub

    Private Sub chk_Comment_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chk_Comment.Click
        CommentLines(True)
    End Sub

    Private Sub chk_Uncomment_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chk_Uncomment.Click
        CommentLines(False)
    End Sub

    ''' <summary>
    ''' Adds or removes the comment mark ' at the start of each selected line, and selects those
    ''' lines again.
    ''' </summary>
    Private Sub CommentLines(Add As Boolean)
        Dim lines() As String = RTB.Lines
        Dim first As Integer = RTB.GetLineFromCharIndex(RTB.SelectionStart)
        Dim last As Integer = Math.Min(RTB.GetLineFromCharIndex(RTB.SelectionStart + RTB.SelectionLength), lines.Length - 1)
        For n As Integer = first To last
            If Add Then
                lines(n) = "'" & lines(n)
            ElseIf lines(n).StartsWith("'") Then
                lines(n) = lines(n).Substring(1)
            End If
        Next
        RTB.Lines = lines
        RTB.Select(RTB.GetFirstCharIndexFromLine(first), String.Join(vbLf, lines, first, last - first + 1).Length)
    End Sub

    Private Sub chk_GoToNextOccurrence_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chk_GoToNextOccurrence.Click
        FindNext(False)
    End Sub

    Private Sub chk_GotoDeclaration_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chk_GotoDeclaration.Click
        FindNext(True)
    End Sub

    ''' <summary>
    ''' Selects the next whole-word occurrence of the word at the caret, searching after it and then
    ''' from the start. With ActiveWordsOnly, occurrences after a comment mark on their line are
    ''' skipped.
    ''' </summary>
    Private Sub FindNext(ActiveWordsOnly As Boolean)
        Dim t As String = RTB.Text
        Dim w As String = GetCompleteWord_Short(t, RTB.SelectionStart)
        If w = "" Then Exit Sub
        For Each from As Integer In {Math.Min(RTB.SelectionStart + 1, t.Length), 0}
            Dim p As Integer = t.IndexOf(w, from, StringComparison.OrdinalIgnoreCase)
            Do While p >= 0
                If IsWholeWord(t, p, w) AndAlso Not (ActiveWordsOnly AndAlso t.LastIndexOf("'"c, p) > t.LastIndexOf(ControlChars.Lf, p)) Then
                    JumpTo(p, w.Length)
                    Exit Sub
                End If
                p = t.IndexOf(w, p + 1, StringComparison.OrdinalIgnoreCase)
            Loop
        Next
    End Sub

    ''' <summary>
    ''' Selects the found word. The history keeps the caret position it jumped from and the one it
    ''' jumped to, in place of any positions ahead of HistoryIndex.
    ''' </summary>
    Private Sub JumpTo(p As Integer, length As Integer)
        History.RemoveRange(HistoryIndex + 1, History.Count - HistoryIndex - 1)
        If HistoryIndex < 0 OrElse History(HistoryIndex) <> RTB.SelectionStart Then History.Add(RTB.SelectionStart)
        History.Add(p)
        HistoryIndex = History.Count - 1
        RTB.Focus()
        RTB.Select(p, length)
    End Sub

    Private Sub chk_HistoryBack_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chk_HistoryBack.Click
        If HistoryIndex > 0 Then HistoryIndex -= 1 : RTB.Focus() : RTB.Select(History(HistoryIndex), 0)
    End Sub

    Private Sub chk_HistoryForward_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chk_HistoryForward.Click
        If HistoryIndex < History.Count - 1 Then HistoryIndex += 1 : RTB.Focus() : RTB.Select(History(HistoryIndex), 0)
    End Sub

End Class
End Namespace
