' Settings-form handlers that react to edits by enabling the OK and Apply buttons and by switching
' dependent controls on or off to match the checkbox, radio or combo that controls them.
' SetHandlers wires every control to one of the small SetButtons routines, and several of those
' also raise form-level flags (bLayerConfig, bTextOnDXFConfig, bCheckLinearCSV,
' bCheckWorkCenterCSV) to record which group of settings was touched. Some of these flags are
' shared by more than one tab. The unfold and work-center grids get a right-click row-header menu
' for removing rows. CreateUnfoldList writes the unfold grid to a semicolon-separated file.
Imports System.IO
Imports Inventor
Imports stdole
Imports Microsoft.Win32
Imports System.Data.OleDb
Imports BraviTo.CommonModule
Imports System.Drawing.Text
Imports System.Windows.Forms

Partial Public Class frmSheetMetalSettings
    Inherits System.Windows.Forms.Form

#Region "Modify buttons enabled property"

    ''' <summary>
    ''' Lambdas passed to AddHandler can't be detached with a later RemoveHandler, so each call
    ''' stacks another full set of handlers and should run once. These events also fire on
    ''' programmatic changes. If this runs before the controls are filled, filling them triggers the
    ''' handlers and enables OK and Apply.
    ''' </summary>
    Sub SetHandlers()

        '---------------------------TAB General
        'Set Buttons for Layer Configuration
        AddHandler cboDXFFormat.SelectedIndexChanged, Sub(sender, e) SetButtonsLayers()
        AddHandler cboSTEPFormat.SelectedIndexChanged, Sub(sender, e) SetButtonsLayers()
        AddHandler cboDWGFormat.SelectedIndexChanged, Sub(sender, e) SetButtonsLayers()
        AddHandler cboLinearTol.SelectedIndexChanged, Sub(sender, e) SetButtonsLayers()

        AddHandler dgvLayers.CellValueChanged, Sub(sender, e) SetButtonsLayers()
        ' Picking another layer configuration reloads the grid rather than marking an edit.
        AddHandler cboLayerConfig.SelectedIndexChanged, Sub(sender, e) SetButtonsLayerConfig()

        'General - Directory and filename
        AddHandler txtSeparator.TextChanged, Sub(sender, e) SetButtons2()

        '---------------------------TAB DXF
        'General
        AddHandler chkCreateFolders.CheckedChanged, Sub(sender, e) SetButtons()
        AddHandler cboTopFolder.SelectedIndexChanged, Sub(sender, e) SetButtons()
        AddHandler cboSubFolder.SelectedIndexChanged, Sub(sender, e) SetButtons()

        'STEP
        AddHandler chkSTEPFileName.SelectedIndexChanged, Sub(sender, e) SetButtons4a()
        AddHandler cboCustomSTEPname.SelectedIndexChanged, Sub(sender, e) SetButtons()
        AddHandler txtSeparatorSTEP.TextChanged, Sub(sender, e) SetButtons2()
        AddHandler chkCreateFoldersSTEP.CheckedChanged, Sub(sender, e) SetButtons()
        AddHandler cboTopFolderSTEP.SelectedIndexChanged, Sub(sender, e) SetButtons()
        AddHandler cboSubFolderSTEP.SelectedIndexChanged, Sub(sender, e) SetButtons()

        'Texts
        AddHandler chkInsertFileName.CheckedChanged, Sub(sender, e) SetButtons6()
        AddHandler chkInsertBendInfo.CheckedChanged, Sub(sender, e) SetButtons6a()

        'Holes markers
        AddHandler chkHolesCreateMarker.CheckedChanged, Sub(sender, e) SetButtons12()
        AddHandler chkHolesDecreaseSize.CheckedChanged, Sub(sender, e) SetButtons13()
        AddHandler txtDecreaseHoleSize.ValueChanged, Sub(sender, e) SetButtons()
        AddHandler txtPercentsHoles.ValueChanged, Sub(sender, e) SetButtons()
        AddHandler txtPercentsThreadHoles.ValueChanged, Sub(sender, e) SetButtons()
        AddHandler txtHolesMarkerSize.ValueChanged, Sub(sender, e) SetButtons()
        AddHandler rbnHolesMarkerRound.CheckedChanged, Sub(sender, e) SetButtons14()
        AddHandler rbnHolesMarkerDecrease.CheckedChanged, Sub(sender, e) SetButtons15()
        AddHandler rbnThreadHolesMarkerCross.CheckedChanged, Sub(sender, e) SetButtons15()
        AddHandler rbnThreadHolesMarker34.CheckedChanged, Sub(sender, e) SetButtons15()

        'Set buttons enable on change of properties
        AddHandler btnPropLeft.MouseClick, Sub(sender, e) SetButtonsTextOnDXF()
        AddHandler btnPropRemove.MouseClick, Sub(sender, e) SetButtonsTextOnDXF()
        AddHandler btnPropMoveUp.MouseClick, Sub(sender, e) SetButtonsTextOnDXF()
        AddHandler btnPropMoveDown.MouseClick, Sub(sender, e) SetButtonsTextOnDXF()

        ' SetButtons16 empties the prefix box. If the box held text, that raises TextChanged and,
        ' through the handler below, SetButtonsTextOnDXF. An already-empty box raises nothing, so
        ' choosing a property alone then leaves OK and Apply as they were.
        AddHandler cboPropertyOnDXF.SelectedIndexChanged, Sub(sender, e) SetButtons16()
        AddHandler txtPrefixOnDXF.TextChanged, Sub(sender, e) SetButtonsTextOnDXF()

        '---------------------------TAB FILE NAMING
        AddHandler btnSmFileNamingLeft.MouseClick, Sub(sender, e) SetButtonsTextOnDXF()
        AddHandler btnSmFileNamingRemove.MouseClick, Sub(sender, e) SetButtonsTextOnDXF()
        AddHandler btnSmFileNamingMoveUp.MouseClick, Sub(sender, e) SetButtonsTextOnDXF()
        AddHandler btnSmFileNamingMoveDown.MouseClick, Sub(sender, e) SetButtonsTextOnDXF()

        ' Same pattern as the DXF property combo: changing the property clears the suffix, and
        ' only a non-empty suffix produces a TextChanged.
        AddHandler cboPropertySmFileNaming.SelectedIndexChanged, Sub(sender, e) SetButtons17()
        AddHandler txtSuffixSmFileNaming.TextChanged, Sub(sender, e) SetButtonsTextOnDXF()

        '---------------------------TAB SHEET STYLES
        'General
        AddHandler rbnPDFCurrentSheet.CheckedChanged, Sub(sender, e) SetButtons()
        AddHandler chkPDFColors.CheckedChanged, Sub(sender, e) SetButtons()
        AddHandler chkFolderStructurePDF1.CheckedChanged, Sub(sender, e) SetButtons()
        AddHandler chkFolderStructurePDF2.CheckedChanged, Sub(sender, e) SetButtons()
        AddHandler chkPDFLineWeights.CheckedChanged, Sub(sender, e) SetButtons()
        AddHandler cboPDFResolution.SelectedIndexChanged, Sub(sender, e) SetButtons()

        AddHandler chkFileNamePDF.CheckedChanged, Sub(sender, e) SetButtons5()
        AddHandler cboPropertyFieldPDF1.SelectedIndexChanged, Sub(sender, e) SetButtons()

        AddHandler cboPrinter.SelectedIndexChanged, Sub(sender, e) SetButtons()
        AddHandler chkPrintQTYonPDF.CheckedChanged, Sub(sender, e) SetButtons()
        'Extents
        AddHandler chkCreateExtends.CheckedChanged, Sub(sender, e) SetButtons()
        AddHandler cboExtendsDisplay.SelectedIndexChanged, Sub(sender, e) SetButtons()

        AddHandler cboPropertyField.SelectedIndexChanged, Sub(sender, e) SetButtons()
        AddHandler txtExtendsExpression.TextChanged, Sub(sender, e) SetButtons()
        AddHandler rbnFractional.CheckedChanged, Sub(sender, e) SetButtons()

        ' SetButtons8 also keeps the first column of the work-center grid to a single ticked row.
        AddHandler dgvWorkCenters.CellValueChanged, Sub(sender, e) SetButtons8()

        'Parts List
        AddHandler cboJobNumber.SelectedIndexChanged, Sub(sender, e) SetButtons()
        AddHandler cboJobNumberQty.SelectedIndexChanged, Sub(sender, e) SetButtons()

        AddHandler cboDrawingTemplates1.SelectedIndexChanged, Sub(sender, e) SetButtonsLayers()
        AddHandler cboDrawingTemplates2.SelectedIndexChanged, Sub(sender, e) SetButtonsLayers()
        AddHandler cboDrawingConfig1.SelectedIndexChanged, Sub(sender, e) SetButtonsLayers()
        AddHandler cboDrawingConfig2.SelectedIndexChanged, Sub(sender, e) SetButtonsLayers()

        AddHandler txtInsertSheetMetalPartsList.TextChanged, Sub(sender, e) SetButtons()
        AddHandler chkInsertSheetMetalPartsList.CheckedChanged, Sub(sender, e) SetButtons3()

        AddHandler chkCreateBendLines.CheckedChanged, Sub(sender, e) SetButtons()

        AddHandler chkSetScale.CheckedChanged, Sub(sender, e) SetButtons()
        AddHandler cboQtyPropertyField.SelectedIndexChanged, Sub(sender, e) SetButtons()
        AddHandler cboPropertyScale.SelectedIndexChanged, Sub(sender, e) SetButtons()

        'Advanced Dimension links
        AddHandler chkFindDrawings.CheckedChanged, Sub(sender, e) SetButtons()
        AddHandler cboPropertyField2.SelectedIndexChanged, Sub(sender, e) SetButtons()

        'Dimensions
        AddHandler txtDXFsize.ValueChanged, Sub(sender, e) SetButtons()
        AddHandler txtBendDXFsize.ValueChanged, Sub(sender, e) SetButtons()

        'Text in DXF flat pattern
        AddHandler txtTextPosX.TextChanged, Sub(sender, e) SetButtons()
        AddHandler txtTextPosY.TextChanged, Sub(sender, e) SetButtons()
        AddHandler cboDXFFont.SelectedIndexChanged, Sub(sender, e) SetButtons()

        'Unfolded List
        AddHandler DataGridView2.CellValueChanged, Sub(sender, e) SetButtons7()
        AddHandler DataGridView2.CellClick, Sub(sender, e) SetMessage1()

        AddHandler chkInsertDXFlink.CheckedChanged, Sub(sender, e) SetButtonsLayers()
        AddHandler chkInsertSTEPlink.CheckedChanged, Sub(sender, e) SetButtonsLayers()
        AddHandler chkInsertSTEP2link.CheckedChanged, Sub(sender, e) SetButtonsLayers()
        AddHandler chkLinkDXF.CheckedChanged, Sub(sender, e) SetButtons()

        'Bending
        AddHandler txtPrefixBendUp.TextChanged, Sub(sender, e) SetButtons()
        AddHandler txtPrefixBendDown.TextChanged, Sub(sender, e) SetButtons()
        AddHandler chkBendDirection.CheckedChanged, Sub(sender, e) SetButtons9()

        AddHandler chkBendAngle.CheckedChanged, Sub(sender, e) SetButtons()
        AddHandler chkBendRadius.CheckedChanged, Sub(sender, e) SetButtons()
        AddHandler chkKfactor.CheckedChanged, Sub(sender, e) SetButtons()
        ' Centred text and manual X/Y positions exclude each other; SetButtons10 disables the
        ' position boxes when centring is on.
        AddHandler chkDXFtextMid.CheckedChanged, Sub(sender, e) SetButtons10()
        AddHandler chkDXFBendIndicator.CheckedChanged, Sub(sender, e) SetButtons11()
        AddHandler txtBendIndicator.TextChanged, Sub(sender, e) SetButtons()
        AddHandler chkCorrectUnfold.CheckedChanged, Sub(sender, e) SetButtons()

    End Sub

    ''' <summary>
    ''' Shared handler for plain settings. It also shows the maximum-limit labels only when a
    ''' percentage box sits at exactly 120. For example, 119 hides the label and 120 shows it.
    ''' </summary>
    Sub SetButtons()

        If txtPercentsHoles.Value = 120 Then
            lblClearHolesMax.Visible = True
        Else
            lblClearHolesMax.Visible = False
        End If

        If txtPercentsThreadHoles.Value = 120 Then
            lblClearThreadHolesMax.Visible = True
        Else
            lblClearThreadHolesMax.Visible = False
        End If

        btnOkSettings.Enabled = True
        btnApplySettings.Enabled = True

    End Sub

    ''' <summary>
    ''' Flags the layer configuration as changed.
    ''' </summary>
    Sub SetButtonsLayers()

        bLayerConfig = True
        btnOkSettings.Enabled = True
        btnApplySettings.Enabled = True

    End Sub

    ''' <summary>
    ''' Runs when another layer configuration is chosen. It clears the grid, retitles the group with
    ''' the chosen name in brackets, and reloads the rows for that name from oLayerXMLfile.
    ''' </summary>
    Sub SetButtonsLayerConfig()

        dgvLayers.Rows.Clear()
        grpLayers.Text = (lng("Layers") & " [" & cboLayerConfig.SelectedItem & "]")
        ReadLayerXML(oLayerXMLfile, cboLayerConfig.SelectedItem.ToString)
        ' Disabled after loading, so simply viewing another configuration is not treated as an
        ' unsaved change.
        btnOkSettings.Enabled = False
        btnApplySettings.Enabled = False

    End Sub

    ''' <summary>
    ''' Shared by the DXF text property list and the file-naming list; it sets bTextOnDXFConfig for
    ''' both.
    ''' </summary>
    Sub SetButtonsTextOnDXF()

        bTextOnDXFConfig = True
        btnOkSettings.Enabled = True
        btnApplySettings.Enabled = True

    End Sub

    ''' <summary>
    ''' Both separator boxes call this, and the text of both is scanned.
    ''' </summary>
    Sub SetButtons2()

        'checks if the characters are allowed
        Dim bInvalidChar As Boolean

        ' Both boxes are joined so one loop checks them together. For example, "-" and "_/" give
        ' "-_/", and '/' is rejected.
        For Each c As Char In txtSeparator.Text & txtSeparatorSTEP.Text
            If c = """"c _
            Or c = "\" _
            Or c = "/" _
            Or c = ":" _
            Or c = "*" _
            Or c = "?" _
            Or c = "<" _
            Or c = ">" _
            Or c = "|" Then
                MessageBox.Show("These characters are not allowed: " & vbCrLf & "\ / : * ? "" < > |", My.Resources.AppName, MessageBoxButtons.OK, MessageBoxIcon.Error)
                ' Only the box holding the bad character is reset to its saved setting. Setting
                ' Text raises TextChanged and re-enters this method first. That inner call may
                ' enable the buttons, but the lines after the reset disable them again, so they
                ' end up disabled.
                If txtSeparator.Text.IndexOf(c) >= 0 Then txtSeparator.Text = My.Settings.FileNameSeparator
                If txtSeparatorSTEP.Text.IndexOf(c) >= 0 Then txtSeparatorSTEP.Text = My.Settings.FileNameSeparatorSTEP
                bInvalidChar = True
                btnOkSettings.Enabled = False
                btnApplySettings.Enabled = False
                ' Stops at the first bad character so only one message appears.
                Exit For
            End If
        Next

        ' Buttons are enabled only when no forbidden character was found in either box.
        If bInvalidChar = False Then
            btnOkSettings.Enabled = True
            btnApplySettings.Enabled = True
        End If

    End Sub

    ''' <summary>
    ''' The parts-list text box is usable only while its checkbox is ticked.
    ''' </summary>
    Sub SetButtons3()

        If chkInsertSheetMetalPartsList.Checked Then
            txtInsertSheetMetalPartsList.Enabled = True
        Else
            txtInsertSheetMetalPartsList.Enabled = False
        End If
        btnOkSettings.Enabled = True
        btnApplySettings.Enabled = True

    End Sub

    Sub SetButtons4a()

        ' While bCustom is True, the custom STEP name combo keeps its current enabled state, and
        ' only the buttons are updated.
        If Not bCustom Then
            For i As Integer = 0 To (
                chkSTEPFileName.Items.Count - 1)
                ' Each item is read late-bound through the field named by ValueMember. The check
                ' state of the item whose value is 5 enables or disables the custom-name combo.
                If chkSTEPFileName.Items(i)(chkSTEPFileName.ValueMember) = 5 Then
                    If chkSTEPFileName.GetItemCheckState(i) = CheckState.Checked Then
                        cboCustomSTEPname.Enabled = True
                    Else
                        cboCustomSTEPname.Enabled = False
                    End If
                End If

            Next
        End If
        btnOkSettings.Enabled = True
        btnApplySettings.Enabled = True

    End Sub


    Sub SetButtons5()

        If chkFileNamePDF.Checked Then
            cboPropertyFieldPDF1.Enabled = True
        Else
            cboPropertyFieldPDF1.Enabled = False
        End If
        btnOkSettings.Enabled = True
        btnApplySettings.Enabled = True

    End Sub

    ''' <summary>
    ''' One checkbox switches the text, style and position groups together.
    ''' </summary>
    Sub SetButtons6()

        If chkInsertFileName.Checked Then
            grpPropertiesText.Enabled = True
            grpPropertiesTextStyle.Enabled = True
            grpPropertiesTextPosition.Enabled = True
        Else
            grpPropertiesText.Enabled = False
            grpPropertiesTextStyle.Enabled = False
            grpPropertiesTextPosition.Enabled = False
        End If
        btnOkSettings.Enabled = True
        btnApplySettings.Enabled = True

    End Sub

    Sub SetButtons6a()

        If chkInsertBendInfo.Checked Then
            grpBendProperties.Enabled = True
            grpBendProperties.Enabled = True
        Else
            grpBendProperties.Enabled = False
            grpBendProperties.Enabled = False
        End If
        btnOkSettings.Enabled = True
        btnApplySettings.Enabled = True

    End Sub

    ''' <summary>
    ''' Flags the unfold grid as edited.
    ''' </summary>
    Sub SetButtons7()

        bCheckLinearCSV = True
        btnOkSettings.Enabled = True
        btnApplySettings.Enabled = True

    End Sub

    ''' <summary>
    ''' Also called after a work-center row is removed, so the tick cleanup below runs on the
    ''' current cell then too.
    ''' </summary>
    Sub SetButtons8()

        ' Column 0 works like a single choice: checking it in one row clears it in every other
        ' row. Only ticked cells are cleared: each cleared cell raises CellValueChanged and runs this
        ' method again.
        If dgvWorkCenters.CurrentCell.ColumnIndex = 0 Then
            Dim mrRowCheck As DataGridViewRow
            For Each mrRowCheck In dgvWorkCenters.Rows
                ' The current cell stays the same during the nested calls, so a re-entry finds no
                ' other ticked row and stops. For example, with row 0 ticked and row 2 ticked by
                ' the user, row 0 is cleared, the handler runs once more, and it changes nothing.
                If mrRowCheck.Index <> dgvWorkCenters.CurrentCell.RowIndex And mrRowCheck.Cells(0).Value = True Then
                    mrRowCheck.Cells(0).Value = False
                End If
            Next
        End If

        ' Flags the work-center grid as edited.
        bCheckWorkCenterCSV = True
        btnOkSettings.Enabled = True
        btnApplySettings.Enabled = True

    End Sub

    ''' <summary>
    ''' The bend-up and bend-down prefixes are editable only while the bend direction option is on.
    ''' </summary>
    Sub SetButtons9()

        If chkBendDirection.Checked Then
            txtPrefixBendUp.Enabled = True
            txtPrefixBendDown.Enabled = True
        Else
            txtPrefixBendUp.Enabled = False
            txtPrefixBendDown.Enabled = False
        End If
        btnOkSettings.Enabled = True
        btnApplySettings.Enabled = True

    End Sub

    ''' <summary>
    ''' Works the opposite way to its neighbours: the checkbox disables the boxes.
    ''' </summary>
    Sub SetButtons10()

        If chkDXFtextMid.Checked Then
            txtTextPosX.Enabled = False
            txtTextPosY.Enabled = False
        Else
            txtTextPosX.Enabled = True
            txtTextPosY.Enabled = True
        End If
        btnOkSettings.Enabled = True
        btnApplySettings.Enabled = True

    End Sub

    ''' <summary>
    ''' The bend indicator text is editable only while the indicator is on.
    ''' </summary>
    Sub SetButtons11()

        If chkDXFBendIndicator.Checked Then
            txtBendIndicator.Enabled = True
        Else
            txtBendIndicator.Enabled = False
        End If
        btnOkSettings.Enabled = True
        btnApplySettings.Enabled = True

    End Sub

    ''' <summary>
    ''' The clear-holes panel follows the marker checkbox.
    ''' </summary>
    Sub SetButtons12()

        If chkHolesCreateMarker.Checked Then
            pnlClearHoles.Enabled = True
        Else
            pnlClearHoles.Enabled = False
        End If
        btnOkSettings.Enabled = True
        btnApplySettings.Enabled = True

    End Sub

    ''' <summary>
    ''' The thread-holes panel follows the decrease-size checkbox.
    ''' </summary>
    Sub SetButtons13()

        If chkHolesDecreaseSize.Checked Then
            pnlThreadHoles.Enabled = True
        Else
            pnlThreadHoles.Enabled = False
        End If
        btnOkSettings.Enabled = True
        btnApplySettings.Enabled = True

    End Sub

    ''' <summary>
    ''' CheckedChanged fires on both the radio being cleared and the one being set, so each state is
    ''' recomputed from scratch. Only the round option enables the marker size, and only the
    ''' decrease option enables the decrease amount.
    ''' </summary>
    Sub SetButtons14()

        If rbnHolesMarkerRound.Checked Then
            txtHolesMarkerSize.Enabled = True
        Else
            txtHolesMarkerSize.Enabled = False
        End If
        If rbnHolesMarkerDecrease.Checked Then
            txtDecreaseHoleSize.Enabled = True
        Else
            txtDecreaseHoleSize.Enabled = False
        End If
        btnOkSettings.Enabled = True
        btnApplySettings.Enabled = True

    End Sub

    ''' <summary>
    ''' Used by the decrease and thread-hole radios; it updates only the decrease-amount box.
    ''' </summary>
    Sub SetButtons15()

        If rbnHolesMarkerDecrease.Checked Then
            txtDecreaseHoleSize.Enabled = True
        Else
            txtDecreaseHoleSize.Enabled = False
        End If
        btnOkSettings.Enabled = True
        btnApplySettings.Enabled = True

    End Sub

    ''' <summary>
    ''' Resets the prefix whenever a different property is picked for the DXF text.
    ''' </summary>
    Sub SetButtons16()

        txtPrefixOnDXF.Text = ""

    End Sub

    ''' <summary>
    ''' Resets the suffix whenever a different property is picked for file naming.
    ''' </summary>
    Sub SetButtons17()

        txtSuffixSmFileNaming.Text = ""

    End Sub

    ''' <summary>
    ''' Only informs the user; the grid's ReadOnly setting itself blocks editing.
    ''' </summary>
    Sub SetMessage1()

        If DataGridView2.ReadOnly Then
            MessageBox.Show("Table is read only." & vbCrLf & "Change styles library setting to 'Read-Write'", My.Resources.AppName, MessageBoxButtons.OK, MessageBoxIcon.Information)
        End If

    End Sub

    Sub FillPropList()

    End Sub

    ''' <summary>
    ''' A right-click on a row header builds a fresh one-item menu and attaches it to the grid. The
    ''' previous menu is disposed first, so repeated right-clicks don't pile up menus.
    ''' </summary>
    Private Sub DataGridView2_MouseDown(sender As Object, e As MouseEventArgs) Handles DataGridView2.MouseDown

        'start code to allow right click for delete menu
        If e.Button = MouseButtons.Right AndAlso DataGridView2.HitTest(e.X, e.Y).Type = DataGridViewHitTestType.RowHeader Then
            Dim cm As New ContextMenuStrip()
            cm.RenderMode = ToolStripRenderMode.System
            cm.ShowImageMargin = True

            If DataGridView2.ContextMenuStrip IsNot Nothing Then DataGridView2.ContextMenuStrip.Dispose()
            DataGridView2.ContextMenuStrip = cm
            'custom e.g. image
            Dim t As ToolStripMenuItem = New ToolStripMenuItem("Remove row", Nothing, _
                             New EventHandler(AddressOf DeleteMenuItemClick))

            cm.Items.Add(t)
            cm.Items(0).Image = My.Resources.Delete.ToBitmap
            ' On a read-only grid the item is still shown but disabled.
            If DataGridView2.ReadOnly = True Then
                cm.Items(0).Enabled = False
            End If
        End If
        'end code

    End Sub

    ''' <summary>
    ''' Removes only the first selected row. Removing rows raises no CellValueChanged, so
    ''' SetButtons7 is called directly to flag the change and enable the buttons.
    ''' </summary>
    Private Sub DeleteMenuItemClick(sender As Object, e As EventArgs)
        'Delete rows from grid
        If DataGridView2.SelectedRows.Count > 0 Then
            DataGridView2.Rows.Remove(DataGridView2.SelectedRows(0))
        End If
        SetButtons7()
    End Sub

#End Region

    ''' <summary>
    ''' Both loops stop at RowCount - 2 and leave out the grid's last row, the empty new-row line of
    ''' an editable grid. If only that line exists, the upper bound is -1 and no row is checked or
    ''' written.
    ''' </summary>
    Sub CreateUnfoldList()
        'update file for Correct Unfold
        Dim sr As StreamWriter
        ' All of column 1 is validated before the file is opened. The first non-numeric value ends
        ' the method and leaves the existing file unchanged.
        Try
            For i = 0 To (
                          DataGridView2.RowCount - 2)
                If Not IsNumeric(DataGridView2.Rows(i).Cells(1).Value) Then
                    MessageBox.Show("Value is not numeric." & vbCrLf & "Please enter a number.", My.Resources.AppName, MessageBoxButtons.OK, MessageBoxIcon.Error)
                    Exit Sub
                End If
            Next
            ' Opened with overwrite (append False) and the utf8WithoutBom encoding. Each row
            ' becomes one "column0;column1" line, with no header line.
            sr = New StreamWriter(CSVfileLinear, False, utf8WithoutBom)
            For i = 0 To (
                          DataGridView2.RowCount - 2)
                sr.WriteLine(DataGridView2.Rows(i).Cells(0).Value & ";" & DataGridView2.Rows(i).Cells(1).Value)

            Next
            sr.Close()
        Catch ex As Exception
            ' Any failure while opening or writing ends up here with a single generic message.
            MessageBox.Show("Unable update unfold list" & vbCrLf & "File is read only or in use.", My.Resources.AppName, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

    End Sub

    ''' <summary>
    ''' Same row-header context menu as the unfold grid, here for the work-center grid, with its own
    ''' delete handler.
    ''' </summary>
    Private Sub DataGridView3_MouseDown(sender As Object, e As MouseEventArgs) Handles dgvWorkCenters.MouseDown

        'start code to allow right click for delete menu
        If e.Button = MouseButtons.Right AndAlso dgvWorkCenters.HitTest(e.X, e.Y).Type = DataGridViewHitTestType.RowHeader Then
            Dim cm As New ContextMenuStrip()
            cm.RenderMode = ToolStripRenderMode.System
            cm.ShowImageMargin = True

            If dgvWorkCenters.ContextMenuStrip IsNot Nothing Then dgvWorkCenters.ContextMenuStrip.Dispose()
            dgvWorkCenters.ContextMenuStrip = cm
            'custom e.g. image
            Dim t As ToolStripMenuItem = New ToolStripMenuItem("Remove row", Nothing, _
                             New EventHandler(AddressOf DeleteMenuItem2Click))

            cm.Items.Add(t)
            cm.Items(0).Image = My.Resources.Delete.ToBitmap
            If dgvWorkCenters.ReadOnly = True Then
                cm.Items(0).Enabled = False
            End If
        End If
        'end code

    End Sub

    ''' <summary>
    ''' Removes only the first selected row. SetButtons8 is called directly because no
    ''' CellValueChanged is raised, which sets bCheckWorkCenterCSV and enables the buttons.
    ''' </summary>
    Private Sub DeleteMenuItem2Click(sender As Object, e As EventArgs)
        'Delete rows from grid
        If dgvWorkCenters.SelectedRows.Count > 0 Then
            dgvWorkCenters.Rows.Remove(dgvWorkCenters.SelectedRows(0))
        End If
        SetButtons8()
    End Sub

End Class
