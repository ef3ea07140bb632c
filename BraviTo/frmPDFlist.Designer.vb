<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmPDFlist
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
        Me.chkChangeThumbs = New System.Windows.Forms.CheckBox()
        Me.lblDisplayMode = New System.Windows.Forms.Label()
        Me.txtDisplayMode = New System.Windows.Forms.TextBox()
        Me.btnOK = New System.Windows.Forms.Button()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'chkChangeThumbs
        '
        Me.chkChangeThumbs.AutoSize = True
        Me.chkChangeThumbs.Location = New System.Drawing.Point(12, 12)
        Me.chkChangeThumbs.Name = "chkChangeThumbs"
        Me.chkChangeThumbs.Size = New System.Drawing.Size(120, 17)
        Me.chkChangeThumbs.TabIndex = 0
        Me.chkChangeThumbs.Text = "Change thumbnails"
        Me.chkChangeThumbs.UseVisualStyleBackColor = True
        '
        'lblDisplayMode
        '
        Me.lblDisplayMode.AutoSize = True
        Me.lblDisplayMode.Location = New System.Drawing.Point(12, 41)
        Me.lblDisplayMode.Name = "lblDisplayMode"
        Me.lblDisplayMode.Size = New System.Drawing.Size(70, 13)
        Me.lblDisplayMode.TabIndex = 1
        Me.lblDisplayMode.Text = "Display mode"
        '
        'txtDisplayMode
        '
        Me.txtDisplayMode.Location = New System.Drawing.Point(100, 38)
        Me.txtDisplayMode.Name = "txtDisplayMode"
        Me.txtDisplayMode.Size = New System.Drawing.Size(80, 20)
        Me.txtDisplayMode.TabIndex = 2
        '
        'btnOK
        '
        Me.btnOK.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.btnOK.Location = New System.Drawing.Point(24, 72)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(75, 23)
        Me.btnOK.TabIndex = 3
        Me.btnOK.Text = "OK"
        Me.btnOK.UseVisualStyleBackColor = True
        '
        'btnCancel
        '
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Location = New System.Drawing.Point(105, 72)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(75, 23)
        Me.btnCancel.TabIndex = 4
        Me.btnCancel.Text = "Cancel"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'frmPDFlist
        '
        Me.AcceptButton = Me.btnOK
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(204, 107)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.txtDisplayMode)
        Me.Controls.Add(Me.lblDisplayMode)
        Me.Controls.Add(Me.chkChangeThumbs)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmPDFlist"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "PDF Parts List"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents chkChangeThumbs As System.Windows.Forms.CheckBox
    Friend WithEvents lblDisplayMode As System.Windows.Forms.Label
    Friend WithEvents txtDisplayMode As System.Windows.Forms.TextBox
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
End Class
