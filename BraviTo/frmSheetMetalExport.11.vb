' Lists the sheet-metal part files of a folder in a grid and turns their drawings into PDFs,
' through the Inventor API, iTextSharp and an external batch tool. ImportParts fills DataGridView1
' and AllPartsList, and both PDF routines read them back: column 0 holds the part name, column 1
' the Export checkbox, and the Tag of a caller-chosen column holds the drawing path.
' GeneratePDFlist writes those drawing paths to a job file, hands it to PublishToolBatch.exe and
' waits for the tool to finish. GeneratePDF exports each drawing itself, then adds quantities,
' stamps and merges the results. Both act only on ticked rows whose name matches an AllPartsList
' entry, so the grid and list must be filled first.
Imports Inventor
Imports System.Windows.Forms
Imports VB = Microsoft.VisualBasic
Imports System
Imports System.IO
Imports System.io.Path
Imports System.Drawing.Printing
Imports System.Threading
Imports iTextSharp.text
Imports iTextSharp.text.xml
Imports iTextSharp.text.pdf
Imports System.Drawing.Drawing2D
Imports Inventor.FloatPropertyTypeEnum
Imports Inventor.PrintRangeEnum
Imports Inventor.TerminatorTypeEnum


Partial Public Class frmSheetMetalExport
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Rebuilds the grid and AllPartsList from every .ipt file below oPartFolder. It ticks Export
    ''' for each part that already has a flat pattern, then shows how many rows are ticked.
    ''' </summary>
    Public Sub ImportParts(oPartFolder As String)
        FolderPartsFlag = True
        ' PDF output is switched off for this folder-based import, while DXF, DWG and STEP stay
        ' available.
        pdfFlag = False
        Dim e As Integer = 0
        rbnExportOptionsDXF.Enabled = True
        rbnExportOptionsDWG.Enabled = True
        rbnExportOptionsSTEP.Enabled = True
        rbnExportOptionsPDF.Enabled = False

        ' Cleared first so that importing again does not keep entries from an earlier folder.
        AllPartsList.Clear()

        ' Only two columns exist while rows are added, so each row array fills name and folder;
        ' the columns inserted later shift these indexes.
        DataGridView1.ColumnCount = 2
        DataGridView1.AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.Fill
        DataGridView1.Columns(0).Name = "File Name"
        DataGridView1.Columns(0).Width = 130
        DataGridView1.Columns(1).Name = "Folder"

        Dim oParentFolder As DirectoryInfo = New DirectoryInfo(oPartFolder)
        ' AllDirectories makes the search include every subfolder, not just the top level.
        Dim FileList As FileInfo() = oParentFolder.GetFiles("*.ipt", SearchOption.AllDirectories)

        For ij = 0 To FileList.Length - 1
            Dim Dateiname As String = FileList(ij).FullName

            Dim ListItems As String() = New String() {System.IO.Path.GetFileNameWithoutExtension(Dateiname),
                                                      System.IO.Path.GetDirectoryName(Dateiname)}

            ' Each file is opened without a window only to read its subtype, and it is closed
            ' again whether or not it matches.
            Dim oDoc1 As Inventor.Document = IV.Documents.Open(Dateiname, False)

            'open ipt files and read subtype guid
            If oDoc1.DocumentSubType.DocumentSubTypeID = "{9C464203-9BAE-11D3-8BAD-0060B0CE6BB4}" Then
                ' Only parts whose subtype ID equals the fixed GUID get a row and a list entry.
                DataGridView1.Rows.Add(ListItems)
                If Not AllPartsList.Contains(Dateiname) Then
                    AllPartsList.Add(Dateiname)
                End If
            End If
            oDoc1.Close(False)
        Next

        ' Add Checkbox Column 
        Dim CheckBoxColumn As DataGridViewCheckBoxColumn = New DataGridViewCheckBoxColumn()
        ' Inserting at index 1 pushes Folder to index 2. The final layout is 0 name, 1 Export, 2
        ' Folder, 3 Flat, and every cell index in this file relies on it.
        DataGridView1.Columns.Insert(1, CheckBoxColumn)
        CheckBoxColumn.HeaderText = "Export"
        CheckBoxColumn.Name = "Export"
        ' DisplayIndex 0 shows the checkbox before the name while its data index stays 1.
        CheckBoxColumn.DisplayIndex = 0
        CheckBoxColumn.AutoSizeMode = DataGridViewAutoSizeColumnMode.ColumnHeader
        CheckBoxColumn.Resizable = DataGridViewTriState.[False]

        ' Add Flatpattern Imagecolumn 
        Dim CheckColumn As DataGridViewImageColumn = New DataGridViewImageColumn()
        DataGridView1.Columns.Insert(3, CheckColumn)
        CheckColumn.HeaderText = "Flat"
        CheckColumn.Name = "Flat"
        CheckColumn.DisplayIndex = 3
        CheckColumn.AutoSizeMode = DataGridViewAutoSizeColumnMode.ColumnHeader
        CheckColumn.Resizable = DataGridViewTriState.[False]

        'Check if flatpattern is created
        For I = 0 To DataGridView1.RowCount - 1
            For Each Dateiname As String In AllPartsList
                If System.IO.Path.GetFileNameWithoutExtension(Dateiname) = DataGridView1.Rows(I).Cells(0).Value Then
                    Dim oDocFlat As Inventor.Document = IV.Documents.Open(Dateiname, False)
                    Dim oPartDocFlat = CType(oDocFlat, PartDocument)
                    ' Only files that passed the subtype check are in AllPartsList, and this cast
                    ' runs only on them.
                    If CType(oPartDocFlat.ComponentDefinition, SheetMetalComponentDefinition).HasFlatPattern Then
                        DataGridView1.Rows(I).Cells(3).Value = imgCheck2.ToBitmap
                        DataGridView1.Rows(I).Cells(1).Value = True
                    Else
                        DataGridView1.Rows(I).Cells(3).Value = imgUncheck2.ToBitmap
                        DataGridView1.Rows(I).Cells(1).Value = False
                    End If
                    oDocFlat.Close(False)
                End If
            Next
        Next

        If DataGridView1.RowCount > 0 Then
            TSProgressBar1.Minimum = 0
            TSProgressBar1.Step = 1
        Else
            ' With no rows, every column is removed, including the inserted ones. The method
            ' returns before sorting, selecting or updating the status text.
            DataGridView1.ColumnCount = 0
            Exit Sub
        End If

        ' sorted ascending
        DataGridView1.Sort(DataGridView1.Columns(0), System.ComponentModel.ListSortDirection.Ascending)

        ' Sorting by name runs first, so this selects the alphabetically first part; a row is sure
        ' to exist because the empty case returned above.
        DataGridView1.CurrentCell = DataGridView1(0, 0)
        ' Counts the ticked rows for the status text. For example, 3 ticked rows out of 5 give
        ' "3/5 " followed by the text lng returns for "Files".
        For i As Integer = 0 To DataGridView1.RowCount - 1
            If DataGridView1.Rows(i).Cells(1).Value = True Then
                e += 1
            End If
        Next

        ' Clears any preview left from the earlier selection.
        picPreview.Image = Nothing
        TSFileStatusExport.Text = e & "/" & DataGridView1.RowCount & " " & lng("Files")

    End Sub

    ''' <summary>
    ''' Copies five flags from named properties of the part into the dialog's checkboxes. Each read
    ''' sits in its own Try, so a missing property or a value that does not convert to Boolean
    ''' leaves only that checkbox unchanged, and the remaining flags are still read.
    ''' </summary>
    Public Sub ReadProperties(oDoc As PartDocument)

        Try ' Read Bendline State
            chkEnableBendLines.Checked = oDoc.PropertySets.Item("{D5CDD505-2E9C-101B-9397-08002B2CF9AE}").Item("Bendlines").Value

        Catch e As Exception
        End Try

        Try ' Read Featureline State
            chkEnableFeatureLines.Checked = oDoc.PropertySets.Item("{D5CDD505-2E9C-101B-9397-08002B2CF9AE}").Item("Featurelines").Value
        Catch e As Exception
        End Try

        Try ' Read Tangentline State
            chkEnableTangentLines.Checked = oDoc.PropertySets.Item("{D5CDD505-2E9C-101B-9397-08002B2CF9AE}").Item("Tangentlines").Value
        Catch e As Exception
        End Try

        Try ' Read Polyline State
            chkPolyLine.Checked = oDoc.PropertySets.Item("{D5CDD505-2E9C-101B-9397-08002B2CF9AE}").Item("Polylines").Value
        Catch e As Exception
        End Try

        Try ' Read ExceptFromExport State
            chkExceptFromExport.Checked = oDoc.PropertySets.Item("{D5CDD505-2E9C-101B-9397-08002B2CF9AE}").Item("ExceptFromExport").Value
        Catch e As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Writes a job file of drawing paths and runs PublishToolBatch.exe on it, blocking until the
    ''' process ends, then returns True. If an old job file cannot be deleted, the function exits
    ''' early and returns False, the Boolean default, without running the tool.
    ''' </summary>
    Public Function GeneratePDFlist(oJobFolder2 As String, ByVal icell As Integer, ByVal oOutputPath As String, oStepList As String, oMerge As Boolean, oMasterdwg As Boolean, oLog As String, TimerStartZenvelin As DateTime) As Boolean

        Dim Dateiname As String
        ' The parameter is reused as the job file path for the rest of the method. For example,
        ' folder "C:\Job" and oStepList "A" give "C:\Job\A-drawinglist.txt".
        oJobFolder2 = oJobFolder2 & "\" & oStepList & "-drawinglist.txt"

        If System.IO.File.Exists(oJobFolder2) Then
            Try
                System.IO.File.Delete(oJobFolder2)

            Catch e As Exception
                Exit Function
            End Try
        End If

        ' The writer is closed at End Using before the tool starts, so the tool reads a complete
        ' file.
        Using outputFile As New System.IO.StreamWriter(oJobFolder2)

            Dim oMasterDwgFile As String = Nothing
            If oMerge Then
                ' The master drawing is looked up only when merging.
                oMasterDwgFile = FindDrawingFile(oAblaufDoc.FullFileName)
            End If

            ' String comparison with Nothing treats an empty result as none too. A found master
            ' writes the "---START1---" marker with its path on the next line; otherwise only
            ' "---START---" is written.
            If oMasterDwgFile <> Nothing Then
                outputFile.Write("---START1---")
                outputFile.Write(vbCrLf & oMasterDwgFile)
            Else
                outputFile.Write("---START---")
            End If

            ' Every entry is written with a leading line break, so the file has one path per line
            ' and no trailing newline.
            For i As Integer = 0 To DataGridView1.RowCount - 1
                If DataGridView1.Rows(i).Cells(1).Value = False Then
                Else
                    For Each Dateiname In AllPartsList
                        If Not System.IO.Path.GetFileNameWithoutExtension(Dateiname) = DataGridView1.Rows(i).Cells(0).Value Then
                        Else
                            ' A Tag that is unset, empty or the literal text "Nothing" adds no
                            ' line for that row.
                            If DataGridView1.Rows(i).Cells(icell).Tag = "Nothing" Then
                            ElseIf DataGridView1.Rows(i).Cells(icell).Tag = Nothing Then
                            Else
                                outputFile.Write(vbCrLf & DataGridView1.Rows(i).Cells(icell).Tag)
                            End If
                        End If
                    Next

                End If
            Next
        End Using

        ' read filename(Jobname) without extension
        Dim oJobname As String = (System.IO.Path.GetFileNameWithoutExtension(oAblaufDoc.FullFileName))

        ' PublishToolBatch.exe running Inventor Instance and Wait
        Dim myprocess As System.Diagnostics.Process = New System.Diagnostics.Process()
        ' The tool is expected inside AssembliesFolder.
        myprocess.StartInfo.FileName = AssembliesFolder & "\PublishToolBatch.exe"
        ' The arguments are joined with ";" in a fixed order, and that order is the contract with
        ' PublishToolBatch.exe. Quoted, they reach it as one argument with every "\" and space.
        myprocess.StartInfo.Arguments = ControlChars.Quote & oJobFolder2 & ";" & My.Settings.ApprenticePrinter & ";" & My.Settings.ApprenticeFolder &
                                        ";" & oOutputPath & ";" & oMerge.ToString & ";" & oJobname & ";" & oMasterdwg.ToString & ";" & oLog & ";" & TimerStartZenvelin & ControlChars.Quote
        myprocess.Start()
        myprocess.EnableRaisingEvents = True

        ' Polls through ProcessExited, which sleeps 1.5 seconds between checks. The calling
        ' thread, and so the form, stays blocked until the tool exits.
        Dim bExited As Boolean
        Do Until bExited
            If ProcessExited(myprocess) Then
                bExited = True
            End If
        Loop

        Try
            ' The job file is removed once the tool has finished; a failed delete is ignored.
            System.IO.File.Delete(oJobFolder2)

        Catch ex As Exception
        End Try

        TSProgressBar1.Value = 0

        Return True

    End Function
    ''' <summary>
    ''' Returns True at once if the process has ended. Otherwise it sleeps 1500 ms and returns False
    ''' so the caller checks again, which can add up to about 1.5 s after the actual exit.
    ''' </summary>
    Public Function ProcessExited(ByVal myProcess As System.Diagnostics.Process) As Boolean
        If myProcess.HasExited() Then
            Return True
        Else
            System.Threading.Thread.Sleep(1500)
            Return False
        End If
    End Function

    ''' <summary>
    ''' Exports the drawing of each ticked part to PDF through the given translator add-in,
    ''' optionally preceded by a master drawing. With itextExist set, it then applies quantity text,
    ''' status stamps and merging. Returns the merge message and the number of PDFs written (master
    ''' included), or Nothing when CountItems stops the run or FolderLocation yields no folder.
    ''' </summary>
    Public Function GeneratePDF(ByVal PDFAddIn As TranslatorAddIn, ByVal iCell As Integer, ByVal oAblaufFolder As String, ByVal oMerge As Boolean) As Tuple(Of String, Integer)
        Dim MergeResult As String
        Dim FullFileName As String
        Dim Dateiname As String = ""
        Dim oDrawDoc As DrawingDocument = Nothing
        Dim FileCount As Integer = 0
        Dim strNachname As String = Nothing
        Dim PDFlist As New ArrayList
        PDFlist.Clear()

        ' Captured before any drawing is opened and activated below; it later names the merged
        ' PDF.
        Dim oTSFullFileName As String = IV.ActiveEditDocument.FullFileName
        Dim QTY As String = "1"
        Dim oDelMerge As Boolean = My.Settings.PDFDeleteMerge
        ' Any non-empty oAblaufFolder forces deletion of the merge sources, whatever the setting
        ' says.
        If oAblaufFolder <> String.Empty Then
            oDelMerge = True
        End If

        Dim strVendorCode As String = Nothing

        ' Open Mastertemplate drawing and run idw export
        If oMasterDrawing <> Nothing Then
            ' The vendor code in the master PDF name comes from oDoc's properties, not from the
            ' master drawing.
            strVendorCode = findDrawingProp(oDoc.FullFileName, My.Settings.PDFPropertyField1)

            Dim NamValue As NameValueMap = IV.TransientObjects.CreateNameValueMap
            NamValue.Add("SkipAllUnresolvedFiles", True)
            ' SkipAllUnresolvedFiles keeps missing references from stopping the open, and the
            ' document is read back from ActiveDocument after Activate.
            oDrawDoc = IV.Documents.OpenWithOptions(oMasterDrawing, NamValue, True)
            oDrawDoc.Activate()
            oDrawDoc = IV.ActiveDocument

            Dim trMaster As TranslationContext = IV.TransientObjects.CreateTranslationContext
            trMaster.Type = IOMechanismEnum.kFileBrowseIOMechanism

            Dim oOptionsMaster As NameValueMap = IV.TransientObjects.CreateNameValueMap
            Dim oDataMediumMaster As DataMedium = IV.TransientObjects.CreateDataMedium
            ' Options are set only when the add-in reports that it has them, and Sheet_Range is
            ' forced to all sheets only when PDFSheetRange is off.
            If PDFAddIn.HasSaveCopyAsOptions(oDrawDoc, trMaster, oOptionsMaster) Then
                oOptionsMaster.Value("All_Color_AS_Black") = My.Settings.PDFColorsBlack
                oOptionsMaster.Value("Remove_Line_Weights") = My.Settings.PDFLineWeights
                oOptionsMaster.Value("Vector_Resolution") = My.Settings.PDFResolution
                If Not My.Settings.PDFSheetRange Then oOptionsMaster.Value("Sheet_Range") = PrintRangeEnum.kPrintAllSheets
            End If

            Dim PdfMasterNameSuffix As String
            ' The suffix needs both the setting and bSheetMetalLic. For example, separator
            ' "WhiteSpace" and vendor code "V1" give " V1", so master "M" becomes "M V1.pdf" in
            ' the chosen folder.
            If My.Settings.FileNamePDF = True And bSheetMetalLic = True Then
                Dim oSeparator As String = My.Settings.FileNameSeparator
                If oSeparator = "WhiteSpace" Then oSeparator = " "
                PdfMasterNameSuffix = oSeparator & strVendorCode
            Else
                PdfMasterNameSuffix = Nothing
            End If

            strNachname = FolderLocation(oMasterDrawing, oAblaufFolder)
            oDataMediumMaster.FileName = strNachname & System.IO.Path.GetFileNameWithoutExtension(oMasterDrawing) & PdfMasterNameSuffix & ".pdf"
            PDFAddIn.SaveCopyAs(oDrawDoc, trMaster, oOptionsMaster, oDataMediumMaster)

            oDrawDoc.Close(True)
            ' The master PDF counts toward the returned file count.
            FileCount += 1
        End If

        ' The counter restarts at 0 each call and grows once per ticked row. When CountItems
        ' returns True for the running count, the whole export stops with Nothing, and PDFs
        ' already written stay on disk.
        intMaxExportCount = 0

        For i As Integer = 0 To DataGridView1.RowCount - 1
            If DataGridView1.Rows(i).Cells(1).Value = True Then

                intMaxExportCount += 1

                If CountItems(intMaxExportCount) Then
                    Return Nothing
                End If

                For Each oPartFile In AllPartsList

                    ' Rows and files are matched by name without extension only.
                    If Not System.IO.Path.GetFileNameWithoutExtension(oPartFile) = DataGridView1.Rows(i).Cells(0).Value Then

                    Else
                        Dateiname = Nothing

                        ' These properties are read from the part file even when its drawing turns
                        ' out to be missing.
                        Dim strStatus As String = findDrawingProp(oPartFile, "User Status")
                        Dim strStock As String = findDrawingProp(oPartFile, "Stock Number")
                        strVendorCode = findDrawingProp(oPartFile, My.Settings.PDFPropertyField1)
                        Dim oCustomDescription As String = findDrawingProp(oPartFile, My.Settings.DOSname)

                        strStock = findIllegalChars(strStock)
                        oCustomDescription = findIllegalChars(oCustomDescription)

                        ' The drawing path is taken from the Tag of the column the caller passes
                        ' as iCell.
                        FullFileName = DataGridView1.Rows(i).Cells(iCell).Tag
                        strNachname = FolderLocation(oPartFile, oAblaufFolder)

                        ' A Nothing folder aborts the whole export, not just this part.
                        If strNachname = Nothing Then
                            Return Nothing
                        End If

                        ' A drawing path that does not exist is skipped without counting the file
                        ' or stepping the progress bar.
                        If System.IO.File.Exists(FullFileName) Then

                            lblProgressExport.Visible = True
                            lblProgressExport.Text = "File: " & GetPathRoot(oPartFile) & "....\" & System.IO.Path.GetFileName(oPartFile)
                            lblProgressExport.Refresh()

                            Dim NamValue As NameValueMap = IV.TransientObjects.CreateNameValueMap
                            NamValue.Add("SkipAllUnresolvedFiles", True)
                            oDrawDoc = IV.Documents.OpenWithOptions(FullFileName, NamValue, True)
                            oDrawDoc.Activate()
                            oDrawDoc = IV.ActiveDocument

                            ' export drawing to pdf
                            Dim trPDF As TranslationContext = IV.TransientObjects.CreateTranslationContext
                            trPDF.Type = IOMechanismEnum.kFileBrowseIOMechanism

                            Dim oOptionsPdf As NameValueMap = IV.TransientObjects.CreateNameValueMap
                            Dim oDataMediumPDF As DataMedium = IV.TransientObjects.CreateDataMedium

                            If PDFAddIn.HasSaveCopyAsOptions(oDrawDoc, trPDF, oOptionsPdf) Then
                                oOptionsPdf.Value("All_Color_AS_Black") = My.Settings.PDFColorsBlack
                                oOptionsPdf.Value("Remove_Line_Weights") = My.Settings.PDFLineWeights
                                oOptionsPdf.Value("Vector_Resolution") = My.Settings.PDFResolution
                                If Not My.Settings.PDFSheetRange Then oOptionsPdf.Value("Sheet_Range") = PrintRangeEnum.kPrintAllSheets
                            End If
                            Dim PdfNameSuffix As String

                            If My.Settings.FileNamePDF = True And bSheetMetalLic = True Then
                                Dim oSeparator As String = My.Settings.FileNameSeparator
                                If oSeparator = "WhiteSpace" Then oSeparator = " "
                                PdfNameSuffix = oSeparator & strVendorCode
                            Else
                                PdfNameSuffix = Nothing
                            End If

                            Dim strThickness As String = Nothing
                            Dim strMaterial As String
                            ' The column 6 value, stripped of illegal characters, becomes
                            ' strMaterial for the folder structure; QTY is then reassigned from
                            ' the layout's own column below.
                            QTY = DataGridView1.Rows(i).Cells(6).Value
                            strMaterial = findIllegalChars(QTY)

                            ' Column positions depend on the table layout. In layout 0, quantity
                            ' is in column 4 and the thickness is in column 5. In the other layout,
                            ' quantity is in column 5 and no thickness is used, so it stays
                            ' Nothing.
                            If oTableLayout = 0 Then
                                QTY = DataGridView1.Rows(i).Cells(4).Value
                                strThickness = DataGridView1.Rows(i).Cells(5).Value
                                ' For example, thickness "2 mm" becomes "2mm" with suffix naming
                                ' and "2" without, cut at the last space.
                                If My.Settings.UseSuffixFilenaming = True Then
                                    strThickness = Replace(strThickness, " ", "")
                                Else
                                    strThickness = strThickness.Substring(0, strThickness.LastIndexOf(" "))
                                End If

                                ' Material and thickness subfolders replace strNachname only when
                                ' not merging, so merged runs keep every part in one folder.
                                If My.Settings.FolderStructurePDF1 = True And oMerge = False Then
                                    strNachname = CreateFolderStructure(strMaterial, strThickness, oCustomDescription, strStock, strNachname, My.Settings.TopFolder, My.Settings.SubFolder) & "\"
                                End If
                            Else
                                QTY = DataGridView1.Rows(i).Cells(5).Value
                                If My.Settings.FolderStructurePDF2 = True And oMerge = False Then
                                    strNachname = CreateFolderStructure(strMaterial, strThickness, oCustomDescription, strStock, strNachname, My.Settings.TopFolder2, My.Settings.SubFolder2) & "\"
                                End If
                            End If

                            ' Without merging, the front-sheet setting saves each part as a
                            ' "~"-prefixed intermediate that the ElseIf branch at the end combines
                            ' with the front file.
                            If My.Settings.PDFMergeFrontSheet = True And oMerge = False Then
                                If itextExist Then
                                    Dateiname = strNachname & "~" & System.IO.Path.GetFileNameWithoutExtension(oPartFile) & ".pdf"
                                    oDataMediumPDF.FileName = strNachname & "~" & System.IO.Path.GetFileNameWithoutExtension(oPartFile) & ".pdf"
                                End If
                            Else
                                Dateiname = strNachname & System.IO.Path.GetFileNameWithoutExtension(oPartFile) & PdfNameSuffix & ".pdf"
                                oDataMediumPDF.FileName = Dateiname
                            End If

                            ' The entry "path;quantity" is stored once per file and applied only
                            ' after all drawings are exported.
                            If My.Settings.PrintQTYtoPDF = True Then
                                Dim QTYName As String = Dateiname & ";" & QTY
                                If pdfQTYlist.Contains(QTYName) = False Then
                                    pdfQTYlist.Add(QTYName)
                                End If
                            End If

                            PDFAddIn.SaveCopyAs(oDrawDoc, trPDF, oOptionsPdf, oDataMediumPDF)

                            oDrawDoc.Close(True)

                            ' Each PDF path enters PDFlist once and only when a name was set, so
                            ' duplicates are not merged twice.
                            If itextExist Then
                                If Not Dateiname = String.Empty Then
                                    If PDFlist.Contains(Dateiname) = False Then
                                        PDFlist.Add(Dateiname)

                                        If My.Settings.PDFPlotStamp = True Then

                                            Dim PdfStampName As String = String.Empty
                                            ' Stamping writes a copy with a "Temp_" prefix,
                                            ' deletes the original and renames the copy back by
                                            ' removing those 5 characters. For example, "~P1.pdf"
                                            ' becomes "Temp_~P1.pdf", then "~P1.pdf" again, so the
                                            ' paths in PDFlist and pdfQTYlist stay valid. If
                                            ' stamping returns False, the unstamped file is kept.
                                            Dim TmpFilename As String = strNachname & "Temp_" & System.IO.Path.GetFileNameWithoutExtension(Dateiname) & ".pdf"
                                            If AddWatermarkText(Dateiname, TmpFilename, strStatus, Nothing, 48, Nothing, 0.3, 45) = True Then
                                                System.IO.File.Delete(Dateiname)
                                                Dateiname = System.IO.Path.GetFileName(TmpFilename)
                                                Dateiname = Dateiname.Remove(0, 5)
                                                Dateiname = System.IO.Path.GetDirectoryName(TmpFilename) & "\" & Dateiname
                                                System.IO.File.Move(TmpFilename, Dateiname)
                                            End If
                                        End If

                                        ' The status shows how many PDFs have been collected so
                                        ' far against all grid rows.
                                        TSFileStatusExport.Text = PDFlist.Count & "/" & DataGridView1.RowCount & " " & lng("Files")
                                    End If
                                End If
                            End If

                            ' Counted and stepped for every drawing that was opened and exported.
                            FileCount += 1
                            TSProgressBar1.PerformStep()

                        End If
                    End If
                Next
            End If
        Next
        ' Stays empty when itextExist is False or no merge branch runs.
        MergeResult = String.Empty
        If itextExist = True Then
            ' Each listed PDF gets its quantity ("path;quantity") before any merge.
            For Each sQtyFile As String In pdfQTYlist
                AddQtyText(sQtyFile)
            Next
            ' pdfQTYlist is cleared here so that the next call starts without stale entries.
            pdfQTYlist.Clear()
            If oMerge = True Then

                ' Add Front Sheet
                If My.Settings.PDFMergeFrontSheet = True Then PDFlist.Insert(0, My.Settings.PDFFrontFile)

                ' With the front sheet, the front file sits at index 0 ahead of all part PDFs.
                Dim pdfFile() As String = PDFlist.ToArray(GetType(String))
                ' Written as "Tamp_" plus the active document's name in the folder last held by
                ' strNachname. For example, active document "Job" gives "Tamp_Job.pdf", which is
                ' later renamed to "Job.pdf".
                Dim mergeFile As String = strNachname & "Tamp_" & System.IO.Path.GetFileNameWithoutExtension(oTSFullFileName) & ".pdf"

                If MergePdfFiles(pdfFile, mergeFile) Then
                    If oDelMerge = True Then
                        ' Delete Tempfiles
                        If My.Settings.PDFMergeFrontSheet = True Then
                            ' Starting at 1 keeps the front sheet file while deleting every part
                            ' PDF.
                            For i As Integer = 1 To pdfFile.Length - 1
                                System.IO.File.Delete(pdfFile(i))
                            Next
                        Else
                            For i As Integer = 0 To pdfFile.Length - 1
                                System.IO.File.Delete(pdfFile(i))
                            Next
                        End If
                    End If
                    ' Removing 5 characters drops the "Tamp_" prefix to get the final name.
                    Dim strFinalFileName As String = System.IO.Path.GetFileName(mergeFile)
                    strFinalFileName = strFinalFileName.Remove(0, 5)
                    strFinalFileName = System.IO.Path.GetDirectoryName(mergeFile) & "\" & strFinalFileName
                    ' The PDF of an earlier run is replaced.
                    If System.IO.File.Exists(strFinalFileName) Then System.IO.File.Delete(strFinalFileName)
                    System.IO.File.Move(mergeFile, strFinalFileName)
                    MergeResult = "Files successfully merged."
                Else
                    MergeResult = "Files did not merged successfully"
                End If

            ElseIf My.Settings.PDFMergeFrontSheet = True Then
                For Each Dateiname In PDFlist
                    Dim pdfFilesToMerge() As String = {My.Settings.PDFFrontFile, Dateiname}
                    ' The leading "~" added for front-sheet intermediates is dropped with
                    ' Remove(0, 1). For example, "~P1.pdf" merges into "Tamp_P1.pdf" beside it,
                    ' which is then renamed to "P1.pdf". MergeResult only reflects the last part
                    ' in the list.
                    Dim mergeFile As String = System.IO.Path.GetDirectoryName(Dateiname) & "\" & "Tamp_" & System.IO.Path.GetFileNameWithoutExtension(Dateiname).Remove(0, 1) & ".pdf"
                    If MergePdfFiles(pdfFilesToMerge, mergeFile) Then
                        If oDelMerge = True Then
                            System.IO.File.Delete(Dateiname)
                        End If
                        Dim strFinalFileName As String = System.IO.Path.GetFileName(mergeFile)
                        strFinalFileName = strFinalFileName.Remove(0, 5)
                        strFinalFileName = System.IO.Path.GetDirectoryName(mergeFile) & "\" & strFinalFileName
                        If System.IO.File.Exists(strFinalFileName) Then System.IO.File.Delete(strFinalFileName)
                        System.IO.File.Move(mergeFile, strFinalFileName)
                        MergeResult = "Files successfully merged."
                    Else
                        MergeResult = "Files did not merged successfully"
                    End If
                Next
            End If
        End If

        ' FileCount includes PDFs exported before a failed merge, since merging never changes it.
        Return New Tuple(Of String, Integer)(MergeResult, FileCount)

    End Function
End Class
