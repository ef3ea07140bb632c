' Adds parts lists and overall dimensions to drawing sheets, and handles the flat-pattern folder
' list and the K-factor context menu of the sheet metal export form. AddOverallDim resets the
' shared oIntents list, fills it through CreateIntentList and addIntent, and then the two
' outer-dimension methods read its extreme points, so those methods must run after it. The
' folder-list handlers all work on one MatpropFileLocations.txt file under the active project's
' design data path. FillBendTables builds the grid's right-click menu, whose items lead to
' cMenu_Click, cMenu2_Click or cMenu3_Click; each of these changes the unfold settings of the part
' named in grid column 0.
Imports Inventor
Imports System.IO
Imports System.Text
Imports Microsoft.Win32
Imports System.Windows.Forms.ToolBar
Imports System.Runtime.InteropServices.Marshal
Imports SysIO = System.IO
Imports System.Diagnostics
Imports System.ComponentModel
Imports System.Collections.Generic
Imports System.Reflection

Partial Public Class frmSheetMetalExport
    Inherits System.Windows.Forms.Form


    'license

#Region "Add dimension"

    ''' <summary>
    ''' Places a structured parts list for the sheet's first drawing view and applies the named
    ''' style. It returns True only when the style is applied; otherwise it reaches End Function
    ''' without a Return and gives Nothing.
    ''' </summary>
    Public Function CreatePartsList(oDrawDoc As DrawingDocument, PartsListItem As String)

        Dim oSheet As Sheet
        oSheet = oDrawDoc.ActiveSheet
        Dim oView As DrawingView
        oView = oSheet.DrawingViews.Item(1)

        Dim oBorder As Border
        oBorder = oSheet.Border

        Dim oTitleBlock As TitleBlock
        oTitleBlock = oSheet.TitleBlock

        Dim oPoint As Point2d

        ' The anchor is the title block's top-right corner, then the border's, then the sheet's
        ' own top-right corner (Width, Height) when the sheet has neither.
        If Not oTitleBlock Is Nothing Then
            oPoint = oTitleBlock.RangeBox.MaxPoint
        ElseIf Not oBorder Is Nothing Then
            oPoint = oBorder.RangeBox.MaxPoint
        Else
            oPoint = IV.TransientGeometry.CreatePoint2d(oSheet.Width, oSheet.Height)
        End If
        Dim oPartsList As PartsList = oSheet.PartsLists.Add(oView, oPoint, PartsListLevelEnum.kStructured, Reflection.Missing.Value, 1, True)

        'move parts list, because it is just place above the titleblock
        If Not oTitleBlock Is Nothing Then
            Dim y As Double
            ' Raises the list by its own height. For example, with the title block top at Y=6 and
            ' a list 3 high, y=9. X keeps the list's current position.
            y = oPoint.Y + (oPartsList.RangeBox.MaxPoint.Y - oPartsList.RangeBox.MinPoint.Y)
            Try
                Dim oMinPoint As Point2d
                oMinPoint = IV.TransientGeometry.CreatePoint2d(oPartsList.Position.X, y)
                ' A failed move is swallowed, so the list stays where Add put it.
                oPartsList.Position = oMinPoint
            Catch ex As Exception

            End Try


        End If

        Try
            ' Item throws for an unknown style name. The catch then skips Return True.
            oPartsList.Style = oDrawDoc.StylesManager.PartsListStyles.Item(PartsListItem)
            Return True
        Catch ex As Exception
        End Try

    End Function

    Public Sub AddOverallDim(ByVal oSheet As Sheet)
        Dim oView As DrawingView
        oView = oSheet.DrawingViews.Item(1)

        ' A new empty list is created on each call, so points from an earlier sheet never leak
        ' into this one.
        oIntents = New List(Of GeometryIntent)

        'Create a list of all points
        CreateIntentList(oView, oSheet)
        ' Both dimension calls read oIntents, and First and Last throw if no curve produced a
        ' point.
        createHorizontalOuterDimension(oView, oSheet)

        createVerticalOuterDimension(oView, oSheet)
    End Sub

    Sub CreateIntentList(ByVal oView As DrawingView, ByVal oSheet As Sheet)

        'loop over all drawing curves
        For Each oCurve As DrawingCurve In oView.DrawingCurves()
            ' Curves with the first four type codes get their four circular extreme points plus
            ' start and end points. Curves with the next two codes get only start and end points.
            ' The remaining codes add nothing.
            Select Case oCurve.ProjectedCurveType
                Case 5252, 5253, 5254, 5255
                    ' The True flag sends these extreme points through IntentIsOnCurve before they
                    ' are kept.
                    addIntent(oSheet, oCurve, PointIntentEnum.kCircularTopPointIntent, True)
                    addIntent(oSheet, oCurve, PointIntentEnum.kCircularBottomPointIntent, True)
                    addIntent(oSheet, oCurve, PointIntentEnum.kCircularLeftPointIntent, True)
                    addIntent(oSheet, oCurve, PointIntentEnum.kCircularRightPointIntent, True)
                    addIntent(oSheet, oCurve, PointIntentEnum.kEndPointIntent, False)
                    addIntent(oSheet, oCurve, PointIntentEnum.kStartPointIntent, False)

                Case 5250, 5251
                    addIntent(oSheet, oCurve, PointIntentEnum.kEndPointIntent, False)
                    addIntent(oSheet, oCurve, PointIntentEnum.kStartPointIntent, False)

                Case 5249


                Case 5256

                Case 5257

            End Select

        Next
    End Sub

    Private Sub addIntent(ByVal oSheet As Sheet, ByVal Geometry As DrawingCurve, ByVal IntentPlace As Object, ByVal onLineCheck As Boolean)
        Dim Intent As GeometryIntent
        ' Intents whose PointOnSheet is Nothing are dropped, because the sorting in the dimension
        ' methods reads PointOnSheet.X and .Y.
        Intent = oSheet.CreateGeometryIntent(Geometry, IntentPlace)

        'check if point on correct place
        If Not Intent.PointOnSheet Is Nothing Then
            If onLineCheck Then
                If IntentIsOnCurve(Intent) Then
                    oIntents.Add(Intent)
                End If
            Else
                oIntents.Add(Intent)
            End If
        End If

    End Sub

    ''' <summary>
    ''' Treats the point as on the curve whenever GetParamAtPoint completes without throwing. The
    ''' output arrays are never inspected.
    ''' </summary>
    Private Function IntentIsOnCurve(intent As GeometryIntent) As Boolean
        Dim oCurve As DrawingCurve
        oCurve = intent.Geometry

        Dim oPoint As Point2d
        oPoint = intent.PointOnSheet

        Dim Param(1) As Double
        Param(0) = oPoint.X
        Param(1) = oPoint.Y

        ' Empty arrays are passed for the call to fill as output arguments.
        Dim ParamOut() As Double = {}
        Dim ptOut() As Double = {}
        Dim slnNature() As SolutionNatureEnum = {}
        Dim tanOut() As Double = {}
        Try
            oCurve.Evaluator2D.GetParamAtPoint(Param, ParamOut, ptOut, tanOut, slnNature)
        Catch ex As Exception
            Return False
        End Try

        Return True
    End Function

    Public Sub createHorizontalOuterDimension(ByVal oView As DrawingView, ByVal oSheet As Sheet)

        Dim oOuterIntent, oCenterIntent As GeometryIntent

        'Get lowerpoint and higherpoint
        Dim sortedIntents As IOrderedEnumerable(Of GeometryIntent)
        ' A descending sort by X gives the rightmost point as First and the leftmost as Last, so
        ' the dimension spans the full width.
        sortedIntents = oIntents.OrderByDescending(Function(s) s.PointOnSheet.X)

        oOuterIntent = sortedIntents.First
        oCenterIntent = sortedIntents.Last

        'Calculate location for dimension center
        Dim x, y As Double

        ' Midpoint between the two extremes. For example, with outer X=12 and center X=2, x = 12 +
        ' (2-12)/2 = 7.
        x = oOuterIntent.PointOnSheet.X + (oCenterIntent.PointOnSheet.X - oOuterIntent.PointOnSheet.X) / 2
        ' View position plus half its height plus 0.5 puts the text just above the view's top
        ' edge. For example, a center Y of 10 and a height of 8 give 14.5.
        y = oView.Position.Y + oView.Height / 2 + 0.5

        'Set a reference to the TransientGeomtery object.
        Dim oTG As TransientGeometry
        oTG = IV.TransientGeometry

        Dim oPoint As Point2d
        oPoint = oTG.CreatePoint2d(x, y)


        oSheet.DrawingDimensions.GeneralDimensions.AddLinear(oPoint, oOuterIntent, oCenterIntent, DimensionTypeEnum.kHorizontalDimensionType)
    End Sub

    Public Sub createVerticalOuterDimension(ByVal oView As DrawingView, ByVal oSheet As Sheet)
        Dim oOuterIntent, oCenterIntent As GeometryIntent

        'Get lowerpoint and higherpoint
        Dim sortedIntents As IOrderedEnumerable(Of GeometryIntent)
        ' After the descending sort by Y, Last is the lowest point and First is the highest, so
        ' the dimension spans the full height.
        sortedIntents = oIntents.OrderByDescending(Function(s) s.PointOnSheet.Y)

        oOuterIntent = sortedIntents.Last
        oCenterIntent = sortedIntents.First

        'Calculate location for dimension center
        Dim x, y As Double

        y = oOuterIntent.PointOnSheet.Y + (oCenterIntent.PointOnSheet.Y - oOuterIntent.PointOnSheet.Y) / 2
        ' Half the view width plus 0.5 to the left of the view position puts the text beside the
        ' view's left edge.
        x = oView.Position.X - oView.Width / 2 - 0.5

        'Set a reference to the TransientGeomtery object.
        Dim oTG As TransientGeometry
        oTG = IV.TransientGeometry

        Dim oPoint As Point2d
        oPoint = oTG.CreatePoint2d(x, y)

        oSheet.DrawingDimensions.GeneralDimensions.AddLinear(oPoint, oOuterIntent, oCenterIntent, DimensionTypeEnum.kVerticalDimensionType)
    End Sub

#End Region

#Region "cboFlatPatternMap events"
    Private Sub cboFlatPatternMap_DropDown(sender As Object, e As EventArgs) Handles cboFlatPatternMap.DropDown
        ' The list is rebuilt on every open, so edits to the locations file show up right away.
        cboFlatPatternMap.Items.Clear()

        'get current document path
        Dim strCurrentFilePath As String
        strCurrentFilePath = Nothing
        Try
            ' Any failure to get the active document's folder leaves the path Nothing, and the
            ' entry is skipped.
            strCurrentFilePath = System.IO.Path.GetDirectoryName(DirectCast(IV.ActiveEditDocument, Inventor.Document).FullFileName)
        Catch ex As Exception
        End Try
        ' In VB, a string compared with Nothing is also equal when it is empty, so empty paths are
        ' skipped too.
        If Not strCurrentFilePath = Nothing Then
            ' The first entry is the document's folder joined with the text of tsCB0.
            strCurrentFilePath = strCurrentFilePath & "\" & tsCB0.Text
            cboFlatPatternMap.Items.Add(strCurrentFilePath)
        End If


        'alternative location
        Dim FileNameLines As String
        Try
            ' Each line of the locations file becomes one entry, read with the utf8WithoutBom
            ' encoding. A missing file is swallowed and leaves only the first entry.
            Dim reader As New StreamReader(oDesignProjectMgr.ActiveDesignProject.DesignDataPath & "Matprop\MatpropFileLocations.txt", utf8WithoutBom)
            Do While reader.EndOfStream = False
                FileNameLines = reader.ReadLine
                cboFlatPatternMap.Items.Add(FileNameLines)
            Loop
            reader.Close()
        Catch ex As Exception
        End Try

    End Sub

    Private Sub cmsiAddToFile_Click(sender As Object, e As EventArgs) Handles cmsiAddToFile.Click

        Dim strFilePath As String
        strFilePath = oDesignProjectMgr.ActiveDesignProject.DesignDataPath & "Matprop\MatpropFileLocations.txt"
        Dim strFolderPath As String = IO.Path.GetDirectoryName(strFilePath)

        'check if matprop folder is present
        Try
            ' If folder creation fails, the message is shown but the method goes on, and the file
            ' write below is then left to succeed or fail on its own.
            If System.IO.Directory.Exists(strFolderPath) = False Then
                System.IO.Directory.CreateDirectory(strFolderPath)
            End If
        Catch ex As Exception
            MessageBox.Show("Unable to create Matprop folder" & vbCrLf & "Create a folder 'Matprop' by hand in your 'Design Data' folder", My.Resources.AppName, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try


        If IO.File.Exists(strFilePath) Then
            ' Appends the current combo text by rewriting the whole file. Duplicates are not
            ' checked, so adding the same path twice gives two lines.
            Dim strLines As List(Of String) = New List(Of String)(IO.File.ReadAllLines(strFilePath))
            strLines.Add(cboFlatPatternMap.Text)
            IO.File.WriteAllLines(strFilePath, strLines.ToArray)
        Else
            'create file
            Try
                ' The write is wrapped in a Try, so a failure to create the file is ignored
                ' without any message.
                Dim objWriter As StreamWriter = IO.File.CreateText(strFilePath)
                objWriter.WriteLine(cboFlatPatternMap.Text)
                objWriter.Flush()
                objWriter.Close()
            Catch ex As Exception
            End Try
        End If
    End Sub

    Private Sub cmsiDeleteFromFile_Click(sender As Object, e As EventArgs) Handles cmsiDeleteFromFile.Click
        ' Only the first exact, case-sensitive match is removed. ReadAllLines needs the file to
        ' exist, which the Opening handler ensures by disabling this item otherwise.
        Dim strLines As List(Of String) = New List(Of String)(IO.File.ReadAllLines(oDesignProjectMgr.ActiveDesignProject.DesignDataPath & "Matprop\MatpropFileLocations.txt"))
        Dim index As Integer = strLines.IndexOf(cboFlatPatternMap.Text)
        If index >= 0 Then
            strLines.RemoveAt(index)
        End If
        IO.File.WriteAllLines(oDesignProjectMgr.ActiveDesignProject.DesignDataPath & "Matprop\MatpropFileLocations.txt", strLines.ToArray)
    End Sub

    Private Sub cmsiOpenFile_Click(sender As Object, e As EventArgs) Handles cmsiOpenFile.Click
        ' The path is wrapped in quotes so Notepad receives it as one argument even when it
        ' contains spaces.
        Process.Start("Notepad.Exe", ControlChars.Quote & oDesignProjectMgr.ActiveDesignProject.DesignDataPath & "Matprop\MatpropFileLocations.txt" & ControlChars.Quote)
    End Sub

    Private Sub cmsCustomLocations_Opening(sender As Object, e As CancelEventArgs) Handles cmsCustomLocations.Opening
        ' Delete and Open need an existing file, while Add creates the file, so only those two
        ' items depend on this check.
        If IO.File.Exists(oDesignProjectMgr.ActiveDesignProject.DesignDataPath & "Matprop\MatpropFileLocations.txt") Then
            cmsiDeleteFromFile.Enabled = True
            cmsiOpenFile.Enabled = True
        Else
            cmsiDeleteFromFile.Enabled = False
            cmsiOpenFile.Enabled = False
        End If

    End Sub

#End Region

    Private Sub tsmiSetFilter_Click_1(sender As Object, e As EventArgs) Handles tsmiSetFilter.Click
        Dim frmSheetMetalSettingsForm As New frmSheetMetalSettings(IV, strSheetMetalLic, 8)
        frmSheetMetalSettingsForm.ShowDialog()
    End Sub

#Region "KFactor"
    ''' <summary>
    ''' Rebuilds the grid's context menu in this order: bend table files, a separator, linear
    ''' entries from Linear.csv or the part's linear unfold methods, a separator, and then Settings.
    ''' </summary>
    Public Sub FillBendTables()
        'Create a reference to the part document.
        Dim oPartCompDef As SheetMetalComponentDefinition = Nothing

        'create right click menu
        Dim cMenu As New ContextMenuStrip
        cMenu.RenderMode = ToolStripRenderMode.System
        DataGridView1.ContextMenuStrip = cMenu
        cMenu.Items.Clear()

        oDesignProjectMgr = IV.DesignProjectManager
        Dim strLinearFolder As String = oDesignProjectMgr.ActiveDesignProject.DesignDataPath & "Bend Tables"
        Dim strLinearFile As String = oDesignProjectMgr.ActiveDesignProject.DesignDataPath & "Bend Tables\" & "Linear.csv"


        'fill with bend tables
        Dim tsmitemLinear As ToolStripMenuItem
        Try
            Dim DirLinear As New DirectoryInfo(strLinearFolder)
            If DirLinear.Exists = False Then
                ' If the Bend Tables folder is missing, the menu holds only this notice, and the
                ' linear entries and Settings item are never added.
                cMenu.Items.Add("Folder not exist")
                Exit Sub
            End If
            Dim FilesLinear As FileInfo() = DirLinear.GetFiles("*.txt")
            For Each File As FileInfo In FilesLinear
                Try
                    ' Drops the last four characters of the name, which is the ".txt" extension.
                    ' For example, "Steel.txt" becomes "Steel".
                    tsmitemLinear = New ToolStripMenuItem(File.Name.Substring(0, File.Name.Length - 4), Nothing, AddressOf cMenu_Click)
                    cMenu.Items.Add(tsmitemLinear)
                Catch ex As Exception

                End Try
            Next
        Catch ex As Exception

        End Try

        'compare the tsmitemLinear.text to the bend table .text
        'if equal tsmitemLinear.checked = True
        For Each tsmitemLinearx As ToolStripMenuItem In cMenu.Items
            Try
                ' Marks the first bend table whose name equals column 9 of the current row. Failed
                ' comparisons are swallowed.
                If tsmitemLinearx.Text = DataGridView1.Rows(DataGridView1.CurrentRow.Index).Cells(9).Value Then
                    tsmitemLinearx.Checked = True
                    Exit For
                End If
            Catch ex As Exception

            End Try
        Next


        cMenu.Items.Add(New ToolStripSeparator)

        ' Linear.csv takes priority, and the part's own unfold methods are listed only when that
        ' file is absent.
        If System.IO.File.Exists(strLinearFile) Then
            Dim myFile As List(Of String) = IO.File.ReadAllLines(strLinearFile).ToList
            For index = 0 To myFile.Count - 1 Step 1
                'loop through each line
                Dim strLine As String
                strLine = myFile(index)

                ' Turns a line such as "Steel;0.44" into "Steel | [0.44]", the format that
                ' cMenu3_Click slices apart.
                strLine = strLine.Replace(";", " | [")
                strLine = strLine & "]"

                Dim tsmitemLinearx As ToolStripMenuItem = New ToolStripMenuItem(strLine, Nothing, AddressOf cMenu3_Click)
                cMenu.Items.Add(tsmitemLinearx)
            Next
        Else
            'fill with linear unfold methods of the part
            If DataGridView1.SelectedCells.Count <= 1 Then
                For Each aPart In AllPartsList
                    If System.IO.Path.GetFileNameWithoutExtension(aPart) = DataGridView1.Item(0, DataGridView1.CurrentCell.RowIndex).Value Then
                        oPartCompDef = DirectCast(findDocByName(aPart), PartDocument).ComponentDefinition
                        Exit For
                    End If
                Next

                Dim UnfoldMethod As UnfoldMethod = Nothing
                For Each UnfoldMethod In oPartCompDef.UnfoldMethods
                    ' Only library and local linear methods are offered, labeled in the same "name
                    ' | [k]" format as the CSV entries.
                    If UnfoldMethod.StyleLocation = StyleLocationEnum.kLibraryStyleLocation _
                    Or UnfoldMethod.StyleLocation = StyleLocationEnum.kLocalStyleLocation Then
                        If UnfoldMethod.UnfoldMethodType = UnfoldMethodTypeEnum.kLinearUnfoldMethod Then
                            Dim tsmitemLinearx As ToolStripMenuItem = New ToolStripMenuItem(UnfoldMethod.Name & " | " & "[" & UnfoldMethod.kFactor.ToString & "]", Nothing, AddressOf cMenu2_Click)
                            cMenu.Items.Add(tsmitemLinearx)
                        End If
                    End If
                Next

            End If
        End If

        cMenu.Items.Add(New ToolStripSeparator)

        'settings
        Dim tsmitemfill As New ToolStripMenuItem("Settings", Nothing, AddressOf FileMenuItemClick)
        cMenu.Items.Add(tsmitemfill)

    End Sub


    ''' <summary>
    ''' Applies the clicked bend table to every selected cell in column 8 by finding the part whose
    ''' file name without extension matches column 0 of that row.
    ''' </summary>
    Private Sub cMenu_Click(sender As Object, e As EventArgs)

        Dim strBendTable As String = DirectCast(sender, ToolStripMenuItem).Text

        Dim strBestandsfilter As String = Nothing

        'only for sheet metal components
        oDesignProjectMgr = IV.DesignProjectManager
        Dim strLinearFolder As String = oDesignProjectMgr.ActiveDesignProject.DesignDataPath & "Bend Tables"

        'check license
        If bSheetMetalLic Then
            'ok
            For Each SelectedCell As DataGridViewCell In DataGridView1.SelectedCells

                ' Selected cells in other columns are ignored.
                If SelectedCell.ColumnIndex = 8 Then
                    For Each aPart In AllPartsList
                        strBestandsfilter = aPart
                        If System.IO.Path.GetFileNameWithoutExtension(strBestandsfilter) = DataGridView1.Item(0, SelectedCell.RowIndex).Value Then
                            UpdateTableCell(strBestandsfilter, SelectedCell.RowIndex, strBendTable, strLinearFolder)
                            Exit For
                        End If
                    Next
                End If
            Next
        Else
            'not allowed
            MessageBox.Show("This function is not avaialble in this free version." & vbNewLine & "Visit www.vendor-site.example for more information.", strAppName, MessageBoxButtons.OK, MessageBoxIcon.Information)
        End If

    End Sub

    Private Sub cMenu2_Click(sender As Object, e As EventArgs)
        Dim strLinear As String = DirectCast(sender, ToolStripMenuItem).Text

        Dim oPartCompDef As SheetMetalComponentDefinition = Nothing
        Dim strBestandsfilter As String = Nothing

        'only for sheet metal components
        Dim Endpos As Integer = strLinear.IndexOf("|")
        ' Keeps the text before the bar minus its leading space. For example, in "Default |
        ' [0.44]" the bar is at index 8, so Substring(0, 7) gives "Default".
        strLinear = strLinear.Substring(0, strLinear.Length - (strLinear.Length - Endpos + 1))

        Dim newDocument As Document = Nothing
        'check license
        If bSheetMetalLic Then
            'ok
            For Each aPart In AllPartsList
                strBestandsfilter = aPart
                ' Unlike cMenu_Click, this works only on the part in the current row, not on every
                ' selected cell.
                If System.IO.Path.GetFileNameWithoutExtension(strBestandsfilter) = DataGridView1.Item(0, DataGridView1.CurrentCell.RowIndex).Value Then
                    newDocument = findDocByName(strBestandsfilter)
                    oPartCompDef = DirectCast(newDocument, PartDocument).ComponentDefinition
                    Exit For
                End If
            Next

            Try
                Dim UnfoldMethod As UnfoldMethod = Nothing
                For Each UnfoldMethod In oPartCompDef.UnfoldMethods
                    If strLinear = UnfoldMethod.Name Then
                        ' Makes the matching method active and saves the part immediately, then
                        ' calls SelectFilter(1, False).
                        oPartCompDef.UnfoldMethod = UnfoldMethod
                        newDocument.Save()
                        'shortcut
                        SelectFilter(1, False)
                    End If
                Next
            Catch ex As Exception
                MessageBox.Show("error")
            End Try

        Else
            'not allowed
            MessageBox.Show("This function is not avaialble in this free version." & vbNewLine & "Visit www.vendor-site.example for more information.", strAppName, MessageBoxButtons.OK, MessageBoxIcon.Information)
        End If
    End Sub

    Private Sub cMenu3_Click(sender As Object, e As EventArgs)
        Dim strLinear As String = DirectCast(sender, ToolStripMenuItem).Text
        Dim stroFilter As String = Nothing

        Dim strDescription, strLValue As String
        Dim Endpos As Integer = strLinear.IndexOf("|")
        ' For "Steel | [0.44]", the bar is at index 6, so the description is Substring(0, 5) =
        ' "Steel".
        strDescription = strLinear.Substring(0, strLinear.Length - (strLinear.Length - Endpos + 1))
        ' The value starts three characters after the bar and leaves out the trailing "]". In the
        ' same example, Substring(9, 14 - 10) gives "0.44".
        strLValue = strLinear.Substring(Endpos + 3, strLinear.Length - (Endpos + 4))

        'check license
        If bSheetMetalLic Then
            'ok
            For Each SelectedCell As DataGridViewCell In DataGridView1.SelectedCells
                If SelectedCell.ColumnIndex = 8 Then
                    For Each aPart In AllPartsList
                        stroFilter = aPart
                        If System.IO.Path.GetFileNameWithoutExtension(stroFilter) = DataGridView1.Item(0, SelectedCell.RowIndex).Value Then
                            UpdateLinearCell(stroFilter, SelectedCell.RowIndex, strDescription, strLValue)
                            Exit For
                        End If
                    Next
                End If
            Next
        Else
            'not allowed
            MessageBox.Show("This function is not avaialble in this free version." & vbNewLine & "Visit www.vendor-site.example for more information.", strAppName, MessageBoxButtons.OK, MessageBoxIcon.Information)
        End If

    End Sub

    ''' <summary>
    ''' Writes a linear K-factor into a part, saves it, and refreshes grid columns 7 and 8 for that
    ''' row. It always returns Nothing.
    ''' </summary>
    Public Function UpdateLinearCell(ByVal strBest As String, ByVal iRow As Integer, ByVal strLName As String, ByVal strLValue As String)
        Dim newDocument As Document
        ' When a part is being edited, that part is used instead of the one looked up from
        ' strBest.
        If CType(IV.ActiveEditDocument, Document).DocumentType = DocumentTypeEnum.kPartDocumentObject Then
            newDocument = IV.ActiveEditDocument
        Else
            newDocument = findDocByName(strBest)
        End If

        Dim oPartCompDef As SheetMetalComponentDefinition = DirectCast(newDocument, PartDocument).ComponentDefinition
        Dim strDimensions As String()

        Try
            'first delete all unfoldmethods
            DeleteUnfoldMethods(oPartCompDef)

            'check if an unfoldmethod with strLName already exists
            'when strLName is the same as the current name, you cannot add it

            If strLName = oPartCompDef.UnfoldMethod.Name Then
                ' The string value is converted to the kFactor property type by VB's implicit
                ' conversion.
                oPartCompDef.UnfoldMethod.kFactor = strLValue
            Else
                'add linear unfoldmethod
                Dim Lmethod As UnfoldMethod
                Lmethod = oPartCompDef.UnfoldMethods.AddLinearUnfoldMethod(strLName, strLValue)
                'set new active metod
                oPartCompDef.UnfoldMethod = Lmethod
            End If

        Catch ex As Exception
            MessageBox.Show("Copy k-factor to " & IO.Path.GetFileName(strBest) & " failed!", strAppName, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

        ' The save runs even after the error message above, so any changes made before the failure
        ' are still saved.
        newDocument.Save()

        strDimensions = UpdateDimensions(strBest, Nothing, Nothing)
        ' Column 7 gets the flat-pattern size returned and column 8 the K-factor text, whatever
        ' the outcome above.
        DataGridView1.Item(7, iRow).Value = strDimensions(0)
        DataGridView1.Item(8, iRow).Value = strLValue


        Return Nothing

    End Function

#End Region
End Class
