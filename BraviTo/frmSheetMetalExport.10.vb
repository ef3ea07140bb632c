' Fills the export grid of the form in one of two ways: from the documents referenced by the
' active assembly, or from drawing files found under a folder. AllPartsRead filters each
' referenced document by library folder, iProperty match, document subtype and BOM structure. It
' counts how many of the document's occurrences remain after excluding those under reference,
' inseparable or purchased parents, and adds one row per kept document. Each row stores a list of
' paths in its first cell's Tag. After the rows are added, an Export checkbox column goes in at
' index 1 and a drawing column at index 8, so later cell indexes and saved sort indexes use that
' shifted layout. ImportDrawings lists .dwg and .idw files instead, and both methods end by
' writing the ticked-row count to the status label.
Imports Inventor
Imports System.IO

Imports System.Threading.Thread
Imports System.Windows.Forms
Imports System.Reflection
Imports System.Drawing.Icon
Imports Microsoft.VisualBasic
Imports System.ComponentModel


Partial Public Class frmSheetMetalExport
    Inherits System.Windows.Forms.Form

    'Ändring 2.4
    Public Sub AllPartsRead(ByVal SheetMetalFileCheck As Boolean, ByVal LibraryFileCheck As Boolean, ByVal LibraryOnlyFileCheck As Boolean, ByVal WorkCenter As String, ByVal oFilt As Integer)
        ' Counts rows whose Export box is ticked; a box is ticked only when a drawing was found
        ' for that row.
        Dim exportFilesCount As Long
        oTableLayout = 1

        Dim oDoc As Document
        Dim oCompDef As ComponentDefinition = Nothing
        Dim oRowData() As String
        Dim oFilename, oSumDescr, oSumRev, oItem, oMaterial, pVendor, pPath As String

        ' Placeholder image shown in the drawing column for rows where no drawing file is found.
        Dim oIcon As Icon = My.Resources._Nothing

        Dim iPropSetName As String = Nothing
        Dim iPropertyValue As String = Nothing
        Dim iPropertyName As String = Nothing
        Dim SearchName As String = Nothing


        ' Both lists are cleared so repeated calls start fresh: AllPartsList gathers the path of
        ' every kept document and CountDrawingsList every drawing found.
        AllPartsList.Clear()
        CountDrawingsList.Clear()

        ' The whole grid build runs only when the document being edited is an assembly; otherwise
        ' the method changes nothing.
        If IV.ActiveEditDocument.DocumentType = DocumentTypeEnum.kAssemblyDocumentObject Then
            grpExportProperties.Visible = False

            Dim oAssyDoc As AssemblyDocument = IV.ActiveDocument
            Dim oRefDocumentDesc As DocumentsEnumerator = oAssyDoc.AllReferencedDocuments

            ' The vendor column name from the XML settings serves both as the grid header and as
            ' the iProperty name read for each document.
            Dim oPVendor As String = MatpropLib.XMLlib.SettingsString(oLayerXMLfile, "Default", "Setting", "VendorColumn")


            ' Only the seven data columns are created here. The layout after the later inserts is
            ' 0 File Name, 1 Export, 2 Description, 3 Rev, 4 Item, 5 Qty, 6 Material, 7 vendor, 8
            ' dwg.
            DataGridView1.ColumnCount = 7

            DataGridView1.AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.Fill
            DataGridView1.Columns(0).Name = lng("File Name")
            DataGridView1.Columns(0).Width = 80

            DataGridView1.Columns(1).Name = lng("Description")
            DataGridView1.Columns(2).Name = lng("Rev")
            DataGridView1.Columns(2).AutoSizeMode = DataGridViewAutoSizeColumnMode.ColumnHeader
            DataGridView1.Columns(3).Name = lng("Item")
            DataGridView1.Columns(3).AutoSizeMode = DataGridViewAutoSizeColumnMode.ColumnHeader
            DataGridView1.Columns(3).Resizable = DataGridViewTriState.[False]
            DataGridView1.Columns(3).ReadOnly = True

            DataGridView1.Columns(4).Name = lng("Qty")
            DataGridView1.Columns(4).ValueType = GetType(Integer)
            DataGridView1.Columns(4).AutoSizeMode = DataGridViewAutoSizeColumnMode.ColumnHeader
            DataGridView1.Columns(5).Name = lng("Material")

            DataGridView1.Columns(6).Name = oPVendor
            DataGridView1.Columns(6).Width = 100

            If My.Settings.SetItemColumn2 = False Then
                DataGridView1.Columns(3).Visible = False
            End If

            ' oItem is never changed, so every row gets an empty Item value.
            oItem = ""

            Dim propArray() As String = New String() {}
            ' The work-center filter string is loaded only for the same 7 to 199 range handled by
            ' the Case below. After splitting on semicolons, odd positions hold property names and
            ' the next position holds the wanted value, so "A;Material;Steel;Vendor;X" gives the
            ' pairs Material=Steel and Vendor=X.
            If oFilt > 6 And oFilt < 200 Then
                SearchName = FindWorkCenterProp(WorkCenter)
                If SearchName <> Nothing Then
                    propArray = SearchName.Split(New Char() {";"c})
                End If
            End If

            ' The library folder list is read only when oFilt is 5 or 6; each line is a path
            ' prefix, and the file is read again for every document.
            Dim libFilesFile As String = oDesignProjectMgr.ActiveDesignProject.DesignDataPath & "Matprop\Libraryfolders.txt"
            Dim skipDocument As Boolean

            For Each oDoc In oRefDocumentDesc
                ' Reset for each document so one document's filter result cannot carry over to the
                ' next.
                skipDocument = False
                Select Case oFilt
                    Case 5
                        'Omit Library File 1
                        For Each sLine As String In System.IO.File.ReadLines(libFilesFile)
                            ' Omit-library mode drops a document as soon as any listed folder
                            ' prefixes its path; the GoTo also leaves the line loop.
                            If oDoc.FullFileName.StartsWith(sLine) Then
                                skipDocument = True
                                GoTo CheckSkip
                            End If
                        Next
                        ' No prefix matched, so skipDocument is still False and the document is
                        ' kept.
                        GoTo CheckSkip

                    Case 6
                        'Only Library Files 2
                        For Each sLine As String In System.IO.File.ReadLines(libFilesFile)
                            If oDoc.FullFileName.StartsWith(sLine) Then
                                ' Only-library mode keeps the document as soon as one listed
                                ' folder prefixes its path. It jumps past the skip check at
                                ' CheckSkip. If no line matches, the document is skipped; if the
                                ' folder file has no lines, the document is kept.
                                GoTo KeepDocument
                            Else
                                skipDocument = True
                            End If
                        Next
                        GoTo CheckSkip

                    Case 7 To 199

                        'Not Library Files AND iProperty
                        Dim aCount As Integer = 0
                        ' Stopping at Count - 2 keeps i + 1 inside the array; an empty array gives
                        ' an upper bound of -2, so the loop body never runs.
                        For i As Integer = 0 To propArray.Count - 2
                            If i Mod 2 > 0 Then
                                iPropertyName = propArray(i)
                                iProps.iProp = iPropertyName
                                iPropSetName = iProps.iProp2
                                iPropertyValue = propArray(i + 1)
                                Try
                                    ' With oOperator True, one matching pair is enough (OR). With
                                    ' False, the first mismatch drops the document (AND). A
                                    ' missing property set or property throws and drops the
                                    ' document in both modes.
                                    If CStr(oDoc.PropertySets(iPropSetName).Item(iPropertyName).Value) <> iPropertyValue Then
                                        If oOperator = True Then
                                            Continue For
                                        Else
                                            skipDocument = True
                                            Exit For
                                        End If
                                    Else
                                        If oOperator = True Then
                                            aCount += 1
                                        End If
                                    End If
                                Catch ex As Exception
                                    skipDocument = True
                                    Exit For
                                End Try
                            End If
                        Next
                        ' In OR mode, a document with no matching pair is dropped. So an empty
                        ' filter drops every document in OR mode and keeps every document in AND
                        ' mode.
                        If oOperator = True And aCount = 0 Then skipDocument = True

                End Select


CheckSkip:
                If skipDocument = True Then Continue For

' Both kept paths continue here, where documents whose subtype ID string equals the listed GUID
' are dropped when SheetMetalFileCheck is set.
KeepDocument:

                'Ändring 2.3
                If SheetMetalFileCheck = True And oDoc.DocumentSubType.DocumentSubTypeID = "{9C464203-9BAE-11D3-8BAD-0060B0CE6BB4}" Then Continue For
                'Ändring 2.3 slut


                pPath = oDoc.FullFileName
                ' isLibraryFile is a check separate from the folder text file.
                ' LibraryOnlyFileCheck keeps only library files; otherwise LibraryFileCheck drops
                ' them.
                If LibraryOnlyFileCheck = True Then
                    If isLibraryFile(pPath) = False Then
                        Continue For
                    End If
                Else
                    If isLibraryFile(pPath) = True Then
                        If LibraryFileCheck = True Then
                            Continue For
                        End If
                    End If
                End If

                Try
                    If oDoc.DocumentType = DocumentTypeEnum.kPartDocumentObject Then
                        ' Only part and assembly documents get a component definition here, and
                        ' that is what the phantom test below needs.
                        oCompDef = DirectCast(oDoc, PartDocument).ComponentDefinition
                    ElseIf oDoc.DocumentType = DocumentTypeEnum.kAssemblyDocumentObject Then
                        oCompDef = DirectCast(oDoc, AssemblyDocument).ComponentDefinition
                    End If

                    If Not oCompDef Is Nothing Then
                        ' Phantom documents are dropped unless the PhantomParts2 setting allows
                        ' them; any error in this test is ignored and the document is kept.
                        If oCompDef.BOMStructure = BOMStructureEnum.kPhantomBOMStructure Then
                            If My.Settings.PhantomParts2 = False Then
                                Continue For
                            End If
                        End If
                    End If


                Catch ex As Exception

                End Try

                opropset_summary = oDoc.PropertySets.Item("{F29F85E0-4FF9-1068-AB91-08002B27B3D9}")
                opropset_project1 = oDoc.PropertySets.Item("{32853F0F-3444-11D1-9E93-0060B03C1CA6}")


                ' Description and Material come from the property set held in opropset_project1
                ' and Revision Number from opropset_summary; assemblies show "-" as their
                ' material.
                oSumDescr = opropset_project1.Item("Description").Value
                If oDoc.DocumentType = DocumentTypeEnum.kAssemblyDocumentObject Then
                    oMaterial = "-"
                Else
                    oMaterial = opropset_project1.Item("Material").Value
                End If

                oSumRev = opropset_summary.Item("Revision Number").Value



                Try
                    ' Setting iProps.iProp and then reading iProps.iProp2 gives the property set
                    ' name for that property. Any failure shows "N/A" in the vendor column.
                    iProps.iProp = oPVendor
                    pVendor = oDoc.PropertySets(iProps.iProp2).Item(oPVendor).Value
                Catch ex As Exception
                    pVendor = "N/A"
                End Try


                Dim oRefDocList As System.Collections.Generic.List(Of String) = New System.Collections.Generic.List(Of String)
                oRefDocList.Clear()

                ' Read Quantity in Assembly
                Dim mCount As Integer

                ' The document's own path is always the first entry. The drawing lookup below
                ' matches rows by element 0, and the paths of parent documents follow it.
                oRefDocList.Add(pPath)
                ' These are all occurrences of this document anywhere in the assembly tree, so
                ' their count is the total number of instances before exclusions.
                Dim objSubOccurrences As ComponentOccurrencesEnumerator = oAssyDoc.ComponentDefinition.Occurrences.AllReferencedOccurrences(oDoc)
                mCount = 0
                Dim mCount1 As Integer = 0

                ' mCount counts occurrences to exclude from the quantity. mCount1 records the
                ' count before this occurrence, so the checks can tell whether it was already
                ' excluded.
                For i As Integer = 1 To objSubOccurrences.Count

                    mCount1 = mCount
                    Dim oCompOcc As ComponentOccurrence = Nothing

                    ' An occurrence that is itself a reference component is excluded directly,
                    ' without looking at its parents.
                    If objSubOccurrences.Item(i).BOMStructure = BOMStructureEnum.kReferenceBOMStructure Then

                        mCount += 1
                    Else
                        Try
                            ' Any exception in this block leaves mCount unchanged for this
                            ' occurrence.
                            oCompOcc = objSubOccurrences.Item(i).ParentOccurrence
                            If oRefDocList.Contains(oCompOcc.ReferencedDocumentDescriptor.FullDocumentName) = False Then
                                oRefDocList.Add(oCompOcc.ReferencedDocumentDescriptor.FullDocumentName)
                            End If

                            If oCompOcc.BOMStructure = BOMStructureEnum.kReferenceBOMStructure Then
                                mCount += 1
                            Else
                                ' FindParents takes the current count and returns the updated one;
                                ' its result replaces mCount.
                                mCount = FindParents(objSubOccurrences, i, mCount, BOMStructureEnum.kReferenceBOMStructure)
                            End If

                        Catch ex As Exception

                        End Try

                    End If

                    ' The inseparable check runs only when the InseparableParts2 setting is off
                    ' and the reference check did not already count this occurrence.
                    If My.Settings.InseparableParts2 = False Then
                        If mCount1 = mCount Then


                            Try
                                If objSubOccurrences.Item(i).ParentOccurrence.BOMStructure = BOMStructureEnum.kInseparableBOMStructure Then
                                    mCount += 1
                                Else
                                    mCount = FindParents(objSubOccurrences, i, mCount, BOMStructureEnum.kInseparableBOMStructure)
                                End If
                            Catch ex As Exception

                            End Try

                        End If
                    End If

                    ' The purchased check follows the same rule, using the menu item's state: it
                    ' runs only if no earlier check counted this occurrence.
                    If tsmiPurchased2.Checked = False Then
                        If mCount1 = mCount Then


                            Try
                                If objSubOccurrences.Item(i).ParentOccurrence.BOMStructure = BOMStructureEnum.kPurchasedBOMStructure Then
                                    mCount += 1
                                Else
                                    mCount = FindParents(objSubOccurrences, i, mCount, BOMStructureEnum.kPurchasedBOMStructure)
                                End If
                            Catch ex As Exception

                            End Try

                        End If
                    End If

                Next

                ' The quantity is the occurrence count minus the exclusions; 5 occurrences with 2
                ' under reference parents give 3. When nothing remains, the document is dropped,
                ' or with ReferenceParts2 on the exclusions are reset and the full count is shown.
                If objSubOccurrences.Count - mCount < 1 Then
                    If My.Settings.ReferenceParts2 = False Then
                        Continue For
                    Else
                        mCount = 0
                    End If
                End If

                ' The path is recorded even when no row is added below because the document has
                ' zero occurrences.
                If AllPartsList.Contains(pPath) = False Then
                    AllPartsList.Add(pPath)
                End If

                oFilename = System.IO.Path.GetFileNameWithoutExtension(pPath)

                If objSubOccurrences.Count > 0 Then
                    ' The quantity is computed as an integer and placed in a string array for the
                    ' row, like the other values.
                    oRowData = New String() {oFilename, oSumDescr, oSumRev, oItem, objSubOccurrences.Count - mCount, oMaterial, pVendor}
                    DataGridView1.Rows.Add(oRowData)
                    ' The path list goes into the Tag of the File Name cell, with the document's
                    ' own path first.
                    DataGridView1.Rows(DataGridView1.RowCount - 1).Cells(0).Tag = oRefDocList
                End If
            Next

            Dim exportColumn As New DataGridViewCheckBoxColumn()
            ' Inserting at index 1 shifts every data column after File Name one place right;
            ' DisplayIndex 0 shows the checkbox first.
            DataGridView1.Columns.Insert(1, exportColumn)
            exportColumn.HeaderText = lng("Export")
            exportColumn.DisplayIndex = 0
            exportColumn.AutoSizeMode = DataGridViewAutoSizeColumnMode.ColumnHeader
            exportColumn.Resizable = DataGridViewTriState.[False]

            Dim drawCol As New DataGridViewImageColumn
            ' Index 8 is the position after the seven data columns and the Export column, so the
            ' drawing column comes last.
            DataGridView1.Columns.Insert(8, drawCol)
            drawCol.HeaderText = lng("dwg")
            drawCol.DisplayIndex = 8
            drawCol.AutoSizeMode = DataGridViewAutoSizeColumnMode.ColumnHeader
            drawCol.Resizable = DataGridViewTriState.[False]

            If tsCB0.ComboBox.SelectedValue = 2 Then
                drawCol.Visible = False
            End If
            FixHeaderColumnWidths()

            If My.Settings.SetDrawing = False Then
                drawCol.Visible = False
                rbnExportOptionsPDF.Visible = False
            End If
            ' With no rows, all columns are removed, including the two just inserted, and the
            ' method ends before the drawing lookup and sorting.
            If DataGridView1.RowCount = 0 Then
                picPreview.Image = Nothing
                lblDescription.Text = Nothing
                DataGridView1.ColumnCount = 0

                Exit Sub
            End If

            Dim iCounter As Integer

            ' For each row, every collected path is scanned, and the row whose Tag list starts
            ' with that path gets the drawing lookup.
            For iCounter = 0 To DataGridView1.RowCount - 1

                For Each pPath In AllPartsList
                    ' Rows are matched to paths by the document path stored first in the column 0
                    ' Tag.
                    If pPath = CType(DataGridView1.Rows(iCounter).Cells(0).Tag, System.Collections.Generic.List(Of String))(0) Then


                        Dim drawingFile As String = FindDrawingFile(pPath)
                        ' A found .idw or .dwg drawing ticks the row's Export box, stores the
                        ' drawing path in the dwg cell Tag and records it in CountDrawingsList.
                        If System.IO.Path.GetExtension(drawingFile) = ".idw" Then
                            DataGridView1.Rows(iCounter).Cells(8).Value = ImgIDW.ToBitmap
                            DataGridView1.Rows(iCounter).Cells(1).Value = True
                            DataGridView1.Rows(iCounter).Cells(8).Tag = drawingFile
                            CountDrawingsList.Add(drawingFile)
                        ElseIf System.IO.Path.GetExtension(drawingFile) = ".dwg" Then
                            DataGridView1.Rows(iCounter).Cells(8).Value = ImgDWG.ToBitmap
                            DataGridView1.Rows(iCounter).Cells(1).Value = True
                            DataGridView1.Rows(iCounter).Cells(8).Tag = drawingFile
                            CountDrawingsList.Add(drawingFile)
                        Else
                            DataGridView1.Rows(iCounter).Cells(8).Value = oIcon.ToBitmap
                            ' The literal string "Nothing" in the Tag marks a row without a
                            ' drawing.
                            DataGridView1.Rows(iCounter).Cells(8).Tag = "Nothing"

                        End If

                    End If
                Next

            Next


            DataGridView1.RowsDefaultCellStyle.BackColor = System.Drawing.Color.Empty
            DataGridView1.AlternatingRowsDefaultCellStyle.BackColor = System.Drawing.Color.LightGray

            Dim oSortList As New List(Of KeyValuePair(Of DataGridViewColumn, Boolean))
            ' SortingList holds pairs of column index and ascending flag, e.g. "5;True;2;False"
            ' sorts by Qty ascending, then Description descending. The indexes refer to the final
            ' column layout.
            Dim oSortArray() As String = My.Settings.SortingList.Split(New Char() {";"c})
            Dim oCol1 As DataGridViewColumn = Nothing
            Dim oCol2 As DataGridViewColumn = Nothing
            Dim oCol3 As DataGridViewColumn = Nothing

            Dim SortGridView As DataGridViewMultiSort.GridRowComparer = Nothing
            ' Only 2, 4 or 6 parts give one, two or three sort keys; any other count leaves the
            ' grid unsorted.
            Select Case oSortArray.Count
                Case 2
                    Dim direction1 As System.ComponentModel.ListSortDirection
                    ' The string part is converted to Boolean for this comparison, so "True" means
                    ' ascending.
                    If oSortArray(1) = True Then
                        direction1 = System.ComponentModel.ListSortDirection.Ascending
                    Else
                        direction1 = System.ComponentModel.ListSortDirection.Descending
                    End If
                    DataGridView1.Sort(DataGridView1.Columns(CInt(oSortArray(0))), direction1)
                Case 4
                    oCol1 = DataGridView1.Columns(CInt(oSortArray(0)))
                    oCol2 = DataGridView1.Columns(CInt(oSortArray(2)))
                    ' Each key pairs a column with its ascending flag, converted from the setting
                    ' string, for the multi-column comparer.
                    oSortList.Add(New KeyValuePair(Of DataGridViewColumn, Boolean)(oCol1, oSortArray(1)))
                    oSortList.Add(New KeyValuePair(Of DataGridViewColumn, Boolean)(oCol2, oSortArray(3)))
                    SortGridView = New DataGridViewMultiSort.GridRowComparer(oSortList)
                    DataGridView1.Sort(SortGridView)
                Case 6
                    oCol1 = DataGridView1.Columns(CInt(oSortArray(0)))
                    oCol2 = DataGridView1.Columns(CInt(oSortArray(2)))
                    oCol3 = DataGridView1.Columns(CInt(oSortArray(4)))
                    oSortList.Add(New KeyValuePair(Of DataGridViewColumn, Boolean)(oCol1, oSortArray(1)))
                    oSortList.Add(New KeyValuePair(Of DataGridViewColumn, Boolean)(oCol2, oSortArray(3)))
                    oSortList.Add(New KeyValuePair(Of DataGridViewColumn, Boolean)(oCol3, oSortArray(5)))
                    SortGridView = New DataGridViewMultiSort.GridRowComparer(oSortList)
                    DataGridView1.Sort(SortGridView)

            End Select

            ' RowCount is at least one here because of the earlier exit, so the first cell exists.
            DataGridView1.CurrentCell = DataGridView1(0, 0)

            For i As Integer = 0 To DataGridView1.RowCount - 1
                If DataGridView1.Rows(i).Cells(1).Value = True Then
                    exportFilesCount += 1
                End If
            Next

            ' Shows ticked rows over total rows, e.g. "3/10 Files".
            TSFileStatusExport.Text = exportFilesCount & "/" & DataGridView1.RowCount & " " & lng("Files")

            If DataGridView1.RowCount > 0 Then


                TSProgressBar1.Minimum = 0
                TSProgressBar1.Step = 1
            End If
        End If
    End Sub


    ''' <summary>
    ''' Sorts the grid by several columns in list order; each Boolean is the ascending flag for its
    ''' column.
    ''' </summary>
    Friend Sub PerformSort(ByVal sortOrderList As List(Of KeyValuePair(Of DataGridViewColumn, Boolean)))
        DataGridView1.Sort(New DataGridViewMultiSort.GridRowComparer(sortOrderList))
    End Sub

    ''' <summary>
    ''' Replaces the grid contents with drawing files found under oDrawingFolder and its subfolders,
    ''' and switches the export options to drawing output.
    ''' </summary>
    Public Sub ImportDrawings(ByVal oDrawingFolder As String)

        Dim partsExportCount As Integer


        pdfFlag = True
        partFlag = True
        rbnExportOptionsDXF.Enabled = False
        ' DXF and STEP export are turned off, and DWG export is turned on only when bSheetMetalLic
        ' is set. PDF is preselected.
        If bSheetMetalLic = True Then
            rbnExportOptionsDWG.Enabled = True
        End If

        rbnExportOptionsSTEP.Enabled = False
        rbnExportOptionsPDF.Checked = True


        DataGridView1.ColumnCount = 2
        DataGridView1.Columns(0).Name = "File Name"
        DataGridView1.Columns(0).AutoSizeMode = DataGridViewAutoSizeColumnMode.DisplayedCells
        DataGridView1.AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.Fill

        DataGridView1.Columns(1).Name = "Folder"

        Dim dir As System.IO.DirectoryInfo = New System.IO.DirectoryInfo(oDrawingFolder)
        ' All subfolders are searched. Files whose full path contains "OldVersions" are skipped
        ' below.
        Dim Files() As System.IO.FileInfo = dir.GetFiles("*.dwg", System.IO.SearchOption.AllDirectories)

        Dim i As Integer
        Dim fFile As String
        Dim oRowData() As String

        For i = 0 To Files.Length - 1
            fFile = Files(i).FullName
            If fFile.Contains("OldVersions") Then
                Continue For
            End If


            ' Only .dwg files that Inventor's file manager reports as Inventor drawings are
            ' listed.
            If IV.FileManager.IsInventorDWG(Files(i).FullName) Then
                oRowData = New String() {System.IO.Path.GetFileName(Files(i).FullName), System.IO.Path.GetDirectoryName(Files(i).FullName)}
                DataGridView1.Rows.Add(oRowData)
            End If
        Next

        ' Every .idw file outside OldVersions folders is listed without further checks.
        Dim fDrawFiles() As System.IO.FileInfo = dir.GetFiles("*.idw", System.IO.SearchOption.AllDirectories)

        For X = 0 To fDrawFiles.Length - 1

            Dim fDrawFile As String = fDrawFiles(X).FullName
            If fDrawFile.Contains("OldVersions") Then
                Continue For
            End If


            oRowData = New String() {System.IO.Path.GetFileName(fDrawFiles(X).FullName), System.IO.Path.GetDirectoryName(fDrawFiles(X).FullName)}
            DataGridView1.Rows.Add(oRowData)

        Next

        Dim exportColumn As New DataGridViewCheckBoxColumn()
        ' The Export checkbox goes in at index 1, so Folder moves to index 2 while the checkbox is
        ' displayed first.
        DataGridView1.Columns.Insert(1, exportColumn)
        exportColumn.HeaderText = "Export"
        exportColumn.Name = "Export"
        exportColumn.DisplayIndex = 0
        exportColumn.AutoSizeMode = DataGridViewAutoSizeColumnMode.ColumnHeader
        exportColumn.Resizable = DataGridViewTriState.[False]


        DataGridView1.RowsDefaultCellStyle.BackColor = System.Drawing.Color.Empty
        DataGridView1.AlternatingRowsDefaultCellStyle.BackColor = System.Drawing.Color.LightGray

        ' An empty result removes all columns and returns before sorting and setting the current
        ' cell, which need at least one row.
        If DataGridView1.RowCount > 0 Then


            TSProgressBar1.Minimum = 0
            TSProgressBar1.Step = 1
        Else
            DataGridView1.ColumnCount = 0
            Exit Sub
        End If


        ' Rows are ordered by file name; .dwg and .idw files are mixed together in that order.
        DataGridView1.Sort(DataGridView1.Columns(0), System.ComponentModel.ListSortDirection.Ascending)

        DataGridView1.CurrentCell = DataGridView1(0, 0)

        For i = 0 To (DataGridView1.RowCount - 1)

            ' Counts rows whose Export cell holds True. This method sets none, so freshly inserted
            ' cells give a status such as "0/12 Files".
            If DataGridView1.Rows(i).Cells(1).Value = True Then
                partsExportCount = partsExportCount + 1
            End If

        Next


        picPreview.Image = Nothing
        FilterUpdate = True

        TSFileStatusExport.Text = partsExportCount & "/" & DataGridView1.RowCount & " " & lng("Files")
    End Sub
End Class
