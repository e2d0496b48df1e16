' Shared helpers for the editor form and its controls: testing whether a match sits on word
' boundaries, extracting the word around a caret index, finding and opening the help PDF, setting
' up tooltips, filtering combo box keystrokes to digits, smoothing a displayed value and
' converting text or floats to bounded integers. HelpFile_PathAndName is shared state.
' OpenHelpFile tries it first, then falls back to the Docs folder next to the executable. Only
' after both fail does it show the reused input dialog, whose choice may lead LocateHelpFile to
' replace and save the path. The numeric converters return 0 instead of failing when the parsed
' value is outside the target type's range.
Imports System.IO

Namespace TorviBex
Module Module_Utils

    '=============================================================================================
    '   Names whole word
    '=============================================================================================

    Friend Function IsWholeWord(Text As String, Position As Integer, Word As String) As Boolean
        ' Identifier characters; Static keeps one copy shared by every call. A neighbour from this
        ' set means the match is part of a longer name: "foo" at position 1 in "xfoo" fails
        ' because of the "x".
        Static chars As String = "ABCDEFGHIJKLMNOPQRSTUVWYXZabcdefghijklmnopqrstuvwyxz0123456789_@"
        ' The left neighbour is checked only when the word does not start the text.
        If Position > 0 AndAlso chars.Contains(Text(Position - 1)) Then Return False
        ' Position + Len(Word) is the index just past the word; when the word ends the text there
        ' is no right neighbour to check.
        If Position + Len(Word) < Text.Length AndAlso chars.Contains(Text(Position + Len(Word))) Then Return False
        Return True
    End Function


    '=============================================================================================
    '   get selected complete word
    '=============================================================================================

    Friend Function GetCompleteWord_Short(text As String, selectionIndex As Integer) As String
        ' Returns the run of characters around selectionIndex that contains none of the delimiters
        ' tested in FindWordPointers_ShortWords.
        Dim start As Integer, lenght As Integer
        FindWordPointers_ShortWords(text, selectionIndex, start, lenght)
        Return text.Substring(start, lenght)
    End Function
    ''' <summary>
    ''' Scans outwards from selectionIndex until it meets a delimiter on each side (space, double
    ''' quote, semicolon, colon, comma, slash, backslash, pipe, parentheses, apostrophe, CR, LF,
    ''' tab). Example: in "a(foo)b" with selectionIndex 3 the backward scan stops at p1 = 2 because
    ''' text(1) is "(", and the forward scan stops at p2 = 5 on ")", giving start 2 and length 3,
    ''' that is "foo".
    ''' </summary>
    Friend Sub FindWordPointers_ShortWords(text As String, selectionIndex As Integer, ByRef start As Integer, ByRef lenght As Integer)
        ' go backward
        Dim p1 As Integer
        ' p1 is a boundary index, so the character tested is the one before it; when no delimiter
        ' is found the loop ends with p1 = 0, the start of the text.
        For p1 = selectionIndex To 1 Step -1
            ' Positions past the end of the text are skipped, so this backward scan never indexes
            ' beyond the text.
            If p1 - 1 >= text.Length Then Continue For
            If InStr(" "";:,/\|()'" & vbCr & vbLf & vbTab, text(p1 - 1)) > 0 Then Exit For
        Next
        ' go forward
        Dim p2 As Integer
        ' Stops on the first delimiter at or after selectionIndex; without one the loop ends with
        ' p2 = text.Length, and a delimiter right at selectionIndex leaves p2 = selectionIndex.
        For p2 = selectionIndex To text.Length - 1
            If InStr(" "";:,/\|()'" & vbCr & vbLf & vbTab, text(p2)) > 0 Then Exit For
        Next
        ' The span is half-open: p1 is the first character of the word and p2 the delimiter after
        ' it, so p2 - p1 is the length.
        start = p1
        lenght = p2 - p1
    End Sub


    '=============================================================================================
    '   help file opener
    '=============================================================================================

    Friend HelpFile_PathAndName As String


    Friend Sub OpenHelpFile()
        ' Try to open HelpFile_PathAndName
        If TryToOpenFile(HelpFile_PathAndName) Then Exit Sub
        ' try all the languages in the Docs folder
        If TryToOpenHelp(Application.StartupPath & "\Docs") Then Exit Sub

        ' Help file not found
        Form_Input.Text = "Message from Pribevel-ModBus"
        Form_Input.Prompt = "Help file not found" & vbCrLf & vbCrLf
        Form_Input.Prompt &= "Help files are searched in the ""Docs"" folder, in the following languages order:" & vbCrLf
        Form_Input.Prompt &= "ENG, FRA, SPA, ITA, POR, JPN, CHI" & vbCrLf & vbCrLf
        Form_Input.Prompt &= "Press the 'OPEN DOCS FOLDER' button and copy your preferred Help file." & vbCrLf & vbCrLf
        Form_Input.Prompt &= "Otherwise press the 'SELECT' button and select your Help file location."
        Form_Input.txt_Input.Visible = False
        Form_Input.chk_OpenDocsFolder.Text = "OPEN DOCS FOLDER"
        Form_Input.chk_Select.Text = "SELECT"

        ' save stuff
        Dim f_Location As Point = Form_Input.Location
        Dim f_Size As Size = Form_Input.Size
        Dim f_b_Size As Size = Form_Input.chk_OpenDocsFolder.Size
        ' adjust position for Form1
        Form_Input.Left = Form1.Left + 120
        Form_Input.Top = Form1.Top + 110
        Form_Input.Width = 580
        Form_Input.Height = 270
        Form_Input.chk_OpenDocsFolder.Size = New Size(180, Form_Input.chk_OpenDocsFolder.Height)
        ' open form. The form is reused, so the last choice is cleared first: closing it with the
        ' window's close button then chooses nothing.
        Form_Input.SelectedInput = ""
        Form_Input.ShowDialog(Form1)

        ' Use the input
        Select Case Form_Input.SelectedInput
            Case "Select" : LocateHelpFile()
            Case "OpenFolder"
                Dim path As String = Application.StartupPath & "\Docs"
                ' CreateDirectory does not fail when the folder already exists, so the shell can
                ' always open it next.
                My.Computer.FileSystem.CreateDirectory(path)
                Process.Start(path)
        End Select

        ' Restore Form_Input settings
        Form_Input.Location = f_Location
        Form_Input.Size = f_Size
        Form_Input.chk_OpenDocsFolder.Size = f_b_Size
    End Sub

    ''' <summary>
    ''' Probes the fixed base name with each language suffix in this order: ENG, ESP, FRA, ITA, POR,
    ''' GER, CHI, JPN. The first file that exists is opened.
    ''' </summary>
    Private Function TryToOpenHelp(path As String) As Boolean
        path &= "\Pribevel_Automation_Help"
        If TryToOpenFile(path & "_ENG.pdf") Then Return True
        If TryToOpenFile(path & "_ESP.pdf") Then Return True
        If TryToOpenFile(path & "_FRA.pdf") Then Return True
        If TryToOpenFile(path & "_ITA.pdf") Then Return True
        If TryToOpenFile(path & "_POR.pdf") Then Return True
        If TryToOpenFile(path & "_GER.pdf") Then Return True
        If TryToOpenFile(path & "_CHI.pdf") Then Return True
        If TryToOpenFile(path & "_JPN.pdf") Then Return True
        Return False
    End Function


    ''' <summary>
    ''' Process.Start on a document path opens it with the program associated with its extension;
    ''' the result tells the caller whether to stop searching.
    ''' </summary>
    Private Function TryToOpenFile(file As String) As Boolean
        If My.Computer.FileSystem.FileExists(file) Then
            Process.Start(file)
            Return True
        Else
            Return False
        End If

    End Function

    ''' <summary>
    ''' Lets the user pick the help file, starting from the current file name; on OK the choice
    ''' replaces HelpFile_PathAndName, is opened at once and is persisted by Save_INI.
    ''' </summary>
    Friend Sub LocateHelpFile()
        Dim [OF] As New OpenFileDialog
        [OF].FileName = Path.GetFileName(HelpFile_PathAndName)
        [OF].DefaultExt = ".pdf"
        [OF].ShowHelp = True
        [OF].AutoUpgradeEnabled = True
        [OF].Title = "Select help file"
        [OF].ValidateNames = False
        ' With several files selected, FileName holds only the first of them, so only that one is
        ' stored.
        [OF].Multiselect = True
        [OF].Filter = "All files (*.*)|*.*"
        If [OF].ShowDialog = DialogResult.OK Then
            HelpFile_PathAndName = [OF].FileName
            TryToOpenFile(HelpFile_PathAndName)
            Save_INI()
        End If
    End Sub

    '==============================================================================================================
    '	TOOL TIPS
    '==============================================================================================================
    Private WithEvents ttp1 As New ToolTip
    ''' <summary>
    ''' Configures the shared balloon tooltip and attaches a text to each toolbar button of Form1,
    ''' whose controls must already exist.
    ''' </summary>
    Friend Sub ToolTips_Init()
        ttp1.ShowAlways = True
        ttp1.UseAnimation = True
        ttp1.UseFading = True
        ttp1.IsBalloon = True
        ' Delays are in milliseconds: a tip stays up for about 32.7 seconds and appears after half
        ' a second.
        ttp1.AutoPopDelay = 32700
        ttp1.InitialDelay = 500
        ttp1.ReshowDelay = 500

        ttp1.SetToolTip(Form1.chk_Comment, "Comment the selected text")
        ttp1.SetToolTip(Form1.chk_Uncomment, "Uncomment the selected text")
        ttp1.SetToolTip(Form1.chk_Undo, "Undo the last changes")
        ttp1.SetToolTip(Form1.chk_Redo, "Redo the last changes")
        ttp1.SetToolTip(Form1.chk_HistoryBack, "History back")
        ttp1.SetToolTip(Form1.chk_HistoryForward, "History forward")
        ttp1.SetToolTip(Form1.chk_GoToNextOccurrence, "Find next occurrence")
        ttp1.SetToolTip(Form1.chk_GotoDeclaration, "Find next occurrence (active words only)")
        ttp1.SetToolTip(Form1.chk_Options, "Open the option window." & vbCrLf & "(set device identifiers)")
        ttp1.SetToolTip(Form1.chk_Help, "Open the HELP document." & vbCrLf & "Press the right mouse button to select the Help file")
    End Sub

    '==============================================================================================================
    '	ONLY NUMERIC COMBOBOX
    '==============================================================================================================

    Friend Sub OnlyNumericComboBox(sender As Object, e As System.Windows.Forms.KeyEventArgs)

        ' KeyDown filter for combo boxes. Navigation and Delete keys always pass. Other keys are
        ' suppressed unless they are digits, control characters or pressed with Ctrl, and Ctrl+V
        ' is reduced to the pasted digits.
        Select Case e.KeyCode
            Case Keys.PageUp, Keys.PageDown, Keys.Delete, Keys.Left, Keys.Up, Keys.Right, Keys.Down
                e.SuppressKeyPress = False
            Case Else
                ' Numeric keypad digits count as the digits they show.
                Dim c As Char = Chr(If(e.KeyCode >= Keys.NumPad0 AndAlso e.KeyCode <= Keys.NumPad9, e.KeyCode - Keys.NumPad0 + Keys.D0, e.KeyCode))
                ' Holding Ctrl exempts the key, which lets shortcuts such as Ctrl+C and Ctrl+V
                ' reach the handling below.
                If Not My.Computer.Keyboard.CtrlKeyDown And Not Char.IsControl(c) And Not Char.IsDigit(c) And Not (e.KeyCode = Keys.OemMinus) And Not (e.KeyCode = Keys.OemPeriod) Then
                    e.SuppressKeyPress = True
                End If

                ' Enable control+V only if the text is clean
                If e.KeyCode = Keys.OemPeriod Then e.SuppressKeyPress = True
                If e.KeyCode = Keys.OemMinus Then e.SuppressKeyPress = True

                ' A paste made only of digits, or an empty clipboard, is left to the control's own
                ' paste. Otherwise the paste is suppressed and the digits are inserted by hand, so
                ' clipboard "12a3" becomes "123".
                If e.Control AndAlso e.KeyCode = Keys.V Then
                    Dim TextToPaste As String = Clipboard.GetText

                    'check and remove any unaccepted characters or accept
                    Dim k As Integer
                    Dim CheckedText As String = ""

                    For k = 0 To TextToPaste.Length - 1
                        If Char.IsDigit(TextToPaste.Chars(k)) Then CheckedText += TextToPaste.Chars(k).ToString
                    Next

                    If CheckedText <> TextToPaste Then
                        'puts the accepted text into the text box
                        e.SuppressKeyPress = True

                        Dim t As ComboBox = DirectCast(sender, ComboBox)

                        Dim s As Integer = t.SelectionStart
                        Dim InputText As String = t.Text
                        ' The selected text is replaced as a normal paste would do it, then the
                        ' caret moves to the end of the inserted digits.
                        InputText = InputText.Remove(t.SelectionStart, t.SelectionLength)
                        InputText = InputText.Insert(t.SelectionStart, CheckedText)
                        t.Text = InputText
                        t.SelectionStart = s + CheckedText.Length
                    Else
                        'let set the text if only acceptable characters were pasted
                        e.SuppressKeyPress = False
                    End If
                End If
        End Select

    End Sub


    '==============================================================================================
    '   SMOOTHING AND CONVERSIONS
    '==============================================================================================

    Friend Sub SmoothValue_Pow_Adaptive(ByRef value As Double, new_value As Double, speed As Double)
        ' Moves value toward new_value by a step that grows with the square of the gap and shrinks
        ' with the size of value, snapping to the target once the step would overshoot. Example:
        ' value 100, new_value 101, speed 0.5 gives step 1 * 0.5 / 100 = 0.005, so value becomes
        ' 100.005. Value 10, new_value 12, speed 10 gives step 4 * 10 / 10 = 4 >= 2, so value
        ' snaps to 12.
        Dim delta As Double = new_value - value
        Dim sign As Double = Math.Sign(delta)
        Dim abs As Double = Math.Abs(delta)
        Dim [step] As Double = Math.Pow(abs, 2) * speed
        ' When value is 0 the division is skipped, so the step is just the squared gap times
        ' speed.
        If value <> 0 Then [step] /= Math.Abs(value)
        If [step] >= abs Then
            value = new_value
        Else
            value += sign * [step]
        End If
        ' Only NaN differs from itself; a NaN result, for example from a NaN new_value, resets the
        ' value to 0.
        If value <> value Then value = 0
    End Sub

    ''' <summary>
    ''' Out-of-range inputs give 0 rather than an overflow; in-range values are rounded by CInt,
    ''' halves going to the nearest even integer.
    ''' </summary>
    Friend Function SingleToInt32(n As Single) As Integer
        If n < Integer.MinValue Or n > Integer.MaxValue Then Return 0
        Return CInt(n)
    End Function

    ''' <summary>
    ''' Val reads the leading number of the text and yields 0 when there is none: "12abc" gives 12
    ''' and "abc" gives 0. Results outside Int32 also give 0.
    ''' </summary>
    Friend Function StringToInt32(s As String) As Integer
        Dim v As Double = Val(s)
        If v < Integer.MinValue Or v > Integer.MaxValue Then Return 0
        Return CInt(v)
    End Function

    ''' <summary>
    ''' Same parsing as StringToInt32, bounded to 0 to 65535; negative or larger values give 0.
    ''' </summary>
    Friend Function StringToUInt16(s As String) As UInt16
        Dim v As Double = Val(s)
        If v < 0 Or v > UInt16.MaxValue Then Return 0
        Return CUShort(v)
    End Function

    ''' <summary>
    ''' Bounded to 0 to 255, so "300" gives 0 while "200" gives 200.
    ''' </summary>
    Friend Function StringToByte(s As String) As Byte
        Dim v As Double = Val(s)
        If v < 0 Or v > Byte.MaxValue Then Return 0
        Return CByte(v)
    End Function

End Module
End Namespace
