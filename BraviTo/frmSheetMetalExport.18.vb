' Event handlers for the sheet-metal export form. Moving the grid's current cell refreshes a
' thumbnail, and checkbox-style edits are committed as soon as they happen. Hovering the
' export-location combo or the export button shows a tooltip; for the button, the tooltip text
' depends on which export-format radio button is checked and on saved settings. The parts-list PDF
' menu item picks a list type from the table layout and opens a dialog. If the dialog returns OK,
' it may change thumbnails, then exports the list and resets the progress display.
Imports Inventor.CommandTypesEnum
Imports System.Runtime.InteropServices
Imports System.IO
Imports System.IO.Compression

Partial Public Class frmSheetMetalExport
    Inherits System.Windows.Forms.Form

    Private Sub DataGridView1_CurrentCellChanged(sender As Object, e As EventArgs) Handles DataGridView1.CurrentCellChanged
        ' Thumbnails refresh only while FilterUpdate is set, and any exception from ShowThumbnail
        ' is swallowed so moving between cells never stops on a thumbnail failure.
        If FilterUpdate Then
            Try
                ShowThumbnail()
            Catch ex As Exception

            End Try
        End If
    End Sub
    Sub dataGridView1_CurrentCellDirtyStateChanged(sender As Object, e As EventArgs) Handles DataGridView1.CurrentCellDirtyStateChanged
        If DataGridView1.IsCurrentCellDirty Then
            Dim i As Integer = DataGridView1.CurrentCell.ColumnIndex
            ' Committing on the dirty-state event makes a checkbox change take effect at once
            ' instead of waiting for the cell to lose focus.
            DataGridView1.CommitEdit(DataGridViewDataErrorContexts.Commit)

        End If
    End Sub

    Private Sub cboFlatPatternMap_MouseHover(sender As Object, e As EventArgs) Handles cboFlatPatternMap.MouseHover
        tt1.ToolTipTitle = "Export location"
        tt1.ToolTipIcon = ToolTipIcon.Info
        tt1.SetToolTip(cboFlatPatternMap, cboFlatPatternMap.Text)
    End Sub

    Private Sub btnExportFlatPattern_MouseHover(sender As Object, e As EventArgs) Handles btnExportFlatPattern.MouseHover
        Dim DxfText As String = Nothing
        ' The tooltip is turned off for every table layout except 0, although the text below is
        ' still built and assigned.
        If oTableLayout <> 0 Then
            tt1.Active = False
        Else
            tt1.Active = True
        End If

        If rbnExportOptionsDXF.Checked Then
            Dim strDXF As String = My.Settings.FileNamingDXF
            ' The file-name property table is looked up only on the first hover; bFirstTime1 is
            ' set afterwards, so later hovers reuse myTable2.
            If bFirstTime1 = False Then
                myTable2 = iProps.FindFileNameProperties(strDXF)
            End If

            DxfText = "DXF version: " & DXFformatMessage & Environment.NewLine
            'bom props on DXF?
            If bSheetMetalLic = True Or bPartOnlyForm = True Then
                If My.Settings.InsertFileName = True Then
                    DxfText = DxfText & "Text Properties on DXF" & Environment.NewLine
                End If
            End If

            If My.Settings.InsertBendInfo = True Then
                DxfText = DxfText & "Bend Info on DXF" & Environment.NewLine
            End If

            If My.Settings.CreateFolders = True Then
                DxfText = DxfText & "Folder Structure: ENABLED" & Environment.NewLine
            Else
                DxfText = DxfText & "Folder Structure: DISABLED" & Environment.NewLine
            End If

            'hole rules
            If My.Settings.HolesCreateMarker = True Or My.Settings.HolesDecreaseSize = True Then
                DxfText = DxfText & "Hole rules enabled!" & Environment.NewLine
            End If

            '---------------------------------------------
            For i As Integer = 0 To strDXF.Length - 1
                Dim myValue As String = strDXF.Substring(i, 1)
                myValue = iProps.NumberToLetter(myValue)
                For Each row As DataRow In myTable2.Rows()
                    If row.Item("HiddenValue") = myValue Then
                        'get the values
                        If i = 0 Then
                            DxfText = DxfText & "File Name: [" & row.Item("DisplayValue").ToString & "]"
                        Else
                            Dim myseparator As String = My.Settings.FileNameSeparator
                            If myseparator = "WhiteSpace" Then
                                myseparator = " "
                            End If
                            DxfText = DxfText & myseparator & "[" & row.Item("DisplayValue").ToString & "]"
                        End If

                        If My.Settings.UseSuffixFilenaming = True Then
                            Select Case myValue
                                Case CStr(3) 'pos
                                    DxfText = DxfText & "Pos"
                                Case CStr(6) 'thick
                                    DxfText = DxfText & "mm/in"
                                Case CStr(7) 'Qty
                                    DxfText = DxfText & My.Settings.SuffixQty
                                Case CStr(8) 'Length/Dia
                                    DxfText = DxfText & "mm/in"
                                Case Else
                                    ' Exit For inside Select Case leaves the inner row loop, not
                                    ' the outer character loop, so every path stops at the first
                                    ' matching row and moves on to the next character.
                                    Exit For
                            End Select
                        Else
                            Exit For
                        End If
                        Exit For
                    End If
                Next
            Next

            ' The ".dxf" extension is appended even when no pattern character matched a row.
            DxfText = DxfText & ".dxf"

            bFirstTime1 = True

            tt1.ToolTipTitle = "DXF export settings"
            tt1.ToolTipIcon = ToolTipIcon.Info
            tt1.SetToolTip(btnExportFlatPattern, DxfText)
            Exit Sub
        End If

        'pdf
        If rbnExportOptionsPDF.Checked Then
            If My.Settings.FolderStructurePDF1 = True Then
                ' The PDF preview always starts with the part number and adds a single extra
                ' property field only when FileNamePDF is enabled.
                DxfText = "Folder Structure: ENABLED" & Environment.NewLine
            Else
                DxfText = "Folder Structure: DISABLED" & Environment.NewLine
            End If
            DxfText = DxfText & "File Name: [Part Number]"
            'sep
            Dim myseparator As String = My.Settings.FileNameSeparator
            If myseparator = "WhiteSpace" Then
                myseparator = " "
            End If

            If My.Settings.FileNamePDF = True Then
                DxfText = DxfText & myseparator & "[" & My.Settings.PDFPropertyField1 & "]"
            End If

            DxfText = DxfText & ".pdf"

            tt1.ToolTipTitle = "PDF export settings"
            tt1.ToolTipIcon = ToolTipIcon.Info
            tt1.SetToolTip(btnExportFlatPattern, DxfText)
            Exit Sub
        End If

        'step
        If rbnExportOptionsSTEP.Checked Then
            If My.Settings.CreateFolders = True Then
                DxfText = "Folder Structure: ENABLED" & Environment.NewLine
            Else
                DxfText = "Folder Structure: DISABLED" & Environment.NewLine
            End If
            tt1.ToolTipTitle = "STEP export settings"
            tt1.ToolTipIcon = ToolTipIcon.Info
            tt1.SetToolTip(btnExportFlatPattern, DxfText)
            Exit Sub
        End If

        'DWG
        If rbnExportOptionsDWG.Checked Then
            DxfText = "DWG version: " & My.Settings.DWGFormat & Environment.NewLine
            If My.Settings.CreateFolders = True Then
                DxfText = DxfText & "Folder Structure: ENABLED" & Environment.NewLine
            Else
                DxfText = DxfText & "Folder Structure: DISABLED" & Environment.NewLine
            End If
            tt1.ToolTipTitle = "DWG export settings"
            tt1.ToolTipIcon = ToolTipIcon.Info
            tt1.SetToolTip(btnExportFlatPattern, DxfText)
            Exit Sub
        End If
    End Sub

    Private Sub tsmPartsListPDF_Click(sender As Object, e As EventArgs) Handles tsmPartsListPDF.Click
        Dim myListType As Integer = 0
        ' The progress bar's maximum is set before the dialog is shown, so it stays changed even
        ' if the dialog is cancelled.
        TSProgressBar1.Maximum = CountCheckBoxes()
        ' The list type comes from the layout: layout 0 gives 1, and layout 1 gives 2 when the
        ' toolbar combo's selected value is 4, otherwise 0. Any other layout keeps the default of
        ' 0.
        Select Case oTableLayout
            Case 0
                myListType = 1
            Case 1
                If tsCB0.ComboBox.SelectedValue = 4 Then
                    myListType = 2
                Else
                    myListType = 0
                End If

        End Select
        Dim f2 As New frmPDFlist(bSheetMetalLic, myListType)
        If f2.ShowDialog = Windows.Forms.DialogResult.OK Then
            Try
                ' If this conversion or ChangeThumbnails throws, the export below still runs,
                ' just without the thumbnail change.
                Dim tempInt As Integer = CInt(f2.txtDisplayMode.Text)
                If f2.chkChangeThumbs.Checked Then
                    ChangeThumbnails(tempInt)
                End If

            Catch ex As Exception
            End Try
            ' This runs whether or not the thumbnail step above succeeded, because that step's
            ' exceptions are caught and ignored.
            ExportPartsListPDF(myListType, Nothing)
            lblProgressExport.Text = "Task finished"
            MessageBox.Show("Finished!" & vbCrLf & oDoc.DisplayName & " successful created ", strAppName, MessageBoxButtons.OK, MessageBoxIcon.Information)
            ' After the export, the folder button is enabled and the progress bar and label are
            ' reset so the next task starts clean.
            btnOpenFlatPatternFolder.Enabled = True
            TSProgressBar1.Value = 0
            lblProgressExport.Visible = False
        Else
            Exit Sub
        End If
    End Sub


End Class
