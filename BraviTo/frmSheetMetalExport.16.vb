' Extends the sheet-metal export form with menu handlers, batch routines for Inventor documents
' and PDF helpers built on iTextSharp. The batch routines read DataGridView1, where column 0 holds
' a file name and column 1 a check flag, and match those rows against Inventor documents or files
' on disk. Each batch routine takes a change flag. With False it only collects the names of the
' affected files; with True it also edits, saves or checks them in. These routines share
' intMaxExportCount, which each resets to zero and raises per changed file, as well as
' TSProgressBar1 and lblProgressExport. The PDF helpers merge several PDFs into one, stamp a
' translucent watermark, or print a quantity on the first page.
Imports iTextSharp.text.pdf
Imports System.IO
Imports iTextSharp.text
Imports System.ComponentModel
Partial Public Class frmSheetMetalExport
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Runs a two-pass check-in. The first call, with change False, only lists the drawings that
    ''' would be checked in. The user confirms that list in frmParameterStatus. Only after OK is the
    ''' same routine called again with change True to do the work.
    ''' </summary>
    Private Sub tsmAddToVault_Click(sender As Object, e As EventArgs) Handles tsmAddToVault.Click
        Dim sHeader As String = "Add Drawings to Vault"
        Dim sTitle As String = "Check in"
        Dim changeVault As Boolean = False
        Dim vList() As String
        ' If IV.Documents holds any document, drawings are found through the part list; otherwise
        ' they are found from the folder paths stored in the grid.
        If IV.Documents.Count > 0 Then
            vList = AddToVault(changeVault)
        Else
            vList = AddToVaultFromFolder(changeVault)
        End If
        Dim f As New frmParameterStatus(vList, sHeader, sTitle)
        If f.ShowDialog = System.Windows.Forms.DialogResult.OK Then
            changeVault = True
            If IV.Documents.Count > 0 Then
                AddToVault(changeVault)
            Else
                AddToVaultFromFolder(changeVault)
            End If
            With TSProgressBar1
                .Minimum = 0
                ' The bar's range is the number of files listed in the first pass, with one step
                ' per file.
                .Maximum = vList.Length
                .Step = 1
            End With
        End If
        ' The progress display is reset whether or not the dialog was confirmed.
        TSProgressBar1.Value = 0
        lblProgressExport.Visible = False
    End Sub
    ''' <summary>
    ''' Lets the user pick a drawings folder and rebuilds the grid from that folder's contents.
    ''' </summary>
    Private Sub tsmImportDrawings_Click(sender As Object, e As EventArgs) Handles tsmImportDrawings.Click
        With fdbFlatPatternExport
            .Description = "Select folder with drawings"
            .ShowNewFolderButton = False
            .RootFolder = System.Environment.SpecialFolder.Desktop
            .ShowDialog()
            ' In VB, comparing a String with Nothing treats Nothing as an empty string. So a
            ' cancelled dialog that leaves SelectedPath empty skips the import.
            If .SelectedPath <> Nothing Then
                ' Clearing the columns also clears all rows before a new import fills the grid. The
                ' current cell is left first, as the filter rebuild does.
                DataGridView1.CurrentCell = Nothing
                DataGridView1.ColumnCount = 0
                ImportDrawings(.SelectedPath)
            End If
        End With
    End Sub
    ''' <summary>
    ''' Same flow as the drawing import, but fills the grid from a folder of parts.
    ''' </summary>
    Private Sub tsmImportParts_Click(sender As Object, e As EventArgs) Handles tsmImportParts.Click
        With fdbFlatPatternExport
            .Description = "Select folder with parts"
            .ShowNewFolderButton = False
            .RootFolder = System.Environment.SpecialFolder.Desktop
            .ShowDialog()
            If .SelectedPath <> Nothing Then
                DataGridView1.CurrentCell = Nothing
                DataGridView1.ColumnCount = 0
                ImportParts(.SelectedPath)
            End If
        End With
    End Sub
    ''' <summary>
    ''' Collects, and with change True applies, parameter updates for sheet-metal parts. A part as
    ''' the active edit document is handled alone. Anything else is read as an assembly, and its
    ''' referenced parts are matched to checked grid rows. For parts in an assembly, a part without
    ''' a flat pattern is unfolded first, and its status icon (column 9) and dimensions (column 7)
    ''' are refreshed. Returns the sorted file names, or Nothing when CountItems stops the run.
    ''' </summary>
    Function UpdateParams(change As Boolean)
        Dim pCount As Integer = 0
        Dim oDocument As Inventor.Document
        Dim bNested As Boolean = True
        Dim uFile As New ArrayList()
        uFile.Clear()
        intMaxExportCount = 0
        If IV.ActiveEditDocument.DocumentType = Inventor.DocumentTypeEnum.kPartDocumentObject Then
            oDocument = IV.ActiveEditDocument
            ' DirectCast throws InvalidCastException if the part's definition is not sheet metal.
            ' So this branch assumes a sheet-metal part.
            If DirectCast(DirectCast(oDocument, Inventor.PartDocument).ComponentDefinition, Inventor.SheetMetalComponentDefinition).HasFlatPattern Then
                Parameter.CreateParams(oDocument, bNested, change)
                ' A part counts as needing an update when the four parameter counts from
                ' CreateParams add up to more than zero. For example, 2 length and 1 thickness
                ' parameter give 3, so the part is listed.
                pCount = Parameter.ParamsCountL + Parameter.ParamsCountW + Parameter.ParamsCountT + Parameter.ParamsCountP
                If pCount > 0 Then
                    uFile.Add(Path.GetFileName(oDocument.FullFileName))
                    If change = True Then
                        intMaxExportCount += 1
                        ' When CountItems reports true for the running count, the routine returns
                        ' Nothing at once instead of a list. Files already saved in this run stay
                        ' saved.
                        If CountItems(intMaxExportCount) Then Return Nothing
                        oDocument.Update()
                        oDocument.Save()
                    End If
                End If
            End If
        Else
            ' Any active edit document that is not a part is cast to AssemblyDocument. DirectCast
            ' throws for other document types.
            Dim oReferencedDocuments As Inventor.DocumentsEnumerator = DirectCast(IV.ActiveEditDocument, Inventor.AssemblyDocument).AllReferencedDocuments
            For Each oDocument In oReferencedDocuments
                ' Only referenced documents with this exact sub-type ID are processed; all others
                ' are skipped.
                If oDocument.DocumentSubType.DocumentSubTypeID = "{9C464203-9BAE-11D3-8BAD-0060B0CE6BB4}" Then
                    Dim partDoc As Inventor.PartDocument = oDocument
                    Dim sFullFilename As String = oDocument.FullFileName
                    ' Every grid row is compared with each document by base name without
                    ' extension. If several rows share a base name, each of them is processed.
                    For i As Integer = 0 To DataGridView1.RowCount - 1
                        If DataGridView1.Rows(i).Cells(0).Value = Path.GetFileNameWithoutExtension(sFullFilename) Then
                            If DataGridView1.Rows(i).Cells(1).Value = True Then
                                Dim CompDef As Inventor.SheetMetalComponentDefinition = DirectCast(partDoc.ComponentDefinition, Inventor.SheetMetalComponentDefinition)
                                ' A part without a flat pattern is listed even in the dry run.
                                ' With change True, it is unfolded, updated, taken out of
                                ' flat-pattern edit and saved.
                                If CompDef.HasFlatPattern = False Then
                                    uFile.Add(Path.GetFileName(sFullFilename))
                                    If change = True Then
                                        Try
                                            CompDef.Unfold()
                                            oDocument.Update2(True)
                                            CompDef.FlatPattern.ExitEdit()
                                            oDocument.Save()
                                            ' If IsFlat reports true, the row is settled here. A
                                            ' column-9 tag of "100" keeps the warning icon and the
                                            ' row checked; any other tag unchecks the row.
                                            ' Continue For then moves to the next grid row and
                                            ' skips the parameter step below.
                                            If IsFlat(i, oDocument) Then
                                                Dim sCellTag As String = DataGridView1.Item(9, i).Tag
                                                If sCellTag = "100" Then
                                                    DataGridView1.Rows(i).Cells(9).Value = My.Resources.Warning.ToBitmap
                                                    DataGridView1.Rows(i).Cells(1).Value = True
                                                Else
                                                    DataGridView1.Rows(i).Cells(9).Value = My.Resources.Uncheck.ToBitmap
                                                    DataGridView1.Rows(i).Cells(1).Value = False
                                                End If
                                                Continue For
                                            End If
                                            ' Marks the unfold as successful. The first entry
                                            ' returned by UpdateDimensions becomes the row's
                                            ' column-7 value.
                                            DataGridView1.Rows(i).Cells(9).Value = imgCheck2.ToBitmap
                                            Dim aDimensions() As String
                                            aDimensions = UpdateDimensions(sFullFilename, partDoc, CompDef)
                                            Me.DataGridView1.Item(7, i).Value = aDimensions(0)
                                        Catch ex As Exception
                                            ' Any failure while unfolding only sets the warning
                                            ' icon. The flat-pattern check below still runs for
                                            ' this row.
                                            DataGridView1.Rows(i).Cells(9).Value = My.Resources.Warning.ToBitmap
                                        End Try
                                    End If
                                End If
                                ' HasFlatPattern is read again here, so a part unfolded just above
                                ' goes on to parameter creation in the same pass.
                                If CompDef.HasFlatPattern = True Then
                                    Try
                                        Parameter.CreateParams(oDocument, bNested, change)
                                    Catch ex As Exception
                                        ' If CreateParams throws, this row is skipped and the loop
                                        ' moves to the next row.
                                        Continue For
                                    End Try
                                    pCount = Parameter.ParamsCountL + Parameter.ParamsCountW + Parameter.ParamsCountT + Parameter.ParamsCountP
                                    If pCount > 0 Then
                                        uFile.Add(Path.GetFileName(sFullFilename))
                                        If change = True Then
                                            intMaxExportCount += 1
                                            If CountItems(intMaxExportCount) Then Return Nothing
                                            oDocument.Update()
                                            oDocument.Save()
                                            TSProgressBar1.PerformStep()
                                            lblProgressExport.Visible = True
                                            ' The label shows the drive root, then "....", then
                                            ' the file name. For example, C:\Jobs\A\p.ipt is shown
                                            ' as "C:\....\p.ipt".
                                            lblProgressExport.Text = "Processing Part  " & Path.GetPathRoot(sFullFilename) & "...." & "\" & Path.GetFileName(sFullFilename)
                                            lblProgressExport.Refresh()

                                        End If
                                    End If
                                End If
                            End If
                        End If
                    Next
                End If
            Next
        End If
        ' Names are sorted with the default comparer. They are returned as a String array through
        ' ArrayList.ToArray(Type).
        uFile.Sort()
        Return uFile.ToArray(GetType(String))
    End Function
    ''' <summary>
    ''' Lists checked parts whose display name or "Part Number" property differs from the file's
    ''' base name. With change True, both are set to the base name and the part is saved. For
    ''' example, Bracket_01.ipt with part number BR-1 is listed and renumbered to Bracket_01.
    ''' </summary>
    Function UpdatePartNumber(change As Boolean)
        Dim PartDoc As Inventor.Document
        Dim oReferencedDocuments As Inventor.DocumentsEnumerator
        oReferencedDocuments = DirectCast(IV.ActiveEditDocument, Inventor.AssemblyDocument).AllReferencedDocuments
        Dim uFile As New ArrayList()
        uFile.Clear()
        intMaxExportCount = 0
        For Each PartDoc In oReferencedDocuments
            Dim sFullFilename As String = PartDoc.FullFileName
            For i As Integer = 0 To DataGridView1.RowCount - 1
                If DataGridView1.Rows(i).Cells(0).Value = Path.GetFileNameWithoutExtension(sFullFilename) Then
                    If DataGridView1.Rows(i).Cells(1).Value = True Then
                        ' Files whose path contains a library name are skipped for this row.
                        If isLibraryFile(sFullFilename) Then Continue For
                        Try
                            Dim sFileBaseName As String = Path.GetFileNameWithoutExtension(sFullFilename)
                            Dim sDisplayName As String = PartDoc.DisplayName
                            Dim sPartNumber As String = PartDoc.PropertySets.Item("{32853F0F-3444-11D1-9E93-0060B03C1CA6}").Item("Part Number").Value.ToString
                            ' And is not short-circuiting, so both comparisons always run. The
                            ' file is listed if either value differs from the base name.
                            If Not ((sFileBaseName = sDisplayName) And (sFileBaseName = sPartNumber)) Then
                                uFile.Add(Path.GetFileName(sFullFilename))
                                If change = True Then
                                    intMaxExportCount += 1
                                    If CountItems(intMaxExportCount) Then Return Nothing
                                    PartDoc.DisplayName = Path.GetFileNameWithoutExtension(sFullFilename)
                                    PartDoc.PropertySets.Item("{32853F0F-3444-11D1-9E93-0060B03C1CA6}").Item("Part Number").Value = Path.GetFileNameWithoutExtension(sFullFilename)
                                    PartDoc.Update()
                                    PartDoc.Save()
                                    TSProgressBar1.PerformStep()
                                    lblProgressExport.Visible = True
                                    lblProgressExport.Text = "File " & Path.GetPathRoot(sFullFilename) & "...." & "\" & Path.GetFileName(sFullFilename)
                                    lblProgressExport.Refresh()
                                End If
                            End If
                        Catch ex As Exception
                        End Try
                    End If
                End If
            Next
        Next
        uFile.Sort()
        Return uFile.ToArray(GetType(String))
    End Function
    ''' <summary>
    ''' Lists checked part documents whose length units differ from oUnits. With change True, it
    ''' sets those units, fixes the length display precision at three decimals, then updates and
    ''' saves each part.
    ''' </summary>
    Function UpdateUnits(change As Boolean, oUnits As Inventor.UnitsTypeEnum)
        Dim UnitsOfMeasure As Inventor.UnitsOfMeasure
        Dim PartDoc As Inventor.Document
        Dim oReferencedDocuments As Inventor.DocumentsEnumerator
        oReferencedDocuments = DirectCast(IV.ActiveEditDocument, Inventor.AssemblyDocument).AllReferencedDocuments
        Dim uFile As New ArrayList()
        uFile.Clear()
        intMaxExportCount = 0
        For Each PartDoc In oReferencedDocuments
            If PartDoc.DocumentType = Inventor.DocumentTypeEnum.kPartDocumentObject Then
                Dim sFullFilename As String = PartDoc.FullFileName
                For i As Integer = 0 To DataGridView1.RowCount - 1
                    If DataGridView1.Rows(i).Cells(0).Value = Path.GetFileNameWithoutExtension(sFullFilename) Then
                        If DataGridView1.Rows(i).Cells(1).Value = True Then
                            UnitsOfMeasure = PartDoc.UnitsOfMeasure
                            Dim LengthUnit As Inventor.UnitsTypeEnum = UnitsOfMeasure.LengthUnits
                            If UnitsOfMeasure.LengthUnits <> oUnits Then
                                uFile.Add(Path.GetFileName(sFullFilename))
                                If change = True Then
                                    intMaxExportCount += 1
                                    If CountItems(intMaxExportCount) Then Return Nothing
                                    UnitsOfMeasure.LengthUnits = oUnits
                                    UnitsOfMeasure.LengthDisplayPrecision = 3
                                    PartDoc.Update()
                                    PartDoc.Save()
                                    TSProgressBar1.PerformStep()
                                    lblProgressExport.Visible = True
                                    lblProgressExport.Text = "File " & Path.GetPathRoot(sFullFilename) & "...." & "\" & Path.GetFileName(sFullFilename)
                                    lblProgressExport.Refresh()
                                End If
                            End If
                        End If
                    End If
                Next
            End If
        Next
        uFile.Sort()
        Return uFile.ToArray(GetType(String))
    End Function
    ''' <summary>
    ''' For each checked row, finds the matching full paths in AllPartsList. It then looks for a
    ''' drawing with the same base name in the same folder; an .idw is used in preference to a .dwg.
    ''' For example, C:\Parts\A.ipt leads to C:\Parts\A.idw, or else C:\Parts\A.dwg. Files with the
    ''' ReadOnly attribute are neither listed nor checked in.
    ''' </summary>
    Function AddToVault(change As Boolean)
        Dim sPartFile As Object
        Dim oReferencedDocuments As Inventor.DocumentsEnumerator
        If TypeOf IV.ActiveDocument Is Inventor.AssemblyDocument Then oReferencedDocuments = DirectCast(IV.ActiveDocument, Inventor.AssemblyDocument).AllReferencedDocuments
        Dim Vault As New ArrayList()
        Vault.Clear()
        intMaxExportCount = 0
        For i As Integer = 0 To DataGridView1.RowCount - 1
            If DataGridView1.Rows(i).Cells(1).Value = True Then
                For Each sPartFile In AllPartsList
                    If Path.GetFileNameWithoutExtension(sPartFile) = DataGridView1.Rows(i).Cells(0).Value Then
                        Dim OpenDoc As Inventor.Document = IV.Documents.ItemByName(sPartFile)
                        Dim sPath_idw As String = Path.GetDirectoryName(sPartFile) & "\" & Path.GetFileNameWithoutExtension(sPartFile) & ".idw"
                        Dim sPath_dwg As String = Path.GetDirectoryName(sPartFile) & "\" & Path.GetFileNameWithoutExtension(sPartFile) & ".dwg"
                        If File.Exists(sPath_idw) Then
                            Dim attr As FileAttribute = FileSystem.GetAttr(sPath_idw)
                            ' Tests the ReadOnly bit of the attribute mask. Other attribute bits
                            ' do not affect the result.
                            If (attr And FileAttribute.ReadOnly) <> FileAttribute.ReadOnly Then
                                Vault.Add(Path.GetFileName(sPath_idw))
                                If change = True Then
                                    intMaxExportCount += 1
                                    If CountItems(intMaxExportCount) Then Return Nothing
                                    Dim idwDoc As Inventor.DrawingDocument
                                    idwDoc = IV.Documents.Open(sPath_idw, True)
                                    ' The check-in command is run without a document argument, so
                                    ' the drawing is opened, activated and saved first. It is
                                    ' closed only after the command has been executed.
                                    idwDoc.Activate()
                                    Dim oDrawingDoc As Inventor.DrawingDocument = IV.ActiveDocument
                                    oDrawingDoc.Update()
                                    oDrawingDoc.Save()
                                    IV.CommandManager.ControlDefinitions.Item("VaultCheckinTop").Execute()
                                    oDrawingDoc.Close()
                                End If
                            End If
                        ElseIf File.Exists(sPath_dwg) Then
                            Dim attr As FileAttribute = FileSystem.GetAttr(sPath_dwg)
                            If (attr And FileAttribute.ReadOnly) <> FileAttribute.ReadOnly Then
                                Vault.Add(Path.GetFileName(sPath_dwg))
                                If change = True Then
                                    Dim idwDoc As Inventor.DrawingDocument
                                    idwDoc = IV.Documents.Open(sPath_dwg, True)
                                    idwDoc.Activate()
                                    Dim oDrawingDoc As Inventor.DrawingDocument = IV.ActiveDocument
                                    oDrawingDoc.Save()
                                    IV.CommandManager.ControlDefinitions.Item("VaultCheckinTop").Execute2(True)
                                    oDrawingDoc.Close()
                                End If
                            End If
                        End If
                    End If
                Next
            End If
        Next
        Vault.Sort()
        Return Vault.ToArray(GetType(String))
    End Function
    ''' <summary>
    ''' Same read-only filter and check-in sequence as AddToVault. Here the path is built directly
    ''' from the row, by joining the folder in column 2 with the file name in column 0. Rows whose
    ''' file does not exist are skipped.
    ''' </summary>
    Function AddToVaultFromFolder(change As Boolean)
        Dim Vault As New ArrayList()
        Vault.Clear()
        Dim sPath As String = String.Empty
        intMaxExportCount = 0
        For i As Integer = 0 To DataGridView1.RowCount - 1
            If DataGridView1.Rows(i).Cells(1).Value = True Then
                sPath = DataGridView1.Rows(i).Cells(2).Value & "\" & DataGridView1.Rows(i).Cells(0).Value
                If File.Exists(sPath) Then
                    Dim attr As FileAttribute = FileSystem.GetAttr(sPath)
                    If (attr And FileAttribute.ReadOnly) <> FileAttribute.ReadOnly Then
                        Vault.Add(Path.GetFileName(sPath))
                        If change = True Then
                            intMaxExportCount += 1
                            If CountItems(intMaxExportCount) Then Return Nothing
                            Dim idwDoc As Inventor.DrawingDocument
                            idwDoc = IV.Documents.Open(sPath, True)
                            idwDoc.Activate()
                            Dim oDrawingDoc As Inventor.DrawingDocument = IV.ActiveDocument
                            oDrawingDoc.Save()
                            IV.CommandManager.ControlDefinitions.Item("VaultCheckinTop").Execute()
                            oDrawingDoc.Close()
                        End If
                    End If
                End If
            End If
        Next
        Vault.Sort()
        Return Vault.ToArray(GetType(String))
    End Function
    ''' <summary>
    ''' Gets the project's libraries from FileLocations.Libraries, which fills the count, path and
    ''' name arrays by reference. Returns True when the given path contains any library name as a
    ''' substring. For example, a library named Std matches C:\Work\StdParts\x.ipt. With no
    ''' libraries the result is False.
    ''' </summary>
    Function isLibraryFile(ByVal strBestandsnaam As String) As Boolean
        Dim LibraryName(0) As String
        Dim LibraryPath(0) As String
        Dim Libraries As Inventor.FileLocations = IV.FileLocations
        Dim LibraryCount As Long
        Libraries.Libraries(LibraryCount, LibraryPath, LibraryName)
        isLibraryFile = False
        If LibraryCount > 0 Then
            For LibraryCount = 0 To LibraryCount - 1
                If strBestandsnaam.Contains(LibraryName(LibraryCount)) Then
                    isLibraryFile = True
                End If
            Next
        End If
    End Function
    ''' <summary>
    ''' Merges the given PDFs in order into outputPath and returns True. Fewer than two inputs write
    ''' nothing and return False. The document starts with the size of the first source's first
    ''' page, and each page then takes the size of the page it copies. The first page of every
    ''' source gets a Chapter, numbered from 1, whose title is the file's base name in upper case.
    ''' </summary>
    Function MergePdfFiles(ByVal pdfFiles() As String, ByVal outputPath As String) As Boolean
        Dim result As Boolean = False
        Dim PdfCount As Integer = 0
        Dim PdfIndex As Integer = 0
        Dim SourceFile As String = String.Empty
        Dim Reader As PdfReader = Nothing
        Dim PageCount As Integer = 0
        Dim Document As Document = Nothing
        Dim Writer As PdfWriter = Nothing
        Dim ContentByte As PdfContentByte = Nothing
        Dim ImportedPage As PdfImportedPage = Nothing
        Dim Rotation As Integer = 0
        Dim fileNameFont As iTextSharp.text.Font = FontFactory.GetFont("Helvetica", 8, iTextSharp.text.Font.NORMAL, BaseColor.WHITE)
        Try
            PdfCount = pdfFiles.Length
            If PdfCount > 1 Then
                SourceFile = pdfFiles(PdfIndex)
                Reader = New PdfReader(SourceFile)
                PageCount = Reader.NumberOfPages
                ' The margins are 12 left, 12 right, 6 top and 12 bottom. They apply to the
                ' chapter heading, not to the imported pages, which are placed at absolute
                ' positions.
                Document = New Document(Reader.GetPageSizeWithRotation(1), 12, 12, 6, 12)
                Writer = PdfWriter.GetInstance(Document, New FileStream(outputPath, FileMode.Create))
                With Document
                    .AddAuthor("Matprop Publish Tool")
                    .AddCreationDate()
                    .AddCreator(My.Resources.AppName)
                    .AddSubject("Technical Product Specifications")
                    .AddTitle(Path.GetFileNameWithoutExtension(outputPath))
                    .AddKeywords(Path.GetFileName(outputPath))
                    .Open()
                End With
                ContentByte = Writer.DirectContent
                While PdfIndex < PdfCount
                    Dim i As Integer = 0
                    ' i is raised before use, so pages 1 to PageCount are copied; iText page
                    ' numbers start at 1.
                    While i < PageCount
                        i += 1
                        ' The size must be set before NewPage, because the new page takes the size
                        ' that is current at that moment.
                        Document.SetPageSize(Reader.GetPageSizeWithRotation(i))
                        Document.NewPage()

                        If i = 1 Then
                            Dim paragraph As New Paragraph(Path.GetFileNameWithoutExtension(SourceFile).ToUpper, fileNameFont)
                            Dim ch1 As New Chapter(paragraph, PdfIndex + 1)
                            Document.Add(ch1)
                        End If
                        ImportedPage = Writer.GetImportedPage(Reader, i)
                        Rotation = Reader.GetPageRotation(i)
                        ' AddTemplate maps a point (x, y) to (a·x + c·y + e, b·x + d·y + f). For
                        ' rotation 90 this gives (y, H − x), which turns the imported page back to
                        ' upright within a page of height H. For rotation 270 it gives (W + 60 −
                        ' y, x − 30).
                        If Rotation = 90 Then
                            ContentByte.AddTemplate(ImportedPage, 0, -1.0F, 1.0F, 0, 0, Reader.GetPageSizeWithRotation(i).Height)
                        ElseIf Rotation = 270 Then
                            ContentByte.AddTemplate(ImportedPage, 0, 1.0F, -1.0F, 0, Reader.GetPageSizeWithRotation(i).Width + 60, -30)
                        Else
                            ContentByte.AddTemplate(ImportedPage, 1.0F, 0, 0, 1.0F, 0, 0)
                        End If
                    End While
                    PdfIndex += 1
                    ' The next reader is opened only while sources remain, so PdfIndex never runs
                    ' past the array.
                    If PdfIndex < PdfCount Then
                        SourceFile = pdfFiles(PdfIndex)
                        Reader = New PdfReader(SourceFile)
                        PageCount = Reader.NumberOfPages
                    End If
                End While
                Document.Close()
                result = True
            End If
        Catch ex As Exception
            ' The error is rethrown as a plain Exception that carries only the original message.
            Throw New Exception(ex.Message)
        End Try
        Return result
    End Function
    ''' <summary>
    ''' Writes watermarkText centred on every page of sourceFile and saves the result to outputFile.
    ''' The text is rotated and drawn with the given opacity on the over-content layer, so it sits
    ''' above the existing page content. Returns True once all streams are closed.
    ''' </summary>
    Function AddWatermarkText(ByVal sourceFile As String, ByVal outputFile As String, ByVal watermarkText As String,
             Optional ByVal watermarkFont As BaseFont = Nothing, Optional ByVal watermarkFontSize As Single = 48,
             Optional ByVal watermarkFontColor As BaseColor = Nothing, Optional ByVal watermarkFontOpacity As Single = 0.3F,
             Optional ByVal watermarkRotation As Single = 45.0F)
        Dim result As Boolean = False
        Dim pdfReader As PdfReader = Nothing
        Dim pdfStamper As PdfStamper = Nothing
        Dim pdfGState As PdfGState = Nothing
        Dim pdfPageSize As iTextSharp.text.Rectangle = Nothing

        Try
            pdfReader = New PdfReader(sourceFile)
            ' iTextSharp.LGPLv2.Core's stamper leaves its stream open: it is closed below.
            Dim pdfStream As New FileStream(outputFile, FileMode.Create)
            pdfStamper = New PdfStamper(pdfReader, pdfStream)

            If watermarkFont Is Nothing Then
                ' If no font is given, Helvetica with CP1252 encoding is used without embedding.
                ' If no colour is given, blue is used.
                watermarkFont = BaseFont.CreateFont(BaseFont.HELVETICA, BaseFont.CP1252, BaseFont.NOT_EMBEDDED)
            End If
            If watermarkFontColor Is Nothing Then
                watermarkFontColor = BaseColor.BLUE
            End If

            'transparency
            pdfGState = New PdfGState()
            ' One graphics state sets the same opacity for fill and stroke and is reused on every
            ' page.
            pdfGState.FillOpacity = watermarkFontOpacity
            pdfGState.StrokeOpacity = watermarkFontOpacity
            For i As Integer = 1 To pdfReader.NumberOfPages
                pdfPageSize = pdfReader.GetPageSizeWithRotation(i)
                ' The font size passed in is replaced on each page by the page width divided by
                ' 12, rounded. For example, a width of 595 points gives 49.58, which rounds to 50.
                watermarkFontSize = Math.Round(pdfPageSize.Width / 12)

                Dim pdfContentByte As PdfContentByte = pdfStamper.GetOverContent(i)
                ' SaveState and RestoreState keep the opacity and fill colour confined to the
                ' watermark text.
                pdfContentByte.SaveState()
                pdfContentByte.SetGState(pdfGState)
                pdfContentByte.SetColorFill(watermarkFontColor)
                pdfContentByte.BeginText()
                pdfContentByte.SetFontAndSize(watermarkFont, watermarkFontSize)
                pdfContentByte.SetTextMatrix(30, 30)
                pdfContentByte.ShowTextAligned(Element.ALIGN_CENTER, watermarkText, pdfPageSize.Width / 2, pdfPageSize.Height / 2, watermarkRotation)
                pdfContentByte.EndText()
                pdfContentByte.RestoreState()
            Next
            pdfStamper.Close()
            pdfStream.Close()
            pdfReader.Close()
            result = True
        Catch ex As Exception
            ' Throw ex rethrows the same exception object, but its stack trace restarts here.
            Throw ex
        End Try

        Return result
    End Function
    ''' <summary>
    ''' ofile must be a PDF path and a quantity joined by ";", such as C:\out\A.pdf;3. Without a
    ''' ";", the read of sFile(1) throws. The quantity text ("3x") is drawn right-aligned and page 1
    ''' is copied into a temporary file ending in _C.pdf, which then replaces the input. Only the
    ''' first page is kept.
    ''' </summary>
    Function AddQtyText(ofile As String) As Boolean
        Dim sFile() As String = ofile.Split(";")
        Dim PdfInFile As String = sFile(0)
        Dim sQty As String = sFile(1) & "x"
        Dim PdfOutFile As String = Path.GetDirectoryName(PdfInFile) & "\" & Path.GetFileNameWithoutExtension(PdfInFile) & "_C.pdf"
        Dim fontSize As Integer = My.Settings.QTYtextHeight
        Dim posX As Integer = My.Settings.QTYtextPosX
        Dim posY As Integer = My.Settings.QTYtextPosY

        Dim reader As PdfReader = New PdfReader(PdfInFile)
        Dim size As iTextSharp.text.Rectangle = reader.GetPageSizeWithRotation(1)
        Dim document As New Document(size)
        Dim fs As New FileStream(PdfOutFile, FileMode.Create, FileAccess.Write)
        Dim writer As PdfWriter = PdfWriter.GetInstance(document, fs)

        document.Open()
        Dim cb As PdfContentByte = writer.DirectContent

        ' select the font properties
        Dim bf As BaseFont = BaseFont.CreateFont(BaseFont.HELVETICA, BaseFont.CP1250, BaseFont.NOT_EMBEDDED)
        cb.SetColorFill(BaseColor.BLACK)
        cb.SetFontAndSize(bf, fontSize)

        cb.BeginText()
        ' The text's right edge sits posX points in from the right edge of the page, and its
        ' baseline sits posY points up from the bottom. For example, with a width of 842 and posX
        ' of 20, the text ends at x = 822.
        cb.ShowTextAligned(PdfContentByte.ALIGN_RIGHT, sQty, size.Width - posX, posY, 0)
        cb.EndText()

        Dim page As PdfImportedPage = writer.GetImportedPage(reader, 1)
        cb.AddTemplate(page, 0, 0)
        document.Close()
        fs.Close()
        writer.Close()
        reader.Close()

        Try
            ' Returns False only if replacing the input or deleting the temporary file fails.
            ' Errors while building the PDF are not caught here.
            File.Copy(PdfOutFile, PdfInFile, True)
            File.Delete(PdfOutFile)
            AddQtyText = True
        Catch ex As Exception
            AddQtyText = False
        End Try
    End Function
    ''' <summary>
    ''' Counts the rows whose column-1 value converts to True, giving the number of checked rows.
    ''' </summary>
    Function CountCheckBoxes()
        Dim iChecked As Integer = 0
        For i As Integer = 0 To DataGridView1.RowCount - 1
            If DataGridView1.Rows(i).Cells(1).Value Then
                iChecked += 1
            End If
        Next
        Return iChecked
    End Function

End Class
