<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmFilter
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
        Me.btnCancelFilter = New System.Windows.Forms.Button()
        Me.btnOkFilter = New System.Windows.Forms.Button()
        Me.txtFilter1 = New System.Windows.Forms.TextBox()
        Me.grpFilters = New System.Windows.Forms.GroupBox()
        Me.txtVals2 = New System.Windows.Forms.TextBox()
        Me.txtVals1 = New System.Windows.Forms.TextBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.txtFilter5a = New System.Windows.Forms.TextBox()
        Me.txtFilter4a = New System.Windows.Forms.TextBox()
        Me.txtFilter3a = New System.Windows.Forms.TextBox()
        Me.txtFilter2a = New System.Windows.Forms.TextBox()
        Me.txtFilter5 = New System.Windows.Forms.TextBox()
        Me.txtFilter4 = New System.Windows.Forms.TextBox()
        Me.txtFilter3 = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.txtFilter1a = New System.Windows.Forms.TextBox()
        Me.txtFilter2 = New System.Windows.Forms.TextBox()
        Me.rbnFilterAnd = New System.Windows.Forms.RadioButton()
        Me.rbnFilterOr = New System.Windows.Forms.RadioButton()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.grpFilters.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.SuspendLayout()
        '
        'btnCancelFilter
        '
        Me.btnCancelFilter.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnCancelFilter.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancelFilter.Location = New System.Drawing.Point(192, 255)
        Me.btnCancelFilter.Name = "btnCancelFilter"
        Me.btnCancelFilter.Size = New System.Drawing.Size(80, 30)
        Me.btnCancelFilter.TabIndex = 21
        Me.btnCancelFilter.Text = "Cancel"
        Me.btnCancelFilter.UseVisualStyleBackColor = True
        '
        'btnOkFilter
        '
        Me.btnOkFilter.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnOkFilter.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.btnOkFilter.Enabled = False
        Me.btnOkFilter.Location = New System.Drawing.Point(106, 255)
        Me.btnOkFilter.Name = "btnOkFilter"
        Me.btnOkFilter.Size = New System.Drawing.Size(80, 30)
        Me.btnOkFilter.TabIndex = 22
        Me.btnOkFilter.Text = "OK"
        Me.btnOkFilter.UseVisualStyleBackColor = True
        '
        'txtFilter1
        '
        Me.txtFilter1.Location = New System.Drawing.Point(29, 44)
        Me.txtFilter1.Name = "txtFilter1"
        Me.txtFilter1.Size = New System.Drawing.Size(108, 20)
        Me.txtFilter1.TabIndex = 1
        '
        'grpFilters
        '
        Me.grpFilters.Controls.Add(Me.txtVals2)
        Me.grpFilters.Controls.Add(Me.txtVals1)
        Me.grpFilters.Controls.Add(Me.Label7)
        Me.grpFilters.Controls.Add(Me.Label6)
        Me.grpFilters.Controls.Add(Me.Label5)
        Me.grpFilters.Controls.Add(Me.Label4)
        Me.grpFilters.Controls.Add(Me.Label3)
        Me.grpFilters.Controls.Add(Me.txtFilter5a)
        Me.grpFilters.Controls.Add(Me.txtFilter4a)
        Me.grpFilters.Controls.Add(Me.txtFilter3a)
        Me.grpFilters.Controls.Add(Me.txtFilter2a)
        Me.grpFilters.Controls.Add(Me.txtFilter5)
        Me.grpFilters.Controls.Add(Me.txtFilter4)
        Me.grpFilters.Controls.Add(Me.txtFilter3)
        Me.grpFilters.Controls.Add(Me.Label2)
        Me.grpFilters.Controls.Add(Me.Label1)
        Me.grpFilters.Controls.Add(Me.txtFilter1a)
        Me.grpFilters.Controls.Add(Me.txtFilter2)
        Me.grpFilters.Controls.Add(Me.txtFilter1)
        Me.grpFilters.Location = New System.Drawing.Point(9, 63)
        Me.grpFilters.Name = "grpFilters"
        Me.grpFilters.Size = New System.Drawing.Size(263, 175)
        Me.grpFilters.TabIndex = 25
        Me.grpFilters.TabStop = False
        Me.grpFilters.Text = "Filters"
        '
        'txtVals2
        '
        Me.txtVals2.Location = New System.Drawing.Point(143, 167)
        Me.txtVals2.Name = "txtVals2"
        Me.txtVals2.Size = New System.Drawing.Size(107, 20)
        Me.txtVals2.TabIndex = 32
        Me.txtVals2.Visible = False
        '
        'txtVals1
        '
        Me.txtVals1.Location = New System.Drawing.Point(28, 167)
        Me.txtVals1.Name = "txtVals1"
        Me.txtVals1.Size = New System.Drawing.Size(107, 20)
        Me.txtVals1.TabIndex = 31
        Me.txtVals1.Visible = False
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(10, 97)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(16, 13)
        Me.Label7.TabIndex = 39
        Me.Label7.Text = "3."
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(10, 122)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(16, 13)
        Me.Label6.TabIndex = 38
        Me.Label6.Text = "4."
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(10, 147)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(16, 13)
        Me.Label5.TabIndex = 37
        Me.Label5.Text = "5."
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(10, 72)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(16, 13)
        Me.Label4.TabIndex = 36
        Me.Label4.Text = "2."
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(10, 47)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(16, 13)
        Me.Label3.TabIndex = 35
        Me.Label3.Text = "1."
        '
        'txtFilter5a
        '
        Me.txtFilter5a.Location = New System.Drawing.Point(143, 144)
        Me.txtFilter5a.Name = "txtFilter5a"
        Me.txtFilter5a.Size = New System.Drawing.Size(108, 20)
        Me.txtFilter5a.TabIndex = 10
        '
        'txtFilter4a
        '
        Me.txtFilter4a.Location = New System.Drawing.Point(143, 119)
        Me.txtFilter4a.Name = "txtFilter4a"
        Me.txtFilter4a.Size = New System.Drawing.Size(108, 20)
        Me.txtFilter4a.TabIndex = 8
        '
        'txtFilter3a
        '
        Me.txtFilter3a.Location = New System.Drawing.Point(143, 94)
        Me.txtFilter3a.Name = "txtFilter3a"
        Me.txtFilter3a.Size = New System.Drawing.Size(108, 20)
        Me.txtFilter3a.TabIndex = 6
        '
        'txtFilter2a
        '
        Me.txtFilter2a.Location = New System.Drawing.Point(143, 69)
        Me.txtFilter2a.Name = "txtFilter2a"
        Me.txtFilter2a.Size = New System.Drawing.Size(108, 20)
        Me.txtFilter2a.TabIndex = 4
        '
        'txtFilter5
        '
        Me.txtFilter5.Location = New System.Drawing.Point(29, 144)
        Me.txtFilter5.Name = "txtFilter5"
        Me.txtFilter5.Size = New System.Drawing.Size(108, 20)
        Me.txtFilter5.TabIndex = 9
        '
        'txtFilter4
        '
        Me.txtFilter4.Location = New System.Drawing.Point(29, 119)
        Me.txtFilter4.Name = "txtFilter4"
        Me.txtFilter4.Size = New System.Drawing.Size(108, 20)
        Me.txtFilter4.TabIndex = 7
        '
        'txtFilter3
        '
        Me.txtFilter3.Location = New System.Drawing.Point(29, 94)
        Me.txtFilter3.Name = "txtFilter3"
        Me.txtFilter3.Size = New System.Drawing.Size(108, 20)
        Me.txtFilter3.TabIndex = 5
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(146, 26)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(37, 13)
        Me.Label2.TabIndex = 27
        Me.Label2.Text = "Value:"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(32, 26)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(51, 13)
        Me.Label1.TabIndex = 26
        Me.Label1.Text = "iProperty:"
        '
        'txtFilter1a
        '
        Me.txtFilter1a.Location = New System.Drawing.Point(143, 44)
        Me.txtFilter1a.Name = "txtFilter1a"
        Me.txtFilter1a.Size = New System.Drawing.Size(108, 20)
        Me.txtFilter1a.TabIndex = 2
        '
        'txtFilter2
        '
        Me.txtFilter2.Location = New System.Drawing.Point(29, 69)
        Me.txtFilter2.Name = "txtFilter2"
        Me.txtFilter2.Size = New System.Drawing.Size(108, 20)
        Me.txtFilter2.TabIndex = 3
        '
        'rbnFilterAnd
        '
        Me.rbnFilterAnd.AutoSize = True
        Me.rbnFilterAnd.Checked = True
        Me.rbnFilterAnd.Location = New System.Drawing.Point(31, 23)
        Me.rbnFilterAnd.Name = "rbnFilterAnd"
        Me.rbnFilterAnd.Size = New System.Drawing.Size(44, 17)
        Me.rbnFilterAnd.TabIndex = 26
        Me.rbnFilterAnd.TabStop = True
        Me.rbnFilterAnd.Text = "And"
        Me.rbnFilterAnd.UseVisualStyleBackColor = True
        '
        'rbnFilterOr
        '
        Me.rbnFilterOr.AutoSize = True
        Me.rbnFilterOr.Location = New System.Drawing.Point(99, 23)
        Me.rbnFilterOr.Name = "rbnFilterOr"
        Me.rbnFilterOr.Size = New System.Drawing.Size(36, 17)
        Me.rbnFilterOr.TabIndex = 27
        Me.rbnFilterOr.Text = "Or"
        Me.rbnFilterOr.UseVisualStyleBackColor = True
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.rbnFilterOr)
        Me.GroupBox2.Controls.Add(Me.rbnFilterAnd)
        Me.GroupBox2.Location = New System.Drawing.Point(9, 2)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(264, 55)
        Me.GroupBox2.TabIndex = 28
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Operator"
        '
        'frmFilter
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(284, 297)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.grpFilters)
        Me.Controls.Add(Me.btnCancelFilter)
        Me.Controls.Add(Me.btnOkFilter)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Name = "frmFilter"
        Me.ShowInTaskbar = False
        Me.Text = "frmFilter"
        Me.TopMost = True
        Me.grpFilters.ResumeLayout(False)
        Me.grpFilters.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents btnCancelFilter As Windows.Forms.Button
    Friend WithEvents btnOkFilter As Windows.Forms.Button
    Friend WithEvents txtFilter1 As Windows.Forms.TextBox
    Friend WithEvents grpFilters As Windows.Forms.GroupBox
    Friend WithEvents Label7 As Windows.Forms.Label
    Friend WithEvents Label6 As Windows.Forms.Label
    Friend WithEvents Label5 As Windows.Forms.Label
    Friend WithEvents Label4 As Windows.Forms.Label
    Friend WithEvents Label3 As Windows.Forms.Label
    Friend WithEvents txtFilter5a As Windows.Forms.TextBox
    Friend WithEvents txtFilter4a As Windows.Forms.TextBox
    Friend WithEvents txtFilter3a As Windows.Forms.TextBox
    Friend WithEvents txtFilter2a As Windows.Forms.TextBox
    Friend WithEvents txtFilter5 As Windows.Forms.TextBox
    Friend WithEvents txtFilter4 As Windows.Forms.TextBox
    Friend WithEvents txtFilter3 As Windows.Forms.TextBox
    Friend WithEvents Label2 As Windows.Forms.Label
    Friend WithEvents Label1 As Windows.Forms.Label
    Friend WithEvents txtFilter1a As Windows.Forms.TextBox
    Friend WithEvents txtFilter2 As Windows.Forms.TextBox
    Friend WithEvents rbnFilterAnd As Windows.Forms.RadioButton
    Friend WithEvents rbnFilterOr As Windows.Forms.RadioButton
    Friend WithEvents GroupBox2 As Windows.Forms.GroupBox
    Friend WithEvents txtVals1 As Windows.Forms.TextBox
    Friend WithEvents txtVals2 As Windows.Forms.TextBox
End Class
