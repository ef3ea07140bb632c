' Fills the sheet-metal export grid from the active Inventor document, then marks, ticks and sorts
' its rows so the user can choose what to export. An assembly walks every referenced document,
' filters it and works out a quantity per part. A single part gives exactly one row and a
' thumbnail preview. Both paths first build eight text columns and add the rows, then insert an
' Export checkbox at index 1 and the Flat, dwg, Bend, Feat. and Poly columns at 9 to 13, which
' shifts every later column index by one. The form-level lists AllPartsList, CountDrawingsList and
' MultiBodylist and the property-set fields are shared with the rest of the form.
' FixHeaderColumnWidths runs only once every column exists.
Imports System.ComponentModel
Imports System.Drawing
Imports System.Windows.Forms
Imports System.IO
Imports System.IO.Compression

Partial Public Class frmSheetMetalExport
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Rebuilds the grid for the current document; oFilt picks the filter (2 bent parts only, 3
    ''' unbent only, 7 to 199 property pairs of a work center, 203 threaded holes only) and
    ''' WorkCenter names the pair list read by FindWorkCenterProp.
    ''' </summary>
    Public Sub SheetMetalRead(ByVal oFilt As Integer, ByVal WorkCenter As String)

        ' Flag string read one character at a time with the 1-based GetChar: position 5 turns on
        ' the mirror check and position 8 the multi-body icon, so it needs at least eight
        ' characters where position 8 is read.
        Dim sMPSheetMetal As String = My.Settings.CheckFlatPattern 'even settings sla_opslaan
        oTableLayout = 0
        'oFilt = 1 = Default
        'oFilt = 2 = With Bends
        'oFilt = 3 = Without Bends
        'ofilt = 200 = Assembly Mode with Filter

        If rbnExportOptionsDXF.Checked = True Then
            ' The export button shows the icon of the chosen format; STEP is the fallback when
            ' neither DXF nor DWG is checked.
            btnExportFlatPattern.Image = My.Resources.DXF_2015.ToBitmap
        Else
            If rbnExportOptionsDWG.Checked = True Then
                btnExportFlatPattern.Image = My.Resources.DWG.ToBitmap
            Else
                btnExportFlatPattern.Image = My.Resources.STEP2.ToBitmap
            End If
        End If


        Dim Parts() As String = Nothing
        ' Only filter codes 7 to 199 use work-center property pairs; codes 2, 3 and 203 are
        ' handled later per part, and 200 and above skip this lookup.
        If oFilt > 6 And oFilt < 200 Then
            Dim CombinationOfFilters As String = FindWorkCenterProp(WorkCenter)
            If CombinationOfFilters IsNot Nothing Then
                ' The pair list splits on ";" into alternating name and value entries after a
                ' leading entry, for example "A;Material;Steel;Finish;Paint" gives five parts.
                Parts = CombinationOfFilters.Split(";")
            End If
        End If

        Dim propSetName As String = Nothing
        Dim propName As String = Nothing
        Dim wantedValue As String = Nothing
        Dim thickness As String = Nothing
        Dim kFactorValue As String = Nothing
        Dim itemText As String = Nothing
        Dim oRefDoc As Inventor.Document
        Dim drawingName As String
        Dim material As String = Nothing
        Dim oPartCompdef As Inventor.SheetMetalComponentDefinition = Nothing


        ' Emptied so that a repeated call does not carry file names or drawings over from the
        ' previous document.
        AllPartsList.Clear()
        CountDrawingsList.Clear()

        ' When this XML setting is on, readUnfoldList supplies the list that findCorrectUnfold
        ' uses to colour the Unfold cell of each row.
        Dim UnfoldCheck As Boolean = EldevoLib.XMLlib.SettingsBoolean(oLayerXMLfile, "Default", "UnfoldCheck")


        Dim TotalCount As Long


        ' Assembly documents take the multi-row path; anything else falls to the single-part path
        ' at the Else branch.
        If IV.ActiveEditDocument.DocumentType = Inventor.DocumentTypeEnum.kAssemblyDocumentObject Then
            ' Shared flag read elsewhere on the form to tell the assembly layout from the
            ' part-only layout.
            bPartOnlyForm = False


            grpExportProperties.Visible = False
            btnApply.Text = "Apply to all Selected Parts"

            Dim AssemblyDoc As Inventor.AssemblyDocument = IV.ActiveEditDocument
            Dim ReferDoc As Inventor.DocumentsEnumerator
            ReferDoc = AssemblyDoc.AllReferencedDocuments

            With DataGridView1


                ' These eight columns must match the order of the row array built for each part;
                ' later inserts shift indices 1 and up by one.
                .ColumnCount = 8
                .Columns(0).Name = lng("File Name")
                .Columns(0).ReadOnly = True 'Make this column non-editable
                .AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.Fill
                .Columns(1).Name = lng("Rev")
                .Columns(1).AutoSizeMode = DataGridViewAutoSizeColumnMode.ColumnHeader
                .Columns(1).Resizable = DataGridViewTriState.True
                .Columns(1).ReadOnly = True 'Make this column non-editable
                .Columns(2).Name = lng("Item")
                .Columns(2).AutoSizeMode = DataGridViewAutoSizeColumnMode.ColumnHeader
                .Columns(2).Resizable = DataGridViewTriState.False
                .Columns(2).ReadOnly = True 'Make this column non-editable
                .Columns(3).Name = lng("Qty")
                .Columns(3).AutoSizeMode = DataGridViewAutoSizeColumnMode.ColumnHeader
                .Columns(3).Resizable = DataGridViewTriState.False
                .Columns(4).Name = lng("Thickness")
                .Columns(4).AutoSizeMode = DataGridViewAutoSizeColumnMode.ColumnHeader
                .Columns(4).Resizable = DataGridViewTriState.False
                .Columns(4).ReadOnly = True 'Make this column non-editable
                ' Programmatic sort mode leaves the sorting of this column to the code, which
                ' sorts it through the comparer further down.
                .Columns(4).SortMode = DataGridViewColumnSortMode.Programmatic
                .Columns(5).Name = lng("Material")
                .Columns(5).Resizable = DataGridViewTriState.True
                .Columns(5).ReadOnly = True 'Make this column non-editable
                .Columns(6).Name = lng("Dimensions(LxW)")
                .Columns(6).Resizable = DataGridViewTriState.True
                .Columns(6).ReadOnly = True 'Make this column non-editable
                .Columns(7).Name = lng("Unfold")
                .Columns(7).AutoSizeMode = DataGridViewAutoSizeColumnMode.ColumnHeader
                .Columns(7).Resizable = DataGridViewTriState.False
                .Columns(7).ReadOnly = True 'Make this column non-editable

                ' Hidden columns still hold their cell values, so the row array keeps all eight
                ' entries either way.
                If Not My.Settings.SetItemColumn Then
                    .Columns(2).Visible = False
                End If

                If Not CBool(My.Settings.SetKfactorColumn) Then
                    .Columns(7).Visible = False
                End If


                itemText = ""
                Dim UnfoldList As List(Of String) = Nothing
                ' UnfoldList stays Nothing when the check is off, which later disables the Unfold
                ' colouring.
                If UnfoldCheck = True Then UnfoldList = readUnfoldList()
                For Each oRefDoc In ReferDoc
                    Dim skipPart As Boolean = False
                    ' Only documents whose subtype ID matches this fixed value are listed; all
                    ' other referenced documents are passed over.
                    If oRefDoc.DocumentSubType.DocumentSubTypeID = "{9C464203-9BAE-11D3-8BAD-0060B0CE6BB4}" Then

                        If oFilt > 6 And oFilt < 200 Then
                            If Parts IsNot Nothing AndAlso Parts.Count > 1 Then
                                ' Walks odd indices only, so each name at x is paired with the
                                ' value at x+1; with "A;Material;Steel;Finish;Paint" it checks
                                ' Material=Steel and Finish=Paint, and the leading entry at index
                                ' 0 is never used as a name.
                                For x = 0 To Parts.Count - 2
                                    If x Mod 2 > 0 Then 'Every even item NOT mod2
                                        propName = Parts(x)
                                        ' Setting iProp makes iProp2 return the property-set name
                                        ' used to look up this property on the part.
                                        iProps.iProp = propName
                                        propSetName = iProps.iProp2
                                        wantedValue = Parts(x + 1)
                                        Try
                                            ' Exact, case-sensitive text comparison. skipPart =
                                            ' True means the part failed a pair and is skipped.
                                            If CStr(oRefDoc.PropertySets(propSetName).Item(propName).Value) <> wantedValue Then
                                                skipPart = True
                                                Exit For
                                            End If
                                        Catch ex As Exception
                                            ' A missing property set or property counts as a
                                            ' failed pair, so the part is left out.
                                            skipPart = True
                                            Exit For
                                        End Try
                                    End If
                                Next
                            End If
                            If skipPart Then Continue For
                        End If

                        ' Cast of the part's definition; everything below reads sheet-metal data
                        ' through it.
                        oPartCompdef = CType(CType(oRefDoc, Inventor.PartDocument).ComponentDefinition, Inventor.SheetMetalComponentDefinition)
                        ' Property set that holds "Revision Number"; the field is reused later in
                        ' the method.
                        opropset_summary = oRefDoc.PropertySets.Item("{F29F85E0-4FF9-1068-AB91-08002B27B3D9}")
                        Dim orevision As String = opropset_summary.Item("Revision Number").Value
                        Dim oDimensions As String
                        Dim FullFileName As String = oRefDoc.FullFileName

                        If Not oPartCompdef Is Nothing Then
                            ' Per-part filters: 2 keeps parts with at least one bend, 3 keeps
                            ' parts with none, and 203 keeps parts for which hasThreadedHoles is
                            ' true. Any exception while testing drops the part.
                            Select Case oFilt
                                Case 2 'with bendings only
                                    Try
                                        If oPartCompdef.Bends.Count = 0 Then Continue For
                                    Catch ex As Exception
                                        Continue For
                                    End Try
                                Case 3 'without bendings sheetmetal parts
                                    Try
                                        If oPartCompdef.Bends.Count > 0 Then Continue For
                                    Catch ex As Exception
                                        Continue For
                                    End Try
                                Case 203 'Threaded holes
                                    Try
                                        If hasThreadedHoles(oPartCompdef) = False Then Continue For
                                    Catch ex As Exception
                                        Continue For
                                    End Try
                            End Select

                            ' Phantom parts are listed only when the PhantomParts setting allows
                            ' them.
                            If oPartCompdef.BOMStructure <> Inventor.BOMStructureEnum.kPhantomBOMStructure OrElse My.Settings.PhantomParts Then

                                Dim ExcludedFromExport As Boolean = False
                                Try
                                    ' Custom property ExceptFromExport; if it is absent the lookup
                                    ' throws and the part stays included.
                                    ExcludedFromExport = oRefDoc.PropertySets("{D5CDD505-2E9C-101B-9397-08002B2CF9AE}").Item("ExceptFromExport").Value
                                Catch ex As Exception
                                End Try

                                ' The ExcludedParts setting lists excluded parts anyway; the
                                ' Export tick is cleared for them later.
                                If Not ExcludedFromExport OrElse My.Settings.ExcludedParts Then

                                    Try
                                        Dim NewDimensions() As String
                                        ' UpdateDimensions returns the dimension text at index 0
                                        ' and the thickness text at index 1; on failure the
                                        ' Dimensions cell shows "Error" and Thickness is left
                                        ' empty.
                                        NewDimensions = UpdateDimensions(FullFileName, oRefDoc, oPartCompdef)
                                        oDimensions = NewDimensions(0)
                                        thickness = NewDimensions(1)
                                    Catch ex As Exception
                                        oDimensions = "Error"
                                        thickness = Nothing
                                    End Try

                                    'Getting K-Factor
                                    Try
                                        ' A failure here shows "Error" in the Unfold column
                                        ' instead of stopping the walk.
                                        kFactorValue = kFactor(oPartCompdef)
                                    Catch ex As Exception
                                        kFactorValue = "Error"
                                    End Try

                                    'Gather all the positions of the files for adding into the array
                                    Dim PositionList As New List(Of String)
                                    PositionList.Clear()
                                    ' Entry 0 must be the part's own path: the decoration loop
                                    ' later reads Tag(0) to find the document again, and any
                                    ' parent assembly paths follow it without duplicates.
                                    PositionList.Add(FullFileName)

                                    'Getting the right quantity of the Sheetmetal component. 
                                    'It will find the parent assemblies the part is in which should be exported
                                    Dim AssemblyOccurrences = AssemblyDoc.ComponentDefinition.Occurrences.AllReferencedOccurrences(oRefDoc)
                                    Dim RefOccCount As Integer = 0
                                    Dim previousoccCount As Integer = 0
                                    Const Incrementer As Integer = 1

                                    'Loop through the occurrence list.
                                    For occ As Integer = 1 To AssemblyOccurrences.Count
                                        ' Snapshot used to tell whether this occurrence has
                                        ' already been counted as excluded in this pass.
                                        previousoccCount = RefOccCount
                                        ' A reference occurrence, or one whose parent or higher
                                        ' ancestor is reference (via FindParents), is taken off
                                        ' the quantity; any exception in the Try leaves the count
                                        ' unchanged for that occurrence.
                                        If AssemblyOccurrences(occ).BOMStructure = Inventor.BOMStructureEnum.kReferenceBOMStructure Then
                                            RefOccCount += Incrementer
                                        Else
                                            Dim compParent As Inventor.ComponentOccurrence = Nothing
                                            Try
                                                compParent = AssemblyOccurrences(occ).ParentOccurrence
                                                If PositionList.Contains(compParent.ReferencedDocumentDescriptor.FullDocumentName) = False Then
                                                    PositionList.Add(compParent.ReferencedDocumentDescriptor.FullDocumentName)
                                                End If

                                                If compParent.BOMStructure = Inventor.BOMStructureEnum.kReferenceBOMStructure Then
                                                    RefOccCount += Incrementer
                                                Else
                                                    RefOccCount = FindParents(AssemblyOccurrences, occ, RefOccCount, Inventor.BOMStructureEnum.kReferenceBOMStructure)
                                                End If
                                            Catch
                                            End Try
                                        End If
                                        ' With InseparableParts off, an occurrence not yet
                                        ' excluded is also taken off when its parent, or an
                                        ' ancestor found by FindParents, is inseparable.
                                        If My.Settings.InseparableParts = False Then
                                            'keep in the list
                                            If previousoccCount = RefOccCount Then
                                                Try


                                                    If AssemblyOccurrences(occ).ParentOccurrence.BOMStructure = Inventor.BOMStructureEnum.kInseparableBOMStructure Then
                                                        RefOccCount += Incrementer
                                                    Else 'Go deeper
                                                        RefOccCount = FindParents(AssemblyOccurrences, occ, RefOccCount, Inventor.BOMStructureEnum.kInseparableBOMStructure)
                                                    End If
                                                Catch
                                                End Try
                                            End If
                                        End If
                                    Next

                                    ' Quantity is placements minus exclusions; for example 5
                                    ' placements with 2 under reference parents gives Qty 3. When
                                    ' nothing remains, the part is skipped unless ReferenceParts
                                    ' is on, in which case the exclusions are reset and the full
                                    ' count is shown.
                                    If AssemblyOccurrences.Count - RefOccCount < 1 Then
                                        If Not My.Settings.ReferenceParts Then
                                            Continue For
                                        Else
                                            RefOccCount = 0
                                        End If
                                    End If


                                    ' Only parts that reach a row are recorded, and each path
                                    ' appears once even if several documents resolve to it.
                                    If Not AllPartsList.Contains(FullFileName) Then
                                        AllPartsList.Add(FullFileName)
                                    End If


                                    drawingName = System.IO.Path.GetFileNameWithoutExtension(FullFileName)

                                    Dim oPartDocument As Inventor.PartDocument = oRefDoc
                                    Try
                                        ' Material falls back from the active material's display
                                        ' name to the definition's material name, and then to "-".
                                        material = oPartDocument.ActiveMaterial.DisplayName
                                    Catch
                                        Try
                                            material = oPartCompdef.Material.Name
                                        Catch
                                            material = "-"
                                        End Try
                                    End Try

                                    ' Order must match the eight columns above. itemText is always ""
                                    ' here, so the Item column is empty.
                                    Dim row() As String = New String() {drawingName, orevision, itemText, CStr(AssemblyOccurrences.Count - RefOccCount), thickness, material, oDimensions, kFactorValue}

                                    .Rows.Add(row)

                                    'Assigning position information to the last row
                                    .Rows(.RowCount - 1).Cells(0).Tag = PositionList

                                    If UnfoldList IsNot Nothing Then
                                        ' findCorrectUnfold returns 2 for a match (no colour), 0
                                        ' for orange and 1 for yellow on the Unfold cell, which is
                                        ' still index 7 before the inserts.
                                        Select Case findCorrectUnfold(UnfoldList, material, kFactorValue)
                                            Case 2
                                                'do nothing
                                            Case 0
                                                .Rows(.RowCount - 1).Cells(7).Style.BackColor = Color.Orange
                                            Case 1
                                                .Rows(.RowCount - 1).Cells(7).Style.BackColor = Color.Yellow
                                        End Select
                                    End If
                                End If
                            End If
                        End If
                    End If

                Next
            End With


            ' With no rows, the headers are cleared and the method returns before extra columns,
            ' sorting or status text are set up.
            If DataGridView1.RowCount > 0 Then
                TSProgressBar1.Minimum = 0
                TSProgressBar1.Step = 1
            Else
                DataGridView1.ColumnCount = 0
                Exit Sub
            End If

            Dim ChkBox As New DataGridViewCheckBoxColumn()

            ' Inserted at index 1 but displayed first, so File Name stays cell 0 while Rev through
            ' Unfold move to 2 through 8.
            DataGridView1.Columns.Insert(1, ChkBox)

            ChkBox.HeaderText = lng("Export")
            ChkBox.DisplayIndex = 0
            ChkBox.AutoSizeMode = DataGridViewAutoSizeColumnMode.ColumnHeader
            ChkBox.Resizable = DataGridViewTriState.False


            'Adding the image preview column
            Dim dgvimgcol2 As New DataGridViewImageColumn
            ' After the first insert the grid has nine columns, so index 9 appends Flat at the
            ' end; dwg, Bend, Feat. and Poly follow at 10 to 13.
            DataGridView1.Columns.Insert(9, dgvimgcol2)
            dgvimgcol2.HeaderText = lng("Flat")
            dgvimgcol2.DisplayIndex = 9
            dgvimgcol2.AutoSizeMode = DataGridViewAutoSizeColumnMode.ColumnHeader
            dgvimgcol2.Resizable = DataGridViewTriState.False

            'Creating preview column for dwg-drawing
            Dim dgvimgcol3 As New DataGridViewImageColumn
            DataGridView1.Columns.Insert(10, dgvimgcol3)
            dgvimgcol3.HeaderText = lng("dwg")
            dgvimgcol3.DisplayIndex = 10
            dgvimgcol3.AutoSizeMode = DataGridViewAutoSizeColumnMode.ColumnHeader
            dgvimgcol3.Resizable = DataGridViewTriState.False

            ' Without the drawing feature the dwg column and the PDF export option are both
            ' hidden.
            If Not My.Settings.SetDrawing Then
                dgvimgcol3.Visible = False
                rbnExportOptionsPDF.Visible = False
            End If

            'create checkbox column
            ChkBox = New DataGridViewCheckBoxColumn()

            DataGridView1.Columns.Insert(11, ChkBox)

            ChkBox.HeaderText = lng("Bend")
            ChkBox.DisplayIndex = 11
            ChkBox.AutoSizeMode = DataGridViewAutoSizeColumnMode.ColumnHeader
            ChkBox.Resizable = DataGridViewTriState.False

            If Not My.Settings.SetBendColumn Then
                ChkBox.Visible = False
            End If


            'create checkbox column
            ChkBox = New DataGridViewCheckBoxColumn()

            If My.Settings.ExportFeatureLayersByDefault Then
                ' The template must be set before the insert so the column's cells use this
                ' project cell type; the rows then make it read-only and ticked.
                ChkBox.CellTemplate = New DataGridViewDisableCheckBoxCell
            End If


            DataGridView1.Columns.Insert(12, ChkBox)

            ChkBox.HeaderText = lng("Feat.")
            ChkBox.DisplayIndex = 12
            ChkBox.AutoSizeMode = DataGridViewAutoSizeColumnMode.ColumnHeader
            ChkBox.Resizable = DataGridViewTriState.False

            If Not My.Settings.SetFeatColumn Then
                ChkBox.Visible = False
            End If


            ChkBox = New DataGridViewCheckBoxColumn()
            DataGridView1.Columns.Insert(13, ChkBox)
            ChkBox.HeaderText = lng("Poly")
            ChkBox.DisplayIndex = 13
            ChkBox.AutoSizeMode = DataGridViewAutoSizeColumnMode.ColumnHeader
            ChkBox.Resizable = DataGridViewTriState.False

            If Not My.Settings.SetPolyline Then
                ChkBox.Visible = False
            End If

            ' Runs after every column exists so each header-sized column gets a fixed width.
            FixHeaderColumnWidths()

            DataGridView1.RowsDefaultCellStyle.BackColor = Nothing
            DataGridView1.AlternatingRowsDefaultCellStyle.BackColor = Color.LightGray


            Dim FilenameString As String = Nothing
            Dim oPartDoc As Inventor.Document = Nothing
            For x = 0 To DataGridView1.RowCount - 1
                ' Tag(0) is the part path stored first in the row's PositionList; findDocByName
                ' turns it back into the open document.
                FilenameString = DataGridView1.Rows(x).Cells(0).Tag(0).ToString
                oPartDoc = findDocByName(FilenameString)
                oPartCompdef = CType(CType(oPartDoc, Inventor.PartDocument).ComponentDefinition, Inventor.SheetMetalComponentDefinition)
                Dim drawing As String = FindDrawingFile(FilenameString)


                ' Custom property set of this row's part, used below for Bendlines, Featurelines,
                ' Polylines and ExceptFromExport.
                invCustomPropertySet = oPartDoc.PropertySets.Item("{D5CDD505-2E9C-101B-9397-08002B2CF9AE}")


                ' With a flat pattern, IsFlat decides the icon; without one the row is unticked
                ' and shows the unchecked icon, or the multi-body icon when flag 8 is on.
                If oPartCompdef.HasFlatPattern Then
                    Try
                        'Flat Pattern Defined
                        'Flat Pattern activated
                        If IsFlat(x, oPartDoc) = True Then
                            'Flat Pattern active
                            Dim FlatCode As String = DataGridView1.Item(9, x).Tag

                            If GetChar(FlatCode, 4) = "1" Then
                                DataGridView1.Rows(x).Cells(9).Value = My.Resources.InventorMultiBody16.ToBitmap
                                'Turning off export setting for multibodies
                                DataGridView1.Rows(x).Cells(1).Value = False
                                If Not MultiBodylist.Contains(oPartDoc.FullFileName) Then MultiBodylist.Add(oPartDoc.FullFileName)
                            ElseIf GetChar(FlatCode, 5) = "1" Then
                                DataGridView1.Rows(x).Cells(9).Value = My.Resources.Zichtzijde.ToBitmap
                            Else
                                If FlatCode = "10000" Then
                                    DataGridView1.Rows(x).Cells(9).Value = My.Resources.Warning.ToBitmap
                                    DataGridView1.Rows(x).Cells(1).Value = True
                                Else
                                    DataGridView1.Rows(x).Cells(9).Value = My.Resources.Uncheck.ToBitmap
                                    DataGridView1.Rows(x).Cells(1).Value = False
                                End If
                            End If
                        Else
                            ' A false IsFlat means the flat pattern is fine: check icon and
                            ' ticked. If IsFlat throws, the icon is set but Export is left unset.
                            DataGridView1.Rows(x).Cells(9).Value = imgCheck2.ToBitmap
                            DataGridView1.Rows(x).Cells(1).Value = True
                        End If
                    Catch
                        DataGridView1.Rows(x).Cells(9).Value = imgCheck2.ToBitmap
                    End Try
                Else
                    DataGridView1.Rows(x).Cells(1).Value = False
                    DataGridView1.Rows(x).Cells(9).Value = imgUncheck2.ToBitmap

                    If oPartCompdef.HasMultipleSolidBodies Then
                        If GetChar(sMPSheetMetal, 8) = "1" Then
                            DataGridView1.Rows(x).Cells(9).Value = My.Resources.InventorMultiBody16.ToBitmap
                            If Not MultiBodylist.Contains(oPartDoc.FullFileName) Then MultiBodylist.Add(oPartDoc.FullFileName)
                        End If
                    End If
                End If

                'Check for mirror properties 
                If GetChar(sMPSheetMetal, 5) = "1" Then
                    Try
                        If IsMirror(x, oPartDoc) = True Then
                            DataGridView1.Rows(x).Cells(5).Style.BackColor = Color.Red
                            DataGridView1.Rows(x).Cells(1).Value = False
                        End If

                    Catch
                    End Try
                End If

                ' Library files are never ticked by default and are greyed so the user can see
                ' why.
                If isLibraryFile(FilenameString) Then
                    DataGridView1.Rows(x).Cells(1).Value = False
                    DataGridView1.Rows(x).DefaultCellStyle.ForeColor = Color.Gray
                End If



                ' Only .idw and .dwg drawings get an icon, the path in the Tag and an entry in
                ' CountDrawingsList; otherwise the Tag holds the literal text "Nothing".
                If System.IO.Path.GetExtension(drawing) = ".idw" Then
                    DataGridView1.Rows(x).Cells(10).Value = ImgIDW.ToBitmap
                    DataGridView1.Rows(x).Cells(10).Tag = drawing
                    CountDrawingsList.Add(drawing)
                Else
                    If System.IO.Path.GetExtension(drawing) = ".dwg" Then
                        DataGridView1.Rows(x).Cells(10).Value = ImgDWG.ToBitmap
                        DataGridView1.Rows(x).Cells(10).Tag = drawing
                        CountDrawingsList.Add(drawing)
                    Else
                        DataGridView1.Rows(x).Cells(10).Value = imgUncheck2.ToBitmap
                        DataGridView1.Rows(x).Cells(10).Tag = "Nothing"
                    End If
                End If

                'Check for Bendlayers
                If My.Settings.ExportBendLayersByDefault Then
                    If DataGridView1.Rows(x).Cells(1).Value Then
                        DataGridView1.Rows(x).Cells(11).Value = True
                    End If
                Else
                    Try
                        If invCustomPropertySet.Item("Bendlines").Value Then
                            DataGridView1.Rows(x).Cells(11).Value = True
                        End If
                    Catch
                    End Try
                End If

                'Check for featurelayers.
                If My.Settings.ExportFeatureLayersByDefault Then
                    DataGridView1.Rows(x).Cells(12).Value = True
                    DataGridView1.Rows(x).Cells(12).ReadOnly = True
                Else
                    DataGridView1.Rows(x).Cells(12).ReadOnly = False
                    Try
                        If invCustomPropertySet.Item("Featurelines").Value Then
                            DataGridView1.Rows(x).Cells(12).Value = True
                        End If
                    Catch
                    End Try
                End If


                ' Same rule as Bend: the default ticks Poly only on exported rows, otherwise the
                ' Polylines property decides.
                If My.Settings.ExportPolyLinesByDefault Then
                    If DataGridView1.Rows(x).Cells(1).Value Then
                        DataGridView1.Rows(x).Cells(13).Value = True
                    End If
                Else
                    Try
                        If invCustomPropertySet.Item("Polylines").Value Then
                            DataGridView1.Rows(x).Cells(13).Value = True
                        End If
                    Catch
                    End Try
                End If


                'Check for exclusions
                Try
                    ' Runs after Bend and Poly, so an excluded part can keep those boxes ticked
                    ' while its Export box is cleared.
                    If invCustomPropertySet.Item("ExceptFromExport").Value Then
                        DataGridView1.Rows(x).Cells(1).Value = False
                    End If
                Catch
                End Try

                ' A Thickness text of exactly "ERROR" unticks the row.
                If DataGridView1.Rows(x).Cells(5).Value = "ERROR" Then
                    DataGridView1.Rows(x).Cells(1).Value = False
                End If

            Next

            For x = 0 To DataGridView1.RowCount - 1
                ' Cells that were never set do not compare equal to True, so only ticked rows are
                ' counted.
                If DataGridView1.Rows(x).Cells(1).Value = True Then
                    TotalCount += 1
                End If
            Next


            ' Status text such as "3/5 Files": rows ticked for export over all rows.
            TSFileStatusExport.Text = TotalCount & "/" & DataGridView1.RowCount & " " & lng("Files")


            'These columns will be sorted
            Dim SortColumns As New List(Of KeyValuePair(Of DataGridViewColumn, Boolean))

            ' Saved sort order as column;ascending pairs, for example "5;True" or
            ' "4;False;6;True"; the column indices refer to the grid after the inserts.
            Dim sortingList() As String = My.Settings.SortingListSM.Split(New Char() {";"c})

            Dim sortingListCount As Integer = sortingList.Count


            'checks for previous program downgrading and settingsinversion
            Select Case sortingListCount
                ' A four- or six-part entry with an empty second or third column index is reset to
                ' "0;True" and saved; this call still sorts on the first pair of the old array.
                Case 4
                    If sortingList(2) = Nothing Then
                        sortingListCount = 2
                        My.Settings.SortingListSM = "0;True"
                        My.Settings.Save()
                    End If
                Case 6
                    If sortingList(4) = Nothing Then
                        sortingListCount = 2
                        My.Settings.SortingListSM = "0;True"
                        My.Settings.Save()
                    End If
            End Select

            Dim column As DataGridViewColumn = Nothing
            Dim column2 As DataGridViewColumn = Nothing
            Dim column3 As DataGridViewColumn = Nothing
            Dim GridRowComparer As BraviTo.DataGridViewMultiSort.GridRowComparer = Nothing
            Dim DimensionString As String = Nothing



            'Sort begin------------------------------------------------------------------------------------
            'sort between single sort and multisort


            'Convert Material Dimensions to decimal number
            For x = 0 To DataGridView1.RowCount - 1
                ' Thickness text such as "2 mm" is split at the first space: the cell gets 2.0 for
                ' numeric sorting and the Tag keeps "2 mm". Text without a space stays as it is.
                DimensionString = DataGridView1.Rows(x).Cells(5).Value
                If DimensionString Is Nothing Then Continue For
                Dim index As Integer = DimensionString.IndexOf(" ")
                If index <> -1 Then
                    DataGridView1.Rows(x).Cells(5).Tag = DimensionString
                    DataGridView1.Rows(x).Cells(5).Value = CDbl(DimensionString.Substring(0, index))
                End If
            Next
            'Change valuetype to Double
            DataGridView1.Columns(5).ValueType = GetType(Double)


            Select Case sortingListCount
                Case 2 'single
                    Dim listdirection As ListSortDirection
                    Dim sortOrderGlyph As SortOrder

                    ' The saved flag is text, compared against True, so "True" sorts ascending and
                    ' anything else descending.
                    If sortingList(1) = True Then
                        listdirection = ListSortDirection.Ascending
                        sortOrderGlyph = SortOrder.Ascending
                    Else
                        listdirection = ListSortDirection.Descending
                        sortOrderGlyph = SortOrder.Descending
                    End If

                    DataGridView1.Sort(DataGridView1.Columns(CInt(sortingList(0))), listdirection)

                    If CInt(sortingList(0)) = 5 Then
                        ' Mono's column sort leaves the numbers unordered: the project's comparer sorts them.
                        DataGridView1.Sort(New DataGridViewMultiSort.GridRowComparer(New List(Of KeyValuePair(Of DataGridViewColumn, Boolean)) From {New KeyValuePair(Of DataGridViewColumn, Boolean)(DataGridView1.Columns(5), sortingList(1))}))
                        DataGridView1.Columns(5).HeaderCell.SortGlyphDirection = sortOrderGlyph
                    End If

                Case 4 'double
                    column = DataGridView1.Columns(CInt(sortingList(0)))
                    column2 = DataGridView1.Columns(CInt(sortingList(2)))

                    SortColumns.Add(New KeyValuePair(Of DataGridViewColumn, Boolean)(column, sortingList(1)))
                    SortColumns.Add(New KeyValuePair(Of DataGridViewColumn, Boolean)(column2, sortingList(3)))

                    ' GridRowComparer gets the column and direction pairs in priority order; the
                    ' first column decides, and later ones break ties.
                    GridRowComparer = New DataGridViewMultiSort.GridRowComparer(SortColumns)
                    DataGridView1.Sort(GridRowComparer)
                Case 6 'triple
                    column = DataGridView1.Columns(CInt(sortingList(0)))
                    column2 = DataGridView1.Columns(CInt(sortingList(2)))
                    column3 = DataGridView1.Columns(CInt(sortingList(4)))


                    SortColumns.Add(New KeyValuePair(Of DataGridViewColumn, Boolean)(column, sortingList(1)))
                    SortColumns.Add(New KeyValuePair(Of DataGridViewColumn, Boolean)(column2, sortingList(3)))
                    SortColumns.Add(New KeyValuePair(Of DataGridViewColumn, Boolean)(column3, sortingList(5)))
                    'create a GridRowComparer based on the DataGridViewColumn And boolean?
                    GridRowComparer = New DataGridViewMultiSort.GridRowComparer(SortColumns)
                    DataGridView1.Sort(GridRowComparer)

            End Select

            'Change valueType back again to String so it will not impact other workings (Copy Excel to Clipboard)            
            DataGridView1.Columns(5).ValueType = GetType(String)

            Dim myFraction5 As New Fraction

            For x = 0 To DataGridView1.RowCount - 1
                ' Restores the thickness text after the sort. With Fractions on, inch values show
                ' the Fraction of the number and the Tag keeps that number; all other rows with a
                ' Tag get back the original text from the Tag.
                If DataGridView1.Rows(x).Cells(5).Tag Is Nothing Then Continue For
                If DataGridView1.Rows(x).Cells(5).Tag.ToString.EndsWith("in") And My.Settings.Fractions Then
                    DataGridView1.Rows(x).Cells(5).Tag = DataGridView1.Rows(x).Cells(5).Value
                    myFraction5.Number = DataGridView1.Rows(x).Cells(5).Value
                    ' For example a "0.25 in" row ends with Tag 0.25 and the Fraction text of 0.25
                    ' as its value.
                    DataGridView1.Rows(x).Cells(5).Value = myFraction5.Value
                Else
                    'Setting the Value to the Tag contents when not containing "in" and when tag isn't empty
                    DataGridView1.Rows(x).Cells(5).Value = DataGridView1.Rows(x).Cells(5).Tag
                End If
            Next

            'First Item will be selected automatically
            Try

                ' Selects the first row and shows its preview; any failure is ignored so the grid
                ' stays usable.
                DataGridView1.CurrentCell = DataGridView1(0, 0)
                ShowThumbnail()

            Catch
            End Try

        Else

            ' Single-part layout: the grid is shrunk and the form shows just this document.
            bPartOnlyForm = True

            ' Amount by which the grid panel overlaps the merge-PDF group, plus a 15-pixel gap;
            ' for example a panel at Y 100 with height 400 and the group at Y 450 gives 65,
            ' leaving height 335.
            Dim HideDimensions As Integer = (pnlDatagridview.Height + pnlDatagridview.Location.Y) - grbMergePDF.Location.Y

            HideDimensions += 15
            pnlDatagridview.Height = pnlDatagridview.Height - HideDimensions


            With DataGridView1
                ' Clearing first removes any earlier columns before the same eight text columns
                ' are built again.
                .ColumnCount = 0

                .ColumnCount = 8
                .Columns(0).Name = lng("File Name")
                .Columns(0).ReadOnly = True 'Make this column non-editable
                .AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.Fill
                .Columns(1).Name = lng("Rev")
                .Columns(1).AutoSizeMode = DataGridViewAutoSizeColumnMode.ColumnHeader
                .Columns(1).Resizable = DataGridViewTriState.True
                .Columns(1).ReadOnly = True 'Make this column non-editable
                .Columns(2).Name = lng("Item")
                .Columns(2).AutoSizeMode = DataGridViewAutoSizeColumnMode.ColumnHeader
                .Columns(2).Resizable = DataGridViewTriState.False
                .Columns(2).ReadOnly = True 'Make this column non-editable
                .Columns(3).Name = lng("Qty")
                .Columns(3).AutoSizeMode = DataGridViewAutoSizeColumnMode.ColumnHeader
                .Columns(3).Resizable = DataGridViewTriState.False
                .Columns(4).Name = lng("Thickness")
                .Columns(4).AutoSizeMode = DataGridViewAutoSizeColumnMode.ColumnHeader
                .Columns(4).Resizable = DataGridViewTriState.False
                .Columns(4).ReadOnly = True 'Make this column non-editable
                .Columns(5).Name = lng("Material")
                .Columns(5).Resizable = DataGridViewTriState.True
                .Columns(5).ReadOnly = True 'Make this column non-editable
                .Columns(6).Name = lng("Dimensions(LxW)")
                .Columns(6).Resizable = DataGridViewTriState.True
                .Columns(6).ReadOnly = True 'Make this column non-editable
                .Columns(7).Name = lng("Unfold")
                .Columns(7).AutoSizeMode = DataGridViewAutoSizeColumnMode.ColumnHeader
                .Columns(7).Resizable = DataGridViewTriState.False
                .Columns(7).ReadOnly = True 'Make this column non-editable

                If Not My.Settings.SetItemColumn Then
                    .Columns(2).Visible = False
                End If

                If Not CBool(My.Settings.SetKfactorColumn) Then
                    .Columns(7).Visible = False
                End If

            End With

            ' Only a document matching the same subtype ID gets a row; otherwise the grid keeps
            ' just its headers.
            If IV.ActiveEditDocument.DocumentSubType.DocumentSubTypeID = "{9C464203-9BAE-11D3-8BAD-0060B0CE6BB4}" Then
                invCustomPropertySet = oDoc.PropertySets.Item("{D5CDD505-2E9C-101B-9397-08002B2CF9AE}")
                opropset_summary = oDoc.PropertySets.Item("{F29F85E0-4FF9-1068-AB91-08002B27B3D9}")
                Dim orevision As String = opropset_summary.Item("Revision Number").Value

                Dim oDimensions As String
                Dim fileFullName As String = oDoc.FullFileName
                ' The single part is always recorded, whether or not a drawing or row follows.
                AllPartsList.Add(fileFullName)
                Dim drawing As String = FindDrawingFile(fileFullName)


                oPartCompdef = CType(CType(oDoc, Inventor.PartDocument).ComponentDefinition, Inventor.SheetMetalComponentDefinition)

                If Not oPartCompdef Is Nothing Then
                    Try
                        Dim NewDimensions() As String
                        NewDimensions = UpdateDimensions(fileFullName, oDoc, oPartCompdef)
                        oDimensions = NewDimensions(0)
                        thickness = NewDimensions(1)
                    Catch ex As Exception
                        oDimensions = "Error"
                    End Try

                    'Changing the decimal dimensions to fractions 
                    Dim myFraction As New Fraction
                    ' With Fractions on and inch units, "0.125 in" becomes 0.125 and then the
                    ' Fraction text; text without a space is left unchanged.
                    If thickness IsNot Nothing AndAlso thickness.EndsWith("in") And My.Settings.Fractions Then
                        Dim index As Integer = thickness.IndexOf(" ")
                        If index <> -1 Then
                            thickness = CDbl(thickness.Substring(0, index))
                            myFraction.Number = thickness
                            thickness = myFraction.Value
                        End If
                    End If


                    kFactorValue = kFactor(oPartCompdef)
                    drawingName = System.IO.Path.GetFileNameWithoutExtension(fileFullName)
                    ' The single part has no item text ("-") and a fixed quantity of "1"; the
                    ' material comes straight from the definition.
                    Dim row() As String = New String() {drawingName, orevision, "-", "1", thickness, oPartCompdef.Material.Name, oDimensions, kFactorValue}


                    DataGridView1.Rows.Add(row)

                End If

                Dim chkbox As New DataGridViewCheckBoxColumn()
                DataGridView1.Columns.Insert(1, chkbox)
                chkbox.HeaderText = lng("Export")
                chkbox.DisplayIndex = 0
                chkbox.AutoSizeMode = DataGridViewAutoSizeColumnMode.ColumnHeader
                chkbox.Resizable = DataGridViewTriState.False
                ' The one row starts ticked for export; the flat-pattern checks below may untick
                ' it.
                DataGridView1.Rows(0).Cells(1).Value = True

                'Adding the image preview column
                Dim dgvimgcol2 As New DataGridViewImageColumn
                DataGridView1.Columns.Insert(9, dgvimgcol2)
                dgvimgcol2.HeaderText = lng("Flat")
                dgvimgcol2.DisplayIndex = 9
                ' A fixed 42-pixel width is used here instead of header sizing.
                dgvimgcol2.Width = 42
                dgvimgcol2.Resizable = DataGridViewTriState.False

                'Creating preview column for dwg-drawing
                Dim dgvimgcol3 As New DataGridViewImageColumn
                DataGridView1.Columns.Insert(10, dgvimgcol3)
                dgvimgcol3.HeaderText = lng("dwg")
                dgvimgcol3.DisplayIndex = 10
                dgvimgcol3.Width = 42
                dgvimgcol3.Resizable = DataGridViewTriState.False
                If Not My.Settings.SetDrawing Then
                    dgvimgcol3.Visible = False
                    rbnExportOptionsPDF.Visible = False
                End If

                'create checkbox column
                Dim chkbox2 As New DataGridViewCheckBoxColumn()

                DataGridView1.Columns.Insert(11, chkbox2)

                chkbox2.HeaderText = lng("Bend")
                chkbox2.DisplayIndex = 11
                chkbox2.Width = 42
                chkbox2.Resizable = DataGridViewTriState.False

                If Not My.Settings.SetBendColumn Then
                    chkbox2.Visible = False
                End If


                'create checkbox column
                Dim chkbox5 As New DataGridViewCheckBoxColumn()
                DataGridView1.Columns.Insert(12, chkbox5)
                chkbox5.HeaderText = lng("Feat.")
                chkbox5.DisplayIndex = 12
                chkbox5.Width = 42
                chkbox5.Resizable = DataGridViewTriState.False
                If Not My.Settings.SetFeatColumn Then
                    chkbox5.Visible = False

                End If


                'create checkbox column
                Dim chkbox3 As New DataGridViewCheckBoxColumn()
                DataGridView1.Columns.Insert(13, chkbox3)
                chkbox3.HeaderText = lng("Poly")
                chkbox3.DisplayIndex = 13
                chkbox3.Width = 42
                chkbox3.Resizable = DataGridViewTriState.False

                If Not My.Settings.SetPolyline Then
                    chkbox3.Visible = False

                End If


                DataGridView1.AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.Fill

                If Not oPartCompdef Is Nothing Then
                    ' The same flat-pattern icon rules as the assembly path apply, except that the
                    ' multi-body case is not added to MultiBodylist.
                    If oPartCompdef.FlatPattern Is Nothing Then
                        DataGridView1.Rows(0).Cells(9).Value = imgUncheck2.ToBitmap

                        'MultiBodyicon
                        If oPartCompdef.HasMultipleSolidBodies Then
                            If GetChar(sMPSheetMetal, 8) = "1" Then
                                DataGridView1.Rows(0).Cells(9).Value = My.Resources.InventorMultiBody16.ToBitmap
                            End If
                        End If

                    Else
                        Try
                            If IsFlat(0, oDoc) = True Then
                                Dim FlatCode As String = DataGridView1.Item(9, 0).Tag

                                If GetChar(FlatCode, 4) = "1" Then
                                    DataGridView1.Rows(0).Cells(9).Value = My.Resources.InventorMultiBody16.ToBitmap
                                    DataGridView1.Rows(0).Cells(1).Value = False
                                ElseIf GetChar(FlatCode, 5) = "1" Then
                                    DataGridView1.Rows(0).Cells(9).Value = My.Resources.Zichtzijde.ToBitmap
                                Else
                                    If FlatCode = "10000" Then
                                        DataGridView1.Rows(0).Cells(9).Value = My.Resources.Warning.ToBitmap
                                        DataGridView1.Rows(0).Cells(1).Value = True
                                    Else
                                        DataGridView1.Rows(0).Cells(9).Value = My.Resources.Uncheck.ToBitmap
                                        DataGridView1.Rows(0).Cells(1).Value = False
                                    End If
                                End If


                            Else
                                DataGridView1.Rows(0).Cells(9).Value = imgCheck2.ToBitmap
                            End If
                        Catch
                            DataGridView1.Rows(0).Cells(9).Value = imgCheck2.ToBitmap
                        End Try
                    End If
                End If

                ' The drawing lookup matches the assembly path: .idw or .dwg gets an icon, a Tag
                ' path and an entry in CountDrawingsList, and anything else gets the "Nothing"
                ' marker.
                If System.IO.Path.GetExtension(drawing) = ".idw" Then
                    DataGridView1.Rows(0).Cells(10).Value = ImgIDW.ToBitmap
                    DataGridView1.Rows(0).Cells(10).Tag = drawing
                    CountDrawingsList.Add(drawing)
                Else
                    If System.IO.Path.GetExtension(drawing) = ".dwg" Then
                        DataGridView1.Rows(0).Cells(10).Tag = drawing
                        DataGridView1.Rows(0).Cells(10).Value = ImgDWG.ToBitmap
                        CountDrawingsList.Add(drawing)
                    Else
                        DataGridView1.Rows(0).Cells(10).Value = imgUncheck2.ToBitmap
                        DataGridView1.Rows(0).Cells(10).Tag = "Nothing"
                    End If
                End If

                'Check for Bendlayers
                If My.Settings.ExportBendLayersByDefault Then
                    If DataGridView1.Rows(0).Cells(1).Value Then
                        DataGridView1.Rows(0).Cells(11).Value = True
                    End If
                Else
                    Try
                        If invCustomPropertySet.Item("Bendlines").Value Then
                            DataGridView1.Rows(0).Cells(11).Value = True
                        End If
                    Catch
                    End Try
                End If

                'Check for featurelayers.
                If My.Settings.ExportFeatureLayersByDefault Then
                    DataGridView1.Rows(0).Cells(12).Value = True
                    DataGridView1.Rows(0).Cells(12).ReadOnly = True
                Else
                    DataGridView1.Rows(0).Cells(12).ReadOnly = False
                    Try
                        If invCustomPropertySet.Item("Featurelines").Value Then
                            DataGridView1.Rows(0).Cells(12).Value = True
                        End If
                    Catch
                    End Try
                End If



                ' Unlike the assembly path, no Poly default setting is checked here; only the
                ' Polylines property can tick the box.
                Try
                    If invCustomPropertySet.Item("Polylines").Value Then
                        DataGridView1.Rows(0).Cells(13).Value = True
                    End If
                Catch
                End Try

            End If


            Dim PicDisp As Inventor.IPictureDisp

            ' Thumbnail read from the summary property set; it is saved as a fixed temp file name,
            ' which each call overwrites.
            PicDisp = opropset_summary.ItemByPropId(Inventor.PropertiesForSummaryInformationEnum.kThumbnailSummaryInformation).Value
            Dim ThumbnailFilename As String = My.Computer.FileSystem.SpecialDirectories.Temp & "\PartThumbnail.wmf"
            If Not PicDisp Is Nothing Then
                OleSavePictureFile(PicDisp, ThumbnailFilename)
                ' GDI+ opens the file by name itself, past MONO_IOMAP: each \ becomes the system's separator.
                picPreview.Image = Image.FromFile(ThumbnailFilename.Replace("\"c, IO.Path.DirectorySeparatorChar), True)
            Else
                picPreview.Image = My.Resources.NoThumbnail.ToBitmap
            End If

            ' Loads this part's properties into the form's property fields once the grid is done.
            ReadProperties(oDoc)
        End If

    End Sub

    ''' <summary>
    ''' Mono's Fill sizing leaves header-sized columns out of the width it shares, which pushed the
    ''' last columns past the right edge: each gets its header's width as a fixed one.
    ''' </summary>
    Private Sub FixHeaderColumnWidths()
        For Each col As DataGridViewColumn In DataGridView1.Columns
            ' Width is the header text's measured width plus 12 pixels of padding, for example 30
            ' becomes 42; the mode then changes to None so Fill sizing leaves it fixed.
            If col.AutoSizeMode = DataGridViewAutoSizeColumnMode.ColumnHeader Then col.Width = TextRenderer.MeasureText(col.HeaderText, DataGridView1.ColumnHeadersDefaultCellStyle.Font).Width + 12 : col.AutoSizeMode = DataGridViewAutoSizeColumnMode.None
        Next
    End Sub

End Class
