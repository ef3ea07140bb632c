' Exports the ticked sheet-metal parts to DXF, DWG, STEP or SAT files, using layer settings from a
' shared XML file. In that file, the first child of Configurations is the default node, and the
' second and third children are alternate nodes, chosen by material or by a custom property value.
' Each part from AllPartsList is opened or found and matched by file name to ticked grid rows. For
' each match, a layer node is chosen and read, an option string and a hidden-layer list are built,
' and a unique output path is made. The file is written, optionally post-processed and linked back
' to the part, and counters feed one closing summary. The layer arrays, the format strings and the
' TopSide colour are declared outside the loops, so they carry over between rows and parts.
#Region "Imports"
Imports System.Globalization
Imports System.Xml
Imports Inventor
Imports EldevoLib
#End Region

Partial Public Class frmSheetMetalExport
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Called once per export run. ExportFormat is joined directly in front of the DXF version
    ''' string. Extensie selects the writer: ".stp", ".sat", ".dxf", or any other value (such as
    ''' ".dwg") through the DataIO path. FolderPartsFlag means the parts come from the Import Parts
    ''' list and are opened from disk. A non-empty oAblaufFolder suppresses the closing summary
    ''' message.
    ''' </summary>
    Sub SheetMetalWrite(ExportFormat As String, Extensie As String, STEPAddIn As TranslatorAddIn, FolderPartsFlag As Boolean, oAblaufFolder As String)

        ' Without the shared layer XML nothing can be configured. Both answers end the run: Cancel
        ' returns at once, and OK opens the settings dialog modally and then returns. The user
        ' must start the export again after saving settings.
        If Not IO.File.Exists(oLayerXMLfile) Then
            Select Case MessageBox.Show("New Shared Saving of layer settings is added to the tool!" & vbCrLf & "Press OK to open Settings.", strAppName, MessageBoxButtons.OKCancel, MessageBoxIcon.Exclamation)
                Case DialogResult.Cancel
                    Exit Sub
                Case DialogResult.OK
                    Dim FEST As New frmSheetMetalSettings(IV, strSheetMetalLic, 0)
                    FEST.ShowDialog()
                    Exit Sub
            End Select
        End If

        ' When an assembly is being edited, the parts listed in AllPartsList are looked up among
        ' the open documents by name instead of taking the active document.
        Dim PartDocInAssemblyFlag As Boolean = False
        If IV.ActiveEditDocument.DocumentType = Inventor.DocumentTypeEnum.kAssemblyDocumentObject Then
            PartDocInAssemblyFlag = True
        End If

        'Set some integers
        Dim TotalNumberOfParts As Integer = 0
        Dim iCount As Long = 0
        Dim iCountIPart As Integer = 0
        Dim iGenerated As Long
        Dim iIteration As Integer
        Dim strDocsiPart As String = Nothing
        Dim strMessage As String = Nothing
        Dim oTypeSpecificColorDescription As String = Nothing
        Dim bSplineTolerance As Boolean = True
        Dim invsl As String = Nothing
        Dim sFormat As String = Nothing
        Dim ExportFormatSTEP As String = "214"
        Dim bBendUp As Boolean
        Dim sSplineTolerance As Double
        ' An unrecognised setting value matches no case, so bSplineTolerance stays True and
        ' sSplineTolerance stays 0. "None" turns spline simplification off entirely.
        Select Case My.Settings.SplineTol
            Case "None"
                bSplineTolerance = False
            Case "Fine"
                bSplineTolerance = True
                sSplineTolerance = 0.005
            Case "Medium"
                bSplineTolerance = True
                sSplineTolerance = 0.01
            Case "Rough"
                bSplineTolerance = True
                sSplineTolerance = 0.1
            Case "Rough 6mm"
                bSplineTolerance = True
                sSplineTolerance = 0.6
        End Select

        ' The job-number text becomes the second element of the file-name parts passed to
        ' FileName2. It comes from the menu box only when the sheet-metal licence flag is set.
        Dim JobnummerTekst As String = "Job Number"
        If bSheetMetalLic Then
            JobnummerTekst = tsmJobNumber.Text
        End If
        Dim oSMdef As SheetMetalComponentDefinition = Nothing
        Dim strPropertySet As String = Nothing
        Dim oKleurSert As String = Nothing

        Dim bHasTopSide As Boolean = True
        For i = 0 To DataGridView1.RowCount - 1
            If DataGridView1.Rows(i).Cells(1).Value = True Then
                TotalNumberOfParts = TotalNumberOfParts + 1
            End If
        Next

        ' One slot per grid row records the full output path made for that row. Each new path is
        ' compared with all earlier ones so that no two rows write the same file. The array is
        ' sized RowCount, giving one spare slot.
        Dim strFileNameArray(DataGridView1.RowCount) As String
        ' Row 0 holds layer names, row 1 holds colours and row 2 holds the "1"/other status flag.
        ' Each column is one internal layer, from contour (0) to mark lines (12). The array is
        ' never cleared, so a layer missing from a later node keeps the value read for an earlier
        ' one.
        Dim aFactoryArray(3, 20) As String

        Dim oXMLDoc As New Xml.XmlDocument
        oXMLDoc.Load(oLayerXMLfile)
        Dim rootNode As XmlNode = oXMLDoc.SelectSingleNode("/Configurations")
        Dim oThickNode As XmlNode = Nothing

        ' The first child element under Configurations is taken as the default layer node for
        ' every part that no later rule redirects.
        Dim oFactoryNode As XmlNode = oXMLDoc.SelectSingleNode("Configurations/" + rootNode.ChildNodes(0).Name)
        Dim oThickNode1 As XmlNode = oFactoryNode
        Dim oThickNode2 As XmlNode = Nothing
        Dim oThicknessName1 As String = Nothing
        Dim oRamPropName As String = Nothing
        Dim oRamCheck1 As String = Nothing
        Dim oRamCheck2 As String = Nothing

        ' The second and third child nodes may each carry a Property attribute naming a custom
        ' property, and a Value attribute whose text is searched for that property's value. When
        ' both nodes have Property, the third node's name wins in oRamPropName.
        If rootNode.ChildNodes.Count > 1 Then 'Check if looking for plasma or laser file
            oThickNode1 = oXMLDoc.SelectSingleNode("Configurations/" + rootNode.ChildNodes(1).Name)
            oThicknessName1 = rootNode.ChildNodes(1).Name
            Dim oRamAttribute1 As XmlAttribute = oThickNode1.Attributes.ItemOf("Property")
            If Not oRamAttribute1 Is Nothing Then
                oRamPropName = oRamAttribute1.Value
                oRamCheck1 = oThickNode1.Attributes.ItemOf("Value").Value
            End If

            If rootNode.ChildNodes.Count > 2 Then 'Check if looking for plasma or laser file
                oThickNode2 = oXMLDoc.SelectSingleNode("Configurations/" + rootNode.ChildNodes(2).Name)
                Dim oThicknessName2 As String = rootNode.ChildNodes(2).Name
                Dim oRamAttribute2 As XmlAttribute = oThickNode2.Attributes.ItemOf("Property")
                If Not oRamAttribute2 Is Nothing Then
                    oRamPropName = oRamAttribute2.Value
                    oRamCheck2 = oThickNode2.Attributes.ItemOf("Value").Value
                End If
            End If
        End If

        'Start the export
        For Each Part In AllPartsList

            'Open part
            Dim oDrDoc As Document
            ' Import-list parts are opened from disk. Passing False to Documents.Open opens them
            ' without a visible window. Otherwise the document is either found by name inside the
            ' assembly or is the part currently being edited.
            If FolderPartsFlag Then
                oDrDoc = IV.Documents.Open(Part, False)
            Else
                If PartDocInAssemblyFlag = True Then
                    oDrDoc = findDocByName(Part)
                Else
                    oDrDoc = IV.ActiveEditDocument 'PartDoc
                End If
            End If

            'SplineTolerance
            Dim dPartSplineTolerance As Double = sSplineTolerance
            ' The configured tolerance is scaled for inch parts by dividing by 10 and then by
            ' 2.54. For example, "Rough" gives 0.1 / 10 / 2.54 ≈ 0.003937, while a metric part
            ' keeps 0.1.
            If oDrDoc.UnitsOfMeasure.LengthUnits = UnitsTypeEnum.kInchLengthUnits Then
                dPartSplineTolerance = sSplineTolerance / 10 * 1 / 2.54
            End If

            Dim strFileNamePart As String = Nothing
            ' opropset_project1 is a field shared with the rest of the form. It is reassigned for
            ' each part, and here it supplies the "Part Number" and "Stock Number" properties.
            opropset_project1 = oDrDoc.PropertySets.Item("{32853F0F-3444-11D1-9E93-0060B03C1CA6}")

            Dim oDocKlant As String = CType(oDrDoc.PropertySets.Item("{D5CDD502-2E9C-101B-9397-08002B2CF9AE}").ItemByPropId(15).Value, String)
            Dim oDocMark As String
            oDocMark = CType(opropset_project1.Item("Part Number").Value, String)

            Dim oDocStock As String
            oDocStock = CType(opropset_project1.Item("Stock Number").Value, String)
            ' The stock number feeds CreateFolderStructure, so findIllegalChars cleans it before
            ' any folder name is built from it. An empty stock number is passed on unchanged.
            If Not oDocStock = String.Empty Then
                oDocStock = findIllegalChars(oDocStock)
            End If

            Dim strCustomPropDXF As String = My.Settings.CustomPropDXF

            If Not strCustomPropDXF = Nothing Then
                ' iProps is shared state: iProp must be assigned before iProp2 is read, because
                ' iProp2 yields the property set name for that property. The same order is kept
                ' again for the DOSname lookup further down.
                iProps.iProp = strCustomPropDXF
                strPropertySet = iProps.iProp2
                Try
                    Dim oCustomPropValue As String = CType(oDrDoc.PropertySets(strPropertySet).Item(strCustomPropDXF).Value, String)
                Catch ex As Exception
                End Try
            End If

            'Check if part is sheet metal part
            oSMdef = CType(oDrDoc, PartDocument).ComponentDefinition
            ' Only parts whose component definition is a sheet-metal definition reach the export.
            ' Any other part is skipped, but it is still closed below when an assembly is active.
            If Not oSMdef Is Nothing Then
                Dim fPartFile As String = System.IO.Path.GetFileNameWithoutExtension(Part)

                Dim oDataIO As DataIO = oSMdef.DataIO
                ' A Nothing folder ends the whole run at once, without the closing summary and
                ' without closing the current part.
                Dim ExportFolder As String = FolderLocation(Part, oAblaufFolder)
                If ExportFolder = Nothing Then
                    Exit Sub
                End If

                Dim strItem As String = Nothing
                Dim strMaterial As String = Nothing
                Dim strThickness As String = Nothing
                Dim strQty As String = Nothing
                Dim strDimensions As String = Nothing
                ' Every grid row is checked against the current part. A row is used only when its
                ' Export box (column 1) is ticked and its column 0 equals the part's file name
                ' without extension. If two rows share a file name, the part is exported for each
                ' of them.
                For jRow = 0 To DataGridView1.RowCount - 1
                    oTypeSpecificColorDescription = Nothing
                    If Not DataGridView1.Rows(jRow).Cells(1).Value = False Then
                        If System.IO.Path.GetFileNameWithoutExtension(Part) = DataGridView1.Rows(jRow).Cells(0).Value Then
                            ' bHasTopSide is cleared for each matched row and set again only if the
                            ' chosen node has a TopSide entry. It decides whether the STEP export
                            ' recolours the marked faces.
                            bHasTopSide = False

                            ' The Import Parts list holds only File Name, Export, Folder and Flat. For
                            ' its rows, the thickness, material and dimensions of the sheet-metal
                            ' table are read from the opened part, as SheetMetalRead reads them, and
                            ' the table's other columns count as empty or unticked.
                            Dim oImportRow(13) As Object
                            If FolderPartsFlag Then
                                Dim aPartDimensions() As String = UpdateDimensions(Part, oDrDoc, oSMdef)
                                oImportRow(5) = aPartDimensions(1)
                                oImportRow(6) = CType(oDrDoc, PartDocument).ActiveMaterial.DisplayName
                                oImportRow(7) = aPartDimensions(0)
                            End If
                            ' RowCell hides where a row's data comes from. For import rows it
                            ' reads oImportRow, where only cells 5, 6 and 7 are filled. Every
                            ' other cell is Nothing there, so comparisons such as RowCell(11) =
                            ' True come out False and those options behave as unticked.
                            Dim RowCell = Function(iCell As Integer) If(FolderPartsFlag, oImportRow(iCell), DataGridView1.Rows(jRow).Cells(iCell).Value)

                            strMaterial = RowCell(6)
                            ' The material name is cleaned of illegal characters because it later
                            ' becomes part of the file name and, with CreateFolders, a folder
                            ' name.
                            strMaterial = findIllegalChars(strMaterial)
                            oThickNode = oFactoryNode
                            ' Materials whose name ends in "Composite" switch to the second XML
                            ' node and get their own colour description. The custom-property test
                            ' that follows can still override this node choice.
                            If strMaterial.EndsWith("Composite") Then
                                oThickNode = oThickNode1
                                oTypeSpecificColorDescription = "Renvalia"
                            End If
                            Dim oRamDescription As String = Nothing
                            Try
                                ' If the lookup fails (property absent, or no Property attribute
                                ' was found so the name is Nothing), the empty Catch leaves
                                ' oRamDescription as Nothing. The plasma/laser filtering is then
                                ' skipped and the material-based node stays.
                                oRamDescription = CType(oDrDoc.PropertySets.Item("{D5CDD505-2E9C-101B-9397-08002B2CF9AE}").Item(oRamPropName).Value, String)
                            Catch ex As Exception
                            End Try
                            If Not oRamDescription Is Nothing Then
                                ' The filtering needs Value attributes on both alternate nodes. If
                                ' the part has the property but either check string is missing,
                                ' the whole run stops after the message, with no summary.
                                If oRamCheck1 = Nothing Or oRamCheck2 = Nothing Then
                                    MessageBox.Show(oRamDescription & " has no properties for filtering." & vbCrLf & "Go to Settings --> DXF Layers.", strAppName, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                                    Exit Sub
                                End If
                                ' Contains does a substring match on the configured Value text.
                                ' For example, a Value of "P1;P2" matches a property value "P1",
                                ' and the plasma check is tried before the laser check.
                                If oRamCheck1.Contains(oRamDescription) Then
                                    oTypeSpecificColorDescription = "CalnerexPlasma"
                                    ' For the node named "Plasma10mm", thickness text such as "12
                                    ' mm" is cut at its last space to "12". Since 12 > 10, the
                                    ' plasma node is used; "8 mm" keeps the node chosen so far.
                                    If oThicknessName1 = "Plasma10mm" Then
                                        Dim StockThickness As String = RowCell(5)
                                        StockThickness = StockThickness.Substring(0, StockThickness.LastIndexOf(" "))
                                        If CInt(StockThickness) > 10 Then
                                            oThickNode = oThickNode1
                                        End If
                                    End If
                                ElseIf oRamCheck2.Contains(oRamDescription) Then
                                    oThickNode = oThickNode2
                                    oTypeSpecificColorDescription = "CalnerexLaser"
                                End If
                            End If

                            ' The returned flags are read by index further down: entry 4 controls
                            ' linking the STEP file back into the part, and entry 1 does the same
                            ' for the DXF file.
                            Dim oTrueFalse() As String = XMLlib.TrueFalseSettings(oLayerXMLfile, oThickNode.Name)

                            ' oLayerArray(1) to (9) hold the raw colour strings of the layers
                            ' passed to the DXF post-processor, with index 0 unused. For most
                            ' layers, aFactoryArray row 1 holds the colour index that iProps
                            ' derives from iColorRGB. Hole, text, custom and mark lines keep the
                            ' raw Color value.
                            Dim oLayerArray(9) As String
                            For Each oBendLayer As XmlNode In oThickNode
                                If oBendLayer.Name = "Layer" Then
                                    Select Case oBendLayer.Attributes.GetNamedItem("InternalName").Value
                                        Case "Contour lines"
                                            oLayerArray(1) = oBendLayer.Attributes.GetNamedItem("Color").Value
                                            iProps.iColorRGB = oBendLayer.Attributes.GetNamedItem("Color").Value
                                            ' The contour layer has no Status attribute read; its
                                            ' status is fixed at "1", so the outer profile is
                                            ' always exported.
                                            aFactoryArray(0, 0) = oBendLayer.Attributes.GetNamedItem("Name").Value
                                            aFactoryArray(1, 0) = iProps.iColorIndexRGB.ToString
                                            aFactoryArray(2, 0) = "1"
                                        Case "Bend-up lines"
                                            oLayerArray(2) = oBendLayer.Attributes.GetNamedItem("Color").Value
                                            iProps.iColorRGB = oBendLayer.Attributes.GetNamedItem("Color").Value
                                            aFactoryArray(0, 1) = oBendLayer.Attributes.GetNamedItem("Name").Value
                                            aFactoryArray(1, 1) = iProps.iColorIndexRGB.ToString
                                            aFactoryArray(2, 1) = oBendLayer.Attributes.GetNamedItem("Status").Value
                                        Case "Bend-down lines"
                                            oLayerArray(3) = oBendLayer.Attributes.GetNamedItem("Color").Value
                                            iProps.iColorRGB = oBendLayer.Attributes.GetNamedItem("Color").Value
                                            aFactoryArray(0, 2) = oBendLayer.Attributes.GetNamedItem("Name").Value
                                            aFactoryArray(1, 2) = iProps.iColorIndexRGB.ToString
                                            aFactoryArray(2, 2) = oBendLayer.Attributes.GetNamedItem("Status").Value
                                        Case "Feature lines front"
                                            oLayerArray(4) = oBendLayer.Attributes.GetNamedItem("Color").Value
                                            iProps.iColorRGB = oBendLayer.Attributes.GetNamedItem("Color").Value
                                            aFactoryArray(0, 3) = oBendLayer.Attributes.GetNamedItem("Name").Value
                                            aFactoryArray(1, 3) = iProps.iColorIndexRGB.ToString
                                            aFactoryArray(2, 3) = oBendLayer.Attributes.GetNamedItem("Status").Value
                                        Case "Feature lines back"
                                            oLayerArray(5) = oBendLayer.Attributes.GetNamedItem("Color").Value
                                            iProps.iColorRGB = oBendLayer.Attributes.GetNamedItem("Color").Value
                                            aFactoryArray(0, 4) = oBendLayer.Attributes.GetNamedItem("Name").Value
                                            aFactoryArray(1, 4) = iProps.iColorIndexRGB.ToString
                                            aFactoryArray(2, 4) = oBendLayer.Attributes.GetNamedItem("Status").Value
                                        Case "Punch lines"
                                            oLayerArray(6) = oBendLayer.Attributes.GetNamedItem("Color").Value
                                            iProps.iColorRGB = oBendLayer.Attributes.GetNamedItem("Color").Value
                                            aFactoryArray(0, 5) = oBendLayer.Attributes.GetNamedItem("Name").Value
                                            aFactoryArray(1, 5) = iProps.iColorIndexRGB.ToString
                                            aFactoryArray(2, 5) = oBendLayer.Attributes.GetNamedItem("Status").Value
                                        Case "Sketch lines"
                                            oLayerArray(7) = oBendLayer.Attributes.GetNamedItem("Color").Value
                                            iProps.iColorRGB = oBendLayer.Attributes.GetNamedItem("Color").Value
                                            aFactoryArray(0, 6) = oBendLayer.Attributes.GetNamedItem("Name").Value
                                            aFactoryArray(1, 6) = iProps.iColorIndexRGB.ToString
                                            aFactoryArray(2, 6) = oBendLayer.Attributes.GetNamedItem("Status").Value
                                        Case "Tangent lines"
                                            oLayerArray(8) = oBendLayer.Attributes.GetNamedItem("Color").Value
                                            iProps.iColorRGB = oBendLayer.Attributes.GetNamedItem("Color").Value
                                            aFactoryArray(0, 7) = oBendLayer.Attributes.GetNamedItem("Name").Value
                                            aFactoryArray(1, 7) = iProps.iColorIndexRGB.ToString
                                            aFactoryArray(2, 7) = oBendLayer.Attributes.GetNamedItem("Status").Value
                                        Case "Hole lines"
                                            aFactoryArray(0, 8) = oBendLayer.Attributes.GetNamedItem("Name").Value
                                            aFactoryArray(1, 8) = oBendLayer.Attributes.GetNamedItem("Color").Value
                                            aFactoryArray(2, 8) = oBendLayer.Attributes.GetNamedItem("Status").Value
                                        Case "Interior lines"
                                            oLayerArray(9) = oBendLayer.Attributes.GetNamedItem("Color").Value
                                            iProps.iColorRGB = oBendLayer.Attributes.GetNamedItem("Color").Value
                                            aFactoryArray(0, 9) = oBendLayer.Attributes.GetNamedItem("Name").Value
                                            aFactoryArray(1, 9) = iProps.iColorIndexRGB.ToString
                                            aFactoryArray(2, 9) = oBendLayer.Attributes.GetNamedItem("Status").Value
                                        Case "Text lines"
                                            aFactoryArray(0, 10) = oBendLayer.Attributes.GetNamedItem("Name").Value
                                            aFactoryArray(1, 10) = oBendLayer.Attributes.GetNamedItem("Color").Value
                                            aFactoryArray(2, 10) = oBendLayer.Attributes.GetNamedItem("Status").Value
                                        Case "Custom lines 1"
                                            aFactoryArray(0, 11) = oBendLayer.Attributes.GetNamedItem("Name").Value
                                            aFactoryArray(1, 11) = oBendLayer.Attributes.GetNamedItem("Color").Value
                                            aFactoryArray(2, 11) = oBendLayer.Attributes.GetNamedItem("Status").Value
                                        Case "Mark lines"
                                            aFactoryArray(0, 12) = oBendLayer.Attributes.GetNamedItem("Name").Value
                                            aFactoryArray(1, 12) = oBendLayer.Attributes.GetNamedItem("Color").Value
                                            aFactoryArray(2, 12) = oBendLayer.Attributes.GetNamedItem("Status").Value
                                    End Select
                                ElseIf oBendLayer.Name = "Format" Then
                                    ' The Format element supplies the DXF version. Its STEP
                                    ' attribute is optional: when it is missing, the empty Catch
                                    ' keeps the STEP protocol from before, which starts as "214".
                                    sFormat = oBendLayer.Attributes.GetNamedItem("DXF").Value
                                    Try
                                        ExportFormatSTEP = oBendLayer.Attributes.GetNamedItem("STEP").Value
                                    Catch ex As Exception
                                    End Try
                                ElseIf oBendLayer.Name = "TopSide" Then
                                    ' The TopSide colour names the appearance asset used to mark
                                    ' faces in STEP output. It is kept in oKleurSert until another
                                    ' node provides one.
                                    bHasTopSide = True
                                    oKleurSert = oBendLayer.Attributes.GetNamedItem("Color").Value
                                End If
                            Next

                            ' If no node ever supplied a DXF version, "2010" is used. DWG output
                            ' always takes its version from the user settings instead of the XML.
                            If sFormat = Nothing Then sFormat = "2010"
                            If Extensie = ".dwg" Then sFormat = My.Settings.DWGFormat

                            'DeleteLayerSets - CreateLayerSets --> For Calnerex Laser
                            Dim NameOfLayer As String = aFactoryArray(0, 11)
                            ' For the laser node only, the layer attribute set on the part is
                            ' deleted and then rebuilt, using the name of custom layer slot 11,
                            ' before export.
                            If oTypeSpecificColorDescription = "CalnerexLaser" Then
                                DeleteLayerAttributeSet(oSMdef, oDrDoc)
                                CreateLayerAttributeSet(oSMdef, oDrDoc, NameOfLayer)
                            End If

                            'Check if Feauture lines are enabled --> Message
                            If Not FolderPartsFlag AndAlso CheckIfFeatureLinesAreEnabled(aFactoryArray(2, 3), aFactoryArray(2, 4), jRow) = False Then
                                Select Case MessageBox.Show("Feature lines disabled in Settings!" & vbCrLf & "Press OK to open Settings.", strAppName, MessageBoxButtons.OKCancel, MessageBoxIcon.Exclamation)
                                    Case DialogResult.OK
                                        Dim FEST As New frmSheetMetalSettings(IV, strSheetMetalLic, 0)
                                        FEST.ShowDialog()
                                End Select
                            End If

                            ' Takes a copy of the layer names before the renaming below, so that
                            ' DXFPostProcessor gets the configured names. The index is shifted by
                            ' one: aFactoryTrueFalse(k) holds aFactoryArray(0, k-1).
                            Dim aFactoryTrueFalse(9) As String
                            aFactoryTrueFalse(1) = aFactoryArray(0, 0)
                            aFactoryTrueFalse(2) = aFactoryArray(0, 1)
                            aFactoryTrueFalse(3) = aFactoryArray(0, 2)
                            aFactoryTrueFalse(4) = aFactoryArray(0, 3)
                            aFactoryTrueFalse(5) = aFactoryArray(0, 4)
                            aFactoryTrueFalse(6) = aFactoryArray(0, 5)
                            aFactoryTrueFalse(7) = aFactoryArray(0, 6)
                            aFactoryTrueFalse(8) = aFactoryArray(0, 7)
                            aFactoryTrueFalse(9) = aFactoryArray(0, 8)

                            ' Any layer whose name equals the contour layer's name is renamed
                            ' "n-NOTUSED", and if at least one was renamed, the contour layer
                            ' becomes "1-NOTUSED". For example, contour "CUT" and bend-up "CUT"
                            ' become "1-NOTUSED" and "2-NOTUSED". Because aFactoryArray is not
                            ' reset, the changed names stay in place for later rows.
                            Dim ChangeLayerNumber As Integer = 0
                            If aFactoryArray(0, 0) = aFactoryArray(0, 1) Then aFactoryArray(0, 1) = "2-NOTUSED" : ChangeLayerNumber = ChangeLayerNumber + 1
                            If aFactoryArray(0, 0) = aFactoryArray(0, 2) Then aFactoryArray(0, 2) = "3-NOTUSED" : ChangeLayerNumber = ChangeLayerNumber + 1
                            If aFactoryArray(0, 0) = aFactoryArray(0, 3) Then aFactoryArray(0, 3) = "4-NOTUSED" : ChangeLayerNumber = ChangeLayerNumber + 1
                            If aFactoryArray(0, 0) = aFactoryArray(0, 4) Then aFactoryArray(0, 4) = "5-NOTUSED" : ChangeLayerNumber = ChangeLayerNumber + 1
                            If aFactoryArray(0, 0) = aFactoryArray(0, 5) Then aFactoryArray(0, 5) = "6-NOTUSED" : ChangeLayerNumber = ChangeLayerNumber + 1
                            If aFactoryArray(0, 0) = aFactoryArray(0, 6) Then aFactoryArray(0, 6) = "7-NOTUSED" : ChangeLayerNumber = ChangeLayerNumber + 1
                            If aFactoryArray(0, 0) = aFactoryArray(0, 7) Then aFactoryArray(0, 7) = "8-NOTUSED" : ChangeLayerNumber = ChangeLayerNumber + 1
                            If aFactoryArray(0, 0) = aFactoryArray(0, 8) Then aFactoryArray(0, 8) = "9-NOTUSED" : ChangeLayerNumber = ChangeLayerNumber + 1
                            If ChangeLayerNumber > 0 Then
                                aFactoryArray(0, 0) = "1-NOTUSED"

                            End If

                            ' invsl collects the names of Inventor flat-pattern layers to hide,
                            ' each ending with ";". It is reset for each matched row, so hidden
                            ' layers from one row do not leak into the next.
                            invsl = Nothing

                            'Define array
                            Dim strOptionsDXF As String = ExportFormat + sFormat + "&OuterProfileLayer=" + aFactoryArray(0, 0) + "&OuterProfileLayerColor=" + aFactoryArray(1, 0)

                            If aFactoryArray(2, 9) = "1" Then
                                strOptionsDXF = strOptionsDXF + "&InteriorProfilesLayer=" + aFactoryArray(0, 9) + "&InteriorProfilesLayerColor=" + aFactoryArray(1, 9)
                            Else
                                invsl = invsl + "IV_INTERIOR_PROFILES;"
                            End If

                            ' iPart members cannot be exported without the sheet-metal licence.
                            ' Each one raises both iGenerated and iCount, so it adds nothing to
                            ' the "successful" figure (iGenerated - iCount), and it is listed with
                            ' an [iPart] tag in the summary.
                            If oSMdef.IsiPartMember And bSheetMetalLic = False Then
                                iGenerated = iGenerated + 1
                                iCount = iCount + 1
                                iCountIPart = iCountIPart + 1

                                strDocsiPart = strDocsiPart & vbCrLf & fPartFile & Extensie & " [iPart]"
                            Else
                                Dim strDescription As String = RowCell(2)
                                ' Thickness text carries a unit after its last space, for example
                                ' "3 mm". The full text is used for folders, and the part before
                                ' the space is used for the file name.
                                strThickness = RowCell(5)

                                ' With fractional units, "/" would act as a path separator, so
                                ' "1/8 in" becomes "1-8 in" before the thickness is used in folder
                                ' or file names.
                                If My.Settings.Fractions Then strThickness = Replace(strThickness, "/", "-")
                                iProps.iProp = My.Settings.DOSname
                                strPropertySet = iProps.iProp2
                                Dim oCustomDescription As String = String.Empty
                                Try
                                    ' If the DOSname property is missing, an empty description is
                                    ' passed to CreateFolderStructure, so no error stops the
                                    ' folder step.
                                    oCustomDescription = CType(oDrDoc.PropertySets(strPropertySet).Item(My.Settings.DOSname).Value, String)
                                Catch
                                    oCustomDescription = ""
                                End Try

                                If My.Settings.CreateFolders Then
                                    ' Spaces are removed from the thickness for the folder, so "3
                                    ' mm" gives "3mm". The returned folder gets a trailing
                                    ' backslash so that the file name can be appended directly.
                                    ExportFolder = CreateFolderStructure(strMaterial, Replace(strThickness, " ", ""), oCustomDescription, oDocStock, ExportFolder, My.Settings.TopFolder, My.Settings.SubFolder) & "\"
                                End If

                                strItem = RowCell(3)
                                ' Drops the unit for the file-name part: "3 mm" becomes "3".
                                strThickness = strThickness.Substring(0, strThickness.LastIndexOf(" "))
                                strQty = RowCell(4)
                                ' A size of "N/A" leaves strDimensions unset, so it adds
                                ' nothing to the file name.
                                If RowCell(7) <> "N/A" Then
                                    strDimensions = RowCell(7)
                                End If

                                ' Element 0 is left empty. Elements 1 to 7 (file, job, item,
                                ' material, thickness, quantity, dimensions) are the pieces
                                ' FileName2 joins, and the same array is later handed to
                                ' DXFPostProcessor.
                                Dim aStringArray(7) As String
                                aStringArray(1) = fPartFile
                                aStringArray(2) = JobnummerTekst
                                aStringArray(3) = strItem
                                aStringArray(4) = strMaterial
                                aStringArray(5) = strThickness
                                aStringArray(6) = strQty
                                aStringArray(7) = strDimensions

                                ' Parts without a flat pattern are handled here for every format
                                ' except STEP. Multi-body parts, rows of the Import Parts list, and
                                ' runs without either licence flag, are unchecked and skipped.
                                ' Otherwise the flat pattern is created and the part is saved.
                                If Not oSMdef.HasFlatPattern And Extensie <> ".stp" Then
                                    If oSMdef.HasMultipleSolidBodies = True Then
                                        DataGridView1.Rows(jRow).Cells(1).Value = False
                                        Continue For
                                    ElseIf (bSheetMetalLic = True Or bPartOnlyForm = True) And Not FolderPartsFlag Then
                                        Try
                                            oSMdef.Unfold()
                                            oDrDoc.Update2(True)
                                            oSMdef.FlatPattern.ExitEdit()
                                            oDrDoc.Save()

                                            ' When IsFlat returns True the part is skipped. The
                                            ' tag IsFlat left on this row's column 9 decides whether
                                            ' the row stays checked with a warning or is unchecked.
                                            If IsFlat(jRow, oDrDoc) Then
                                                ' The tag "100" marks a case that keeps the row
                                                ' ticked with a warning icon. Any other tag unticks
                                                ' the row. Either way this row produces no file.
                                                Dim sFlatCode As String = CType(DataGridView1(9, jRow).Tag, String)
                                                If sFlatCode = "100" Then
                                                    DataGridView1.Rows(jRow).Cells(9).Value = My.Resources.Warning.ToBitmap
                                                    DataGridView1.Rows(jRow).Cells(1).Value = True
                                                Else
                                                    DataGridView1.Rows(jRow).Cells(9).Value = My.Resources.Uncheck.ToBitmap
                                                    DataGridView1.Rows(jRow).Cells(1).Value = False
                                                End If
                                                Continue For
                                            Else
                                                DataGridView1.Rows(jRow).Cells(9).Value = imgCheck2.ToBitmap

                                                Dim DimArray() As String
                                                DimArray = UpdateDimensions(Part, oDrDoc, oSMdef)
                                                ' The value is written to column 7 after
                                                ' strDimensions was read, so it does not change
                                                ' this file's name.
                                                DataGridView1(7, jRow).Value = DimArray(0)
                                            End If
                                        Catch
                                            ' Any failure while unfolding or saving leaves the row
                                            ' ticked with a warning icon and moves on to the next
                                            ' row, without counting it as generated or failed.
                                            DataGridView1.Rows(jRow).Cells(9).Value = My.Resources.Warning.ToBitmap
                                            Continue For
                                        End Try
                                    Else
                                        DataGridView1.Rows(jRow).Cells(1).Value = False
                                        Continue For
                                    End If
                                End If

                                ' An empty Delimiter is stored as Nothing; it joins the parts with nothing.
                                Dim FNameSeparator = If(My.Settings.FileNameSeparator, "")
                                If FNameSeparator = "WhiteSpace" Then
                                    FNameSeparator = " "
                                End If
                                ' If FileName2 returns nothing, the bare part file name is used,
                                ' so an output path always has a base name.
                                strFileNamePart = FileName2(aStringArray, FNameSeparator, oDrDoc)

                                If strFileNamePart = Nothing Then
                                    strFileNamePart = aStringArray(1)
                                End If

                                ' A leading or trailing separator is trimmed by its length. For
                                ' example, "_A_B_" with "_" becomes "A_B".
                                Dim iFileNameDXFLength As Long = Len(strFileNamePart) - FNameSeparator.Length

                                ' With an empty separator, both StartsWith and EndsWith are true,
                                ' but the removed length is zero, so the name is left unchanged.
                                If strFileNamePart.StartsWith(FNameSeparator) = True Then
                                    strFileNamePart = Microsoft.VisualBasic.Right(strFileNamePart, iFileNameDXFLength)
                                End If
                                If strFileNamePart.EndsWith(FNameSeparator) = True Then
                                    strFileNamePart = Microsoft.VisualBasic.Left(strFileNamePart, Len(strFileNamePart) - FNameSeparator.Length)
                                End If

                                ' The full path is folder plus name plus extension. This exact
                                ' string is what the uniqueness check and all writers below use.
                                strFileNamePart = ExportFolder & strFileNamePart & Extensie

                                ' Bend, tangent, feature, punch and sketch layers are only offered
                                ' when one of the licence flags is set. Each one is either added
                                ' to the options with its name and colour when its status is "1",
                                ' or added to invsl to be hidden.
                                If bSheetMetalLic = True Or bPartOnlyForm = True Then
                                    ' Column 11 turns on bend lines for the row. bBendUp records
                                    ' that choice for DXFPostProcessor. When it is off, both bend
                                    ' directions and tangent lines are hidden together.
                                    If RowCell(11) = True Then
                                        bBendUp = True
                                        If aFactoryArray(2, 1) = "1" Then
                                            strOptionsDXF = strOptionsDXF + "&BendUpLayer=" + aFactoryArray(0, 1) + "&BendUpLayerColor=" + aFactoryArray(1, 1)
                                        Else
                                            invsl = invsl + "IV_BEND;"
                                        End If
                                        If aFactoryArray(2, 2) = "1" Then
                                            strOptionsDXF = strOptionsDXF + "&BendDownLayer=" + aFactoryArray(0, 2) + "&BendDownLayerColor=" + aFactoryArray(1, 2)
                                        Else
                                            invsl = invsl + "IV_BEND_DOWN;"
                                        End If

                                        If aFactoryArray(2, 7) = "1" Then
                                            Try
                                                ' Tangent lines appear only when the layer is
                                                ' enabled and the part's "Tangentlines" custom
                                                ' property is True. A missing property lands in the
                                                ' Catch and hides them.
                                                If oDrDoc.PropertySets.Item("{D5CDD505-2E9C-101B-9397-08002B2CF9AE}").Item("Tangentlines").Value = True Then
                                                    strOptionsDXF = strOptionsDXF + "&TangentLayer=" + aFactoryArray(0, 7) + "&TangentLayerColor=" + aFactoryArray(1, 7)
                                                Else
                                                    invsl = invsl + "IV_TANGENT;"
                                                End If
                                            Catch ex As Exception
                                                invsl = invsl + "IV_TANGENT;"
                                            End Try
                                        Else
                                            invsl = invsl + "IV_TANGENT;"
                                        End If
                                    Else
                                        bBendUp = False
                                        invsl = invsl + "IV_BEND;IV_BEND_DOWN;IV_TANGENT;"
                                    End If

                                    ' Feature profiles are exported when the row's column 12 is
                                    ' ticked or the ExportFeatureLayersByDefault setting is on.
                                    ' For import rows only the setting can enable them.
                                    If (RowCell(12) = True) Or (My.Settings.ExportFeatureLayersByDefault) Then
                                        If aFactoryArray(2, 3) = "1" Then
                                            strOptionsDXF = strOptionsDXF + "&FeatureProfilesUpLayer=" + aFactoryArray(0, 3) + "&FeatureProfilesUpLayerColor=" + aFactoryArray(1, 3)
                                        Else
                                            invsl = invsl + "IV_FEATURE_PROFILES;"
                                        End If
                                        If aFactoryArray(2, 4) = "1" Then
                                            strOptionsDXF = strOptionsDXF + "&FeatureProfilesDownLayer=" + aFactoryArray(0, 4) + "&FeatureProfilesDownLayerColor=" + aFactoryArray(1, 4)
                                        Else
                                            invsl = invsl + "IV_FEATURE_PROFILES_DOWN;"
                                        End If
                                    Else
                                        invsl = invsl + "IV_FEATURE_PROFILES;IV_FEATURE_PROFILES_DOWN;"
                                    End If

                                    If aFactoryArray(2, 5) = "1" Then
                                        ' The punch layer's name and colour are written for both
                                        ' the front and the back alternate-representation options,
                                        ' so both sides go to one layer.
                                        strOptionsDXF = strOptionsDXF + "&AltRepFrontLayer=" + aFactoryArray(0, 5) + "&AltRepBackLayerColor=" + aFactoryArray(1, 5) + "&AltRepBackLayer=" + aFactoryArray(0, 5) + "&AltRepFrontLayerColor=" + aFactoryArray(1, 5)
                                    Else
                                        invsl = invsl + "IV_ALTREP_FRONT;IV_ALTREP_BACK;"
                                    End If

                                    If aFactoryArray(2, 6) = "1" Then
                                        strOptionsDXF = strOptionsDXF + "&UnconsumedSketchesLayer=" + aFactoryArray(0, 6) + "&UnconsumedSketchesLayerColor=" + aFactoryArray(1, 6)
                                    Else
                                        invsl = invsl + "IV_UNCONSUMED_SKETCHES;"
                                    End If

                                    If My.Settings.SetPolyline Then
                                        ' Polyline merging needs both the SetPolyline setting and
                                        ' column 13 of the row. Import rows never have column 13
                                        ' set.
                                        If RowCell(13) = True Then
                                            strOptionsDXF = strOptionsDXF + "&MergeProfilesIntoPolyline=True"
                                        End If
                                    End If

                                Else
                                    'ie not sheet metal license
                                    invsl = "IV_BEND;IV_BEND_DOWN;IV_FEATURE_PROFILES;IV_FEATURE_PROFILES_DOWN;IV_ALTREP_FRONT;IV_ALTREP_BACK;IV_UNCONSUMED_SKETCHES;IV_TANGENT;"
                                End If

                                ' Joining the Boolean to the string gives "True" or "False", so
                                ' SimplifySplines follows the SplineTol setting.
                                strOptionsDXF = strOptionsDXF & "&RebaseGeometry=True" &
                                            "&SimplifySplines=" & bSplineTolerance

                                ' No explicit tolerance is written for "Medium", so that case
                                ' relies on the exporter's own default. The other values use the
                                ' culture of the machine, so the decimal separator follows the
                                ' local number format.
                                If bSplineTolerance = True And Not My.Settings.SplineTol = "Medium" Then
                                    strOptionsDXF = strOptionsDXF & "&SplineTolerance=" & dPartSplineTolerance.ToString(CultureInfo.CurrentCulture)
                                End If

                                ' The arc-centre, tool-centre and roll layers are always hidden.
                                ' invsl already ends with ";" (or is empty), so the fixed list
                                ' joins it cleanly.
                                strOptionsDXF = strOptionsDXF & "&InvisibleLayers=" & invsl & "IV_ARC_CENTERS;IV_TOOL_CENTER;IV_TOOL_CENTER_DOWN;IV_ROLL_TANGENT;IV_ROLL"

                                lblProgressExport.Visible = True
                                ' The label shows the extension without its dot in upper case, for
                                ' example "DXF", followed by the drive root and the file name.
                                lblProgressExport.Text = lng("Processing") & ": " & Extensie.Remove(0, 1).ToUpper & ": " & System.IO.Path.GetPathRoot(Part) & "...." & "\" & IO.Path.GetFileName(Part)
                                lblProgressExport.Refresh()
                                ' Two rows that resolve to the same path would overwrite each
                                ' other. The first collision cancels the rest of the run, resets
                                ' the progress bar and shows no summary.
                                For i = 0 To DataGridView1.RowCount - 1
                                    If strFileNamePart = strFileNameArray(i) Then
                                        MessageBox.Show(lng("Export process cancelled") & "!" & vbNewLine & lng("File names are not unique") & vbNewLine & lng("Please check file name settings"), strAppName, MessageBoxButtons.OK, MessageBoxIcon.Error)
                                        TSProgressBar1.Value = 0
                                        lblProgressExport.Visible = False
                                        Exit Sub
                                    End If
                                Next
                                strFileNameArray(jRow) = strFileNamePart

                                If Extensie = ".stp" Then
                                    Dim oFaceFound As ObjectCollection = Nothing

                                    ' Faces carrying the EldevoName attribute get the TopSide
                                    ' colour for the export and are restored afterwards. Faces
                                    ' whose colour cannot be set are left unchanged.
                                    If bHasTopSide = True Then
                                        ' Faces are found by the attribute set "EldevoNameSet",
                                        ' the attribute "EldevoName" and its value. Only those
                                        ' faces are recoloured.
                                        oFaceFound = oDrDoc.AttributeManager.FindObjects("EldevoNameSet", "EldevoName", "Geslepen zijde")

                                        For Each item As Face In oFaceFound
                                            Try
                                                item.Appearance = CType(oDrDoc.AppearanceAssets.Item(oKleurSert), Asset)
                                            Catch ex As Exception
                                            End Try
                                        Next
                                    End If

                                    Dim oTransContext As TranslationContext = IV.TransientObjects.CreateTranslationContext
                                    Dim oOptions As NameValueMap = IV.TransientObjects.CreateNameValueMap
                                    ' The add-in fills oOptions with its defaults. Only the
                                    ' protocol is changed: "203" gives 2, "214" or no value gives
                                    ' 4, and "242" gives 5. Any other text keeps the add-in's
                                    ' default.
                                    If STEPAddIn.HasSaveCopyAsOptions(oDrDoc, oTransContext, oOptions) Then
                                        Select Case ExportFormatSTEP
                                            Case "203"
                                                oOptions.Value("ApplicationProtocolType") = 2
                                            Case "214"
                                                oOptions.Value("ApplicationProtocolType") = 4
                                            Case "242"
                                                oOptions.Value("ApplicationProtocolType") = 5
                                            Case Nothing
                                                oOptions.Value("ApplicationProtocolType") = 4
                                        End Select

                                        oTransContext.Type = IOMechanismEnum.kFileBrowseIOMechanism
                                        Dim oData As DataMedium = IV.TransientObjects.CreateDataMedium
                                        oData.FileName = strFileNamePart

                                        ' When the file already exists and overwriting is off,
                                        ' iGenerated is lowered by one here and raised again
                                        ' below, so a skipped file is not counted. A failed delete
                                        ' or save is counted in iCount and listed.
                                        If IO.File.Exists(strFileNamePart) = True Then
                                            If bOverWriteFiles = True Then
                                                Try
                                                    IO.File.Delete(strFileNamePart)
                                                    STEPAddIn.SaveCopyAs(oDrDoc, oTransContext, oOptions, oData)
                                                Catch ex As Exception
                                                    strDocsiPart = strDocsiPart & vbCrLf & fPartFile & Extensie
                                                    iCount = iCount + 1
                                                End Try
                                            Else
                                                iGenerated = iGenerated - 1
                                            End If
                                        Else
                                            STEPAddIn.SaveCopyAs(oDrDoc, oTransContext, oOptions, oData)
                                        End If

                                        If bHasTopSide = True Then
                                            For Each BodyFace As Face In oFaceFound
                                                Try
                                                    ' Only faces still showing the TopSide asset are
                                                    ' reset, and they get the document's active
                                                    ' appearance, so other face colours stay as they
                                                    ' are.
                                                    If BodyFace.Appearance.DisplayName = oKleurSert Then BodyFace.Appearance = CType(oDrDoc.ActiveAppearance, Asset)
                                                Catch ex As Exception
                                                End Try
                                            Next
                                        End If

                                        ' When STEP linking is on, every linked OLE reference
                                        ' ending in ".stp" is removed, then a link to the new file
                                        ' is added and the part is saved. The part therefore keeps
                                        ' a single STEP link.
                                        If oTrueFalse(4) = "True" Then
                                            For Each oRef As ReferencedOLEFileDescriptor In oDrDoc.ReferencedOLEFileDescriptors
                                                If IO.Path.GetExtension(oRef.FullFileName) = ".stp" Then
                                                    oRef.Delete()
                                                End If
                                            Next
                                            Dim oOleStep As ReferencedOLEFileDescriptor = oDrDoc.ReferencedOLEFileDescriptors.Add(strFileNamePart, OLEDocumentTypeEnum.kOLEDocumentLinkObject)
                                            oDrDoc.Save()
                                        End If
                                    End If

                                ElseIf Extensie = ".sat" Then
                                    ' The flat-pattern body is written as a SAT file at the target
                                    ' path and passed to testFLATstep together with the STEP
                                    ' protocol. The SAT file is then deleted, and a failed delete
                                    ' is ignored.
                                    oSMdef.FlatPattern.Body.DataIO.WriteDataToFile("ACIS SAT", strFileNamePart)
                                    testFLATstep(STEPAddIn, strFileNamePart, ExportFormatSTEP)

                                    Try
                                        IO.File.Delete(strFileNamePart)
                                    Catch ex As Exception
                                    End Try
                                Else 'DXF
                                    ' DXF and DWG are both written through the sheet-metal
                                    ' definition's DataIO with the same option string. Overwrite
                                    ' handling and counting follow the STEP branch, but each
                                    ' failure also shows a message.
                                    If IO.File.Exists(strFileNamePart) = True Then
                                        If bOverWriteFiles = True Then
                                            Try
                                                IO.File.Delete(strFileNamePart)
                                                oDataIO.WriteDataToFile(strOptionsDXF, strFileNamePart)
                                            Catch ex As Exception
                                                strDocsiPart = strDocsiPart & vbCrLf & fPartFile & Extensie
                                                iCount = iCount + 1
                                                MessageBox.Show(lng("DXF output failed.") & "!")
                                            End Try
                                        Else
                                            iGenerated = iGenerated - 1
                                        End If
                                    Else
                                        Try
                                            oDataIO.WriteDataToFile(strOptionsDXF, strFileNamePart)
                                        Catch ex As Exception
                                            iCount = iCount + 1
                                            MessageBox.Show(lng("DXF output failed") & "!")
                                        End Try
                                    End If

                                    ' Post-processing and OLE linking apply to DXF only. If
                                    ' DXFPostProcessor throws, the progress bar still steps, but
                                    ' Continue For skips the generated count and the link step for
                                    ' this row.
                                    If Extensie = ".dxf" Then
                                        If bSheetMetalLic = True Or bPartOnlyForm = True Then
                                            Dim oFlatPattern As FlatPattern = Nothing
                                            Try
                                                oFlatPattern = oSMdef.FlatPattern
                                                DXFPostProcessor(strFileNamePart, aStringArray, oFlatPattern, bBendUp, oDrDoc, aFactoryTrueFalse, oLayerArray, oTypeSpecificColorDescription, oThickNode, aFactoryArray)
                                            Catch ex As Exception
                                                MessageBox.Show("Unable to write text to DXF " & sFormat & vbCrLf & DataGridView1.Rows(jRow).Cells(0).Value, strAppName, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                                                TSProgressBar1.PerformStep()
                                                Continue For
                                            End Try
                                        End If

                                        If oTrueFalse(1) = "True" Then
                                            For Each oRef As ReferencedOLEFileDescriptor In oDrDoc.ReferencedOLEFileDescriptors
                                                If IO.Path.GetExtension(oRef.FullFileName) = ".dxf" Then
                                                    oRef.Delete()
                                                End If
                                            Next
                                            Dim oOleDXF As ReferencedOLEFileDescriptor = oDrDoc.ReferencedOLEFileDescriptors.Add(strFileNamePart, OLEDocumentTypeEnum.kOLEDocumentLinkObject)
                                            oDrDoc.Save()
                                        End If
                                    End If
                                End If

                                ' Each row that reaches this point is counted as generated, even
                                ' when its write failed. Those failures are already in iCount, and
                                ' the summary subtracts them.
                                iGenerated = iGenerated + 1
                                TSProgressBar1.PerformStep()

                                If My.Settings.LinkDXF Then
                                    'Add link to DXF
                                    Dim bCuttingFileLink As Boolean = CuttingFileLink(oDrDoc, Extensie, strFileNamePart)
                                End If
                            End If

                        End If
                    End If
                Next
                iIteration = iIteration + 1
            End If
            ' Parts are closed without saving only while an assembly is being edited. Parts opened
            ' from the Import Parts list stay open when the active document is a part.
            If IV.ActiveEditDocument.DocumentType = Inventor.DocumentTypeEnum.kAssemblyDocumentObject Then
                oDrDoc.Close(False)
            End If

        Next

        Dim strMessageCount As String
        Dim AantalGevonden As MessageBoxIcon
        ' With no failures, the count and the failure text stay empty and the icon is
        ' informational. Otherwise the failure count comes first, followed by the list collected
        ' in strDocsiPart.
        If iCount = 0 Then
            strMessageCount = ""
            AantalGevonden = MessageBoxIcon.Information
        Else
            AantalGevonden = MessageBoxIcon.Exclamation
            strMessageCount = iCount
            strMessage = " " & lng("file(s) not copied (file is read-only or in use)") & ":"
        End If

        If iCountIPart > 0 Then
            strDocsiPart = strDocsiPart & vbCrLf & vbCrLf & "  " & "---> Export iParts is NOT supported in the Lite version!"
        End If

        ' The summary appears only when no target folder was passed in. iGenerated - iCount gives
        ' the number reported as successful, for example 5 written minus 1 failed gives 4.
        If oAblaufFolder = String.Empty Then
            MessageBox.Show(lng("Finished") & "!" & vbNewLine & iGenerated - iCount & " " & lng("file(s) successful generated") & " " & vbNewLine & vbNewLine & strMessageCount & strMessage & vbNewLine & strDocsiPart, strAppName, MessageBoxButtons.OK, AantalGevonden)
        End If

        FolderPartsFlag = False

    End Sub

End Class
