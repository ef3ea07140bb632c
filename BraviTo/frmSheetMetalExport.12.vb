' Batch-exports the rows checked in DataGridView1 through Inventor translator add-ins to PDF,
' DWG/DXF or STEP, and also refreshes part thumbnails and the preview picture. Column 1 is the
' check box, column 2 the folder and column 0 the file name, and each method matches a row to a
' path by these. Each export opens the document through IV, builds a TranslationContext, a
' NameValueMap of options and a DataMedium naming the output, calls SaveCopyAs, then closes the
' document. Target folders come from FolderLocation, and a Nothing result ends the whole run. The
' PDF path collects every written file so it can merge them with a front sheet afterwards.
Imports System.ComponentModel
Imports System.IO
Imports System.Drawing.Imaging
Imports Inventor
Imports MatpropLib
Imports BraviTo.Functions
Imports BraviTo.Files
Imports InvDWG = Inventor.DrawingDocument

Partial Public Class frmSheetMetalExport
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Exports each checked drawing to PDF, optionally stamps it, and then merges the results when
    ''' oMerge is set. The final message box appears only when oAblaufFolder is empty, so a caller
    ''' that passes a folder gets a silent run.
    ''' </summary>
    Public Sub GeneratePDFfromFolder(PDFAddIn As TranslatorAddIn, oAblaufFolder As String, oMerge As Boolean)
        Dim oFullfilename As String = String.Empty
        Dim oFolder As String = ""
        Dim i As Integer = 0
        ' Holds the full path of each PDF written in this run. The merge step below reads only
        ' this list, so a file is merged only if it was added here.
        Dim PDFArray As New ArrayList


        ' intMaxExportCount counts the checked rows reached so far. When CountItems returns True
        ' for that running count, the method returns at once, before this row is exported. The
        ' merge and the final message are then skipped.
        intMaxExportCount = 0

        For a As Integer = 0 To DataGridView1.RowCount - 1
            If DataGridView1.Rows(a).Cells(1).Value = True Then
                intMaxExportCount += 1
                If CountItems(intMaxExportCount) Then
                    Exit Sub
                End If
                ' Folder and file name are joined with "\". For example, folder "D:\Dwg" and name
                ' "A100.idw" give "D:\Dwg\A100.idw".
                oFullfilename = DataGridView1.Rows(a).Cells(2).Value & "\" & DataGridView1.Rows(a).Cells(0).Value
                'Zielordner ermitteln
                Dim strPdFFile As String = Nothing
                ' A Nothing folder ends the method. PDFs already written stay on disk, but they
                ' are neither merged nor reported.
                oFolder = FolderLocation(oFullfilename, oAblaufFolder)
                If oFolder = Nothing Then Exit Sub

                lblProgressExport.Visible = True
                lblProgressExport.Text = "File: " & System.IO.Path.GetPathRoot(oFullfilename) & "....\" & System.IO.Path.GetFileName(oFullfilename)
                lblProgressExport.Refresh()

                'Open the document to be published
                Dim oDoc As DrawingDocument
                ' The document is opened visible and activated, and then read back from
                ' ActiveDocument. From here on, oDoc is the drawing Inventor treats as active.
                oDoc = IV.Documents.Open(oFullfilename, True)
                oDoc.Activate()

                oDoc = CType(IV.ActiveDocument, DrawingDocument)

                ' The stamp text is the User Status of the document referenced by the first view
                ' on the active sheet. Item(1) therefore needs at least one drawing view on that
                ' sheet.
                Dim oUserStatus As String = CStr(oDoc.ActiveSheet.DrawingViews.Item(1).ReferencedDocumentDescriptor.ReferencedDocument.PropertySets.Item("{32853F0F-3444-11D1-9E93-0060B03C1CA6}").Item("User Status").Value)


                'Make a new TranslationContext to control how the document is opened
                Dim oContext As TranslationContext
                oContext = IV.TransientObjects.CreateTranslationContext
                oContext.Type = IOMechanismEnum.kFileBrowseIOMechanism


                ' Need to supply input options in a NameValueMap object.
                Dim oOptions As NameValueMap = IV.TransientObjects.CreateNameValueMap
                Dim oDataMedium As DataMedium = IV.TransientObjects.CreateDataMedium
                ' The colour, line-weight and resolution settings reach the translator only if it
                ' reports save options. Sheet_Range is written only when PDFSheetRange is False,
                ' so otherwise the translator keeps its own range.
                If PDFAddIn.HasSaveCopyAsOptions(oDoc, oContext, oOptions) Then
                    oOptions.Value("All_Color_AS_Black") = My.Settings.PDFColorsBlack
                    oOptions.Value("Remove_Line_Weights") = My.Settings.PDFLineWeights
                    oOptions.Value("Vector_Resolution") = My.Settings.PDFResolution
                    If My.Settings.PDFSheetRange = False Then
                        oOptions.Value("Sheet_Range") = PrintRangeEnum.kPrintAllSheets
                    End If

                End If

                ' A "~" prefix marks files that are later merged one by one with the front sheet.
                ' For example, oFolder "D:\Out\" and "A100.idw" give "D:\Out\~A100.pdf". With
                ' PDFMergeAll on, no prefix is added.
                If My.Settings.PDFMergeFrontSheet And My.Settings.PDFMergeAll = False Then
                    strPdFFile = oFolder & "~" & System.IO.Path.GetFileNameWithoutExtension(oFullfilename) & ".pdf"
                    oDataMedium.FileName = oFolder & "~" & System.IO.Path.GetFileNameWithoutExtension(oFullfilename) & ".pdf"
                Else
                    strPdFFile = oFolder & System.IO.Path.GetFileNameWithoutExtension(oFullfilename) & ".pdf"
                    oDataMedium.FileName = oFolder & System.IO.Path.GetFileNameWithoutExtension(oFullfilename) & ".pdf"
                End If

                PDFAddIn.SaveCopyAs(oDoc, oContext, oOptions, oDataMedium)

                ' Close(True) discards changes, so opening and activating the drawing never saves
                ' it.
                oDoc.Close(True)

                If Not strPdFFile = String.Empty Then
                    PDFArray.Add(strPdFFile)

                    ' ---add the stamp text---
                    If My.Settings.PDFPlotStamp Then
                        Dim Stamp_Name As String = String.Empty
                        ' The stamped copy is written beside the PDF under a "Temp_" prefix. The
                        ' original is deleted and the copy renamed only when AddWatermarkText
                        ' returns True.
                        Dim TempPath As String = oFolder & "Temp_" & System.IO.Path.GetFileNameWithoutExtension(strPdFFile) & ".pdf"
                        If AddWatermarkText(strPdFFile, TempPath, oUserStatus) = True Then
                            System.IO.File.Delete(strPdFFile)
                            ' Remove(0, 5) strips the five characters of "Temp_". For example,
                            ' "Temp_~A100.pdf" becomes "~A100.pdf", which is the path already
                            ' stored in PDFArray, so the merge list stays valid.
                            strPdFFile = System.IO.Path.GetFileName(TempPath).Remove(0, 5)
                            strPdFFile = System.IO.Path.GetDirectoryName(TempPath) & "\" & strPdFFile
                            System.IO.File.Move(TempPath, strPdFFile)
                        End If
                    End If

                    ' i is the number of PDFs written so far. The status text divides it by all
                    ' grid rows, not only the checked ones.
                    i = PDFArray.Count
                    TSFileStatusExport.Text = i & "/" & DataGridView1.RowCount & " " & lng("Files")
                    TSProgressBar1.PerformStep()
                End If
            End If
        Next

        ' Sorting sets the page order of the merged file by path. It runs before the front sheet
        ' is inserted, so the front sheet is not sorted.
        PDFArray.Sort()

        Dim MergeMessage As String = String.Empty
        ' Merging needs both itextExist and the caller's oMerge. Without either, the separate PDFs
        ' are left as written.
        If itextExist And oMerge Then
            If My.Settings.PDFMergeAll = True Then
                If My.Settings.PDFMergeFrontSheet Then
                    ' Inserting at index 0 after the sort puts the front sheet first in the merged
                    ' file.
                    PDFArray.Insert(0, My.Settings.PDFFrontFile)
                End If
                Dim files() As String = PDFArray.ToArray(GetType(String))


                ' The merged file takes its name from tsCB0, or "Merged_drawings.pdf" when tsCB0
                ' is empty. It is written to oFolder, which holds the folder of the last exported
                ' row.
                If tsCB0.Text = Nothing Then
                    oFullfilename = "Merged_drawings.pdf"
                Else
                    oFullfilename = tsCB0.Text & ".pdf"
                End If
                Dim strPDFMerge As String = oFolder & oFullfilename

                If MergePdfFiles(files, strPDFMerge) = True Then
                    If My.Settings.PDFDeleteMerge Then
                        If My.Settings.PDFMergeFrontSheet Then
                            ' The loop starts at 1 so that the front sheet file at index 0 is not
                            ' deleted with the merged parts.
                            For t As Integer = 1 To files.Length - 1
                                System.IO.File.Delete(files(t))
                            Next
                        Else
                            For t As Integer = 0 To files.Length - 1
                                System.IO.File.Delete(files(t))
                            Next
                        End If
                    End If
                    MergeMessage = "Files successfully merged."
                Else
                    MergeMessage = "Files did not merged successfully"
                End If


            Else
                If My.Settings.PDFMergeFrontSheet Then

                    ' In per-file mode, each "~" PDF is merged with the front sheet into a file of
                    ' the same name without the "~". MergeMessage keeps only the result of the
                    ' last file.
                    For Each line As String In PDFArray

                        Dim strData() As String = New String() {My.Settings.PDFFrontFile, line}
                        ' Remove(0, 1) drops the "~" added when the PDF was written. The merged
                        ' file is written beside it.
                        Dim strFileMerged As String = System.IO.Path.GetDirectoryName(line) & "\" & System.IO.Path.GetFileNameWithoutExtension(line).Remove(0, 1) & ".pdf"
                        If MergePdfFiles(strData, strFileMerged) = True Then
                            If My.Settings.PDFDeleteMerge Then System.IO.File.Delete(line)
                            MergeMessage = "Files successfully merged."
                        Else
                            MergeMessage = "Files did not merged successfully"
                        End If
                    Next
                End If
            End If
        End If

        If oAblaufFolder = String.Empty Then
            MessageBox.Show("Finished!" & vbNewLine & i & " file(s) successful copied " & vbNewLine & MergeMessage,
                            strAppName,
                            MessageBoxButtons.OK,
                            MessageBoxIcon.Information)
        End If
    End Sub
    ''' <summary>
    ''' Each checked drawing is exported as a DWG (or with the translator and extension given, a
    ''' DXF) using the configured ini file. If that file is missing, the user is asked once for it.
    ''' </summary>
    Public Sub GenerateDWGfromFolder(Optional ByVal sAddInId As String = "{C24E3AC2-122E-11D5-8E91-0010B541CD80}", Optional ByVal sExtensie As String = ".dwg")

        Dim oTranslatorAddIn As Inventor.TranslatorAddIn
        ' The add-in is looked up by sAddInId. The default ID is used for DWG; a caller can pass
        ' another translator together with a matching extension such as ".dxf".
        oTranslatorAddIn = IV.ApplicationAddIns.ItemById(sAddInId)
        Dim oFullfilename As String = String.Empty
        Dim oFolder As String = ""

        Dim oAcadIniFile As String = My.Settings.AcadIniFile
        ' The ini file is checked once, before the loop. Cancelling the dialog leaves the method
        ' before any file is opened.
        If System.IO.File.Exists(oAcadIniFile) = False Then
            With ofdFrontSheetFolder
                .Title = "Select Configuration File [MatProp Publish Tool]"
                .InitialDirectory = "C:\Temp\"
                .Filter = "Configuration Files (*.ini)|*.ini"
                .RestoreDirectory = True

                If .ShowDialog() = Windows.Forms.DialogResult.Cancel Then
                    Exit Sub
                End If
                oAcadIniFile = .FileName
                ' Saving the chosen path to My.Settings means later runs skip the dialog while
                ' that file exists.
                My.Settings.AcadIniFile = (.FileName)
                My.Settings.Save()
            End With
        End If


        Dim i As Integer = 0
        For a As Integer = 0 To DataGridView1.RowCount - 1
            If DataGridView1.Rows(a).Cells(1).Value = True Then
                oFullfilename = DataGridView1.Rows(a).Cells(2).Value & "\" & DataGridView1.Rows(a).Cells(0).Value
                'Zielordner ermitteln
                oFolder = FolderLocation(oFullfilename, Nothing)
                ' A Nothing folder stops the loop. Files exported earlier are kept, and no message
                ' is shown.
                If oFolder = Nothing Then Exit Sub

                lblProgressExport.Visible = True
                lblProgressExport.Text = "File: " & System.IO.Path.GetPathRoot(oFullfilename) & "....\" & System.IO.Path.GetFileName(oFullfilename)
                lblProgressExport.Refresh()

                'Open the document to be published
                Dim oDoc As DrawingDocument
                oDoc = IV.Documents.Open(oFullfilename, True)
                oDoc.Activate()

                oDoc = CType(IV.ActiveDocument, DrawingDocument)

                'Make a new TranslationContext to control how the document is opened
                Dim oContext As TranslationContext
                oContext = IV.TransientObjects.CreateTranslationContext
                oContext.Type = IOMechanismEnum.kFileBrowseIOMechanism


                ' Need to supply input options in a NameValueMap object.
                Dim oOptions As NameValueMap = IV.TransientObjects.CreateNameValueMap
                Dim oDataMedium As DataMedium = IV.TransientObjects.CreateDataMedium

                If oTranslatorAddIn.HasSaveCopyAsOptions(oDoc, oContext, oOptions) Then
                    ' The ini path is passed only when the translator reports save options.
                    ' Otherwise the export runs with its defaults.
                    oOptions.Value("Export_Acad_IniFile") = oAcadIniFile
                End If

                ' The output keeps the drawing's base name with sExtensie appended. For example,
                ' "A100.idw" becomes "A100.dwg" in oFolder.
                oDataMedium.FileName = oFolder & System.IO.Path.GetFileNameWithoutExtension(oFullfilename) & sExtensie

                oTranslatorAddIn.SaveCopyAs(oDoc, oContext, oOptions, oDataMedium)

                oDoc.Close(True)
                ' i counts the documents sent to SaveCopyAs, and it is shown in the final message.
                i += 1
            End If
        Next

        MessageBox.Show("Finished!" & vbNewLine & i &
                        " file(s) successful exported " & vbNewLine,
                        strAppName,
                        MessageBoxButtons.OK,
                        MessageBoxIcon.Information)

    End Sub
    Public Sub PublishTo3DPDF(o3DPDFAddIn As ApplicationAddIn)
        MessageBox.Show("3D PDF geklikt")
    End Sub
    ''' <summary>
    ''' Fills picPreview for the current grid row. When any document is open, it uses the matching
    ''' part's stored thumbnail property and also shows its description. When none is open, it opens
    ''' the row's file invisibly and scales its Thumbnail to the picture box.
    ''' </summary>
    Public Sub ShowThumbnail()
        Dim sDescription As String = Nothing
        Dim oStr As String
        If IV.Documents.Count > 0 Then
            For Each itm In AllPartsList
                ' The match compares the file name without extension against column 0 of the
                ' current row. The first hit wins.
                If System.IO.Path.GetFileNameWithoutExtension(itm) = DataGridView1.Rows(DataGridView1.CurrentRow.Index).Cells(0).Value Then
                    Dim oDoc As Inventor.Document
                    oDoc = findDocByName(itm)
                    Dim oPicDisp As IPictureDisp = CType(oDoc.PropertySets.Item("{F29F85E0-4FF9-1068-AB91-08002B27B3D9}").ItemByPropId(PropertiesForSummaryInformationEnum.kThumbnailSummaryInformation).Value, IPictureDisp)
                    ' Every call reuses the same temp file name, so each preview overwrites the
                    ' previous one.
                    oStr = My.Computer.FileSystem.SpecialDirectories.Temp & "\PartThumbnail.wmf"
                    OleSavePictureFile(oPicDisp, oStr)
                    ' GDI+ opens the file by name itself, past MONO_IOMAP: each \ becomes the system's separator.
                    picPreview.Image = System.Drawing.Image.FromFile(oStr.Replace("\"c, IO.Path.DirectorySeparatorChar), True)
                    ' Property ID 29 of the same property set supplies the description text.
                    sDescription = CType(oDoc.PropertySets.Item("{32853F0F-3444-11D1-9E93-0060B03C1CA6}").ItemByPropId(29).Value, String)
                    ' In VB, comparing a String with Nothing is also True for "", so an empty
                    ' description shows the placeholder too.
                    If sDescription = Nothing Then
                        lblDescription.Text = "<Description>"
                    Else
                        lblDescription.Text = sDescription
                    End If

                    ' Listeners receive the final image and label text after both have been set.
                    RaiseEvent EventFired(picPreview.Image, lblDescription.Text)

                    Exit Sub
                End If
            Next
        Else

            Dim oPath As String = DataGridView1.Rows(DataGridView1.CurrentRow.Index).Cells(2).Value & "\" & DataGridView1.Rows(DataGridView1.CurrentRow.Index).Cells(0).Value
            Dim oDocument As InvDWG
            oDocument = IV.Documents.Open(oPath, False)
            Dim oPics As stdole.IPictureDisp
            oPics = oDocument.Thumbnail
            ' The thumbnail's handle is wrapped as a Metafile with a default placeable header, so
            ' GDI+ can scale it.
            Dim oMetafile As System.Drawing.Imaging.Metafile = New System.Drawing.Imaging.Metafile(New IntPtr(oPics.Handle), New System.Drawing.Imaging.WmfPlaceableFileHeader())


            Dim myCallback As System.Drawing.Image.GetThumbnailImageAbort = New System.Drawing.Image.GetThumbnailImageAbort(AddressOf ThumbnailCallback)
            ' GetThumbnailImage scales the metafile to the picture box's current width and height.
            picPreview.Image = oMetafile.GetThumbnailImage(picPreview.Width, picPreview.Height, myCallback, System.IntPtr.Zero)

            ' The document is closed only after the scaled bitmap exists, because the metafile
            ' reads from its thumbnail handle.
            oDocument.Close()
        End If

    End Sub

    ''' <summary>
    ''' GetThumbnailImage requires an abort delegate. Returning False never asks it to stop.
    ''' </summary>
    Private Function ThumbnailCallback() As Boolean
        Return False
    End Function

    ''' <summary>
    ''' Resaves each checked part so its stored thumbnail is an iso view under the "Presentation"
    ''' colour scheme with a solid background and no 3D indicator. The user's scheme, background,
    ''' indicator and new-window mode are captured first and restored after the loop. oDispMode sets
    ''' the new-window display mode during the run.
    ''' </summary>
    Public Sub ChangeThumbnails(oDispMode As Integer)
        Dim oColorScheme As String = IV.ActiveColorScheme.Name
        Dim oBackgroundType As BackgroundTypeEnum = IV.ColorSchemes.BackgroundType
        Dim bShow3DIndicator As Boolean = IV.GeneralOptions.Show3DIndicator
        Dim oNewWindowDisplayMode As String = IV.DisplayOptions.NewWindowDisplayMode
        Dim iChanges As Integer = 0

        IV.SilentOperation = True
        IV.GeneralOptions.Show3DIndicator = False
        IV.ColorSchemes.Item("Presentation").Activate()
        IV.ColorSchemes.BackgroundType = BackgroundTypeEnum.kSolidBackground
        IV.DisplayOptions.NewWindowDisplayMode = oDispMode

        ' Rows are matched to parts by comparing the file name without extension, the same way
        ' ShowThumbnail does.
        For i = 0 To DataGridView1.RowCount - 1
            If DataGridView1.Rows(i).Cells(1).Value = True Then
                For Each itm In AllPartsList
                    If System.IO.Path.GetFileNameWithoutExtension(itm) = DataGridView1.Rows(i).Cells(0).Value Then
                        Dim oDoc As Inventor.Document
                        oDoc = IV.Documents.Open(itm, True)

                        ' GoHome is called before saving so the saved thumbnail shows the home
                        ' view.
                        IV.ActiveView.GoHome()

                        ' The cast to PartDocument assumes the matched file is a part, and it sits
                        ' outside the Try.
                        Dim oRepMgr As RepresentationsManager = CType(IV.ActiveDocument, PartDocument).ComponentDefinition.RepresentationsManager
                        Dim omasterView As DesignViewRepresentations = oRepMgr.DesignViewRepresentations
                        Dim oActiveView As DesignViewRepresentation = oRepMgr.ActiveDesignViewRepresentation
                        Try
                            ' The "Master" design view is activated before the save, so the
                            ' thumbnail reflects that view. A failure here restores the display
                            ' settings in the Catch, and the loop then continues with the next
                            ' part.
                            omasterView.Item("Master").Activate()
                            oDoc.SetThumbnailSaveOption(ThumbnailSaveOptionEnum.kActiveComponentIsoViewOnSave)
                            oDoc.Save()
                            oDoc.Close()
                            ' iChanges counts only parts that saved and closed without an
                            ' exception, and the final message reports that count.
                            iChanges += 1
                        Catch ex As Exception
                            oDoc.Close()
                            IV.GeneralOptions.Show3DIndicator = bShow3DIndicator
                            IV.ColorSchemes.Item(oColorScheme).Activate()
                            IV.ColorSchemes.BackgroundType = oBackgroundType
                            IV.DisplayOptions.NewWindowDisplayMode = oNewWindowDisplayMode
                            IV.SilentOperation = bSilentOperation
                        End Try


                    End If
                Next

            End If
        Next
        IV.GeneralOptions.Show3DIndicator = bShow3DIndicator
        IV.ColorSchemes.Item(oColorScheme).Activate()
        IV.ColorSchemes.BackgroundType = oBackgroundType
        IV.DisplayOptions.NewWindowDisplayMode = oNewWindowDisplayMode
        ' SilentOperation is restored from the bSilentOperation field rather than from a value
        ' captured in this method.
        IV.SilentOperation = bSilentOperation

        lblProgressExport.Text = "Task finished"

        MessageBox.Show("Finished!" & vbNewLine & iChanges & " thumbnails(s) successful generated ", strAppName, MessageBoxButtons.OK, MessageBoxIcon.Information)
        btnOpenFlatPatternFolder.Enabled = True
        TSProgressBar1.Value = 0
        lblProgressExport.Visible = False
    End Sub
    ''' <summary>
    ''' Loads the bitmap and saves a JPEG copy beside it. The extension comes from
    ''' ImageFormat.ToString, so "D:\img\a.bmp" becomes "D:\img\a.Jpeg". Any exception returns
    ''' False.
    ''' </summary>
    Public Function ConvertBMP(BMPFullPath As String) As Boolean
        Dim ofrm As ImageFormat = ImageFormat.Jpeg
        Try
            'load the Bmp to be converted
            ' GDI+ opens the file by name itself, past MONO_IOMAP: each \ becomes the system's separator.
            Dim bmpImage As New Bitmap(BMPFullPath.Replace("\"c, IO.Path.DirectorySeparatorChar))
            'Save it to new Format 
            'get the filname from the path
            Dim ConvertedImage As String = System.IO.Path.GetDirectoryName(BMPFullPath) & "\"
            ConvertedImage += System.IO.Path.GetFileNameWithoutExtension(BMPFullPath)
            ConvertedImage += "." & ofrm.ToString
            bmpImage.Save(ConvertedImage.Replace("\"c, IO.Path.DirectorySeparatorChar), ofrm)
            Return True
        Catch
            Return False
        End Try

    End Function
    '------------- FrontSheet -------------
    Public Function kFactor(oSheetMetalCompDef As SheetMetalComponentDefinition)

        Dim strValue As String = String.Empty
        Select Case oSheetMetalCompDef.UnfoldMethod.UnfoldMethodType
            Case UnfoldMethodTypeEnum.kBendTableUnfoldMethod
                strValue = oSheetMetalCompDef.UnfoldMethod.Name
            Case UnfoldMethodTypeEnum.kLinearUnfoldMethod
                ' A K-factor ending in "ul" loses its last three characters, the space and the
                ' unit. For example, "0.44 ul" becomes "0.44".
                If oSheetMetalCompDef.UnfoldMethod.kFactor.ToString.EndsWith("ul") Then
                    strValue = oSheetMetalCompDef.UnfoldMethod.kFactor.Remove(oSheetMetalCompDef.UnfoldMethod.kFactor.Length - 3, 3)
                Else
                    strValue = oSheetMetalCompDef.UnfoldMethod.kFactor.ToString
                End If
            Case UnfoldMethodTypeEnum.kCustomEquationUnfoldMethod
                strValue = "Equation"
        End Select

        Return strValue

    End Function


    '------------- end FrontSheet -------------

    Public Sub GenerateSTEP(STEPAddIn As TranslatorAddIn, AblaufFolder As String)
        Dim oContext As TranslationContext = IV.TransientObjects.CreateTranslationContext
        Dim oOptions As NameValueMap = IV.TransientObjects.CreateNameValueMap

        Dim oDoc As Document
        Dim oStr As String = ""

        Dim ocFilename As String = Nothing
        Dim ocPartNumber As String = Nothing
        Dim ocStockNumber As String = Nothing
        Dim ocJobNumber As String = Me.tsmJobNumber.Text
        Dim ocRevision As String = Nothing
        Dim ocQty As String = Nothing
        Dim strPropset As String
        ' The layer settings file is read from the active project's design data path. Its
        ' "Default" entry decides, at index 5, whether the STEP file is linked back.
        Dim settingsPath As String = oDesignProjectMgr.ActiveDesignProject.DesignDataPath & "Matprop\DXFlayers.xml"
        Dim settingList() As String
        Dim strAttributeName As String

        For i = 0 To DataGridView1.RowCount - 1
            If DataGridView1.Rows(i).Cells(1).Value = True Then
                For Each itm In AllPartsList
                    ' The double negative is a plain equality test between the file's base name
                    ' and column 0.
                    If Not System.IO.Path.GetFileNameWithoutExtension(itm) <> DataGridView1.Rows(i).Cells(0).Value Then
                        oDoc = findDocByName(itm)

                        settingList = XMLlib.TrueFalseSettings(settingsPath, "Default")

                        ocFilename = System.IO.Path.GetFileNameWithoutExtension(itm)
                        ocPartNumber = CStr(oDoc.PropertySets.Item("{32853F0F-3444-11D1-9E93-0060B03C1CA6}").Item("Part Number").Value)
                        ocStockNumber = CStr(oDoc.PropertySets.Item("{32853F0F-3444-11D1-9E93-0060B03C1CA6}").Item("Stock Number").Value)
                        ' Revision and quantity come from grid columns 3 and 5, not from the
                        ' document's properties.
                        ocRevision = DataGridView1.Rows(i).Cells(3).Value
                        ocQty = DataGridView1.Rows(i).Cells(5).Value

                        ' strPropset, read from iProps.iProp2 after iProp is set to
                        ' CustomSTEPname, is used as the property set key. If the set or the
                        ' property is missing, the Catch leaves strAttributeName empty.
                        iProps.iProp = My.Settings.CustomSTEPname
                        strPropset = iProps.iProp2
                        strAttributeName = String.Empty
                        Try
                            strAttributeName = oDoc.PropertySets.Item(strPropset).Item(My.Settings.CustomSTEPname).Value
                        Catch ex As Exception
                            strAttributeName = ""
                        End Try

                        Dim strFilename As String = Nothing
                        ' Only with bSheetMetalLic is the name built from several fields with the
                        ' configured separator. Otherwise the part's base name is used as it
                        ' stands.
                        If bSheetMetalLic = True Then
                            Dim sep As String = My.Settings.FileNameSeparatorSTEP
                            strFilename = FileName3(ocFilename, ocPartNumber, ocJobNumber, ocRevision, ocStockNumber, strAttributeName, ocQty,
                                                           sep)
                            ' One separator is trimmed from the start or end. Example: sep "_" and
                            ' "_A100_2mm" (9 chars) give trimmedLength 8, and Right returns
                            ' "A100_2mm".
                            Dim trimmedLength As Long = Len(strFilename) - sep.Length
                            If strFilename.StartsWith(sep) Then strFilename = Strings.Right(strFilename, trimmedLength)
                            If strFilename.EndsWith(sep) Then strFilename = Strings.Left(strFilename, trimmedLength)
                            strFilename += ".stp"
                        Else
                            strFilename = ocFilename & ".stp"
                        End If

                        ' FolderLocation gives the base target folder. When CreateFoldersSTEP is
                        ' on, it becomes the root passed to CreateFolderStructure.
                        oStr = FolderLocation(itm, AblaufFolder)
                        'Zielordner ermitteln

                        If My.Settings.CreateFoldersSTEP Then
                            ' Grid column 6, the stock number and the attribute value are passed
                            ' through findIllegalChars before they become folder names. strLevel2
                            ' stays Nothing.
                            Dim strLevel0 As String = DataGridView1.Rows(i).Cells(6).Value
                            strLevel0 = findIllegalChars(strLevel0)

                            ocStockNumber = findIllegalChars(ocStockNumber)
                            strAttributeName = findIllegalChars(strAttributeName)

                            Dim strLevel2 As String = Nothing

                            oStr = CreateFolderStructure(strLevel0, strLevel2, strAttributeName, ocStockNumber, oStr, My.Settings.TopFolder2, My.Settings.SubFolder2) & "\"
                        End If

                        If oStr = Nothing Then Exit Sub

                        lblProgressExport.Visible = True
                        lblProgressExport.Text = "File: " & System.IO.Path.GetPathRoot(itm) & "....\" & System.IO.Path.GetFileName(itm)
                        lblProgressExport.Refresh()

                        If STEPAddIn.HasSaveCopyAsOptions(oDoc, oContext, oOptions) Then
                            ' The export happens only when the translator reports save options.
                            ' Otherwise nothing is written for this part, but the progress bar
                            ' still steps.
                            oOptions.Value("ApplicationProtocolType") = 3
                            oOptions.Value("Author") = "Alex"
                            oOptions.Value("Authorization") = "Authorization"
                            oOptions.Value("Description") = "Omschrijving"
                            oOptions.Value("Organization") = "MatProp"

                            oContext.Type = IOMechanismEnum.kFileBrowseIOMechanism

                            Dim oDataMedium As DataMedium = IV.TransientObjects.CreateDataMedium
                            oDataMedium.FileName = oStr & strFilename

                            ' An existing STEP file is replaced only when bOverWriteFiles is set,
                            ' and errors in that replacement are swallowed. When it is not set,
                            ' the old file stays and is still linked below if linking is on.
                            If System.IO.File.Exists(oStr & strFilename) Then

                                If bOverWriteFiles = True Then
                                    Try
                                        System.IO.File.Delete(oStr & strFilename)
                                        STEPAddIn.SaveCopyAs(oDoc, oContext, oOptions, oDataMedium)
                                    Catch ex As Exception
                                    End Try
                                End If
                            Else
                                STEPAddIn.SaveCopyAs(oDoc, oContext, oOptions, oDataMedium)
                            End If

                            'Adding STP files to 
                            If settingList(5) = "True" Then
                                ' Every linked ".stp" OLE reference is removed first, so the part
                                ' ends up with one link: the path just written. The part is then
                                ' saved.
                                For Each oFileDesc As ReferencedOLEFileDescriptor In oDoc.ReferencedOLEFileDescriptors
                                    If System.IO.Path.GetExtension(oFileDesc.FullFileName) = ".stp" Then
                                        oFileDesc.Delete()
                                    End If
                                Next

                                Dim oFileDesc2 As ReferencedOLEFileDescriptor
                                oFileDesc2 = oDoc.ReferencedOLEFileDescriptors.Add(oStr & strFilename, OLEDocumentTypeEnum.kOLEDocumentLinkObject)
                                oDoc.Save()
                            End If

                        End If
                        TSProgressBar1.PerformStep()
                    End If
                Next
            End If
        Next
        ' FolderPartsFlag is reset once every checked row has been processed, but not when an
        ' empty folder ends the method early.
        FolderPartsFlag = False
    End Sub
End Class
