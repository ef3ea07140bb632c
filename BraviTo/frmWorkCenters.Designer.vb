<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmWorkCenters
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
        Me.btnOkWorkCenters = New System.Windows.Forms.Button()
        Me.btnCancelWorkCenters = New System.Windows.Forms.Button()
        Me.btnApplyWorkCenters = New System.Windows.Forms.Button()
        Me.grpWorkCenters = New System.Windows.Forms.GroupBox()
        Me.btnDeleteItem = New System.Windows.Forms.Button()
        Me.btnAddItem = New System.Windows.Forms.Button()
        Me.ListBox1 = New System.Windows.Forms.ListBox()
        Me.fdbSelectFolders = New System.Windows.Forms.FolderBrowserDialog()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.chkExcludedFolders = New System.Windows.Forms.CheckBox()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.chkIncludedFolders = New System.Windows.Forms.CheckBox()
        Me.grpWorkCenters.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.SuspendLayout()
        '
        'btnOkWorkCenters
        '
        Me.btnOkWorkCenters.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnOkWorkCenters.Enabled = False
        Me.btnOkWorkCenters.Location = New System.Drawing.Point(146, 242)
        Me.btnOkWorkCenters.Name = "btnOkWorkCenters"
        Me.btnOkWorkCenters.Size = New System.Drawing.Size(80, 30)
        Me.btnOkWorkCenters.TabIndex = 10
        Me.btnOkWorkCenters.Text = "OK"
        Me.btnOkWorkCenters.UseVisualStyleBackColor = True
        '
        'btnCancelWorkCenters
        '
        Me.btnCancelWorkCenters.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnCancelWorkCenters.Location = New System.Drawing.Point(232, 242)
        Me.btnCancelWorkCenters.Name = "btnCancelWorkCenters"
        Me.btnCancelWorkCenters.Size = New System.Drawing.Size(80, 30)
        Me.btnCancelWorkCenters.TabIndex = 9
        Me.btnCancelWorkCenters.Text = "Cancel"
        Me.btnCancelWorkCenters.UseVisualStyleBackColor = True
        '
        'btnApplyWorkCenters
        '
        Me.btnApplyWorkCenters.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnApplyWorkCenters.Enabled = False
        Me.btnApplyWorkCenters.Location = New System.Drawing.Point(318, 242)
        Me.btnApplyWorkCenters.Name = "btnApplyWorkCenters"
        Me.btnApplyWorkCenters.Size = New System.Drawing.Size(80, 30)
        Me.btnApplyWorkCenters.TabIndex = 8
        Me.btnApplyWorkCenters.Text = "Apply"
        Me.btnApplyWorkCenters.UseVisualStyleBackColor = True
        '
        'grpWorkCenters
        '
        Me.grpWorkCenters.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.grpWorkCenters.Controls.Add(Me.btnDeleteItem)
        Me.grpWorkCenters.Controls.Add(Me.btnAddItem)
        Me.grpWorkCenters.Controls.Add(Me.ListBox1)
        Me.grpWorkCenters.Location = New System.Drawing.Point(12, 12)
        Me.grpWorkCenters.Name = "grpWorkCenters"
        Me.grpWorkCenters.Size = New System.Drawing.Size(387, 154)
        Me.grpWorkCenters.TabIndex = 11
        Me.grpWorkCenters.TabStop = False
        '
        'btnDeleteItem
        '
        Me.btnDeleteItem.Enabled = False
        Me.btnDeleteItem.Location = New System.Drawing.Point(351, 55)
        Me.btnDeleteItem.Name = "btnDeleteItem"
        Me.btnDeleteItem.Size = New System.Drawing.Size(30, 30)
        Me.btnDeleteItem.TabIndex = 2
        Me.btnDeleteItem.UseVisualStyleBackColor = True
        '
        'btnAddItem
        '
        Me.btnAddItem.Location = New System.Drawing.Point(351, 19)
        Me.btnAddItem.Name = "btnAddItem"
        Me.btnAddItem.Size = New System.Drawing.Size(30, 30)
        Me.btnAddItem.TabIndex = 1
        Me.btnAddItem.UseVisualStyleBackColor = True
        '
        'ListBox1
        '
        Me.ListBox1.Dock = System.Windows.Forms.DockStyle.Left
        Me.ListBox1.FormattingEnabled = True
        Me.ListBox1.Location = New System.Drawing.Point(3, 16)
        Me.ListBox1.Name = "ListBox1"
        Me.ListBox1.Size = New System.Drawing.Size(327, 135)
        Me.ListBox1.TabIndex = 0
        '
        'GroupBox1
        '
        Me.GroupBox1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox1.Controls.Add(Me.chkExcludedFolders)
        Me.GroupBox1.Location = New System.Drawing.Point(12, 172)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(184, 59)
        Me.GroupBox1.TabIndex = 12
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Excluded Folders"
        '
        'chkExcludedFolders
        '
        Me.chkExcludedFolders.AutoSize = True
        Me.chkExcludedFolders.Location = New System.Drawing.Point(29, 25)
        Me.chkExcludedFolders.Name = "chkExcludedFolders"
        Me.chkExcludedFolders.Size = New System.Drawing.Size(142, 17)
        Me.chkExcludedFolders.TabIndex = 2
        Me.chkExcludedFolders.Text = "Search in Library Folders"
        Me.chkExcludedFolders.UseVisualStyleBackColor = True
        '
        'GroupBox2
        '
        Me.GroupBox2.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox2.Controls.Add(Me.chkIncludedFolders)
        Me.GroupBox2.Location = New System.Drawing.Point(215, 172)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(184, 59)
        Me.GroupBox2.TabIndex = 13
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Included Folders"
        '
        'chkIncludedFolders
        '
        Me.chkIncludedFolders.AutoSize = True
        Me.chkIncludedFolders.Location = New System.Drawing.Point(29, 25)
        Me.chkIncludedFolders.Name = "chkIncludedFolders"
        Me.chkIncludedFolders.Size = New System.Drawing.Size(142, 17)
        Me.chkIncludedFolders.TabIndex = 2
        Me.chkIncludedFolders.Text = "Search in Library Folders"
        Me.chkIncludedFolders.UseVisualStyleBackColor = True
        '
        'frmWorkCenters
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(407, 281)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.grpWorkCenters)
        Me.Controls.Add(Me.btnOkWorkCenters)
        Me.Controls.Add(Me.btnCancelWorkCenters)
        Me.Controls.Add(Me.btnApplyWorkCenters)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.MaximizeBox = False
        Me.MaximumSize = New System.Drawing.Size(423, 450)
        Me.MinimizeBox = False
        Me.MinimumSize = New System.Drawing.Size(423, 320)
        Me.Name = "frmWorkCenters"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.Text = "frmWorkCenters"
        Me.TopMost = True
        Me.grpWorkCenters.ResumeLayout(False)
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents btnOkWorkCenters As Button
    Friend WithEvents btnCancelWorkCenters As Button
    Friend WithEvents btnApplyWorkCenters As Button
    Friend WithEvents grpWorkCenters As GroupBox
    Friend WithEvents ListBox1 As ListBox
    Friend WithEvents btnDeleteItem As Button
    Friend WithEvents btnAddItem As Button
    Friend WithEvents fdbSelectFolders As FolderBrowserDialog
    Friend WithEvents GroupBox1 As GroupBox
    Friend WithEvents chkExcludedFolders As CheckBox
    Friend WithEvents GroupBox2 As GroupBox
    Friend WithEvents chkIncludedFolders As CheckBox
End Class
