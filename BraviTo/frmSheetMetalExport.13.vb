' Exports sheet metal drawings to DXF through Inventor's DXF translator add-in, then
' post-processes the written DXF text. GenerateDXFfromDrawing finds the translator's configuration
' file and calls CreateDXF for the master drawing and for each checked grid row. findDrawingProp
' reads a drawing property that becomes the file name suffix, and the export count is passed
' through every CreateDXF call and returned at the end. DXFPostProcessor reads a written DXF file
' into a line list, adds, renames and recolours layers as an XML node, the settings and a customer
' code direct, inserts text with PropertiesToDXF1 or other helpers, and writes the list back.
Imports Inventor
Imports System.IO
Imports Microsoft.Win32.Registry
Imports System.Runtime.InteropServices
Imports System.Xml
Imports EldevoLib.DXFlib
Imports EldevoLib.InventorLib


Partial Public Class frmSheetMetalExport
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' Returns the number of DXF files written, or 0 when the user cancels the configuration file
    ''' prompt or CountItems rejects the new export count. i starts at 0 and each CreateDXF call
    ''' returns it plus one, so the count is carried from call to call.
    ''' </summary>
    Public Function GenerateDXFfromDrawing(ByVal DXFAddIn As Inventor.TranslatorAddIn, ByVal iCell As Integer, ByVal oAblaufFolder As String, ByVal oExtensie As String) As Integer
        Dim i As Integer


        Dim strIniFile As String = My.Settings.AcadIniFile 'EldeVo Vault - customer settings
        ' When the stored configuration path does not exist the user picks one, and the choice is
        ' saved to settings so later runs skip the dialog; cancelling makes the function return
        ' the default 0.
        If Not System.IO.File.Exists(strIniFile) Then 'Controleer of het bestand wel bestaat.

            With ofdFrontSheetFolder
                .Title = "Select Configuration File [EldeVo Publish Tool]"
                .InitialDirectory = "C:\Temp\"
                .Filter = "Configuration Files (*.ini)|*.ini"
                .RestoreDirectory = True

                If .ShowDialog = System.Windows.Forms.DialogResult.Cancel Then
                    Exit Function
                End If

                strIniFile = .FileName
                My.Settings.AcadIniFile = .FileName
                My.Settings.Save()
            End With
        End If

        Dim strDrawingProp As String = Nothing

        ' The master drawing is exported first, named after the open document oDoc and using the
        ' property read from oDoc as the suffix.
        If oMasterDrawing <> Nothing Then
            strDrawingProp = findDrawingProp(oDoc.FullFileName, My.Settings.PDFPropertyField1)
            i = CreateDXF(DXFAddIn, strIniFile, oDoc.FullFileName, strDrawingProp, i, oAblaufFolder, oExtensie, oMasterDrawing)
        End If

        ' Column 1 holds the export check box, column 0 the base name to match, and the Tag of
        ' column iCell the path of the drawing to open.
        For x = 0 To DataGridView1.RowCount - 1
            If DataGridView1.Rows(x).Cells(1).Value = True Then
                ' intMaxExportCount is not reset here and grows by one per checked row; when
                ' CountItems returns True for the new value the export stops and returns 0, even
                ' if files were already written.
                intMaxExportCount = intMaxExportCount + 1
                If CountItems(intMaxExportCount) Then
                    Return 0
                End If

                For Each item In AllPartsList 'Loop through the drawing files in the list.
                    ' Not ... <> is an equality test. Every list entry whose file name without
                    ' extension equals the name in column 0 is exported, so duplicate base names
                    ' in different folders each produce a DXF.
                    ' A checked row whose drawing file does not exist is skipped, as in GeneratePDF.
                    If Not System.IO.Path.GetFileNameWithoutExtension(item) <> DataGridView1.Rows(x).Cells(0).Value And System.IO.File.Exists(DataGridView1.Rows(x).Cells(iCell).Tag) Then 'Selecteer alleen de juiste Drawing in de lijst.
                        ' The property and the output name come from the matched list entry, but
                        ' the drawing opened for export is the path in the row's Tag.
                        strDrawingProp = findDrawingProp(item, My.Settings.PDFPropertyField1)
                        i = CreateDXF(DXFAddIn, strIniFile, item, strDrawingProp, i, oAblaufFolder, oExtensie, DataGridView1.Rows(x).Cells(iCell).Tag)
                    End If
                Next
            End If
        Next
        Return i
    End Function


    ''' <summary>
    ''' Opens the file invisibly, gets the property set name for TheProp from iProps by setting
    ''' iProp and then reading iProp2, and returns the value as text. A missing set, a missing
    ''' property or a failed conversion gives an empty string.
    ''' </summary>
    Public Function findDrawingProp(ByVal strBestandsnaam As String, TheProp As String) As String
        Dim strDrawingProp As String
        Dim oOpenDrawing As Inventor.Document = IV.Documents.Open(strBestandsnaam, False) 'Open the new Drawing

        With iProps
            .iProp = TheProp 'Transfer to properties and find the property set to use
            Dim strPropSet As String = .iProp2
            Try 'Gets the argument of drawing and replaces any null string for something usable
                strDrawingProp = CStr(oOpenDrawing.PropertySets.Item(strPropSet).Item(TheProp).Value)
            Catch ex As Exception
                strDrawingProp = ""
            End Try
        End With

        ' The opened document is closed without saving only when oDoc is an assembly and the file
        ' is not oDoc itself; in every other case it stays open.
        If oDoc.DocumentType = Inventor.DocumentTypeEnum.kAssemblyDocumentObject Then
            If strBestandsnaam <> oDoc.FullFileName Then
                oOpenDrawing.Close(False)
            End If
        End If

        Return strDrawingProp
    End Function


    ''' <summary>
    ''' Opens FilenameExtendedDrawing, saves a copy through the translator add-in under a name built
    ''' from strBestandsnaam, closes the drawing and returns ix plus one. When FolderLocation yields
    ''' no folder, nothing is exported and 0 is returned, and the caller stores that as its new
    ''' count.
    ''' </summary>
    Function CreateDXF(ByVal DXFAddIn As Inventor.TranslatorAddIn, ByVal strIniFile As String, ByVal strBestandsnaam As String, ByVal strDrawingProp As String, ByVal ix As Integer, ByVal oAblaufFolder As String, ByVal oExtensie As String, ByVal FilenameExtendedDrawing As String) As Integer
        Dim strFullFolderPath As String = FolderLocation(strBestandsnaam, oAblaufFolder)
        If strFullFolderPath = vbNullString Then Return 0

        lblProgressExport.Visible = True
        ' Shows only the root and the file name, for example C:\....\Bracket.idw, so the label
        ' stays short.
        lblProgressExport.Text = "File: " & System.IO.Path.GetPathRoot(strBestandsnaam) & "....\" & System.IO.Path.GetFileName(strBestandsnaam)
        lblProgressExport.Refresh()

        Dim strNameSuffix As String

        Dim oOptions As Inventor.NameValueMap = IV.TransientObjects.CreateNameValueMap
        ' SkipAllUnresolvedFiles lets the drawing open without prompting for referenced files that
        ' cannot be found.
        oOptions.Add("SkipAllUnresolvedFiles", True)
        Dim oDrDoc As Inventor.DrawingDocument = IV.Documents.OpenWithOptions(FilenameExtendedDrawing, oOptions, True) 'open the master drawing
        oDrDoc.Activate()
        ' The reference is read again from ActiveDocument after Activate, so the steps that follow
        ' act on the document Inventor made active.
        oDrDoc = IV.ActiveDocument

        '*******************************************************************************
        'Determine the Filename of the exported Exact Flat Pattern  part.
        '*******************************************************************************
        If My.Settings.FileNamePDF And bSheetMetalLic = True Then

            ' The setting text "WhiteSpace" stands for a space. The suffix is used only with the
            ' setting on and a sheet metal licence; separator "_" and strDrawingProp "A12" give "_A12".
            Dim sChar As String = My.Settings.FileNameSeparator
            If sChar = "WhiteSpace" Then sChar = " "
            strNameSuffix = sChar & strDrawingProp
        Else
            strNameSuffix = Nothing
        End If

        '*******************************************************************************
        'Do the actual export of the Flat Pattern Drawing to DXF
        '*******************************************************************************
        Dim oPartCTX As Inventor.TranslationContext = IV.TransientObjects.CreateTranslationContext
        ' The file browse mechanism makes the translator write to the file named in the
        ' DataMedium.
        oPartCTX.Type = IOMechanismEnum.kFileBrowseIOMechanism

        Dim oPartNVMp As Inventor.NameValueMap = IV.TransientObjects.CreateNameValueMap
        Dim oPartData As Inventor.DataMedium = IV.TransientObjects.CreateDataMedium

        ' The ini file is passed only when the add-in reports save-copy options for this drawing;
        ' the same call fills oPartNVMp with those options.
        If DXFAddIn.HasSaveCopyAsOptions(oDrDoc, oPartCTX, oPartNVMp) Then
            oPartNVMp.Value("Export_Acad_IniFile") = strIniFile
        End If

        ' strFullFolderPath is joined without a separator, so it must end in a backslash. Folder
        ' C:\Out\, part C:\Parts\Bracket.ipt, suffix _A12 and extension .dxf give
        ' C:\Out\Bracket_A12.dxf, and a Nothing suffix adds nothing.
        oPartData.FileName = strFullFolderPath & System.IO.Path.GetFileNameWithoutExtension(strBestandsnaam) & strNameSuffix & oExtensie

        DXFAddIn.SaveCopyAs(oDrDoc, oPartCTX, oPartNVMp, oPartData)
        ' Close(True) skips saving, so any changes to the drawing made by opening or activating it
        ' are discarded.
        oDrDoc.Close(True)
        ix = ix + 1

        Return ix

    End Function

    ''' <summary>
    ''' Builds a name by putting the names of all parent occurrences in front, outermost first, with
    ''' no separator. Recursion stops at the occurrence where reading ParentOccurrence raises an
    ''' error. Err is cleared first so that an earlier error does not end the walk. With no declared
    ''' type, the function returns Object.
    ''' </summary>
    Private Function OccurrenceName(ByVal Comp As ComponentOccurrence)

        Err.Clear()
        On Error Resume Next
        Dim tempComp As ComponentOccurrence = Comp.ParentOccurrence
        If Err.Number Then
            OccurrenceName = Comp.Name
        Else
            OccurrenceName = OccurrenceName(tempComp) + Comp.Name
        End If
    End Function

    ''' <summary>
    ''' Sets the captions of the tools and help menus, the context menu items, the buttons and the
    ''' file location group through lng, passing the English text as the lookup key.
    ''' </summary>
    Sub SetTextLanguages()

        TSDropDownButton1.Text = lng("Tools")

        '######################################## Tools Menu ######################################################################################
        tsmiPartsLists.Text = lng("Parts Lists")
        tsmPartsListCSV.Text = lng("CSV (Comma delimited)")
        tsmPartsListPDF.Text = lng("PDF with thumbnails")

        tsmSetDim.Text = lng("Create Flat Pattern Extents")
        tsmiCreateDrawings.Text = lng("Create Sheet Metal Drawings")
        tsmiQtyField.Text = lng("Write Qty to iProperty Field")
        tsmResetDisplayName.Text = lng("Synchronize Part Numbers")
        ConvertPartUnitsToolStripMenuItem.Text = lng("Convert Part Units")

        tsmToggleUnitsToIN.Text = lng("Convert to inch")
        tsmToggleUnitsToMM.Text = lng("Convert to mm")
        tsmAddToVault.Text = lng("Add Drawings to Vault")
        TSDropDownButton2.Text = lng("Help")
        '######################################## Help Menu #######################################################################################
        tsmiHelp.Text = lng("Eldevo Online Help")
        tsmiChangeLanguage.Text = lng("Change Language")
        tsmiSettings.Text = lng("Settings")
        tsmiAbout.Text = lng("About")
        btnOpenFlatPatternFolder.Text = lng("Open")
        btnExportFlatPattern.Text = lng("Export")
        btnCancel.Text = lng("Cancel")
        btnApply.Text = lng("Apply")


        tsmiOpenPart.Text = lng("Open Part")
        tsmiOpenDrawing.Text = lng("Open Drawing")

        tsmiCreateDrawing.Text = lng("Create Drawing")
        tsmiPrintDrawing.Text = lng("Print Drawing")

        tsmiColumnsVisibility.Text = lng("Columns Visibility")
        tsmiItemColumn.Text = lng("Item")
        tsmiFileNameColumn.Text = lng("File Name")
        tsmiKfactorColumn.Text = lng("k-factor")
        tsmiDrawingColumn.Text = lng("Drawing")
        tsmiBendColumn.Text = lng("Bend Lines")
        tsmiFeatColumn.Text = lng("Feature Lines")
        tsmiPolyLineColumn.Text = lng("Poly Lines")

        tsmiRowsVisibility.Text = lng("Rows Visibility")
        tsmiWithoutFlat.Text = lng("Parts Without Flat Pattern")
        tsmiExcludedParts.Text = lng("Excluded Parts")
        tsmiCheckBendColumn.Text = lng("Check Bends by default")
        tsmiCheckFeatColumn.Text = lng("Check Features by default")
        tsmiCheckPolyColumn.Text = lng("Check Poly Lines by deafault")
        tsmiOverwriteFiles.Text = lng("Overwrite existing files")

        grpFileLocations.Text = lng("File locations")
        rbnFlatPatternFolder.Text = lng("Folder")
        rbnFlatPatternLocation.Text = lng("Part location")
        chkFlatPatternSubFolders.Text = lng("Sub folder")
    End Sub


    ''' <summary>
    ''' Rewrites the DXF file Bestandsnaam in place: it reads the lines, applies layer, hole and
    ''' text changes one after another to the same list, then writes the list back. DXFproperties(4)
    ''' holds the material, (5) the thickness and (6) the quantity. strLayersOn1 is ByRef, so the
    ''' custom layer names and colours stored in columns 15 and 16 reach the caller and
    ''' BendInfoToDXF.
    ''' </summary>
    Function DXFPostProcessor(  ByVal Bestandsnaam As String,
                                ByVal DXFproperties As String(),
                                ByVal oFlatPattern As FlatPattern,
                                ByVal bBendLineCheck As Boolean,
                                ByVal oDocDim As PartDocument,
                                ByVal LayersAsTopList As String(),
                                ByVal ColorsAsTopList As String(),
                                ByVal CustomerCode As String,
                                ByVal objNode As XmlNode,
                   ByRef strLayersOn1 As String(,)) As Boolean
        Dim sThickness As String = DXFproperties(5) 'dikte
        Dim DXFpropp As String = DXFproperties(4) 'materiaal
        '******************************************************************************
        'Adds the property 'Part Material' and 'Material Thickness' to the DXF files
        '******************************************************************************
        Dim lines As ArrayList = ReadDXF(Bestandsnaam) 'Read DXF file into a string variable

        Dim strDXFVersion As String = EldevoLib.DXFlib.DXFversion(lines) 'DXF details for insert into DXF.

        Dim dimFactor As Double = 10
        ' Inventor returns lengths in centimetres; 10 converts them to millimetres and 0.3937...
        ' to inches, and the factor is passed to FindFlatPatternThreadHoles.
        If oDocDim.UnitsOfMeasure.LengthUnits = UnitsTypeEnum.kInchLengthUnits Then dimFactor = 0.39370078740157477

        '**************************************************************************
        'Change Top Visible layer and other colors to zero if it is set as shown
        '**************************************************************************

        Dim arrayLayerNames(9) As String
        ' Index 0 stays unused. Any later entry equal to the top layer name at index 1 is renamed
        ' t-NOTUSED, so entry 3 equal to entry 1 becomes 3-NOTUSED. ChangeTopLayerDXF runs only
        ' when at least one such clash exists, and the array holds indices up to 9.
        arrayLayerNames(1) = LayersAsTopList(1)
        Dim iNameClashCount As Integer = 0
        For t = 2 To LayersAsTopList.Count - 1
            If LayersAsTopList(t) = LayersAsTopList(1) Then
                arrayLayerNames(t) = t & "-NOTUSED"
                iNameClashCount += 1
            Else
                arrayLayerNames(t) = LayersAsTopList(t)
            End If
        Next

        If iNameClashCount > 0 Then lines = ChangeTopLayerDXF(lines, arrayLayerNames, ColorsAsTopList, strDXFVersion)

        Dim arrayThreadHoles As ArrayList = FindFlatPatternThreadHoles(oFlatPattern, dimFactor)
        Dim listExtraProperties As New List(Of String)
        Dim sSheetMetalHolesLayerName As String = Nothing
        Dim sCustom1LayerName As String = Nothing
        Dim strPropertyLayerName As String = Nothing
        Dim sCustom2LayerName As String = Nothing
        Dim sCustom3LayerName As String = Nothing
        Dim strTextFont As String = "monotxt"

        ' The loop below creates no layer for any of these internal names.
        listExtraProperties.Add("Contour lines")
        listExtraProperties.Add("Bend-up lines")
        listExtraProperties.Add("Bend-down lines")
        listExtraProperties.Add("Feature lines front")
        listExtraProperties.Add("Feature lines back")
        listExtraProperties.Add("Punch lines")
        listExtraProperties.Add("Sketch lines")
        listExtraProperties.Add("Tangent lines")
        listExtraProperties.Add("Interior lines")

        'Read all layers from the list into variables
        For Each Layers As XmlNode In objNode
            ' A Text node sets the font. A Layer node whose Status is not 0 and whose internal
            ' name is not in the list above gets a new DXF layer, and its name is kept for later
            ' steps when it is the hole, text or a custom layer.
            Select Case Layers.Name
                Case "Text"
                    strTextFont = Layers.Attributes.GetNamedItem("Font").Value

                Case "Layer"
                    If Not listExtraProperties.Contains(Layers.Attributes.GetNamedItem("InternalName").Value) Then
                        'skip laser or plasma cutting parts
                        If Layers.Attributes.GetNamedItem("Status").Value <> "0" Then
                            'add a new layer, regardless of a property is present or not
                            lines = EldevoLib.DXFlib.NewLayer(lines, Layers.Attributes.GetNamedItem("Name").Value, Layers.Attributes.GetNamedItem("Color").Value)

                            Select Case Layers.Attributes.GetNamedItem("InternalName").Value
                                Case "Hole lines"
                                    sSheetMetalHolesLayerName = Layers.Attributes.GetNamedItem("Name").Value
                                Case "Text lines"
                                    strPropertyLayerName = Layers.Attributes.GetNamedItem("Name").Value
                                Case "Custom lines 1"
                                    sCustom1LayerName = Layers.Attributes.GetNamedItem("Name").Value
                                    strLayersOn1(0, 15) = Layers.Attributes.GetNamedItem("Name").Value
                                    strLayersOn1(1, 15) = Layers.Attributes.GetNamedItem("Color").Value
                                Case "Custom lines 2"
                                    sCustom2LayerName = Layers.Attributes.GetNamedItem("Name").Value
                                    strLayersOn1(0, 16) = Layers.Attributes.GetNamedItem("Name").Value
                                    strLayersOn1(1, 16) = Layers.Attributes.GetNamedItem("Color").Value
                                Case "Custom lines 3"
                                    sCustom3LayerName = Layers.Attributes.GetNamedItem("Name").Value
                            End Select
                        End If
                    End If
            End Select
        Next

        If CustomerCode <> Nothing Then
            ' Customer-specific steps run before the general hole handling; the laser code marks
            ' holes on the custom 3 layer and then moves holes to custom layers 1 and 2 using
            ' sThickness.
            Select Case CustomerCode
                Case "Renvalia"
                    ChangeColorOfBendLines(lines, oDocDim, oFlatPattern, strLayersOn1)
                Case "CalnerexLaser"
                    lines = FindPointHoles(lines, sThickness, arrayThreadHoles, sCustom3LayerName, strDXFVersion)
                    lines = ChangeHolesLayer(lines, sThickness, sCustom1LayerName, sCustom2LayerName)
            End Select
        End If

        ' Exactly one branch runs: the plasma code reduces holes with a fixed 120, otherwise
        ' either hole setting reduces them with the configured thread percentage, otherwise holes
        ' are only moved to the hole layer when one is named.
        If CustomerCode = "CalnerexPlasma" Then
            lines = ReduceHolesDXF(lines, sThickness, sSheetMetalHolesLayerName, arrayThreadHoles, 120)
        ElseIf My.Settings.HolesCreateMarker Or My.Settings.HolesDecreaseSize = True Then
            ' In VB, Nothing and an empty string compare equal, so an unset layer name counts as
            ' empty and falls back to layer 0.
            If sSheetMetalHolesLayerName = String.Empty Then sSheetMetalHolesLayerName = "0"
            lines = ReduceHolesDXF(lines, sThickness, sSheetMetalHolesLayerName, arrayThreadHoles, My.Settings.HolesThreadPercentage)
        Else
            'change the Hole Lines layer if it is different
            If sSheetMetalHolesLayerName <> String.Empty Then
                lines = ChangeColorOfHoles(lines, sSheetMetalHolesLayerName)
            End If
        End If

        ' When no text layer is configured, text goes to layer 0.
        If strPropertyLayerName = String.Empty Then strPropertyLayerName = "0"

        '******************************************************************************
        'Add Text info to DXF
        '******************************************************************************
        If CustomerCode = "CalnerexLaser" Then

            ' The laser code gets three fixed lines built from material, quantity and thickness,
            ' placed at indices 1 to 3 because PropertiesToDXF1 skips index 0. Other codes get
            ' PropertiesToDXF only when InsertFileName is on.
            Dim sTranslatedInfo(3) As String
            sTranslatedInfo(1) = "Material = " & DXFproperties(4)
            sTranslatedInfo(2) = "Quantity = " & DXFproperties(6)
            sTranslatedInfo(3) = "Thickness = " & DXFproperties(5)
            lines = PropertiesToDXF1(lines, sTranslatedInfo, strPropertyLayerName, strTextFont)
        Else
            If My.Settings.InsertFileName = True Then
                lines = PropertiesToDXF(lines, DXFproperties, oFlatPattern, oDocDim, strPropertyLayerName, strTextFont)
            End If
        End If

        ' Bend text needs the setting, the caller's bend check and at least one bend result.
        If My.Settings.InsertBendInfo = True And bBendLineCheck = True Then
            If oFlatPattern.FlatBendResults.Count > 0 Then
                lines = BendInfoToDXF(lines, oFlatPattern, oDocDim, strLayersOn1, strPropertyLayerName, strTextFont)
            End If
        End If

        EldevoLib.DXFlib.WriteDXF(lines, Bestandsnaam) 'Save the changes to the DXF file

        ' Returns False whenever it completes; exceptions from the steps above reach the caller.
        Return False 'No errors when creating the DXF file with properties.
    End Function

    ''' <summary>
    ''' Inserts each string from index 1 onward as text before the ENDSEC that closes the ENTITIES
    ''' section, on dInfoTextLayer, with the given font and the text height from settings. Each
    ''' insertion makes the list longer, so the end of the section is searched again for every
    ''' string.
    ''' </summary>
    Function PropertiesToDXF1(ByVal lines As ArrayList,
                              ByVal DXFprops As String(),
                              ByVal dInfoTextLayer As String,
                              ByVal oFont As String) As ArrayList

        Dim CurrentProp As String 'strings for the Properties

        '******************************************************************************
        'Thickness TXT fields
        '******************************************************************************
        Dim dInfoTextHeight As Double = My.Settings.DXFtextHeight 'Text height in mm.
        ' Offsets are passed to insertProps as strings; the first value offset is fixed at -40.0.
        Dim dSpaceBetweenLinesY As String = 0 'Text space between lines
        Dim dOffsetFirstValueY As String = "-40.0"
        Dim dRotationAngle As String = "0" 'Text rotation in radians.

        For i As Integer = 1 To DXFprops.Count - 1
            CurrentProp = DXFprops(i)

            ' Entries 1, 2 and 3 get -60.0, -80.0 and -100.0, a step of 20 each; any entry past 3
            ' keeps -100.0 from the previous pass.
            Select Case i
                Case 1
                    dSpaceBetweenLinesY = "-60.0"
                Case 2
                    dSpaceBetweenLinesY = "-80.0"
                Case 3
                    dSpaceBetweenLinesY = "-100.0"
            End Select

            'Locate the ENTITIES Section line in the DXF file.
            For j = lines.IndexOf("ENTITIES") To lines.Count - 1
                'Locate the end of the ENTITIES Section line in the DXF file.
                If lines(j) = "ENDSEC" Then
                    ' The index passed is that of the line just before ENDSEC.
                    lines = insertProps(lines, CurrentProp, dInfoTextLayer, dOffsetFirstValueY, dSpaceBetweenLinesY, dInfoTextHeight, dRotationAngle, 0, oFont, (j - 1))
                    Exit For
                End If
            Next
        Next

        Return lines
    End Function
End Class
