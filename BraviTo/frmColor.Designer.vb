<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmColor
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
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.FloLayPAn = New System.Windows.Forms.FlowLayoutPanel()
        Me.txt1 = New System.Windows.Forms.TextBox()
        Me.txt2 = New System.Windows.Forms.TextBox()
        Me.btnOK = New System.Windows.Forms.Button()
        Me.txtRed = New System.Windows.Forms.TextBox()
        Me.txtBlue = New System.Windows.Forms.TextBox()
        Me.txtGreen = New System.Windows.Forms.TextBox()
        Me.Button2 = New System.Windows.Forms.Button()
        Me.lblACI = New System.Windows.Forms.Label()
        Me.lblRGB = New System.Windows.Forms.Label()
        Me.lblHEX = New System.Windows.Forms.Label()
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'GroupBox1
        '
        Me.GroupBox1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox1.Controls.Add(Me.FloLayPAn)
        Me.GroupBox1.Location = New System.Drawing.Point(12, 12)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(290, 225)
        Me.GroupBox1.TabIndex = 0
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "AuotoCAD Color Index (ACI)"
        '
        'FloLayPAn
        '
        Me.FloLayPAn.Dock = System.Windows.Forms.DockStyle.Fill
        Me.FloLayPAn.Location = New System.Drawing.Point(3, 16)
        Me.FloLayPAn.Name = "FloLayPAn"
        Me.FloLayPAn.Size = New System.Drawing.Size(284, 206)
        Me.FloLayPAn.TabIndex = 0
        '
        'txt1
        '
        Me.txt1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.txt1.Location = New System.Drawing.Point(31, 267)
        Me.txt1.Name = "txt1"
        Me.txt1.Size = New System.Drawing.Size(24, 20)
        Me.txt1.TabIndex = 1
        Me.txt1.Visible = False
        '
        'txt2
        '
        Me.txt2.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.txt2.Location = New System.Drawing.Point(3, 267)
        Me.txt2.Name = "txt2"
        Me.txt2.Size = New System.Drawing.Size(24, 20)
        Me.txt2.TabIndex = 2
        Me.txt2.Visible = False
        '
        'btnOK
        '
        Me.btnOK.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnOK.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.btnOK.Enabled = False
        Me.btnOK.Location = New System.Drawing.Point(222, 283)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(80, 30)
        Me.btnOK.TabIndex = 3
        Me.btnOK.Text = "OK"
        Me.btnOK.UseVisualStyleBackColor = True
        '
        'txtRed
        '
        Me.txtRed.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.txtRed.Location = New System.Drawing.Point(59, 293)
        Me.txtRed.Name = "txtRed"
        Me.txtRed.Size = New System.Drawing.Size(31, 20)
        Me.txtRed.TabIndex = 7
        Me.txtRed.Visible = False
        '
        'txtBlue
        '
        Me.txtBlue.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.txtBlue.Location = New System.Drawing.Point(3, 293)
        Me.txtBlue.Name = "txtBlue"
        Me.txtBlue.Size = New System.Drawing.Size(31, 20)
        Me.txtBlue.TabIndex = 8
        Me.txtBlue.Visible = False
        '
        'txtGreen
        '
        Me.txtGreen.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.txtGreen.Location = New System.Drawing.Point(31, 293)
        Me.txtGreen.Name = "txtGreen"
        Me.txtGreen.Size = New System.Drawing.Size(31, 20)
        Me.txtGreen.TabIndex = 9
        Me.txtGreen.Visible = False
        '
        'Button2
        '
        Me.Button2.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Button2.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Button2.Location = New System.Drawing.Point(136, 283)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(80, 30)
        Me.Button2.TabIndex = 10
        Me.Button2.Text = "Cancel"
        Me.Button2.UseVisualStyleBackColor = True
        '
        'lblACI
        '
        Me.lblACI.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.lblACI.AutoSize = True
        Me.lblACI.Location = New System.Drawing.Point(12, 240)
        Me.lblACI.Name = "lblACI"
        Me.lblACI.Size = New System.Drawing.Size(62, 13)
        Me.lblACI.TabIndex = 12
        Me.lblACI.Text = "Index color:"
        '
        'lblRGB
        '
        Me.lblRGB.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblRGB.AutoSize = True
        Me.lblRGB.Location = New System.Drawing.Point(133, 240)
        Me.lblRGB.Name = "lblRGB"
        Me.lblRGB.Size = New System.Drawing.Size(92, 13)
        Me.lblRGB.TabIndex = 13
        Me.lblRGB.Text = "Red, Green, Blue:"
        '
        'lblHEX
        '
        Me.lblHEX.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblHEX.AutoSize = True
        Me.lblHEX.Location = New System.Drawing.Point(154, 258)
        Me.lblHEX.Name = "lblHEX"
        Me.lblHEX.Size = New System.Drawing.Size(71, 13)
        Me.lblHEX.TabIndex = 14
        Me.lblHEX.Text = "Hexadecimal:"
        '
        'frmColor
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.ClientSize = New System.Drawing.Size(314, 321)
        Me.Controls.Add(Me.lblHEX)
        Me.Controls.Add(Me.lblRGB)
        Me.Controls.Add(Me.lblACI)
        Me.Controls.Add(Me.Button2)
        Me.Controls.Add(Me.txtGreen)
        Me.Controls.Add(Me.txtBlue)
        Me.Controls.Add(Me.txtRed)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.txt2)
        Me.Controls.Add(Me.txt1)
        Me.Controls.Add(Me.GroupBox1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.MaximizeBox = False
        Me.MaximumSize = New System.Drawing.Size(400, 500)
        Me.MinimizeBox = False
        Me.MinimumSize = New System.Drawing.Size(260, 300)
        Me.Name = "frmColor"
        Me.ShowInTaskbar = False
        Me.Text = "Publish Tool Color"
        Me.TopMost = True
        Me.GroupBox1.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents FloLayPAn As System.Windows.Forms.FlowLayoutPanel
    Friend WithEvents txt1 As System.Windows.Forms.TextBox
    Friend WithEvents txt2 As System.Windows.Forms.TextBox
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents txtRed As System.Windows.Forms.TextBox
    Friend WithEvents txtBlue As System.Windows.Forms.TextBox
    Friend WithEvents txtGreen As System.Windows.Forms.TextBox
    Friend WithEvents Button2 As System.Windows.Forms.Button
    Friend WithEvents lblACI As System.Windows.Forms.Label
    Friend WithEvents lblRGB As System.Windows.Forms.Label
    Friend WithEvents lblHEX As System.Windows.Forms.Label
End Class
