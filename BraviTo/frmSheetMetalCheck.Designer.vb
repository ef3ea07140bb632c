<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmSheetMetalCheck
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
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
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.btnOk = New System.Windows.Forms.Button()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.chkCheckFlatPattern5 = New System.Windows.Forms.CheckBox()
        Me.chkCheckFlatPattern3 = New System.Windows.Forms.CheckBox()
        Me.chkCheckFlatPattern4 = New System.Windows.Forms.CheckBox()
        Me.chkCheckFlatPattern2 = New System.Windows.Forms.CheckBox()
        Me.chkCheckFlatPattern1 = New System.Windows.Forms.CheckBox()
        Me.chkCheckMisc1 = New System.Windows.Forms.CheckBox()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.chkCheckPunches2 = New System.Windows.Forms.CheckBox()
        Me.chkCheckPunches1 = New System.Windows.Forms.CheckBox()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.chkCheckMisc2 = New System.Windows.Forms.CheckBox()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.SuspendLayout()
        '
        'btnCancel
        '
        Me.btnCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Location = New System.Drawing.Point(242, 563)
        Me.btnCancel.Margin = New System.Windows.Forms.Padding(6, 6, 6, 6)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(160, 58)
        Me.btnCancel.TabIndex = 21
        Me.btnCancel.Text = "Cancel"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'btnOk
        '
        Me.btnOk.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnOk.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.btnOk.Enabled = False
        Me.btnOk.Location = New System.Drawing.Point(70, 563)
        Me.btnOk.Margin = New System.Windows.Forms.Padding(6, 6, 6, 6)
        Me.btnOk.Name = "btnOk"
        Me.btnOk.Size = New System.Drawing.Size(160, 58)
        Me.btnOk.TabIndex = 22
        Me.btnOk.Text = "OK"
        Me.btnOk.UseVisualStyleBackColor = True
        '
        'GroupBox1
        '
        Me.GroupBox1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox1.Controls.Add(Me.chkCheckFlatPattern5)
        Me.GroupBox1.Controls.Add(Me.chkCheckFlatPattern3)
        Me.GroupBox1.Controls.Add(Me.chkCheckFlatPattern4)
        Me.GroupBox1.Controls.Add(Me.chkCheckFlatPattern2)
        Me.GroupBox1.Controls.Add(Me.chkCheckFlatPattern1)
        Me.GroupBox1.Location = New System.Drawing.Point(18, 4)
        Me.GroupBox1.Margin = New System.Windows.Forms.Padding(6, 6, 6, 6)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Padding = New System.Windows.Forms.Padding(6, 6, 6, 6)
        Me.GroupBox1.Size = New System.Drawing.Size(384, 254)
        Me.GroupBox1.TabIndex = 23
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Flat pattern"
        '
        'chkCheckFlatPattern5
        '
        Me.chkCheckFlatPattern5.AutoSize = True
        Me.chkCheckFlatPattern5.Enabled = False
        Me.chkCheckFlatPattern5.Location = New System.Drawing.Point(70, 77)
        Me.chkCheckFlatPattern5.Margin = New System.Windows.Forms.Padding(6, 6, 6, 6)
        Me.chkCheckFlatPattern5.Name = "chkCheckFlatPattern5"
        Me.chkCheckFlatPattern5.Size = New System.Drawing.Size(250, 29)
        Me.chkCheckFlatPattern5.TabIndex = 3
        Me.chkCheckFlatPattern5.Text = "thickness mirror parts"
        Me.chkCheckFlatPattern5.UseVisualStyleBackColor = True
        '
        'chkCheckFlatPattern3
        '
        Me.chkCheckFlatPattern3.AutoSize = True
        Me.chkCheckFlatPattern3.Location = New System.Drawing.Point(24, 165)
        Me.chkCheckFlatPattern3.Margin = New System.Windows.Forms.Padding(6, 6, 6, 6)
        Me.chkCheckFlatPattern3.Name = "chkCheckFlatPattern3"
        Me.chkCheckFlatPattern3.Size = New System.Drawing.Size(143, 29)
        Me.chkCheckFlatPattern3.TabIndex = 3
        Me.chkCheckFlatPattern3.Text = "Style error"
        Me.chkCheckFlatPattern3.UseVisualStyleBackColor = True
        '
        'chkCheckFlatPattern4
        '
        Me.chkCheckFlatPattern4.AutoSize = True
        Me.chkCheckFlatPattern4.Enabled = False
        Me.chkCheckFlatPattern4.Location = New System.Drawing.Point(70, 206)
        Me.chkCheckFlatPattern4.Margin = New System.Windows.Forms.Padding(6, 6, 6, 6)
        Me.chkCheckFlatPattern4.Name = "chkCheckFlatPattern4"
        Me.chkCheckFlatPattern4.Size = New System.Drawing.Size(272, 29)
        Me.chkCheckFlatPattern4.TabIndex = 2
        Me.chkCheckFlatPattern4.Text = "bend radius ≠ thickness"
        Me.chkCheckFlatPattern4.UseVisualStyleBackColor = True
        '
        'chkCheckFlatPattern2
        '
        Me.chkCheckFlatPattern2.AutoSize = True
        Me.chkCheckFlatPattern2.Location = New System.Drawing.Point(24, 121)
        Me.chkCheckFlatPattern2.Margin = New System.Windows.Forms.Padding(6, 6, 6, 6)
        Me.chkCheckFlatPattern2.Name = "chkCheckFlatPattern2"
        Me.chkCheckFlatPattern2.Size = New System.Drawing.Size(243, 29)
        Me.chkCheckFlatPattern2.TabIndex = 1
        Me.chkCheckFlatPattern2.Text = "Plates are interfering"
        Me.chkCheckFlatPattern2.UseVisualStyleBackColor = True
        '
        'chkCheckFlatPattern1
        '
        Me.chkCheckFlatPattern1.AutoSize = True
        Me.chkCheckFlatPattern1.Location = New System.Drawing.Point(24, 37)
        Me.chkCheckFlatPattern1.Margin = New System.Windows.Forms.Padding(6, 6, 6, 6)
        Me.chkCheckFlatPattern1.Name = "chkCheckFlatPattern1"
        Me.chkCheckFlatPattern1.Size = New System.Drawing.Size(131, 29)
        Me.chkCheckFlatPattern1.TabIndex = 0
        Me.chkCheckFlatPattern1.Text = "Is not flat"
        Me.chkCheckFlatPattern1.UseVisualStyleBackColor = True
        '
        'chkCheckMisc1
        '
        Me.chkCheckMisc1.AutoSize = True
        Me.chkCheckMisc1.Location = New System.Drawing.Point(24, 37)
        Me.chkCheckMisc1.Margin = New System.Windows.Forms.Padding(6, 6, 6, 6)
        Me.chkCheckMisc1.Name = "chkCheckMisc1"
        Me.chkCheckMisc1.Size = New System.Drawing.Size(261, 29)
        Me.chkCheckMisc1.TabIndex = 1
        Me.chkCheckMisc1.Text = "Detect Multibody Parts"
        Me.chkCheckMisc1.UseVisualStyleBackColor = True
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.chkCheckPunches2)
        Me.GroupBox2.Controls.Add(Me.chkCheckPunches1)
        Me.GroupBox2.Location = New System.Drawing.Point(18, 269)
        Me.GroupBox2.Margin = New System.Windows.Forms.Padding(6, 6, 6, 6)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Padding = New System.Windows.Forms.Padding(6, 6, 6, 6)
        Me.GroupBox2.Size = New System.Drawing.Size(384, 131)
        Me.GroupBox2.TabIndex = 24
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Punches"
        '
        'chkCheckPunches2
        '
        Me.chkCheckPunches2.AutoSize = True
        Me.chkCheckPunches2.Location = New System.Drawing.Point(24, 79)
        Me.chkCheckPunches2.Margin = New System.Windows.Forms.Padding(6, 6, 6, 6)
        Me.chkCheckPunches2.Name = "chkCheckPunches2"
        Me.chkCheckPunches2.Size = New System.Drawing.Size(227, 29)
        Me.chkCheckPunches2.TabIndex = 3
        Me.chkCheckPunches2.Text = "Number not correct"
        Me.chkCheckPunches2.UseVisualStyleBackColor = True
        '
        'chkCheckPunches1
        '
        Me.chkCheckPunches1.AutoSize = True
        Me.chkCheckPunches1.Location = New System.Drawing.Point(24, 35)
        Me.chkCheckPunches1.Margin = New System.Windows.Forms.Padding(6, 6, 6, 6)
        Me.chkCheckPunches1.Name = "chkCheckPunches1"
        Me.chkCheckPunches1.Size = New System.Drawing.Size(211, 29)
        Me.chkCheckPunches1.TabIndex = 2
        Me.chkCheckPunches1.Text = "Not on same side"
        Me.chkCheckPunches1.UseVisualStyleBackColor = True
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.chkCheckMisc2)
        Me.GroupBox3.Controls.Add(Me.chkCheckMisc1)
        Me.GroupBox3.Location = New System.Drawing.Point(18, 412)
        Me.GroupBox3.Margin = New System.Windows.Forms.Padding(6, 6, 6, 6)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Padding = New System.Windows.Forms.Padding(6, 6, 6, 6)
        Me.GroupBox3.Size = New System.Drawing.Size(384, 131)
        Me.GroupBox3.TabIndex = 25
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "Misc"
        '
        'chkCheckMisc2
        '
        Me.chkCheckMisc2.AutoSize = True
        Me.chkCheckMisc2.Location = New System.Drawing.Point(24, 81)
        Me.chkCheckMisc2.Margin = New System.Windows.Forms.Padding(6, 6, 6, 6)
        Me.chkCheckMisc2.Name = "chkCheckMisc2"
        Me.chkCheckMisc2.Size = New System.Drawing.Size(149, 29)
        Me.chkCheckMisc2.TabIndex = 2
        Me.chkCheckMisc2.Text = "Orientation"
        Me.chkCheckMisc2.UseVisualStyleBackColor = True
        '
        'frmSheetMetalCheck
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(12.0!, 25.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(416, 644)
        Me.Controls.Add(Me.GroupBox3)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnOk)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Margin = New System.Windows.Forms.Padding(6, 6, 6, 6)
        Me.Name = "frmSheetMetalCheck"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.Text = "frmSheetMetalCheck"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents btnCancel As Button
    Friend WithEvents btnOk As Button
    Friend WithEvents GroupBox1 As GroupBox
    Friend WithEvents chkCheckFlatPattern1 As CheckBox
    Friend WithEvents chkCheckMisc1 As CheckBox
    Friend WithEvents chkCheckFlatPattern4 As CheckBox
    Friend WithEvents chkCheckFlatPattern2 As CheckBox
    Friend WithEvents chkCheckFlatPattern3 As CheckBox
    Friend WithEvents GroupBox2 As GroupBox
    Friend WithEvents chkCheckPunches2 As CheckBox
    Friend WithEvents chkCheckPunches1 As CheckBox
    Friend WithEvents GroupBox3 As GroupBox
    Friend WithEvents chkCheckMisc2 As CheckBox
    Friend WithEvents chkCheckFlatPattern5 As CheckBox
End Class
