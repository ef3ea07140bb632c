' Holds the settings form's code for localizing captions, making sure a Matprop folder exists
' under the active project's design data path, reordering the STEP file-name list and handling
' clicks in the layers and work-center grids. MaakMatpropFolder and the work-center filter both
' build paths from ActiveDesignProject.DesignDataPath followed by "Matprop\". The STEP move
' buttons reorder a CheckedListBox together with its DataTable while keeping each item's check
' state with it. Each move sets bCustom before the reorder and clears it afterwards.
Imports System.IO

Imports Inventor

Partial Public Class frmSheetMetalSettings
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Each caption is set from lng, called with the English caption text, so changing a literal
    ''' here changes what is passed to lng.
    ''' </summary>
    Public Sub SetTextLanguages()
        btnOkSettings.Text = lng("OK")
        btnCancelSettings.Text = lng("Cancel")
        btnApplySettings.Text = lng("Apply")
        TabPage1.Text = lng("DXF Layers")
        grpLayers.Text = lng("Layers")
        grpDXFformat.Text = lng("DXF format")
        grpDWGformat.Text = lng("DWG format")
        grpSplineSim.Text = lng("Spline Simplification")
        TabPage2.Text = lng("PDF")
        TabPage3.Text = lng("Extents")
        TabPage4.Text = lng("Drawings")
        grpDrawingSheetMetal.Text = lng("Sheet Metal")
        chkInsertSheetMetalPartsList.Text = lng("Insert Parts List")
        grpipropertyQtyField.Text = lng("iProperty Qty field")
        chkCreateBendLines.Text = lng("Create Bend Notes")
        grpSetScale.Text = lng("Scale")
        chkSetScale.Text = lng("Create/update Scale On Save")
        grpFindDrawings.Text = lng("Find Drawings")
        chkFindDrawings.Text = lng("Search within all folders")
        lblFindDrawings.Text = lng("Use this Function If your drawings are Not In the same folder As your ipt/iam files")
        TabPage5.Text = lng("Unfold Methods")
        TabPage6.Text = lng("DXF File Naming")
        grp1Tab6.Text = lng("File Name Settings")
        lblDelimiter.Text = lng("Delimiter")
        grp2Tab6.Text = lng("Insert File Name on Export")
        chkLinkDXF.Text = lng("Insert DXF as iProperty")
        grpFolderStructure.Text = lng("Folder Structure")
        chkCreateFolders.Text = lng("Create Folder Structure")
        lblTopFolder.Text = lng("Top Folder")
        lblSubFolder.Text = lng("Sub Folder")
        TabPage7.Text = lng("DXF Post Processor")
        TabPage8.Text = lng("Work Centers")
        dgvWorkCentersColumn3.HeaderText = lng("Value")
    End Sub

    ''' <summary>
    ''' Returns True when the Matprop folder already exists or was created. It returns False, after
    ''' a warning, only if the write probe or the folder creation throws.
    ''' </summary>
    Public Function MaakMatpropFolder() As Boolean
        Dim sDatapath As String = oDesignProjectMgr.ActiveDesignProject.DesignDataPath
        ' Plain concatenation, so the data path must already end in a separator for the folder to
        ' land inside it.
        Dim sMatPropFolder As String = sDatapath & "Matprop\"
        Dim myDir As DirectoryInfo
        myDir = New DirectoryInfo(sMatPropFolder)
        If myDir.Exists = False Then
            Try
                ' Creating and deleting a throwaway file checks that the data path is writable
                ' before the folder is made. An exception from either step goes to the catch.
                System.IO.File.Create(sDatapath + "AccessTest.txt").Dispose()
                System.IO.File.Delete(sDatapath + "AccessTest.txt")
                myDir.Create()
            Catch ex As Exception
                MessageBox.Show(sDatapath & vbCrLf & lng("You have Not the right permissions to save files to this location") & vbCrLf & lng("Contact your IT-department"), "543", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Return False
            End Try
        End If
        Return True
    End Function

    ''' <summary>
    ''' Moves the selected STEP name part up one place and enables OK and Apply.
    ''' </summary>
    Private Sub btnMoveUp3_Click(sender As Object, e As EventArgs) Handles btnMoveUp3.Click
        bCustom = True
        MoveItem2(chkSTEPFileName, -1, myTableSTEP)
        btnApplySettings.Enabled = True
        btnOkSettings.Enabled = True
        bCustom = False
    End Sub

    ''' <summary>
    ''' Same as the up button, but moves the selected part down one place.
    ''' </summary>
    Private Sub btnMoveDown3_Click(sender As Object, e As EventArgs) Handles btnMoveDown3.Click
        bCustom = True
        MoveItem2(chkSTEPFileName, 1, myTableSTEP)
        btnApplySettings.Enabled = True
        btnOkSettings.Enabled = True
        bCustom = False
    End Sub

    Sub MoveItem2(ByVal list As CheckedListBox, ByVal direction As Int32, ByVal tabel As DataTable)
        ' And binds tighter than Or, so an up move needs a selected index above 0, and a down move
        ' needs a selection that is not the last item. With 4 items and index 3 selected, a down
        ' move does nothing.
        If direction = -1 And list.SelectedIndex > 0 Or direction = 1 And list.SelectedIndex > -1 And list.SelectedIndex < list.Items.Count - 1 Then
            Dim myString As String = Nothing
            ' Saves every item's check state as a string of "1" and "0" before the table changes,
            ' so the states can be restored by position afterwards.
            For i As Int32 = 0 To list.Items.Count - 1 Step 1
                If list.GetItemCheckState(i) = CheckState.Checked Then
                    myString = myString & "1"
                Else
                    myString = myString & "0"
                End If
            Next i
            Dim bItemChecked1 As Boolean = False
            Dim bItemChecked2 As Boolean = False
            Dim listindex As Integer = list.SelectedIndex
            If list.GetItemCheckState(list.SelectedIndex) = CheckState.Checked Then
                bItemChecked1 = True
            End If
            ' The neighbour's state is read at the same time so the two items' check marks can be
            ' swapped.
            If list.GetItemCheckState(list.SelectedIndex + direction) = CheckState.Checked Then
                bItemChecked2 = True
            End If
            Dim dr1 As DataRow
            Dim dr2 As DataRow
            ' Copies the selected row's values into a new row, removes the original and inserts
            ' the copy one place away. For index 2 moving up, the copy goes to 1 and the old row 1
            ' ends up at 2. AcceptChanges then marks the table as unchanged.
            dr1 = tabel.Rows(listindex)
            dr2 = tabel.NewRow()
            dr2.ItemArray = dr1.ItemArray
            tabel.Rows.RemoveAt(listindex)
            tabel.Rows.InsertAt(dr2, listindex + direction)
            tabel.AcceptChanges()
            list.Update()
            ' Swaps the check marks so each one stays with its item.
            list.SetItemChecked(listindex + direction, bItemChecked1)
            list.SetItemChecked(listindex, bItemChecked2)
            ' Every position except the two swapped ones gets its state back from the saved
            ' string.
            For i As Int32 = 0 To myString.Length - 1 Step 1
                If i = listindex + direction Or i = listindex Then
                Else
                    If myString.Substring(i, 1) = True Then
                        list.SetItemChecked(i, True)
                    Else
                        list.SetItemChecked(i, False)
                    End If
                End If
            Next i
            ' The selection follows the moved item, so repeated clicks keep moving the same entry.
            list.SelectedIndex = listindex + direction
        End If
    End Sub

    Private Sub dgvLayers_CellClick(sender As Object, e As DataGridViewCellEventArgs) Handles dgvLayers.CellClick
        ' Header clicks (row -1) are ignored, and columns 1 and 2 do nothing.
        If e.RowIndex <> -1 Then
            Select Case e.ColumnIndex
                Case 1

                Case 2

                Case 0
                    ' Clicking column 0 switches the row text between gray and ControlText. Row 0
                    ' is never switched.
                    If e.RowIndex > 0 Then
                        If dgvLayers.Rows(e.RowIndex).DefaultCellStyle.ForeColor = System.Drawing.Color.Gray Then
                            dgvLayers.Rows(e.RowIndex).DefaultCellStyle.ForeColor = SystemColors.ControlText
                        Else
                            dgvLayers.Rows(e.RowIndex).DefaultCellStyle.ForeColor = System.Drawing.Color.Gray
                        End If
                    End If
                Case 3
                    ' The colour dialog opens only when the row's column 0 value is True. It
                    ' starts from colour 7 when the cell is empty.
                    If dgvLayers.Rows(e.RowIndex).Cells(0).Value = True Then
                        Dim myColor As Integer = 7
                        If Not dgvLayers.Rows(e.RowIndex).Cells(3).Value = Nothing Then
                            myColor = dgvLayers.Rows(e.RowIndex).Cells(3).Value
                        End If
                        Dim myForm As New frmColor(myColor)
                        If myForm.ShowDialog = DialogResult.OK Then
                            dgvLayers.Rows(e.RowIndex).Cells(3).Value = ""
                            ' The cell's back colour comes from the dialog's red, green and blue
                            ' text boxes, which are converted to integers implicitly. Its value
                            ' becomes the dialog's txt1 text.
                            dgvLayers.Rows(e.RowIndex).Cells(3).Style.BackColor = System.Drawing.Color.FromArgb(myForm.txtRed.Text, myForm.txtGreen.Text, myForm.txtBlue.Text)
                            dgvLayers.Rows(e.RowIndex).Cells(3).Value = myForm.txt1.Text
                            dgvLayers.Refresh()
                            btnOkSettings.Enabled = True
                            btnApplySettings.Enabled = True
                        End If
                    End If
            End Select
        End If
    End Sub

    Public Sub dgvLayers_CurrentCellDirtyStateChanged(ByVal sender As Object, ByVal e As EventArgs) Handles dgvLayers.CurrentCellDirtyStateChanged
        ' Committing as soon as the cell is dirty applies check-box edits right away, rather than
        ' when the cell loses focus.
        If dgvLayers.IsCurrentCellDirty Then
            dgvLayers.CommitEdit(DataGridViewDataErrorContexts.Commit)
        End If
    End Sub

    Private Sub dgvWorkCenters_CellClick(sender As Object, e As DataGridViewCellEventArgs) Handles dgvWorkCenters.CellClick
        ' When the styles library is read-only, every click only shows a message and nothing can
        ' be edited.
        If oDesignProjectMgr.ActiveDesignProject.StylesLibraryAccess = StylesLibraryAccessEnum.kReadOnlyStylesLibraryAccess Then
            MessageBox.Show("Table Is read only." & vbCrLf & "Change styles library setting To 'Read-Write'", My.Resources.AppName, MessageBoxButtons.OK, MessageBoxIcon.Information)
        Else
            Select Case e.ColumnIndex
                Case 0

                Case 4

                Case Else
                    ' For rows 6 and 7, only column 2 opens the work-center dialog for the current
                    ' data path.
                    If e.RowIndex = 6 Or e.RowIndex = 7 Then
                        If e.ColumnIndex = 2 Then
                            Dim dgForm As New frmWorkCenters(oDesignProjectMgr.ActiveDesignProject.DesignDataPath)
                            dgForm.ShowDialog()
                        End If
                    ElseIf e.RowIndex > 7 Then
                        If e.ColumnIndex = 1 Then
                        Else
                            Dim myMachineCSV As String = oDesignProjectMgr.ActiveDesignProject.DesignDataPath + "Matprop\" + "Workcenters.csv"
                            ' The filter header is column 1's Tag followed by its value, so a row
                            ' tagged "{OR}" passes that prefix to the filter dialog.
                            Dim myHeader As String = dgvWorkCenters.Rows(e.RowIndex).Cells(1).Tag & dgvWorkCenters.Rows(e.RowIndex).Cells(1).Value
                            Dim dgForm As New frmFilter(myHeader, myMachineCSV)
                            If dgForm.ShowDialog = DialogResult.OK Then
                                ' Columns 2 and 3 receive the two value lists. The row is tagged
                                ' "{OR}" when that option is chosen and the tag is cleared
                                ' otherwise. bCheckWorkCenterCSV is set before SetButtons runs.
                                dgvWorkCenters.Rows(e.RowIndex).Cells(2).Value = dgForm.txtVals1.Text
                                dgvWorkCenters.Rows(e.RowIndex).Cells(3).Value = dgForm.txtVals2.Text
                                If dgForm.rbnFilterOr.Checked Then
                                    dgvWorkCenters.Rows(e.RowIndex).Cells(1).Tag = "{OR}"
                                Else
                                    dgvWorkCenters.Rows(e.RowIndex).Cells(1).Tag = Nothing
                                End If
                                bCheckWorkCenterCSV = True
                                SetButtons()
                            End If
                        End If
                    End If
            End Select
        End If
    End Sub

End Class
