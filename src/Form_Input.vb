' Shows a prompt and records the user's choice in SelectedInput as "Select", "OpenFolder" or empty
' on Escape. Closing only hides the form and keeps the instance alive unless Windows is shutting
' down, and its last position is kept in FormInputLocation.
Namespace TorviBex
Public Class Form_Input

    Friend SelectedInput As String = ""
    Friend Prompt As String
    Friend FormInputLocation As Point

    Private Sub Form_Input_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
    End Sub

    Private Sub Form_Input_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Shown
        Me.TopMost = True

        ' Prompt must be set before the form is shown, since Trim on Nothing throws.
        Me.Prompt = Me.Prompt.Trim()
        If Me.Prompt = "" Then Me.Prompt = "Input?"
        ' Quotes are stripped only from the label text, while Prompt keeps them.
        lbl_Prompt.Text = Me.Prompt.Replace("""", "")

        SendKeys.Send("{TAB}")
        SendKeys.Send("{TAB}")
    End Sub


    Private Sub Form_Input_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        Me.Hide()
        ' Cancelling the close lets the same form be shown again, but shutdown is never blocked.
        If e.CloseReason <> CloseReason.WindowsShutDown Then e.Cancel = True
        FormInputLocation = Me.Location
    End Sub

    Private Sub Form_Input_Move(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Move
        If Module_SaveLoad.EventsAreEnabled = False Then Exit Sub
        Module_SaveLoad.LimitFormPosition(Me)
    End Sub

    Private Sub chk_Select_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chk_Select.Click
        Me.SelectedInput = "Select"
        Me.Close()
    End Sub

    Private Sub chk_OpenFolder_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chk_OpenDocsFolder.Click
        Me.SelectedInput = "OpenFolder"
        Me.Close()
    End Sub

    Private Sub Form_Input_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyUp
        If e.KeyCode = System.Windows.Forms.Keys.Enter Then
            ' Enter takes the focused control: chk_Select gives "Select", and any other control
            ' gives "OpenFolder".
            If chk_Select.Focused Then
                Me.SelectedInput = "Select"
            Else
                Me.SelectedInput = "OpenFolder"
            End If
            Me.Close()
        End If
        If e.KeyCode = System.Windows.Forms.Keys.Escape Then
            Me.SelectedInput = ""
            Me.Close()
        End If
    End Sub
End Class
End Namespace
