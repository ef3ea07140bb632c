Imports Inventor

Partial Public Class frmSheetMetalExport
    Inherits System.Windows.Forms.Form

    Friend WithEvents tsmImportParts As New ToolStripMenuItem("Import Parts")
    Friend WithEvents tsmImportDrawings As New ToolStripMenuItem("Import Drawings")

    ''' <summary>
    ''' The folder imports sit in the Tools menu, below its own items.
    ''' </summary>
    Private Sub frmSheetMetalExport_ImportMenus(sender As Object, e As EventArgs) Handles Me.Load
        TSDropDownButton1.DropDownItems.AddRange({tsmImportParts, tsmImportDrawings})
    End Sub

    ''' <summary>
    ''' The folder choices are kept in My.Settings first, since the exports read them there. The tab
    ''' shown and its checked option then pick the export: Models (flat patterns to DXF/DWG, STEP,
    ''' flat STEP, GEO, 3D PDF), Drawings (PDF, DXF, DWG) or Batch (Batch Configuration.xml).
    ''' </summary>
    Private Sub btnExportFlatPattern_Click(sender As Object, e As EventArgs) Handles btnExportFlatPattern.Click
        My.Settings.FlatPatternLocatie = cboFlatPatternMap.Text
        My.Settings.FlatPatternSubFolder = txtFlatPatternSubFolder.Text
        My.Settings.FlatPatternCheck = rbnFlatPatternLocation.Checked
        My.Settings.FlatPatternSubFolderCheck = chkFlatPatternSubFolders.Checked
        My.Settings.PDFMergeFrontSheet = chkPDFMergeFrontSheet.Checked
        My.Settings.PDFFrontFile = txtFrontSheetFolder.Text
        My.Settings.PDFMergeAll = chkPDFMergeAll.Checked
        My.Settings.PDFDeleteMerge = CHKPDFDeleteMerge.Checked
        If bSheetMetalLic Then My.Settings.InclMasterDrawing = chkInclMasterDrawing.Checked
        My.Settings.Save()

        ' The part location needs no folder; an export folder must exist or be made.
        If rbnFlatPatternFolder.Checked AndAlso Not CheckIfFolderExist(cboFlatPatternMap.Text) Then Exit Sub

        Dim iChecked As Integer = CountCheckBoxes()
        If CountItems(iChecked) Then Exit Sub
        With TSProgressBar1
            .Minimum = 0
            .Maximum = iChecked
            .Step = 1
            .Value = 0
        End With

        Dim STEPAddIn As TranslatorAddIn = Nothing
        Dim PDFAddIn As TranslatorAddIn = Nothing
        Select Case TabControlExport.SelectedIndex
            Case 0 'Models
                Select Case True
                    Case rbnExportOptionsDXF.Checked
                        SheetMetalWrite("FLAT PATTERN DXF?AcadVersion=", ".dxf", STEPAddIn, FolderPartsFlag, String.Empty)
                    Case rbnExportOptionsDWG.Checked
                        ' pdfFlag: the grid lists the drawings of a folder, as on the Drawings tab.
                        If pdfFlag Then
                            GenerateDWGfromFolder()
                        Else
                            SheetMetalWrite("FLAT PATTERN DWG?AcadVersion=", ".dwg", STEPAddIn, FolderPartsFlag, String.Empty)
                        End If
                    Case rbnExportOptionsSTEP.Checked
                        STEPAddIn = IV.ApplicationAddIns.ItemById("{90AF7F40-0C01-11D5-8E83-0010B541CD80}")
                        ' The sheet-metal table exports the folded parts ("STEP folded"), the
                        ' other tables the checked parts.
                        If oTableLayout = 0 Then
                            SheetMetalWrite(Nothing, ".stp", STEPAddIn, FolderPartsFlag, String.Empty)
                        Else
                            GenerateSTEP(STEPAddIn, String.Empty)
                        End If
                    Case rbnExportOptionsSTEPflat.Checked
                        STEPAddIn = IV.ApplicationAddIns.ItemById("{90AF7F40-0C01-11D5-8E83-0010B541CD80}")
                        SheetMetalWrite(Nothing, ".sat", STEPAddIn, FolderPartsFlag, String.Empty)
                    Case rbnExportOptionsGEO.Checked
                        If detectGEOaddin() Then ExportGeoWithExternalOptions()
                    Case rbnExportOptions3DPDF.Checked
                        PublishTo3DPDF(IV.ApplicationAddIns.ItemById("{3EE52B28-D6E0-4EA4-8AA6-C2A266DEBB88}"))
                End Select

            Case 1 'Drawings
                PDFAddIn = IV.ApplicationAddIns.ItemById("{0AC6FD96-2F4D-42CE-8BE0-8AEA580399E4}")
                ' The drawing path is the Tag of the dwg column: 10 in the sheet-metal table, 8 in
                ' the others.
                Dim iCell As Integer = 8
                If oTableLayout = 0 Then iCell = 10
                Dim sMasterDrawing As String = oMasterDrawing
                If Not chkInclMasterDrawing.Checked Then oMasterDrawing = Nothing
                Dim iCount As Integer = -1
                Select Case True
                    Case rbnExportOptionsPDF.Checked
                        ' pdfFlag: the grid lists the drawings of a folder.
                        If pdfFlag Then
                            GeneratePDFfromFolder(PDFAddIn, String.Empty, chkPDFMergeAll.Checked)
                        Else
                            Dim oResult As Tuple(Of String, Integer) = GeneratePDF(PDFAddIn, iCell, String.Empty, chkPDFMergeAll.Checked)
                            If Not oResult Is Nothing Then
                                MessageBox.Show(lng("Finished") & "!" & vbNewLine & oResult.Item2 & " " & lng("file(s) successful generated") & vbNewLine & oResult.Item1, strAppName, MessageBoxButtons.OK, MessageBoxIcon.Information)
                            End If
                        End If
                    Case rbnExportDrawingDXF.Checked
                        If pdfFlag Then
                            GenerateDWGfromFolder("{C24E3AC4-122E-11D5-8E91-0010B541CD80}", ".dxf")
                        Else
                            iCount = GenerateDXFfromDrawing(IV.ApplicationAddIns.ItemById("{C24E3AC4-122E-11D5-8E91-0010B541CD80}"), iCell, String.Empty, ".dxf")
                        End If
                    Case rbnExportDrawingDWG.Checked
                        If pdfFlag Then
                            GenerateDWGfromFolder()
                        Else
                            iCount = GenerateDXFfromDrawing(IV.ApplicationAddIns.ItemById("{C24E3AC2-122E-11D5-8E91-0010B541CD80}"), iCell, String.Empty, ".dwg")
                        End If
                End Select
                If iCount >= 0 Then
                    MessageBox.Show(lng("Finished") & "!" & vbNewLine & iCount & " " & lng("file(s) successful generated"), strAppName, MessageBoxButtons.OK, MessageBoxIcon.Information)
                End If
                oMasterDrawing = sMasterDrawing

            Case 2 'Batch
                ' Only a licence with Batch Configuration.xml shows the Batch option.
                If System.IO.File.Exists(strAblaufFile) Then
                    STEPAddIn = IV.ApplicationAddIns.ItemById("{90AF7F40-0C01-11D5-8E83-0010B541CD80}")
                    PDFAddIn = IV.ApplicationAddIns.ItemById("{0AC6FD96-2F4D-42CE-8BE0-8AEA580399E4}")
                    AblaufZenvelin(STEPAddIn, PDFAddIn)
                End If
        End Select

        TSProgressBar1.Value = 0
        lblProgressExport.Visible = False
    End Sub

    ''' <summary>
    ''' Writes the five line check boxes to the part as its custom iProperties, and saves it.
    ''' </summary>
    Private Sub btnApply_Click(sender As Object, e As EventArgs) Handles btnApply.Click
        Dim oDocLines As PartDocument = CType(IV.ActiveEditDocument, PartDocument)
        SaveLineSettings(oDocLines, chkEnableBendLines.Checked, "Bendlines")
        SaveLineSettings(oDocLines, chkEnableFeatureLines.Checked, "Featurelines")
        SaveLineSettings(oDocLines, chkEnableTangentLines.Checked, "Tangentlines")
        SaveLineSettings(oDocLines, chkPolyLine.Checked, "Polylines")
        SaveLineSettings(oDocLines, chkExceptFromExport.Checked, "ExceptFromExport")
        oDocLines.Save()
        ' The part's row (columns 11 to 13) is what the next Export reads: filled as on opening.
        If Not My.Settings.ExportBendLayersByDefault Then DataGridView1.Rows(0).Cells(11).Value = chkEnableBendLines.Checked
        If Not My.Settings.ExportFeatureLayersByDefault Then DataGridView1.Rows(0).Cells(12).Value = chkEnableFeatureLines.Checked
        DataGridView1.Rows(0).Cells(13).Value = chkPolyLine.Checked
        btnApply.Enabled = False
    End Sub

    Private Sub btnCancel_Click(sender As Object, e As EventArgs) Handles btnCancel.Click
        Me.Close()
    End Sub

End Class
