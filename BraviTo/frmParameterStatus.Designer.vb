<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmParameterStatus
    Inherits System.Windows.Forms.Form

    'Das Formular überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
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

    'Wird vom Windows Form-Designer benötigt.
    Private components As System.ComponentModel.IContainer

    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.ListBox1 = New System.Windows.Forms.ListBox()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.btnUpdateParameters = New System.Windows.Forms.Button()
        Me.lblCountFiles = New System.Windows.Forms.Label()
        Me.chkKeepOpen = New System.Windows.Forms.CheckBox()
        Me.SuspendLayout()
        '
        'ListBox1
        '
        Me.ListBox1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ListBox1.FormattingEnabled = True
        Me.ListBox1.Location = New System.Drawing.Point(12, 40)
        Me.ListBox1.Name = "ListBox1"
        Me.ListBox1.Size = New System.Drawing.Size(191, 173)
        Me.ListBox1.TabIndex = 0
        '
        'btnCancel
        '
        Me.btnCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Location = New System.Drawing.Point(121, 242)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(80, 29)
        Me.btnCancel.TabIndex = 65
        Me.btnCancel.Text = "Cancel"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'btnUpdateParameters
        '
        Me.btnUpdateParameters.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnUpdateParameters.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.btnUpdateParameters.Location = New System.Drawing.Point(35, 242)
        Me.btnUpdateParameters.Name = "btnUpdateParameters"
        Me.btnUpdateParameters.Size = New System.Drawing.Size(80, 29)
        Me.btnUpdateParameters.TabIndex = 66
        Me.btnUpdateParameters.Text = "Update"
        Me.btnUpdateParameters.UseVisualStyleBackColor = True
        '
        'lblCountFiles
        '
        Me.lblCountFiles.AutoSize = True
        Me.lblCountFiles.Location = New System.Drawing.Point(12, 20)
        Me.lblCountFiles.Name = "lblCountFiles"
        Me.lblCountFiles.Size = New System.Drawing.Size(147, 13)
        Me.lblCountFiles.TabIndex = 67
        Me.lblCountFiles.Text = "This files need to be updated:"
        '
        'chkKeepOpen
        '
        Me.chkKeepOpen.AutoSize = True
        Me.chkKeepOpen.Location = New System.Drawing.Point(15, 219)
        Me.chkKeepOpen.Name = "chkKeepOpen"
        Me.chkKeepOpen.Size = New System.Drawing.Size(127, 17)
        Me.chkKeepOpen.TabIndex = 68
        Me.chkKeepOpen.Text = "Keep Drawings Open"
        Me.chkKeepOpen.UseVisualStyleBackColor = True
        Me.chkKeepOpen.Visible = False
        '
        'frmParameterStatus
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.ClientSize = New System.Drawing.Size(213, 280)
        Me.Controls.Add(Me.chkKeepOpen)
        Me.Controls.Add(Me.lblCountFiles)
        Me.Controls.Add(Me.btnUpdateParameters)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.ListBox1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.MaximizeBox = False
        Me.MaximumSize = New System.Drawing.Size(229, 319)
        Me.MinimizeBox = False
        Me.MinimumSize = New System.Drawing.Size(229, 319)
        Me.Name = "frmParameterStatus"
        Me.ShowInTaskbar = False
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "MatProp 2012"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents ListBox1 As System.Windows.Forms.ListBox
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents btnUpdateParameters As System.Windows.Forms.Button
    Friend WithEvents lblCountFiles As System.Windows.Forms.Label
    Friend WithEvents chkKeepOpen As System.Windows.Forms.CheckBox
End Class
