<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmTableSort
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
        Me.rbnSortby1a = New System.Windows.Forms.RadioButton()
        Me.rbnSortby1 = New System.Windows.Forms.RadioButton()
        Me.cboSortby1 = New System.Windows.Forms.ComboBox()
        Me.btnCancelSort = New System.Windows.Forms.Button()
        Me.btnOkSort = New System.Windows.Forms.Button()
        Me.grpThenby1 = New System.Windows.Forms.GroupBox()
        Me.rbnSortby2a = New System.Windows.Forms.RadioButton()
        Me.rbnSortby2 = New System.Windows.Forms.RadioButton()
        Me.cboSortby2 = New System.Windows.Forms.ComboBox()
        Me.grpThenby2 = New System.Windows.Forms.GroupBox()
        Me.rbnSortby3a = New System.Windows.Forms.RadioButton()
        Me.rbnSortby3 = New System.Windows.Forms.RadioButton()
        Me.cboSortby3 = New System.Windows.Forms.ComboBox()
        Me.GroupBox1.SuspendLayout()
        Me.grpThenby1.SuspendLayout()
        Me.grpThenby2.SuspendLayout()
        Me.SuspendLayout()
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.rbnSortby1a)
        Me.GroupBox1.Controls.Add(Me.rbnSortby1)
        Me.GroupBox1.Controls.Add(Me.cboSortby1)
        Me.GroupBox1.Location = New System.Drawing.Point(12, 12)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(260, 67)
        Me.GroupBox1.TabIndex = 0
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Sort by"
        '
        'rbnSortby1a
        '
        Me.rbnSortby1a.AutoSize = True
        Me.rbnSortby1a.Location = New System.Drawing.Point(171, 40)
        Me.rbnSortby1a.Name = "rbnSortby1a"
        Me.rbnSortby1a.Size = New System.Drawing.Size(82, 17)
        Me.rbnSortby1a.TabIndex = 2
        Me.rbnSortby1a.Text = "Descending"
        Me.rbnSortby1a.UseVisualStyleBackColor = True
        '
        'rbnSortby1
        '
        Me.rbnSortby1.AutoSize = True
        Me.rbnSortby1.Checked = True
        Me.rbnSortby1.Location = New System.Drawing.Point(171, 19)
        Me.rbnSortby1.Name = "rbnSortby1"
        Me.rbnSortby1.Size = New System.Drawing.Size(75, 17)
        Me.rbnSortby1.TabIndex = 1
        Me.rbnSortby1.TabStop = True
        Me.rbnSortby1.Text = "Ascending"
        Me.rbnSortby1.UseVisualStyleBackColor = True
        '
        'cboSortby1
        '
        Me.cboSortby1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboSortby1.FormattingEnabled = True
        Me.cboSortby1.Location = New System.Drawing.Point(6, 19)
        Me.cboSortby1.Name = "cboSortby1"
        Me.cboSortby1.Size = New System.Drawing.Size(147, 21)
        Me.cboSortby1.TabIndex = 1
        '
        'btnCancelSort
        '
        Me.btnCancelSort.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnCancelSort.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancelSort.Location = New System.Drawing.Point(192, 235)
        Me.btnCancelSort.Name = "btnCancelSort"
        Me.btnCancelSort.Size = New System.Drawing.Size(80, 30)
        Me.btnCancelSort.TabIndex = 21
        Me.btnCancelSort.Text = "Cancel"
        Me.btnCancelSort.UseVisualStyleBackColor = True
        '
        'btnOkSort
        '
        Me.btnOkSort.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnOkSort.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.btnOkSort.Enabled = False
        Me.btnOkSort.Location = New System.Drawing.Point(106, 235)
        Me.btnOkSort.Name = "btnOkSort"
        Me.btnOkSort.Size = New System.Drawing.Size(80, 30)
        Me.btnOkSort.TabIndex = 22
        Me.btnOkSort.Text = "OK"
        Me.btnOkSort.UseVisualStyleBackColor = True
        '
        'grpThenby1
        '
        Me.grpThenby1.Controls.Add(Me.rbnSortby2a)
        Me.grpThenby1.Controls.Add(Me.rbnSortby2)
        Me.grpThenby1.Controls.Add(Me.cboSortby2)
        Me.grpThenby1.Location = New System.Drawing.Point(12, 85)
        Me.grpThenby1.Name = "grpThenby1"
        Me.grpThenby1.Size = New System.Drawing.Size(260, 67)
        Me.grpThenby1.TabIndex = 23
        Me.grpThenby1.TabStop = False
        Me.grpThenby1.Text = "Then by"
        '
        'rbnSortby2a
        '
        Me.rbnSortby2a.AutoSize = True
        Me.rbnSortby2a.Enabled = False
        Me.rbnSortby2a.Location = New System.Drawing.Point(171, 40)
        Me.rbnSortby2a.Name = "rbnSortby2a"
        Me.rbnSortby2a.Size = New System.Drawing.Size(82, 17)
        Me.rbnSortby2a.TabIndex = 2
        Me.rbnSortby2a.Text = "Descending"
        Me.rbnSortby2a.UseVisualStyleBackColor = True
        '
        'rbnSortby2
        '
        Me.rbnSortby2.AutoSize = True
        Me.rbnSortby2.Checked = True
        Me.rbnSortby2.Enabled = False
        Me.rbnSortby2.Location = New System.Drawing.Point(171, 19)
        Me.rbnSortby2.Name = "rbnSortby2"
        Me.rbnSortby2.Size = New System.Drawing.Size(75, 17)
        Me.rbnSortby2.TabIndex = 1
        Me.rbnSortby2.TabStop = True
        Me.rbnSortby2.Text = "Ascending"
        Me.rbnSortby2.UseVisualStyleBackColor = True
        '
        'cboSortby2
        '
        Me.cboSortby2.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboSortby2.Enabled = False
        Me.cboSortby2.FormattingEnabled = True
        Me.cboSortby2.Location = New System.Drawing.Point(6, 19)
        Me.cboSortby2.Name = "cboSortby2"
        Me.cboSortby2.Size = New System.Drawing.Size(147, 21)
        Me.cboSortby2.TabIndex = 1
        '
        'grpThenby2
        '
        Me.grpThenby2.Controls.Add(Me.rbnSortby3a)
        Me.grpThenby2.Controls.Add(Me.rbnSortby3)
        Me.grpThenby2.Controls.Add(Me.cboSortby3)
        Me.grpThenby2.Location = New System.Drawing.Point(12, 158)
        Me.grpThenby2.Name = "grpThenby2"
        Me.grpThenby2.Size = New System.Drawing.Size(260, 67)
        Me.grpThenby2.TabIndex = 24
        Me.grpThenby2.TabStop = False
        Me.grpThenby2.Text = "Then by"
        '
        'rbnSortby3a
        '
        Me.rbnSortby3a.AutoSize = True
        Me.rbnSortby3a.Enabled = False
        Me.rbnSortby3a.Location = New System.Drawing.Point(171, 40)
        Me.rbnSortby3a.Name = "rbnSortby3a"
        Me.rbnSortby3a.Size = New System.Drawing.Size(82, 17)
        Me.rbnSortby3a.TabIndex = 2
        Me.rbnSortby3a.Text = "Descending"
        Me.rbnSortby3a.UseVisualStyleBackColor = True
        '
        'rbnSortby3
        '
        Me.rbnSortby3.AutoSize = True
        Me.rbnSortby3.Checked = True
        Me.rbnSortby3.Enabled = False
        Me.rbnSortby3.Location = New System.Drawing.Point(171, 19)
        Me.rbnSortby3.Name = "rbnSortby3"
        Me.rbnSortby3.Size = New System.Drawing.Size(75, 17)
        Me.rbnSortby3.TabIndex = 1
        Me.rbnSortby3.TabStop = True
        Me.rbnSortby3.Text = "Ascending"
        Me.rbnSortby3.UseVisualStyleBackColor = True
        '
        'cboSortby3
        '
        Me.cboSortby3.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboSortby3.Enabled = False
        Me.cboSortby3.FormattingEnabled = True
        Me.cboSortby3.Location = New System.Drawing.Point(6, 19)
        Me.cboSortby3.Name = "cboSortby3"
        Me.cboSortby3.Size = New System.Drawing.Size(147, 21)
        Me.cboSortby3.TabIndex = 1
        '
        'frmTableSort
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(284, 277)
        Me.Controls.Add(Me.grpThenby2)
        Me.Controls.Add(Me.grpThenby1)
        Me.Controls.Add(Me.btnCancelSort)
        Me.Controls.Add(Me.btnOkSort)
        Me.Controls.Add(Me.GroupBox1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Name = "frmTableSort"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.Text = "Sort Table"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.grpThenby1.ResumeLayout(False)
        Me.grpThenby1.PerformLayout()
        Me.grpThenby2.ResumeLayout(False)
        Me.grpThenby2.PerformLayout()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents GroupBox1 As GroupBox
    Friend WithEvents rbnSortby1a As RadioButton
    Friend WithEvents rbnSortby1 As RadioButton
    Friend WithEvents cboSortby1 As ComboBox
    Friend WithEvents btnCancelSort As Button
    Friend WithEvents btnOkSort As Button
    Friend WithEvents grpThenby1 As GroupBox
    Friend WithEvents rbnSortby2a As RadioButton
    Friend WithEvents rbnSortby2 As RadioButton
    Friend WithEvents cboSortby2 As ComboBox
    Friend WithEvents grpThenby2 As GroupBox
    Friend WithEvents rbnSortby3a As RadioButton
    Friend WithEvents rbnSortby3 As RadioButton
    Friend WithEvents cboSortby3 As ComboBox
End Class
