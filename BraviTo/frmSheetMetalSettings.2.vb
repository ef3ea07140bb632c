' Fills the sheet-metal settings dialog with its starting values. The constructor reads the
' running Inventor session, the saved application settings, files under the active design project
' and a licence string, and copies their values into the form's controls. The licence string
' decides whether extra features are enabled or forced off and saved back. Property names from
' PropertiesList pass through the shared strProperties list into many combo boxes. Layer settings
' come from DXFlayers.xml and k-factor rows from Linear.csv, both in the project's data path.
' Event handlers are attached and the requested tab is selected only after the controls are
' filled.
Imports Autodesk.Inventor.Interop
Imports System.Runtime.InteropServices
Imports System.Drawing.Text
Imports System.IO
Imports MatPropDXF.DXFLib
Imports MatpropLib.CorelDRAWLib
Imports MatpropLib.XMLlib
Imports System.Xml
Imports System.Drawing.Printing
Imports BraviTo.LanguagesLib

Partial Public Class frmSheetMetalSettings
    Inherits System.Windows.Forms.Form
    Dim bExitFlag As Boolean = False
    ''' <summary>
    ''' Shared buffer that PropertiesList fills; the constructor reads it right after each
    ''' PropertiesList call to load property-name combo boxes.
    ''' </summary>
    Dim strProperties As New ArrayList
    Dim iProps As New Properties
    ''' <summary>
    ''' Late-bound language object; it is called as lng("text") to get the caption text for a key,
    ''' and it is set up from the language file chosen in the constructor.
    ''' </summary>
    Dim lng As Object = New LanguagesLib.Languages(My.Application.Info.DirectoryPath, "Languages")
    Dim bTrial As Boolean = False

    ''' <summary>
    ''' Passing False to UTF8Encoding means text written with this encoding carries no byte-order
    ''' mark.
    ''' </summary>
    Dim utf8WithoutBom As New System.Text.UTF8Encoding(False)

    ''' <summary>
    ''' SheetMetalLic must hold at least two characters, because both (0) and (1) are read: VB's Or
    ''' does not short-circuit. TabPageSelect is joined to "TabPage" to find the tab shown at the
    ''' end, so 4 selects "TabPage4".
    ''' </summary>
    Public Sub New(ByVal g_inventorApplication As Inventor.Application, ByVal SheetMetalLic As String, ByVal TabPageSelect As Integer)

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        IV = g_inventorApplication

        ' The first four characters of the display version become iVersion, which is later
        ' compared numerically with 2017 to decide whether 2018 file formats are offered.
        Dim RevisionId As String = IV.SoftwareVersion.DisplayVersion
        iVersion = RevisionId.Substring(0, 4)

        Me.Icon = My.Resources.LogoPT

        'SheetMetalDivider
        picSpline.Image = My.Resources.Spline.ToBitmap

        ' If the language file cannot be found or applied, the exception is swallowed and the
        ' controls keep their designer texts.
        Try
            Dim myLanguageFile As String = Nothing
            lng.FromLanguageName(iProps.GetTaalBestand(myLanguageFile, False))
            SetTextLanguages()
        Catch ex As Exception
        End Try

        'Check if license file is present checks for No license and Trial
        Dim strFolder As String = System.Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData).ToString & "\GalroroMD\Assemblies"

        ' A "1" in either of the first two characters enables the extra export options. Otherwise
        ' every option in the Else branch is forced to its restricted value and saved, so it also
        ' stays off outside this dialog.
        If SheetMetalLic(0) = "1" Or SheetMetalLic(1) = "1" Then
            bTrial = True
            chkCreateExtends.Enabled = True
            chkInsertBendInfo.Enabled = True
            chkDXFBendIndicator.Enabled = True
            If SheetMetalLic(2) = "1" Then
            End If
            chkLinkDXF.Enabled = True
            grpFolderStructure.Enabled = True
            grpFolderStructurePDF.Enabled = True
            grpFolderStructureSTEP.Enabled = True
            grpSplineSim.Enabled = True
            grpSetScale.Enabled = True
        Else
            ' Each setting is written only when it differs from the forced value; My.Settings.Save
            ' at the end persists them all at once.
            If My.Settings.CreateFolders = True Then My.Settings.CreateFolders = False
            If My.Settings.FolderStructurePDF1 = True Then My.Settings.FolderStructurePDF1 = False
            If My.Settings.FolderStructurePDF2 = True Then My.Settings.FolderStructurePDF2 = False
            If My.Settings.CreateFoldersSTEP = True Then My.Settings.CreateFoldersSTEP = False
            If My.Settings.UseSuffixFilenaming = False Then My.Settings.UseSuffixFilenaming = True
            If My.Settings.CreateExtends = True Then My.Settings.CreateExtends = False
            If My.Settings.InsertBendInfo = True Then My.Settings.InsertBendInfo = False
            If My.Settings.LinkDXF = True Then My.Settings.LinkDXF = False
            If My.Settings.SetScale = True Then My.Settings.SetScale = False
            If My.Settings.InsertBendInfo = True Then My.Settings.InsertBendInfo = False
            If My.Settings.BendIndicator = True Then My.Settings.BendIndicator = False
            If My.Settings.HolesCreateMarker = True Then My.Settings.HolesCreateMarker = False
            If My.Settings.HolesDecreaseSize = True Then My.Settings.HolesDecreaseSize = False
            If My.Settings.SuffixQty <> "pcs" Then My.Settings.SuffixQty = "pcs"
            My.Settings.Save()
        End If

        ' The PDF quantity-printing group appears only when itextsharp.dll is present in the
        ' shared Assemblies folder under common application data.
        If File.Exists(strFolder & "\itextsharp.dll") Then
            Me.grpPrintQtyPDF.Visible = True
            Me.btnPrintQtySettings.Image = My.Resources.Settings16.ToBitmap
        End If

        'Get revision info
        Dim fvi As FileVersionInfo = FileVersionInfo.GetVersionInfo(My.Application.Info.DirectoryPath & "\" & "BraviTo.dll")
        Dim currentRevision As String = fvi.FilePrivatePart

        ' DesignDataPath is joined directly to "Matprop\", so the layer file path relies on that
        ' path ending with a separator.
        oDesignProjectMgr = IV.DesignProjectManager
        oLayerXMLfile = oDesignProjectMgr.ActiveDesignProject.DesignDataPath & "Matprop\" & "DXFlayers.xml"

        chkSTEPFileName.Items.Clear()

        Dim strPropSTEP As String = My.Settings.FileNamingSTEP

        ' The STEP naming table comes from the stored naming string and is bound as the list's
        ' data source. Items show DisplayValue and carry HiddenValue, which the loop below
        ' compares.
        myTableSTEP = iProps.FindFileNamePropertiesSTEP(strPropSTEP)
        chkSTEPFileName.DataSource = myTableSTEP
        chkSTEPFileName.DisplayMember = "DisplayValue"
        chkSTEPFileName.ValueMember = "HiddenValue"

        'check original values
        For k As Integer = 0 To strPropSTEP.Length - 1 'value user file naming
            chkSTEPFileName.SetItemChecked(k, True)
        Next

        ' The custom STEP name box is usable only while the item whose hidden value is 5 is
        ' checked.
        For j As Integer = 0 To chkSTEPFileName.Items.Count - 1
            If chkSTEPFileName.Items(j)(chkSTEPFileName.ValueMember) = 5 Then
                If chkSTEPFileName.GetItemCheckState(j) = CheckState.Checked Then
                    cboCustomSTEPname.Enabled = True
                Else
                    cboCustomSTEPname.Enabled = False
                End If
            End If
        Next

        txtSeparatorSTEP.Text = My.Settings.FileNameSeparatorSTEP

        chkCreateFoldersSTEP.Checked = My.Settings.CreateFoldersSTEP

        Me.cboTopFolderSTEP.SelectedItem = My.Settings.TopFolder2
        Me.cboSubFolderSTEP.SelectedItem = My.Settings.SubFolder2


        'check if dxf or dwg created from a higher version than currently is running
        If iVersion > 2017 Then
            ' Inserting at index 0 puts the 2018 format at the top of both lists when the Inventor
            ' version number is above 2017, for example 2019.
            Me.cboDXFFormat.Items.Insert(0, "2018")
            Me.cboDWGFormat.Items.Insert(0, "2018")
        End If


        'text properties
        chkInsertFileName.Checked = My.Settings.InsertFileName
        ' The text-content, style and position groups follow the InsertFileName setting together.
        If My.Settings.InsertFileName = True Then
            grpPropertiesText.Enabled = True
            grpPropertiesTextStyle.Enabled = True
            grpPropertiesTextPosition.Enabled = True
        Else
            grpPropertiesText.Enabled = False
            grpPropertiesTextStyle.Enabled = False
            grpPropertiesTextPosition.Enabled = False
        End If

        chkInsertBendInfo.Checked = My.Settings.InsertBendInfo
        If My.Settings.InsertBendInfo = True Then
            grpBendProperties.Enabled = True
        Else
            grpBendProperties.Enabled = False
        End If

        chkDXFtextMid.Checked = My.Settings.DXFMiddleText

        ' Assigning a NumericUpDown Value outside its Minimum or Maximum throws. Because all four
        ' assignments share one Try, a failure leaves the remaining ones unassigned.
        Try
            txtBendDXFsize.Value = My.Settings.DXFtextHeightBend
            txtDXFsize.Value = My.Settings.DXFtextHeight
            txtTextPosY.Text = My.Settings.DXFtextPosY
            txtTextPosX.Text = My.Settings.DXFtextPosX
        Catch ex As Exception
        End Try

        ' With text placed in the middle, the manual X and Y position boxes are disabled.
        If chkDXFtextMid.Checked = True Then
            txtTextPosX.Enabled = False
            txtTextPosY.Enabled = False
        Else
            txtTextPosX.Enabled = True
            txtTextPosY.Enabled = True
        End If

        chkDXFBendIndicator.Checked = My.Settings.BendIndicator
        chkInsertBendInfo.Checked = My.Settings.InsertBendInfo
        If My.Settings.InsertBendInfo = True Then
            grpBendProperties.Enabled = True
            grpBendProperties.Enabled = True
        Else
            grpBendProperties.Enabled = False
            grpBendProperties.Enabled = False
        End If

        chkBendDirection.Checked = My.Settings.BendDirection

        ' The up and down prefix boxes are editable only when bend direction is on.
        If My.Settings.BendDirection = True Then
            txtPrefixBendUp.Enabled = True
            txtPrefixBendDown.Enabled = True
        Else
            txtPrefixBendUp.Enabled = False
            txtPrefixBendDown.Enabled = False
        End If

        If My.Settings.BendIndicator = True Then
            txtBendIndicator.Enabled = True
        Else
            txtBendIndicator.Enabled = False
        End If

        txtBendIndicator.Text = My.Settings.BendIndicatorText
        txtPrefixBendUp.Text = My.Settings.PrefixBendUp
        txtPrefixBendDown.Text = My.Settings.PrefixBendDown
        chkBendAngle.Checked = My.Settings.BendAngle
        chkBendRadius.Checked = My.Settings.BendRadius
        chkKfactor.Checked = My.Settings.kFactor

        chkLinkDXF.Checked = My.Settings.LinkDXF

        cboLinearTol.SelectedItem = My.Settings.SplineTol

        txtExtendsExpression.Text = My.Settings.Plaatuitslag

        'create folders structure
        chkCreateFolders.Checked = My.Settings.CreateFolders

        Me.cboTopFolder.SelectedItem = My.Settings.TopFolder
        Me.cboSubFolder.SelectedItem = My.Settings.SubFolder

        'remove sheet metal check
        chkCreateExtends.Checked = My.Settings.CreateExtends

        ' The DXF and STEP formats are fixed selections here, while the DWG format follows the
        ' saved setting.
        Me.cboDXFFormat.SelectedItem = "2010"
        Me.cboDWGFormat.SelectedItem = My.Settings.DWGFormat

        Me.cboSTEPFormat.SelectedItem = "214"

        ' The stored token "WhiteSpace" is shown in the box as a single space character; any other
        ' stored value is shown as it is.
        If My.Settings.FileNameSeparator = "WhiteSpace" Then
            txtSeparator.Text = " "
        Else
            txtSeparator.Text = My.Settings.FileNameSeparator
        End If

        ' Maps the stored precision 0, 1 or 2 to the matching display text; any other value leaves
        ' the box text unchanged.
        Select Case My.Settings.ExtendsDisplayPrecision
            Case 0
                cboExtendsDisplay.Text = "0"
            Case 1
                cboExtendsDisplay.Text = "1, 1"
            Case 2
                cboExtendsDisplay.Text = "2, 12"
        End Select

        If My.Settings.Fractions = True Then
            rbnFractional.Checked = True
        Else
            rbnDecimal.Checked = True
        End If

        ' True selects current-sheet export; False selects all sheets.
        If My.Settings.PDFSheetRange = True Then
            rbnPDFCurrentSheet.Checked = True
        Else
            rbnPDFAllSheets.Checked = True
        End If

        ' The stored number is shown with a " DPI" suffix, so 300 appears as "300 DPI".
        Me.cboPDFResolution.Text = My.Settings.PDFResolution & " DPI"

        ' Only a stored value of exactly 1 checks these boxes; other values leave them as
        ' designed.
        If My.Settings.PDFColorsBlack = 1 Then
            chkPDFColors.Checked = True
        End If

        If My.Settings.PDFLineWeights = 1 Then
            chkPDFLineWeights.Checked = True
        End If

        chkFileNamePDF.Checked = My.Settings.FileNamePDF

        If My.Settings.FileNamePDF = True Then
            cboPropertyFieldPDF1.Enabled = True
        Else
            cboPropertyFieldPDF1.Enabled = False
        End If

        cboPropertyFieldPDF1.Text = My.Settings.PDFPropertyField1

        chkFolderStructurePDF1.Checked = My.Settings.FolderStructurePDF1
        chkFolderStructurePDF2.Checked = My.Settings.FolderStructurePDF2

        chkPrintQTYonPDF.Checked = My.Settings.PrintQTYtoPDF

        'stamp
        chkPlotStamp.Checked = My.Settings.PDFPlotStamp

        'provide icons for move up and down buttons
        btnMoveUp3.Image = My.Resources.Up.ToBitmap
        btnMoveDown3.Image = My.Resources.Down.ToBitmap

        'Custom STEP filenaming
        PropertiesList(0)

        ' Items that are Nothing in strProperties are skipped, so each combo box receives the same
        ' non-empty property names in the same order.
        For i3 As Integer = 0 To strProperties.Count - 1
            If strProperties(i3) IsNot Nothing Then
                cboCustomSTEPname.Items.Add(strProperties(i3))
                cboPropertyField.Items.Add(strProperties(i3))
                cboQtyPropertyField.Items.Add(strProperties(i3))
                cboPropertyScale.Items.Add(strProperties(i3))
                cboPropertyFieldPDF1.Items.Add(strProperties(i3))
                cboPropertyField2.Items.Add(strProperties(i3))
                cboJobNumber.Items.Add(strProperties(i3))
                cboJobNumberQty.Items.Add(strProperties(i3))
            End If
        Next


        ' The second property list refills strProperties and feeds only the DXF property box and
        ' the sheet-metal file-naming box.
        PropertiesList(1)

        For i4 As Integer = 0 To strProperties.Count - 1
            If strProperties(i4) IsNot Nothing Then
                cboPropertyOnDXF.Items.Add(strProperties(i4))
                cboPropertySmFileNaming.Items.Add(strProperties(i4))
            End If
        Next

        ' Name of the layer configuration used for the Matprop settings read and for the XML
        ' lookups below.
        Dim strLCFGID As String = "Default"
        'LCFG
        ReadFromMatpropLib(strLCFGID)

        cboCustomSTEPname.Text = My.Settings.CustomSTEPname
        cboPropertyField.Text = My.Settings.PlaatuitslagField
        cboQtyPropertyField.Text = My.Settings.QtyPropertyField
        chkSetScale.Checked = My.Settings.SetScale
        cboPropertyScale.Text = My.Settings.ScalePropertyField
        cboPropertyField2.Text = My.Settings.DXFPropertyField

        cboJobNumber.Text = My.Settings.DXFJobNumberField
        cboJobNumberQty.Text = My.Settings.DXFJobNumberQtyField
        chkInsertSheetMetalPartsList.Checked = My.Settings.PartsListSheetMetalInsert
        If My.Settings.PartsListSheetMetalInsert = True Then
            txtInsertSheetMetalPartsList.Enabled = True
        Else
            txtInsertSheetMetalPartsList.Enabled = False
        End If
        txtInsertSheetMetalPartsList.Text = My.Settings.PartsListSheetMetal

        chkCreateBendLines.Checked = My.Settings.CreateBendLines
        chkFindDrawings.Checked = My.Settings.FindDrawings


        Dim strTemplatesPath As String = Nothing

        ' A templates path overridden in the project wins over Inventor's application-wide
        ' templates path.
        If oDesignProjectMgr.ActiveDesignProject.TemplatesPathOverridden = True Then
            strTemplatesPath = oDesignProjectMgr.ActiveDesignProject.TemplatesPath
        Else
            strTemplatesPath = IV.FileOptions.TemplatesPath
        End If

        Try

            ' DWG and IDW templates are searched in all subfolders. Files in folders named
            ' OldVersions are left out, and both template boxes receive the same entries.
            Dim di As New IO.DirectoryInfo(strTemplatesPath)
            Dim aryFiDWG As IO.FileInfo() = di.GetFiles("*.dwg", SearchOption.AllDirectories)
            Dim aryFiIDW As IO.FileInfo() = di.GetFiles("*.idw", SearchOption.AllDirectories)
            Dim fi As IO.FileInfo


            cboDrawingTemplates1.Items.Clear()
            cboDrawingTemplates2.Items.Clear()

            For Each fi In aryFiDWG
                If fi.Directory.Name <> "OldVersions" Then
                    ' Files in the root templates folder are listed by name alone. Deeper files
                    ' get only their immediate folder as a prefix, so root\A\B\x.idw appears as
                    ' "B/x.idw".
                    If fi.Directory.Name = di.Name Then
                        cboDrawingTemplates1.Items.Add(fi.Name)
                        cboDrawingTemplates2.Items.Add(fi.Name)
                    Else
                        cboDrawingTemplates1.Items.Add(fi.Directory.Name & "/" & fi.Name)
                        cboDrawingTemplates2.Items.Add(fi.Directory.Name & "/" & fi.Name)
                    End If
                End If
            Next

            For Each fi In aryFiIDW
                If fi.Directory.Name <> "OldVersions" Then
                    If fi.Directory.Name = di.Name Then
                        cboDrawingTemplates1.Items.Add(fi.Name)
                        cboDrawingTemplates2.Items.Add(fi.Name)
                    Else
                        cboDrawingTemplates1.Items.Add(fi.Directory.Name & "/" & fi.Name)
                        cboDrawingTemplates2.Items.Add(fi.Directory.Name & "/" & fi.Name)
                    End If
                End If
            Next

            ' Setting Sorted after filling re-sorts the collected names alphabetically. Any
            ' failure above, such as a missing templates folder, is swallowed and leaves the boxes
            ' as they were.
            cboDrawingTemplates1.Sorted = True
            cboDrawingTemplates2.Sorted = True

        Catch ex As Exception
        End Try

        CSVfileLinear = oDesignProjectMgr.ActiveDesignProject.DesignDataPath & "Bend Tables\" & "Linear.csv"

        If System.IO.File.Exists(CSVfileLinear) = True Then
            Try
                ' Each line of Linear.csv becomes one grid row, with its semicolon-separated
                ' pieces as cells; "Steel;0.44" gives two cells.
                Dim readText As List(Of String) = File.ReadAllLines(CSVfileLinear).ToList
                For i As Integer = 0 To readText.Count - 1
                    Dim tempArray() As String = readText(i).Split(";"c)
                    DataGridView2.Rows.Add(tempArray)
                Next i
                ' Only with read-write styles library access are the grid and k-factor columns
                ' made editable and the unfold check group enabled. This happens whether or not
                ' the CSV exists.
                If oDesignProjectMgr.ActiveDesignProject.StylesLibraryAccess = Inventor.StylesLibraryAccessEnum.kReadWriteStylesLibraryAccess Then
                    DataGridView2.ReadOnly = False
                    kfactorName.ReadOnly = False
                    kfactorValue.ReadOnly = False
                    grpUnfoldCheck.Enabled = True
                    grpKfactor.Text = lng("Linear k-factor")
                End If
            Catch ex As Exception
                ' A read failure skips the access check, so editability stays as it was and the
                ' caption reports the error text instead.
                grpKfactor.Text = lng("Unable To read from list")
            End Try
        Else
            If oDesignProjectMgr.ActiveDesignProject.StylesLibraryAccess = Inventor.StylesLibraryAccessEnum.kReadWriteStylesLibraryAccess Then
                DataGridView2.ReadOnly = False
                kfactorName.ReadOnly = False
                kfactorValue.ReadOnly = False
                grpUnfoldCheck.Enabled = True
                grpKfactor.Text = lng("Linear k-factor")
            End If
        End If

        'work centers
        LoadSettingsWorkCenters()

        'holes 
        chkHolesCreateMarker.Checked = My.Settings.HolesCreateMarker
        chkHolesDecreaseSize.Checked = My.Settings.HolesDecreaseSize

        ' The cross marker has no size, so the marker-size box is disabled when cross markers are
        ' chosen.
        If My.Settings.HolesMarkerCross = True Then
            rbnHolesMarkerCross.Checked = True
            txtHolesMarkerSize.Enabled = False
        Else
            rbnHolesMarkerRound.Checked = True
        End If

        rbnThreadHolesMarkerCross.Checked = My.Settings.ThreadHolesMarkerCross
        rbnHolesMarkerDecrease.Checked = My.Settings.ThreadHolesMarkerDecrease

        rbnThreadHolesMarker34.Checked = My.Settings.ThreadHolesMarker34

        ' The decrease-size box is usable only when the thread-hole decrease option is selected.
        If My.Settings.ThreadHolesMarkerDecrease = True Then
            txtDecreaseHoleSize.Enabled = True
        Else
            txtDecreaseHoleSize.Enabled = False
        End If

        Try
            txtDecreaseHoleSize.Value = My.Settings.HolesDecrease
        Catch ex As Exception
        End Try

        txtPercentsHoles.Value = My.Settings.HolesPercentage
        ' A stored percentage of exactly 120 makes the matching max label visible.
        If txtPercentsHoles.Value = 120 Then
            lblClearHolesMax.Visible = True
        End If

        txtPercentsThreadHoles.Value = My.Settings.HolesThreadPercentage
        If txtPercentsThreadHoles.Value = 120 Then
            lblClearThreadHolesMax.Visible = True
        End If

        Try
            txtHolesMarkerSize.Value = My.Settings.HolesMarkerSize
        Catch ex As Exception
        End Try

        ' The clear-hole and thread-hole panels are only enabled here, never disabled, so a
        ' cleared checkbox leaves them in their designer state.
        If chkHolesCreateMarker.Checked = True Then
            pnlClearHoles.Enabled = True
        End If

        If chkHolesDecreaseSize.Checked = True Then
            pnlThreadHoles.Enabled = True
        End If

        'STEP format
        cboSTEPFormat.SelectedItem = "214"

        ' Default font, replaced below by the font stored in the layer XML when that read
        ' succeeds.
        cboDXFFont.SelectedItem = "monotxt"


        'Check if layers have more then there is in layers xml
        Dim oLayersXmlDoc As New XmlDocument

        Try
            oLayersXmlDoc.Load(oLayerXMLfile)

            ' Each child element under /Configurations is one layer configuration, and its element
            ' name becomes a choice in the list. The configuration group appears only when there
            ' is more than one.
            Dim oLayersXmlParentNode As XmlNode = oLayersXmlDoc.SelectSingleNode("/Configurations")

            If oLayersXmlParentNode.ChildNodes.Count > 1 Then
                grpLayerConfig.Visible = True
                bLayers = True
            End If

            For w As Integer = 0 To oLayersXmlParentNode.ChildNodes.Count - 1
                cboLayerConfig.Items.Add(oLayersXmlParentNode.ChildNodes(w).Name)
            Next
            cboLayerConfig.SelectedItem = strLCFGID

            ' Loads the Default configuration's layers and shows its name in the group caption.
            ReadLayerXML(oLayerXMLfile, strLCFGID)
            grpLayers.Text = lng("Layers") & " [" & strLCFGID & "]"
        Catch ex As Exception
            ' If the XML is missing or has no Configurations node, layers load from the
            ' application settings instead. bLayerConfig is set and Apply is enabled so those
            ' settings can be written out.
            LoadSettingsLayers()
            bLayerConfig = True
            btnApplySettings.Enabled = True
        End Try


        Try
            ReadOtherSettings(oLayerXMLfile, "Default") 'Settings such as Convert Blocks, save layers
        Catch ex As Exception
        End Try

        Try
            ' Reads the Font attribute of the Text entry for the current configuration; any
            ' failure falls back to monotxt.
            cboDXFFont.SelectedItem = MatpropLib.XMLlib.SettingsStringWithAttributes(oLayerXMLfile, strLCFGID, "Text", "Font")
        Catch ex As Exception
            cboDXFFont.SelectedItem = "monotxt"
        End Try

        'Apprentice batch print
        If File.Exists(strFolder & "\PublishToolBatch.exe") Then
            ' The batch print group is shown only when PublishToolBatch.exe exists in the shared
            ' folder. Its printer list is filled from the printers installed on this machine
            ' before the saved printer name is applied.
            grpApprenticePrint.Visible = True
            Me.btnBrowse.Image = My.Resources.SearchFolder16.ToBitmap

            Dim printerlist As ArrayList = New ArrayList()
            For Each printers As String In PrinterSettings.InstalledPrinters
                printerlist.Add(printers)
            Next
            Me.cboPrinter.DataSource = printerlist
            Me.cboPrinter.Text = My.Settings.ApprenticePrinter
            Me.txtApprenticePDF.Text = My.Settings.ApprenticeFolder
        End If

        'Provide icons for Properties
        btnPropLeft.Image = My.Resources.Left.ToBitmap
        btnPropRemove.Image = My.Resources.Delete.ToBitmap
        btnPropMoveUp.Image = My.Resources.Up.ToBitmap
        btnPropMoveDown.Image = My.Resources.Down.ToBitmap

        btnSmFileNamingLeft.Image = My.Resources.Left.ToBitmap
        btnSmFileNamingRemove.Image = My.Resources.Delete.ToBitmap
        btnSmFileNamingMoveUp.Image = My.Resources.Up.ToBitmap
        btnSmFileNamingMoveDown.Image = My.Resources.Down.ToBitmap


        ' SetHandlers runs after all the values above are assigned, so handlers it attaches cannot
        ' react to that initial filling.
        Tab4Select()

        'setup the event handlers
        SetHandlers()

        If TabPageSelect = 4 Then Tab4Select()

        ' The tab is looked up by its name key; TabPageSelect 2 selects the page named "TabPage2".
        TabControl1.SelectedTab = TabControl1.TabPages("TabPage" & TabPageSelect)

    End Sub



End Class
