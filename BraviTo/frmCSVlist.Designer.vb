<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmCSVlist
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
        Me.btnCancelCSV = New System.Windows.Forms.Button()
        Me.btnOkcsv = New System.Windows.Forms.Button()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.ListBox1 = New System.Windows.Forms.ListBox()
        Me.btnDelete = New System.Windows.Forms.Button()
        Me.btnMoveDown2 = New System.Windows.Forms.Button()
        Me.btnMoveUp2 = New System.Windows.Forms.Button()
        Me.txtCSVstring = New System.Windows.Forms.TextBox()
        Me.btnInsertFieldCSV = New System.Windows.Forms.Button()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.cboNewField = New System.Windows.Forms.ComboBox()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.SuspendLayout()
        '
        'btnCancelCSV
        '
        Me.btnCancelCSV.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnCancelCSV.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancelCSV.Location = New System.Drawing.Point(192, 264)
        Me.btnCancelCSV.Name = "btnCancelCSV"
        Me.btnCancelCSV.Size = New System.Drawing.Size(80, 30)
        Me.btnCancelCSV.TabIndex = 17
        Me.btnCancelCSV.Text = "Cancel"
        Me.btnCancelCSV.UseVisualStyleBackColor = True
        '
        'btnOkcsv
        '
        Me.btnOkcsv.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnOkcsv.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.btnOkcsv.Location = New System.Drawing.Point(106, 264)
        Me.btnOkcsv.Name = "btnOkcsv"
        Me.btnOkcsv.Size = New System.Drawing.Size(80, 30)
        Me.btnOkcsv.TabIndex = 18
        Me.btnOkcsv.Text = "OK"
        Me.btnOkcsv.UseVisualStyleBackColor = True
        '
        'GroupBox1
        '
        Me.GroupBox1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox1.Controls.Add(Me.ListBox1)
        Me.GroupBox1.Location = New System.Drawing.Point(12, 12)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(144, 246)
        Me.GroupBox1.TabIndex = 19
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Select Fileds"
        '
        'ListBox1
        '
        Me.ListBox1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ListBox1.FormattingEnabled = True
        Me.ListBox1.Location = New System.Drawing.Point(3, 16)
        Me.ListBox1.Name = "ListBox1"
        Me.ListBox1.Size = New System.Drawing.Size(138, 227)
        Me.ListBox1.TabIndex = 19
        '
        'btnDelete
        '
        Me.btnDelete.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnDelete.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnDelete.Location = New System.Drawing.Point(192, 100)
        Me.btnDelete.Name = "btnDelete"
        Me.btnDelete.Size = New System.Drawing.Size(84, 30)
        Me.btnDelete.TabIndex = 22
        Me.btnDelete.Text = "Delete"
        Me.btnDelete.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btnDelete.UseVisualStyleBackColor = True
        '
        'btnMoveDown2
        '
        Me.btnMoveDown2.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnMoveDown2.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnMoveDown2.Location = New System.Drawing.Point(192, 64)
        Me.btnMoveDown2.Name = "btnMoveDown2"
        Me.btnMoveDown2.Size = New System.Drawing.Size(84, 30)
        Me.btnMoveDown2.TabIndex = 21
        Me.btnMoveDown2.Text = "Down"
        Me.btnMoveDown2.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btnMoveDown2.UseVisualStyleBackColor = True
        '
        'btnMoveUp2
        '
        Me.btnMoveUp2.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnMoveUp2.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnMoveUp2.Location = New System.Drawing.Point(192, 28)
        Me.btnMoveUp2.Name = "btnMoveUp2"
        Me.btnMoveUp2.Size = New System.Drawing.Size(84, 30)
        Me.btnMoveUp2.TabIndex = 20
        Me.btnMoveUp2.Text = "Up"
        Me.btnMoveUp2.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btnMoveUp2.UseVisualStyleBackColor = True
        '
        'txtCSVstring
        '
        Me.txtCSVstring.Location = New System.Drawing.Point(12, 274)
        Me.txtCSVstring.Name = "txtCSVstring"
        Me.txtCSVstring.Size = New System.Drawing.Size(88, 20)
        Me.txtCSVstring.TabIndex = 23
        Me.txtCSVstring.Visible = False
        '
        'btnInsertFieldCSV
        '
        Me.btnInsertFieldCSV.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnInsertFieldCSV.Location = New System.Drawing.Point(26, 55)
        Me.btnInsertFieldCSV.Name = "btnInsertFieldCSV"
        Me.btnInsertFieldCSV.Size = New System.Drawing.Size(84, 30)
        Me.btnInsertFieldCSV.TabIndex = 24
        Me.btnInsertFieldCSV.Text = "Insert"
        Me.btnInsertFieldCSV.UseVisualStyleBackColor = True
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.cboNewField)
        Me.GroupBox2.Controls.Add(Me.btnInsertFieldCSV)
        Me.GroupBox2.Location = New System.Drawing.Point(162, 155)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(115, 100)
        Me.GroupBox2.TabIndex = 25
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "New Field"
        '
        'cboNewField
        '
        Me.cboNewField.FormattingEnabled = True
        Me.cboNewField.Items.AddRange(New Object() {"Item", "Qty", "Thickness", "Material", "Dimensions", "Unfold"})
        Me.cboNewField.Location = New System.Drawing.Point(6, 19)
        Me.cboNewField.MaxDropDownItems = 15
        Me.cboNewField.Name = "cboNewField"
        Me.cboNewField.Size = New System.Drawing.Size(103, 21)
        Me.cboNewField.TabIndex = 26
        '
        'frmCSVlist
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(284, 306)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.txtCSVstring)
        Me.Controls.Add(Me.btnDelete)
        Me.Controls.Add(Me.btnMoveDown2)
        Me.Controls.Add(Me.btnMoveUp2)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.btnCancelCSV)
        Me.Controls.Add(Me.btnOkcsv)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmCSVlist"
        Me.ShowInTaskbar = False
        Me.Text = "frmCSVlist"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox2.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents btnCancelCSV As System.Windows.Forms.Button
    Friend WithEvents btnOkcsv As System.Windows.Forms.Button
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents ListBox1 As System.Windows.Forms.ListBox
    Friend WithEvents btnDelete As System.Windows.Forms.Button
    Friend WithEvents btnMoveDown2 As System.Windows.Forms.Button
    Friend WithEvents btnMoveUp2 As System.Windows.Forms.Button
    Friend WithEvents txtCSVstring As System.Windows.Forms.TextBox
    Friend WithEvents btnInsertFieldCSV As System.Windows.Forms.Button
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents cboNewField As System.Windows.Forms.ComboBox
End Class
