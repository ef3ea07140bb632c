<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmPrint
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
        Me.components = New System.ComponentModel.Container()
        Me.ttA4 = New System.Windows.Forms.ToolTip(Me.components)
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.cboPrinters = New System.Windows.Forms.ComboBox()
        Me.A3 = New System.Windows.Forms.GroupBox()
        Me.chkA3ModelScale = New System.Windows.Forms.CheckBox()
        Me.chkA3PrintAllSheets = New System.Windows.Forms.CheckBox()
        Me.chkA3AllColorsAsBlack = New System.Windows.Forms.CheckBox()
        Me.btnPrintA3 = New System.Windows.Forms.Button()
        Me.cboPlotters = New System.Windows.Forms.ComboBox()
        Me.btnPrintPDF = New System.Windows.Forms.Button()
        Me.btnPrintA4 = New System.Windows.Forms.Button()
        Me.SaveFileDialog1 = New System.Windows.Forms.SaveFileDialog()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.chkA4ModelScale = New System.Windows.Forms.CheckBox()
        Me.chkA4PrintAllSheets = New System.Windows.Forms.CheckBox()
        Me.chkA4AllColorsAsBlack = New System.Windows.Forms.CheckBox()
        Me.grpPDF = New System.Windows.Forms.GroupBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.cbVectorResolutionPDF = New System.Windows.Forms.ComboBox()
        Me.chkPDFAllSheets = New System.Windows.Forms.CheckBox()
        Me.chkPDFLineWeights = New System.Windows.Forms.CheckBox()
        Me.chkPDFColors = New System.Windows.Forms.CheckBox()
        Me.A3.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.grpPDF.SuspendLayout()
        Me.SuspendLayout()
        '
        'btnCancel
        '
        Me.btnCancel.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.btnCancel.Location = New System.Drawing.Point(306, 250)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(96, 31)
        Me.btnCancel.TabIndex = 7
        Me.btnCancel.Text = "Cancel"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'cboPrinters
        '
        Me.cboPrinters.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboPrinters.FormattingEnabled = True
        Me.cboPrinters.Location = New System.Drawing.Point(6, 100)
        Me.cboPrinters.Name = "cboPrinters"
        Me.cboPrinters.Size = New System.Drawing.Size(209, 21)
        Me.cboPrinters.TabIndex = 8
        '
        'A3
        '
        Me.A3.Controls.Add(Me.chkA3ModelScale)
        Me.A3.Controls.Add(Me.chkA3PrintAllSheets)
        Me.A3.Controls.Add(Me.chkA3AllColorsAsBlack)
        Me.A3.Controls.Add(Me.btnPrintA3)
        Me.A3.Controls.Add(Me.cboPlotters)
        Me.A3.Location = New System.Drawing.Point(7, 158)
        Me.A3.Name = "A3"
        Me.A3.Size = New System.Drawing.Size(232, 127)
        Me.A3.TabIndex = 10
        Me.A3.TabStop = False
        Me.A3.Text = "A3"
        '
        'chkA3ModelScale
        '
        Me.chkA3ModelScale.AutoSize = True
        Me.chkA3ModelScale.Location = New System.Drawing.Point(110, 63)
        Me.chkA3ModelScale.Name = "chkA3ModelScale"
        Me.chkA3ModelScale.Size = New System.Drawing.Size(79, 17)
        Me.chkA3ModelScale.TabIndex = 15
        Me.chkA3ModelScale.Text = "Model 1:  1"
        Me.chkA3ModelScale.UseVisualStyleBackColor = True
        '
        'chkA3PrintAllSheets
        '
        Me.chkA3PrintAllSheets.AutoSize = True
        Me.chkA3PrintAllSheets.Location = New System.Drawing.Point(110, 40)
        Me.chkA3PrintAllSheets.Name = "chkA3PrintAllSheets"
        Me.chkA3PrintAllSheets.Size = New System.Drawing.Size(94, 17)
        Me.chkA3PrintAllSheets.TabIndex = 14
        Me.chkA3PrintAllSheets.Text = "Print all sheets"
        Me.chkA3PrintAllSheets.UseVisualStyleBackColor = True
        '
        'chkA3AllColorsAsBlack
        '
        Me.chkA3AllColorsAsBlack.AutoSize = True
        Me.chkA3AllColorsAsBlack.Location = New System.Drawing.Point(110, 19)
        Me.chkA3AllColorsAsBlack.Name = "chkA3AllColorsAsBlack"
        Me.chkA3AllColorsAsBlack.Size = New System.Drawing.Size(111, 17)
        Me.chkA3AllColorsAsBlack.TabIndex = 13
        Me.chkA3AllColorsAsBlack.Text = "All colors as black"
        Me.chkA3AllColorsAsBlack.UseVisualStyleBackColor = True
        '
        'btnPrintA3
        '
        Me.btnPrintA3.Font = New System.Drawing.Font("Microsoft Sans Serif", 15.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnPrintA3.Image = Global.MatPropPrint.My.Resources.Resources.printer
        Me.btnPrintA3.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnPrintA3.Location = New System.Drawing.Point(6, 19)
        Me.btnPrintA3.Name = "btnPrintA3"
        Me.btnPrintA3.Size = New System.Drawing.Size(97, 61)
        Me.btnPrintA3.TabIndex = 1
        Me.btnPrintA3.Text = "A3"
        Me.btnPrintA3.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btnPrintA3.UseVisualStyleBackColor = True
        '
        'cboPlotters
        '
        Me.cboPlotters.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboPlotters.FormattingEnabled = True
        Me.cboPlotters.Location = New System.Drawing.Point(6, 100)
        Me.cboPlotters.Name = "cboPlotters"
        Me.cboPlotters.Size = New System.Drawing.Size(188, 21)
        Me.cboPlotters.TabIndex = 9
        '
        'btnPrintPDF
        '
        Me.btnPrintPDF.Font = New System.Drawing.Font("Microsoft Sans Serif", 15.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnPrintPDF.Image = Global.MatPropPrint.My.Resources.Resources.PDF
        Me.btnPrintPDF.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnPrintPDF.Location = New System.Drawing.Point(6, 19)
        Me.btnPrintPDF.Name = "btnPrintPDF"
        Me.btnPrintPDF.Size = New System.Drawing.Size(110, 61)
        Me.btnPrintPDF.TabIndex = 10
        Me.btnPrintPDF.Text = "PDF"
        Me.btnPrintPDF.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btnPrintPDF.UseVisualStyleBackColor = True
        '
        'btnPrintA4
        '
        Me.btnPrintA4.Font = New System.Drawing.Font("Microsoft Sans Serif", 15.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnPrintA4.Image = Global.MatPropPrint.My.Resources.Resources.printer
        Me.btnPrintA4.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnPrintA4.Location = New System.Drawing.Point(6, 19)
        Me.btnPrintA4.Name = "btnPrintA4"
        Me.btnPrintA4.Size = New System.Drawing.Size(97, 61)
        Me.btnPrintA4.TabIndex = 0
        Me.btnPrintA4.Text = "A4"
        Me.btnPrintA4.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btnPrintA4.UseVisualStyleBackColor = True
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.chkA4ModelScale)
        Me.GroupBox1.Controls.Add(Me.chkA4PrintAllSheets)
        Me.GroupBox1.Controls.Add(Me.chkA4AllColorsAsBlack)
        Me.GroupBox1.Controls.Add(Me.cboPrinters)
        Me.GroupBox1.Controls.Add(Me.btnPrintA4)
        Me.GroupBox1.Location = New System.Drawing.Point(7, 12)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(232, 127)
        Me.GroupBox1.TabIndex = 11
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "A4"
        '
        'chkA4ModelScale
        '
        Me.chkA4ModelScale.AutoSize = True
        Me.chkA4ModelScale.Location = New System.Drawing.Point(110, 65)
        Me.chkA4ModelScale.Name = "chkA4ModelScale"
        Me.chkA4ModelScale.Size = New System.Drawing.Size(79, 17)
        Me.chkA4ModelScale.TabIndex = 12
        Me.chkA4ModelScale.Text = "Model 1:  1"
        Me.chkA4ModelScale.UseVisualStyleBackColor = True
        '
        'chkA4PrintAllSheets
        '
        Me.chkA4PrintAllSheets.AutoSize = True
        Me.chkA4PrintAllSheets.Location = New System.Drawing.Point(110, 42)
        Me.chkA4PrintAllSheets.Name = "chkA4PrintAllSheets"
        Me.chkA4PrintAllSheets.Size = New System.Drawing.Size(94, 17)
        Me.chkA4PrintAllSheets.TabIndex = 11
        Me.chkA4PrintAllSheets.Text = "Print all sheets"
        Me.chkA4PrintAllSheets.UseVisualStyleBackColor = True
        '
        'chkA4AllColorsAsBlack
        '
        Me.chkA4AllColorsAsBlack.AutoSize = True
        Me.chkA4AllColorsAsBlack.Location = New System.Drawing.Point(110, 21)
        Me.chkA4AllColorsAsBlack.Name = "chkA4AllColorsAsBlack"
        Me.chkA4AllColorsAsBlack.Size = New System.Drawing.Size(111, 17)
        Me.chkA4AllColorsAsBlack.TabIndex = 9
        Me.chkA4AllColorsAsBlack.Text = "All colors as black"
        Me.chkA4AllColorsAsBlack.UseVisualStyleBackColor = True
        '
        'grpPDF
        '
        Me.grpPDF.Controls.Add(Me.Label1)
        Me.grpPDF.Controls.Add(Me.cbVectorResolutionPDF)
        Me.grpPDF.Controls.Add(Me.chkPDFAllSheets)
        Me.grpPDF.Controls.Add(Me.chkPDFLineWeights)
        Me.grpPDF.Controls.Add(Me.chkPDFColors)
        Me.grpPDF.Controls.Add(Me.btnPrintPDF)
        Me.grpPDF.Location = New System.Drawing.Point(245, 14)
        Me.grpPDF.Name = "grpPDF"
        Me.grpPDF.Size = New System.Drawing.Size(168, 224)
        Me.grpPDF.TabIndex = 12
        Me.grpPDF.TabStop = False
        Me.grpPDF.Text = "PDF"
        Me.grpPDF.Visible = False
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(11, 158)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(89, 13)
        Me.Label1.TabIndex = 15
        Me.Label1.Text = "Vector resolution:"
        '
        'cbVectorResolutionPDF
        '
        Me.cbVectorResolutionPDF.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbVectorResolutionPDF.FormattingEnabled = True
        Me.cbVectorResolutionPDF.Items.AddRange(New Object() {"150 DPI", "200 DPI", "300 DPI", "400 DPI", "600 DPI", "720 DPI", "1200 DPI", "2400 DPI", "4800 DPI"})
        Me.cbVectorResolutionPDF.Location = New System.Drawing.Point(6, 180)
        Me.cbVectorResolutionPDF.Name = "cbVectorResolutionPDF"
        Me.cbVectorResolutionPDF.Size = New System.Drawing.Size(151, 21)
        Me.cbVectorResolutionPDF.TabIndex = 14
        '
        'chkPDFAllSheets
        '
        Me.chkPDFAllSheets.AutoSize = True
        Me.chkPDFAllSheets.Location = New System.Drawing.Point(6, 128)
        Me.chkPDFAllSheets.Name = "chkPDFAllSheets"
        Me.chkPDFAllSheets.Size = New System.Drawing.Size(94, 17)
        Me.chkPDFAllSheets.TabIndex = 13
        Me.chkPDFAllSheets.Text = "Print all sheets"
        Me.chkPDFAllSheets.UseVisualStyleBackColor = True
        '
        'chkPDFLineWeights
        '
        Me.chkPDFLineWeights.AutoSize = True
        Me.chkPDFLineWeights.Location = New System.Drawing.Point(6, 107)
        Me.chkPDFLineWeights.Name = "chkPDFLineWeights"
        Me.chkPDFLineWeights.Size = New System.Drawing.Size(156, 17)
        Me.chkPDFLineWeights.TabIndex = 12
        Me.chkPDFLineWeights.Text = "Remove object line weights"
        Me.chkPDFLineWeights.UseVisualStyleBackColor = True
        '
        'chkPDFColors
        '
        Me.chkPDFColors.AutoSize = True
        Me.chkPDFColors.Location = New System.Drawing.Point(6, 86)
        Me.chkPDFColors.Name = "chkPDFColors"
        Me.chkPDFColors.Size = New System.Drawing.Size(111, 17)
        Me.chkPDFColors.TabIndex = 11
        Me.chkPDFColors.Text = "All colors as black"
        Me.chkPDFColors.UseVisualStyleBackColor = True
        '
        'frmPrint
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(425, 294)
        Me.Controls.Add(Me.grpPDF)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.A3)
        Me.Controls.Add(Me.btnCancel)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmPrint"
        Me.Text = "MatProp Print Tool"
        Me.A3.ResumeLayout(False)
        Me.A3.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.grpPDF.ResumeLayout(False)
        Me.grpPDF.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents btnPrintA4 As System.Windows.Forms.Button
    Friend WithEvents btnPrintA3 As System.Windows.Forms.Button
    Friend WithEvents ttA4 As System.Windows.Forms.ToolTip
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents cboPrinters As System.Windows.Forms.ComboBox
    Friend WithEvents A3 As System.Windows.Forms.GroupBox
    Friend WithEvents btnPrintPDF As System.Windows.Forms.Button
    Friend WithEvents SaveFileDialog1 As System.Windows.Forms.SaveFileDialog
    Friend WithEvents cboPlotters As System.Windows.Forms.ComboBox
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents grpPDF As System.Windows.Forms.GroupBox
    Friend WithEvents chkA3ModelScale As System.Windows.Forms.CheckBox
    Friend WithEvents chkA3PrintAllSheets As System.Windows.Forms.CheckBox
    Friend WithEvents chkA3AllColorsAsBlack As System.Windows.Forms.CheckBox
    Friend WithEvents chkA4ModelScale As System.Windows.Forms.CheckBox
    Friend WithEvents chkA4PrintAllSheets As System.Windows.Forms.CheckBox
    Friend WithEvents chkA4AllColorsAsBlack As System.Windows.Forms.CheckBox
    Friend WithEvents chkPDFAllSheets As System.Windows.Forms.CheckBox
    Friend WithEvents chkPDFLineWeights As System.Windows.Forms.CheckBox
    Friend WithEvents chkPDFColors As System.Windows.Forms.CheckBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents cbVectorResolutionPDF As System.Windows.Forms.ComboBox
End Class
