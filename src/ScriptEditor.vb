Namespace TorviBex
''' <summary>
''' The script editor of the main window.
''' </summary>
Public Class ScriptEditor
    Inherits RichTextBox

    ''' <summary>
    ''' The tokens of a script line as the second pass of ReinitTransferLists reads them: runs of
    ''' spaces and tabs collapsed, lower case, the comment removed, split at spaces.
    ''' </summary>
    Friend Function Tokenize(line As String) As String()
        line = ReplaceMultipleSpacesAndTabAndTrim(line).ToLower
        RemoveComments(line)
        Return line.Split(" "c)
    End Function

    ''' <summary>
    ''' Cuts the comment, from ' to the end of the line, and trims what is left.
    ''' </summary>
    Friend Sub RemoveComments(ByRef line As String)
        Dim p As Integer = line.IndexOf("'"c)
        If p >= 0 Then line = line.Substring(0, p)
        line = line.Trim()
    End Sub

End Class
End Namespace
