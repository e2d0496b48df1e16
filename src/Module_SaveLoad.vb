Imports System.IO

Namespace TorviBex
''' <summary>
''' Keeps the settings in a plain text file beside the program, and keeps forms on the screen.
''' </summary>
Module Module_SaveLoad

    ''' <summary>
    ''' False while the program starts and loads its settings. The main window sets it True
    ''' afterwards.
    ''' </summary>
    Friend EventsAreEnabled As Boolean = False

    Private ReadOnly INI_PathAndName As String = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "TorviBex.ini")

    ''' <summary>
    ''' Moves a form that lies outside the screen's working area back inside it.
    ''' </summary>
    Friend Sub LimitFormPosition(f As Form)
        Dim area As Rectangle = Screen.GetWorkingArea(f)
        f.Left = Math.Max(area.Left, Math.Min(f.Left, area.Right - f.Width))
        f.Top = Math.Max(area.Top, Math.Min(f.Top, area.Bottom - f.Height))
    End Sub

    ''' <summary>
    ''' One "name=value" line a setting, then the line [Script] and the script text.
    ''' </summary>
    Friend Sub Save_INI()
        File.WriteAllText(INI_PathAndName,
                          "HelpFile_PathAndName=" & HelpFile_PathAndName & vbCrLf &
                          "ComPort=" & Form1.cmb_Port.Text & vbCrLf &
                          "BaudRate=" & Form1.cmb_BaudRate.Text & vbCrLf &
                          "[Script]" & vbCrLf & Form1.RTB.Text)
    End Sub

    Friend Sub Load_INI()
        If Not File.Exists(INI_PathAndName) Then Exit Sub
        Dim lines() As String = File.ReadAllLines(INI_PathAndName)
        For i As Integer = 0 To lines.Length - 1
            Dim p As Integer = lines(i).IndexOf("="c)
            If lines(i) = "[Script]" Then
                Form1.RTB.Text = String.Join(vbLf, lines, i + 1, lines.Length - i - 1)
                Exit For
            ElseIf p > 0 Then
                Dim value As String = lines(i).Substring(p + 1)
                Select Case lines(i).Substring(0, p)
                    Case "HelpFile_PathAndName" : HelpFile_PathAndName = value
                    Case "ComPort" : Form1.cmb_Port.Text = value
                    Case "BaudRate" : Form1.cmb_BaudRate.Text = value
                End Select
            End If
        Next
    End Sub

End Module
End Namespace
