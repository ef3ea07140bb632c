' Syncs a grid of parts with Inventor documents and drives the export menus. Checked rows in
' DataGridView1 are matched to part files by base name, either through AllPartsList or the active
' assembly's referenced documents. Their line flags, quantities and cutting-file names are then
' written to document properties, each write falling back from setting an existing property to
' adding a new one. Part-filter menu items save their checked state to My.Settings and then call
' SelectFilter to refresh the grid. A drop-down is built from Excel templates in the project, and
' each template runs its own list writer.
Imports System.IO
Imports System.Reflection
Imports System.Runtime.InteropServices
Imports Inventor
Imports Microsoft.VisualBasic.FileIO
Imports Microsoft.Win32

Partial Public Class frmSheetMetalExport
    Inherits System.Windows.Forms.Form


#Region "Line Settings"

    ''' <summary>
    ''' Walks every grid row whose column 1 checkbox is set and finds the file in AllPartsList whose
    ''' base name equals column 0. It opens that file, writes the line flags from columns 11 to 13
    ''' for each enabled column menu, and closes it. An empty grid gives a bound of -1, so the loop
    ''' never runs.
    ''' </summary>
    Private Sub tsmiSaveLineSettings_Click(sender As Object, e As EventArgs) Handles tsmiSaveLineSettings.Click
        Dim intCount As Integer = DataGridView1.RowCount - 1
        For i As Integer = 0 To intCount
            If DataGridView1.Rows(i).Cells(1).Value = True Then
                For Each sAItem In AllPartsList
                    Select Case IO.Path.GetFileNameWithoutExtension(sAItem)
                        Case DataGridView1.Rows(i).Cells(0).Value
                            ' The second argument False opens the part without a visible window,
                            ' so a whole batch runs without opening views.
                            Dim oDocLines As PartDocument _
                                = DirectCast(IV.Documents.Open(sAItem, False), PartDocument)
                            If tsmiBendColumn.Checked Then SaveLineSettings(oDocLines, DataGridView1.Rows(i).Cells(11).Value, "Bendlines")
                            If tsmiFeatColumn.Checked Then SaveLineSettings(oDocLines, DataGridView1.Rows(i).Cells(12).Value, "Featurelines")
                            If tsmiPolyLineColumn.Checked Then SaveLineSettings(oDocLines, DataGridView1.Rows(i).Cells(13).Value, "Polylines")
                            oDocLines.Close(False)
                            ' Only the first path with a matching base name is used, so a second
                            ' file with the same base name elsewhere is never touched.
                            Exit For
                    End Select
                Next
            End If
        Next
    End Sub

    ''' <summary>
    ''' Stores one boolean under the given name in the property set keyed by the GUID shown. Add is
    ''' tried first; if it throws, for example because the name already exists, the existing
    ''' property's Value is overwritten instead. A failure in the fallback reaches the caller.
    ''' </summary>
    Public Sub SaveLineSettings(oDocLines As Inventor.PartDocument, oVal As Boolean, oPropName As String)
        Try
            oDocLines.PropertySets("{D5CDD505-2E9C-101B-9397-08002B2CF9AE}").Add(oVal,
                                                                                 oPropName,
                                                                                 Missing.Value)
        Catch ex As Exception
            oDocLines.PropertySets("{D5CDD505-2E9C-101B-9397-08002B2CF9AE}").Item(oPropName).
            Value = oVal
        End Try
    End Sub


#End Region

#Region "Qty Field Update"
    ''' <summary>
    ''' Runs UpdateQtyField twice. The first pass with False only collects the files whose quantity
    ''' would change, and frmParameterStatus shows them. Only if the user confirms with OK does a
    ''' second pass with True write and save the values. The progress value and label are reset
    ''' whether or not the user applied.
    ''' </summary>
    Private Sub tsmiQtyField_Click(sender As Object, e As EventArgs) Handles tsmiQtyField.Click
        Dim sLabel As String = "Qty to iProperty: " & My.Settings.QtyPropertyField
        Dim sApply As String = "Apply"
        Dim bApply As Boolean = False
        Dim strList As String() = UpdateQtyField(bApply)
        Dim frmApp As New frmParameterStatus(strList, sLabel, sApply)
        If frmApp.ShowDialog = DialogResult.OK Then
            bApply = True
            UpdateQtyField(bApply)
            TSProgressBar1.Minimum = 0
            TSProgressBar1.Maximum = strList.Length
            TSProgressBar1.Step = 1
        End If
        TSProgressBar1.Value = 0
        lblProgressExport.Visible = False
    End Sub

    ''' <summary>
    ''' Returns a sorted String() of file names whose quantity property differs from the grid or is
    ''' missing. When change is True it also writes the grid value, then updates and saves each
    ''' document. The quantity sits in column 4, or column 5 when oTableLayout is 1.
    ''' intMaxExportCount is reset here and counts writes only in the assembly branch.
    ''' </summary>
    Public Function UpdateQtyField(change As Boolean)
        Dim intQTY As Integer = 4
        If oTableLayout = 1 Then
            intQTY = 5
        End If
        Dim newList As ArrayList = New ArrayList
        newList.Clear()
        intMaxExportCount = 0
        iProps.iProp = My.Settings.QtyPropertyField
        ' sProptype is read from iProps.iProp2 right after iProp is set to the configured field,
        ' and it serves as the property set key for every read and write below.
        Dim sProptype As String = iProps.iProp2
        If IV.ActiveEditDocument.DocumentType = DocumentTypeEnum.kPartDocumentObject Then
            Dim oPartDoc As PartDocument = DirectCast(IV.ActiveEditDocument, PartDocument)
            Dim FullDocName As String = oPartDoc.FullFileName
            Try
                ' A part document is compared only with grid row 0. When reading the property
                ' throws, the catch below treats it as missing, lists the file and, when applying,
                ' adds the property.
                If Not DataGridView1.Rows(0).Cells(intQTY).Value = oPartDoc.PropertySets(sProptype).Item(My.Settings.QtyPropertyField).Value Then
                    newList.Add(IO.Path.GetFileName(FullDocName))
                    If change Then
                        oPartDoc.PropertySets(sProptype).Item(My.Settings.QtyPropertyField).Value =
                        DataGridView1.Rows(0).Cells(intQTY).Value
                        oPartDoc.Update()
                        oPartDoc.Save()
                    End If
                End If
            Catch ex As Exception
                newList.Add(IO.Path.GetFileName(FullDocName))
                If change Then
                    invProperty =
                        oPartDoc.PropertySets(sProptype).Add(
                            DataGridView1.Rows(0).Cells(intQTY).Value,
                            My.Settings.QtyPropertyField, Missing.Value)
                    oPartDoc.Update()
                    oPartDoc.Save()
                End If
            End Try
        Else
            Dim oASMDoc As AssemblyDocument = DirectCast(IV.ActiveEditDocument, AssemblyDocument)
            ' Every referenced document is checked against every checked row with the same base
            ' name. Nothing stops the scan after a match, so two matching rows list the same file
            ' twice and write it twice.
            Dim oDocumentsEnum As DocumentsEnumerator = oASMDoc.AllReferencedDocuments
            Dim oDoc As Document
            For Each oDoc In oDocumentsEnum
                Dim FullDocName As String = oDoc.FullFileName
                For intRow = 0 To DataGridView1.RowCount - 1
                    If DataGridView1.Rows(intRow).Cells(0).Value = IO.Path.GetFileNameWithoutExtension(FullDocName) AndAlso
                        DataGridView1.Rows(intRow).Cells(1).Value = True Then
                        Try
                            If Not DataGridView1.Rows(intRow).Cells(intQTY).Value = oDoc.PropertySets(sProptype).Item(My.Settings.QtyPropertyField).Value Then
                                newList.Add(IO.Path.GetFileName(FullDocName))
                                If change Then
                                    intMaxExportCount += 1
                                    ' When CountItems returns True the function leaves at once and
                                    ' returns Nothing. Files later in the loop are then neither
                                    ' written nor listed.
                                    If CountItems(intMaxExportCount) Then Exit Function
                                    oDoc.PropertySets(sProptype).Item(My.Settings.QtyPropertyField).Value =
                                    DataGridView1.Rows(intRow).Cells(intQTY).Value
                                    oDoc.Update()
                                    oDoc.Save()
                                End If
                            End If
                        Catch ex As Exception
                            newList.Add(IO.Path.GetFileName(FullDocName))
                            If change Then
                                intMaxExportCount += 1
                                If CountItems(intMaxExportCount) Then Exit Function
                                invProperty =
                                    oDoc.PropertySets(sProptype).Add(
                                        DataGridView1.Rows(intRow).Cells(intQTY).Value,
                                        My.Settings.QtyPropertyField, Missing.Value)
                                oDoc.Update()
                                oDoc.Save()
                            End If
                        End Try
                    End If
                Next
            Next
        End If
        ' Sorting gives the confirmation dialog an alphabetical list, and ToArray(GetType(String))
        ' turns the ArrayList into the typed array the function's callers use.
        newList.Sort()
        Return DirectCast(newList.ToArray(GetType(String)), String())
    End Function

#End Region

#Region "Reference Settings"
    ''' <summary>
    ''' The first-level filter items persist their checked state and always refilter with filter 1.
    ''' The matching second-level items below reuse the value currently selected in tsCB0.
    ''' </summary>
    Private Sub tsmiReference_Click(sender As Object, e As EventArgs) Handles tsmiReference.Click
        If tsmiReference.Checked Then
            My.Settings.ReferenceParts = True
        Else
            My.Settings.ReferenceParts = False
        End If
        My.Settings.Save()
        SelectFilter(1, False)
    End Sub

    Private Sub tsmiReference2_Click(sender As Object, e As EventArgs) Handles tsmiReference2.Click
        Dim intFilter As Integer = tsCB0.ComboBox.SelectedValue
        If tsmiReference2.Checked Then
            My.Settings.ReferenceParts2 = True
        Else
            My.Settings.ReferenceParts2 = False
        End If
        My.Settings.Save()
        SelectFilter(intFilter, False)
    End Sub
#End Region

#Region "Inseparable Part Settings"

    Private Sub tsmiInseparable_Click(sender As Object, e As EventArgs) Handles tsmiInseparable.Click
        If tsmiInseparable.Checked Then
            My.Settings.InseparableParts = True
        Else
            My.Settings.InseparableParts = False
        End If
        My.Settings.Save()
        SelectFilter(1, False)
    End Sub

    Private Sub tsmiInseparable2_Click(sender As Object, e As EventArgs) Handles tsmiInseparable2.Click
        Dim intFilter As Integer = tsCB0.ComboBox.SelectedValue
        If tsmiInseparable2.Checked Then
            My.Settings.InseparableParts2 = True
        Else
            My.Settings.InseparableParts2 = False
        End If
        My.Settings.Save()
        SelectFilter(intFilter, False)
    End Sub

#End Region

#Region "Phantom Part Settings"

    Private Sub tsmiPhantom_Click(sender As Object, e As EventArgs) Handles tsmiPhantom.Click
        If tsmiPhantom.Checked Then
            My.Settings.PhantomParts = True
        Else
            My.Settings.PhantomParts = False
        End If
        My.Settings.Save()
        SelectFilter(1, False)
    End Sub

    Private Sub tsmiPhantom2_Click(sender As Object, e As EventArgs) Handles tsmiPhantom2.Click
        Dim intFilter As Integer = tsCB0.ComboBox.SelectedValue
        If tsmiPhantom2.Checked Then
            My.Settings.PhantomParts2 = True
        Else
            My.Settings.PhantomParts2 = False
        End If
        My.Settings.Save()
        SelectFilter(intFilter, False)
    End Sub

#End Region

#Region "Purchased Part Settings"

    ''' <summary>
    ''' Unlike the other filter items, this one stores no setting and only reapplies the current
    ''' tsCB0 filter.
    ''' </summary>
    Private Sub tsmiPurchased2_Click(sender As Object, e As EventArgs) Handles tsmiPurchased2.Click
        Dim intFilter As Integer = tsCB0.ComboBox.SelectedValue
        SelectFilter(intFilter, False)
    End Sub

#End Region

#Region "Excluded Part Settings"

    Private Sub tsmiExcludedParts_Click(sender As Object, e As EventArgs) Handles tsmiExcludedParts.Click
        If tsmiExcludedParts.Checked Then
            My.Settings.ExcludedParts = True
        Else
            My.Settings.ExcludedParts = False
        End If
        My.Settings.Save()
        SelectFilter(1, False)
    End Sub

#End Region

#Region "Export to STL"
    ''' <summary>
    ''' Runs the STL translator add-in looked up by its id. It stops with a message when the add-in
    ''' cannot be found, and it only sets options and saves a copy of IV.ActiveDocument when the
    ''' add-in reports that save-copy-as options are available.
    ''' </summary>
    Public Sub ExportToSTL()
        Dim oTransAddIn As TranslatorAddIn = CType(IV.ApplicationAddIns.ItemById _
            ("{533E9A98-FC3B-11D4-8E7E-0010�41CD80}"), TranslatorAddIn)
        If oTransAddIn Is Nothing Then
            MsgBox("Could not access STL translator.")
            Exit Sub
        End If

        Dim oContext As TranslationContext
        oContext = IV.TransientObjects.CreateTranslationContext
        Dim oOptions As NameValueMap
        oOptions = IV.TransientObjects.CreateNameValueMap
        If oTransAddIn.HasSaveCopyAsOptions(IV.ActiveDocument, oContext, oOptions) Then

            oOptions.Value("ExportUnits") = 5
            oOptions.Value("Resolution") = 1
            oOptions.Value("ExportColor") = False
            oContext.Type = IOMechanismEnum.kFileBrowseIOMechanism

            'Set the destination file name
            Dim oData As DataMedium
            oData = IV.TransientObjects.CreateDataMedium
            oData.FileName = "C:\temp\test2.stl"

            oTransAddIn.SaveCopyAs(IV.ActiveDocument, oContext, oOptions, oData)
        End If
    End Sub
#End Region

#Region "Select All Rows"
    ''' <summary>
    ''' Checked or Indeterminate marks every visible row. Unchecked clears every row, hidden ones
    ''' included, only when CountCheckBoxes equals RowCount. Otherwise it marks the visible rows
    ''' again. For example, with 10 rows a count of 10 clears all of them, while a count of 9 marks
    ''' the visible rows.
    ''' </summary>
    Private Sub tsmSelectAllRows_Click(sender As Object, e As EventArgs) Handles tsmSelectAllRows.Click
        'Check for all calculated - Then select - Now Go ahead. Else see if any selected and then deselect! 
        Dim bAllCalculated As Boolean = False
        If CountCheckBoxes() = DataGridView1.RowCount Then bAllCalculated = True
        If tsmSelectAllRows.CheckState = CheckState.Checked Or
            tsmSelectAllRows.CheckState = CheckState.Indeterminate Then
            Dim intCount As Integer = DataGridView1.RowCount - 1
            For i As Integer = 0 To intCount
                If DataGridView1.Rows(i).Visible Then DataGridView1.Rows(i).Cells(1).Value = True
            Next
        ElseIf tsmSelectAllRows.CheckState = CheckState.Unchecked And bAllCalculated Then
            Dim intCount As Integer = DataGridView1.RowCount - 1
            For i As Integer = 0 To intCount
                DataGridView1.Rows(i).Cells(1).Value = False
            Next
        ElseIf tsmSelectAllRows.CheckState = CheckState.Unchecked And Not bAllCalculated Then
            Dim intCount As Integer = DataGridView1.RowCount - 1
            For i As Integer = 0 To intCount
                If DataGridView1.Rows(i).Visible Then DataGridView1.Rows(i).Cells(1).Value = True
            Next
        End If
    End Sub
#End Region

#Region "Cutting File Link"
    ''' <summary>
    ''' Writes the cutting file name into the configured DXF property and saves the document,
    ''' returning True on both the set and the add path. The name is the base of FilenameExtended
    ''' plus Extensie, so "C:\out\Plate-01.dxf" with ".dxf" becomes "Plate-01.dxf". An exception
    ''' from the add path goes to the caller after the Finally block.
    ''' </summary>
    Public Function CuttingFileLink(oDoc23 As Inventor.Document, Extensie As String, FilenameExtended As String)
        Dim sFilename As String = IO.Path.GetFileNameWithoutExtension(FilenameExtended) & Extensie
        iProps.iProp = My.Settings.DXFPropertyField
        Dim sProptype As String = iProps.iProp2
        ' SilentOperation is switched on for the update and save. The Finally block puts back the
        ' value held in bSilentOperation even when both paths throw.
        IV.SilentOperation = True
        Try
            oDoc23.PropertySets(sProptype).Item(
                My.Settings.DXFPropertyField).Value = sFilename
            oDoc23.Update()
            oDoc23.Save()
            CuttingFileLink = True
        Catch ex As Exception
            invProperty =
                oDoc23.PropertySets(sProptype).Add(
                    sFilename, My.Settings.DXFPropertyField, Missing.Value)
            oDoc23.Update()
            oDoc23.Save()
            CuttingFileLink = True
        Finally
            IV.SilentOperation = bSilentOperation
        End Try
    End Function
#End Region

#Region "PartsList Excel"
    ''' <summary>
    ''' Rebuilds the Excel template list on every click, and clearing it first keeps repeated clicks
    ''' from stacking duplicates. A missing "Matprop" folder or one without .xlsx files disables the
    ''' menu. The folder is built by plain concatenation, so DesignDataPath must already end in a
    ''' path separator.
    ''' </summary>
    Private Sub ToolStripDropDownButton1_Click(sender As Object, e As EventArgs) Handles TSDropDownButton1.Click
        tsmiPartsListExcel.DropDownItems.Clear()
        Try
            Dim di As New IO.DirectoryInfo(oDesignProjectMgr.ActiveDesignProject.DesignDataPath & "Matprop")
            If Not di.Exists Then
                tsmiPartsListExcel.Enabled = False : Exit Sub
            End If
            Dim aryFi As FileInfo() = di.GetFiles("*.xlsx")
            If aryFi.Count < 1 Then
                tsmiPartsListExcel.Enabled = False : Exit Sub
            End If
            For Each sFile In aryFi
                Try
                    ' Removing the last five characters strips ".xlsx", so "Sheet Metal.xlsx"
                    ' becomes the menu text "Sheet Metal" that QuizItem_Click later matches. The
                    ' full template path goes in Tag.
                    Dim QuizItem As New ToolStripMenuItem(sFile.Name.Substring(0, sFile.Name.Length - 5))
                    QuizItem.Tag =
                        oDesignProjectMgr.ActiveDesignProject.DesignDataPath & "Matprop\" & sFile.Name
                    tsmiPartsListExcel.DropDownItems.Add(QuizItem)
                    ' An error on one file skips only that menu item. Any error outside the
                    ' per-file loop leaves the menu as far as it was built.
                    AddHandler QuizItem.Click, AddressOf QuizItem_Click
                Catch ex As Exception

                End Try
            Next
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' The output folder must exist before anything else. The Part Number property of the active
    ''' edit document is then read into strExcel, and the license check follows. The menu text,
    ''' taken from the template file name, picks the writer. Each writer gets the template path from
    ''' Tag and an output path of folder, prefix, part number and ".xlsx", so "D:\Out" with part
    ''' number "A100" gives "D:\Out\PartsList A100.xlsx". A template whose name matches no case does
    ''' nothing.
    ''' </summary>
    Private Sub QuizItem_Click(sender As Object, e As EventArgs)
        Dim sFolderMap As String = cboFlatPatternMap.Text
        If Not CheckIfFolderExist(sFolderMap) Then Exit Sub
        Dim tsmi As ToolStripMenuItem = DirectCast(sender, ToolStripMenuItem)
        Dim strText As String = tsmi.Text
        Dim strSM As String = tsmi.Tag.ToString
        Dim strExcel As String = CType(IV.ActiveEditDocument, Document).PropertySets(
            "{32853F0F-3444-11D1-9E93-0060B03C1CA6}").Item("Part Number").Value
        ' Lite installations stop here, after the folder check and the Part Number read but before
        ' any workbook is written.
        If bSheetMetalLic = False Then
            MessageBox.Show("Export to Excel is not available in the Lite version." & vbNewLine &
                "Buy a license for the full-version.", strAppName, MessageBoxButtons.OK,
                MessageBoxIcon.Warning)
            Exit Sub
        End If
        Select Case strText
            Case "Spuitgietdelen"
                strExcel = sFolderMap & "\PartsList " & strExcel & ".xlsx"
                ExcelSpuitgieten(strSM, strExcel)
            Case "Sheet Metal"
                strExcel = sFolderMap & "\PartsList " & strExcel & ".xlsx"
                ExcelSheetMetal(strSM, strExcel)
            Case "PartsList Sheet Metal ZENVELIN"
                strExcel = sFolderMap & "\PartsList " & strExcel & ".xlsx"
                ExcelSheetMetalZenvelin(strSM, strExcel)
            Case "PartsList ZENVELIN"
                strExcel = sFolderMap & "\PartsList " & strExcel & ".xlsx"
                ExcelZenvelin(strSM, strExcel)
            Case "Plaatwerklijst ISM"
                strExcel = sFolderMap & "\Plaatwerklijst " & strExcel & ".xlsx"
                ExcelSheetMetalISM(strSM, strExcel)
            Case "Onderdelenlijst ISM"
                strExcel = sFolderMap & "\Onderdelenlijst " & strExcel & ".xlsx"
                ExcelOnderdelenISM(strSM, strExcel)
            Case "Sheet Metal Valbelix"
                ' This case reads the document title through kTitleSummaryInformation and appends
                ' " - " plus the title when it is not Nothing. It then writes two workbooks from
                ' the same template with different prefixes, passing 0 for the first and 1 for the
                ' second.
                Dim strDesc As String = CType(IV.ActiveEditDocument, Document).PropertySets(
                    "{F29F85E0-4FF9-1068-AB91-08002B27B3D9}").ItemByPropId(PropertiesForSummaryInformationEnum.kTitleSummaryInformation).Value
                If strDesc IsNot Nothing Then
                    strExcel = strExcel & " - " & strDesc
                End If
                ExcelSheetMetalValbelix(strSM, sFolderMap & "\Lasersnijlijst " & strExcel & ".xlsx", 0)
                ExcelSheetMetalValbelix(strSM, sFolderMap & "\Watersnijlijst " & strExcel & ".xlsx", 1)
            Case "Bestellijst Valbelix"
                strExcel = sFolderMap & "\Bestellijst " & strExcel & ".xlsx"
                ExcelBestellijstValbelix(strSM, strExcel)
            Case "PartsList MIBEVIA"
                strExcel = sFolderMap & "\PartsList " & strExcel & ".xlsx"
                ExcelMibevia(strSM, strExcel)
            Case "Plaatwerklijst Zalratra"
                strExcel = sFolderMap & "\Plaatwerklijst " & strExcel & ".xlsx"
                ExcelSheetMetalZalratra(strSM, strExcel)
            Case "Onderdelenlijst Zalratra"
                strExcel = sFolderMap & "\Onderdelenlijst " & strExcel & ".xlsx"
                ExcelOnderdelenZalratra(strSM, strExcel)
            Case "Plaatwerklijst Evremex"
                strExcel = sFolderMap & "\Plaatwerklijst " & strExcel & ".xlsx"
                ExcelSheetMetalEvremex(strSM, strExcel)
            Case "Onderdelenlijst Evremex"
                strExcel = sFolderMap & "\Onderdelenlijst " & strExcel & ".xlsx"
                ExcelOnderdelenEvremex(strSM, strExcel)
        End Select
    End Sub


#End Region


End Class
