' Switches the sheet metal export form between its part filters. SelectFilter resets the
' form-level load state and the multibody list, then sets up the grid, the export format options
' and the menu items for the chosen filter. It fills the grid through SheetMetalRead, AllPartsRead
' or ImportDrawings. Filters 7 to 199 are custom layouts, and one character of the LayoutNumbers
' setting picks their reader; 1 to 6 and 200 to 203 are fixed cases. With a document open, it then
' applies the item column, decides whether the master drawing can be included and refreshes
' quantities. The load time is shown afterwards, and a load over a minute offers to open the
' settings.
Imports System.IO
Imports System.Runtime.InteropServices
Imports iTextSharp.text
Imports System.Security.Cryptography

Imports System.Windows

Imports EldeVoDXF

Partial Public Class frmSheetMetalExport
    Inherits System.Windows.Forms.Form

    'Found drawings list
    'a list containing details of all multibody parts.

    'layout format of the PDF index file. 0, normal format. 1 is advanced

    'defines if the customer is an "operator", which means (a) constituted partnership between companies. Both companies make the order and supply services.

    Public Sub SelectFilter(Filter As Integer, NoDocsOpen As Boolean)
        ' The start time is taken before any UI work, so the reported load time covers the whole
        ' call, including the readers.
        Dim startTime As DateTime = Now
        lblProgressExport.Visible = True
        lblProgressExport.Refresh()
        lblProgressExport.Text = lng("Loading") & "..."
        ' These three flags are passed to AllPartsRead. Only the custom-layout branch and filter 4
        ' assign them; every other filter passes literals or the library settings directly.
        Dim sheetMetalFileCheck, ignoreLibraries, libraryOnlyFileCheck As Boolean
        Dim ignoreLibrariesIn As Boolean = My.Settings.IgnoreLibrariesIn
        Dim ignoreLibrariesEx As Boolean = My.Settings.IgnoreLibrariesEx
        Dim selectedItem As String = tsCB0.Text
        Dim drawingsImported As Boolean = False
        ' Shared form state is cleared on every call, so nothing from the previously selected
        ' filter carries into the new load. tsmiCreateDrawings.Tag stays Nothing for any filter
        ' that does not set it again, such as 202.
        partFlag = False
        pdfFlag = False
        FolderPartsFlag = False
        oOperator = False
        tsmiQtyField.Enabled = True
        tsmiCreateDrawings.Tag = Nothing
        MultiBodylist.Clear()
        ' The current cell is left first: Mono's grid fails to leave it once ColumnCount = 0 below
        ' has removed its column.
        DataGridView1.CurrentCell = Nothing
        Dim elapsed As TimeSpan
        ' NoDocsOpen chooses between two paths. One reads from the open document (oDoc). The other
        ' only imports drawings from the active project's workspace.
        If Not NoDocsOpen Then
            ' The master drawing is looked up before any branch runs, because the check near the
            ' end uses it to enable or disable chkInclMasterDrawing.
            oMasterDrawing = FindDrawingFile(oDoc.FullFileName)
            Dim layoutNumbers As String
            Dim layoutType As Char
            ' This branch covers the custom layouts 7 through 199. Values of 200 and above, and
            ' values up to 6, go to the Select Case below.
            If Filter > 6 And Filter < 200 Then
                ' Without a sheet metal licence, custom layouts disable flat pattern export. The
                ' fixed filters in the Else branch turn the button back on whatever the licence.
                If Not bSheetMetalLic Then
                    btnExportFlatPattern.Enabled = False
                End If
                DataGridView1.ColumnCount = 0
                rbnExportOptionsDXF.Enabled = False
                rbnExportOptionsDWG.Enabled = False
                rbnExportOptionsSTEP.Enabled = True
                rbnExportOptionsSTEP.Checked = True
                rbnExportOptionsSTEP.Text = "STEP"
                rbnExportOptionsSTEPflat.Visible = False
                tsmSetDim.Enabled = False
                tsmiCreateDrawings.Enabled = True
                tsmiCreateDrawings.Text = lng("Create Drawings")
                tsmiCreateDrawings.Tag = "1"
                tsmResetDisplayName.Enabled = True
                tsmToggleUnitsToIN.Enabled = False
                tsmToggleUnitsToMM.Enabled = False
                sheetMetalFileCheck = False
                ' Custom layouts use the export-side library setting (IgnoreLibrariesEx) and do
                ' not check for sheet metal files.
                ignoreLibraries = My.Settings.IgnoreLibrariesEx
                libraryOnlyFileCheck = False
                layoutNumbers = My.Settings.LayoutNumbers
                ' "2" is the fallback layout. If it is not overwritten, a custom filter loads
                ' through AllPartsRead.
                layoutType = "2"c
                Try
                    ' GetChar is 1-based, so filter 8 reads the eighth character of LayoutNumbers.
                    ' If the setting is shorter than Filter characters, GetChar throws, the empty
                    ' Catch ignores it, and layoutType stays "2".
                    layoutType = GetChar(layoutNumbers, Filter)
                Catch ex As Exception
                End Try
                ' "1" turns the custom layout into a sheet metal view, with DXF/DWG and
                ' folded/flat STEP. "2" and "3" both load all parts the same way. Any other
                ' character runs no reader, so the grid is left with no columns.
                If layoutType = "1" Then
                    rbnExportOptionsDXF.Enabled = True
                    rbnExportOptionsDWG.Enabled = True
                    rbnExportOptionsSTEP.Text = "STEP folded"
                    rbnExportOptionsSTEPflat.Visible = True
                    tsmiCreateDrawings.Enabled = True
                    tsmiCreateDrawings.Text = lng("Create Sheet Metal Drawings")
                    tsmiCreateDrawings.Tag = "0"
                    SheetMetalRead(Filter, selectedItem)
                ElseIf layoutType = "2" Then
                    AllPartsRead(sheetMetalFileCheck, ignoreLibraries, libraryOnlyFileCheck, selectedItem, Filter)
                ElseIf layoutType = "3" Then
                    AllPartsRead(sheetMetalFileCheck, ignoreLibraries, libraryOnlyFileCheck, selectedItem, Filter)
                End If
            Else
                ' The fixed filters start by turning flat pattern export back on, because a custom
                ' layout without a licence may have turned it off.
                If Not btnExportFlatPattern.Enabled Then
                    btnExportFlatPattern.Enabled = True
                End If
                Select Case Filter
                    ' Filters 1, 2 and 203 set up the same sheet metal options. Filter 3 differs
                    ' only by offering a single STEP option without the flat variant.
                    Case 1
                        DataGridView1.ColumnCount = 0
                        rbnExportOptionsDXF.Enabled = True
                        rbnExportOptionsDWG.Enabled = True
                        rbnExportOptionsSTEP.Enabled = True
                        rbnExportOptionsSTEP.Text = "STEP folded"
                        rbnExportOptionsSTEPflat.Visible = True
                        rbnExportOptionsDXF.Checked = True
                        tsmSetDim.Enabled = True
                        tsmiCreateDrawings.Enabled = True
                        tsmiCreateDrawings.Text = lng("Create Sheet Metal Drawings")
                        tsmiCreateDrawings.Tag = "0"
                        tsmResetDisplayName.Enabled = True
                        tsmToggleUnitsToIN.Enabled = True
                        tsmToggleUnitsToMM.Enabled = True
                        Try
                            SheetMetalRead(Filter, selectedItem)
                        Catch ex As Exception
                            ' A failure while building the sheet metal table is reported with a
                            ' numbered message, and loading continues with the item column and
                            ' quantity steps. The AllPartsRead and ImportDrawings calls below are
                            ' not wrapped this way, so their exceptions leave SelectFilter.
                            MessageBox.Show("Building sheet metal table fails [1]." & vbCrLf & "Please send an email to support@vendor.example to get support.", strAppName, MessageBoxButtons.OK, MessageBoxIcon.Hand)
                        End Try
                    Case 2
                        DataGridView1.ColumnCount = 0
                        rbnExportOptionsDXF.Enabled = True
                        rbnExportOptionsDWG.Enabled = True
                        rbnExportOptionsSTEP.Enabled = True
                        rbnExportOptionsSTEP.Text = "STEP folded"
                        rbnExportOptionsSTEPflat.Visible = True
                        rbnExportOptionsDXF.Checked = True
                        tsmSetDim.Enabled = True
                        tsmiCreateDrawings.Enabled = True
                        tsmiCreateDrawings.Text = lng("Create Sheet Metal Drawings")
                        tsmiCreateDrawings.Tag = "0"
                        tsmResetDisplayName.Enabled = True
                        tsmToggleUnitsToIN.Enabled = True
                        tsmToggleUnitsToMM.Enabled = True
                        Try
                            SheetMetalRead(Filter, selectedItem)
                        Catch ex As Exception
                            MessageBox.Show("Building sheet metal table fails [2]." & vbCrLf & "Please send an email to support@vendor.example to get support.", strAppName, MessageBoxButtons.OK, MessageBoxIcon.Hand)
                        End Try
                    Case 3
                        DataGridView1.ColumnCount = 0
                        rbnExportOptionsDXF.Enabled = True
                        rbnExportOptionsDWG.Enabled = True
                        rbnExportOptionsSTEP.Enabled = True
                        rbnExportOptionsSTEP.Text = "STEP"
                        rbnExportOptionsSTEPflat.Visible = False
                        rbnExportOptionsDXF.Checked = True
                        tsmSetDim.Enabled = True
                        tsmiCreateDrawings.Enabled = True
                        tsmiCreateDrawings.Text = lng("Create Sheet Metal Drawings")
                        tsmiCreateDrawings.Tag = "0"
                        tsmResetDisplayName.Enabled = True
                        tsmToggleUnitsToIN.Enabled = True
                        tsmToggleUnitsToMM.Enabled = True
                        Try
                            SheetMetalRead(Filter, selectedItem)
                        Catch ex As Exception
                            MessageBox.Show("Building sheet metal table fails [3]." & vbCrLf & "Please send an email to support@vendor.example to get support.", strAppName, MessageBoxButtons.OK, MessageBoxIcon.Hand)
                        End Try
                    ' Filter 4 disables every export format except STEP and every editing menu
                    ' item, including Create Drawings.
                    Case 4
                        DataGridView1.ColumnCount = 0
                        rbnExportOptionsDXF.Enabled = False
                        rbnExportOptionsDWG.Enabled = False
                        rbnExportOptionsSTEP.Enabled = True
                        rbnExportOptionsSTEP.Checked = True
                        rbnExportOptionsSTEP.Text = "STEP"
                        rbnExportOptionsSTEPflat.Visible = False
                        tsmSetDim.Enabled = False
                        tsmiQtyField.Enabled = False
                        tsmiCreateDrawings.Enabled = False
                        tsmiCreateDrawings.Text = lng("Create Drawings")
                        tsmiCreateDrawings.Tag = "1"
                        tsmResetDisplayName.Enabled = False
                        tsmToggleUnitsToIN.Enabled = False
                        tsmToggleUnitsToMM.Enabled = False
                        sheetMetalFileCheck = False
                        ' Filter 4 forces ignoreLibraries and libraryOnlyFileCheck on regardless of settings.
                        ignoreLibraries = True
                        libraryOnlyFileCheck = True
                        AllPartsRead(sheetMetalFileCheck, ignoreLibraries, libraryOnlyFileCheck, selectedItem, Filter)
                    ' Filter 5 passes the literal "5" rather than the combo box text, and it takes
                    ' library skipping from the IgnoreLibrariesIn setting.
                    Case 5
                        DataGridView1.ColumnCount = 0
                        rbnExportOptionsDXF.Enabled = False
                        rbnExportOptionsDWG.Enabled = False
                        rbnExportOptionsSTEP.Enabled = True
                        rbnExportOptionsSTEP.Checked = True
                        rbnExportOptionsSTEP.Text = "STEP"
                        rbnExportOptionsSTEPflat.Visible = False
                        tsmSetDim.Enabled = False
                        tsmiQtyField.Enabled = False
                        tsmiCreateDrawings.Enabled = True
                        tsmiCreateDrawings.Text = lng("Create Drawings")
                        tsmiCreateDrawings.Tag = "1"
                        tsmResetDisplayName.Enabled = True
                        tsmToggleUnitsToIN.Enabled = False
                        tsmToggleUnitsToMM.Enabled = False
                        AllPartsRead(False, ignoreLibrariesIn, False, "5", Filter)
                    ' Filter 6 works like filter 5, but passes "6" and uses the IgnoreLibrariesEx
                    ' setting.
                    Case 6
                        DataGridView1.ColumnCount = 0
                        rbnExportOptionsDXF.Enabled = False
                        rbnExportOptionsDWG.Enabled = False
                        rbnExportOptionsSTEP.Enabled = True
                        rbnExportOptionsSTEP.Checked = True
                        rbnExportOptionsSTEP.Text = "STEP"
                        rbnExportOptionsSTEPflat.Visible = False
                        tsmSetDim.Enabled = False
                        tsmiQtyField.Enabled = False
                        tsmiCreateDrawings.Enabled = True
                        tsmiCreateDrawings.Text = lng("Create Drawings")
                        tsmiCreateDrawings.Tag = "1"
                        tsmResetDisplayName.Enabled = True
                        tsmToggleUnitsToIN.Enabled = False
                        tsmToggleUnitsToMM.Enabled = False
                        AllPartsRead(False, ignoreLibrariesEx, False, "6", Filter)
                    ' Filter 200 loads all parts with every check switched off.
                    Case 200
                        DataGridView1.ColumnCount = 0
                        rbnExportOptionsDXF.Enabled = False
                        rbnExportOptionsDWG.Enabled = False
                        rbnExportOptionsSTEP.Enabled = True
                        rbnExportOptionsSTEP.Checked = True
                        rbnExportOptionsSTEP.Text = "STEP"
                        rbnExportOptionsSTEPflat.Visible = False
                        tsmSetDim.Enabled = False
                        tsmiCreateDrawings.Enabled = True
                        tsmiCreateDrawings.Text = lng("Create Drawings")
                        tsmiCreateDrawings.Tag = "1"
                        tsmResetDisplayName.Enabled = True
                        tsmToggleUnitsToIN.Enabled = False
                        tsmToggleUnitsToMM.Enabled = False
                        AllPartsRead(False, False, False, selectedItem, Filter)
                    ' Filter 201 turns on both the sheet metal file check and library skipping.
                    Case 201
                        DataGridView1.ColumnCount = 0
                        rbnExportOptionsDXF.Enabled = False
                        rbnExportOptionsDWG.Enabled = False
                        rbnExportOptionsSTEP.Enabled = True
                        rbnExportOptionsSTEP.Checked = True
                        rbnExportOptionsSTEP.Text = "STEP"
                        rbnExportOptionsSTEPflat.Visible = False
                        tsmSetDim.Enabled = False
                        tsmiCreateDrawings.Enabled = True
                        tsmiCreateDrawings.Text = lng("Create Drawings")
                        tsmiCreateDrawings.Tag = "1"
                        tsmResetDisplayName.Enabled = True
                        tsmToggleUnitsToIN.Enabled = False
                        tsmToggleUnitsToMM.Enabled = False
                        AllPartsRead(True, True, False, selectedItem, Filter)
                    ' Filter 202 switches to the second tab and disables every export option. It
                    ' imports drawings from the workspace root instead of reading parts.
                    Case 202
                        TabControlExport.SelectedIndex = 1
                        DataGridView1.ColumnCount = 0
                        rbnExportOptionsDXF.Enabled = False
                        rbnExportOptionsDWG.Enabled = False
                        rbnExportOptionsSTEP.Enabled = False
                        rbnExportOptionsSTEP.Text = "STEP"
                        rbnExportOptionsSTEPflat.Visible = False
                        tsmSetDim.Enabled = False
                        tsmiQtyField.Enabled = False
                        tsmiCreateDrawings.Enabled = False
                        tsmiCreateDrawings.Text = lng("Create Drawings")
                        tsmResetDisplayName.Enabled = False
                        tsmToggleUnitsToIN.Enabled = False
                        tsmToggleUnitsToMM.Enabled = False
                        ' Setting this flag keeps chkInclMasterDrawing enabled after an import,
                        ' even when CountDrawingsList is empty and no master drawing was found.
                        drawingsImported = True
                        Dim workspacePath As String = IV.DesignProjectManager.ActiveDesignProject.WorkspacePath
                        ImportDrawings(workspacePath)
                    Case 203
                        DataGridView1.ColumnCount = 0
                        rbnExportOptionsDXF.Enabled = True
                        rbnExportOptionsDWG.Enabled = True
                        rbnExportOptionsSTEP.Enabled = True
                        rbnExportOptionsSTEP.Text = "STEP folded"
                        rbnExportOptionsSTEPflat.Visible = True
                        rbnExportOptionsDXF.Checked = True
                        tsmSetDim.Enabled = True
                        tsmiCreateDrawings.Enabled = True
                        tsmiCreateDrawings.Text = lng("Create Sheet Metal Drawings")
                        tsmiCreateDrawings.Tag = "0"
                        tsmResetDisplayName.Enabled = True
                        tsmToggleUnitsToIN.Enabled = True
                        tsmToggleUnitsToMM.Enabled = True
                        Try
                            SheetMetalRead(Filter, selectedItem)
                        Catch ex As Exception
                            MessageBox.Show("Building sheet metal table fails [203]." & vbCrLf & "Please send an email to support@vendor.example to get support.", strAppName, MessageBoxButtons.OK, MessageBoxIcon.Hand)
                        End Try
                End Select
            End If
            ' The item column is located according to the table layout. Layout 0 follows
            ' SetItemColumn, and any other layout follows SetItemColumn2. Errors are swallowed, so
            ' a missing column does not stop the load.
            Try
                If oTableLayout = 0 Then
                    If My.Settings.SetItemColumn Then
                        FindItem("Structured", 0, 3)
                    End If
                ElseIf My.Settings.SetItemColumn2 Then
                    FindItem("Structured", 2, 4)
                End If
            Catch ex As Exception
            End Try
            ' The master drawing option is unchecked and disabled only when all three hold: no
            ' drawings were counted, no drawings were imported and no master drawing was found.
            If CountDrawingsList.Count = 0 And Not drawingsImported And oMasterDrawing = Nothing Then
                chkInclMasterDrawing.Checked = False
                chkInclMasterDrawing.Enabled = False
            Else
                chkInclMasterDrawing.Enabled = True
            End If
            ' Quantities are recalculated only on the document path, after the grid has been
            ' rebuilt.
            UpdateQty()
        Else
            ' With no document open, nothing is read from a part. Filter 1 loads nothing at all,
            ' and only the timing below runs.
            Dim activeProject As Inventor.DesignProject = IV.DesignProjectManager.ActiveDesignProject
            Dim folderPath As String = ""
            If Filter <> 1 Then
                DataGridView1.ColumnCount = 0
                ' The folder is the workspace path plus the combo box text. For example, workspace
                ' W and selection Parts give W\Parts.
                folderPath = activeProject.WorkspacePath & "\" & tsCB0.Text
                ImportDrawings(folderPath)
            End If
        End If
        ' The label shows the time rounded to two decimals, so 3.14159 seconds is shown as 3.14.
        elapsed = Now.Subtract(startTime)
        lblProgressExport.Text = lng("Loaded in") & " " & Math.Round(elapsed.TotalSeconds, 2) & " " & lng("seconds")
        DataGridView1.Focus()
        ' The slow-load hint appears only when the FindDrawings setting is on. Cancel does
        ' nothing. OK opens the settings dialog modally and disposes it when it closes, without
        ' reloading the grid.
        If elapsed.TotalSeconds > 60 AndAlso My.Settings.FindDrawings Then
            Dim result As DialogResult = MessageBox.Show("Loading costs more then 60 seconds." & vbCrLf & "Uncheck the option for search in all folders for drawings to load faster" & vbCrLf & "Click ok to open the settings.", strAppName, MessageBoxButtons.OKCancel, MessageBoxIcon.Asterisk)
            Select Case result
                Case DialogResult.Cancel
                Case DialogResult.OK
                    Dim settingsForm As New frmSheetMetalSettings(IV, strSheetMetalLic, 4)
                    settingsForm.ShowDialog()
                    settingsForm.Dispose()
            End Select
        End If
    End Sub

End Class
