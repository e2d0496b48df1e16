Namespace TorviBex
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Form1
    Inherits System.Windows.Forms.Form

    'Form overrides Dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.chk_Comment = New System.Windows.Forms.CheckBox()
        Me.chk_Uncomment = New System.Windows.Forms.CheckBox()
        Me.chk_Undo = New System.Windows.Forms.CheckBox()
        Me.chk_Redo = New System.Windows.Forms.CheckBox()
        Me.chk_HistoryBack = New System.Windows.Forms.CheckBox()
        Me.chk_HistoryForward = New System.Windows.Forms.CheckBox()
        Me.chk_GoToNextOccurrence = New System.Windows.Forms.CheckBox()
        Me.chk_GotoDeclaration = New System.Windows.Forms.CheckBox()
        Me.chk_Options = New System.Windows.Forms.CheckBox()
        Me.chk_Help = New System.Windows.Forms.CheckBox()
        Me.cmb_Port = New System.Windows.Forms.ComboBox()
        Me.cmb_BaudRate = New System.Windows.Forms.ComboBox()
        Me.lbl_Status = New System.Windows.Forms.Label()
        Me.RTB = New TorviBex.ScriptEditor()
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.SuspendLayout()
        '
        'chk_Comment
        '
        Me.chk_Comment.Appearance = System.Windows.Forms.Appearance.Button
        Me.chk_Comment.AutoCheck = False
        Me.chk_Comment.BackColor = System.Drawing.Color.OldLace
        Me.chk_Comment.FlatAppearance.BorderColor = System.Drawing.Color.DarkGray
        Me.chk_Comment.FlatAppearance.BorderSize = 2
        Me.chk_Comment.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.chk_Comment.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chk_Comment.ForeColor = System.Drawing.Color.Black
        Me.chk_Comment.Location = New System.Drawing.Point(12, 10)
        Me.chk_Comment.Name = "chk_Comment"
        Me.chk_Comment.Size = New System.Drawing.Size(88, 28)
        Me.chk_Comment.TabIndex = 3
        Me.chk_Comment.Text = "COMMENT"
        Me.chk_Comment.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.chk_Comment.UseVisualStyleBackColor = False
        '
        'chk_Uncomment
        '
        Me.chk_Uncomment.Appearance = System.Windows.Forms.Appearance.Button
        Me.chk_Uncomment.AutoCheck = False
        Me.chk_Uncomment.BackColor = System.Drawing.Color.OldLace
        Me.chk_Uncomment.FlatAppearance.BorderColor = System.Drawing.Color.DarkGray
        Me.chk_Uncomment.FlatAppearance.BorderSize = 2
        Me.chk_Uncomment.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.chk_Uncomment.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chk_Uncomment.ForeColor = System.Drawing.Color.Black
        Me.chk_Uncomment.Location = New System.Drawing.Point(106, 10)
        Me.chk_Uncomment.Name = "chk_Uncomment"
        Me.chk_Uncomment.Size = New System.Drawing.Size(96, 28)
        Me.chk_Uncomment.TabIndex = 4
        Me.chk_Uncomment.Text = "UNCOMMENT"
        Me.chk_Uncomment.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.chk_Uncomment.UseVisualStyleBackColor = False
        '
        'chk_Undo
        '
        Me.chk_Undo.Appearance = System.Windows.Forms.Appearance.Button
        Me.chk_Undo.AutoCheck = False
        Me.chk_Undo.BackColor = System.Drawing.Color.OldLace
        Me.chk_Undo.FlatAppearance.BorderColor = System.Drawing.Color.DarkGray
        Me.chk_Undo.FlatAppearance.BorderSize = 2
        Me.chk_Undo.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.chk_Undo.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chk_Undo.ForeColor = System.Drawing.Color.Black
        Me.chk_Undo.Location = New System.Drawing.Point(208, 10)
        Me.chk_Undo.Name = "chk_Undo"
        Me.chk_Undo.Size = New System.Drawing.Size(60, 28)
        Me.chk_Undo.TabIndex = 5
        Me.chk_Undo.Text = "UNDO"
        Me.chk_Undo.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.chk_Undo.UseVisualStyleBackColor = False
        '
        'chk_Redo
        '
        Me.chk_Redo.Appearance = System.Windows.Forms.Appearance.Button
        Me.chk_Redo.AutoCheck = False
        Me.chk_Redo.BackColor = System.Drawing.Color.OldLace
        Me.chk_Redo.FlatAppearance.BorderColor = System.Drawing.Color.DarkGray
        Me.chk_Redo.FlatAppearance.BorderSize = 2
        Me.chk_Redo.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.chk_Redo.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chk_Redo.ForeColor = System.Drawing.Color.Black
        Me.chk_Redo.Location = New System.Drawing.Point(274, 10)
        Me.chk_Redo.Name = "chk_Redo"
        Me.chk_Redo.Size = New System.Drawing.Size(60, 28)
        Me.chk_Redo.TabIndex = 6
        Me.chk_Redo.Text = "REDO"
        Me.chk_Redo.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.chk_Redo.UseVisualStyleBackColor = False
        '
        'chk_HistoryBack
        '
        Me.chk_HistoryBack.Appearance = System.Windows.Forms.Appearance.Button
        Me.chk_HistoryBack.AutoCheck = False
        Me.chk_HistoryBack.BackColor = System.Drawing.Color.OldLace
        Me.chk_HistoryBack.FlatAppearance.BorderColor = System.Drawing.Color.DarkGray
        Me.chk_HistoryBack.FlatAppearance.BorderSize = 2
        Me.chk_HistoryBack.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.chk_HistoryBack.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chk_HistoryBack.ForeColor = System.Drawing.Color.Black
        Me.chk_HistoryBack.Location = New System.Drawing.Point(340, 10)
        Me.chk_HistoryBack.Name = "chk_HistoryBack"
        Me.chk_HistoryBack.Size = New System.Drawing.Size(40, 28)
        Me.chk_HistoryBack.TabIndex = 7
        Me.chk_HistoryBack.Text = "<<"
        Me.chk_HistoryBack.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.chk_HistoryBack.UseVisualStyleBackColor = False
        '
        'chk_HistoryForward
        '
        Me.chk_HistoryForward.Appearance = System.Windows.Forms.Appearance.Button
        Me.chk_HistoryForward.AutoCheck = False
        Me.chk_HistoryForward.BackColor = System.Drawing.Color.OldLace
        Me.chk_HistoryForward.FlatAppearance.BorderColor = System.Drawing.Color.DarkGray
        Me.chk_HistoryForward.FlatAppearance.BorderSize = 2
        Me.chk_HistoryForward.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.chk_HistoryForward.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chk_HistoryForward.ForeColor = System.Drawing.Color.Black
        Me.chk_HistoryForward.Location = New System.Drawing.Point(386, 10)
        Me.chk_HistoryForward.Name = "chk_HistoryForward"
        Me.chk_HistoryForward.Size = New System.Drawing.Size(40, 28)
        Me.chk_HistoryForward.TabIndex = 8
        Me.chk_HistoryForward.Text = ">>"
        Me.chk_HistoryForward.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.chk_HistoryForward.UseVisualStyleBackColor = False
        '
        'chk_GoToNextOccurrence
        '
        Me.chk_GoToNextOccurrence.Appearance = System.Windows.Forms.Appearance.Button
        Me.chk_GoToNextOccurrence.AutoCheck = False
        Me.chk_GoToNextOccurrence.BackColor = System.Drawing.Color.OldLace
        Me.chk_GoToNextOccurrence.FlatAppearance.BorderColor = System.Drawing.Color.DarkGray
        Me.chk_GoToNextOccurrence.FlatAppearance.BorderSize = 2
        Me.chk_GoToNextOccurrence.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.chk_GoToNextOccurrence.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chk_GoToNextOccurrence.ForeColor = System.Drawing.Color.Black
        Me.chk_GoToNextOccurrence.Location = New System.Drawing.Point(432, 10)
        Me.chk_GoToNextOccurrence.Name = "chk_GoToNextOccurrence"
        Me.chk_GoToNextOccurrence.Size = New System.Drawing.Size(90, 28)
        Me.chk_GoToNextOccurrence.TabIndex = 9
        Me.chk_GoToNextOccurrence.Text = "FIND NEXT"
        Me.chk_GoToNextOccurrence.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.chk_GoToNextOccurrence.UseVisualStyleBackColor = False
        '
        'chk_GotoDeclaration
        '
        Me.chk_GotoDeclaration.Appearance = System.Windows.Forms.Appearance.Button
        Me.chk_GotoDeclaration.AutoCheck = False
        Me.chk_GotoDeclaration.BackColor = System.Drawing.Color.OldLace
        Me.chk_GotoDeclaration.FlatAppearance.BorderColor = System.Drawing.Color.DarkGray
        Me.chk_GotoDeclaration.FlatAppearance.BorderSize = 2
        Me.chk_GotoDeclaration.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.chk_GotoDeclaration.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chk_GotoDeclaration.ForeColor = System.Drawing.Color.Black
        Me.chk_GotoDeclaration.Location = New System.Drawing.Point(528, 10)
        Me.chk_GotoDeclaration.Name = "chk_GotoDeclaration"
        Me.chk_GotoDeclaration.Size = New System.Drawing.Size(100, 28)
        Me.chk_GotoDeclaration.TabIndex = 10
        Me.chk_GotoDeclaration.Text = "FIND ACTIVE"
        Me.chk_GotoDeclaration.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.chk_GotoDeclaration.UseVisualStyleBackColor = False
        '
        'chk_Options
        '
        Me.chk_Options.Appearance = System.Windows.Forms.Appearance.Button
        Me.chk_Options.AutoCheck = False
        Me.chk_Options.BackColor = System.Drawing.Color.OldLace
        Me.chk_Options.FlatAppearance.BorderColor = System.Drawing.Color.DarkGray
        Me.chk_Options.FlatAppearance.BorderSize = 2
        Me.chk_Options.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.chk_Options.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chk_Options.ForeColor = System.Drawing.Color.Black
        Me.chk_Options.Location = New System.Drawing.Point(634, 10)
        Me.chk_Options.Name = "chk_Options"
        Me.chk_Options.Size = New System.Drawing.Size(80, 28)
        Me.chk_Options.TabIndex = 11
        Me.chk_Options.Text = "OPTIONS"
        Me.chk_Options.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.chk_Options.UseVisualStyleBackColor = False
        '
        'chk_Help
        '
        Me.chk_Help.Appearance = System.Windows.Forms.Appearance.Button
        Me.chk_Help.AutoCheck = False
        Me.chk_Help.BackColor = System.Drawing.Color.OldLace
        Me.chk_Help.FlatAppearance.BorderColor = System.Drawing.Color.DarkGray
        Me.chk_Help.FlatAppearance.BorderSize = 2
        Me.chk_Help.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.chk_Help.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chk_Help.ForeColor = System.Drawing.Color.Black
        Me.chk_Help.Location = New System.Drawing.Point(720, 10)
        Me.chk_Help.Name = "chk_Help"
        Me.chk_Help.Size = New System.Drawing.Size(60, 28)
        Me.chk_Help.TabIndex = 12
        Me.chk_Help.Text = "HELP"
        Me.chk_Help.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.chk_Help.UseVisualStyleBackColor = False
        '
        'cmb_Port
        '
        Me.cmb_Port.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmb_Port.Location = New System.Drawing.Point(12, 46)
        Me.cmb_Port.Name = "cmb_Port"
        Me.cmb_Port.Size = New System.Drawing.Size(220, 28)
        Me.cmb_Port.TabIndex = 0
        '
        'cmb_BaudRate
        '
        Me.cmb_BaudRate.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmb_BaudRate.Items.AddRange(New Object() {"9600", "19200", "38400", "57600", "115200"})
        Me.cmb_BaudRate.Location = New System.Drawing.Point(238, 46)
        Me.cmb_BaudRate.Name = "cmb_BaudRate"
        Me.cmb_BaudRate.Size = New System.Drawing.Size(100, 28)
        Me.cmb_BaudRate.TabIndex = 1
        Me.cmb_BaudRate.Text = "9600"
        '
        'lbl_Status
        '
        Me.lbl_Status.AutoSize = True
        Me.lbl_Status.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbl_Status.ForeColor = System.Drawing.Color.Black
        Me.lbl_Status.Location = New System.Drawing.Point(350, 50)
        Me.lbl_Status.Name = "lbl_Status"
        Me.lbl_Status.Size = New System.Drawing.Size(0, 20)
        Me.lbl_Status.TabIndex = 13
        '
        'RTB
        '
        Me.RTB.AcceptsTab = True
        Me.RTB.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.RTB.BackColor = System.Drawing.Color.White
        Me.RTB.DetectUrls = False
        Me.RTB.Font = New System.Drawing.Font("Courier New", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.RTB.Location = New System.Drawing.Point(12, 82)
        Me.RTB.Name = "RTB"
        Me.RTB.Size = New System.Drawing.Size(768, 420)
        Me.RTB.TabIndex = 2
        Me.RTB.Text = ""
        Me.RTB.WordWrap = False
        '
        'Timer1
        '
        Me.Timer1.Interval = 500
        '
        'Form1
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.AliceBlue
        Me.ClientSize = New System.Drawing.Size(792, 514)
        Me.Controls.Add(Me.RTB)
        Me.Controls.Add(Me.lbl_Status)
        Me.Controls.Add(Me.cmb_BaudRate)
        Me.Controls.Add(Me.cmb_Port)
        Me.Controls.Add(Me.chk_Help)
        Me.Controls.Add(Me.chk_Options)
        Me.Controls.Add(Me.chk_GotoDeclaration)
        Me.Controls.Add(Me.chk_GoToNextOccurrence)
        Me.Controls.Add(Me.chk_HistoryForward)
        Me.Controls.Add(Me.chk_HistoryBack)
        Me.Controls.Add(Me.chk_Redo)
        Me.Controls.Add(Me.chk_Undo)
        Me.Controls.Add(Me.chk_Uncomment)
        Me.Controls.Add(Me.chk_Comment)
        Me.MinimumSize = New System.Drawing.Size(400, 200)
        Me.Name = "Form1"
        Me.Text = "TorviBex ModBus"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents chk_Comment As System.Windows.Forms.CheckBox
    Friend WithEvents chk_Uncomment As System.Windows.Forms.CheckBox
    Friend WithEvents chk_Undo As System.Windows.Forms.CheckBox
    Friend WithEvents chk_Redo As System.Windows.Forms.CheckBox
    Friend WithEvents chk_HistoryBack As System.Windows.Forms.CheckBox
    Friend WithEvents chk_HistoryForward As System.Windows.Forms.CheckBox
    Friend WithEvents chk_GoToNextOccurrence As System.Windows.Forms.CheckBox
    Friend WithEvents chk_GotoDeclaration As System.Windows.Forms.CheckBox
    Friend WithEvents chk_Options As System.Windows.Forms.CheckBox
    Friend WithEvents chk_Help As System.Windows.Forms.CheckBox
    Friend WithEvents cmb_Port As System.Windows.Forms.ComboBox
    Friend WithEvents cmb_BaudRate As System.Windows.Forms.ComboBox
    Friend WithEvents lbl_Status As System.Windows.Forms.Label
    Friend WithEvents RTB As TorviBex.ScriptEditor
    Friend WithEvents Timer1 As System.Windows.Forms.Timer
End Class
End Namespace