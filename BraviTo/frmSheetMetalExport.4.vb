' Drives the mouse behaviour of the export grid and builds the flat-pattern check menu. A
' mouse-down on DataGridView1 first syncs the checked and enabled state of the context-menu items
' from My.Settings and form flags. It then hit-tests the click: right-clicks on cells pick or
' build a context menu by column, right-clicks on headers show a column menu, and the column
' positions differ between the two table layouts chosen by oTableLayout. A left-click on the Qty
' header in layout 0 sorts rows numerically by swapping each cell's text and its number between
' Value and Tag. The flat-pattern menu reads a per-row status string held in the Tag of column 9,
' and its Set Orientation entry opens the matching part and enters flat-pattern editing.
Imports System.IO
Imports MatpropLib.XMLlib
Partial Public Class frmSheetMetalExport
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Runs on every press, so menu state always reflects the current settings before any menu can
    ''' appear; the hit-test result then decides which menu, if any, the grid carries.
    ''' </summary>
    Private Sub DataGridView1_MouseDown(sender As Object, e As MouseEventArgs) Handles DataGridView1.MouseDown
        tsmiPolyLineColumn.Checked = My.Settings.SetPolyline
        tsmiDrawingColumn.Checked = My.Settings.SetDrawing
        tsmiDrawingColumn2.Checked = My.Settings.SetDrawing
        tsmiItemColumn.Checked = My.Settings.SetItemColumn
        tsmiItemColumn2.Checked = My.Settings.SetItemColumn2
        tsmiKfactorColumn.Checked = CBool(My.Settings.SetKfactorColumn)
        tsmiBendColumn.Checked = My.Settings.SetBendColumn
        tsmiFeatColumn.Checked = My.Settings.SetFeatColumn
        ' Where Used entries are rebuilt per click; clearing and disabling here stops entries from
        ' a previous row from piling up or staying enabled when the clicked row has none.
        tsmiWhereUsed.DropDownItems.Clear()
        tsmiWhereUsed.Enabled = False
        tsmiCheckBendColumn.Checked = My.Settings.ExportBendLayersByDefault
        tsmiCheckFeatColumn.Checked = My.Settings.ExportFeatureLayersByDefault
        tsmiCheckPolyColumn.Checked = My.Settings.ExportPolyLinesByDefault
        tsmiReference.Checked = My.Settings.ReferenceParts
        tsmiReference2.Checked = My.Settings.ReferenceParts2
        tsmiInseparable.Checked = My.Settings.InseparableParts
        tsmiInseparable2.Checked = My.Settings.InseparableParts2
        tsmiPhantom.Checked = My.Settings.PhantomParts
        tsmiPhantom2.Checked = My.Settings.PhantomParts2
        tsmiExcludedParts.Checked = My.Settings.ExcludedParts
        ' Sorting
        tsmiDefaulSort.Text = "Configure Sorting"
        tsmiDefaulSort2.Text = "Configure Sorting"

        ' The three Check*Column items enabled here are set again just below from the column
        ' settings, so their final enabled state follows those settings; only the two Inseparable
        ' items keep the effect of this license check.
        If bSheetMetalLic Then
            tsmiCheckBendColumn.Enabled = True
            tsmiCheckFeatColumn.Enabled = True
            tsmiCheckPolyColumn.Enabled = True
            tsmiInseparable.Enabled = True
            tsmiInseparable2.Enabled = True
        End If

        If bOverWriteFiles Then
            tsmiOverwriteFiles.Checked = True
        Else
            tsmiOverwriteFiles.Checked = False
        End If

        'Enable or disable context menu settings
        If My.Settings.SetBendColumn Then
            tsmiCheckBendColumn.Enabled = True
        Else
            tsmiCheckBendColumn.Enabled = False
        End If
        If My.Settings.SetFeatColumn Then
            tsmiCheckFeatColumn.Enabled = True
        Else
            tsmiCheckFeatColumn.Enabled = False
        End If
        If My.Settings.SetPolyline Then
            tsmiCheckPolyColumn.Enabled = True
        Else
            tsmiCheckPolyColumn.Enabled = False
        End If

        ' Right button: cell clicks attach a menu chosen by column, and header clicks show a
        ' column menu at the mouse point.
        If e.Button = MouseButtons.Right Then
            Dim lHit As DataGridView.HitTestInfo = DataGridView1.HitTest(e.X, e.Y)
            Select Case lHit.Type
                Case DataGridViewHitTestType.Cell
                    ' In layout 0 the drawing tag sits in column 10, stock in column 3, the bend
                    ' table in column 8 and the flat-pattern status in column 9.
                    If oTableLayout = 0 Then
                        Select Case lHit.ColumnIndex.ToString
                            Case 0 'Name column
                                ' A drawing tag holding the text "Nothing" means the row has no
                                ' drawing, so only Create is offered; any other tag enables Print
                                ' and Open instead.
                                If DataGridView1.Item(10, DataGridView1.CurrentCell.RowIndex).Tag = "Nothing" Then
                                    tsmiPrintDrawing.Enabled = False
                                    tsmiOpenDrawing.Enabled = False
                                    tsmiCreateDrawing.Enabled = True
                                Else
                                    tsmiPrintDrawing.Enabled = True
                                    tsmiOpenDrawing.Enabled = True
                                    tsmiCreateDrawing.Enabled = False
                                End If
                                'WHERE USED
                                Try
                                    ' The Name cell's Tag is a collection whose first element is
                                    ' skipped; elements from index 1 on are file paths. For
                                    ' example, a Tag with three elements yields two Where Used
                                    ' entries. Any failure here, such as a Tag without Count, only
                                    ' leaves Where Used disabled.
                                    If DataGridView1.Item(0, DataGridView1.CurrentCell.RowIndex).Tag.count > 1 Then
                                        tsmiWhereUsed.Enabled = True
                                        For i = 1 To DataGridView1.Item(0, DataGridView1.CurrentCell.RowIndex).Tag.count - 1
                                            Dim oFilename As String = Path.GetFileName(DataGridView1.Item(0, DataGridView1.CurrentCell.RowIndex).Tag(i))
                                            ' Each entry shows just the file name and is wired to
                                            ' cMenu12_Click, which receives the clicked item as
                                            ' sender.
                                            Dim tsmiOpenAssembly As New ToolStripMenuItem(oFilename, My.Resources.InventorAssembly.ToBitmap, AddressOf cMenu12_Click)
                                            tsmiWhereUsed.DropDownItems.Add(tsmiOpenAssembly)
                                        Next
                                    End If
                                Catch ex As Exception
                                    tsmiWhereUsed.Enabled = False
                                End Try

                                ' Only assigned here, not shown; the grid's own right-click
                                ' handling then opens it.
                                DataGridView1.ContextMenuStrip = cmsSheetMetal
                                Exit Sub
                            Case 3 ' STOCK 
                                ' Stock menu work runs only when bIsPart is False; otherwise the
                                ' grid's menu is left as it was.
                                If bIsPart = False Then
                                    ColumnBomStructure()
                                End If
                                Exit Sub
                            Case 8 'BEND TABLE
                                FillBendTables()
                                Exit Sub
                            Case 9 'FlatPattern Orientation
                                ' The flat-pattern menu is rebuilt from the current row's column 9
                                ' Tag before it is attached.
                                ContextMenuStripFlatPatternCheck(DataGridView1.CurrentCell.RowIndex)
                                DataGridView1.ContextMenuStrip = cmsFlatPatternCheck
                                Exit Sub
                            ' Clearing the menu stops a menu attached by an earlier click from
                            ' opening on columns that have none.
                            Case Else
                                'Disable ALL context menus
                                Me.DataGridView1.ContextMenuStrip = Nothing
                                Exit Sub
                        End Select
                    Else
                        Select Case lHit.ColumnIndex.ToString
                            Case 0 'Name column
                                ' In the other layout the drawing tag is in column 8 and stock in
                                ' column 4; unlike layout 0, the Where Used lookup below has no
                                ' Try, so a failure there is not caught in this method.
                                If DataGridView1.Item(8, DataGridView1.CurrentCell.RowIndex).Tag = "Nothing" Then
                                    tsmiPrintDrawing.Enabled = False
                                    tsmiOpenDrawing.Enabled = False
                                    tsmiCreateDrawing.Enabled = True
                                Else
                                    tsmiPrintDrawing.Enabled = True
                                    tsmiOpenDrawing.Enabled = True
                                    tsmiCreateDrawing.Enabled = False
                                End If
                                'WHERE USED
                                If DataGridView1.Item(0, DataGridView1.CurrentCell.RowIndex).Tag.count > 1 Then
                                    tsmiWhereUsed.Enabled = True
                                    For i = 1 To DataGridView1.Item(0, DataGridView1.CurrentCell.RowIndex).Tag.count - 1
                                        Dim oFilename As String = Path.GetFileName(DataGridView1.Item(0, DataGridView1.CurrentCell.RowIndex).Tag(i))
                                        Dim tsmiOpenAssembly As New ToolStripMenuItem(oFilename, My.Resources.InventorAssembly.ToBitmap, AddressOf cMenu12_Click)
                                        tsmiWhereUsed.DropDownItems.Add(tsmiOpenAssembly)
                                    Next
                                End If

                                DataGridView1.ContextMenuStrip = cmsSheetMetal
                                Exit Sub
                            Case 4 ' STOCK 
                                ColumnBomStructure()
                                Exit Sub
                            ' Column 7 is the vendor column in this layout; its cells get no menu,
                            ' only its header does.
                            Case 7
                                Me.DataGridView1.ContextMenuStrip = Nothing
                                Exit Sub
                            Case Else
                                'Disable ALL context menus
                                Me.DataGridView1.ContextMenuStrip = Nothing
                                Exit Sub
                        End Select
                    End If
                Case DataGridViewHitTestType.ColumnHeader
                    If oTableLayout = 0 Then
                        DataGridView1.ContextMenuStrip = mnuColumn
                        DataGridView1.ContextMenuStrip.Show(DataGridView1, New Point(e.X, e.Y))
                    Else
                        ' The vendor combobox is shown only for the vendor header and prefilled
                        ' from the Default/Setting/VendorColumn entry of oLayerXMLfile.
                        If lHit.ColumnIndex.ToString = 7 Then 'VENDOR COLUMN
                            cboChangeColumnVendor.Visible = True 'VENDOR COMBOBOX
                            cboChangeColumnVendor.Text = SettingsString(oLayerXMLfile, "Default", "Setting", "VendorColumn")
                        Else
                            cboChangeColumnVendor.Visible = False
                        End If
                        DataGridView1.ContextMenuStrip = mnuColumn2
                        DataGridView1.ContextMenuStrip.Show(DataGridView1, New Point(e.X, e.Y))
                    End If
            End Select
        ElseIf e.Button = MouseButtons.Left Then
            ' Left button only matters in layout 0, where clicking the Qty header (column 5) sorts
            ' numerically and any other header clears the Qty sort glyph.
            If oTableLayout = 0 Then
                Dim lHit As DataGridView.HitTestInfo = DataGridView1.HitTest(e.X, e.Y)
                Select Case lHit.Type
                    Case DataGridViewHitTestType.ColumnHeader
                        Select Case lHit.ColumnIndex.ToString
                            Case 5 'Qty Column
                                Dim previous As String = Nothing
                                Dim FullBoxString As String = Nothing
                                For ii = 0 To DataGridView1.RowCount - 1
                                    previous = DataGridView1.Rows(ii).Cells(5).Value
                                    FullBoxString = DataGridView1.Rows(ii).Cells(5).Tag
                                    ' Only cells whose text contains a space are converted. For
                                    ' example, Value "12 x" gives iStr = 2, Tag becomes "12 x" and
                                    ' Value becomes 12.0; text with no space stays a string.
                                    Dim iStr As Integer = previous.IndexOf(" ")
                                    If iStr <> -1 Then 'IF AREA IS CHECKED
                                        DataGridView1.Rows(ii).Cells(5).Tag = previous
                                        ' With Fractions on, the number is read from the string
                                        ' that was in Tag, cut at the same index found in Value.
                                        If My.Settings.Fractions = True Then
                                            DataGridView1.Rows(ii).Cells(5).Value = CDbl(FullBoxString.Substring(0, iStr))
                                        Else
                                            DataGridView1.Rows(ii).Cells(5).Value = CDbl(previous.Substring(0, iStr))
                                        End If
                                    End If
                                Next

                                ' Mono's column sort leaves the numbers unordered: the project's
                                ' comparer sorts them, as numbers while the column is typed Double.
                                DataGridView1.Columns(5).ValueType = GetType(Double)
                                ' The glyph records the last direction: a column showing Ascending
                                ' is sorted with False and marked Descending, anything else is
                                ' sorted with True and marked Ascending, so the Boolean passed
                                ' selects ascending order.
                                If DataGridView1.Columns(5).HeaderCell.SortGlyphDirection = SortOrder.Ascending Then
                                    DataGridView1.Sort(New DataGridViewMultiSort.GridRowComparer(New List(Of KeyValuePair(Of DataGridViewColumn, Boolean)) From {New KeyValuePair(Of DataGridViewColumn, Boolean)(DataGridView1.Columns(5), False)}))
                                    DataGridView1.Columns(5).HeaderCell.SortGlyphDirection = SortOrder.Descending
                                Else
                                    DataGridView1.Sort(New DataGridViewMultiSort.GridRowComparer(New List(Of KeyValuePair(Of DataGridViewColumn, Boolean)) From {New KeyValuePair(Of DataGridViewColumn, Boolean)(DataGridView1.Columns(5), True)}))
                                    DataGridView1.Columns(5).HeaderCell.SortGlyphDirection = SortOrder.Ascending
                                End If
                                ' Restoring String lets the column hold display text again once
                                ' the swap below has run.
                                DataGridView1.Columns(5).ValueType = GetType(String)

                                ' Runs over every row after the sort. Rows that were swapped get
                                ' the display text back into Value and keep the number in Tag.
                                For ii = 0 To DataGridView1.RowCount - 1
                                    ' Only cells still holding a Double were converted before the
                                    ' sort; their saved display text returns to Value and the
                                    ' number moves into Tag, so the next sort click starts from
                                    ' text again.
                                    If TypeOf DataGridView1.Rows(ii).Cells(5).Value Is Double Then
                                        previous = DataGridView1.Rows(ii).Cells(5).Value
                                        DataGridView1.Rows(ii).Cells(5).Value = DataGridView1.Rows(ii).Cells(5).Tag
                                        DataGridView1.Rows(ii).Cells(5).Tag = previous
                                    End If
                                Next
                            Case Else
                                ' Clearing the Qty glyph means the next click on the Qty header
                                ' falls into the ascending branch.
                                DataGridView1.Columns(5).HeaderCell.SortGlyphDirection = SortOrder.None
                        End Select
                End Select
            End If
        End If
    End Sub
    Private Sub DataGridView1_DataError(sender As Object, e As System.Windows.Forms.DataGridViewDataErrorEventArgs) Handles DataGridView1.DataError
        ' Only commit, parsing and leave-control errors show a message, and it shows the current
        ' row's Qty (column 5) value, whatever cell raised the error; other contexts are ignored
        ' here.
        If (e.Context = DataGridViewDataErrorContexts.Commit Or
            e.Context = DataGridViewDataErrorContexts.Parsing Or
            e.Context = DataGridViewDataErrorContexts.LeaveControl) Then
            MessageBox.Show(DataGridView1.Rows(DataGridView1.CurrentCell.RowIndex).Cells(5).Value)
        End If
    End Sub
    ''' <summary>
    ''' Rebuilds cmsFlatPatternCheck from scratch for the given row, so items from a previous row
    ''' never remain.
    ''' </summary>
    Public Sub ContextMenuStripFlatPatternCheck(iCellIndex As Integer)
        cmsFlatPatternCheck.Items.Clear()
        ' With no status Tag, only Settings and Set Orientation are offered, without a separator.
        If Not DataGridView1.Item(9, iCellIndex).Tag Is Nothing Then
            Dim sTag As String = DataGridView1.Item(9, iCellIndex).Tag

            ' Each character position is a separate check and its digit selects the message;
            ' position 3 and positions past 4 add nothing. For example, "10201" gives the not-flat
            ' item at 0, nothing at 1, the bend-radius item at 2 and the Zichtzijde item at 4.
            For i = 0 To sTag.Count - 1
                Dim c As Char = sTag(i)
                ' Digits not listed for a position, such as "0", add no item, so a row passing
                ' every check shows just the separator and the two fixed entries.
                Select Case i
                    Case 0
                        If CStr(c) = "1" Then
                            Dim mnuItem0 As New ToolStripMenuItem With {
                            .Text = "Flat pattern Is Not flat",
                            .Name = "mnuItem0",
                            .Image = My.Resources.Uncheck.ToBitmap
                            }
                            cmsFlatPatternCheck.Items.Add(mnuItem0)
                        End If
                    Case 1
                        If CStr(c) = "1" Then
                            Dim mnuItem1 As New ToolStripMenuItem With {
                            .Text = "Punches Not on same side",
                            .Name = "mnuItem1",
                            .Image = My.Resources.Warning.ToBitmap
                            }
                            cmsFlatPatternCheck.Items.Add(mnuItem1)
                        ElseIf CStr(c) = "2" Then
                            Dim mnuItem1 As New ToolStripMenuItem With {
                            .Text = "Number of Punches Not correct",
                            .Name = "mnuItem1",
                            .Image = My.Resources.Warning.ToBitmap
                            }
                            cmsFlatPatternCheck.Items.Add(mnuItem1)
                        End If
                    Case 2
                        If CStr(c) = "1" Then
                            Dim mnuItem2 As New ToolStripMenuItem With {
                            .Text = "Plates are interfering",
                            .Name = "mnuItem2",
                            .Image = My.Resources.Uncheck.ToBitmap
                            }
                            cmsFlatPatternCheck.Items.Add(mnuItem2)
                        ElseIf CStr(c) = "2" Then
                            Dim mnuItem2 As New ToolStripMenuItem With {
                            .Text = "Bend Radius ≠ Thickness",
                            .Name = "mnuItem2",
                            .Image = My.Resources.Uncheck.ToBitmap
                            }
                            cmsFlatPatternCheck.Items.Add(mnuItem2)
                        ElseIf CStr(c) = "3" Then
                            Dim mnuItem2 As New ToolStripMenuItem With {
                            .Text = "Sheet Metal style error",
                            .Name = "mnuItem2",
                            .Image = My.Resources.Uncheck.ToBitmap
                            }
                            cmsFlatPatternCheck.Items.Add(mnuItem2)
                        ElseIf CStr(c) = "4" Then
                            Dim mnuItem2 As New ToolStripMenuItem With {
                            .Text = "Undefined error",
                            .Name = "mnuItem2",
                            .Image = My.Resources.Uncheck.ToBitmap
                            }
                            cmsFlatPatternCheck.Items.Add(mnuItem2)
                        End If
                    Case 4
                        If CStr(c) = "1" Then
                            Dim mnuItem4 As New ToolStripMenuItem With {
                            .Text = "Zichtzijde niet ingesteld",
                            .Name = "mnuItem4",
                            .Image = My.Resources.Zichtzijde.ToBitmap
                            }
                            cmsFlatPatternCheck.Items.Add(mnuItem4)
                        End If
                End Select
            Next
            ' The separator keeps the check results apart from the fixed Settings and Set
            ' Orientation entries, which appear whatever the status.
            Dim seperator As New ToolStripSeparator
            cmsFlatPatternCheck.Items.Add(seperator)
            Dim tsmiSettings As New ToolStripMenuItem("Settings", Nothing, AddressOf FlatPatternSettingsClick)
            cmsFlatPatternCheck.Items.Add(tsmiSettings)

            Dim tsmiSetOrientation As New ToolStripMenuItem("Set Orientation", Nothing, AddressOf FlatPatternOrientationClick)
            cmsFlatPatternCheck.Items.Add(tsmiSetOrientation)

        Else
            Dim tsmiSettings As New ToolStripMenuItem("Settings", Nothing, AddressOf FlatPatternSettingsClick)
            cmsFlatPatternCheck.Items.Add(tsmiSettings)

            Dim tsmiSetOrientation As New ToolStripMenuItem("Set Orientation", Nothing, AddressOf FlatPatternOrientationClick)
            cmsFlatPatternCheck.Items.Add(tsmiSetOrientation)
        End If
    End Sub
    ''' <summary>
    ''' A new frmSheetMetalCheck is created per click and shown modally, so this form waits until it
    ''' closes.
    ''' </summary>
    Private Sub FlatPatternSettingsClick(sender As Object, e As EventArgs)
        Dim frmBraviToCheck As New frmSheetMetalCheck
        frmBraviToCheck.ShowDialog()
    End Sub
    ''' <summary>
    ''' Opens the part matching the selected row's name and, if it has a flat pattern, enters
    ''' flat-pattern editing and fits the view.
    ''' </summary>
    Private Sub FlatPatternOrientationClick(sender As Object, e As EventArgs)
        Dim smCompDef As Inventor.SheetMetalComponentDefinition = Nothing
        For Each oFile In AllPartsList
            ' The match is on the file name without extension against the Name cell, and the first
            ' match in AllPartsList wins; with no match nothing happens and the form stays open.
            If Path.GetFileNameWithoutExtension(oFile) = DataGridView1.Item(0, DataGridView1.CurrentCell.RowIndex).Value Then
                smCompDef = (CType(IV.Documents.Open(oFile, True), Inventor.PartDocument)).ComponentDefinition
                If Not smCompDef Is Nothing Then
                    If smCompDef.HasFlatPattern Then
                        smCompDef.FlatPattern.Edit()
                        IV.ActiveView.Fit(True)
                    End If
                End If
                ' The form closes once a matching file was opened, whether or not it had a flat
                ' pattern to edit.
                Me.Close()
                Exit Sub
            End If
        Next
    End Sub
End Class
