Partial Class frmSheetMetalSettings
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Me.btnApplySettings = New System.Windows.Forms.Button()
        Me.ofdCustomLocations = New System.Windows.Forms.OpenFileDialog()
        Me.btnCancelSettings = New System.Windows.Forms.Button()
        Me.btnOkSettings = New System.Windows.Forms.Button()
        Me.TabControl1 = New System.Windows.Forms.TabControl()
        Me.TabPage1 = New System.Windows.Forms.TabPage()
        Me.GroupBox11 = New System.Windows.Forms.GroupBox()
        Me.btnDesignData = New System.Windows.Forms.Button()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.cboSTEPFormat = New System.Windows.Forms.ComboBox()
        Me.grpLayerConfig = New System.Windows.Forms.GroupBox()
        Me.lblInvProperty = New System.Windows.Forms.Label()
        Me.cboInvPropertyValue = New System.Windows.Forms.ComboBox()
        Me.cboLayerConfig = New System.Windows.Forms.ComboBox()
        Me.grpLayers = New System.Windows.Forms.GroupBox()
        Me.dgvLayers = New System.Windows.Forms.DataGridView()
        Me.dgvLayersColumn1 = New System.Windows.Forms.DataGridViewCheckBoxColumn()
        Me.dgvLayersColumn2 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.dgvLayersColumn3 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.dgvLayersColumn4 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.grpDWGformat = New System.Windows.Forms.GroupBox()
        Me.cboDWGFormat = New System.Windows.Forms.ComboBox()
        Me.grpSplineSim = New System.Windows.Forms.GroupBox()
        Me.cboLinearTol = New System.Windows.Forms.ComboBox()
        Me.picSpline = New System.Windows.Forms.PictureBox()
        Me.grpDXFformat = New System.Windows.Forms.GroupBox()
        Me.cboDXFFormat = New System.Windows.Forms.ComboBox()
        Me.TabPage6 = New System.Windows.Forms.TabPage()
        Me.grp1Tab6 = New System.Windows.Forms.GroupBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.txtPrefixSmFileNaming = New System.Windows.Forms.TextBox()
        Me.lblDelimiter = New System.Windows.Forms.Label()
        Me.txtSeparator = New System.Windows.Forms.TextBox()
        Me.btnSmFileNamingRemove = New System.Windows.Forms.Button()
        Me.btnSmFileNamingMoveUp = New System.Windows.Forms.Button()
        Me.btnSmFileNamingMoveDown = New System.Windows.Forms.Button()
        Me.btnSmFileNamingLeft = New System.Windows.Forms.Button()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.txtSuffixSmFileNaming = New System.Windows.Forms.TextBox()
        Me.cboPropertySmFileNaming = New System.Windows.Forms.ComboBox()
        Me.Label30 = New System.Windows.Forms.Label()
        Me.lvwSheetMetalFileNaming = New System.Windows.Forms.ListView()
        Me.Label21 = New System.Windows.Forms.Label()
        Me.grpFolderStructure = New System.Windows.Forms.GroupBox()
        Me.lblSubFolder = New System.Windows.Forms.Label()
        Me.cboSubFolder = New System.Windows.Forms.ComboBox()
        Me.lblTopFolder = New System.Windows.Forms.Label()
        Me.cboTopFolder = New System.Windows.Forms.ComboBox()
        Me.chkCreateFolders = New System.Windows.Forms.CheckBox()
        Me.grp2Tab6 = New System.Windows.Forms.GroupBox()
        Me.chkInsertSTEPlink = New System.Windows.Forms.CheckBox()
        Me.chkInsertDXFlink = New System.Windows.Forms.CheckBox()
        Me.chkLinkDXF = New System.Windows.Forms.CheckBox()
        Me.cboPropertyField2 = New System.Windows.Forms.ComboBox()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.TabPage7 = New System.Windows.Forms.TabPage()
        Me.grpPropertiesTextStyle = New System.Windows.Forms.GroupBox()
        Me.cboDXFFont = New System.Windows.Forms.ComboBox()
        Me.txtDXFsize = New System.Windows.Forms.NumericUpDown()
        Me.txtTextHeight = New System.Windows.Forms.Label()
        Me.Label23 = New System.Windows.Forms.Label()
        Me.grpPropertiesTextPosition = New System.Windows.Forms.GroupBox()
        Me.txtTextPosY = New System.Windows.Forms.TextBox()
        Me.txtTextPosX = New System.Windows.Forms.TextBox()
        Me.lblTextPosY = New System.Windows.Forms.Label()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.chkDXFtextMid = New System.Windows.Forms.CheckBox()
        Me.grpPropertiesText = New System.Windows.Forms.GroupBox()
        Me.txtSuffixOnDXF = New System.Windows.Forms.TextBox()
        Me.Label29 = New System.Windows.Forms.Label()
        Me.btnPropRemove = New System.Windows.Forms.Button()
        Me.btnPropMoveUp = New System.Windows.Forms.Button()
        Me.btnPropMoveDown = New System.Windows.Forms.Button()
        Me.btnPropLeft = New System.Windows.Forms.Button()
        Me.Label25 = New System.Windows.Forms.Label()
        Me.txtPrefixOnDXF = New System.Windows.Forms.TextBox()
        Me.cboPropertyOnDXF = New System.Windows.Forms.ComboBox()
        Me.Label24 = New System.Windows.Forms.Label()
        Me.lvwPropertiesText = New System.Windows.Forms.ListView()
        Me.txtBendIndicator = New System.Windows.Forms.TextBox()
        Me.chkDXFBendIndicator = New System.Windows.Forms.CheckBox()
        Me.grpBendProperties = New System.Windows.Forms.GroupBox()
        Me.chkKfactor = New System.Windows.Forms.CheckBox()
        Me.chkBendRadius = New System.Windows.Forms.CheckBox()
        Me.Label27 = New System.Windows.Forms.Label()
        Me.Label28 = New System.Windows.Forms.Label()
        Me.chkBendAngle = New System.Windows.Forms.CheckBox()
        Me.txtPrefixBendUp = New System.Windows.Forms.TextBox()
        Me.txtBendDXFsize = New System.Windows.Forms.NumericUpDown()
        Me.txtPrefixBendDown = New System.Windows.Forms.TextBox()
        Me.chkBendDirection = New System.Windows.Forms.CheckBox()
        Me.Label26 = New System.Windows.Forms.Label()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.pnlThreadHoles = New System.Windows.Forms.Panel()
        Me.rbnThreadHolesMarker34 = New System.Windows.Forms.RadioButton()
        Me.lblClearThreadHolesMax = New System.Windows.Forms.Label()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.txtPercentsThreadHoles = New System.Windows.Forms.NumericUpDown()
        Me.rbnThreadHolesMarkerCross = New System.Windows.Forms.RadioButton()
        Me.rbnHolesMarkerDecrease = New System.Windows.Forms.RadioButton()
        Me.txtDecreaseHoleSize = New System.Windows.Forms.NumericUpDown()
        Me.chkHolesCreateMarker = New System.Windows.Forms.CheckBox()
        Me.chkHolesDecreaseSize = New System.Windows.Forms.CheckBox()
        Me.pnlClearHoles = New System.Windows.Forms.Panel()
        Me.lblClearHolesMax = New System.Windows.Forms.Label()
        Me.rbnHolesMarkerCross = New System.Windows.Forms.RadioButton()
        Me.rbnHolesMarkerRound = New System.Windows.Forms.RadioButton()
        Me.txtHolesMarkerSize = New System.Windows.Forms.NumericUpDown()
        Me.lblPercentsHoles = New System.Windows.Forms.Label()
        Me.txtPercentsHoles = New System.Windows.Forms.NumericUpDown()
        Me.chkInsertFileName = New System.Windows.Forms.CheckBox()
        Me.chkInsertBendInfo = New System.Windows.Forms.CheckBox()
        Me.TabPage5 = New System.Windows.Forms.TabPage()
        Me.grpUnfoldCheck = New System.Windows.Forms.GroupBox()
        Me.chkCorrectUnfold = New System.Windows.Forms.CheckBox()
        Me.btnOpenBendFolder = New System.Windows.Forms.Button()
        Me.grpKfactor = New System.Windows.Forms.GroupBox()
        Me.DataGridView2 = New System.Windows.Forms.DataGridView()
        Me.kfactorName = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.kfactorValue = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.TabPage2 = New System.Windows.Forms.TabPage()
        Me.grpPrintQtyPDF = New System.Windows.Forms.GroupBox()
        Me.btnPrintQtySettings = New System.Windows.Forms.Button()
        Me.chkPrintQTYonPDF = New System.Windows.Forms.CheckBox()
        Me.grpApprenticePrint = New System.Windows.Forms.GroupBox()
        Me.btnBrowse = New System.Windows.Forms.Button()
        Me.txtApprenticePDF = New System.Windows.Forms.TextBox()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.cboPrinter = New System.Windows.Forms.ComboBox()
        Me.grpPlotStamp = New System.Windows.Forms.GroupBox()
        Me.chkPlotStamp = New System.Windows.Forms.CheckBox()
        Me.grpFolderStructurePDF = New System.Windows.Forms.GroupBox()
        Me.chkFolderStructurePDF1 = New System.Windows.Forms.CheckBox()
        Me.chkFolderStructurePDF2 = New System.Windows.Forms.CheckBox()
        Me.GroupBox9 = New System.Windows.Forms.GroupBox()
        Me.cboPropertyFieldPDF1 = New System.Windows.Forms.ComboBox()
        Me.chkFileNamePDF = New System.Windows.Forms.CheckBox()
        Me.Label22 = New System.Windows.Forms.Label()
        Me.GroupBox8 = New System.Windows.Forms.GroupBox()
        Me.chkPDFColors = New System.Windows.Forms.CheckBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.chkPDFLineWeights = New System.Windows.Forms.CheckBox()
        Me.cboPDFResolution = New System.Windows.Forms.ComboBox()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.rbnPDFCurrentSheet = New System.Windows.Forms.RadioButton()
        Me.rbnPDFAllSheets = New System.Windows.Forms.RadioButton()
        Me.TabPage3 = New System.Windows.Forms.TabPage()
        Me.GroupBox5 = New System.Windows.Forms.GroupBox()
        Me.rbnFractional = New System.Windows.Forms.RadioButton()
        Me.cboExtendsDisplay = New System.Windows.Forms.ComboBox()
        Me.rbnDecimal = New System.Windows.Forms.RadioButton()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.GroupBox4 = New System.Windows.Forms.GroupBox()
        Me.chkCreateExtends = New System.Windows.Forms.CheckBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.txtExtendsExpression = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.cboPropertyField = New System.Windows.Forms.ComboBox()
        Me.TabPage4 = New System.Windows.Forms.TabPage()
        Me.grpFindDrawings = New System.Windows.Forms.GroupBox()
        Me.lblFindDrawings = New System.Windows.Forms.Label()
        Me.chkFindDrawings = New System.Windows.Forms.CheckBox()
        Me.grpSetScale = New System.Windows.Forms.GroupBox()
        Me.cboPropertyScale = New System.Windows.Forms.ComboBox()
        Me.Label19 = New System.Windows.Forms.Label()
        Me.chkSetScale = New System.Windows.Forms.CheckBox()
        Me.grpipropertyQtyField = New System.Windows.Forms.GroupBox()
        Me.cboQtyPropertyField = New System.Windows.Forms.ComboBox()
        Me.TabPage8 = New System.Windows.Forms.TabPage()
        Me.GroupBox6 = New System.Windows.Forms.GroupBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.cboJobNumberQty = New System.Windows.Forms.ComboBox()
        Me.cboJobNumber = New System.Windows.Forms.ComboBox()
        Me.grpWorkCenters = New System.Windows.Forms.GroupBox()
        Me.dgvWorkCenters = New System.Windows.Forms.DataGridView()
        Me.Column1 = New System.Windows.Forms.DataGridViewCheckBoxColumn()
        Me.dgvWorkCentersColumn1 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.dgvWorkCentersColumn2 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.dgvWorkCentersColumn3 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.dgvWorkCentersColumn4 = New System.Windows.Forms.DataGridViewComboBoxColumn()
        Me.TabPage9 = New System.Windows.Forms.TabPage()
        Me.GroupBox10 = New System.Windows.Forms.GroupBox()
        Me.chkInsertSTEP2link = New System.Windows.Forms.CheckBox()
        Me.Label20 = New System.Windows.Forms.Label()
        Me.grpFolderStructureSTEP = New System.Windows.Forms.GroupBox()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.cboSubFolderSTEP = New System.Windows.Forms.ComboBox()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.cboTopFolderSTEP = New System.Windows.Forms.ComboBox()
        Me.chkCreateFoldersSTEP = New System.Windows.Forms.CheckBox()
        Me.GroupBox7 = New System.Windows.Forms.GroupBox()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.cboCustomSTEPname = New System.Windows.Forms.ComboBox()
        Me.txtSeparatorSTEP = New System.Windows.Forms.TextBox()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.btnMoveDown3 = New System.Windows.Forms.Button()
        Me.chkSTEPFileName = New System.Windows.Forms.CheckedListBox()
        Me.btnMoveUp3 = New System.Windows.Forms.Button()
        Me.fbd1 = New System.Windows.Forms.FolderBrowserDialog()
        Me.btnImportSettings = New System.Windows.Forms.Button()
        Me.btnExportSettings = New System.Windows.Forms.Button()
        Me.tt2 = New System.Windows.Forms.ToolTip()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.fbdApprentice = New System.Windows.Forms.FolderBrowserDialog()
        Me.grpDrawingNonSheetMetal = New System.Windows.Forms.GroupBox()
        Me.Label32 = New System.Windows.Forms.Label()
        Me.cboDrawingConfig2 = New System.Windows.Forms.ComboBox()
        Me.Label33 = New System.Windows.Forms.Label()
        Me.cboDrawingTemplates2 = New System.Windows.Forms.ComboBox()
        Me.grpDrawingSheetMetal = New System.Windows.Forms.GroupBox()
        Me.Label31 = New System.Windows.Forms.Label()
        Me.cboDrawingConfig1 = New System.Windows.Forms.ComboBox()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.chkCreateBendLines = New System.Windows.Forms.CheckBox()
        Me.txtInsertSheetMetalPartsList = New System.Windows.Forms.TextBox()
        Me.chkInsertSheetMetalPartsList = New System.Windows.Forms.CheckBox()
        Me.Label34 = New System.Windows.Forms.Label()
        Me.cboDrawingTemplates1 = New System.Windows.Forms.ComboBox()
        Me.TabControl1.SuspendLayout
        Me.TabPage1.SuspendLayout
        Me.GroupBox11.SuspendLayout
        Me.GroupBox1.SuspendLayout
        Me.grpLayerConfig.SuspendLayout
        Me.grpLayers.SuspendLayout
        CType(Me.dgvLayers,System.ComponentModel.ISupportInitialize).BeginInit
        Me.grpDWGformat.SuspendLayout
        Me.grpSplineSim.SuspendLayout
        CType(Me.picSpline,System.ComponentModel.ISupportInitialize).BeginInit
        Me.grpDXFformat.SuspendLayout
        Me.TabPage6.SuspendLayout
        Me.grp1Tab6.SuspendLayout
        Me.grpFolderStructure.SuspendLayout
        Me.grp2Tab6.SuspendLayout
        Me.TabPage7.SuspendLayout
        Me.grpPropertiesTextStyle.SuspendLayout
        CType(Me.txtDXFsize,System.ComponentModel.ISupportInitialize).BeginInit
        Me.grpPropertiesTextPosition.SuspendLayout
        Me.grpPropertiesText.SuspendLayout
        Me.grpBendProperties.SuspendLayout
        CType(Me.txtBendDXFsize,System.ComponentModel.ISupportInitialize).BeginInit
        Me.GroupBox2.SuspendLayout
        Me.pnlThreadHoles.SuspendLayout
        CType(Me.txtPercentsThreadHoles,System.ComponentModel.ISupportInitialize).BeginInit
        CType(Me.txtDecreaseHoleSize,System.ComponentModel.ISupportInitialize).BeginInit
        Me.pnlClearHoles.SuspendLayout
        CType(Me.txtHolesMarkerSize,System.ComponentModel.ISupportInitialize).BeginInit
        CType(Me.txtPercentsHoles,System.ComponentModel.ISupportInitialize).BeginInit
        Me.TabPage5.SuspendLayout
        Me.grpUnfoldCheck.SuspendLayout
        Me.grpKfactor.SuspendLayout
        CType(Me.DataGridView2,System.ComponentModel.ISupportInitialize).BeginInit
        Me.TabPage2.SuspendLayout
        Me.grpPrintQtyPDF.SuspendLayout
        Me.grpApprenticePrint.SuspendLayout
        Me.grpPlotStamp.SuspendLayout
        Me.grpFolderStructurePDF.SuspendLayout
        Me.GroupBox9.SuspendLayout
        Me.GroupBox8.SuspendLayout
        Me.GroupBox3.SuspendLayout
        Me.TabPage3.SuspendLayout
        Me.GroupBox5.SuspendLayout
        Me.GroupBox4.SuspendLayout
        Me.TabPage4.SuspendLayout
        Me.grpFindDrawings.SuspendLayout
        Me.grpSetScale.SuspendLayout
        Me.grpipropertyQtyField.SuspendLayout
        Me.TabPage8.SuspendLayout
        Me.GroupBox6.SuspendLayout
        Me.grpWorkCenters.SuspendLayout
        CType(Me.dgvWorkCenters,System.ComponentModel.ISupportInitialize).BeginInit
        Me.TabPage9.SuspendLayout
        Me.GroupBox10.SuspendLayout
        Me.grpFolderStructureSTEP.SuspendLayout
        Me.GroupBox7.SuspendLayout
        Me.Panel1.SuspendLayout
        Me.grpDrawingNonSheetMetal.SuspendLayout
        Me.grpDrawingSheetMetal.SuspendLayout
        Me.SuspendLayout
        '
        'btnApplySettings
        '
        Me.btnApplySettings.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right),System.Windows.Forms.AnchorStyles)
        Me.btnApplySettings.Enabled = false
        Me.btnApplySettings.Location = New System.Drawing.Point(528, 7)
        Me.btnApplySettings.Name = "btnApplySettings"
        Me.btnApplySettings.Size = New System.Drawing.Size(80, 30)
        Me.btnApplySettings.TabIndex = 0
        Me.btnApplySettings.Text = "Apply"
        Me.btnApplySettings.UseVisualStyleBackColor = true
        '
        'ofdCustomLocations
        '
        Me.ofdCustomLocations.ShowReadOnly = true
        Me.ofdCustomLocations.Title = "Open Front Sheet"
        '
        'btnCancelSettings
        '
        Me.btnCancelSettings.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right),System.Windows.Forms.AnchorStyles)
        Me.btnCancelSettings.Location = New System.Drawing.Point(442, 7)
        Me.btnCancelSettings.Name = "btnCancelSettings"
        Me.btnCancelSettings.Size = New System.Drawing.Size(80, 30)
        Me.btnCancelSettings.TabIndex = 4
        Me.btnCancelSettings.Text = "Cancel"
        Me.btnCancelSettings.UseVisualStyleBackColor = true
        '
        'btnOkSettings
        '
        Me.btnOkSettings.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right),System.Windows.Forms.AnchorStyles)
        Me.btnOkSettings.Enabled = false
        Me.btnOkSettings.Location = New System.Drawing.Point(356, 7)
        Me.btnOkSettings.Name = "btnOkSettings"
        Me.btnOkSettings.Size = New System.Drawing.Size(80, 30)
        Me.btnOkSettings.TabIndex = 7
        Me.btnOkSettings.Text = "OK"
        Me.btnOkSettings.UseVisualStyleBackColor = true
        '
        'TabControl1
        '
        Me.TabControl1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right),System.Windows.Forms.AnchorStyles)
        Me.TabControl1.Controls.Add(Me.TabPage1)
        Me.TabControl1.Controls.Add(Me.TabPage6)
        Me.TabControl1.Controls.Add(Me.TabPage7)
        Me.TabControl1.Controls.Add(Me.TabPage5)
        Me.TabControl1.Controls.Add(Me.TabPage2)
        Me.TabControl1.Controls.Add(Me.TabPage3)
        Me.TabControl1.Controls.Add(Me.TabPage4)
        Me.TabControl1.Controls.Add(Me.TabPage8)
        Me.TabControl1.Controls.Add(Me.TabPage9)
        Me.TabControl1.Location = New System.Drawing.Point(11, 12)
        Me.TabControl1.Multiline = true
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(612, 426)
        Me.TabControl1.SizeMode = System.Windows.Forms.TabSizeMode.FillToRight
        Me.TabControl1.TabIndex = 8
        '
        'TabPage1
        '
        Me.TabPage1.Controls.Add(Me.GroupBox11)
        Me.TabPage1.Controls.Add(Me.GroupBox1)
        Me.TabPage1.Controls.Add(Me.grpLayerConfig)
        Me.TabPage1.Controls.Add(Me.grpLayers)
        Me.TabPage1.Controls.Add(Me.grpDWGformat)
        Me.TabPage1.Controls.Add(Me.grpSplineSim)
        Me.TabPage1.Controls.Add(Me.grpDXFformat)
        Me.TabPage1.Location = New System.Drawing.Point(4, 40)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage1.Size = New System.Drawing.Size(604, 382)
        Me.TabPage1.TabIndex = 0
        Me.TabPage1.Text = "DXF Layers"
        Me.TabPage1.UseVisualStyleBackColor = true
        '
        'GroupBox11
        '
        Me.GroupBox11.Controls.Add(Me.btnDesignData)
        Me.GroupBox11.Location = New System.Drawing.Point(468, 280)
        Me.GroupBox11.Name = "GroupBox11"
        Me.GroupBox11.Size = New System.Drawing.Size(128, 87)
        Me.GroupBox11.TabIndex = 38
        Me.GroupBox11.TabStop = false
        '
        'btnDesignData
        '
        Me.btnDesignData.Location = New System.Drawing.Point(23, 22)
        Me.btnDesignData.Name = "btnDesignData"
        Me.btnDesignData.Size = New System.Drawing.Size(85, 40)
        Me.btnDesignData.TabIndex = 36
        Me.btnDesignData.Text = "Open Folder"
        Me.btnDesignData.UseVisualStyleBackColor = true
        '
        'GroupBox1
        '
        Me.GroupBox1.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right),System.Windows.Forms.AnchorStyles)
        Me.GroupBox1.Controls.Add(Me.cboSTEPFormat)
        Me.GroupBox1.Location = New System.Drawing.Point(468, 122)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(128, 52)
        Me.GroupBox1.TabIndex = 37
        Me.GroupBox1.TabStop = false
        Me.GroupBox1.Text = "STEP format"
        '
        'cboSTEPFormat
        '
        Me.cboSTEPFormat.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboSTEPFormat.FormattingEnabled = true
        Me.cboSTEPFormat.Items.AddRange(New Object() {"203", "214", "242"})
        Me.cboSTEPFormat.Location = New System.Drawing.Point(9, 19)
        Me.cboSTEPFormat.Name = "cboSTEPFormat"
        Me.cboSTEPFormat.Size = New System.Drawing.Size(99, 21)
        Me.cboSTEPFormat.TabIndex = 20
        '
        'grpLayerConfig
        '
        Me.grpLayerConfig.Controls.Add(Me.lblInvProperty)
        Me.grpLayerConfig.Controls.Add(Me.cboInvPropertyValue)
        Me.grpLayerConfig.Controls.Add(Me.cboLayerConfig)
        Me.grpLayerConfig.Location = New System.Drawing.Point(10, 312)
        Me.grpLayerConfig.Name = "grpLayerConfig"
        Me.grpLayerConfig.Size = New System.Drawing.Size(440, 55)
        Me.grpLayerConfig.TabIndex = 35
        Me.grpLayerConfig.TabStop = false
        Me.grpLayerConfig.Text = "Layer Configuration"
        Me.grpLayerConfig.Visible = false
        '
        'lblInvProperty
        '
        Me.lblInvProperty.Location = New System.Drawing.Point(181, 22)
        Me.lblInvProperty.Name = "lblInvProperty"
        Me.lblInvProperty.Size = New System.Drawing.Size(101, 23)
        Me.lblInvProperty.TabIndex = 36
        Me.lblInvProperty.Text = "iProperty"
        Me.lblInvProperty.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'cboInvPropertyValue
        '
        Me.cboInvPropertyValue.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboInvPropertyValue.FormattingEnabled = true
        Me.cboInvPropertyValue.Location = New System.Drawing.Point(287, 24)
        Me.cboInvPropertyValue.Name = "cboInvPropertyValue"
        Me.cboInvPropertyValue.Size = New System.Drawing.Size(147, 21)
        Me.cboInvPropertyValue.TabIndex = 35
        '
        'cboLayerConfig
        '
        Me.cboLayerConfig.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboLayerConfig.FormattingEnabled = true
        Me.cboLayerConfig.Location = New System.Drawing.Point(20, 24)
        Me.cboLayerConfig.Name = "cboLayerConfig"
        Me.cboLayerConfig.Size = New System.Drawing.Size(147, 21)
        Me.cboLayerConfig.TabIndex = 32
        '
        'grpLayers
        '
        Me.grpLayers.Controls.Add(Me.dgvLayers)
        Me.grpLayers.Location = New System.Drawing.Point(10, 6)
        Me.grpLayers.Name = "grpLayers"
        Me.grpLayers.Size = New System.Drawing.Size(440, 300)
        Me.grpLayers.TabIndex = 31
        Me.grpLayers.TabStop = false
        Me.grpLayers.Text = "Layers"
        '
        'dgvLayers
        '
        Me.dgvLayers.AllowUserToAddRows = false
        Me.dgvLayers.AllowUserToDeleteRows = false
        Me.dgvLayers.AllowUserToResizeColumns = false
        Me.dgvLayers.AllowUserToResizeRows = false
        Me.dgvLayers.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.dgvLayers.AutoSizeRowsMode = System.Windows.Forms.DataGridViewAutoSizeRowsMode.AllCellsExceptHeaders
        Me.dgvLayers.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.dgvLayers.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvLayers.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.dgvLayersColumn1, Me.dgvLayersColumn2, Me.dgvLayersColumn3, Me.dgvLayersColumn4})
        Me.dgvLayers.Dock = System.Windows.Forms.DockStyle.Fill
        Me.dgvLayers.Location = New System.Drawing.Point(3, 16)
        Me.dgvLayers.MultiSelect = false
        Me.dgvLayers.Name = "dgvLayers"
        Me.dgvLayers.RowHeadersWidth = 30
        Me.dgvLayers.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        Me.dgvLayers.RowTemplate.Height = 18
        Me.dgvLayers.RowTemplate.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.dgvLayers.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.dgvLayers.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.CellSelect
        Me.dgvLayers.Size = New System.Drawing.Size(434, 281)
        Me.dgvLayers.TabIndex = 31
        '
        'dgvLayersColumn1
        '
        Me.dgvLayersColumn1.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.ColumnHeader
        Me.dgvLayersColumn1.HeaderText = "On"
        Me.dgvLayersColumn1.Name = "dgvLayersColumn1"
        Me.dgvLayersColumn1.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.dgvLayersColumn1.Width = 27
        '
        'dgvLayersColumn2
        '
        Me.dgvLayersColumn2.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.DisplayedCells
        Me.dgvLayersColumn2.HeaderText = "Description"
        Me.dgvLayersColumn2.MinimumWidth = 100
        Me.dgvLayersColumn2.Name = "dgvLayersColumn2"
        Me.dgvLayersColumn2.ReadOnly = true
        Me.dgvLayersColumn2.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'dgvLayersColumn3
        '
        Me.dgvLayersColumn3.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        Me.dgvLayersColumn3.FillWeight = 150!
        Me.dgvLayersColumn3.HeaderText = "Layer"
        Me.dgvLayersColumn3.Name = "dgvLayersColumn3"
        Me.dgvLayersColumn3.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'dgvLayersColumn4
        '
        Me.dgvLayersColumn4.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.None
        DataGridViewCellStyle1.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.dgvLayersColumn4.DefaultCellStyle = DataGridViewCellStyle1
        Me.dgvLayersColumn4.FillWeight = 38.07107!
        Me.dgvLayersColumn4.HeaderText = "Color"
        Me.dgvLayersColumn4.MinimumWidth = 100
        Me.dgvLayersColumn4.Name = "dgvLayersColumn4"
        Me.dgvLayersColumn4.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.dgvLayersColumn4.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'grpDWGformat
        '
        Me.grpDWGformat.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right),System.Windows.Forms.AnchorStyles)
        Me.grpDWGformat.Controls.Add(Me.cboDWGFormat)
        Me.grpDWGformat.Location = New System.Drawing.Point(468, 64)
        Me.grpDWGformat.Name = "grpDWGformat"
        Me.grpDWGformat.Size = New System.Drawing.Size(128, 52)
        Me.grpDWGformat.TabIndex = 26
        Me.grpDWGformat.TabStop = false
        Me.grpDWGformat.Text = "DWG format"
        '
        'cboDWGFormat
        '
        Me.cboDWGFormat.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboDWGFormat.FormattingEnabled = true
        Me.cboDWGFormat.Items.AddRange(New Object() {"2013", "2010", "2007", "2004", "2000"})
        Me.cboDWGFormat.Location = New System.Drawing.Point(9, 19)
        Me.cboDWGFormat.Name = "cboDWGFormat"
        Me.cboDWGFormat.Size = New System.Drawing.Size(99, 21)
        Me.cboDWGFormat.TabIndex = 20
        '
        'grpSplineSim
        '
        Me.grpSplineSim.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right),System.Windows.Forms.AnchorStyles)
        Me.grpSplineSim.Controls.Add(Me.cboLinearTol)
        Me.grpSplineSim.Controls.Add(Me.picSpline)
        Me.grpSplineSim.Enabled = false
        Me.grpSplineSim.Location = New System.Drawing.Point(468, 180)
        Me.grpSplineSim.Name = "grpSplineSim"
        Me.grpSplineSim.Size = New System.Drawing.Size(128, 94)
        Me.grpSplineSim.TabIndex = 21
        Me.grpSplineSim.TabStop = false
        Me.grpSplineSim.Text = "Spline Simplification"
        '
        'cboLinearTol
        '
        Me.cboLinearTol.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboLinearTol.FormattingEnabled = true
        Me.cboLinearTol.Items.AddRange(New Object() {"None", "Fine", "Medium", "Rough", "Rough 6mm"})
        Me.cboLinearTol.Location = New System.Drawing.Point(7, 19)
        Me.cboLinearTol.Name = "cboLinearTol"
        Me.cboLinearTol.Size = New System.Drawing.Size(101, 21)
        Me.cboLinearTol.TabIndex = 28
        '
        'picSpline
        '
        Me.picSpline.Location = New System.Drawing.Point(49, 45)
        Me.picSpline.Name = "picSpline"
        Me.picSpline.Size = New System.Drawing.Size(59, 42)
        Me.picSpline.TabIndex = 26
        Me.picSpline.TabStop = false
        '
        'grpDXFformat
        '
        Me.grpDXFformat.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right),System.Windows.Forms.AnchorStyles)
        Me.grpDXFformat.Controls.Add(Me.cboDXFFormat)
        Me.grpDXFformat.Location = New System.Drawing.Point(468, 6)
        Me.grpDXFformat.Name = "grpDXFformat"
        Me.grpDXFformat.Size = New System.Drawing.Size(128, 52)
        Me.grpDXFformat.TabIndex = 25
        Me.grpDXFformat.TabStop = false
        Me.grpDXFformat.Text = "DXF format"
        '
        'cboDXFFormat
        '
        Me.cboDXFFormat.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboDXFFormat.FormattingEnabled = true
        Me.cboDXFFormat.Items.AddRange(New Object() {"2013", "2010", "2007", "2004", "2000", "R12"})
        Me.cboDXFFormat.Location = New System.Drawing.Point(9, 19)
        Me.cboDXFFormat.Name = "cboDXFFormat"
        Me.cboDXFFormat.Size = New System.Drawing.Size(99, 21)
        Me.cboDXFFormat.TabIndex = 20
        '
        'TabPage6
        '
        Me.TabPage6.Controls.Add(Me.grp1Tab6)
        Me.TabPage6.Controls.Add(Me.Label21)
        Me.TabPage6.Controls.Add(Me.grpFolderStructure)
        Me.TabPage6.Controls.Add(Me.grp2Tab6)
        Me.TabPage6.Location = New System.Drawing.Point(4, 40)
        Me.TabPage6.Name = "TabPage6"
        Me.TabPage6.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage6.Size = New System.Drawing.Size(604, 382)
        Me.TabPage6.TabIndex = 5
        Me.TabPage6.Text = "DXF File Naming"
        Me.TabPage6.UseVisualStyleBackColor = true
        '
        'grp1Tab6
        '
        Me.grp1Tab6.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left),System.Windows.Forms.AnchorStyles)
        Me.grp1Tab6.Controls.Add(Me.Label7)
        Me.grp1Tab6.Controls.Add(Me.txtPrefixSmFileNaming)
        Me.grp1Tab6.Controls.Add(Me.lblDelimiter)
        Me.grp1Tab6.Controls.Add(Me.txtSeparator)
        Me.grp1Tab6.Controls.Add(Me.btnSmFileNamingRemove)
        Me.grp1Tab6.Controls.Add(Me.btnSmFileNamingMoveUp)
        Me.grp1Tab6.Controls.Add(Me.btnSmFileNamingMoveDown)
        Me.grp1Tab6.Controls.Add(Me.btnSmFileNamingLeft)
        Me.grp1Tab6.Controls.Add(Me.Label10)
        Me.grp1Tab6.Controls.Add(Me.txtSuffixSmFileNaming)
        Me.grp1Tab6.Controls.Add(Me.cboPropertySmFileNaming)
        Me.grp1Tab6.Controls.Add(Me.Label30)
        Me.grp1Tab6.Controls.Add(Me.lvwSheetMetalFileNaming)
        Me.grp1Tab6.Location = New System.Drawing.Point(11, 7)
        Me.grp1Tab6.Name = "grp1Tab6"
        Me.grp1Tab6.Size = New System.Drawing.Size(283, 240)
        Me.grp1Tab6.TabIndex = 46
        Me.grp1Tab6.TabStop = false
        Me.grp1Tab6.Text = "File Name Settings"
        '
        'Label7
        '
        Me.Label7.AutoSize = true
        Me.Label7.Location = New System.Drawing.Point(164, 58)
        Me.Label7.Name = "Label7"
        Me.Label7.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label7.Size = New System.Drawing.Size(33, 13)
        Me.Label7.TabIndex = 68
        Me.Label7.Text = "Prefix"
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtPrefixSmFileNaming
        '
        Me.txtPrefixSmFileNaming.Location = New System.Drawing.Point(161, 75)
        Me.txtPrefixSmFileNaming.Name = "txtPrefixSmFileNaming"
        Me.txtPrefixSmFileNaming.Size = New System.Drawing.Size(114, 20)
        Me.txtPrefixSmFileNaming.TabIndex = 67
        '
        'lblDelimiter
        '
        Me.lblDelimiter.AutoSize = true
        Me.lblDelimiter.Location = New System.Drawing.Point(164, 140)
        Me.lblDelimiter.Name = "lblDelimiter"
        Me.lblDelimiter.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblDelimiter.Size = New System.Drawing.Size(47, 13)
        Me.lblDelimiter.TabIndex = 66
        Me.lblDelimiter.Text = "Delimiter"
        Me.lblDelimiter.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtSeparator
        '
        Me.txtSeparator.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right),System.Windows.Forms.AnchorStyles)
        Me.txtSeparator.Location = New System.Drawing.Point(161, 157)
        Me.txtSeparator.Name = "txtSeparator"
        Me.txtSeparator.Size = New System.Drawing.Size(114, 20)
        Me.txtSeparator.TabIndex = 64
        Me.txtSeparator.Text = "_"
        '
        'btnSmFileNamingRemove
        '
        Me.btnSmFileNamingRemove.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right),System.Windows.Forms.AnchorStyles)
        Me.btnSmFileNamingRemove.Location = New System.Drawing.Point(119, 53)
        Me.btnSmFileNamingRemove.Name = "btnSmFileNamingRemove"
        Me.btnSmFileNamingRemove.Size = New System.Drawing.Size(35, 30)
        Me.btnSmFileNamingRemove.TabIndex = 63
        Me.btnSmFileNamingRemove.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btnSmFileNamingRemove.UseVisualStyleBackColor = true
        '
        'btnSmFileNamingMoveUp
        '
        Me.btnSmFileNamingMoveUp.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right),System.Windows.Forms.AnchorStyles)
        Me.btnSmFileNamingMoveUp.Location = New System.Drawing.Point(119, 111)
        Me.btnSmFileNamingMoveUp.Name = "btnSmFileNamingMoveUp"
        Me.btnSmFileNamingMoveUp.Size = New System.Drawing.Size(35, 30)
        Me.btnSmFileNamingMoveUp.TabIndex = 62
        Me.btnSmFileNamingMoveUp.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btnSmFileNamingMoveUp.UseVisualStyleBackColor = true
        '
        'btnSmFileNamingMoveDown
        '
        Me.btnSmFileNamingMoveDown.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right),System.Windows.Forms.AnchorStyles)
        Me.btnSmFileNamingMoveDown.Location = New System.Drawing.Point(119, 146)
        Me.btnSmFileNamingMoveDown.Name = "btnSmFileNamingMoveDown"
        Me.btnSmFileNamingMoveDown.Size = New System.Drawing.Size(35, 30)
        Me.btnSmFileNamingMoveDown.TabIndex = 61
        Me.btnSmFileNamingMoveDown.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btnSmFileNamingMoveDown.UseVisualStyleBackColor = true
        '
        'btnSmFileNamingLeft
        '
        Me.btnSmFileNamingLeft.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right),System.Windows.Forms.AnchorStyles)
        Me.btnSmFileNamingLeft.Location = New System.Drawing.Point(119, 18)
        Me.btnSmFileNamingLeft.Name = "btnSmFileNamingLeft"
        Me.btnSmFileNamingLeft.Size = New System.Drawing.Size(35, 30)
        Me.btnSmFileNamingLeft.TabIndex = 60
        Me.btnSmFileNamingLeft.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btnSmFileNamingLeft.UseVisualStyleBackColor = true
        '
        'Label10
        '
        Me.Label10.AutoSize = true
        Me.Label10.Location = New System.Drawing.Point(164, 99)
        Me.Label10.Name = "Label10"
        Me.Label10.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label10.Size = New System.Drawing.Size(33, 13)
        Me.Label10.TabIndex = 59
        Me.Label10.Text = "Suffix"
        Me.Label10.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtSuffixSmFileNaming
        '
        Me.txtSuffixSmFileNaming.Location = New System.Drawing.Point(161, 116)
        Me.txtSuffixSmFileNaming.Name = "txtSuffixSmFileNaming"
        Me.txtSuffixSmFileNaming.Size = New System.Drawing.Size(114, 20)
        Me.txtSuffixSmFileNaming.TabIndex = 58
        '
        'cboPropertySmFileNaming
        '
        Me.cboPropertySmFileNaming.FormattingEnabled = true
        Me.cboPropertySmFileNaming.Location = New System.Drawing.Point(161, 34)
        Me.cboPropertySmFileNaming.Name = "cboPropertySmFileNaming"
        Me.cboPropertySmFileNaming.Size = New System.Drawing.Size(114, 21)
        Me.cboPropertySmFileNaming.TabIndex = 56
        '
        'Label30
        '
        Me.Label30.AutoSize = true
        Me.Label30.Location = New System.Drawing.Point(164, 17)
        Me.Label30.Name = "Label30"
        Me.Label30.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label30.Size = New System.Drawing.Size(46, 13)
        Me.Label30.TabIndex = 57
        Me.Label30.Text = "Property"
        Me.Label30.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lvwSheetMetalFileNaming
        '
        Me.lvwSheetMetalFileNaming.GridLines = true
        Me.lvwSheetMetalFileNaming.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.None
        Me.lvwSheetMetalFileNaming.HideSelection = false
        Me.lvwSheetMetalFileNaming.Location = New System.Drawing.Point(11, 18)
        Me.lvwSheetMetalFileNaming.MultiSelect = false
        Me.lvwSheetMetalFileNaming.Name = "lvwSheetMetalFileNaming"
        Me.lvwSheetMetalFileNaming.Size = New System.Drawing.Size(103, 156)
        Me.lvwSheetMetalFileNaming.TabIndex = 52
        Me.lvwSheetMetalFileNaming.UseCompatibleStateImageBehavior = false
        Me.lvwSheetMetalFileNaming.View = System.Windows.Forms.View.List
        '
        'Label21
        '
        Me.Label21.BackColor = System.Drawing.Color.LightSalmon
        Me.Label21.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label21.Font = New System.Drawing.Font("Microsoft Sans Serif", 12!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.Label21.Location = New System.Drawing.Point(300, 260)
        Me.Label21.Name = "Label21"
        Me.Label21.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label21.Size = New System.Drawing.Size(298, 68)
        Me.Label21.TabIndex = 39
        Me.Label21.Text = "These settings are also for STEP-folded and STEP-flat files!"
        Me.Label21.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'grpFolderStructure
        '
        Me.grpFolderStructure.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right),System.Windows.Forms.AnchorStyles)
        Me.grpFolderStructure.Controls.Add(Me.lblSubFolder)
        Me.grpFolderStructure.Controls.Add(Me.cboSubFolder)
        Me.grpFolderStructure.Controls.Add(Me.lblTopFolder)
        Me.grpFolderStructure.Controls.Add(Me.cboTopFolder)
        Me.grpFolderStructure.Controls.Add(Me.chkCreateFolders)
        Me.grpFolderStructure.Enabled = false
        Me.grpFolderStructure.Location = New System.Drawing.Point(300, 126)
        Me.grpFolderStructure.Name = "grpFolderStructure"
        Me.grpFolderStructure.Size = New System.Drawing.Size(300, 122)
        Me.grpFolderStructure.TabIndex = 36
        Me.grpFolderStructure.TabStop = false
        Me.grpFolderStructure.Text = "Folder Structure"
        '
        'lblSubFolder
        '
        Me.lblSubFolder.Location = New System.Drawing.Point(6, 67)
        Me.lblSubFolder.Name = "lblSubFolder"
        Me.lblSubFolder.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblSubFolder.Size = New System.Drawing.Size(92, 20)
        Me.lblSubFolder.TabIndex = 36
        Me.lblSubFolder.Text = "Sub Folder"
        Me.lblSubFolder.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'cboSubFolder
        '
        Me.cboSubFolder.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboSubFolder.FormattingEnabled = true
        Me.cboSubFolder.Items.AddRange(New Object() {"Thickness", "Material", "Thickness-Material", "Material-Thickness", "Nothing"})
        Me.cboSubFolder.Location = New System.Drawing.Point(104, 66)
        Me.cboSubFolder.Name = "cboSubFolder"
        Me.cboSubFolder.Size = New System.Drawing.Size(123, 21)
        Me.cboSubFolder.TabIndex = 35
        '
        'lblTopFolder
        '
        Me.lblTopFolder.Location = New System.Drawing.Point(6, 40)
        Me.lblTopFolder.Name = "lblTopFolder"
        Me.lblTopFolder.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblTopFolder.Size = New System.Drawing.Size(92, 20)
        Me.lblTopFolder.TabIndex = 34
        Me.lblTopFolder.Text = "Top Folder"
        Me.lblTopFolder.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'cboTopFolder
        '
        Me.cboTopFolder.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboTopFolder.FormattingEnabled = true
        Me.cboTopFolder.Items.AddRange(New Object() {"Material", "Thickness", "Custom", "Stock number", "Nothing"})
        Me.cboTopFolder.Location = New System.Drawing.Point(104, 39)
        Me.cboTopFolder.Name = "cboTopFolder"
        Me.cboTopFolder.Size = New System.Drawing.Size(123, 21)
        Me.cboTopFolder.TabIndex = 21
        '
        'chkCreateFolders
        '
        Me.chkCreateFolders.AutoSize = true
        Me.chkCreateFolders.Location = New System.Drawing.Point(26, 18)
        Me.chkCreateFolders.Name = "chkCreateFolders"
        Me.chkCreateFolders.Size = New System.Drawing.Size(135, 17)
        Me.chkCreateFolders.TabIndex = 20
        Me.chkCreateFolders.Text = "Create Folder Structure"
        Me.chkCreateFolders.UseVisualStyleBackColor = true
        '
        'grp2Tab6
        '
        Me.grp2Tab6.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right),System.Windows.Forms.AnchorStyles)
        Me.grp2Tab6.Controls.Add(Me.chkInsertSTEPlink)
        Me.grp2Tab6.Controls.Add(Me.chkInsertDXFlink)
        Me.grp2Tab6.Controls.Add(Me.chkLinkDXF)
        Me.grp2Tab6.Controls.Add(Me.cboPropertyField2)
        Me.grp2Tab6.Controls.Add(Me.Label17)
        Me.grp2Tab6.Location = New System.Drawing.Point(300, 7)
        Me.grp2Tab6.Name = "grp2Tab6"
        Me.grp2Tab6.Size = New System.Drawing.Size(300, 113)
        Me.grp2Tab6.TabIndex = 34
        Me.grp2Tab6.TabStop = false
        Me.grp2Tab6.Text = "Insert File Name on Export"
        '
        'chkInsertSTEPlink
        '
        Me.chkInsertSTEPlink.AutoSize = true
        Me.chkInsertSTEPlink.Location = New System.Drawing.Point(26, 38)
        Me.chkInsertSTEPlink.Name = "chkInsertSTEPlink"
        Me.chkInsertSTEPlink.Size = New System.Drawing.Size(116, 17)
        Me.chkInsertSTEPlink.TabIndex = 36
        Me.chkInsertSTEPlink.Text = "Insert STEP as link"
        Me.chkInsertSTEPlink.UseVisualStyleBackColor = true
        '
        'chkInsertDXFlink
        '
        Me.chkInsertDXFlink.AutoSize = true
        Me.chkInsertDXFlink.Location = New System.Drawing.Point(26, 18)
        Me.chkInsertDXFlink.Name = "chkInsertDXFlink"
        Me.chkInsertDXFlink.Size = New System.Drawing.Size(109, 17)
        Me.chkInsertDXFlink.TabIndex = 35
        Me.chkInsertDXFlink.Text = "Insert DXF as link"
        Me.chkInsertDXFlink.UseVisualStyleBackColor = true
        '
        'chkLinkDXF
        '
        Me.chkLinkDXF.AutoSize = true
        Me.chkLinkDXF.Enabled = false
        Me.chkLinkDXF.Location = New System.Drawing.Point(26, 58)
        Me.chkLinkDXF.Name = "chkLinkDXF"
        Me.chkLinkDXF.Size = New System.Drawing.Size(134, 17)
        Me.chkLinkDXF.TabIndex = 34
        Me.chkLinkDXF.Text = "Insert DXF as iProperty"
        Me.chkLinkDXF.UseVisualStyleBackColor = true
        '
        'cboPropertyField2
        '
        Me.cboPropertyField2.FormattingEnabled = true
        Me.cboPropertyField2.Location = New System.Drawing.Point(104, 81)
        Me.cboPropertyField2.Name = "cboPropertyField2"
        Me.cboPropertyField2.Size = New System.Drawing.Size(151, 21)
        Me.cboPropertyField2.TabIndex = 32
        '
        'Label17
        '
        Me.Label17.Location = New System.Drawing.Point(34, 82)
        Me.Label17.Name = "Label17"
        Me.Label17.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label17.Size = New System.Drawing.Size(64, 20)
        Me.Label17.TabIndex = 33
        Me.Label17.Text = "iProperty"
        Me.Label17.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TabPage7
        '
        Me.TabPage7.Controls.Add(Me.grpPropertiesTextStyle)
        Me.TabPage7.Controls.Add(Me.grpPropertiesTextPosition)
        Me.TabPage7.Controls.Add(Me.grpPropertiesText)
        Me.TabPage7.Controls.Add(Me.grpBendProperties)
        Me.TabPage7.Controls.Add(Me.GroupBox2)
        Me.TabPage7.Controls.Add(Me.chkInsertFileName)
        Me.TabPage7.Controls.Add(Me.chkInsertBendInfo)
        Me.TabPage7.Location = New System.Drawing.Point(4, 40)
        Me.TabPage7.Name = "TabPage7"
        Me.TabPage7.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage7.Size = New System.Drawing.Size(604, 382)
        Me.TabPage7.TabIndex = 7
        Me.TabPage7.Text = "DXF Post Processor"
        Me.TabPage7.UseVisualStyleBackColor = true
        '
        'grpPropertiesTextStyle
        '
        Me.grpPropertiesTextStyle.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left),System.Windows.Forms.AnchorStyles)
        Me.grpPropertiesTextStyle.Controls.Add(Me.cboDXFFont)
        Me.grpPropertiesTextStyle.Controls.Add(Me.txtDXFsize)
        Me.grpPropertiesTextStyle.Controls.Add(Me.txtTextHeight)
        Me.grpPropertiesTextStyle.Controls.Add(Me.Label23)
        Me.grpPropertiesTextStyle.Location = New System.Drawing.Point(11, 275)
        Me.grpPropertiesTextStyle.Name = "grpPropertiesTextStyle"
        Me.grpPropertiesTextStyle.Size = New System.Drawing.Size(283, 47)
        Me.grpPropertiesTextStyle.TabIndex = 65
        Me.grpPropertiesTextStyle.TabStop = false
        Me.grpPropertiesTextStyle.Text = "Text Style"
        '
        'cboDXFFont
        '
        Me.cboDXFFont.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboDXFFont.FormattingEnabled = true
        Me.cboDXFFont.Items.AddRange(New Object() {"Arial", "Calibri", "dim", "monotxt", "RomanS", "simplex"})
        Me.cboDXFFont.Location = New System.Drawing.Point(50, 19)
        Me.cboDXFFont.Name = "cboDXFFont"
        Me.cboDXFFont.Size = New System.Drawing.Size(99, 21)
        Me.cboDXFFont.Sorted = true
        Me.cboDXFFont.TabIndex = 54
        '
        'txtDXFsize
        '
        Me.txtDXFsize.DecimalPlaces = 1
        Me.txtDXFsize.Increment = New Decimal(New Integer() {1, 0, 0, 65536})
        Me.txtDXFsize.Location = New System.Drawing.Point(213, 19)
        Me.txtDXFsize.Maximum = New Decimal(New Integer() {20, 0, 0, 0})
        Me.txtDXFsize.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.txtDXFsize.Name = "txtDXFsize"
        Me.txtDXFsize.Size = New System.Drawing.Size(61, 20)
        Me.txtDXFsize.TabIndex = 32
        Me.txtDXFsize.Value = New Decimal(New Integer() {30, 0, 0, 65536})
        '
        'txtTextHeight
        '
        Me.txtTextHeight.Location = New System.Drawing.Point(155, 19)
        Me.txtTextHeight.Name = "txtTextHeight"
        Me.txtTextHeight.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtTextHeight.Size = New System.Drawing.Size(52, 17)
        Me.txtTextHeight.TabIndex = 15
        Me.txtTextHeight.Text = "Height"
        Me.txtTextHeight.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label23
        '
        Me.Label23.Location = New System.Drawing.Point(10, 20)
        Me.Label23.Name = "Label23"
        Me.Label23.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label23.Size = New System.Drawing.Size(35, 17)
        Me.Label23.TabIndex = 55
        Me.Label23.Text = "Font"
        Me.Label23.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'grpPropertiesTextPosition
        '
        Me.grpPropertiesTextPosition.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left),System.Windows.Forms.AnchorStyles)
        Me.grpPropertiesTextPosition.Controls.Add(Me.txtTextPosY)
        Me.grpPropertiesTextPosition.Controls.Add(Me.txtTextPosX)
        Me.grpPropertiesTextPosition.Controls.Add(Me.lblTextPosY)
        Me.grpPropertiesTextPosition.Controls.Add(Me.Label18)
        Me.grpPropertiesTextPosition.Controls.Add(Me.chkDXFtextMid)
        Me.grpPropertiesTextPosition.Location = New System.Drawing.Point(11, 328)
        Me.grpPropertiesTextPosition.Name = "grpPropertiesTextPosition"
        Me.grpPropertiesTextPosition.Size = New System.Drawing.Size(283, 47)
        Me.grpPropertiesTextPosition.TabIndex = 64
        Me.grpPropertiesTextPosition.TabStop = false
        Me.grpPropertiesTextPosition.Text = "Text Position"
        '
        'txtTextPosY
        '
        Me.txtTextPosY.Location = New System.Drawing.Point(232, 16)
        Me.txtTextPosY.Name = "txtTextPosY"
        Me.txtTextPosY.Size = New System.Drawing.Size(43, 20)
        Me.txtTextPosY.TabIndex = 14
        Me.txtTextPosY.Text = "0"
        '
        'txtTextPosX
        '
        Me.txtTextPosX.Location = New System.Drawing.Point(151, 17)
        Me.txtTextPosX.Name = "txtTextPosX"
        Me.txtTextPosX.Size = New System.Drawing.Size(43, 20)
        Me.txtTextPosX.TabIndex = 16
        Me.txtTextPosX.Text = "0"
        '
        'lblTextPosY
        '
        Me.lblTextPosY.Location = New System.Drawing.Point(200, 16)
        Me.lblTextPosY.Name = "lblTextPosY"
        Me.lblTextPosY.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblTextPosY.Size = New System.Drawing.Size(27, 17)
        Me.lblTextPosY.TabIndex = 32
        Me.lblTextPosY.Text = "Y"
        Me.lblTextPosY.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label18
        '
        Me.Label18.Location = New System.Drawing.Point(119, 17)
        Me.Label18.Name = "Label18"
        Me.Label18.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label18.Size = New System.Drawing.Size(27, 17)
        Me.Label18.TabIndex = 12
        Me.Label18.Text = "X"
        Me.Label18.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'chkDXFtextMid
        '
        Me.chkDXFtextMid.AutoSize = true
        Me.chkDXFtextMid.Location = New System.Drawing.Point(14, 19)
        Me.chkDXFtextMid.Name = "chkDXFtextMid"
        Me.chkDXFtextMid.Size = New System.Drawing.Size(93, 17)
        Me.chkDXFtextMid.TabIndex = 37
        Me.chkDXFtextMid.Text = "Middle of DXF"
        Me.chkDXFtextMid.UseVisualStyleBackColor = true
        '
        'grpPropertiesText
        '
        Me.grpPropertiesText.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left),System.Windows.Forms.AnchorStyles)
        Me.grpPropertiesText.Controls.Add(Me.txtSuffixOnDXF)
        Me.grpPropertiesText.Controls.Add(Me.Label29)
        Me.grpPropertiesText.Controls.Add(Me.btnPropRemove)
        Me.grpPropertiesText.Controls.Add(Me.btnPropMoveUp)
        Me.grpPropertiesText.Controls.Add(Me.btnPropMoveDown)
        Me.grpPropertiesText.Controls.Add(Me.btnPropLeft)
        Me.grpPropertiesText.Controls.Add(Me.Label25)
        Me.grpPropertiesText.Controls.Add(Me.txtPrefixOnDXF)
        Me.grpPropertiesText.Controls.Add(Me.cboPropertyOnDXF)
        Me.grpPropertiesText.Controls.Add(Me.Label24)
        Me.grpPropertiesText.Controls.Add(Me.lvwPropertiesText)
        Me.grpPropertiesText.Controls.Add(Me.txtBendIndicator)
        Me.grpPropertiesText.Controls.Add(Me.chkDXFBendIndicator)
        Me.grpPropertiesText.Enabled = false
        Me.grpPropertiesText.Location = New System.Drawing.Point(11, 29)
        Me.grpPropertiesText.Name = "grpPropertiesText"
        Me.grpPropertiesText.Size = New System.Drawing.Size(283, 240)
        Me.grpPropertiesText.TabIndex = 44
        Me.grpPropertiesText.TabStop = false
        Me.grpPropertiesText.Text = "Properties"
        '
        'txtSuffixOnDXF
        '
        Me.txtSuffixOnDXF.Location = New System.Drawing.Point(160, 116)
        Me.txtSuffixOnDXF.Name = "txtSuffixOnDXF"
        Me.txtSuffixOnDXF.Size = New System.Drawing.Size(114, 20)
        Me.txtSuffixOnDXF.TabIndex = 67
        '
        'Label29
        '
        Me.Label29.AutoSize = true
        Me.Label29.Location = New System.Drawing.Point(163, 99)
        Me.Label29.Name = "Label29"
        Me.Label29.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label29.Size = New System.Drawing.Size(33, 13)
        Me.Label29.TabIndex = 66
        Me.Label29.Text = "Suffix"
        Me.Label29.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'btnPropRemove
        '
        Me.btnPropRemove.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right),System.Windows.Forms.AnchorStyles)
        Me.btnPropRemove.Location = New System.Drawing.Point(119, 53)
        Me.btnPropRemove.Name = "btnPropRemove"
        Me.btnPropRemove.Size = New System.Drawing.Size(35, 30)
        Me.btnPropRemove.TabIndex = 63
        Me.btnPropRemove.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btnPropRemove.UseVisualStyleBackColor = true
        '
        'btnPropMoveUp
        '
        Me.btnPropMoveUp.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right),System.Windows.Forms.AnchorStyles)
        Me.btnPropMoveUp.Location = New System.Drawing.Point(119, 111)
        Me.btnPropMoveUp.Name = "btnPropMoveUp"
        Me.btnPropMoveUp.Size = New System.Drawing.Size(35, 30)
        Me.btnPropMoveUp.TabIndex = 62
        Me.btnPropMoveUp.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btnPropMoveUp.UseVisualStyleBackColor = true
        '
        'btnPropMoveDown
        '
        Me.btnPropMoveDown.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right),System.Windows.Forms.AnchorStyles)
        Me.btnPropMoveDown.Location = New System.Drawing.Point(119, 146)
        Me.btnPropMoveDown.Name = "btnPropMoveDown"
        Me.btnPropMoveDown.Size = New System.Drawing.Size(35, 30)
        Me.btnPropMoveDown.TabIndex = 61
        Me.btnPropMoveDown.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btnPropMoveDown.UseVisualStyleBackColor = true
        '
        'btnPropLeft
        '
        Me.btnPropLeft.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right),System.Windows.Forms.AnchorStyles)
        Me.btnPropLeft.Location = New System.Drawing.Point(119, 18)
        Me.btnPropLeft.Name = "btnPropLeft"
        Me.btnPropLeft.Size = New System.Drawing.Size(35, 30)
        Me.btnPropLeft.TabIndex = 60
        Me.btnPropLeft.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btnPropLeft.UseVisualStyleBackColor = true
        '
        'Label25
        '
        Me.Label25.AutoSize = true
        Me.Label25.Location = New System.Drawing.Point(164, 58)
        Me.Label25.Name = "Label25"
        Me.Label25.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label25.Size = New System.Drawing.Size(33, 13)
        Me.Label25.TabIndex = 59
        Me.Label25.Text = "Prefix"
        Me.Label25.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtPrefixOnDXF
        '
        Me.txtPrefixOnDXF.Location = New System.Drawing.Point(161, 75)
        Me.txtPrefixOnDXF.Name = "txtPrefixOnDXF"
        Me.txtPrefixOnDXF.Size = New System.Drawing.Size(114, 20)
        Me.txtPrefixOnDXF.TabIndex = 58
        '
        'cboPropertyOnDXF
        '
        Me.cboPropertyOnDXF.FormattingEnabled = true
        Me.cboPropertyOnDXF.Location = New System.Drawing.Point(161, 34)
        Me.cboPropertyOnDXF.Name = "cboPropertyOnDXF"
        Me.cboPropertyOnDXF.Size = New System.Drawing.Size(114, 21)
        Me.cboPropertyOnDXF.TabIndex = 56
        '
        'Label24
        '
        Me.Label24.AutoSize = true
        Me.Label24.Location = New System.Drawing.Point(164, 17)
        Me.Label24.Name = "Label24"
        Me.Label24.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label24.Size = New System.Drawing.Size(46, 13)
        Me.Label24.TabIndex = 57
        Me.Label24.Text = "Property"
        Me.Label24.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lvwPropertiesText
        '
        Me.lvwPropertiesText.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.None
        Me.lvwPropertiesText.HideSelection = false
        Me.lvwPropertiesText.Location = New System.Drawing.Point(11, 18)
        Me.lvwPropertiesText.MultiSelect = false
        Me.lvwPropertiesText.Name = "lvwPropertiesText"
        Me.lvwPropertiesText.Size = New System.Drawing.Size(103, 156)
        Me.lvwPropertiesText.TabIndex = 52
        Me.lvwPropertiesText.UseCompatibleStateImageBehavior = false
        Me.lvwPropertiesText.View = System.Windows.Forms.View.List
        '
        'txtBendIndicator
        '
        Me.txtBendIndicator.Enabled = false
        Me.txtBendIndicator.Location = New System.Drawing.Point(189, 169)
        Me.txtBendIndicator.Name = "txtBendIndicator"
        Me.txtBendIndicator.Size = New System.Drawing.Size(49, 20)
        Me.txtBendIndicator.TabIndex = 45
        Me.txtBendIndicator.Text = "B"
        '
        'chkDXFBendIndicator
        '
        Me.chkDXFBendIndicator.AutoSize = true
        Me.chkDXFBendIndicator.Enabled = false
        Me.chkDXFBendIndicator.Location = New System.Drawing.Point(163, 146)
        Me.chkDXFBendIndicator.Name = "chkDXFBendIndicator"
        Me.chkDXFBendIndicator.Size = New System.Drawing.Size(95, 17)
        Me.chkDXFBendIndicator.TabIndex = 44
        Me.chkDXFBendIndicator.Text = "Bend Indicator"
        Me.chkDXFBendIndicator.UseVisualStyleBackColor = true
        '
        'grpBendProperties
        '
        Me.grpBendProperties.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right),System.Windows.Forms.AnchorStyles)
        Me.grpBendProperties.Controls.Add(Me.chkKfactor)
        Me.grpBendProperties.Controls.Add(Me.chkBendRadius)
        Me.grpBendProperties.Controls.Add(Me.Label27)
        Me.grpBendProperties.Controls.Add(Me.Label28)
        Me.grpBendProperties.Controls.Add(Me.chkBendAngle)
        Me.grpBendProperties.Controls.Add(Me.txtPrefixBendUp)
        Me.grpBendProperties.Controls.Add(Me.txtBendDXFsize)
        Me.grpBendProperties.Controls.Add(Me.txtPrefixBendDown)
        Me.grpBendProperties.Controls.Add(Me.chkBendDirection)
        Me.grpBendProperties.Controls.Add(Me.Label26)
        Me.grpBendProperties.Enabled = false
        Me.grpBendProperties.Location = New System.Drawing.Point(298, 29)
        Me.grpBendProperties.Name = "grpBendProperties"
        Me.grpBendProperties.Size = New System.Drawing.Size(298, 93)
        Me.grpBendProperties.TabIndex = 43
        Me.grpBendProperties.TabStop = false
        Me.grpBendProperties.Text = "Bend Information"
        '
        'chkKfactor
        '
        Me.chkKfactor.AutoSize = true
        Me.chkKfactor.Location = New System.Drawing.Point(93, 38)
        Me.chkKfactor.Name = "chkKfactor"
        Me.chkKfactor.Size = New System.Drawing.Size(65, 17)
        Me.chkKfactor.TabIndex = 46
        Me.chkKfactor.Text = "k-Factor"
        Me.chkKfactor.UseVisualStyleBackColor = true
        '
        'chkBendRadius
        '
        Me.chkBendRadius.AutoSize = true
        Me.chkBendRadius.Location = New System.Drawing.Point(12, 38)
        Me.chkBendRadius.Name = "chkBendRadius"
        Me.chkBendRadius.Size = New System.Drawing.Size(59, 17)
        Me.chkBendRadius.TabIndex = 38
        Me.chkBendRadius.Text = "Radius"
        Me.chkBendRadius.UseVisualStyleBackColor = true
        '
        'Label27
        '
        Me.Label27.Location = New System.Drawing.Point(142, 63)
        Me.Label27.Name = "Label27"
        Me.Label27.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label27.Size = New System.Drawing.Size(68, 17)
        Me.Label27.TabIndex = 15
        Me.Label27.Text = "Text Height"
        Me.Label27.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label28
        '
        Me.Label28.Location = New System.Drawing.Point(162, 15)
        Me.Label28.Name = "Label28"
        Me.Label28.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label28.Size = New System.Drawing.Size(72, 17)
        Me.Label28.TabIndex = 45
        Me.Label28.Text = "Prefix Down"
        Me.Label28.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'chkBendAngle
        '
        Me.chkBendAngle.AutoSize = true
        Me.chkBendAngle.Location = New System.Drawing.Point(93, 18)
        Me.chkBendAngle.Name = "chkBendAngle"
        Me.chkBendAngle.Size = New System.Drawing.Size(53, 17)
        Me.chkBendAngle.TabIndex = 37
        Me.chkBendAngle.Text = "Angle"
        Me.chkBendAngle.UseVisualStyleBackColor = true
        '
        'txtPrefixBendUp
        '
        Me.txtPrefixBendUp.Enabled = false
        Me.txtPrefixBendUp.Location = New System.Drawing.Point(240, 38)
        Me.txtPrefixBendUp.Name = "txtPrefixBendUp"
        Me.txtPrefixBendUp.Size = New System.Drawing.Size(50, 20)
        Me.txtPrefixBendUp.TabIndex = 43
        Me.txtPrefixBendUp.Text = "UP"
        '
        'txtBendDXFsize
        '
        Me.txtBendDXFsize.DecimalPlaces = 1
        Me.txtBendDXFsize.Increment = New Decimal(New Integer() {1, 0, 0, 65536})
        Me.txtBendDXFsize.Location = New System.Drawing.Point(215, 63)
        Me.txtBendDXFsize.Maximum = New Decimal(New Integer() {20, 0, 0, 0})
        Me.txtBendDXFsize.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.txtBendDXFsize.Name = "txtBendDXFsize"
        Me.txtBendDXFsize.Size = New System.Drawing.Size(75, 20)
        Me.txtBendDXFsize.TabIndex = 32
        Me.txtBendDXFsize.Value = New Decimal(New Integer() {30, 0, 0, 65536})
        '
        'txtPrefixBendDown
        '
        Me.txtPrefixBendDown.Enabled = false
        Me.txtPrefixBendDown.Location = New System.Drawing.Point(240, 15)
        Me.txtPrefixBendDown.Name = "txtPrefixBendDown"
        Me.txtPrefixBendDown.Size = New System.Drawing.Size(50, 20)
        Me.txtPrefixBendDown.TabIndex = 44
        Me.txtPrefixBendDown.Text = "DOWN"
        '
        'chkBendDirection
        '
        Me.chkBendDirection.AutoSize = true
        Me.chkBendDirection.Location = New System.Drawing.Point(12, 18)
        Me.chkBendDirection.Name = "chkBendDirection"
        Me.chkBendDirection.Size = New System.Drawing.Size(68, 17)
        Me.chkBendDirection.TabIndex = 36
        Me.chkBendDirection.Text = "Direction"
        Me.chkBendDirection.UseVisualStyleBackColor = true
        '
        'Label26
        '
        Me.Label26.Location = New System.Drawing.Point(173, 38)
        Me.Label26.Name = "Label26"
        Me.Label26.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label26.Size = New System.Drawing.Size(61, 17)
        Me.Label26.TabIndex = 43
        Me.Label26.Text = "Prefix Up"
        Me.Label26.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'GroupBox2
        '
        Me.GroupBox2.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Right),System.Windows.Forms.AnchorStyles)
        Me.GroupBox2.Controls.Add(Me.pnlThreadHoles)
        Me.GroupBox2.Controls.Add(Me.chkHolesCreateMarker)
        Me.GroupBox2.Controls.Add(Me.chkHolesDecreaseSize)
        Me.GroupBox2.Controls.Add(Me.pnlClearHoles)
        Me.GroupBox2.Location = New System.Drawing.Point(298, 125)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(296, 250)
        Me.GroupBox2.TabIndex = 42
        Me.GroupBox2.TabStop = false
        Me.GroupBox2.Text = "Holes"
        '
        'pnlThreadHoles
        '
        Me.pnlThreadHoles.Controls.Add(Me.rbnThreadHolesMarker34)
        Me.pnlThreadHoles.Controls.Add(Me.lblClearThreadHolesMax)
        Me.pnlThreadHoles.Controls.Add(Me.Label16)
        Me.pnlThreadHoles.Controls.Add(Me.txtPercentsThreadHoles)
        Me.pnlThreadHoles.Controls.Add(Me.rbnThreadHolesMarkerCross)
        Me.pnlThreadHoles.Controls.Add(Me.rbnHolesMarkerDecrease)
        Me.pnlThreadHoles.Controls.Add(Me.txtDecreaseHoleSize)
        Me.pnlThreadHoles.Enabled = false
        Me.pnlThreadHoles.Location = New System.Drawing.Point(22, 134)
        Me.pnlThreadHoles.Name = "pnlThreadHoles"
        Me.pnlThreadHoles.Size = New System.Drawing.Size(269, 110)
        Me.pnlThreadHoles.TabIndex = 49
        '
        'rbnThreadHolesMarker34
        '
        Me.rbnThreadHolesMarker34.AutoSize = true
        Me.rbnThreadHolesMarker34.Location = New System.Drawing.Point(17, 64)
        Me.rbnThreadHolesMarker34.Name = "rbnThreadHolesMarker34"
        Me.rbnThreadHolesMarker34.Size = New System.Drawing.Size(70, 17)
        Me.rbnThreadHolesMarker34.TabIndex = 53
        Me.rbnThreadHolesMarker34.TabStop = true
        Me.rbnThreadHolesMarker34.Text = "3/4 circle"
        Me.rbnThreadHolesMarker34.UseVisualStyleBackColor = true
        Me.rbnThreadHolesMarker34.Visible = false
        '
        'lblClearThreadHolesMax
        '
        Me.lblClearThreadHolesMax.AutoSize = true
        Me.lblClearThreadHolesMax.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.lblClearThreadHolesMax.Location = New System.Drawing.Point(217, 5)
        Me.lblClearThreadHolesMax.Name = "lblClearThreadHolesMax"
        Me.lblClearThreadHolesMax.Size = New System.Drawing.Size(29, 13)
        Me.lblClearThreadHolesMax.TabIndex = 52
        Me.lblClearThreadHolesMax.Text = "ALL"
        Me.lblClearThreadHolesMax.Visible = false
        '
        'Label16
        '
        Me.Label16.Location = New System.Drawing.Point(5, 5)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(144, 13)
        Me.Label16.TabIndex = 51
        Me.Label16.Text = "Ø < percentage (%):"
        Me.Label16.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'txtPercentsThreadHoles
        '
        Me.txtPercentsThreadHoles.Location = New System.Drawing.Point(155, 3)
        Me.txtPercentsThreadHoles.Maximum = New Decimal(New Integer() {120, 0, 0, 0})
        Me.txtPercentsThreadHoles.Minimum = New Decimal(New Integer() {20, 0, 0, 0})
        Me.txtPercentsThreadHoles.Name = "txtPercentsThreadHoles"
        Me.txtPercentsThreadHoles.Size = New System.Drawing.Size(52, 20)
        Me.txtPercentsThreadHoles.TabIndex = 50
        Me.txtPercentsThreadHoles.Value = New Decimal(New Integer() {80, 0, 0, 0})
        '
        'rbnThreadHolesMarkerCross
        '
        Me.rbnThreadHolesMarkerCross.AutoSize = true
        Me.rbnThreadHolesMarkerCross.Location = New System.Drawing.Point(17, 45)
        Me.rbnThreadHolesMarkerCross.Name = "rbnThreadHolesMarkerCross"
        Me.rbnThreadHolesMarkerCross.Size = New System.Drawing.Size(86, 17)
        Me.rbnThreadHolesMarkerCross.TabIndex = 49
        Me.rbnThreadHolesMarkerCross.TabStop = true
        Me.rbnThreadHolesMarkerCross.Text = "Cross marker"
        Me.rbnThreadHolesMarkerCross.UseVisualStyleBackColor = true
        '
        'rbnHolesMarkerDecrease
        '
        Me.rbnHolesMarkerDecrease.AutoSize = true
        Me.rbnHolesMarkerDecrease.Location = New System.Drawing.Point(17, 26)
        Me.rbnHolesMarkerDecrease.Name = "rbnHolesMarkerDecrease"
        Me.rbnHolesMarkerDecrease.Size = New System.Drawing.Size(121, 17)
        Me.rbnHolesMarkerDecrease.TabIndex = 48
        Me.rbnHolesMarkerDecrease.TabStop = true
        Me.rbnHolesMarkerDecrease.Text = "Decrease with (mm):"
        Me.rbnHolesMarkerDecrease.UseVisualStyleBackColor = true
        '
        'txtDecreaseHoleSize
        '
        Me.txtDecreaseHoleSize.DecimalPlaces = 1
        Me.txtDecreaseHoleSize.Increment = New Decimal(New Integer() {1, 0, 0, 65536})
        Me.txtDecreaseHoleSize.Location = New System.Drawing.Point(155, 25)
        Me.txtDecreaseHoleSize.Maximum = New Decimal(New Integer() {2, 0, 0, 0})
        Me.txtDecreaseHoleSize.Minimum = New Decimal(New Integer() {1, 0, 0, 65536})
        Me.txtDecreaseHoleSize.Name = "txtDecreaseHoleSize"
        Me.txtDecreaseHoleSize.Size = New System.Drawing.Size(52, 20)
        Me.txtDecreaseHoleSize.TabIndex = 46
        Me.txtDecreaseHoleSize.Value = New Decimal(New Integer() {10, 0, 0, 65536})
        '
        'chkHolesCreateMarker
        '
        Me.chkHolesCreateMarker.AutoSize = true
        Me.chkHolesCreateMarker.Location = New System.Drawing.Point(6, 19)
        Me.chkHolesCreateMarker.Name = "chkHolesCreateMarker"
        Me.chkHolesCreateMarker.Size = New System.Drawing.Size(235, 17)
        Me.chkHolesCreateMarker.TabIndex = 44
        Me.chkHolesCreateMarker.Text = "Edit Clear Holes at Percentage of Thickness"
        Me.chkHolesCreateMarker.UseVisualStyleBackColor = true
        '
        'chkHolesDecreaseSize
        '
        Me.chkHolesDecreaseSize.AutoSize = true
        Me.chkHolesDecreaseSize.Location = New System.Drawing.Point(6, 115)
        Me.chkHolesDecreaseSize.Name = "chkHolesDecreaseSize"
        Me.chkHolesDecreaseSize.Size = New System.Drawing.Size(245, 17)
        Me.chkHolesDecreaseSize.TabIndex = 45
        Me.chkHolesDecreaseSize.Text = "Edit Thread Holes at Percentage of Thickness"
        Me.chkHolesDecreaseSize.UseVisualStyleBackColor = true
        '
        'pnlClearHoles
        '
        Me.pnlClearHoles.Controls.Add(Me.lblClearHolesMax)
        Me.pnlClearHoles.Controls.Add(Me.rbnHolesMarkerCross)
        Me.pnlClearHoles.Controls.Add(Me.rbnHolesMarkerRound)
        Me.pnlClearHoles.Controls.Add(Me.txtHolesMarkerSize)
        Me.pnlClearHoles.Controls.Add(Me.lblPercentsHoles)
        Me.pnlClearHoles.Controls.Add(Me.txtPercentsHoles)
        Me.pnlClearHoles.Enabled = false
        Me.pnlClearHoles.Location = New System.Drawing.Point(21, 38)
        Me.pnlClearHoles.Name = "pnlClearHoles"
        Me.pnlClearHoles.Size = New System.Drawing.Size(269, 66)
        Me.pnlClearHoles.TabIndex = 48
        '
        'lblClearHolesMax
        '
        Me.lblClearHolesMax.AutoSize = true
        Me.lblClearHolesMax.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.lblClearHolesMax.Location = New System.Drawing.Point(218, 6)
        Me.lblClearHolesMax.Name = "lblClearHolesMax"
        Me.lblClearHolesMax.Size = New System.Drawing.Size(29, 13)
        Me.lblClearHolesMax.TabIndex = 43
        Me.lblClearHolesMax.Text = "ALL"
        Me.lblClearHolesMax.Visible = false
        '
        'rbnHolesMarkerCross
        '
        Me.rbnHolesMarkerCross.AutoSize = true
        Me.rbnHolesMarkerCross.Location = New System.Drawing.Point(17, 45)
        Me.rbnHolesMarkerCross.Name = "rbnHolesMarkerCross"
        Me.rbnHolesMarkerCross.Size = New System.Drawing.Size(86, 17)
        Me.rbnHolesMarkerCross.TabIndex = 42
        Me.rbnHolesMarkerCross.TabStop = true
        Me.rbnHolesMarkerCross.Text = "Cross marker"
        Me.rbnHolesMarkerCross.UseVisualStyleBackColor = true
        '
        'rbnHolesMarkerRound
        '
        Me.rbnHolesMarkerRound.AutoSize = true
        Me.rbnHolesMarkerRound.Location = New System.Drawing.Point(17, 26)
        Me.rbnHolesMarkerRound.Name = "rbnHolesMarkerRound"
        Me.rbnHolesMarkerRound.Size = New System.Drawing.Size(116, 17)
        Me.rbnHolesMarkerRound.TabIndex = 41
        Me.rbnHolesMarkerRound.TabStop = true
        Me.rbnHolesMarkerRound.Text = "Round marker size:"
        Me.rbnHolesMarkerRound.UseVisualStyleBackColor = true
        '
        'txtHolesMarkerSize
        '
        Me.txtHolesMarkerSize.Cursor = System.Windows.Forms.Cursors.Default
        Me.txtHolesMarkerSize.DecimalPlaces = 2
        Me.txtHolesMarkerSize.Increment = New Decimal(New Integer() {1, 0, 0, 131072})
        Me.txtHolesMarkerSize.Location = New System.Drawing.Point(155, 25)
        Me.txtHolesMarkerSize.Maximum = New Decimal(New Integer() {500, 0, 0, 131072})
        Me.txtHolesMarkerSize.Minimum = New Decimal(New Integer() {1, 0, 0, 131072})
        Me.txtHolesMarkerSize.Name = "txtHolesMarkerSize"
        Me.txtHolesMarkerSize.Size = New System.Drawing.Size(52, 20)
        Me.txtHolesMarkerSize.TabIndex = 40
        Me.txtHolesMarkerSize.Value = New Decimal(New Integer() {5, 0, 0, 131072})
        '
        'lblPercentsHoles
        '
        Me.lblPercentsHoles.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right),System.Windows.Forms.AnchorStyles)
        Me.lblPercentsHoles.Location = New System.Drawing.Point(3, 6)
        Me.lblPercentsHoles.Name = "lblPercentsHoles"
        Me.lblPercentsHoles.Size = New System.Drawing.Size(147, 13)
        Me.lblPercentsHoles.TabIndex = 36
        Me.lblPercentsHoles.Text = "Ø < percentage (%):"
        Me.lblPercentsHoles.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'txtPercentsHoles
        '
        Me.txtPercentsHoles.Location = New System.Drawing.Point(155, 3)
        Me.txtPercentsHoles.Maximum = New Decimal(New Integer() {120, 0, 0, 0})
        Me.txtPercentsHoles.Minimum = New Decimal(New Integer() {20, 0, 0, 0})
        Me.txtPercentsHoles.Name = "txtPercentsHoles"
        Me.txtPercentsHoles.Size = New System.Drawing.Size(52, 20)
        Me.txtPercentsHoles.TabIndex = 35
        Me.txtPercentsHoles.Value = New Decimal(New Integer() {80, 0, 0, 0})
        '
        'chkInsertFileName
        '
        Me.chkInsertFileName.AutoSize = true
        Me.chkInsertFileName.Location = New System.Drawing.Point(23, 6)
        Me.chkInsertFileName.Name = "chkInsertFileName"
        Me.chkInsertFileName.Size = New System.Drawing.Size(102, 17)
        Me.chkInsertFileName.TabIndex = 39
        Me.chkInsertFileName.Text = "Insert Properties"
        Me.chkInsertFileName.UseVisualStyleBackColor = true
        '
        'chkInsertBendInfo
        '
        Me.chkInsertBendInfo.AutoSize = true
        Me.chkInsertBendInfo.Enabled = false
        Me.chkInsertBendInfo.Location = New System.Drawing.Point(306, 6)
        Me.chkInsertBendInfo.Name = "chkInsertBendInfo"
        Me.chkInsertBendInfo.Size = New System.Drawing.Size(138, 17)
        Me.chkInsertBendInfo.TabIndex = 40
        Me.chkInsertBendInfo.Text = "Insert Bend Information "
        Me.chkInsertBendInfo.UseVisualStyleBackColor = true
        '
        'TabPage5
        '
        Me.TabPage5.Controls.Add(Me.grpUnfoldCheck)
        Me.TabPage5.Controls.Add(Me.btnOpenBendFolder)
        Me.TabPage5.Controls.Add(Me.grpKfactor)
        Me.TabPage5.Location = New System.Drawing.Point(4, 40)
        Me.TabPage5.Name = "TabPage5"
        Me.TabPage5.Size = New System.Drawing.Size(604, 382)
        Me.TabPage5.TabIndex = 6
        Me.TabPage5.Text = "Unfold Methods"
        Me.TabPage5.UseVisualStyleBackColor = true
        '
        'grpUnfoldCheck
        '
        Me.grpUnfoldCheck.Controls.Add(Me.chkCorrectUnfold)
        Me.grpUnfoldCheck.Enabled = false
        Me.grpUnfoldCheck.Location = New System.Drawing.Point(370, 7)
        Me.grpUnfoldCheck.Name = "grpUnfoldCheck"
        Me.grpUnfoldCheck.Size = New System.Drawing.Size(223, 83)
        Me.grpUnfoldCheck.TabIndex = 45
        Me.grpUnfoldCheck.TabStop = false
        Me.grpUnfoldCheck.Text = "Check"
        '
        'chkCorrectUnfold
        '
        Me.chkCorrectUnfold.AutoSize = true
        Me.chkCorrectUnfold.Location = New System.Drawing.Point(19, 19)
        Me.chkCorrectUnfold.Name = "chkCorrectUnfold"
        Me.chkCorrectUnfold.Size = New System.Drawing.Size(148, 17)
        Me.chkCorrectUnfold.TabIndex = 44
        Me.chkCorrectUnfold.Text = "Check for Correct k-factor"
        Me.chkCorrectUnfold.UseVisualStyleBackColor = true
        '
        'btnOpenBendFolder
        '
        Me.btnOpenBendFolder.Location = New System.Drawing.Point(389, 298)
        Me.btnOpenBendFolder.Name = "btnOpenBendFolder"
        Me.btnOpenBendFolder.Size = New System.Drawing.Size(107, 40)
        Me.btnOpenBendFolder.TabIndex = 27
        Me.btnOpenBendFolder.Text = "Open Bend Folder"
        Me.btnOpenBendFolder.UseVisualStyleBackColor = true
        '
        'grpKfactor
        '
        Me.grpKfactor.Controls.Add(Me.DataGridView2)
        Me.grpKfactor.Location = New System.Drawing.Point(10, 7)
        Me.grpKfactor.Name = "grpKfactor"
        Me.grpKfactor.Size = New System.Drawing.Size(353, 334)
        Me.grpKfactor.TabIndex = 26
        Me.grpKfactor.TabStop = false
        Me.grpKfactor.Text = "Linear k-factor (Read Only)"
        '
        'DataGridView2
        '
        Me.DataGridView2.AllowUserToOrderColumns = true
        Me.DataGridView2.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.DataGridView2.AutoSizeRowsMode = System.Windows.Forms.DataGridViewAutoSizeRowsMode.AllCells
        Me.DataGridView2.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.DataGridView2.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DataGridView2.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.kfactorName, Me.kfactorValue})
        Me.DataGridView2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DataGridView2.Location = New System.Drawing.Point(3, 16)
        Me.DataGridView2.MultiSelect = false
        Me.DataGridView2.Name = "DataGridView2"
        Me.DataGridView2.ReadOnly = true
        Me.DataGridView2.RowHeadersWidth = 30
        Me.DataGridView2.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        Me.DataGridView2.RowTemplate.Height = 18
        Me.DataGridView2.RowTemplate.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.DataGridView2.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.DataGridView2.Size = New System.Drawing.Size(347, 315)
        Me.DataGridView2.TabIndex = 18
        '
        'kfactorName
        '
        Me.kfactorName.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        Me.kfactorName.FillWeight = 111.9289!
        Me.kfactorName.HeaderText = "Name"
        Me.kfactorName.Name = "kfactorName"
        Me.kfactorName.ReadOnly = true
        '
        'kfactorValue
        '
        Me.kfactorValue.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.None
        Me.kfactorValue.FillWeight = 38.07107!
        Me.kfactorValue.HeaderText = "Value"
        Me.kfactorValue.MinimumWidth = 120
        Me.kfactorValue.Name = "kfactorValue"
        Me.kfactorValue.ReadOnly = true
        Me.kfactorValue.Width = 120
        '
        'TabPage2
        '
        Me.TabPage2.Controls.Add(Me.grpPrintQtyPDF)
        Me.TabPage2.Controls.Add(Me.grpApprenticePrint)
        Me.TabPage2.Controls.Add(Me.grpPlotStamp)
        Me.TabPage2.Controls.Add(Me.grpFolderStructurePDF)
        Me.TabPage2.Controls.Add(Me.GroupBox9)
        Me.TabPage2.Controls.Add(Me.GroupBox8)
        Me.TabPage2.Controls.Add(Me.GroupBox3)
        Me.TabPage2.Location = New System.Drawing.Point(4, 40)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage2.Size = New System.Drawing.Size(604, 382)
        Me.TabPage2.TabIndex = 2
        Me.TabPage2.Text = "PDF"
        Me.TabPage2.UseVisualStyleBackColor = true
        '
        'grpPrintQtyPDF
        '
        Me.grpPrintQtyPDF.Controls.Add(Me.btnPrintQtySettings)
        Me.grpPrintQtyPDF.Controls.Add(Me.chkPrintQTYonPDF)
        Me.grpPrintQtyPDF.Location = New System.Drawing.Point(225, 178)
        Me.grpPrintQtyPDF.Name = "grpPrintQtyPDF"
        Me.grpPrintQtyPDF.Size = New System.Drawing.Size(166, 52)
        Me.grpPrintQtyPDF.TabIndex = 76
        Me.grpPrintQtyPDF.TabStop = false
        Me.grpPrintQtyPDF.Text = "Misc"
        Me.grpPrintQtyPDF.Visible = false
        '
        'btnPrintQtySettings
        '
        Me.btnPrintQtySettings.Location = New System.Drawing.Point(129, 18)
        Me.btnPrintQtySettings.Name = "btnPrintQtySettings"
        Me.btnPrintQtySettings.Size = New System.Drawing.Size(23, 23)
        Me.btnPrintQtySettings.TabIndex = 80
        Me.btnPrintQtySettings.UseVisualStyleBackColor = true
        '
        'chkPrintQTYonPDF
        '
        Me.chkPrintQTYonPDF.AutoSize = true
        Me.chkPrintQTYonPDF.Location = New System.Drawing.Point(13, 24)
        Me.chkPrintQTYonPDF.Name = "chkPrintQTYonPDF"
        Me.chkPrintQTYonPDF.Size = New System.Drawing.Size(105, 17)
        Me.chkPrintQTYonPDF.TabIndex = 29
        Me.chkPrintQTYonPDF.Text = "Print Qty on PDF"
        Me.chkPrintQTYonPDF.UseVisualStyleBackColor = true
        '
        'grpApprenticePrint
        '
        Me.grpApprenticePrint.Controls.Add(Me.btnBrowse)
        Me.grpApprenticePrint.Controls.Add(Me.txtApprenticePDF)
        Me.grpApprenticePrint.Controls.Add(Me.Label15)
        Me.grpApprenticePrint.Controls.Add(Me.Label14)
        Me.grpApprenticePrint.Controls.Add(Me.cboPrinter)
        Me.grpApprenticePrint.Location = New System.Drawing.Point(225, 93)
        Me.grpApprenticePrint.Name = "grpApprenticePrint"
        Me.grpApprenticePrint.Size = New System.Drawing.Size(376, 79)
        Me.grpApprenticePrint.TabIndex = 75
        Me.grpApprenticePrint.TabStop = false
        Me.grpApprenticePrint.Text = "Apprentice Print"
        Me.grpApprenticePrint.Visible = false
        '
        'btnBrowse
        '
        Me.btnBrowse.Location = New System.Drawing.Point(347, 40)
        Me.btnBrowse.Name = "btnBrowse"
        Me.btnBrowse.Size = New System.Drawing.Size(23, 23)
        Me.btnBrowse.TabIndex = 79
        Me.btnBrowse.UseVisualStyleBackColor = true
        '
        'txtApprenticePDF
        '
        Me.txtApprenticePDF.Location = New System.Drawing.Point(173, 43)
        Me.txtApprenticePDF.Name = "txtApprenticePDF"
        Me.txtApprenticePDF.Size = New System.Drawing.Size(161, 20)
        Me.txtApprenticePDF.TabIndex = 78
        '
        'Label15
        '
        Me.Label15.AutoSize = true
        Me.Label15.Location = New System.Drawing.Point(170, 24)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(74, 13)
        Me.Label15.TabIndex = 77
        Me.Label15.Text = "Output Folder:"
        '
        'Label14
        '
        Me.Label14.AutoSize = true
        Me.Label14.Location = New System.Drawing.Point(19, 24)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(64, 13)
        Me.Label14.TabIndex = 76
        Me.Label14.Text = "PDF Printer:"
        '
        'cboPrinter
        '
        Me.cboPrinter.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboPrinter.FormattingEnabled = true
        Me.cboPrinter.Location = New System.Drawing.Point(21, 43)
        Me.cboPrinter.Name = "cboPrinter"
        Me.cboPrinter.Size = New System.Drawing.Size(131, 21)
        Me.cboPrinter.TabIndex = 19
        '
        'grpPlotStamp
        '
        Me.grpPlotStamp.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left),System.Windows.Forms.AnchorStyles)
        Me.grpPlotStamp.Controls.Add(Me.chkPlotStamp)
        Me.grpPlotStamp.Enabled = false
        Me.grpPlotStamp.Location = New System.Drawing.Point(225, 276)
        Me.grpPlotStamp.Name = "grpPlotStamp"
        Me.grpPlotStamp.Size = New System.Drawing.Size(124, 50)
        Me.grpPlotStamp.TabIndex = 74
        Me.grpPlotStamp.TabStop = false
        Me.grpPlotStamp.Text = "Plot Stamp"
        Me.grpPlotStamp.Visible = false
        '
        'chkPlotStamp
        '
        Me.chkPlotStamp.AutoSize = true
        Me.chkPlotStamp.Location = New System.Drawing.Point(6, 19)
        Me.chkPlotStamp.Name = "chkPlotStamp"
        Me.chkPlotStamp.Size = New System.Drawing.Size(99, 17)
        Me.chkPlotStamp.TabIndex = 4
        Me.chkPlotStamp.Text = "Use Plot Stamp"
        Me.chkPlotStamp.UseVisualStyleBackColor = true
        '
        'grpFolderStructurePDF
        '
        Me.grpFolderStructurePDF.Controls.Add(Me.chkFolderStructurePDF1)
        Me.grpFolderStructurePDF.Controls.Add(Me.chkFolderStructurePDF2)
        Me.grpFolderStructurePDF.Enabled = false
        Me.grpFolderStructurePDF.Location = New System.Drawing.Point(10, 207)
        Me.grpFolderStructurePDF.Name = "grpFolderStructurePDF"
        Me.grpFolderStructurePDF.Size = New System.Drawing.Size(209, 76)
        Me.grpFolderStructurePDF.TabIndex = 31
        Me.grpFolderStructurePDF.TabStop = false
        Me.grpFolderStructurePDF.Text = "Folder Structure"
        '
        'chkFolderStructurePDF1
        '
        Me.chkFolderStructurePDF1.AutoSize = true
        Me.chkFolderStructurePDF1.Location = New System.Drawing.Point(21, 21)
        Me.chkFolderStructurePDF1.Name = "chkFolderStructurePDF1"
        Me.chkFolderStructurePDF1.Size = New System.Drawing.Size(130, 17)
        Me.chkFolderStructurePDF1.TabIndex = 0
        Me.chkFolderStructurePDF1.Text = "Sheet Metal Drawings"
        Me.chkFolderStructurePDF1.UseVisualStyleBackColor = true
        '
        'chkFolderStructurePDF2
        '
        Me.chkFolderStructurePDF2.AutoSize = true
        Me.chkFolderStructurePDF2.Location = New System.Drawing.Point(21, 44)
        Me.chkFolderStructurePDF2.Name = "chkFolderStructurePDF2"
        Me.chkFolderStructurePDF2.Size = New System.Drawing.Size(99, 17)
        Me.chkFolderStructurePDF2.TabIndex = 1
        Me.chkFolderStructurePDF2.Text = "Other Drawings"
        Me.chkFolderStructurePDF2.UseVisualStyleBackColor = true
        '
        'GroupBox9
        '
        Me.GroupBox9.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right),System.Windows.Forms.AnchorStyles)
        Me.GroupBox9.Controls.Add(Me.cboPropertyFieldPDF1)
        Me.GroupBox9.Controls.Add(Me.chkFileNamePDF)
        Me.GroupBox9.Controls.Add(Me.Label22)
        Me.GroupBox9.Location = New System.Drawing.Point(225, 8)
        Me.GroupBox9.Name = "GroupBox9"
        Me.GroupBox9.Size = New System.Drawing.Size(375, 79)
        Me.GroupBox9.TabIndex = 29
        Me.GroupBox9.TabStop = false
        Me.GroupBox9.Text = "File Naming"
        '
        'cboPropertyFieldPDF1
        '
        Me.cboPropertyFieldPDF1.Enabled = false
        Me.cboPropertyFieldPDF1.FormattingEnabled = true
        Me.cboPropertyFieldPDF1.Location = New System.Drawing.Point(80, 48)
        Me.cboPropertyFieldPDF1.Name = "cboPropertyFieldPDF1"
        Me.cboPropertyFieldPDF1.Size = New System.Drawing.Size(177, 21)
        Me.cboPropertyFieldPDF1.TabIndex = 26
        '
        'chkFileNamePDF
        '
        Me.chkFileNamePDF.AutoSize = true
        Me.chkFileNamePDF.Location = New System.Drawing.Point(13, 24)
        Me.chkFileNamePDF.Name = "chkFileNamePDF"
        Me.chkFileNamePDF.Size = New System.Drawing.Size(137, 17)
        Me.chkFileNamePDF.TabIndex = 28
        Me.chkFileNamePDF.Text = "Enable extra iProperties"
        Me.chkFileNamePDF.UseVisualStyleBackColor = true
        '
        'Label22
        '
        Me.Label22.Location = New System.Drawing.Point(10, 47)
        Me.Label22.Name = "Label22"
        Me.Label22.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label22.Size = New System.Drawing.Size(64, 20)
        Me.Label22.TabIndex = 27
        Me.Label22.Text = "iProperty:"
        Me.Label22.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'GroupBox8
        '
        Me.GroupBox8.Controls.Add(Me.chkPDFColors)
        Me.GroupBox8.Controls.Add(Me.Label3)
        Me.GroupBox8.Controls.Add(Me.chkPDFLineWeights)
        Me.GroupBox8.Controls.Add(Me.cboPDFResolution)
        Me.GroupBox8.Location = New System.Drawing.Point(10, 7)
        Me.GroupBox8.Name = "GroupBox8"
        Me.GroupBox8.Size = New System.Drawing.Size(209, 124)
        Me.GroupBox8.TabIndex = 28
        Me.GroupBox8.TabStop = false
        Me.GroupBox8.Text = "General"
        '
        'chkPDFColors
        '
        Me.chkPDFColors.AutoSize = true
        Me.chkPDFColors.Location = New System.Drawing.Point(21, 21)
        Me.chkPDFColors.Name = "chkPDFColors"
        Me.chkPDFColors.Size = New System.Drawing.Size(111, 17)
        Me.chkPDFColors.TabIndex = 0
        Me.chkPDFColors.Text = "All colors as black"
        Me.chkPDFColors.UseVisualStyleBackColor = true
        '
        'Label3
        '
        Me.Label3.AutoSize = true
        Me.Label3.Location = New System.Drawing.Point(19, 69)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(89, 13)
        Me.Label3.TabIndex = 3
        Me.Label3.Text = "Vector resolution:"
        '
        'chkPDFLineWeights
        '
        Me.chkPDFLineWeights.AutoSize = true
        Me.chkPDFLineWeights.Location = New System.Drawing.Point(21, 44)
        Me.chkPDFLineWeights.Name = "chkPDFLineWeights"
        Me.chkPDFLineWeights.Size = New System.Drawing.Size(156, 17)
        Me.chkPDFLineWeights.TabIndex = 1
        Me.chkPDFLineWeights.Text = "Remove object line weights"
        Me.chkPDFLineWeights.UseVisualStyleBackColor = true
        '
        'cboPDFResolution
        '
        Me.cboPDFResolution.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboPDFResolution.FormattingEnabled = true
        Me.cboPDFResolution.Items.AddRange(New Object() {"150 DPI", "200 DPI", "300 DPI", "400 DPI", "600 DPI", "720 DPI", "1200 DPI", "2400 DPI", "4800 DPI"})
        Me.cboPDFResolution.Location = New System.Drawing.Point(21, 89)
        Me.cboPDFResolution.Name = "cboPDFResolution"
        Me.cboPDFResolution.Size = New System.Drawing.Size(129, 21)
        Me.cboPDFResolution.TabIndex = 2
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.rbnPDFCurrentSheet)
        Me.GroupBox3.Controls.Add(Me.rbnPDFAllSheets)
        Me.GroupBox3.Location = New System.Drawing.Point(10, 136)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(209, 65)
        Me.GroupBox3.TabIndex = 27
        Me.GroupBox3.TabStop = false
        Me.GroupBox3.Text = "Print Range"
        '
        'rbnPDFCurrentSheet
        '
        Me.rbnPDFCurrentSheet.AutoSize = true
        Me.rbnPDFCurrentSheet.Checked = true
        Me.rbnPDFCurrentSheet.Location = New System.Drawing.Point(19, 19)
        Me.rbnPDFCurrentSheet.Name = "rbnPDFCurrentSheet"
        Me.rbnPDFCurrentSheet.Size = New System.Drawing.Size(88, 17)
        Me.rbnPDFCurrentSheet.TabIndex = 22
        Me.rbnPDFCurrentSheet.TabStop = true
        Me.rbnPDFCurrentSheet.Text = "Current sheet"
        Me.rbnPDFCurrentSheet.UseVisualStyleBackColor = true
        '
        'rbnPDFAllSheets
        '
        Me.rbnPDFAllSheets.AutoSize = true
        Me.rbnPDFAllSheets.Location = New System.Drawing.Point(19, 42)
        Me.rbnPDFAllSheets.Name = "rbnPDFAllSheets"
        Me.rbnPDFAllSheets.Size = New System.Drawing.Size(70, 17)
        Me.rbnPDFAllSheets.TabIndex = 23
        Me.rbnPDFAllSheets.Text = "All sheets"
        Me.rbnPDFAllSheets.UseVisualStyleBackColor = true
        '
        'TabPage3
        '
        Me.TabPage3.Controls.Add(Me.GroupBox5)
        Me.TabPage3.Controls.Add(Me.GroupBox4)
        Me.TabPage3.Location = New System.Drawing.Point(4, 40)
        Me.TabPage3.Name = "TabPage3"
        Me.TabPage3.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage3.Size = New System.Drawing.Size(604, 382)
        Me.TabPage3.TabIndex = 1
        Me.TabPage3.Text = "Extents"
        Me.TabPage3.UseVisualStyleBackColor = true
        '
        'GroupBox5
        '
        Me.GroupBox5.Controls.Add(Me.rbnFractional)
        Me.GroupBox5.Controls.Add(Me.cboExtendsDisplay)
        Me.GroupBox5.Controls.Add(Me.rbnDecimal)
        Me.GroupBox5.Controls.Add(Me.Label4)
        Me.GroupBox5.Location = New System.Drawing.Point(10, 124)
        Me.GroupBox5.Name = "GroupBox5"
        Me.GroupBox5.Size = New System.Drawing.Size(424, 86)
        Me.GroupBox5.TabIndex = 29
        Me.GroupBox5.TabStop = false
        Me.GroupBox5.Text = "Dimension Format"
        '
        'rbnFractional
        '
        Me.rbnFractional.AutoSize = true
        Me.rbnFractional.Location = New System.Drawing.Point(168, 50)
        Me.rbnFractional.Name = "rbnFractional"
        Me.rbnFractional.Size = New System.Drawing.Size(71, 17)
        Me.rbnFractional.TabIndex = 29
        Me.rbnFractional.TabStop = true
        Me.rbnFractional.Text = "Fractional"
        Me.rbnFractional.UseVisualStyleBackColor = true
        '
        'cboExtendsDisplay
        '
        Me.cboExtendsDisplay.AutoCompleteCustomSource.AddRange(New String() {"0", "1, 1", "2, 12"})
        Me.cboExtendsDisplay.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboExtendsDisplay.FormattingEnabled = true
        Me.cboExtendsDisplay.Items.AddRange(New Object() {"0", "1, 1", "2, 12"})
        Me.cboExtendsDisplay.Location = New System.Drawing.Point(18, 46)
        Me.cboExtendsDisplay.Name = "cboExtendsDisplay"
        Me.cboExtendsDisplay.Size = New System.Drawing.Size(121, 21)
        Me.cboExtendsDisplay.TabIndex = 26
        '
        'rbnDecimal
        '
        Me.rbnDecimal.AutoSize = true
        Me.rbnDecimal.Location = New System.Drawing.Point(168, 23)
        Me.rbnDecimal.Name = "rbnDecimal"
        Me.rbnDecimal.Size = New System.Drawing.Size(63, 17)
        Me.rbnDecimal.TabIndex = 28
        Me.rbnDecimal.TabStop = true
        Me.rbnDecimal.Text = "Decimal"
        Me.rbnDecimal.UseVisualStyleBackColor = true
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(15, 20)
        Me.Label4.Name = "Label4"
        Me.Label4.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label4.Size = New System.Drawing.Size(158, 20)
        Me.Label4.TabIndex = 27
        Me.Label4.Text = "Extents Display Precision:"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'GroupBox4
        '
        Me.GroupBox4.Controls.Add(Me.chkCreateExtends)
        Me.GroupBox4.Controls.Add(Me.Label2)
        Me.GroupBox4.Controls.Add(Me.txtExtendsExpression)
        Me.GroupBox4.Controls.Add(Me.Label1)
        Me.GroupBox4.Controls.Add(Me.cboPropertyField)
        Me.GroupBox4.Location = New System.Drawing.Point(10, 7)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.Size = New System.Drawing.Size(424, 111)
        Me.GroupBox4.TabIndex = 28
        Me.GroupBox4.TabStop = false
        Me.GroupBox4.Text = "Expression"
        '
        'chkCreateExtends
        '
        Me.chkCreateExtends.AutoSize = true
        Me.chkCreateExtends.Enabled = false
        Me.chkCreateExtends.Location = New System.Drawing.Point(119, 80)
        Me.chkCreateExtends.Name = "chkCreateExtends"
        Me.chkCreateExtends.Size = New System.Drawing.Size(176, 17)
        Me.chkCreateExtends.TabIndex = 30
        Me.chkCreateExtends.Text = "Create/update Extents on Save"
        Me.chkCreateExtends.UseVisualStyleBackColor = true
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(5, 20)
        Me.Label2.Name = "Label2"
        Me.Label2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label2.Size = New System.Drawing.Size(107, 20)
        Me.Label2.TabIndex = 25
        Me.Label2.Text = "iProperty:"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtExtendsExpression
        '
        Me.txtExtendsExpression.Location = New System.Drawing.Point(119, 46)
        Me.txtExtendsExpression.Name = "txtExtendsExpression"
        Me.txtExtendsExpression.Size = New System.Drawing.Size(221, 20)
        Me.txtExtendsExpression.TabIndex = 22
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(5, 45)
        Me.Label1.Name = "Label1"
        Me.Label1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label1.Size = New System.Drawing.Size(107, 20)
        Me.Label1.TabIndex = 23
        Me.Label1.Text = "Extents expression:"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'cboPropertyField
        '
        Me.cboPropertyField.FormattingEnabled = true
        Me.cboPropertyField.Location = New System.Drawing.Point(119, 19)
        Me.cboPropertyField.Name = "cboPropertyField"
        Me.cboPropertyField.Size = New System.Drawing.Size(221, 21)
        Me.cboPropertyField.TabIndex = 24
        '
        'TabPage4
        '
        Me.TabPage4.Controls.Add(Me.grpDrawingSheetMetal)
        Me.TabPage4.Controls.Add(Me.grpDrawingNonSheetMetal)
        Me.TabPage4.Controls.Add(Me.grpFindDrawings)
        Me.TabPage4.Controls.Add(Me.grpSetScale)
        Me.TabPage4.Controls.Add(Me.grpipropertyQtyField)
        Me.TabPage4.Location = New System.Drawing.Point(4, 40)
        Me.TabPage4.Name = "TabPage4"
        Me.TabPage4.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage4.Size = New System.Drawing.Size(604, 382)
        Me.TabPage4.TabIndex = 4
        Me.TabPage4.Text = "Drawings"
        Me.TabPage4.UseVisualStyleBackColor = true
        '
        'grpFindDrawings
        '
        Me.grpFindDrawings.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right),System.Windows.Forms.AnchorStyles)
        Me.grpFindDrawings.Controls.Add(Me.lblFindDrawings)
        Me.grpFindDrawings.Controls.Add(Me.chkFindDrawings)
        Me.grpFindDrawings.Location = New System.Drawing.Point(306, 241)
        Me.grpFindDrawings.Name = "grpFindDrawings"
        Me.grpFindDrawings.Size = New System.Drawing.Size(290, 83)
        Me.grpFindDrawings.TabIndex = 32
        Me.grpFindDrawings.TabStop = false
        Me.grpFindDrawings.Text = "Find Drawings"
        '
        'lblFindDrawings
        '
        Me.lblFindDrawings.AutoSize = true
        Me.lblFindDrawings.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.lblFindDrawings.Location = New System.Drawing.Point(12, 43)
        Me.lblFindDrawings.MaximumSize = New System.Drawing.Size(220, 39)
        Me.lblFindDrawings.Name = "lblFindDrawings"
        Me.lblFindDrawings.Size = New System.Drawing.Size(198, 26)
        Me.lblFindDrawings.TabIndex = 31
        Me.lblFindDrawings.Text = "Use this function if your drawings are not" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "in the same folder as your" &
    " ipt/iam files."
        '
        'chkFindDrawings
        '
        Me.chkFindDrawings.AutoSize = true
        Me.chkFindDrawings.Location = New System.Drawing.Point(13, 23)
        Me.chkFindDrawings.Name = "chkFindDrawings"
        Me.chkFindDrawings.Size = New System.Drawing.Size(137, 17)
        Me.chkFindDrawings.TabIndex = 30
        Me.chkFindDrawings.Text = "Search within all folders"
        Me.chkFindDrawings.UseVisualStyleBackColor = true
        '
        'grpSetScale
        '
        Me.grpSetScale.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right),System.Windows.Forms.AnchorStyles)
        Me.grpSetScale.Controls.Add(Me.cboPropertyScale)
        Me.grpSetScale.Controls.Add(Me.Label19)
        Me.grpSetScale.Controls.Add(Me.chkSetScale)
        Me.grpSetScale.Enabled = false
        Me.grpSetScale.Location = New System.Drawing.Point(6, 299)
        Me.grpSetScale.Name = "grpSetScale"
        Me.grpSetScale.Size = New System.Drawing.Size(294, 77)
        Me.grpSetScale.TabIndex = 31
        Me.grpSetScale.TabStop = false
        Me.grpSetScale.Text = "Scale"
        '
        'cboPropertyScale
        '
        Me.cboPropertyScale.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right),System.Windows.Forms.AnchorStyles)
        Me.cboPropertyScale.FormattingEnabled = true
        Me.cboPropertyScale.Location = New System.Drawing.Point(123, 41)
        Me.cboPropertyScale.Name = "cboPropertyScale"
        Me.cboPropertyScale.Size = New System.Drawing.Size(159, 21)
        Me.cboPropertyScale.TabIndex = 32
        '
        'Label19
        '
        Me.Label19.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right),System.Windows.Forms.AnchorStyles)
        Me.Label19.Location = New System.Drawing.Point(46, 42)
        Me.Label19.Name = "Label19"
        Me.Label19.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label19.Size = New System.Drawing.Size(57, 17)
        Me.Label19.TabIndex = 32
        Me.Label19.Text = "iProperty:"
        Me.Label19.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'chkSetScale
        '
        Me.chkSetScale.AutoSize = true
        Me.chkSetScale.Location = New System.Drawing.Point(6, 20)
        Me.chkSetScale.Name = "chkSetScale"
        Me.chkSetScale.Size = New System.Drawing.Size(168, 17)
        Me.chkSetScale.TabIndex = 32
        Me.chkSetScale.Text = "Create/update Scale on Save"
        Me.chkSetScale.UseVisualStyleBackColor = true
        '
        'grpipropertyQtyField
        '
        Me.grpipropertyQtyField.Controls.Add(Me.cboQtyPropertyField)
        Me.grpipropertyQtyField.Location = New System.Drawing.Point(10, 241)
        Me.grpipropertyQtyField.Name = "grpipropertyQtyField"
        Me.grpipropertyQtyField.Size = New System.Drawing.Size(290, 52)
        Me.grpipropertyQtyField.TabIndex = 28
        Me.grpipropertyQtyField.TabStop = false
        Me.grpipropertyQtyField.Text = "iProperty Qty field"
        '
        'cboQtyPropertyField
        '
        Me.cboQtyPropertyField.FormattingEnabled = true
        Me.cboQtyPropertyField.Location = New System.Drawing.Point(6, 19)
        Me.cboQtyPropertyField.Name = "cboQtyPropertyField"
        Me.cboQtyPropertyField.Size = New System.Drawing.Size(200, 21)
        Me.cboQtyPropertyField.TabIndex = 27
        '
        'TabPage8
        '
        Me.TabPage8.Controls.Add(Me.GroupBox6)
        Me.TabPage8.Controls.Add(Me.grpWorkCenters)
        Me.TabPage8.Location = New System.Drawing.Point(4, 40)
        Me.TabPage8.Name = "TabPage8"
        Me.TabPage8.Size = New System.Drawing.Size(604, 382)
        Me.TabPage8.TabIndex = 8
        Me.TabPage8.Text = "Work Centers"
        Me.TabPage8.UseVisualStyleBackColor = true
        '
        'GroupBox6
        '
        Me.GroupBox6.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right),System.Windows.Forms.AnchorStyles)
        Me.GroupBox6.Controls.Add(Me.Label6)
        Me.GroupBox6.Controls.Add(Me.Label5)
        Me.GroupBox6.Controls.Add(Me.cboJobNumberQty)
        Me.GroupBox6.Controls.Add(Me.cboJobNumber)
        Me.GroupBox6.Location = New System.Drawing.Point(10, 312)
        Me.GroupBox6.Name = "GroupBox6"
        Me.GroupBox6.Size = New System.Drawing.Size(582, 58)
        Me.GroupBox6.TabIndex = 29
        Me.GroupBox6.TabStop = false
        Me.GroupBox6.Text = "Job Info iProperties"
        '
        'Label6
        '
        Me.Label6.Location = New System.Drawing.Point(221, 25)
        Me.Label6.Name = "Label6"
        Me.Label6.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label6.Size = New System.Drawing.Size(43, 20)
        Me.Label6.TabIndex = 35
        Me.Label6.Text = "Qty"
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label5
        '
        Me.Label5.Location = New System.Drawing.Point(6, 23)
        Me.Label5.Name = "Label5"
        Me.Label5.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label5.Size = New System.Drawing.Size(80, 20)
        Me.Label5.TabIndex = 34
        Me.Label5.Text = "Job Number"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'cboJobNumberQty
        '
        Me.cboJobNumberQty.FormattingEnabled = true
        Me.cboJobNumberQty.Location = New System.Drawing.Point(270, 24)
        Me.cboJobNumberQty.Name = "cboJobNumberQty"
        Me.cboJobNumberQty.Size = New System.Drawing.Size(106, 21)
        Me.cboJobNumberQty.TabIndex = 29
        '
        'cboJobNumber
        '
        Me.cboJobNumber.FormattingEnabled = true
        Me.cboJobNumber.Location = New System.Drawing.Point(92, 23)
        Me.cboJobNumber.Name = "cboJobNumber"
        Me.cboJobNumber.Size = New System.Drawing.Size(107, 21)
        Me.cboJobNumber.TabIndex = 28
        '
        'grpWorkCenters
        '
        Me.grpWorkCenters.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right),System.Windows.Forms.AnchorStyles)
        Me.grpWorkCenters.Controls.Add(Me.dgvWorkCenters)
        Me.grpWorkCenters.Location = New System.Drawing.Point(10, 7)
        Me.grpWorkCenters.Name = "grpWorkCenters"
        Me.grpWorkCenters.Size = New System.Drawing.Size(582, 290)
        Me.grpWorkCenters.TabIndex = 27
        Me.grpWorkCenters.TabStop = false
        Me.grpWorkCenters.Text = "Work Centers (Read Only)"
        '
        'dgvWorkCenters
        '
        Me.dgvWorkCenters.AllowUserToOrderColumns = true
        Me.dgvWorkCenters.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.dgvWorkCenters.AutoSizeRowsMode = System.Windows.Forms.DataGridViewAutoSizeRowsMode.AllCells
        Me.dgvWorkCenters.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.dgvWorkCenters.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvWorkCenters.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.Column1, Me.dgvWorkCentersColumn1, Me.dgvWorkCentersColumn2, Me.dgvWorkCentersColumn3, Me.dgvWorkCentersColumn4})
        Me.dgvWorkCenters.Dock = System.Windows.Forms.DockStyle.Fill
        Me.dgvWorkCenters.Location = New System.Drawing.Point(3, 16)
        Me.dgvWorkCenters.MultiSelect = false
        Me.dgvWorkCenters.Name = "dgvWorkCenters"
        Me.dgvWorkCenters.RowHeadersWidth = 30
        Me.dgvWorkCenters.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        Me.dgvWorkCenters.RowTemplate.Height = 18
        Me.dgvWorkCenters.RowTemplate.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.dgvWorkCenters.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.dgvWorkCenters.Size = New System.Drawing.Size(576, 271)
        Me.dgvWorkCenters.TabIndex = 18
        '
        'Column1
        '
        Me.Column1.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.ColumnHeader
        Me.Column1.HeaderText = "Default"
        Me.Column1.Name = "Column1"
        Me.Column1.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.Column1.Width = 47
        '
        'dgvWorkCentersColumn1
        '
        Me.dgvWorkCentersColumn1.HeaderText = "Name"
        Me.dgvWorkCentersColumn1.MinimumWidth = 120
        Me.dgvWorkCentersColumn1.Name = "dgvWorkCentersColumn1"
        '
        'dgvWorkCentersColumn2
        '
        Me.dgvWorkCentersColumn2.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.None
        Me.dgvWorkCentersColumn2.FillWeight = 38.07107!
        Me.dgvWorkCentersColumn2.HeaderText = "iProperty"
        Me.dgvWorkCentersColumn2.MinimumWidth = 150
        Me.dgvWorkCentersColumn2.Name = "dgvWorkCentersColumn2"
        Me.dgvWorkCentersColumn2.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.dgvWorkCentersColumn2.Width = 150
        '
        'dgvWorkCentersColumn3
        '
        Me.dgvWorkCentersColumn3.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        Me.dgvWorkCentersColumn3.FillWeight = 150.0!
        Me.dgvWorkCentersColumn3.HeaderText = "Value"
        Me.dgvWorkCentersColumn3.MinimumWidth = 150
        Me.dgvWorkCentersColumn3.Name = "dgvWorkCentersColumn3"
        Me.dgvWorkCentersColumn3.ReadOnly = true
        '
        'dgvWorkCentersColumn4
        '
        Me.dgvWorkCentersColumn4.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.ColumnHeader
        Me.dgvWorkCentersColumn4.HeaderText = "Layout"
        Me.dgvWorkCentersColumn4.Items.AddRange(New Object() {"1", "2"})
        Me.dgvWorkCentersColumn4.Name = "dgvWorkCentersColumn4"
        Me.dgvWorkCentersColumn4.Width = 45
        '
        'TabPage9
        '
        Me.TabPage9.Controls.Add(Me.GroupBox10)
        Me.TabPage9.Controls.Add(Me.Label20)
        Me.TabPage9.Controls.Add(Me.grpFolderStructureSTEP)
        Me.TabPage9.Controls.Add(Me.GroupBox7)
        Me.TabPage9.Location = New System.Drawing.Point(4, 40)
        Me.TabPage9.Name = "TabPage9"
        Me.TabPage9.Size = New System.Drawing.Size(604, 382)
        Me.TabPage9.TabIndex = 9
        Me.TabPage9.Text = "STEP File Naming"
        Me.TabPage9.UseVisualStyleBackColor = true
        '
        'GroupBox10
        '
        Me.GroupBox10.Controls.Add(Me.chkInsertSTEP2link)
        Me.GroupBox10.Location = New System.Drawing.Point(282, 110)
        Me.GroupBox10.Name = "GroupBox10"
        Me.GroupBox10.Size = New System.Drawing.Size(318, 50)
        Me.GroupBox10.TabIndex = 40
        Me.GroupBox10.TabStop = false
        Me.GroupBox10.Text = "Insert File Name on Export"
        '
        'chkInsertSTEP2link
        '
        Me.chkInsertSTEP2link.AutoSize = true
        Me.chkInsertSTEP2link.Location = New System.Drawing.Point(26, 18)
        Me.chkInsertSTEP2link.Name = "chkInsertSTEP2link"
        Me.chkInsertSTEP2link.Size = New System.Drawing.Size(116, 17)
        Me.chkInsertSTEP2link.TabIndex = 39
        Me.chkInsertSTEP2link.Text = "Insert STEP as link"
        Me.chkInsertSTEP2link.UseVisualStyleBackColor = true
        '
        'Label20
        '
        Me.Label20.BackColor = System.Drawing.Color.LightSalmon
        Me.Label20.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label20.Font = New System.Drawing.Font("Microsoft Sans Serif", 12!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.Label20.Location = New System.Drawing.Point(280, 163)
        Me.Label20.Name = "Label20"
        Me.Label20.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label20.Size = New System.Drawing.Size(320, 78)
        Me.Label20.TabIndex = 38
        Me.Label20.Text = "These settings are for non-sheet metal files!"
        Me.Label20.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'grpFolderStructureSTEP
        '
        Me.grpFolderStructureSTEP.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right),System.Windows.Forms.AnchorStyles)
        Me.grpFolderStructureSTEP.Controls.Add(Me.Label8)
        Me.grpFolderStructureSTEP.Controls.Add(Me.cboSubFolderSTEP)
        Me.grpFolderStructureSTEP.Controls.Add(Me.Label11)
        Me.grpFolderStructureSTEP.Controls.Add(Me.cboTopFolderSTEP)
        Me.grpFolderStructureSTEP.Controls.Add(Me.chkCreateFoldersSTEP)
        Me.grpFolderStructureSTEP.Enabled = false
        Me.grpFolderStructureSTEP.Location = New System.Drawing.Point(282, 7)
        Me.grpFolderStructureSTEP.Name = "grpFolderStructureSTEP"
        Me.grpFolderStructureSTEP.Size = New System.Drawing.Size(318, 97)
        Me.grpFolderStructureSTEP.TabIndex = 37
        Me.grpFolderStructureSTEP.TabStop = false
        Me.grpFolderStructureSTEP.Text = "Folder Structure"
        '
        'Label8
        '
        Me.Label8.Location = New System.Drawing.Point(6, 67)
        Me.Label8.Name = "Label8"
        Me.Label8.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label8.Size = New System.Drawing.Size(92, 20)
        Me.Label8.TabIndex = 36
        Me.Label8.Text = "Sub Folder"
        Me.Label8.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'cboSubFolderSTEP
        '
        Me.cboSubFolderSTEP.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboSubFolderSTEP.FormattingEnabled = true
        Me.cboSubFolderSTEP.Items.AddRange(New Object() {"Material", "Nothing"})
        Me.cboSubFolderSTEP.Location = New System.Drawing.Point(104, 66)
        Me.cboSubFolderSTEP.Name = "cboSubFolderSTEP"
        Me.cboSubFolderSTEP.Size = New System.Drawing.Size(123, 21)
        Me.cboSubFolderSTEP.TabIndex = 35
        '
        'Label11
        '
        Me.Label11.Location = New System.Drawing.Point(6, 40)
        Me.Label11.Name = "Label11"
        Me.Label11.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label11.Size = New System.Drawing.Size(92, 20)
        Me.Label11.TabIndex = 34
        Me.Label11.Text = "Top Folder"
        Me.Label11.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'cboTopFolderSTEP
        '
        Me.cboTopFolderSTEP.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboTopFolderSTEP.FormattingEnabled = true
        Me.cboTopFolderSTEP.Items.AddRange(New Object() {"Material", "Custom", "Stock number", "Nothing"})
        Me.cboTopFolderSTEP.Location = New System.Drawing.Point(104, 39)
        Me.cboTopFolderSTEP.Name = "cboTopFolderSTEP"
        Me.cboTopFolderSTEP.Size = New System.Drawing.Size(123, 21)
        Me.cboTopFolderSTEP.TabIndex = 21
        '
        'chkCreateFoldersSTEP
        '
        Me.chkCreateFoldersSTEP.AutoSize = true
        Me.chkCreateFoldersSTEP.Location = New System.Drawing.Point(26, 18)
        Me.chkCreateFoldersSTEP.Name = "chkCreateFoldersSTEP"
        Me.chkCreateFoldersSTEP.Size = New System.Drawing.Size(135, 17)
        Me.chkCreateFoldersSTEP.TabIndex = 20
        Me.chkCreateFoldersSTEP.Text = "Create Folder Structure"
        Me.chkCreateFoldersSTEP.UseVisualStyleBackColor = true
        '
        'GroupBox7
        '
        Me.GroupBox7.Controls.Add(Me.Label12)
        Me.GroupBox7.Controls.Add(Me.cboCustomSTEPname)
        Me.GroupBox7.Controls.Add(Me.txtSeparatorSTEP)
        Me.GroupBox7.Controls.Add(Me.Label13)
        Me.GroupBox7.Controls.Add(Me.btnMoveDown3)
        Me.GroupBox7.Controls.Add(Me.chkSTEPFileName)
        Me.GroupBox7.Controls.Add(Me.btnMoveUp3)
        Me.GroupBox7.Location = New System.Drawing.Point(10, 7)
        Me.GroupBox7.Name = "GroupBox7"
        Me.GroupBox7.Size = New System.Drawing.Size(264, 234)
        Me.GroupBox7.TabIndex = 36
        Me.GroupBox7.TabStop = false
        Me.GroupBox7.Text = "File Name"
        '
        'Label12
        '
        Me.Label12.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right),System.Windows.Forms.AnchorStyles)
        Me.Label12.Location = New System.Drawing.Point(167, 116)
        Me.Label12.Name = "Label12"
        Me.Label12.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label12.Size = New System.Drawing.Size(64, 18)
        Me.Label12.TabIndex = 30
        Me.Label12.Text = "iProperty"
        Me.Label12.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'cboCustomSTEPname
        '
        Me.cboCustomSTEPname.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right),System.Windows.Forms.AnchorStyles)
        Me.cboCustomSTEPname.Enabled = false
        Me.cboCustomSTEPname.FormattingEnabled = true
        Me.cboCustomSTEPname.Location = New System.Drawing.Point(159, 137)
        Me.cboCustomSTEPname.Name = "cboCustomSTEPname"
        Me.cboCustomSTEPname.Size = New System.Drawing.Size(92, 21)
        Me.cboCustomSTEPname.TabIndex = 29
        '
        'txtSeparatorSTEP
        '
        Me.txtSeparatorSTEP.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right),System.Windows.Forms.AnchorStyles)
        Me.txtSeparatorSTEP.Location = New System.Drawing.Point(227, 93)
        Me.txtSeparatorSTEP.Name = "txtSeparatorSTEP"
        Me.txtSeparatorSTEP.Size = New System.Drawing.Size(21, 20)
        Me.txtSeparatorSTEP.TabIndex = 27
        Me.txtSeparatorSTEP.Text = "_"
        '
        'Label13
        '
        Me.Label13.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right),System.Windows.Forms.AnchorStyles)
        Me.Label13.Location = New System.Drawing.Point(158, 93)
        Me.Label13.Name = "Label13"
        Me.Label13.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label13.Size = New System.Drawing.Size(64, 18)
        Me.Label13.TabIndex = 28
        Me.Label13.Text = "Delimiter"
        Me.Label13.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'btnMoveDown3
        '
        Me.btnMoveDown3.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnMoveDown3.Location = New System.Drawing.Point(167, 55)
        Me.btnMoveDown3.Name = "btnMoveDown3"
        Me.btnMoveDown3.Size = New System.Drawing.Size(84, 30)
        Me.btnMoveDown3.TabIndex = 7
        Me.btnMoveDown3.Text = "Down"
        Me.btnMoveDown3.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btnMoveDown3.UseVisualStyleBackColor = true
        '
        'chkSTEPFileName
        '
        Me.chkSTEPFileName.CheckOnClick = true
        Me.chkSTEPFileName.FormattingEnabled = true
        Me.chkSTEPFileName.Location = New System.Drawing.Point(6, 19)
        Me.chkSTEPFileName.Name = "chkSTEPFileName"
        Me.chkSTEPFileName.Size = New System.Drawing.Size(139, 139)
        Me.chkSTEPFileName.TabIndex = 6
        '
        'btnMoveUp3
        '
        Me.btnMoveUp3.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnMoveUp3.Location = New System.Drawing.Point(167, 19)
        Me.btnMoveUp3.Name = "btnMoveUp3"
        Me.btnMoveUp3.Size = New System.Drawing.Size(84, 30)
        Me.btnMoveUp3.TabIndex = 6
        Me.btnMoveUp3.Text = "Up"
        Me.btnMoveUp3.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btnMoveUp3.UseVisualStyleBackColor = true
        '
        'btnImportSettings
        '
        Me.btnImportSettings.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right),System.Windows.Forms.AnchorStyles)
        Me.btnImportSettings.Location = New System.Drawing.Point(184, 7)
        Me.btnImportSettings.Name = "btnImportSettings"
        Me.btnImportSettings.Size = New System.Drawing.Size(80, 30)
        Me.btnImportSettings.TabIndex = 9
        Me.btnImportSettings.Text = "Import..."
        Me.btnImportSettings.UseVisualStyleBackColor = true
        '
        'btnExportSettings
        '
        Me.btnExportSettings.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right),System.Windows.Forms.AnchorStyles)
        Me.btnExportSettings.Location = New System.Drawing.Point(270, 7)
        Me.btnExportSettings.Name = "btnExportSettings"
        Me.btnExportSettings.Size = New System.Drawing.Size(80, 30)
        Me.btnExportSettings.TabIndex = 10
        Me.btnExportSettings.Text = "Export..."
        Me.btnExportSettings.UseVisualStyleBackColor = true
        '
        'tt2
        '
        Me.tt2.AutoPopDelay = 500000
        Me.tt2.InitialDelay = 500
        Me.tt2.IsBalloon = true
        Me.tt2.ReshowDelay = 100
        Me.tt2.ShowAlways = true
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.btnCancelSettings)
        Me.Panel1.Controls.Add(Me.btnExportSettings)
        Me.Panel1.Controls.Add(Me.btnApplySettings)
        Me.Panel1.Controls.Add(Me.btnImportSettings)
        Me.Panel1.Controls.Add(Me.btnOkSettings)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel1.Location = New System.Drawing.Point(0, 458)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(621, 47)
        Me.Panel1.TabIndex = 11
        '
        'grpDrawingNonSheetMetal
        '
        Me.grpDrawingNonSheetMetal.Controls.Add(Me.Label32)
        Me.grpDrawingNonSheetMetal.Controls.Add(Me.cboDrawingConfig2)
        Me.grpDrawingNonSheetMetal.Controls.Add(Me.Label33)
        Me.grpDrawingNonSheetMetal.Controls.Add(Me.cboDrawingTemplates2)
        Me.grpDrawingNonSheetMetal.Location = New System.Drawing.Point(306, 7)
        Me.grpDrawingNonSheetMetal.Name = "grpDrawingNonSheetMetal"
        Me.grpDrawingNonSheetMetal.Size = New System.Drawing.Size(290, 228)
        Me.grpDrawingNonSheetMetal.TabIndex = 34
        Me.grpDrawingNonSheetMetal.TabStop = false
        Me.grpDrawingNonSheetMetal.Text = "Non Sheet Metal"
        '
        'Label32
        '
        Me.Label32.AutoSize = true
        Me.Label32.Location = New System.Drawing.Point(22, 81)
        Me.Label32.Name = "Label32"
        Me.Label32.Size = New System.Drawing.Size(69, 13)
        Me.Label32.TabIndex = 35
        Me.Label32.Text = "Configuration"
        '
        'cboDrawingConfig2
        '
        Me.cboDrawingConfig2.AutoCompleteCustomSource.AddRange(New String() {"Sheet Metal Parts", "All Parts", "All Parts (no Sheet Metal)", "Library Parts", "Sheet Metal iParts"})
        Me.cboDrawingConfig2.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboDrawingConfig2.FormattingEnabled = true
        Me.cboDrawingConfig2.Location = New System.Drawing.Point(19, 101)
        Me.cboDrawingConfig2.Name = "cboDrawingConfig2"
        Me.cboDrawingConfig2.Size = New System.Drawing.Size(200, 21)
        Me.cboDrawingConfig2.TabIndex = 34
        '
        'Label33
        '
        Me.Label33.AutoSize = true
        Me.Label33.Location = New System.Drawing.Point(24, 26)
        Me.Label33.Name = "Label33"
        Me.Label33.Size = New System.Drawing.Size(51, 13)
        Me.Label33.TabIndex = 33
        Me.Label33.Text = "Template"
        '
        'cboDrawingTemplates2
        '
        Me.cboDrawingTemplates2.AutoCompleteCustomSource.AddRange(New String() {"Sheet Metal Parts", "All Parts", "All Parts (no Sheet Metal)", "Library Parts", "Sheet Metal iParts"})
        Me.cboDrawingTemplates2.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboDrawingTemplates2.FormattingEnabled = true
        Me.cboDrawingTemplates2.Location = New System.Drawing.Point(21, 46)
        Me.cboDrawingTemplates2.Name = "cboDrawingTemplates2"
        Me.cboDrawingTemplates2.Size = New System.Drawing.Size(200, 21)
        Me.cboDrawingTemplates2.TabIndex = 32
        '
        'grpDrawingSheetMetal
        '
        Me.grpDrawingSheetMetal.Controls.Add(Me.Label31)
        Me.grpDrawingSheetMetal.Controls.Add(Me.cboDrawingConfig1)
        Me.grpDrawingSheetMetal.Controls.Add(Me.Label9)
        Me.grpDrawingSheetMetal.Controls.Add(Me.chkCreateBendLines)
        Me.grpDrawingSheetMetal.Controls.Add(Me.txtInsertSheetMetalPartsList)
        Me.grpDrawingSheetMetal.Controls.Add(Me.chkInsertSheetMetalPartsList)
        Me.grpDrawingSheetMetal.Controls.Add(Me.Label34)
        Me.grpDrawingSheetMetal.Controls.Add(Me.cboDrawingTemplates1)
        Me.grpDrawingSheetMetal.Location = New System.Drawing.Point(10, 7)
        Me.grpDrawingSheetMetal.Name = "grpDrawingSheetMetal"
        Me.grpDrawingSheetMetal.Size = New System.Drawing.Size(290, 228)
        Me.grpDrawingSheetMetal.TabIndex = 35
        Me.grpDrawingSheetMetal.TabStop = false
        Me.grpDrawingSheetMetal.Text = "Sheet Metal"
        '
        'Label31
        '
        Me.Label31.AutoSize = true
        Me.Label31.Location = New System.Drawing.Point(22, 81)
        Me.Label31.Name = "Label31"
        Me.Label31.Size = New System.Drawing.Size(69, 13)
        Me.Label31.TabIndex = 31
        Me.Label31.Text = "Configuration"
        '
        'cboDrawingConfig1
        '
        Me.cboDrawingConfig1.AutoCompleteCustomSource.AddRange(New String() {"Sheet Metal Parts", "All Parts", "All Parts (no Sheet Metal)", "Library Parts", "Sheet Metal iParts"})
        Me.cboDrawingConfig1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboDrawingConfig1.FormattingEnabled = true
        Me.cboDrawingConfig1.Location = New System.Drawing.Point(19, 101)
        Me.cboDrawingConfig1.Name = "cboDrawingConfig1"
        Me.cboDrawingConfig1.Size = New System.Drawing.Size(200, 21)
        Me.cboDrawingConfig1.TabIndex = 30
        '
        'Label9
        '
        Me.Label9.Location = New System.Drawing.Point(27, 186)
        Me.Label9.Name = "Label9"
        Me.Label9.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label9.Size = New System.Drawing.Size(58, 17)
        Me.Label9.TabIndex = 27
        Me.Label9.Text = "Name:"
        Me.Label9.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'chkCreateBendLines
        '
        Me.chkCreateBendLines.AutoSize = true
        Me.chkCreateBendLines.Location = New System.Drawing.Point(21, 141)
        Me.chkCreateBendLines.Name = "chkCreateBendLines"
        Me.chkCreateBendLines.Size = New System.Drawing.Size(116, 17)
        Me.chkCreateBendLines.TabIndex = 29
        Me.chkCreateBendLines.Text = "Create Bend Notes"
        Me.chkCreateBendLines.UseVisualStyleBackColor = true
        '
        'txtInsertSheetMetalPartsList
        '
        Me.txtInsertSheetMetalPartsList.Enabled = false
        Me.txtInsertSheetMetalPartsList.Location = New System.Drawing.Point(85, 186)
        Me.txtInsertSheetMetalPartsList.Name = "txtInsertSheetMetalPartsList"
        Me.txtInsertSheetMetalPartsList.Size = New System.Drawing.Size(136, 20)
        Me.txtInsertSheetMetalPartsList.TabIndex = 26
        '
        'chkInsertSheetMetalPartsList
        '
        Me.chkInsertSheetMetalPartsList.AutoSize = true
        Me.chkInsertSheetMetalPartsList.Location = New System.Drawing.Point(21, 164)
        Me.chkInsertSheetMetalPartsList.Name = "chkInsertSheetMetalPartsList"
        Me.chkInsertSheetMetalPartsList.Size = New System.Drawing.Size(93, 17)
        Me.chkInsertSheetMetalPartsList.TabIndex = 25
        Me.chkInsertSheetMetalPartsList.Text = "Insert Part List"
        Me.chkInsertSheetMetalPartsList.UseVisualStyleBackColor = true
        '
        'Label34
        '
        Me.Label34.AutoSize = true
        Me.Label34.Location = New System.Drawing.Point(24, 26)
        Me.Label34.Name = "Label34"
        Me.Label34.Size = New System.Drawing.Size(51, 13)
        Me.Label34.TabIndex = 23
        Me.Label34.Text = "Template"
        '
        'cboDrawingTemplates1
        '
        Me.cboDrawingTemplates1.AutoCompleteCustomSource.AddRange(New String() {"Sheet Metal Parts", "All Parts", "All Parts (no Sheet Metal)", "Library Parts", "Sheet Metal iParts"})
        Me.cboDrawingTemplates1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboDrawingTemplates1.FormattingEnabled = true
        Me.cboDrawingTemplates1.Location = New System.Drawing.Point(21, 46)
        Me.cboDrawingTemplates1.Name = "cboDrawingTemplates1"
        Me.cboDrawingTemplates1.Size = New System.Drawing.Size(200, 21)
        Me.cboDrawingTemplates1.TabIndex = 22
        '
        'frmSheetMetalSettings
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6!, 13!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(629, 505)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.TabControl1)
        Me.MaximizeBox = false
        Me.MaximumSize = New System.Drawing.Size(648, 544)
        Me.MinimizeBox = false
        Me.MinimumSize = New System.Drawing.Size(645, 544)
        Me.Name = "frmSheetMetalSettings"
        Me.Padding = New System.Windows.Forms.Padding(0, 0, 8, 0)
        Me.ShowInTaskbar = false
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Publish Tool Settings"
        Me.TopMost = true
        Me.TabControl1.ResumeLayout(false)
        Me.TabPage1.ResumeLayout(false)
        Me.GroupBox11.ResumeLayout(false)
        Me.GroupBox1.ResumeLayout(false)
        Me.grpLayerConfig.ResumeLayout(false)
        Me.grpLayers.ResumeLayout(false)
        CType(Me.dgvLayers,System.ComponentModel.ISupportInitialize).EndInit
        Me.grpDWGformat.ResumeLayout(false)
        Me.grpSplineSim.ResumeLayout(false)
        CType(Me.picSpline,System.ComponentModel.ISupportInitialize).EndInit
        Me.grpDXFformat.ResumeLayout(false)
        Me.TabPage6.ResumeLayout(false)
        Me.grp1Tab6.ResumeLayout(false)
        Me.grp1Tab6.PerformLayout
        Me.grpFolderStructure.ResumeLayout(false)
        Me.grpFolderStructure.PerformLayout
        Me.grp2Tab6.ResumeLayout(false)
        Me.grp2Tab6.PerformLayout
        Me.TabPage7.ResumeLayout(false)
        Me.TabPage7.PerformLayout
        Me.grpPropertiesTextStyle.ResumeLayout(false)
        CType(Me.txtDXFsize,System.ComponentModel.ISupportInitialize).EndInit
        Me.grpPropertiesTextPosition.ResumeLayout(false)
        Me.grpPropertiesTextPosition.PerformLayout
        Me.grpPropertiesText.ResumeLayout(false)
        Me.grpPropertiesText.PerformLayout
        Me.grpBendProperties.ResumeLayout(false)
        Me.grpBendProperties.PerformLayout
        CType(Me.txtBendDXFsize,System.ComponentModel.ISupportInitialize).EndInit
        Me.GroupBox2.ResumeLayout(false)
        Me.GroupBox2.PerformLayout
        Me.pnlThreadHoles.ResumeLayout(false)
        Me.pnlThreadHoles.PerformLayout
        CType(Me.txtPercentsThreadHoles,System.ComponentModel.ISupportInitialize).EndInit
        CType(Me.txtDecreaseHoleSize,System.ComponentModel.ISupportInitialize).EndInit
        Me.pnlClearHoles.ResumeLayout(false)
        Me.pnlClearHoles.PerformLayout
        CType(Me.txtHolesMarkerSize,System.ComponentModel.ISupportInitialize).EndInit
        CType(Me.txtPercentsHoles,System.ComponentModel.ISupportInitialize).EndInit
        Me.TabPage5.ResumeLayout(false)
        Me.grpUnfoldCheck.ResumeLayout(false)
        Me.grpUnfoldCheck.PerformLayout
        Me.grpKfactor.ResumeLayout(false)
        CType(Me.DataGridView2,System.ComponentModel.ISupportInitialize).EndInit
        Me.TabPage2.ResumeLayout(false)
        Me.grpPrintQtyPDF.ResumeLayout(false)
        Me.grpPrintQtyPDF.PerformLayout
        Me.grpApprenticePrint.ResumeLayout(false)
        Me.grpApprenticePrint.PerformLayout
        Me.grpPlotStamp.ResumeLayout(false)
        Me.grpPlotStamp.PerformLayout
        Me.grpFolderStructurePDF.ResumeLayout(false)
        Me.grpFolderStructurePDF.PerformLayout
        Me.GroupBox9.ResumeLayout(false)
        Me.GroupBox9.PerformLayout
        Me.GroupBox8.ResumeLayout(false)
        Me.GroupBox8.PerformLayout
        Me.GroupBox3.ResumeLayout(false)
        Me.GroupBox3.PerformLayout
        Me.TabPage3.ResumeLayout(false)
        Me.GroupBox5.ResumeLayout(false)
        Me.GroupBox5.PerformLayout
        Me.GroupBox4.ResumeLayout(false)
        Me.GroupBox4.PerformLayout
        Me.TabPage4.ResumeLayout(false)
        Me.grpFindDrawings.ResumeLayout(false)
        Me.grpFindDrawings.PerformLayout
        Me.grpSetScale.ResumeLayout(false)
        Me.grpSetScale.PerformLayout
        Me.grpipropertyQtyField.ResumeLayout(false)
        Me.TabPage8.ResumeLayout(false)
        Me.GroupBox6.ResumeLayout(false)
        Me.grpWorkCenters.ResumeLayout(false)
        CType(Me.dgvWorkCenters,System.ComponentModel.ISupportInitialize).EndInit
        Me.TabPage9.ResumeLayout(false)
        Me.GroupBox10.ResumeLayout(false)
        Me.GroupBox10.PerformLayout
        Me.grpFolderStructureSTEP.ResumeLayout(false)
        Me.grpFolderStructureSTEP.PerformLayout
        Me.GroupBox7.ResumeLayout(false)
        Me.GroupBox7.PerformLayout
        Me.Panel1.ResumeLayout(false)
        Me.grpDrawingNonSheetMetal.ResumeLayout(false)
        Me.grpDrawingNonSheetMetal.PerformLayout
        Me.grpDrawingSheetMetal.ResumeLayout(false)
        Me.grpDrawingSheetMetal.PerformLayout
        Me.ResumeLayout(false)

End Sub

End Class
