Namespace TorviBex
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Form_Input
    Inherits System.Windows.Forms.Form

    'Form esegue l'override del metodo Dispose per pulire l'elenco dei componenti.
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

    'Richiesto da Progettazione Windows Form
    Private components As System.ComponentModel.IContainer

    'NOTA: la procedura che segue è richiesta da Progettazione Windows Form
    'Può essere modificata in Progettazione Windows Form.  
    'Non modificarla nell'editor del codice.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Form_Input))
        Me.chk_Select = New System.Windows.Forms.CheckBox()
        Me.txt_Input = New System.Windows.Forms.TextBox()
        Me.chk_OpenDocsFolder = New System.Windows.Forms.CheckBox()
        Me.lbl_Prompt = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'chk_Select
        '
        Me.chk_Select.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.chk_Select.Appearance = System.Windows.Forms.Appearance.Button
        Me.chk_Select.AutoCheck = False
        Me.chk_Select.BackColor = System.Drawing.Color.OldLace
        Me.chk_Select.FlatAppearance.BorderColor = System.Drawing.Color.DarkGray
        Me.chk_Select.FlatAppearance.BorderSize = 3
        Me.chk_Select.FlatAppearance.CheckedBackColor = System.Drawing.Color.Orange
        Me.chk_Select.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.chk_Select.Font = New System.Drawing.Font("Tahoma", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chk_Select.ForeColor = System.Drawing.Color.Black
        Me.chk_Select.Location = New System.Drawing.Point(189, 103)
        Me.chk_Select.Name = "chk_Select"
        Me.chk_Select.Size = New System.Drawing.Size(90, 30)
        Me.chk_Select.TabIndex = 1
        Me.chk_Select.Text = "SELECT"
        Me.chk_Select.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.chk_Select.UseVisualStyleBackColor = False
        '
        'txt_Input
        '
        Me.txt_Input.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txt_Input.BackColor = System.Drawing.Color.White
        Me.txt_Input.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txt_Input.ForeColor = System.Drawing.Color.Black
        Me.txt_Input.Location = New System.Drawing.Point(12, 39)
        Me.txt_Input.Name = "txt_Input"
        Me.txt_Input.Size = New System.Drawing.Size(268, 26)
        Me.txt_Input.TabIndex = 3
        Me.txt_Input.TabStop = False
        '
        'chk_OpenDocsFolder
        '
        Me.chk_OpenDocsFolder.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.chk_OpenDocsFolder.Appearance = System.Windows.Forms.Appearance.Button
        Me.chk_OpenDocsFolder.AutoCheck = False
        Me.chk_OpenDocsFolder.BackColor = System.Drawing.Color.OldLace
        Me.chk_OpenDocsFolder.FlatAppearance.BorderColor = System.Drawing.Color.DarkGray
        Me.chk_OpenDocsFolder.FlatAppearance.BorderSize = 3
        Me.chk_OpenDocsFolder.FlatAppearance.CheckedBackColor = System.Drawing.Color.Orange
        Me.chk_OpenDocsFolder.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.chk_OpenDocsFolder.Font = New System.Drawing.Font("Tahoma", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chk_OpenDocsFolder.ForeColor = System.Drawing.Color.Black
        Me.chk_OpenDocsFolder.Location = New System.Drawing.Point(12, 103)
        Me.chk_OpenDocsFolder.Name = "chk_OpenDocsFolder"
        Me.chk_OpenDocsFolder.Size = New System.Drawing.Size(171, 30)
        Me.chk_OpenDocsFolder.TabIndex = 2
        Me.chk_OpenDocsFolder.Text = "OPEN DOCS FOLDER"
        Me.chk_OpenDocsFolder.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.chk_OpenDocsFolder.UseVisualStyleBackColor = False
        '
        'lbl_Prompt
        '
        Me.lbl_Prompt.AutoSize = True
        Me.lbl_Prompt.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbl_Prompt.ForeColor = System.Drawing.Color.Black
        Me.lbl_Prompt.Location = New System.Drawing.Point(12, 10)
        Me.lbl_Prompt.Name = "lbl_Prompt"
        Me.lbl_Prompt.Size = New System.Drawing.Size(60, 20)
        Me.lbl_Prompt.TabIndex = 18
        Me.lbl_Prompt.Text = "Prompt"
        '
        'Form_Input
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.AliceBlue
        Me.ClientSize = New System.Drawing.Size(291, 144)
        Me.Controls.Add(Me.lbl_Prompt)
        Me.Controls.Add(Me.chk_OpenDocsFolder)
        Me.Controls.Add(Me.txt_Input)
        Me.Controls.Add(Me.chk_Select)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.MinimumSize = New System.Drawing.Size(240, 100)
        Me.Name = "Form_Input"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Input from Automation"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents chk_Select As System.Windows.Forms.CheckBox
    Friend WithEvents txt_Input As System.Windows.Forms.TextBox
    Friend WithEvents chk_OpenDocsFolder As System.Windows.Forms.CheckBox
    Friend WithEvents lbl_Prompt As System.Windows.Forms.Label
End Class
End Namespace
