<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmActivation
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
        Me.txtSerial = New System.Windows.Forms.TextBox()
        Me.txtKey = New System.Windows.Forms.TextBox()
        Me.lbl1 = New System.Windows.Forms.Label()
        Me.lbl2 = New System.Windows.Forms.Label()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.btnCopySerial = New System.Windows.Forms.Button()
        Me.txtSpecialKey = New System.Windows.Forms.TextBox()
        Me.lblSpecialKey = New System.Windows.Forms.Label()
        Me.txtActivation = New System.Windows.Forms.TextBox()
        Me.btnActivate = New System.Windows.Forms.Button()
        Me.btnCancelActivate = New System.Windows.Forms.Button()
        Me.btnBuy = New System.Windows.Forms.Button()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.DataGridView1 = New System.Windows.Forms.DataGridView()
        Me.Column1 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column2 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.chkAutoUpdate = New System.Windows.Forms.CheckBox()
        Me.FolderBrowserDialog1 = New System.Windows.Forms.FolderBrowserDialog()
        Me.grpInventorVersion = New System.Windows.Forms.GroupBox()
        Me.StatusStrip1 = New System.Windows.Forms.StatusStrip()
        Me.tsCopyright = New System.Windows.Forms.ToolStripStatusLabel()
        Me.GroupBox1.SuspendLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DataGridView1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grpInventorVersion.SuspendLayout()
        Me.StatusStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'txtSerial
        '
        Me.txtSerial.Location = New System.Drawing.Point(110, 32)
        Me.txtSerial.Name = "txtSerial"
        Me.txtSerial.ReadOnly = True
        Me.txtSerial.Size = New System.Drawing.Size(229, 20)
        Me.txtSerial.TabIndex = 0
        Me.txtSerial.TabStop = False
        '
        'txtKey
        '
        Me.txtKey.Location = New System.Drawing.Point(110, 58)
        Me.txtKey.Name = "txtKey"
        Me.txtKey.Size = New System.Drawing.Size(229, 20)
        Me.txtKey.TabIndex = 0
        '
        'lbl1
        '
        Me.lbl1.AutoSize = True
        Me.lbl1.Location = New System.Drawing.Point(19, 35)
        Me.lbl1.Name = "lbl1"
        Me.lbl1.Size = New System.Drawing.Size(71, 13)
        Me.lbl1.TabIndex = 2
        Me.lbl1.Text = "Serial number"
        '
        'lbl2
        '
        Me.lbl2.AutoSize = True
        Me.lbl2.Location = New System.Drawing.Point(19, 61)
        Me.lbl2.Name = "lbl2"
        Me.lbl2.Size = New System.Drawing.Size(74, 13)
        Me.lbl2.TabIndex = 3
        Me.lbl2.Text = "Activation key"
        '
        'GroupBox1
        '
        Me.GroupBox1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.GroupBox1.Controls.Add(Me.btnCopySerial)
        Me.GroupBox1.Controls.Add(Me.txtSpecialKey)
        Me.GroupBox1.Controls.Add(Me.lblSpecialKey)
        Me.GroupBox1.Controls.Add(Me.txtKey)
        Me.GroupBox1.Controls.Add(Me.lbl2)
        Me.GroupBox1.Controls.Add(Me.txtActivation)
        Me.GroupBox1.Controls.Add(Me.txtSerial)
        Me.GroupBox1.Controls.Add(Me.lbl1)
        Me.GroupBox1.Location = New System.Drawing.Point(12, 201)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(375, 111)
        Me.GroupBox1.TabIndex = 1
        Me.GroupBox1.TabStop = False
        '
        'btnCopySerial
        '
        Me.btnCopySerial.Location = New System.Drawing.Point(345, 29)
        Me.btnCopySerial.Name = "btnCopySerial"
        Me.btnCopySerial.Size = New System.Drawing.Size(24, 24)
        Me.btnCopySerial.TabIndex = 27
        Me.btnCopySerial.UseVisualStyleBackColor = True
        '
        'txtSpecialKey
        '
        Me.txtSpecialKey.Location = New System.Drawing.Point(110, 84)
        Me.txtSpecialKey.Name = "txtSpecialKey"
        Me.txtSpecialKey.Size = New System.Drawing.Size(229, 20)
        Me.txtSpecialKey.TabIndex = 26
        Me.txtSpecialKey.Visible = False
        '
        'lblSpecialKey
        '
        Me.lblSpecialKey.AutoSize = True
        Me.lblSpecialKey.Location = New System.Drawing.Point(19, 87)
        Me.lblSpecialKey.Name = "lblSpecialKey"
        Me.lblSpecialKey.Size = New System.Drawing.Size(49, 13)
        Me.lblSpecialKey.TabIndex = 25
        Me.lblSpecialKey.Text = "Beta key"
        Me.lblSpecialKey.Visible = False
        '
        'txtActivation
        '
        Me.txtActivation.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txtActivation.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtActivation.Location = New System.Drawing.Point(6, 10)
        Me.txtActivation.Name = "txtActivation"
        Me.txtActivation.ReadOnly = True
        Me.txtActivation.Size = New System.Drawing.Size(363, 13)
        Me.txtActivation.TabIndex = 4
        Me.txtActivation.TabStop = False
        Me.txtActivation.Text = "-"
        '
        'btnActivate
        '
        Me.btnActivate.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnActivate.Enabled = False
        Me.btnActivate.Location = New System.Drawing.Point(221, 316)
        Me.btnActivate.Name = "btnActivate"
        Me.btnActivate.Size = New System.Drawing.Size(80, 30)
        Me.btnActivate.TabIndex = 9
        Me.btnActivate.Text = "Activate"
        Me.btnActivate.UseVisualStyleBackColor = True
        '
        'btnCancelActivate
        '
        Me.btnCancelActivate.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnCancelActivate.Location = New System.Drawing.Point(307, 316)
        Me.btnCancelActivate.Name = "btnCancelActivate"
        Me.btnCancelActivate.Size = New System.Drawing.Size(80, 30)
        Me.btnCancelActivate.TabIndex = 8
        Me.btnCancelActivate.Text = "Cancel"
        Me.btnCancelActivate.UseVisualStyleBackColor = True
        '
        'btnBuy
        '
        Me.btnBuy.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnBuy.Location = New System.Drawing.Point(12, 316)
        Me.btnBuy.Name = "btnBuy"
        Me.btnBuy.Size = New System.Drawing.Size(80, 30)
        Me.btnBuy.TabIndex = 11
        Me.btnBuy.Text = "Buy"
        Me.btnBuy.UseVisualStyleBackColor = True
        '
        'PictureBox1
        '
        Me.PictureBox1.BackColor = System.Drawing.Color.Transparent
        Me.PictureBox1.Cursor = System.Windows.Forms.Cursors.Default
        Me.PictureBox1.Location = New System.Drawing.Point(297, 25)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(90, 90)
        Me.PictureBox1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.PictureBox1.TabIndex = 22
        Me.PictureBox1.TabStop = False
        '
        'DataGridView1
        '
        Me.DataGridView1.AllowUserToAddRows = False
        Me.DataGridView1.AllowUserToDeleteRows = False
        Me.DataGridView1.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.DataGridView1.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DataGridView1.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.Column1, Me.Column2})
        Me.DataGridView1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DataGridView1.Location = New System.Drawing.Point(3, 16)
        Me.DataGridView1.MultiSelect = False
        Me.DataGridView1.Name = "DataGridView1"
        Me.DataGridView1.ReadOnly = True
        Me.DataGridView1.RowHeadersVisible = False
        Me.DataGridView1.Size = New System.Drawing.Size(261, 171)
        Me.DataGridView1.TabIndex = 23
        '
        'Column1
        '
        Me.Column1.FillWeight = 150.0!
        Me.Column1.HeaderText = "Module"
        Me.Column1.Name = "Column1"
        Me.Column1.ReadOnly = True
        '
        'Column2
        '
        Me.Column2.HeaderText = "Version"
        Me.Column2.Name = "Column2"
        Me.Column2.ReadOnly = True
        '
        'chkAutoUpdate
        '
        Me.chkAutoUpdate.AutoSize = True
        Me.chkAutoUpdate.Location = New System.Drawing.Point(295, 165)
        Me.chkAutoUpdate.Name = "chkAutoUpdate"
        Me.chkAutoUpdate.Size = New System.Drawing.Size(86, 17)
        Me.chkAutoUpdate.TabIndex = 25
        Me.chkAutoUpdate.Text = "Auto Update"
        Me.chkAutoUpdate.UseVisualStyleBackColor = True
        Me.chkAutoUpdate.Visible = False
        '
        'grpInventorVersion
        '
        Me.grpInventorVersion.Controls.Add(Me.DataGridView1)
        Me.grpInventorVersion.Location = New System.Drawing.Point(12, 9)
        Me.grpInventorVersion.Name = "grpInventorVersion"
        Me.grpInventorVersion.Size = New System.Drawing.Size(267, 190)
        Me.grpInventorVersion.TabIndex = 26
        Me.grpInventorVersion.TabStop = False
        Me.grpInventorVersion.Text = "GroupBox2"
        '
        'StatusStrip1
        '
        Me.StatusStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsCopyright})
        Me.StatusStrip1.Location = New System.Drawing.Point(0, 351)
        Me.StatusStrip1.Name = "StatusStrip1"
        Me.StatusStrip1.Size = New System.Drawing.Size(399, 22)
        Me.StatusStrip1.SizingGrip = False
        Me.StatusStrip1.TabIndex = 27
        Me.StatusStrip1.Text = "StatusStrip1"
        '
        'tsCopyright
        '
        Me.tsCopyright.Name = "tsCopyright"
        Me.tsCopyright.Size = New System.Drawing.Size(60, 17)
        Me.tsCopyright.Text = "Copyright"
        Me.tsCopyright.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'frmActivation
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(399, 373)
        Me.Controls.Add(Me.StatusStrip1)
        Me.Controls.Add(Me.grpInventorVersion)
        Me.Controls.Add(Me.chkAutoUpdate)
        Me.Controls.Add(Me.PictureBox1)
        Me.Controls.Add(Me.btnBuy)
        Me.Controls.Add(Me.btnActivate)
        Me.Controls.Add(Me.btnCancelActivate)
        Me.Controls.Add(Me.GroupBox1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmActivation"
        Me.ShowInTaskbar = False
        Me.Text = "About MatProp "
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DataGridView1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grpInventorVersion.ResumeLayout(False)
        Me.StatusStrip1.ResumeLayout(False)
        Me.StatusStrip1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents txtSerial As System.Windows.Forms.TextBox
    Friend WithEvents txtKey As System.Windows.Forms.TextBox
    Friend WithEvents lbl1 As System.Windows.Forms.Label
    Friend WithEvents lbl2 As System.Windows.Forms.Label
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents btnActivate As System.Windows.Forms.Button
    Friend WithEvents btnCancelActivate As System.Windows.Forms.Button
    Friend WithEvents btnBuy As System.Windows.Forms.Button
    Friend WithEvents txtActivation As System.Windows.Forms.TextBox
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents DataGridView1 As System.Windows.Forms.DataGridView
    Friend WithEvents Column1 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Column2 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents txtSpecialKey As System.Windows.Forms.TextBox
    Friend WithEvents lblSpecialKey As System.Windows.Forms.Label
    Friend WithEvents chkAutoUpdate As System.Windows.Forms.CheckBox
    Friend WithEvents FolderBrowserDialog1 As System.Windows.Forms.FolderBrowserDialog
    Friend WithEvents grpInventorVersion As System.Windows.Forms.GroupBox
    Friend WithEvents StatusStrip1 As System.Windows.Forms.StatusStrip
    Friend WithEvents tsCopyright As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents btnCopySerial As System.Windows.Forms.Button
End Class
