<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class frmQtyFontSettings
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()>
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
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.btnCancelFont = New System.Windows.Forms.Button()
        Me.btnOkFont = New System.Windows.Forms.Button()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.txtTextHeight = New System.Windows.Forms.Label()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.lblTextPosY = New System.Windows.Forms.Label()
        Me.txtTextPosY = New System.Windows.Forms.TextBox()
        Me.txtTextPosX = New System.Windows.Forms.TextBox()
        Me.txtQTYsize = New System.Windows.Forms.NumericUpDown()
        Me.GroupBox1.SuspendLayout()
        CType(Me.txtQTYsize, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'btnCancelFont
        '
        Me.btnCancelFont.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnCancelFont.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancelFont.Location = New System.Drawing.Point(98, 133)
        Me.btnCancelFont.Name = "btnCancelFont"
        Me.btnCancelFont.Size = New System.Drawing.Size(80, 30)
        Me.btnCancelFont.TabIndex = 23
        Me.btnCancelFont.Text = "Cancel"
        Me.btnCancelFont.UseVisualStyleBackColor = True
        '
        'btnOkFont
        '
        Me.btnOkFont.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnOkFont.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.btnOkFont.Enabled = False
        Me.btnOkFont.Location = New System.Drawing.Point(12, 133)
        Me.btnOkFont.Name = "btnOkFont"
        Me.btnOkFont.Size = New System.Drawing.Size(80, 30)
        Me.btnOkFont.TabIndex = 24
        Me.btnOkFont.Text = "OK"
        Me.btnOkFont.UseVisualStyleBackColor = True
        '
        'GroupBox1
        '
        Me.GroupBox1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox1.Controls.Add(Me.txtTextHeight)
        Me.GroupBox1.Controls.Add(Me.Label18)
        Me.GroupBox1.Controls.Add(Me.lblTextPosY)
        Me.GroupBox1.Controls.Add(Me.txtTextPosY)
        Me.GroupBox1.Controls.Add(Me.txtTextPosX)
        Me.GroupBox1.Controls.Add(Me.txtQTYsize)
        Me.GroupBox1.Location = New System.Drawing.Point(12, 12)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(166, 115)
        Me.GroupBox1.TabIndex = 25
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Position and Size"
        '
        'txtTextHeight
        '
        Me.txtTextHeight.Location = New System.Drawing.Point(14, 78)
        Me.txtTextHeight.Name = "txtTextHeight"
        Me.txtTextHeight.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtTextHeight.Size = New System.Drawing.Size(52, 17)
        Me.txtTextHeight.TabIndex = 35
        Me.txtTextHeight.Text = "Height"
        Me.txtTextHeight.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label18
        '
        Me.Label18.Location = New System.Drawing.Point(19, 28)
        Me.Label18.Name = "Label18"
        Me.Label18.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label18.Size = New System.Drawing.Size(46, 17)
        Me.Label18.TabIndex = 33
        Me.Label18.Text = "Pos X"
        Me.Label18.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblTextPosY
        '
        Me.lblTextPosY.Location = New System.Drawing.Point(19, 53)
        Me.lblTextPosY.Name = "lblTextPosY"
        Me.lblTextPosY.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblTextPosY.Size = New System.Drawing.Size(47, 17)
        Me.lblTextPosY.TabIndex = 37
        Me.lblTextPosY.Text = "Pos Y"
        Me.lblTextPosY.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtTextPosY
        '
        Me.txtTextPosY.Location = New System.Drawing.Point(72, 53)
        Me.txtTextPosY.Name = "txtTextPosY"
        Me.txtTextPosY.Size = New System.Drawing.Size(59, 20)
        Me.txtTextPosY.TabIndex = 34
        Me.txtTextPosY.Text = "0"
        '
        'txtTextPosX
        '
        Me.txtTextPosX.Location = New System.Drawing.Point(72, 28)
        Me.txtTextPosX.Name = "txtTextPosX"
        Me.txtTextPosX.Size = New System.Drawing.Size(59, 20)
        Me.txtTextPosX.TabIndex = 36
        Me.txtTextPosX.Text = "0"
        '
        'txtQTYsize
        '
        Me.txtQTYsize.Cursor = System.Windows.Forms.Cursors.Default
        Me.txtQTYsize.Location = New System.Drawing.Point(72, 78)
        Me.txtQTYsize.Maximum = New Decimal(New Integer() {30, 0, 0, 0})
        Me.txtQTYsize.Minimum = New Decimal(New Integer() {6, 0, 0, 0})
        Me.txtQTYsize.Name = "txtQTYsize"
        Me.txtQTYsize.Size = New System.Drawing.Size(61, 20)
        Me.txtQTYsize.TabIndex = 38
        Me.txtQTYsize.Value = New Decimal(New Integer() {16, 0, 0, 0})
        '
        'frmQtyFontSettings
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(184, 175)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.btnCancelFont)
        Me.Controls.Add(Me.btnOkFont)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Name = "frmQtyFontSettings"
        Me.ShowInTaskbar = False
        Me.Text = "frmQtyFontSettings"
        Me.TopMost = True
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        CType(Me.txtQTYsize, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents btnCancelFont As Button
    Friend WithEvents btnOkFont As Button
    Friend WithEvents GroupBox1 As GroupBox
    Friend WithEvents txtTextHeight As Label
    Friend WithEvents Label18 As Label
    Friend WithEvents lblTextPosY As Label
    Friend WithEvents txtTextPosY As TextBox
    Friend WithEvents txtTextPosX As TextBox
    Friend WithEvents txtQTYsize As NumericUpDown
End Class
