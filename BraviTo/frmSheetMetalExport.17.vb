' Support code for an Inventor sheet-metal export form. It builds export file names from
' configured patterns, picks the output folder, and finds drawings either beside a part or in a
' list of the whole workspace. It also opens, creates or prints files for the grid's current row
' and loads work-center filters from a CSV in the project. Much of it shares form state:
' DataGridView1's current row supplies names, AllPartsList maps names to full paths, and
' FindDrawingList must be filled by FillDrawingList before FindDrawingFile searches it. Timer1
' keeps the status text and select-all toggle in step with the grid's checkboxes.
Option Explicit On
Imports Inventor
Imports System.Diagnostics.CodeAnalysis
Imports System.IO
Imports System.Reflection
Imports System.Runtime.InteropServices
Imports Microsoft.Win32
Imports System.Text
Imports MatpropLib
Imports MatpropLib.Filecheck
Imports MatpropLib.XMLlib
Imports MatpropLib.stdCode
Imports MatpropLib.TitleBlockFunctions
Imports MatpropLib.sendMail
Imports System.Xml

Partial Public Class frmSheetMetalExport
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Builds the DXF file name from the SheetMetalFileNaming table in the XML settings file. Row 0
    ''' of each column holds a prefix, row 1 a token and row 2 a suffix. The loop stops at
    ''' GetLength(1) - 2, so the table's last column is never used. Each used column adds oSep,
    ''' prefix, value and suffix, so the result starts with the separator. For example, with "_" and
    ''' columns ("", "Job Number", "") and ("P", "Item", ""), job "J1" and item "3" give "_J1_P3".
    ''' </summary>
    Public Function FileName2(DXF_FileNameProps As String(), oSep As String, oDoc23 As Inventor.Document) As String
        Dim oFileName As String = Nothing
        Dim oFileNaming(,) As String = readPropList(oLayerXMLfile, "Default/SheetMetalFileNaming")
        For i As Integer = 0 To oFileNaming.GetLength(1) - 2
            ' Known tokens map to fixed slots 1 to 7 of DXF_FileNameProps, so callers must fill
            ' those slots in this order. Slot 0 is never read here.
            Select Case oFileNaming(1, i)
                Case "File Name"
                    oFileNaming(1, i) = DXF_FileNameProps(1)
                Case "Job Number"
                    oFileNaming(1, i) = DXF_FileNameProps(2)
                Case "Item"
                    oFileNaming(1, i) = DXF_FileNameProps(3)
                Case "Material"
                    oFileNaming(1, i) = DXF_FileNameProps(4)
                Case "Thickness"
                    oFileNaming(1, i) = DXF_FileNameProps(5)
                Case "Qty"
                    oFileNaming(1, i) = DXF_FileNameProps(6)
                Case "Dimensions"
                    oFileNaming(1, i) = DXF_FileNameProps(7)
                Case Else
                    ' Any other token is treated as an iProperty name. iProps supplies the
                    ' property set name through iProp2. A failed lookup does not abort the name;
                    ' it puts the literal text "<token> not found!" into the file name instead.
                    Try
                        iProps.iProp = oFileNaming(1, i)
                        Dim oPropSet As String = iProps.iProp2
                        oFileNaming(1, i) = oDoc23.PropertySets(oPropSet).Item(oFileNaming(1, i)).Value
                    Catch ex As Exception
                        oFileNaming(1, i) = oFileNaming(1, i) & " not found!"
                    End Try
            End Select
            oFileName &= oSep & oFileNaming(0, i) & oFileNaming(1, i) & oFileNaming(2, i)
        Next
        ' When no column was processed, oFileName is still Nothing, so the result is Nothing
        ' rather than an empty string.
        If Not oFileName Is Nothing Then
            oFileName = findIllegalChars(oFileName)
        End If
        Return oFileName
    End Function

    ''' <summary>
    ''' Builds the STEP file name from the FileNamingSTEP setting, one character at a time. Letters
    ''' A to G select part name, part number, job number, revision, stock number, custom value and
    ''' quantity. The separator goes after every character except the last, including unknown
    ''' characters that add no value. So "ACB" with "_" gives "Part_Job_Number", and "AXB" gives
    ''' "Part__Number".
    ''' </summary>
    Public Function FileName3(PartName As String, PartNumber As String, JobNumber As String, Revision As String, Stocknr As String,
                              Custom As String, Qty As String, oSep As String) As String
        Dim oFileName As String = ""
        Dim oFileNaming As String = My.Settings.FileNamingSTEP
        For i As Integer = 0 To oFileNaming.Length - 1
            Select Case oFileNaming.Substring(i, 1)
                Case "A"
                    oFileName &= PartName
                Case "B"
                    oFileName &= PartNumber
                Case "C"
                    oFileName &= JobNumber
                Case "D"
                    oFileName &= Revision
                Case "E"
                    oFileName &= Stocknr
                Case "F"
                    oFileName &= Custom
                Case "G"
                    oFileName &= Qty
            End Select
            If i < oFileNaming.Length - 1 Then
                oFileName &= oSep
            End If
        Next
        oFileName = findIllegalChars(oFileName)
        Return oFileName
    End Function

    ''' <summary>
    ''' Returns the export folder for a part file. "Next to part" mode gives the part's own folder
    ''' with a trailing backslash, optionally plus a subfolder that is created on demand. Otherwise
    ''' it gives the chosen root folder plus oAblaufFolder. It returns Nothing when subfolders are
    ''' enabled but no name is entered, so callers must check for Nothing before building paths.
    ''' </summary>
    Public Function FolderLocation(strBestandsnaam As String, oAblaufFolder As String)

        Dim strOrdner As String = String.Empty

        If rbnFlatPatternLocation.Checked = True Then
            If chkFlatPatternSubFolders.Checked = True Then
                If Directory.Exists(Path.GetDirectoryName(strBestandsnaam) & "\" & txtFlatPatternSubFolder.Text) = False Then
                    Directory.CreateDirectory(Path.GetDirectoryName(strBestandsnaam) & "\" & txtFlatPatternSubFolder.Text)
                End If

                If txtFlatPatternSubFolder.Text = "" Then
                    MessageBox.Show("No export folder!", "FlatPattern export", MessageBoxButtons.OK, MessageBoxIcon.Information)
                    Return Nothing
                End If
                strOrdner = Path.GetDirectoryName(strBestandsnaam) & "\" & txtFlatPatternSubFolder.Text & "\"
            Else
                strOrdner = Path.GetDirectoryName(strBestandsnaam) & "\"
            End If
        Else
            ' This branch adds a backslash only between the root and oAblaufFolder, so any
            ' trailing separator must come from oAblaufFolder itself.
            strOrdner = cboFlatPatternMap.Text & "\" & oAblaufFolder
        End If

        Return strOrdner

    End Function

    ''' <summary>
    ''' Adds up the lengths of every edge on the flat pattern's top face, across all its loops. Each
    ''' edge is measured between its full parameter extents. Inventor reports lengths in
    ''' centimeters, which is why the message says cms.
    ''' </summary>
    Public Sub GetTotalLength()
        Dim oTopFace As Inventor.Face = GetTopFaceOfFlat()
        Dim total As Double = 0
        For Each oEdge As Inventor.Edge In oTopFace.Edges
            Dim oCrvEvaluator As Inventor.CurveEvaluator = oEdge.Evaluator
            Dim minParam As Double
            Dim maxParam As Double
            oCrvEvaluator.GetParamExtents(minParam, maxParam)
            Dim edgeLength As Double
            oCrvEvaluator.GetLengthAtParam(minParam, maxParam, edgeLength)
            total += edgeLength
        Next
        MsgBox("Total length of all loops on face " & total & " cms")
    End Sub

    ''' <summary>
    ''' Finds the flat pattern face that lies in the Z = 0 plane of the active part and stores the
    ''' active document in the shared oDoc. The CType casts throw if the active document is not a
    ''' sheet-metal part.
    ''' </summary>
    Public Function GetTopFaceOfFlat() As Inventor.Face
        oDoc = IV.ActiveDocument
        Dim oFlatDef As FlatPattern = CType(CType(oDoc, PartDocument).ComponentDefinition, SheetMetalComponentDefinition).FlatPattern

        Dim oFace As Face = Nothing
        For Each oFace In oFlatDef.Body.Faces
            If oFace.SurfaceType = SurfaceTypeEnum.kPlaneSurface Then
                Dim oPlane As Plane = oFace.Geometry
                Dim oDirection As UnitVector = IV.TransientGeometry.CreateUnitVector(0, 0, 1)
                ' A face is taken only if it is planar, its normal passes the parallel test
                ' against +Z with tolerance 0, and its root point Z is at most 1e-7. The first
                ' face that passes ends the search. Planes at negative Z also satisfy the height
                ' test.
                If oPlane.Normal.IsParallelTo(oDirection, 0) Then
                    ' This plane is perpendicular to the Z Direction 
                    If oPlane.RootPoint.Z <= 0.0000001 Then
                        'This is the Z=0 plane, this should be the top face of the flat pattern.
                        Exit For
                    End If
                End If
            End If
        Next

        Return oFace
    End Function

    ''' <summary>
    ''' Reports the document's NeedsMigrating flag unchanged.
    ''' </summary>
    Public Function MigrateCheck(oDocMig As Inventor.Document) As Boolean

        Dim blnMigrate As Boolean = False
        If oDocMig.NeedsMigrating = True Then
            blnMigrate = True
        End If
        Return blnMigrate

    End Function

    ''' <summary>
    ''' Refreshes the status text on every tick, for example "3/8 Files" for 3 checked boxes among
    ''' 10 rows when intCountRowsBom is 2. The select-all item is Checked when all rows are ticked,
    ''' Unchecked at zero and Indeterminate otherwise. That check uses the full RowCount, not the
    ''' count shown. Exceptions are swallowed, so the next tick simply tries again.
    ''' </summary>
    Private Sub Timer1_Tick(sender As Object, e As EventArgs) Handles Timer1.Tick

        Try
            TSFileStatusExport.Text = CountCheckBoxes() & "/" & DataGridView1.RowCount - intCountRowsBom & " " & lng("Files")

            If DataGridView1.RowCount = 0 Then
                Me.tsmSelectAllRows.Visible = False
            Else
                Me.tsmSelectAllRows.Visible = True
                If CountCheckBoxes() = DataGridView1.RowCount Then
                    tsmSelectAllRows.CheckState = CheckState.Checked
                    tsmSelectAllRows.Text = lng("Uncheck All Rows")
                ElseIf CountCheckBoxes() = 0 Then
                    tsmSelectAllRows.CheckState = CheckState.Unchecked
                    tsmSelectAllRows.Text = lng("Check All Rows")
                Else
                    tsmSelectAllRows.CheckState = CheckState.Indeterminate
                    tsmSelectAllRows.Text = lng("Check All Rows")
                End If
            End If
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Returns True, after telling the user, when more than 5 items would be exported without the
    ''' sheet-metal license flag. Exactly 5 passes. Callers are expected to stop the export when
    ''' this returns True.
    ''' </summary>
    Public Function CountItems(intMaxExportCount As Integer)

        Dim blnLimited As Boolean
        If intMaxExportCount > 5 AndAlso Not bSheetMetalLic Then
            blnLimited = True
            MessageBox.Show("This free copy of MatProp Is limited to export 5 items max." & vbCrLf & "Upgrade to the Pro-version to remove the limitations." & vbCrLf, strAppName, MessageBoxButtons.OK, MessageBoxIcon.Information)
        End If
        Return blnLimited

    End Function

    ''' <summary>
    ''' In part mode the path is rebuilt from column 2 (the folder) and column 0 (the name). The
    ''' .ipt is tried before an .iam with the same base name. In the other mode, the first
    ''' AllPartsList entry whose base name equals column 0 is opened. In a modal form, the form
    ''' closes after opening so the user lands in Inventor.
    ''' </summary>
    Private Sub tsmiOpenPart_Click() Handles tsmiOpenPart.Click
        If partFlag = True Then
            Dim StrOldFilename As String = DataGridView1.Rows(DataGridView1.CurrentCell.RowIndex).Cells(2).Value & "\" & DataGridView1.Rows(DataGridView1.CurrentCell.RowIndex).Cells(0).Value
            Dim strOldPart As String = Path.GetDirectoryName(StrOldFilename) & "\" & Path.GetFileNameWithoutExtension(StrOldFilename) & ".ipt"
            Dim strOldAssy As String = Path.GetDirectoryName(StrOldFilename) & "\" & Path.GetFileNameWithoutExtension(StrOldFilename) & ".iam"
            If File.Exists(strOldPart) Then
                Dim oNewDoc As PartDocument
                oNewDoc = IV.Documents.Open(strOldPart, True)
                IV.ActiveView.GoHome()
                If Modal = True Then
                    Me.Close()
                    Exit Sub
                End If
            ElseIf File.Exists(strOldAssy) Then
                Dim oNewDoc As AssemblyDocument
                oNewDoc = IV.Documents.Open(strOldAssy, True)
                IV.ActiveView.GoHome()
                If Modal = True Then
                    Me.Close()
                    Exit Sub
                End If
            End If
        Else
            For Each StrOldFilename As Object In AllPartsList
                If Path.GetFileNameWithoutExtension(StrOldFilename) = DataGridView1.Item(0, DataGridView1.CurrentCell.RowIndex).Value Then
                    IV.Documents.Open(StrOldFilename, True)
                    IV.ActiveView.GoHome()
                    If Modal = True Then
                        Me.Close()
                    End If
                    Exit For
                End If
            Next
        End If
    End Sub

    Private Sub tsmiOpenDrawing_Click() Handles tsmiOpenDrawing.Click
        ' Alternative table layouts move the drawing column from 10 to 8. That cell's Tag is
        ' expected to hold the drawing's full path, which is used in the non-part branch.
        Dim intColumn As Integer = 10
        If oTableLayout <> 0 Then intColumn = 8
        If partFlag = True Then
            Dim StrOldFilename As String = DataGridView1.Rows(DataGridView1.CurrentCell.RowIndex).Cells(2).Value & "\" & DataGridView1.Rows(DataGridView1.CurrentCell.RowIndex).Cells(0).Value
            ' An .idw is preferred over a .dwg of the same base name. If neither exists, nothing
            ' is opened and the form stays open.
            Dim DrawingFile1 As String = Path.GetDirectoryName(StrOldFilename) & "\" & Path.GetFileNameWithoutExtension(StrOldFilename) & ".idw"
            Dim DrawingFile2 As String = Path.GetDirectoryName(StrOldFilename) & "\" & Path.GetFileNameWithoutExtension(StrOldFilename) & ".dwg"
            If File.Exists(DrawingFile1) Then
                Dim oDrwDoc As DrawingDocument
                oDrwDoc = IV.Documents.Open(DrawingFile1, True)
                If Modal = True Then
                    Me.Close()
                    Exit Sub
                End If
            ElseIf File.Exists(DrawingFile2) Then
                Dim oDrwDoc As DrawingDocument
                oDrwDoc = IV.Documents.Open(DrawingFile2, True)
                If Modal = True Then
                    Me.Close()
                    Exit Sub
                End If
            End If
        Else
            Dim StrOldFilename As String = DataGridView1(intColumn, DataGridView1.CurrentCell.RowIndex).Tag
            Dim oDrwDoc As DrawingDocument
            oDrwDoc = IV.Documents.Open(StrOldFilename, True)
        End If

    End Sub

    ''' <summary>
    ''' Creates drawings for the current row from templates listed in the XML settings file. The
    ''' tsmiCreateDrawings Tag picks the mode: "0" uses sheet-metal templates, "1" uses standard
    ''' templates, and Nothing does nothing. Every AllPartsList entry whose base name matches the
    ''' row is processed, not just the first.
    ''' </summary>
    Private Sub tsmiCreateDrawing_Click(sender As Object, e As EventArgs) Handles tsmiCreateDrawing.Click

        Dim i As Integer = DataGridView1.CurrentCell.RowIndex

        If Not File.Exists(oLayerXMLfile) Then
            MessageBox.Show("Drawing Template is not set." & vbCrLf &
                            "Go to the settings dialog and set the templates.", strAppName, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Exit Sub
        End If

        Dim oXmlDoc As New XmlDocument()
        oXmlDoc.Load(oLayerXMLfile)

        Dim currentTemplates As XmlNodeList = Nothing

        If oXmlDoc Is Nothing Then
            MessageBox.Show("Drawing Template is not set." & vbCrLf &
                        "Go to the settings dialog and set the templates.", strAppName, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Exit Sub
        End If

        For Each StrOldFilename As Object In AllPartsList
            If Path.GetFileNameWithoutExtension(StrOldFilename) = DataGridView1.Item(0, i).Value Then
                If tsmiCreateDrawings.Tag = Nothing Then
                    Exit For

                ElseIf tsmiCreateDrawings.Tag = "0" Then
                    ' Each sheet-metal template node makes its own drawing. Its Config attribute
                    ' chooses standard creation when it equals "Standard" and sheet-metal creation
                    ' otherwise. The File and Config attributes must be present, or GetNamedItem
                    ' returns Nothing and the code throws.
                    currentTemplates = oXmlDoc.SelectNodes("/Configurations/Default/DrawingTemplate[@Type='SheetMetal']")
                    For Each currentTemplate As XmlNode In currentTemplates
                        If currentTemplate IsNot Nothing Then
                            Dim currentFile As String = currentTemplate.Attributes.GetNamedItem("File").Value
                            If currentTemplate.Attributes.GetNamedItem("Config").Value = "Standard" Then
                                CreateSingleStandardDrawing(StrOldFilename, i, True, currentFile)
                            Else
                                CreateSingleSheetMetalDrawing(StrOldFilename, i, True, currentFile)
                            End If
                        End If
                    Next

                ElseIf tsmiCreateDrawings.Tag = "1" Then
                    currentTemplates = oXmlDoc.SelectNodes("/Configurations/Default/DrawingTemplate[@Type='Standard']")
                    For Each currentTemplate As XmlNode In currentTemplates
                        If currentTemplate IsNot Nothing Then
                            Dim currentFile As String = currentTemplate.Attributes.GetNamedItem("File").Value
                            CreateSingleStandardDrawing(StrOldFilename, i, True, currentFile)
                        End If
                    Next

                End If

            End If
        Next
    End Sub


    ''' <summary>
    ''' Opens the row's drawing and hands Inventor to the print form from MatPropPrint.dll, found
    ''' next to the application. The form is created by reflection, so frmPrint must have a
    ''' constructor taking the application object and the license string. After the modal form
    ''' closes, Close(True) closes the drawing without saving.
    ''' </summary>
    Private Sub tsmiPrintDrawing_Click(sender As Object, e As EventArgs) Handles tsmiPrintDrawing.Click
        Dim intColumn As Integer = 10
        If oTableLayout <> 0 Then intColumn = 8
        Dim StrOldFilename As String = DataGridView1(intColumn, DataGridView1.CurrentCell.RowIndex).Tag
        Dim oDrwDoc As DrawingDocument = IV.Documents.Open(StrOldFilename, True)

        Dim strDLLPath As String = My.Application.Info.DirectoryPath & "\MatPropPrint.dll"

        Dim typeName As String = "MatPropPrint.frmPrint"
        Dim dllAssembly As Assembly = Assembly.LoadFrom(strDLLPath)
        Dim dllVariable As Type = dllAssembly.GetType(typeName)

        Dim args As Object() = New Object() {IV, strSheetMetalLic}
        Dim MyFormVariable As Form = CType(Activator.CreateInstance(dllVariable, args), Form)

        MyFormVariable.ShowDialog()
        MyFormVariable.Dispose()
        GC.Collect()
        oDrwDoc.Close(True)
    End Sub

    ''' <summary>
    ''' Finds a part's drawing in one of two modes. With FindDrawings on, it searches the workspace
    ''' list, which FillDrawingList must fill first, and returns Nothing if no file matches. With it
    ''' off, it looks beside the part for .idw and then .dwg, returning "" if neither exists. Bad
    ''' paths return Nothing in both modes, so callers must treat both Nothing and "" as not found.
    ''' </summary>
    Private Function FindDrawingFile(fullFilename As String) As String
        Dim oFoundBestandsnaam As String = Nothing
        If My.Settings.FindDrawings = True Then
            Dim oPartName As String = Nothing
            Try
                oPartName = Path.GetFileNameWithoutExtension(fullFilename)
            Catch ex As Exception
                Return Nothing
            End Try

            For Each dwgfile As String In FindDrawingList
                ' The file name must equal the part name. The first .idw wins, and a .dwg is
                ' kept only while no .idw is found.
                If Path.GetFileName(dwgfile) = oPartName & ".idw" Then
                    oFoundBestandsnaam = dwgfile
                    Exit For
                ElseIf Path.GetFileName(dwgfile) = oPartName & ".dwg" AndAlso oFoundBestandsnaam Is Nothing Then
                    oFoundBestandsnaam = dwgfile
                End If
            Next
        Else
            Try
                oFoundBestandsnaam = Path.GetDirectoryName(fullFilename) & "\" & Path.GetFileNameWithoutExtension(fullFilename) & ".idw"
            Catch ex As Exception
                Return Nothing
            End Try
            If File.Exists(oFoundBestandsnaam) = False Then
                Try
                    oFoundBestandsnaam = Path.GetDirectoryName(fullFilename) & "\" & Path.GetFileNameWithoutExtension(fullFilename) & ".dwg"
                Catch ex As Exception
                    Return Nothing
                End Try
                If File.Exists(oFoundBestandsnaam) = False Then
                    oFoundBestandsnaam = ""
                End If
            End If
        End If
        Return oFoundBestandsnaam
    End Function

    ''' <summary>
    ''' Searches depth-first below sDir for the first file that matches the sFile pattern. Files
    ''' directly in sDir are not checked, only those in its subfolders at each level. Any exception,
    ''' such as a denied folder, ends the search at that level and returns Nothing or the match
    ''' already held.
    ''' </summary>
    Public Function DirSearch(sDir As String, sFile As String)
        Dim Checker As String = Nothing
        Dim d As String
        Dim f As String
        Try
            For Each d In Directory.GetDirectories(sDir)
                For Each f In Directory.GetFiles(d, sFile)
                    Checker = f
                    Return Checker
                Next
                Checker = DirSearch(d, sFile)
                If Checker IsNot Nothing Then Return Checker
            Next
        Catch ex As System.Exception

        End Try
        Return Checker
    End Function

    ''' <summary>
    ''' Collects drawings under the active project's workspace, searching all subfolders. It returns
    ''' False when the project has no workspace path. Paths containing "OldVersions" are skipped,
    ''' and .dwg files are kept only if Inventor recognises them as Inventor DWGs. Entries are added
    ''' to whatever FindDrawingList already holds.
    ''' </summary>
    Public Function FillDrawingList() As Boolean
        Dim strWorkSpaceDefaultLocation As String = IV.DesignProjectManager.ActiveDesignProject.WorkspacePath
        If strWorkSpaceDefaultLocation = vbNullString Then Return False

        Dim di = New IO.DirectoryInfo(strWorkSpaceDefaultLocation)
        For Each aFiled In di.GetFiles("*.dwg", SearchOption.AllDirectories)
            If aFiled.FullName.Contains("OldVersions") Then Continue For
            'found re-named dwg check!
            If IV.FileManager.IsInventorDWG(aFiled.FullName) Then
                FindDrawingList.Add(aFiled.FullName)
            End If
        Next
        ' The .dwg files are added before the .idw files. FindDrawingFile still returns an .idw of
        ' the same name when one exists.
        For Each aFiled In di.GetFiles("*.idw", SearchOption.AllDirectories)
            If aFiled.FullName.Contains("OldVersions") Then Continue For
            FindDrawingList.Add(aFiled.FullName)
        Next
        Return True
    End Function

    ''' <summary>
    ''' Fills the filter combo with localized labels mapped to filter IDs. Built-in filters use 1 to
    ''' 4 and 200 to 203. The include and exclude folder entries, 5 and 6, appear only when
    ''' Libraryfolders.txt exists and is not empty.
    ''' </summary>
    Public Sub WorkCenters()
        Dim filterIds As New Dictionary(Of String, Integer)
        Dim oSheetMetal As String = lng("Sheet Metal Parts")
        Dim oFoldedMetal As String = lng("Folded Sheet Metal Parts")
        Dim oFlatMetal As String = lng("Flat Sheet Metal Parts")
        Dim oLibraryParts As String = lng("Library Parts")
        Dim oInclude As String = lng("Included Folders")
        Dim oExclude As String = lng("Excluded Folders")
        Dim oAllParts As String = lng("All Parts")
        Dim oAllNoSheetMetal As String = lng("All Parts (no Sheet Metal)")
        Dim oDrawings As String = lng("Drawings")
        Dim oThreaded As String = lng("Threaded Sheet Metal Parts")
        filterIds.Add(oSheetMetal, 1)
        filterIds.Add(oFoldedMetal, 2)
        filterIds.Add(oFlatMetal, 3)
        filterIds.Add(oThreaded, 203)
        filterIds.Add(oLibraryParts, 4)
        filterIds.Add(oAllParts, 200)
        filterIds.Add(oAllNoSheetMetal, 201)
        filterIds.Add(oDrawings, 202)

        Dim oFileNameIncludeExclude As String = oDesignProjectMgr.ActiveDesignProject.DesignDataPath + "Matprop\" + "Libraryfolders.txt"
        If File.Exists(oFileNameIncludeExclude) = True AndAlso File.ReadAllText(oFileNameIncludeExclude).Length > 0 Then
            filterIds.Add(oInclude, 5)
            filterIds.Add(oExclude, 6)
        End If
        ' Work-center IDs start at 7 in CSV line order whether or not 5 and 6 were added. The
        ' first field is the label, with any "{Or}" or "{OR}" prefix removed. A missing file or a
        ' duplicate label throws into the empty Catch. That stops reading at that line but keeps
        ' earlier entries, and the combo is still bound.
        Dim h As Integer = 7
        Try
            Dim oReader As New StreamReader(oDesignProjectMgr.ActiveDesignProject.DesignDataPath + "Matprop\" + "Workcenters.csv", utf8WithoutBom)
            Do Until oReader.EndOfStream
                Dim records As String = oReader.ReadLine()
                Dim fields As String() = records.Split(";")
                Dim strEntry As String = fields(0)
                If fields(0).StartsWith("{Or}") Or fields(0).StartsWith("{OR}") Then
                    filterIds.Add(strEntry.Substring(4), h)
                Else
                    filterIds.Add(strEntry, h)
                End If
                h = h + 1
            Loop
            oReader.Close()
        Catch ex As Exception

        End Try
        tsCB0.ComboBox.DisplayMember = "Key"
        tsCB0.ComboBox.ValueMember = "Value"
        tsCB0.ComboBox.DataSource = New BindingSource(filterIds, Nothing)
    End Sub

    ''' <summary>
    ''' Returns the whole CSV line whose first field matches WorkCenterName, or Nothing when no line
    ''' matches or reading fails. Each line is compared using its own "{Or}" or "{OR}" prefix, so
    ''' "{OR}Laser;..." matches "Laser". The shared oOperator is set for every line read, so after a
    ''' match it shows whether that line had an Or prefix. Without a match it reflects the last line
    ''' read.
    ''' </summary>
    Public Function FindWorkCenterProp(WorkCenterName As String)
        Dim strReturnProperty As String = Nothing
        Dim WorkCenterSearch As String = Nothing

        Try
            Dim oReader As New StreamReader(oDesignProjectMgr.ActiveDesignProject.DesignDataPath + "Matprop\" + "Workcenters.csv", utf8WithoutBom)
            Do Until oReader.EndOfStream
                Dim records As String = oReader.ReadLine()
                Dim fields As String() = records.Split(";")
                If fields(0).StartsWith("{Or}") Then
                    WorkCenterSearch = "{Or}" & WorkCenterName
                    oOperator = True
                ElseIf fields(0).StartsWith("{OR}") Then
                    WorkCenterSearch = "{OR}" & WorkCenterName
                    oOperator = True
                Else
                    WorkCenterSearch = WorkCenterName
                    oOperator = False
                End If

                If fields(0) = WorkCenterSearch Then
                    strReturnProperty = records
                    Exit Do
                End If
            Loop
            oReader.Close()
        Catch ex As Exception
            strReturnProperty = Nothing
            Return strReturnProperty
        End Try
        Return strReturnProperty

    End Function

End Class
