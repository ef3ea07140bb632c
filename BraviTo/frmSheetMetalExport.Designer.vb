Partial Class frmSheetMetalExport
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle2 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle3 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmSheetMetalExport))
        Me.fdbFlatPatternExport = New System.Windows.Forms.FolderBrowserDialog()
        Me.StatusStrip1 = New System.Windows.Forms.StatusStrip()
        Me.TSFileStatusExport = New System.Windows.Forms.ToolStripStatusLabel()
        Me.TSProgressBar1 = New System.Windows.Forms.ToolStripProgressBar()
        Me.ToolStripStatusLabel1 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.grpExportProperties = New System.Windows.Forms.GroupBox()
        Me.chkEnableTangentLines = New System.Windows.Forms.CheckBox()
        Me.chkExceptFromExport = New System.Windows.Forms.CheckBox()
        Me.chkPolyLine = New System.Windows.Forms.CheckBox()
        Me.chkEnableFeatureLines = New System.Windows.Forms.CheckBox()
        Me.btnApply = New System.Windows.Forms.Button()
        Me.chkEnableBendLines = New System.Windows.Forms.CheckBox()
        Me.lblProgressExport = New System.Windows.Forms.Label()
        Me.rbnExportOptionsGEO = New System.Windows.Forms.RadioButton()
        Me.rbnExportOptionsSTEPflat = New System.Windows.Forms.RadioButton()
        Me.rbnExportOptionsBatch = New System.Windows.Forms.RadioButton()
        Me.rbnExportOptions3DPDF = New System.Windows.Forms.RadioButton()
        Me.rbnExportOptionsPDF = New System.Windows.Forms.RadioButton()
        Me.rbnExportOptionsSTEP = New System.Windows.Forms.RadioButton()
        Me.rbnExportOptionsDWG = New System.Windows.Forms.RadioButton()
        Me.rbnExportOptionsDXF = New System.Windows.Forms.RadioButton()
        Me.grpFileLocations = New System.Windows.Forms.GroupBox()
        Me.btnHelp = New System.Windows.Forms.Button()
        Me.cboFlatPatternMap = New System.Windows.Forms.ComboBox()
        Me.cmsCustomLocations = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.cmsiAddToFile = New System.Windows.Forms.ToolStripMenuItem()
        Me.cmsiDeleteFromFile = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator6 = New System.Windows.Forms.ToolStripSeparator()
        Me.cmsiOpenFile = New System.Windows.Forms.ToolStripMenuItem()
        Me.txtFlatPatternSubFolder = New System.Windows.Forms.TextBox()
        Me.chkFlatPatternSubFolders = New System.Windows.Forms.CheckBox()
        Me.rbnFlatPatternLocation = New System.Windows.Forms.RadioButton()
        Me.rbnFlatPatternFolder = New System.Windows.Forms.RadioButton()
        Me.btnFlatPatternMap = New System.Windows.Forms.Button()
        Me.DataGridView1 = New System.Windows.Forms.DataGridView()
        Me.cmsSheetMetal = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.tsmiOpenPart = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmiOpenDrawing = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator8 = New System.Windows.Forms.ToolStripSeparator()
        Me.tsmiCreateDrawing = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmiPrintDrawing = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator11 = New System.Windows.Forms.ToolStripSeparator()
        Me.tsmiWhereUsed = New System.Windows.Forms.ToolStripMenuItem()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.btnExportFlatPattern = New System.Windows.Forms.Button()
        Me.picPreview = New System.Windows.Forms.PictureBox()
        Me.btnOpenFlatPatternFolder = New System.Windows.Forms.Button()
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip()
        Me.ToolStripSeparator12 = New System.Windows.Forms.ToolStripSeparator()
        Me.tsImage1 = New System.Windows.Forms.ToolStripLabel()
        Me.tsCB0 = New System.Windows.Forms.ToolStripComboBox()
        Me.tsmiSetFilter = New System.Windows.Forms.ToolStripButton()
        Me.tsmSelectAllRows = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator10 = New System.Windows.Forms.ToolStripSeparator()
        Me.TSDropDownButton1 = New System.Windows.Forms.ToolStripDropDownButton()
        Me.tsmiPartsLists = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmPartsListCSV = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmPartsListPDF = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmiPartsListExcel = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmSeparator4 = New System.Windows.Forms.ToolStripSeparator()
        Me.tsmSetDim = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmiCreateDrawings = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmiQtyField = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmSeparator3 = New System.Windows.Forms.ToolStripSeparator()
        Me.tsmResetDisplayName = New System.Windows.Forms.ToolStripMenuItem()
        Me.ConvertPartUnitsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmToggleUnitsToIN = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmToggleUnitsToMM = New System.Windows.Forms.ToolStripMenuItem()
        Me.ChangeCornersToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.tsmAddToVault = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmBatchEditor = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator()
        Me.TSDropDownButton2 = New System.Windows.Forms.ToolStripDropDownButton()
        Me.tsmiHelp = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator5 = New System.Windows.Forms.ToolStripSeparator()
        Me.tsmiChangeLanguage = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmiModal = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmiSettings = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator7 = New System.Windows.Forms.ToolStripSeparator()
        Me.tsmiAbout = New System.Windows.Forms.ToolStripMenuItem()
        Me.tslVersion = New System.Windows.Forms.ToolStripLabel()
        Me.tsbUpdateQty = New System.Windows.Forms.ToolStripButton()
        Me.tsmUpdateQty = New System.Windows.Forms.ToolStripTextBox()
        Me.tsLabel3 = New System.Windows.Forms.ToolStripLabel()
        Me.tsSeparator3 = New System.Windows.Forms.ToolStripSeparator()
        Me.tsmJobNumber = New System.Windows.Forms.ToolStripTextBox()
        Me.tsLabel2 = New System.Windows.Forms.ToolStripLabel()
        Me.tsSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.grbMergePDF = New System.Windows.Forms.GroupBox()
        Me.btnFrontSheetFolder = New System.Windows.Forms.Button()
        Me.CHKPDFDeleteMerge = New System.Windows.Forms.CheckBox()
        Me.txtFrontSheetFolder = New System.Windows.Forms.TextBox()
        Me.chkPDFMergeAll = New System.Windows.Forms.CheckBox()
        Me.chkPDFMergeFrontSheet = New System.Windows.Forms.CheckBox()
        Me.ofdFrontSheetFolder = New System.Windows.Forms.OpenFileDialog()
        Me.mnuColumn = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.tsmiColumnsVisibility = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmiFileNameColumn = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmiItemColumn = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmiKfactorColumn = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmiDrawingColumn = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmiBendColumn = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmiFeatColumn = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmiPolyLineColumn = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmiRowsVisibility = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmiWithoutFlat = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmiExcludedParts = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.tsmiReference = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmiInseparable = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmiPhantom = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.tsmiCheckBendColumn = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmiCheckFeatColumn = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmiCheckPolyColumn = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmiSaveLineSettings = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator4 = New System.Windows.Forms.ToolStripSeparator()
        Me.tsmiOverwriteFiles = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmiDefaulSort = New System.Windows.Forms.ToolStripMenuItem()
        Me.tt1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.mnuColumn2 = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.tsmiColumnsVisibility2 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem2 = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmiDrawingColumn2 = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmiItemColumn2 = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmiRowsVisibility2 = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmiReference2 = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmiInseparable2 = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmiPhantom2 = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmiPurchased2 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator9 = New System.Windows.Forms.ToolStripSeparator()
        Me.tsmiDefaulSort2 = New System.Windows.Forms.ToolStripMenuItem()
        Me.cboChangeColumnVendor = New System.Windows.Forms.ToolStripComboBox()
        Me.cmsFlatPatternCheck = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.tsmFlatPattern1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.pnlDatagridview = New System.Windows.Forms.Panel()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.btnToggle = New System.Windows.Forms.Button()
        Me.lblDescription = New System.Windows.Forms.TextBox()
        Me.TabControlExport = New System.Windows.Forms.TabControl()
        Me.TabModel = New System.Windows.Forms.TabPage()
        Me.TabDrawing = New System.Windows.Forms.TabPage()
        Me.btnExpand = New System.Windows.Forms.Button()
        Me.chkInclMasterDrawing = New System.Windows.Forms.CheckBox()
        Me.rbnExportDrawingDXF = New System.Windows.Forms.RadioButton()
        Me.rbnExportDrawingDWG = New System.Windows.Forms.RadioButton()
        Me.TabBatch = New System.Windows.Forms.TabPage()
        Me.StatusStrip1.SuspendLayout()
        Me.grpExportProperties.SuspendLayout()
        Me.grpFileLocations.SuspendLayout()
        Me.cmsCustomLocations.SuspendLayout()
        CType(Me.DataGridView1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.cmsSheetMetal.SuspendLayout()
        CType(Me.picPreview, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ToolStrip1.SuspendLayout()
        Me.grbMergePDF.SuspendLayout()
        Me.mnuColumn.SuspendLayout()
        Me.mnuColumn2.SuspendLayout()
        Me.cmsFlatPatternCheck.SuspendLayout()
        Me.pnlDatagridview.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.TabControlExport.SuspendLayout()
        Me.TabModel.SuspendLayout()
        Me.TabDrawing.SuspendLayout()
        Me.TabBatch.SuspendLayout()
        Me.SuspendLayout()
        '
        'StatusStrip1
        '
        Me.StatusStrip1.AutoSize = False
        Me.StatusStrip1.ImageScalingSize = New System.Drawing.Size(20, 20)
        Me.StatusStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.TSFileStatusExport, Me.TSProgressBar1, Me.ToolStripStatusLabel1})
        Me.StatusStrip1.Location = New System.Drawing.Point(0, 418)
        Me.StatusStrip1.Name = "StatusStrip1"
        Me.StatusStrip1.Size = New System.Drawing.Size(922, 23)
        Me.StatusStrip1.SizingGrip = False
        Me.StatusStrip1.TabIndex = 53
        Me.StatusStrip1.Text = "StatusStrip1"
        '
        'TSFileStatusExport
        '
        Me.TSFileStatusExport.AutoSize = False
        Me.TSFileStatusExport.BorderSides = System.Windows.Forms.ToolStripStatusLabelBorderSides.Right
        Me.TSFileStatusExport.Name = "TSFileStatusExport"
        Me.TSFileStatusExport.Size = New System.Drawing.Size(150, 18)
        Me.TSFileStatusExport.Text = "Status"
        Me.TSFileStatusExport.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TSProgressBar1
        '
        Me.TSProgressBar1.Name = "TSProgressBar1"
        Me.TSProgressBar1.Size = New System.Drawing.Size(300, 17)
        '
        'ToolStripStatusLabel1
        '
        Me.ToolStripStatusLabel1.AutoSize = False
        Me.ToolStripStatusLabel1.BorderSides = System.Windows.Forms.ToolStripStatusLabelBorderSides.Right
        Me.ToolStripStatusLabel1.Name = "ToolStripStatusLabel1"
        Me.ToolStripStatusLabel1.Size = New System.Drawing.Size(20, 18)
        '
        'grpExportProperties
        '
        Me.grpExportProperties.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.grpExportProperties.Controls.Add(Me.chkEnableTangentLines)
        Me.grpExportProperties.Controls.Add(Me.chkExceptFromExport)
        Me.grpExportProperties.Controls.Add(Me.chkPolyLine)
        Me.grpExportProperties.Controls.Add(Me.chkEnableFeatureLines)
        Me.grpExportProperties.Controls.Add(Me.btnApply)
        Me.grpExportProperties.Controls.Add(Me.chkEnableBendLines)
        Me.grpExportProperties.Location = New System.Drawing.Point(12, 155)
        Me.grpExportProperties.Name = "grpExportProperties"
        Me.grpExportProperties.Size = New System.Drawing.Size(293, 132)
        Me.grpExportProperties.TabIndex = 61
        Me.grpExportProperties.TabStop = False
        Me.grpExportProperties.Text = "Export properties"
        '
        'chkEnableTangentLines
        '
        Me.chkEnableTangentLines.AutoSize = True
        Me.chkEnableTangentLines.Location = New System.Drawing.Point(12, 58)
        Me.chkEnableTangentLines.Name = "chkEnableTangentLines"
        Me.chkEnableTangentLines.Size = New System.Drawing.Size(130, 17)
        Me.chkEnableTangentLines.TabIndex = 66
        Me.chkEnableTangentLines.Text = "Enable Tangent Lines"
        Me.chkEnableTangentLines.UseVisualStyleBackColor = True
        '
        'chkExceptFromExport
        '
        Me.chkExceptFromExport.AutoSize = True
        Me.chkExceptFromExport.Location = New System.Drawing.Point(12, 98)
        Me.chkExceptFromExport.Name = "chkExceptFromExport"
        Me.chkExceptFromExport.Size = New System.Drawing.Size(167, 17)
        Me.chkExceptFromExport.TabIndex = 3
        Me.chkExceptFromExport.Text = "Exclude from Assembly Export"
        Me.chkExceptFromExport.UseVisualStyleBackColor = True
        '
        'chkPolyLine
        '
        Me.chkPolyLine.AutoSize = True
        Me.chkPolyLine.Location = New System.Drawing.Point(12, 78)
        Me.chkPolyLine.Name = "chkPolyLine"
        Me.chkPolyLine.Size = New System.Drawing.Size(152, 17)
        Me.chkPolyLine.TabIndex = 2
        Me.chkPolyLine.Text = "Merge Profiles into Polyline"
        Me.chkPolyLine.UseVisualStyleBackColor = True
        '
        'chkEnableFeatureLines
        '
        Me.chkEnableFeatureLines.AutoSize = True
        Me.chkEnableFeatureLines.Location = New System.Drawing.Point(12, 38)
        Me.chkEnableFeatureLines.Name = "chkEnableFeatureLines"
        Me.chkEnableFeatureLines.Size = New System.Drawing.Size(126, 17)
        Me.chkEnableFeatureLines.TabIndex = 1
        Me.chkEnableFeatureLines.Text = "Enable Feature Lines"
        Me.chkEnableFeatureLines.UseVisualStyleBackColor = True
        '
        'btnApply
        '
        Me.btnApply.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnApply.Enabled = False
        Me.btnApply.Location = New System.Drawing.Point(192, 83)
        Me.btnApply.Name = "btnApply"
        Me.btnApply.Size = New System.Drawing.Size(95, 43)
        Me.btnApply.TabIndex = 65
        Me.btnApply.Text = "Apply "
        Me.btnApply.UseVisualStyleBackColor = True
        '
        'chkEnableBendLines
        '
        Me.chkEnableBendLines.AutoSize = True
        Me.chkEnableBendLines.Location = New System.Drawing.Point(12, 18)
        Me.chkEnableBendLines.Name = "chkEnableBendLines"
        Me.chkEnableBendLines.Size = New System.Drawing.Size(115, 17)
        Me.chkEnableBendLines.TabIndex = 0
        Me.chkEnableBendLines.Text = "Enable Bend Lines"
        Me.chkEnableBendLines.UseVisualStyleBackColor = True
        '
        'lblProgressExport
        '
        Me.lblProgressExport.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.lblProgressExport.AutoSize = True
        Me.lblProgressExport.Location = New System.Drawing.Point(477, 424)
        Me.lblProgressExport.Name = "lblProgressExport"
        Me.lblProgressExport.Size = New System.Drawing.Size(78, 13)
        Me.lblProgressExport.TabIndex = 58
        Me.lblProgressExport.Text = "ProgressExport"
        Me.lblProgressExport.Visible = False
        '
        'rbnExportOptionsGEO
        '
        Me.rbnExportOptionsGEO.AutoSize = True
        Me.rbnExportOptionsGEO.Location = New System.Drawing.Point(157, 6)
        Me.rbnExportOptionsGEO.Name = "rbnExportOptionsGEO"
        Me.rbnExportOptionsGEO.Size = New System.Drawing.Size(48, 17)
        Me.rbnExportOptionsGEO.TabIndex = 57
        Me.rbnExportOptionsGEO.Text = "GEO"
        Me.rbnExportOptionsGEO.UseVisualStyleBackColor = True
        Me.rbnExportOptionsGEO.Visible = False
        '
        'rbnExportOptionsSTEPflat
        '
        Me.rbnExportOptionsSTEPflat.AutoSize = True
        Me.rbnExportOptionsSTEPflat.Location = New System.Drawing.Point(75, 27)
        Me.rbnExportOptionsSTEPflat.Name = "rbnExportOptionsSTEPflat"
        Me.rbnExportOptionsSTEPflat.Size = New System.Drawing.Size(70, 17)
        Me.rbnExportOptionsSTEPflat.TabIndex = 56
        Me.rbnExportOptionsSTEPflat.Text = "STEP flat"
        Me.rbnExportOptionsSTEPflat.UseVisualStyleBackColor = True
        Me.rbnExportOptionsSTEPflat.Visible = False
        '
        'rbnExportOptionsBatch
        '
        Me.rbnExportOptionsBatch.AutoSize = True
        Me.rbnExportOptionsBatch.Checked = True
        Me.rbnExportOptionsBatch.Location = New System.Drawing.Point(8, 6)
        Me.rbnExportOptionsBatch.Name = "rbnExportOptionsBatch"
        Me.rbnExportOptionsBatch.Size = New System.Drawing.Size(53, 17)
        Me.rbnExportOptionsBatch.TabIndex = 54
        Me.rbnExportOptionsBatch.TabStop = True
        Me.rbnExportOptionsBatch.Text = "Batch"
        Me.rbnExportOptionsBatch.UseVisualStyleBackColor = True
        Me.rbnExportOptionsBatch.Visible = False
        '
        'rbnExportOptions3DPDF
        '
        Me.rbnExportOptions3DPDF.AutoSize = True
        Me.rbnExportOptions3DPDF.Enabled = False
        Me.rbnExportOptions3DPDF.Location = New System.Drawing.Point(157, 27)
        Me.rbnExportOptions3DPDF.Name = "rbnExportOptions3DPDF"
        Me.rbnExportOptions3DPDF.Size = New System.Drawing.Size(46, 17)
        Me.rbnExportOptions3DPDF.TabIndex = 53
        Me.rbnExportOptions3DPDF.Text = "PDF"
        Me.rbnExportOptions3DPDF.UseVisualStyleBackColor = True
        Me.rbnExportOptions3DPDF.Visible = False
        '
        'rbnExportOptionsPDF
        '
        Me.rbnExportOptionsPDF.AutoSize = True
        Me.rbnExportOptionsPDF.Checked = True
        Me.rbnExportOptionsPDF.Location = New System.Drawing.Point(8, 6)
        Me.rbnExportOptionsPDF.Name = "rbnExportOptionsPDF"
        Me.rbnExportOptionsPDF.Size = New System.Drawing.Size(46, 17)
        Me.rbnExportOptionsPDF.TabIndex = 52
        Me.rbnExportOptionsPDF.TabStop = True
        Me.rbnExportOptionsPDF.Text = "PDF"
        Me.rbnExportOptionsPDF.UseVisualStyleBackColor = True
        '
        'rbnExportOptionsSTEP
        '
        Me.rbnExportOptionsSTEP.AutoSize = True
        Me.rbnExportOptionsSTEP.Location = New System.Drawing.Point(75, 6)
        Me.rbnExportOptionsSTEP.Name = "rbnExportOptionsSTEP"
        Me.rbnExportOptionsSTEP.Size = New System.Drawing.Size(53, 17)
        Me.rbnExportOptionsSTEP.TabIndex = 44
        Me.rbnExportOptionsSTEP.Text = "STEP"
        Me.rbnExportOptionsSTEP.UseVisualStyleBackColor = True
        '
        'rbnExportOptionsDWG
        '
        Me.rbnExportOptionsDWG.AutoSize = True
        Me.rbnExportOptionsDWG.Location = New System.Drawing.Point(8, 27)
        Me.rbnExportOptionsDWG.Name = "rbnExportOptionsDWG"
        Me.rbnExportOptionsDWG.Size = New System.Drawing.Size(52, 17)
        Me.rbnExportOptionsDWG.TabIndex = 43
        Me.rbnExportOptionsDWG.Text = "DWG"
        Me.rbnExportOptionsDWG.UseVisualStyleBackColor = True
        '
        'rbnExportOptionsDXF
        '
        Me.rbnExportOptionsDXF.AutoSize = True
        Me.rbnExportOptionsDXF.Checked = True
        Me.rbnExportOptionsDXF.Location = New System.Drawing.Point(8, 6)
        Me.rbnExportOptionsDXF.Name = "rbnExportOptionsDXF"
        Me.rbnExportOptionsDXF.Size = New System.Drawing.Size(46, 17)
        Me.rbnExportOptionsDXF.TabIndex = 42
        Me.rbnExportOptionsDXF.TabStop = True
        Me.rbnExportOptionsDXF.Text = "DXF"
        Me.rbnExportOptionsDXF.UseVisualStyleBackColor = True
        '
        'grpFileLocations
        '
        Me.grpFileLocations.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.grpFileLocations.Controls.Add(Me.btnHelp)
        Me.grpFileLocations.Controls.Add(Me.cboFlatPatternMap)
        Me.grpFileLocations.Controls.Add(Me.txtFlatPatternSubFolder)
        Me.grpFileLocations.Controls.Add(Me.chkFlatPatternSubFolders)
        Me.grpFileLocations.Controls.Add(Me.rbnFlatPatternLocation)
        Me.grpFileLocations.Controls.Add(Me.rbnFlatPatternFolder)
        Me.grpFileLocations.Controls.Add(Me.btnFlatPatternMap)
        Me.grpFileLocations.Location = New System.Drawing.Point(12, 289)
        Me.grpFileLocations.Name = "grpFileLocations"
        Me.grpFileLocations.Size = New System.Drawing.Size(434, 124)
        Me.grpFileLocations.TabIndex = 56
        Me.grpFileLocations.TabStop = False
        Me.grpFileLocations.Text = "File locations"
        '
        'btnHelp
        '
        Me.btnHelp.Location = New System.Drawing.Point(6, 94)
        Me.btnHelp.Name = "btnHelp"
        Me.btnHelp.Size = New System.Drawing.Size(24, 24)
        Me.btnHelp.TabIndex = 70
        Me.btnHelp.UseVisualStyleBackColor = True
        '
        'cboFlatPatternMap
        '
        Me.cboFlatPatternMap.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cboFlatPatternMap.ContextMenuStrip = Me.cmsCustomLocations
        Me.cboFlatPatternMap.Enabled = False
        Me.cboFlatPatternMap.FormattingEnabled = True
        Me.cboFlatPatternMap.Location = New System.Drawing.Point(126, 16)
        Me.cboFlatPatternMap.Name = "cboFlatPatternMap"
        Me.cboFlatPatternMap.Size = New System.Drawing.Size(272, 21)
        Me.cboFlatPatternMap.TabIndex = 69
        '
        'cmsCustomLocations
        '
        Me.cmsCustomLocations.ImageScalingSize = New System.Drawing.Size(20, 20)
        Me.cmsCustomLocations.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.cmsiAddToFile, Me.cmsiDeleteFromFile, Me.ToolStripSeparator6, Me.cmsiOpenFile})
        Me.cmsCustomLocations.Name = "cmsCustomLocations"
        Me.cmsCustomLocations.Size = New System.Drawing.Size(197, 76)
        '
        'cmsiAddToFile
        '
        Me.cmsiAddToFile.Enabled = False
        Me.cmsiAddToFile.Name = "cmsiAddToFile"
        Me.cmsiAddToFile.Size = New System.Drawing.Size(196, 22)
        Me.cmsiAddToFile.Text = "Save to Favorites"
        '
        'cmsiDeleteFromFile
        '
        Me.cmsiDeleteFromFile.Enabled = False
        Me.cmsiDeleteFromFile.Name = "cmsiDeleteFromFile"
        Me.cmsiDeleteFromFile.Size = New System.Drawing.Size(196, 22)
        Me.cmsiDeleteFromFile.Text = "Remove from Favorites"
        '
        'ToolStripSeparator6
        '
        Me.ToolStripSeparator6.Name = "ToolStripSeparator6"
        Me.ToolStripSeparator6.Size = New System.Drawing.Size(193, 6)
        '
        'cmsiOpenFile
        '
        Me.cmsiOpenFile.Enabled = False
        Me.cmsiOpenFile.Name = "cmsiOpenFile"
        Me.cmsiOpenFile.Size = New System.Drawing.Size(196, 22)
        Me.cmsiOpenFile.Text = "Open Favorites List"
        '
        'txtFlatPatternSubFolder
        '
        Me.txtFlatPatternSubFolder.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtFlatPatternSubFolder.Enabled = False
        Me.txtFlatPatternSubFolder.Location = New System.Drawing.Point(126, 65)
        Me.txtFlatPatternSubFolder.Name = "txtFlatPatternSubFolder"
        Me.txtFlatPatternSubFolder.Size = New System.Drawing.Size(272, 20)
        Me.txtFlatPatternSubFolder.TabIndex = 9
        '
        'chkFlatPatternSubFolders
        '
        Me.chkFlatPatternSubFolders.AutoSize = True
        Me.chkFlatPatternSubFolders.Location = New System.Drawing.Point(46, 68)
        Me.chkFlatPatternSubFolders.Name = "chkFlatPatternSubFolders"
        Me.chkFlatPatternSubFolders.Size = New System.Drawing.Size(74, 17)
        Me.chkFlatPatternSubFolders.TabIndex = 8
        Me.chkFlatPatternSubFolders.Text = "Sub folder"
        Me.chkFlatPatternSubFolders.UseVisualStyleBackColor = True
        '
        'rbnFlatPatternLocation
        '
        Me.rbnFlatPatternLocation.AutoSize = True
        Me.rbnFlatPatternLocation.Checked = True
        Me.rbnFlatPatternLocation.Location = New System.Drawing.Point(6, 42)
        Me.rbnFlatPatternLocation.Name = "rbnFlatPatternLocation"
        Me.rbnFlatPatternLocation.Size = New System.Drawing.Size(84, 17)
        Me.rbnFlatPatternLocation.TabIndex = 7
        Me.rbnFlatPatternLocation.TabStop = True
        Me.rbnFlatPatternLocation.Text = "Part location"
        Me.rbnFlatPatternLocation.UseVisualStyleBackColor = True
        '
        'rbnFlatPatternFolder
        '
        Me.rbnFlatPatternFolder.AutoSize = True
        Me.rbnFlatPatternFolder.Location = New System.Drawing.Point(6, 19)
        Me.rbnFlatPatternFolder.Name = "rbnFlatPatternFolder"
        Me.rbnFlatPatternFolder.Size = New System.Drawing.Size(54, 17)
        Me.rbnFlatPatternFolder.TabIndex = 6
        Me.rbnFlatPatternFolder.Text = "Folder"
        Me.rbnFlatPatternFolder.UseVisualStyleBackColor = True
        '
        'btnFlatPatternMap
        '
        Me.btnFlatPatternMap.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnFlatPatternMap.Enabled = False
        Me.btnFlatPatternMap.Image = My.Resources.Resources.Folder
        Me.btnFlatPatternMap.Location = New System.Drawing.Point(404, 12)
        Me.btnFlatPatternMap.Name = "btnFlatPatternMap"
        Me.btnFlatPatternMap.Size = New System.Drawing.Size(24, 24)
        Me.btnFlatPatternMap.TabIndex = 4
        Me.btnFlatPatternMap.UseVisualStyleBackColor = True
        '
        'DataGridView1
        '
        Me.DataGridView1.AllowUserToAddRows = False
        Me.DataGridView1.AllowUserToDeleteRows = False
        Me.DataGridView1.AllowUserToResizeRows = False
        Me.DataGridView1.AutoSizeRowsMode = System.Windows.Forms.DataGridViewAutoSizeRowsMode.AllCells
        Me.DataGridView1.BackgroundColor = System.Drawing.SystemColors.ControlLightLight
        Me.DataGridView1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        DataGridViewCellStyle1.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle1.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle1.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle1.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle1.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle1.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.DataGridView1.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle1
        Me.DataGridView1.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        DataGridViewCellStyle2.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle2.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle2.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle2.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle2.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle2.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.DataGridView1.DefaultCellStyle = DataGridViewCellStyle2
        Me.DataGridView1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DataGridView1.Location = New System.Drawing.Point(0, 0)
        Me.DataGridView1.Name = "DataGridView1"
        DataGridViewCellStyle3.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle3.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle3.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle3.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle3.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle3.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.DataGridView1.RowHeadersDefaultCellStyle = DataGridViewCellStyle3
        Me.DataGridView1.RowHeadersVisible = False
        Me.DataGridView1.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        Me.DataGridView1.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.DataGridView1.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.CellSelect
        Me.DataGridView1.ShowRowErrors = False
        Me.DataGridView1.Size = New System.Drawing.Size(910, 251)
        Me.DataGridView1.TabIndex = 55
        '
        'cmsSheetMetal
        '
        Me.cmsSheetMetal.ImageScalingSize = New System.Drawing.Size(20, 20)
        Me.cmsSheetMetal.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsmiOpenPart, Me.tsmiOpenDrawing, Me.ToolStripSeparator8, Me.tsmiCreateDrawing, Me.tsmiPrintDrawing, Me.ToolStripSeparator11, Me.tsmiWhereUsed})
        Me.cmsSheetMetal.Name = "cmsSheetMetal"
        Me.cmsSheetMetal.RenderMode = System.Windows.Forms.ToolStripRenderMode.System
        Me.cmsSheetMetal.Size = New System.Drawing.Size(156, 126)
        '
        'tsmiOpenPart
        '
        Me.tsmiOpenPart.Name = "tsmiOpenPart"
        Me.tsmiOpenPart.Size = New System.Drawing.Size(155, 22)
        Me.tsmiOpenPart.Text = "Open Part"
        '
        'tsmiOpenDrawing
        '
        Me.tsmiOpenDrawing.Enabled = False
        Me.tsmiOpenDrawing.Name = "tsmiOpenDrawing"
        Me.tsmiOpenDrawing.Size = New System.Drawing.Size(155, 22)
        Me.tsmiOpenDrawing.Text = "Open Drawing"
        '
        'ToolStripSeparator8
        '
        Me.ToolStripSeparator8.Name = "ToolStripSeparator8"
        Me.ToolStripSeparator8.Size = New System.Drawing.Size(152, 6)
        '
        'tsmiCreateDrawing
        '
        Me.tsmiCreateDrawing.Enabled = False
        Me.tsmiCreateDrawing.Name = "tsmiCreateDrawing"
        Me.tsmiCreateDrawing.Size = New System.Drawing.Size(155, 22)
        Me.tsmiCreateDrawing.Text = "Create Drawing"
        '
        'tsmiPrintDrawing
        '
        Me.tsmiPrintDrawing.Enabled = False
        Me.tsmiPrintDrawing.Name = "tsmiPrintDrawing"
        Me.tsmiPrintDrawing.Size = New System.Drawing.Size(155, 22)
        Me.tsmiPrintDrawing.Text = "Print Drawing"
        '
        'ToolStripSeparator11
        '
        Me.ToolStripSeparator11.Name = "ToolStripSeparator11"
        Me.ToolStripSeparator11.Size = New System.Drawing.Size(152, 6)
        '
        'tsmiWhereUsed
        '
        Me.tsmiWhereUsed.Enabled = False
        Me.tsmiWhereUsed.Name = "tsmiWhereUsed"
        Me.tsmiWhereUsed.Size = New System.Drawing.Size(155, 22)
        Me.tsmiWhereUsed.Text = "Where Used..."
        '
        'btnCancel
        '
        Me.btnCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnCancel.Location = New System.Drawing.Point(834, 373)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(88, 40)
        Me.btnCancel.TabIndex = 64
        Me.btnCancel.Text = "Cancel"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'btnExportFlatPattern
        '
        Me.btnExportFlatPattern.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnExportFlatPattern.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnExportFlatPattern.Location = New System.Drawing.Point(740, 373)
        Me.btnExportFlatPattern.Name = "btnExportFlatPattern"
        Me.btnExportFlatPattern.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.btnExportFlatPattern.Size = New System.Drawing.Size(88, 40)
        Me.btnExportFlatPattern.TabIndex = 63
        Me.btnExportFlatPattern.Text = "Export"
        Me.btnExportFlatPattern.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btnExportFlatPattern.UseVisualStyleBackColor = True
        '
        'picPreview
        '
        Me.picPreview.Dock = System.Windows.Forms.DockStyle.Top
        Me.picPreview.Location = New System.Drawing.Point(0, 0)
        Me.picPreview.Name = "picPreview"
        Me.picPreview.Size = New System.Drawing.Size(183, 100)
        Me.picPreview.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.picPreview.TabIndex = 52
        Me.picPreview.TabStop = False
        '
        'btnOpenFlatPatternFolder
        '
        Me.btnOpenFlatPatternFolder.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnOpenFlatPatternFolder.Enabled = False
        Me.btnOpenFlatPatternFolder.Image = My.Resources.Resources.FolderOpen
        Me.btnOpenFlatPatternFolder.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnOpenFlatPatternFolder.Location = New System.Drawing.Point(646, 373)
        Me.btnOpenFlatPatternFolder.Name = "btnOpenFlatPatternFolder"
        Me.btnOpenFlatPatternFolder.Size = New System.Drawing.Size(88, 40)
        Me.btnOpenFlatPatternFolder.TabIndex = 2
        Me.btnOpenFlatPatternFolder.Text = "Open..."
        Me.btnOpenFlatPatternFolder.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btnOpenFlatPatternFolder.UseVisualStyleBackColor = True
        '
        'ToolStrip1
        '
        Me.ToolStrip1.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.ToolStrip1.ImageScalingSize = New System.Drawing.Size(20, 20)
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripSeparator12, Me.tsImage1, Me.tsCB0, Me.tsmiSetFilter, Me.tsmSelectAllRows, Me.ToolStripSeparator10, Me.TSDropDownButton1, Me.ToolStripSeparator3, Me.TSDropDownButton2, Me.tslVersion, Me.tsbUpdateQty, Me.tsmUpdateQty, Me.tsLabel3, Me.tsSeparator3, Me.tsmJobNumber, Me.tsLabel2, Me.tsSeparator2})
        Me.ToolStrip1.LayoutStyle = System.Windows.Forms.ToolStripLayoutStyle.HorizontalStackWithOverflow
        Me.ToolStrip1.Location = New System.Drawing.Point(0, 0)
        Me.ToolStrip1.Name = "ToolStrip1"
        Me.ToolStrip1.Size = New System.Drawing.Size(922, 27)
        Me.ToolStrip1.TabIndex = 69
        Me.ToolStrip1.Text = "ToolStrip1"
        '
        'ToolStripSeparator12
        '
        Me.ToolStripSeparator12.Name = "ToolStripSeparator12"
        Me.ToolStripSeparator12.Size = New System.Drawing.Size(6, 27)
        '
        'tsImage1
        '
        Me.tsImage1.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsImage1.Image = CType(resources.GetObject("tsImage1.Image"), System.Drawing.Image)
        Me.tsImage1.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsImage1.Name = "tsImage1"
        Me.tsImage1.Size = New System.Drawing.Size(20, 24)
        Me.tsImage1.Text = "ToolStripButton1"
        '
        'tsCB0
        '
        Me.tsCB0.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.tsCB0.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.tsCB0.MaxDropDownItems = 10
        Me.tsCB0.Name = "tsCB0"
        Me.tsCB0.Size = New System.Drawing.Size(150, 27)
        '
        'tsmiSetFilter
        '
        Me.tsmiSetFilter.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.tsmiSetFilter.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsmiSetFilter.Image = CType(resources.GetObject("tsmiSetFilter.Image"), System.Drawing.Image)
        Me.tsmiSetFilter.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.tsmiSetFilter.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsmiSetFilter.Name = "tsmiSetFilter"
        Me.tsmiSetFilter.Size = New System.Drawing.Size(24, 24)
        Me.tsmiSetFilter.ToolTipText = "Configure work centers"
        '
        'tsmSelectAllRows
        '
        Me.tsmSelectAllRows.CheckOnClick = True
        Me.tsmSelectAllRows.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.tsmSelectAllRows.Image = CType(resources.GetObject("tsmSelectAllRows.Image"), System.Drawing.Image)
        Me.tsmSelectAllRows.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsmSelectAllRows.Name = "tsmSelectAllRows"
        Me.tsmSelectAllRows.Size = New System.Drawing.Size(90, 24)
        Me.tsmSelectAllRows.Text = "Select All Rows"
        '
        'ToolStripSeparator10
        '
        Me.ToolStripSeparator10.Name = "ToolStripSeparator10"
        Me.ToolStripSeparator10.Size = New System.Drawing.Size(6, 27)
        '
        'TSDropDownButton1
        '
        Me.TSDropDownButton1.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.TSDropDownButton1.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsmiPartsLists, Me.tsmiPartsListExcel, Me.tsmSeparator4, Me.tsmSetDim, Me.tsmiCreateDrawings, Me.tsmiQtyField, Me.tsmSeparator3, Me.tsmResetDisplayName, Me.ConvertPartUnitsToolStripMenuItem, Me.tsmSeparator2, Me.tsmAddToVault, Me.tsmBatchEditor})
        Me.TSDropDownButton1.Image = CType(resources.GetObject("TSDropDownButton1.Image"), System.Drawing.Image)
        Me.TSDropDownButton1.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.TSDropDownButton1.Name = "TSDropDownButton1"
        Me.TSDropDownButton1.Size = New System.Drawing.Size(47, 24)
        Me.TSDropDownButton1.Text = "Tools"
        '
        'tsmiPartsLists
        '
        Me.tsmiPartsLists.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsmPartsListCSV, Me.tsmPartsListPDF})
        Me.tsmiPartsLists.Name = "tsmiPartsLists"
        Me.tsmiPartsLists.Size = New System.Drawing.Size(225, 22)
        Me.tsmiPartsLists.Text = "Parts Lists"
        '
        'tsmPartsListCSV
        '
        Me.tsmPartsListCSV.Name = "tsmPartsListCSV"
        Me.tsmPartsListCSV.Size = New System.Drawing.Size(202, 22)
        Me.tsmPartsListCSV.Text = "CSV (Comma delimited)"
        '
        'tsmPartsListPDF
        '
        Me.tsmPartsListPDF.Name = "tsmPartsListPDF"
        Me.tsmPartsListPDF.Size = New System.Drawing.Size(202, 22)
        Me.tsmPartsListPDF.Text = "PDF with thumbnails"
        '
        'tsmiPartsListExcel
        '
        Me.tsmiPartsListExcel.Name = "tsmiPartsListExcel"
        Me.tsmiPartsListExcel.Size = New System.Drawing.Size(225, 22)
        Me.tsmiPartsListExcel.Text = "Parts Lists Excel"
        '
        'tsmSeparator4
        '
        Me.tsmSeparator4.Name = "tsmSeparator4"
        Me.tsmSeparator4.Size = New System.Drawing.Size(222, 6)
        '
        'tsmSetDim
        '
        Me.tsmSetDim.Name = "tsmSetDim"
        Me.tsmSetDim.Size = New System.Drawing.Size(225, 22)
        Me.tsmSetDim.Text = "Create Flat Pattern Extents"
        '
        'tsmiCreateDrawings
        '
        Me.tsmiCreateDrawings.Name = "tsmiCreateDrawings"
        Me.tsmiCreateDrawings.Size = New System.Drawing.Size(225, 22)
        Me.tsmiCreateDrawings.Text = "Create Sheet Metal Drawings"
        '
        'tsmiQtyField
        '
        Me.tsmiQtyField.Name = "tsmiQtyField"
        Me.tsmiQtyField.Size = New System.Drawing.Size(225, 22)
        Me.tsmiQtyField.Text = "Write Qty to iProperty Field"
        '
        'tsmSeparator3
        '
        Me.tsmSeparator3.Name = "tsmSeparator3"
        Me.tsmSeparator3.Size = New System.Drawing.Size(222, 6)
        '
        'tsmResetDisplayName
        '
        Me.tsmResetDisplayName.Name = "tsmResetDisplayName"
        Me.tsmResetDisplayName.Size = New System.Drawing.Size(225, 22)
        Me.tsmResetDisplayName.Text = "Synchronize Part Numbers"
        '
        'ConvertPartUnitsToolStripMenuItem
        '
        Me.ConvertPartUnitsToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsmToggleUnitsToIN, Me.tsmToggleUnitsToMM, Me.ChangeCornersToolStripMenuItem})
        Me.ConvertPartUnitsToolStripMenuItem.Name = "ConvertPartUnitsToolStripMenuItem"
        Me.ConvertPartUnitsToolStripMenuItem.Size = New System.Drawing.Size(225, 22)
        Me.ConvertPartUnitsToolStripMenuItem.Text = "Convert Part Units"
        '
        'tsmToggleUnitsToIN
        '
        Me.tsmToggleUnitsToIN.Name = "tsmToggleUnitsToIN"
        Me.tsmToggleUnitsToIN.Size = New System.Drawing.Size(159, 22)
        Me.tsmToggleUnitsToIN.Text = "Convert to inch"
        '
        'tsmToggleUnitsToMM
        '
        Me.tsmToggleUnitsToMM.Name = "tsmToggleUnitsToMM"
        Me.tsmToggleUnitsToMM.Size = New System.Drawing.Size(159, 22)
        Me.tsmToggleUnitsToMM.Text = "Convert to mm"
        '
        'ChangeCornersToolStripMenuItem
        '
        Me.ChangeCornersToolStripMenuItem.Name = "ChangeCornersToolStripMenuItem"
        Me.ChangeCornersToolStripMenuItem.Size = New System.Drawing.Size(159, 22)
        Me.ChangeCornersToolStripMenuItem.Text = "Change Corners"
        Me.ChangeCornersToolStripMenuItem.Visible = False
        '
        'tsmSeparator2
        '
        Me.tsmSeparator2.Name = "tsmSeparator2"
        Me.tsmSeparator2.Size = New System.Drawing.Size(222, 6)
        Me.tsmSeparator2.Visible = False
        '
        'tsmAddToVault
        '
        Me.tsmAddToVault.Name = "tsmAddToVault"
        Me.tsmAddToVault.Size = New System.Drawing.Size(225, 22)
        Me.tsmAddToVault.Text = "Add Drawings to Vault"
        Me.tsmAddToVault.Visible = False
        '
        'tsmBatchEditor
        '
        Me.tsmBatchEditor.Name = "tsmBatchEditor"
        Me.tsmBatchEditor.Size = New System.Drawing.Size(225, 22)
        Me.tsmBatchEditor.Text = "Batch Editor"
        Me.tsmBatchEditor.Visible = False
        '
        'ToolStripSeparator3
        '
        Me.ToolStripSeparator3.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.ToolStripSeparator3.Name = "ToolStripSeparator3"
        Me.ToolStripSeparator3.Size = New System.Drawing.Size(6, 27)
        '
        'TSDropDownButton2
        '
        Me.TSDropDownButton2.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.TSDropDownButton2.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsmiHelp, Me.ToolStripSeparator5, Me.tsmiChangeLanguage, Me.tsmiModal, Me.tsmiSettings, Me.ToolStripSeparator7, Me.tsmiAbout})
        Me.TSDropDownButton2.Image = CType(resources.GetObject("TSDropDownButton2.Image"), System.Drawing.Image)
        Me.TSDropDownButton2.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.TSDropDownButton2.Name = "TSDropDownButton2"
        Me.TSDropDownButton2.Size = New System.Drawing.Size(45, 24)
        Me.TSDropDownButton2.Text = "Help"
        '
        'tsmiHelp
        '
        Me.tsmiHelp.Name = "tsmiHelp"
        Me.tsmiHelp.Size = New System.Drawing.Size(186, 22)
        Me.tsmiHelp.Text = "MatProp Online Help"
        '
        'ToolStripSeparator5
        '
        Me.ToolStripSeparator5.Name = "ToolStripSeparator5"
        Me.ToolStripSeparator5.Size = New System.Drawing.Size(183, 6)
        '
        'tsmiChangeLanguage
        '
        Me.tsmiChangeLanguage.Name = "tsmiChangeLanguage"
        Me.tsmiChangeLanguage.Size = New System.Drawing.Size(186, 22)
        Me.tsmiChangeLanguage.Text = "Change Language"
        '
        'tsmiModal
        '
        Me.tsmiModal.Checked = True
        Me.tsmiModal.CheckState = System.Windows.Forms.CheckState.Checked
        Me.tsmiModal.Name = "tsmiModal"
        Me.tsmiModal.Size = New System.Drawing.Size(186, 22)
        Me.tsmiModal.Text = "Start Dialog Modal"
        '
        'tsmiSettings
        '
        Me.tsmiSettings.ImageTransparentColor = System.Drawing.Color.White
        Me.tsmiSettings.Name = "tsmiSettings"
        Me.tsmiSettings.Size = New System.Drawing.Size(186, 22)
        Me.tsmiSettings.Text = "Settings"
        '
        'ToolStripSeparator7
        '
        Me.ToolStripSeparator7.Name = "ToolStripSeparator7"
        Me.ToolStripSeparator7.Size = New System.Drawing.Size(183, 6)
        '
        'tsmiAbout
        '
        Me.tsmiAbout.Name = "tsmiAbout"
        Me.tsmiAbout.Size = New System.Drawing.Size(186, 22)
        Me.tsmiAbout.Text = "About"
        '
        'tslVersion
        '
        Me.tslVersion.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.tslVersion.Name = "tslVersion"
        Me.tslVersion.Size = New System.Drawing.Size(87, 24)
        Me.tslVersion.Text = "ToolStripLabel1"
        Me.tslVersion.Visible = False
        '
        'tsbUpdateQty
        '
        Me.tsbUpdateQty.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.tsbUpdateQty.CheckOnClick = True
        Me.tsbUpdateQty.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.tsbUpdateQty.Enabled = False
        Me.tsbUpdateQty.Image = CType(resources.GetObject("tsbUpdateQty.Image"), System.Drawing.Image)
        Me.tsbUpdateQty.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbUpdateQty.Name = "tsbUpdateQty"
        Me.tsbUpdateQty.Size = New System.Drawing.Size(49, 24)
        Me.tsbUpdateQty.Text = "Update"
        '
        'tsmUpdateQty
        '
        Me.tsmUpdateQty.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.tsmUpdateQty.Font = New System.Drawing.Font("Segoe UI", 9.0!)
        Me.tsmUpdateQty.Name = "tsmUpdateQty"
        Me.tsmUpdateQty.Size = New System.Drawing.Size(20, 27)
        Me.tsmUpdateQty.Text = "1"
        Me.tsmUpdateQty.TextBoxTextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'tsLabel3
        '
        Me.tsLabel3.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.tsLabel3.Name = "tsLabel3"
        Me.tsLabel3.Size = New System.Drawing.Size(29, 24)
        Me.tsLabel3.Text = "Qty:"
        '
        'tsSeparator3
        '
        Me.tsSeparator3.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.tsSeparator3.Name = "tsSeparator3"
        Me.tsSeparator3.Size = New System.Drawing.Size(6, 27)
        '
        'tsmJobNumber
        '
        Me.tsmJobNumber.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.tsmJobNumber.Font = New System.Drawing.Font("Segoe UI", 9.0!)
        Me.tsmJobNumber.Name = "tsmJobNumber"
        Me.tsmJobNumber.Size = New System.Drawing.Size(82, 27)
        Me.tsmJobNumber.Text = "2017-A01"
        '
        'tsLabel2
        '
        Me.tsLabel2.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.tsLabel2.Name = "tsLabel2"
        Me.tsLabel2.Size = New System.Drawing.Size(75, 24)
        Me.tsLabel2.Text = "Job Number:"
        '
        'tsSeparator2
        '
        Me.tsSeparator2.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.tsSeparator2.Name = "tsSeparator2"
        Me.tsSeparator2.Size = New System.Drawing.Size(6, 27)
        '
        'Timer1
        '
        Me.Timer1.Enabled = True
        Me.Timer1.Interval = 2000
        '
        'grbMergePDF
        '
        Me.grbMergePDF.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.grbMergePDF.Controls.Add(Me.btnFrontSheetFolder)
        Me.grbMergePDF.Controls.Add(Me.CHKPDFDeleteMerge)
        Me.grbMergePDF.Controls.Add(Me.txtFrontSheetFolder)
        Me.grbMergePDF.Controls.Add(Me.chkPDFMergeAll)
        Me.grbMergePDF.Controls.Add(Me.chkPDFMergeFrontSheet)
        Me.grbMergePDF.Enabled = False
        Me.grbMergePDF.Location = New System.Drawing.Point(407, 155)
        Me.grbMergePDF.Name = "grbMergePDF"
        Me.grbMergePDF.Size = New System.Drawing.Size(463, 92)
        Me.grbMergePDF.TabIndex = 72
        Me.grbMergePDF.TabStop = False
        Me.grbMergePDF.Text = "Merge PDF files"
        Me.grbMergePDF.Visible = False
        '
        'btnFrontSheetFolder
        '
        Me.btnFrontSheetFolder.Enabled = False
        Me.btnFrontSheetFolder.Image = My.Resources.Resources.Folder
        Me.btnFrontSheetFolder.Location = New System.Drawing.Point(428, 16)
        Me.btnFrontSheetFolder.Name = "btnFrontSheetFolder"
        Me.btnFrontSheetFolder.Size = New System.Drawing.Size(24, 24)
        Me.btnFrontSheetFolder.TabIndex = 27
        Me.btnFrontSheetFolder.UseVisualStyleBackColor = True
        '
        'CHKPDFDeleteMerge
        '
        Me.CHKPDFDeleteMerge.AutoSize = True
        Me.CHKPDFDeleteMerge.Location = New System.Drawing.Point(6, 65)
        Me.CHKPDFDeleteMerge.Name = "CHKPDFDeleteMerge"
        Me.CHKPDFDeleteMerge.Size = New System.Drawing.Size(142, 17)
        Me.CHKPDFDeleteMerge.TabIndex = 26
        Me.CHKPDFDeleteMerge.Text = "Delete files after merging"
        Me.CHKPDFDeleteMerge.UseVisualStyleBackColor = True
        '
        'txtFrontSheetFolder
        '
        Me.txtFrontSheetFolder.Enabled = False
        Me.txtFrontSheetFolder.Location = New System.Drawing.Point(109, 19)
        Me.txtFrontSheetFolder.Name = "txtFrontSheetFolder"
        Me.txtFrontSheetFolder.Size = New System.Drawing.Size(311, 20)
        Me.txtFrontSheetFolder.TabIndex = 25
        Me.txtFrontSheetFolder.Tag = ""
        '
        'chkPDFMergeAll
        '
        Me.chkPDFMergeAll.AutoSize = True
        Me.chkPDFMergeAll.Location = New System.Drawing.Point(6, 42)
        Me.chkPDFMergeAll.Name = "chkPDFMergeAll"
        Me.chkPDFMergeAll.Size = New System.Drawing.Size(69, 17)
        Me.chkPDFMergeAll.TabIndex = 21
        Me.chkPDFMergeAll.Text = "Merge all"
        Me.chkPDFMergeAll.UseVisualStyleBackColor = True
        '
        'chkPDFMergeFrontSheet
        '
        Me.chkPDFMergeFrontSheet.AutoSize = True
        Me.chkPDFMergeFrontSheet.Location = New System.Drawing.Point(6, 19)
        Me.chkPDFMergeFrontSheet.Name = "chkPDFMergeFrontSheet"
        Me.chkPDFMergeFrontSheet.Size = New System.Drawing.Size(79, 17)
        Me.chkPDFMergeFrontSheet.TabIndex = 20
        Me.chkPDFMergeFrontSheet.Text = "Front sheet"
        Me.chkPDFMergeFrontSheet.UseVisualStyleBackColor = True
        '
        'ofdFrontSheetFolder
        '
        Me.ofdFrontSheetFolder.ShowReadOnly = True
        Me.ofdFrontSheetFolder.Title = "Open Front Sheet"
        '
        'mnuColumn
        '
        Me.mnuColumn.ImageScalingSize = New System.Drawing.Size(20, 20)
        Me.mnuColumn.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsmiColumnsVisibility, Me.tsmiRowsVisibility, Me.ToolStripSeparator2, Me.tsmiCheckBendColumn, Me.tsmiCheckFeatColumn, Me.tsmiCheckPolyColumn, Me.tsmiSaveLineSettings, Me.ToolStripSeparator4, Me.tsmiOverwriteFiles, Me.tsmiDefaulSort})
        Me.mnuColumn.Name = "mnuCell"
        Me.mnuColumn.RenderMode = System.Windows.Forms.ToolStripRenderMode.System
        Me.mnuColumn.ShowCheckMargin = True
        Me.mnuColumn.ShowImageMargin = False
        Me.mnuColumn.Size = New System.Drawing.Size(220, 192)
        '
        'tsmiColumnsVisibility
        '
        Me.tsmiColumnsVisibility.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsmiFileNameColumn, Me.tsmiItemColumn, Me.tsmiKfactorColumn, Me.tsmiDrawingColumn, Me.tsmiBendColumn, Me.tsmiFeatColumn, Me.tsmiPolyLineColumn})
        Me.tsmiColumnsVisibility.Name = "tsmiColumnsVisibility"
        Me.tsmiColumnsVisibility.Size = New System.Drawing.Size(219, 22)
        Me.tsmiColumnsVisibility.Text = "Columns Visibility"
        '
        'tsmiFileNameColumn
        '
        Me.tsmiFileNameColumn.Checked = True
        Me.tsmiFileNameColumn.CheckState = System.Windows.Forms.CheckState.Checked
        Me.tsmiFileNameColumn.Enabled = False
        Me.tsmiFileNameColumn.Name = "tsmiFileNameColumn"
        Me.tsmiFileNameColumn.Size = New System.Drawing.Size(143, 22)
        Me.tsmiFileNameColumn.Text = "File Name"
        '
        'tsmiItemColumn
        '
        Me.tsmiItemColumn.CheckOnClick = True
        Me.tsmiItemColumn.Name = "tsmiItemColumn"
        Me.tsmiItemColumn.Size = New System.Drawing.Size(143, 22)
        Me.tsmiItemColumn.Text = "Item"
        '
        'tsmiKfactorColumn
        '
        Me.tsmiKfactorColumn.CheckOnClick = True
        Me.tsmiKfactorColumn.Name = "tsmiKfactorColumn"
        Me.tsmiKfactorColumn.Size = New System.Drawing.Size(143, 22)
        Me.tsmiKfactorColumn.Text = "k-Factor"
        '
        'tsmiDrawingColumn
        '
        Me.tsmiDrawingColumn.CheckOnClick = True
        Me.tsmiDrawingColumn.Name = "tsmiDrawingColumn"
        Me.tsmiDrawingColumn.Size = New System.Drawing.Size(143, 22)
        Me.tsmiDrawingColumn.Text = "Drawing"
        '
        'tsmiBendColumn
        '
        Me.tsmiBendColumn.CheckOnClick = True
        Me.tsmiBendColumn.Name = "tsmiBendColumn"
        Me.tsmiBendColumn.Size = New System.Drawing.Size(143, 22)
        Me.tsmiBendColumn.Text = "Bend Lines"
        '
        'tsmiFeatColumn
        '
        Me.tsmiFeatColumn.CheckOnClick = True
        Me.tsmiFeatColumn.Name = "tsmiFeatColumn"
        Me.tsmiFeatColumn.Size = New System.Drawing.Size(143, 22)
        Me.tsmiFeatColumn.Text = "Feature Lines"
        '
        'tsmiPolyLineColumn
        '
        Me.tsmiPolyLineColumn.CheckOnClick = True
        Me.tsmiPolyLineColumn.Name = "tsmiPolyLineColumn"
        Me.tsmiPolyLineColumn.Size = New System.Drawing.Size(143, 22)
        Me.tsmiPolyLineColumn.Text = "Poly Lines"
        '
        'tsmiRowsVisibility
        '
        Me.tsmiRowsVisibility.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsmiWithoutFlat, Me.tsmiExcludedParts, Me.ToolStripSeparator1, Me.tsmiReference, Me.tsmiInseparable, Me.tsmiPhantom})
        Me.tsmiRowsVisibility.Name = "tsmiRowsVisibility"
        Me.tsmiRowsVisibility.Size = New System.Drawing.Size(219, 22)
        Me.tsmiRowsVisibility.Text = "Rows Visibility"
        '
        'tsmiWithoutFlat
        '
        Me.tsmiWithoutFlat.Checked = True
        Me.tsmiWithoutFlat.CheckOnClick = True
        Me.tsmiWithoutFlat.CheckState = System.Windows.Forms.CheckState.Checked
        Me.tsmiWithoutFlat.Name = "tsmiWithoutFlat"
        Me.tsmiWithoutFlat.Size = New System.Drawing.Size(209, 22)
        Me.tsmiWithoutFlat.Text = "Parts Without Flat Pattern"
        '
        'tsmiExcludedParts
        '
        Me.tsmiExcludedParts.CheckOnClick = True
        Me.tsmiExcludedParts.Name = "tsmiExcludedParts"
        Me.tsmiExcludedParts.Size = New System.Drawing.Size(209, 22)
        Me.tsmiExcludedParts.Text = "Excluded Parts"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(206, 6)
        '
        'tsmiReference
        '
        Me.tsmiReference.CheckOnClick = True
        Me.tsmiReference.Name = "tsmiReference"
        Me.tsmiReference.Size = New System.Drawing.Size(209, 22)
        Me.tsmiReference.Text = "Reference Parts"
        '
        'tsmiInseparable
        '
        Me.tsmiInseparable.Checked = True
        Me.tsmiInseparable.CheckOnClick = True
        Me.tsmiInseparable.CheckState = System.Windows.Forms.CheckState.Checked
        Me.tsmiInseparable.Enabled = False
        Me.tsmiInseparable.Name = "tsmiInseparable"
        Me.tsmiInseparable.Size = New System.Drawing.Size(209, 22)
        Me.tsmiInseparable.Text = "Inseparable Parts"
        '
        'tsmiPhantom
        '
        Me.tsmiPhantom.CheckOnClick = True
        Me.tsmiPhantom.Name = "tsmiPhantom"
        Me.tsmiPhantom.Size = New System.Drawing.Size(209, 22)
        Me.tsmiPhantom.Text = "Phantom Parts"
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        Me.ToolStripSeparator2.Size = New System.Drawing.Size(216, 6)
        '
        'tsmiCheckBendColumn
        '
        Me.tsmiCheckBendColumn.CheckOnClick = True
        Me.tsmiCheckBendColumn.Enabled = False
        Me.tsmiCheckBendColumn.Name = "tsmiCheckBendColumn"
        Me.tsmiCheckBendColumn.Size = New System.Drawing.Size(219, 22)
        Me.tsmiCheckBendColumn.Text = "Check Bends by default"
        '
        'tsmiCheckFeatColumn
        '
        Me.tsmiCheckFeatColumn.CheckOnClick = True
        Me.tsmiCheckFeatColumn.Enabled = False
        Me.tsmiCheckFeatColumn.Name = "tsmiCheckFeatColumn"
        Me.tsmiCheckFeatColumn.Size = New System.Drawing.Size(219, 22)
        Me.tsmiCheckFeatColumn.Text = "Check Features by default"
        '
        'tsmiCheckPolyColumn
        '
        Me.tsmiCheckPolyColumn.CheckOnClick = True
        Me.tsmiCheckPolyColumn.Enabled = False
        Me.tsmiCheckPolyColumn.Name = "tsmiCheckPolyColumn"
        Me.tsmiCheckPolyColumn.Size = New System.Drawing.Size(219, 22)
        Me.tsmiCheckPolyColumn.Text = "Check Poly Lines by default"
        '
        'tsmiSaveLineSettings
        '
        Me.tsmiSaveLineSettings.Name = "tsmiSaveLineSettings"
        Me.tsmiSaveLineSettings.Size = New System.Drawing.Size(219, 22)
        Me.tsmiSaveLineSettings.Text = "Save Line Settings"
        '
        'ToolStripSeparator4
        '
        Me.ToolStripSeparator4.Name = "ToolStripSeparator4"
        Me.ToolStripSeparator4.Size = New System.Drawing.Size(216, 6)
        '
        'tsmiOverwriteFiles
        '
        Me.tsmiOverwriteFiles.Checked = True
        Me.tsmiOverwriteFiles.CheckOnClick = True
        Me.tsmiOverwriteFiles.CheckState = System.Windows.Forms.CheckState.Checked
        Me.tsmiOverwriteFiles.Name = "tsmiOverwriteFiles"
        Me.tsmiOverwriteFiles.Size = New System.Drawing.Size(219, 22)
        Me.tsmiOverwriteFiles.Text = "Overwrite Existing Files"
        '
        'tsmiDefaulSort
        '
        Me.tsmiDefaulSort.Name = "tsmiDefaulSort"
        Me.tsmiDefaulSort.Size = New System.Drawing.Size(219, 22)
        Me.tsmiDefaulSort.Text = "Default sort column"
        '
        'tt1
        '
        Me.tt1.AutoPopDelay = 500000
        Me.tt1.InitialDelay = 500
        Me.tt1.IsBalloon = True
        Me.tt1.ReshowDelay = 100
        Me.tt1.ShowAlways = True
        '
        'mnuColumn2
        '
        Me.mnuColumn2.ImageScalingSize = New System.Drawing.Size(20, 20)
        Me.mnuColumn2.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsmiColumnsVisibility2, Me.tsmiRowsVisibility2, Me.ToolStripSeparator9, Me.tsmiDefaulSort2, Me.cboChangeColumnVendor})
        Me.mnuColumn2.Name = "mnuCell"
        Me.mnuColumn2.RenderMode = System.Windows.Forms.ToolStripRenderMode.System
        Me.mnuColumn2.ShowCheckMargin = True
        Me.mnuColumn2.ShowImageMargin = False
        Me.mnuColumn2.Size = New System.Drawing.Size(182, 103)
        '
        'tsmiColumnsVisibility2
        '
        Me.tsmiColumnsVisibility2.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripMenuItem2, Me.tsmiDrawingColumn2, Me.tsmiItemColumn2})
        Me.tsmiColumnsVisibility2.Name = "tsmiColumnsVisibility2"
        Me.tsmiColumnsVisibility2.Size = New System.Drawing.Size(181, 22)
        Me.tsmiColumnsVisibility2.Text = "Columns Visibility"
        '
        'ToolStripMenuItem2
        '
        Me.ToolStripMenuItem2.Checked = True
        Me.ToolStripMenuItem2.CheckState = System.Windows.Forms.CheckState.Checked
        Me.ToolStripMenuItem2.Name = "ToolStripMenuItem2"
        Me.ToolStripMenuItem2.Size = New System.Drawing.Size(127, 22)
        Me.ToolStripMenuItem2.Text = "File Name"
        Me.ToolStripMenuItem2.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'tsmiDrawingColumn2
        '
        Me.tsmiDrawingColumn2.CheckOnClick = True
        Me.tsmiDrawingColumn2.Name = "tsmiDrawingColumn2"
        Me.tsmiDrawingColumn2.Size = New System.Drawing.Size(127, 22)
        Me.tsmiDrawingColumn2.Text = "Drawing"
        '
        'tsmiItemColumn2
        '
        Me.tsmiItemColumn2.CheckOnClick = True
        Me.tsmiItemColumn2.Name = "tsmiItemColumn2"
        Me.tsmiItemColumn2.Size = New System.Drawing.Size(127, 22)
        Me.tsmiItemColumn2.Text = "Item"
        '
        'tsmiRowsVisibility2
        '
        Me.tsmiRowsVisibility2.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsmiReference2, Me.tsmiInseparable2, Me.tsmiPhantom2, Me.tsmiPurchased2})
        Me.tsmiRowsVisibility2.Name = "tsmiRowsVisibility2"
        Me.tsmiRowsVisibility2.Size = New System.Drawing.Size(181, 22)
        Me.tsmiRowsVisibility2.Text = "Rows Visibility"
        '
        'tsmiReference2
        '
        Me.tsmiReference2.CheckOnClick = True
        Me.tsmiReference2.Name = "tsmiReference2"
        Me.tsmiReference2.Size = New System.Drawing.Size(177, 22)
        Me.tsmiReference2.Text = "Reference Parts"
        '
        'tsmiInseparable2
        '
        Me.tsmiInseparable2.CheckOnClick = True
        Me.tsmiInseparable2.Enabled = False
        Me.tsmiInseparable2.Name = "tsmiInseparable2"
        Me.tsmiInseparable2.Size = New System.Drawing.Size(177, 22)
        Me.tsmiInseparable2.Text = "Inseparable Parts"
        '
        'tsmiPhantom2
        '
        Me.tsmiPhantom2.CheckOnClick = True
        Me.tsmiPhantom2.Name = "tsmiPhantom2"
        Me.tsmiPhantom2.Size = New System.Drawing.Size(177, 22)
        Me.tsmiPhantom2.Text = "Phantom Parts"
        '
        'tsmiPurchased2
        '
        Me.tsmiPurchased2.CheckOnClick = True
        Me.tsmiPurchased2.Name = "tsmiPurchased2"
        Me.tsmiPurchased2.Size = New System.Drawing.Size(177, 22)
        Me.tsmiPurchased2.Text = "Purchased Children"
        '
        'ToolStripSeparator9
        '
        Me.ToolStripSeparator9.Name = "ToolStripSeparator9"
        Me.ToolStripSeparator9.Size = New System.Drawing.Size(178, 6)
        '
        'tsmiDefaulSort2
        '
        Me.tsmiDefaulSort2.Name = "tsmiDefaulSort2"
        Me.tsmiDefaulSort2.Size = New System.Drawing.Size(181, 22)
        Me.tsmiDefaulSort2.Text = "Default sort column"
        '
        'cboChangeColumnVendor
        '
        Me.cboChangeColumnVendor.Items.AddRange(New Object() {"Description", "Category", "Vendor"})
        Me.cboChangeColumnVendor.Name = "cboChangeColumnVendor"
        Me.cboChangeColumnVendor.Size = New System.Drawing.Size(121, 23)
        Me.cboChangeColumnVendor.Visible = False
        '
        'cmsFlatPatternCheck
        '
        Me.cmsFlatPatternCheck.ImageScalingSize = New System.Drawing.Size(20, 20)
        Me.cmsFlatPatternCheck.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsmFlatPattern1})
        Me.cmsFlatPatternCheck.Name = "cmsFlatPatternCheck"
        Me.cmsFlatPatternCheck.Size = New System.Drawing.Size(201, 26)
        '
        'tsmFlatPattern1
        '
        Me.tsmFlatPattern1.Name = "tsmFlatPattern1"
        Me.tsmFlatPattern1.Size = New System.Drawing.Size(200, 22)
        Me.tsmFlatPattern1.Text = "No flat pattern available"
        '
        'pnlDatagridview
        '
        Me.pnlDatagridview.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pnlDatagridview.Controls.Add(Me.DataGridView1)
        Me.pnlDatagridview.Location = New System.Drawing.Point(12, 30)
        Me.pnlDatagridview.Name = "pnlDatagridview"
        Me.pnlDatagridview.Size = New System.Drawing.Size(910, 251)
        Me.pnlDatagridview.TabIndex = 75
        '
        'Panel1
        '
        Me.Panel1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Panel1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel1.Controls.Add(Me.btnToggle)
        Me.Panel1.Controls.Add(Me.lblDescription)
        Me.Panel1.Controls.Add(Me.picPreview)
        Me.Panel1.Location = New System.Drawing.Point(452, 296)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(185, 117)
        Me.Panel1.TabIndex = 71
        '
        'btnToggle
        '
        Me.btnToggle.BackColor = System.Drawing.SystemColors.Window
        Me.btnToggle.FlatAppearance.BorderSize = 0
        Me.btnToggle.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnToggle.Location = New System.Drawing.Point(162, 79)
        Me.btnToggle.Name = "btnToggle"
        Me.btnToggle.Size = New System.Drawing.Size(20, 20)
        Me.btnToggle.TabIndex = 55
        Me.btnToggle.UseVisualStyleBackColor = False
        '
        'lblDescription
        '
        Me.lblDescription.BackColor = System.Drawing.SystemColors.Window
        Me.lblDescription.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.lblDescription.Cursor = System.Windows.Forms.Cursors.Arrow
        Me.lblDescription.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.lblDescription.Location = New System.Drawing.Point(0, 102)
        Me.lblDescription.Name = "lblDescription"
        Me.lblDescription.ReadOnly = True
        Me.lblDescription.Size = New System.Drawing.Size(183, 13)
        Me.lblDescription.TabIndex = 53
        '
        'TabControlExport
        '
        Me.TabControlExport.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TabControlExport.Appearance = System.Windows.Forms.TabAppearance.FlatButtons
        Me.TabControlExport.Controls.Add(Me.TabModel)
        Me.TabControlExport.Controls.Add(Me.TabDrawing)
        Me.TabControlExport.Controls.Add(Me.TabBatch)
        Me.TabControlExport.Location = New System.Drawing.Point(642, 293)
        Me.TabControlExport.Multiline = True
        Me.TabControlExport.Name = "TabControlExport"
        Me.TabControlExport.SelectedIndex = 0
        Me.TabControlExport.Size = New System.Drawing.Size(282, 80)
        Me.TabControlExport.TabIndex = 76
        '
        'TabModel
        '
        Me.TabModel.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TabModel.Controls.Add(Me.rbnExportOptionsGEO)
        Me.TabModel.Controls.Add(Me.rbnExportOptionsSTEP)
        Me.TabModel.Controls.Add(Me.rbnExportOptionsDXF)
        Me.TabModel.Controls.Add(Me.rbnExportOptionsSTEPflat)
        Me.TabModel.Controls.Add(Me.rbnExportOptions3DPDF)
        Me.TabModel.Controls.Add(Me.rbnExportOptionsDWG)
        Me.TabModel.Location = New System.Drawing.Point(4, 25)
        Me.TabModel.Name = "TabModel"
        Me.TabModel.Padding = New System.Windows.Forms.Padding(3)
        Me.TabModel.Size = New System.Drawing.Size(274, 51)
        Me.TabModel.TabIndex = 0
        Me.TabModel.Text = "Models"
        Me.TabModel.UseVisualStyleBackColor = True
        '
        'TabDrawing
        '
        Me.TabDrawing.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TabDrawing.Controls.Add(Me.btnExpand)
        Me.TabDrawing.Controls.Add(Me.chkInclMasterDrawing)
        Me.TabDrawing.Controls.Add(Me.rbnExportDrawingDXF)
        Me.TabDrawing.Controls.Add(Me.rbnExportDrawingDWG)
        Me.TabDrawing.Controls.Add(Me.rbnExportOptionsPDF)
        Me.TabDrawing.Location = New System.Drawing.Point(4, 25)
        Me.TabDrawing.Name = "TabDrawing"
        Me.TabDrawing.Padding = New System.Windows.Forms.Padding(3)
        Me.TabDrawing.Size = New System.Drawing.Size(274, 51)
        Me.TabDrawing.TabIndex = 1
        Me.TabDrawing.Text = "Drawings"
        Me.TabDrawing.UseVisualStyleBackColor = True
        '
        'btnExpand
        '
        Me.btnExpand.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnExpand.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnExpand.Location = New System.Drawing.Point(233, 4)
        Me.btnExpand.Name = "btnExpand"
        Me.btnExpand.Size = New System.Drawing.Size(31, 40)
        Me.btnExpand.TabIndex = 72
        Me.btnExpand.Text = ">>"
        Me.btnExpand.UseVisualStyleBackColor = True
        Me.btnExpand.Visible = False
        '
        'chkInclMasterDrawing
        '
        Me.chkInclMasterDrawing.AutoSize = True
        Me.chkInclMasterDrawing.Location = New System.Drawing.Point(75, 26)
        Me.chkInclMasterDrawing.Name = "chkInclMasterDrawing"
        Me.chkInclMasterDrawing.Size = New System.Drawing.Size(138, 17)
        Me.chkInclMasterDrawing.TabIndex = 55
        Me.chkInclMasterDrawing.Text = "Include Master Drawing"
        Me.chkInclMasterDrawing.UseVisualStyleBackColor = True
        '
        'rbnExportDrawingDXF
        '
        Me.rbnExportDrawingDXF.AutoSize = True
        Me.rbnExportDrawingDXF.Location = New System.Drawing.Point(75, 6)
        Me.rbnExportDrawingDXF.Name = "rbnExportDrawingDXF"
        Me.rbnExportDrawingDXF.Size = New System.Drawing.Size(46, 17)
        Me.rbnExportDrawingDXF.TabIndex = 53
        Me.rbnExportDrawingDXF.Text = "DXF"
        Me.rbnExportDrawingDXF.UseVisualStyleBackColor = True
        '
        'rbnExportDrawingDWG
        '
        Me.rbnExportDrawingDWG.AutoSize = True
        Me.rbnExportDrawingDWG.Location = New System.Drawing.Point(8, 26)
        Me.rbnExportDrawingDWG.Name = "rbnExportDrawingDWG"
        Me.rbnExportDrawingDWG.Size = New System.Drawing.Size(52, 17)
        Me.rbnExportDrawingDWG.TabIndex = 54
        Me.rbnExportDrawingDWG.Text = "DWG"
        Me.rbnExportDrawingDWG.UseVisualStyleBackColor = True
        '
        'TabBatch
        '
        Me.TabBatch.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TabBatch.Controls.Add(Me.rbnExportOptionsBatch)
        Me.TabBatch.Location = New System.Drawing.Point(4, 25)
        Me.TabBatch.Name = "TabBatch"
        Me.TabBatch.Padding = New System.Windows.Forms.Padding(3)
        Me.TabBatch.Size = New System.Drawing.Size(274, 51)
        Me.TabBatch.TabIndex = 2
        Me.TabBatch.Text = "Batch"
        Me.TabBatch.UseVisualStyleBackColor = True
        '
        'frmSheetMetalExport
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(930, 441)
        Me.Controls.Add(Me.TabControlExport)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.pnlDatagridview)
        Me.Controls.Add(Me.grbMergePDF)
        Me.Controls.Add(Me.ToolStrip1)
        Me.Controls.Add(Me.grpExportProperties)
        Me.Controls.Add(Me.lblProgressExport)
        Me.Controls.Add(Me.btnOpenFlatPatternFolder)
        Me.Controls.Add(Me.grpFileLocations)
        Me.Controls.Add(Me.StatusStrip1)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnExportFlatPattern)
        Me.MinimizeBox = False
        Me.MinimumSize = New System.Drawing.Size(946, 480)
        Me.Name = "frmSheetMetalExport"
        Me.Padding = New System.Windows.Forms.Padding(0, 0, 8, 0)
        Me.Text = "Sheet Metal Export Tool"
        Me.StatusStrip1.ResumeLayout(False)
        Me.StatusStrip1.PerformLayout()
        Me.grpExportProperties.ResumeLayout(False)
        Me.grpExportProperties.PerformLayout()
        Me.grpFileLocations.ResumeLayout(False)
        Me.grpFileLocations.PerformLayout()
        Me.cmsCustomLocations.ResumeLayout(False)
        CType(Me.DataGridView1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.cmsSheetMetal.ResumeLayout(False)
        CType(Me.picPreview, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        Me.grbMergePDF.ResumeLayout(False)
        Me.grbMergePDF.PerformLayout()
        Me.mnuColumn.ResumeLayout(False)
        Me.mnuColumn2.ResumeLayout(False)
        Me.cmsFlatPatternCheck.ResumeLayout(False)
        Me.pnlDatagridview.ResumeLayout(False)
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.TabControlExport.ResumeLayout(False)
        Me.TabModel.ResumeLayout(False)
        Me.TabModel.PerformLayout()
        Me.TabDrawing.ResumeLayout(False)
        Me.TabDrawing.PerformLayout()
        Me.TabBatch.ResumeLayout(False)
        Me.TabBatch.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
End Class
