' Lists sheet-metal parts in DataGridView1 and fills each row with flat-pattern size, thickness,
' unfold method and a five-digit check code, and handles the menus that show or hide grid columns
' and set export defaults. UpdateTableCell changes a part's unfold method, saves the part, then
' calls UpdateDimensions, which scales Inventor lengths by the shared Factor field and formats
' thickness through RoundThickness. IsFlat and IsMirror check a single part; IsFlat stores its
' code in the row's column 9 Tag. The methods share form-level state: IV (the Inventor
' application), Units and Factor written by UpdateDimensions, oLang, bSheetMetalLic and
' bOverWriteFiles. The column and default toggles write their state straight to My.Settings and
' save it.
Imports System.IO

Imports Inventor

Partial Public Class frmSheetMetalExport
    Inherits System.Windows.Forms.Form

    'Declare variables accessible to all subroutines

    ''' <summary>
    ''' Switches the part's unfold method to strMenu and refreshes columns 7 (flat size) and 8
    ''' (method name) of row iRow. Nothing happens when strMenu is already active. Always
    ''' returns Nothing.
    ''' </summary>
    Public Function UpdateTableCell(strBest As String, iRow As Integer, strMenu As String, strBendFolder As String)

        Dim oCompDef As Inventor.SheetMetalComponentDefinition
        Dim oDoc As Inventor.Document

        ' An active part being edited wins; otherwise the part is looked up by the name in
        ' strBest, so the cast below assumes either way that a part document comes back.
        If IV.ActiveEditDocument.DocumentType = DocumentTypeEnum.kPartDocumentObject Then
            oDoc = IV.ActiveEditDocument
        Else
            oDoc = findDocByName(strBest)
        End If
        oCompDef = CType(oDoc, Inventor.PartDocument).ComponentDefinition

        Dim oUnfoldMethod As Inventor.UnfoldMethod = Nothing
        Dim oUM As Inventor.UnfoldMethod

        ' Both branches save the part before reading the new dimensions, so the flat size in
        ' column 7 reflects the method just applied.
        If strMenu <> oCompDef.UnfoldMethod.Name Then
            ' When the requested name is the style's own unfold method, an existing entry is
            ' reused and no bend table file is read.
            If strMenu = oCompDef.ActiveSheetMetalStyle.UnfoldMethod.Name Then
                For Each oUnfoldMethod In oCompDef.UnfoldMethods
                    If strMenu = oUnfoldMethod.Name Then
                        oCompDef.UnfoldMethod = oUnfoldMethod
                        oDoc.Save()
                        Dim strDimensions() As String = UpdateDimensions(strBest)
                        DataGridView1.Item(7, iRow).Value = strDimensions(0)
                        DataGridView1.Item(8, iRow).Value = strMenu
                        Exit For
                    End If
                Next
                ' Jumps out even if no entry carried that name, so in that case the row stays
                ' unchanged and no error is shown.
                GoTo exitSub
            End If

            ' Bend-table methods that are no longer in use are removed before another is added;
            ' methods in use, other method types and deletes that throw are left alone.
            For Each oUM In oCompDef.UnfoldMethods
                If oUM.UnfoldMethodType = UnfoldMethodTypeEnum.kBendTableUnfoldMethod Then
                    If oUM.InUse = False Then
                        Try
                            oUM.Delete()
                        Catch ex As Exception
                        End Try
                    End If
                End If
            Next

            'Test if Bend Tables can be found
            Dim strBendFile As String = strBendFolder & "\" & strMenu & ".txt"

            ' The table file is strBendFolder, a backslash, strMenu and ".txt"; for example folder
            ' "Tables" and menu "Steel2" give "Tables\Steel2.txt". A missing file or any later
            ' failure lands in the message box below and leaves the row as it was.
            Try
                oUnfoldMethod = oCompDef.UnfoldMethods.AddBendTableFromFile(strMenu, strBendFile)
                oCompDef.UnfoldMethod = oUnfoldMethod
                oDoc.Save()
                Dim strDimensions() As String = UpdateDimensions(strBest)
                DataGridView1.Item(7, iRow).Value = strDimensions(0)
                DataGridView1.Item(8, iRow).Value = strMenu

            Catch ex As Exception
                MessageBox.Show("Update Unfold Table for " & Path.GetFileName(strBest) & " failed!", strAppName, MessageBoxButtons.OK, MessageBoxIcon.Error)
            End Try
        End If

exitSub:
        Return Nothing
    End Function
    ''' <summary>
    ''' Returns a two-element array: index 0 is "length x width units" or "N/A", and index 1 is the
    ''' thickness text or "ERROR". Either optional argument may be supplied; whichever is missing is
    ''' resolved from strBest.
    ''' </summary>
    Public Function UpdateDimensions(strBest As String, Optional oDocDimCell As Inventor.PartDocument = Nothing,
                                     Optional oSheetMetalCompDef As Inventor.SheetMetalComponentDefinition = Nothing)

        If oSheetMetalCompDef Is Nothing Then
            oDocDimCell = IV.Documents.ItemByName(strBest)
            oSheetMetalCompDef = oDocDimCell.ComponentDefinition
        End If

        Dim oFlatPattern As Inventor.FlatPattern

        ' For an iPart member the factory document is measured instead; if resolving it throws,
        ' the member's own definition is kept.
        If oSheetMetalCompDef.IsiPartMember Then
            Try
                strBest = oSheetMetalCompDef.iPartMember.ReferencedDocumentDescriptor.FullDocumentName
                oDocDimCell = IV.Documents.ItemByName(strBest)
                oSheetMetalCompDef = oDocDimCell.ComponentDefinition
            Catch ex As Exception
            End Try
        End If

        ' Covers a caller that passed only the component definition, because the units lookup
        ' below needs the document.
        If oDocDimCell Is Nothing Then oDocDimCell = IV.Documents.ItemByName(strBest)

        oFlatPattern = oSheetMetalCompDef.FlatPattern
        Dim sPlaces As Integer = My.Settings.ExtendsDisplayPrecision
        Dim strThickness As String = Nothing
        ' Inventor returns lengths in centimetres, so the raw thickness is converted to the
        ' document's length unit below.
        Dim dLocalThickness As Double = oSheetMetalCompDef.Thickness.Value

        Try
            Units = oSheetMetalCompDef.Thickness.Units

            ' Factor is 10 for millimetres and 1/2.54 for inches. Any other length unit leaves
            ' Factor at whatever an earlier call set it to, and the flat size below uses that same
            ' value. Example: 0.2 cm gives 2 in mm or about 0.0787 in inches.
            If oDocDimCell.UnitsOfMeasure.LengthUnits = UnitsTypeEnum.kMillimeterLengthUnits Then
                Factor = 10.0
            ElseIf oDocDimCell.UnitsOfMeasure.LengthUnits = UnitsTypeEnum.kInchLengthUnits Then
                Factor = 1 / 2.54
            End If

            dLocalThickness = dLocalThickness * Factor

            strThickness = RoundThickness(dLocalThickness) & " " & Units

        Catch
            strThickness = "ERROR"
        End Try

        Dim strDimensions As String
        Dim w As Double
        Dim l As Double

        ' With ExtendsDisplayPrecision set to 1, a flat pattern 25 cm by 12 cm in a millimetre
        ' part reads "250 x 120 mm".
        If oFlatPattern Is Nothing Then
            strDimensions = "N/A"
        Else
            l = Math.Round(oSheetMetalCompDef.FlatPattern.Length * Factor, sPlaces)
            w = Math.Round(oSheetMetalCompDef.FlatPattern.Width * Factor, sPlaces)
            strDimensions = l & " x " & w & " " & Units
        End If

        Return New String() {strDimensions, strThickness}

    End Function
    ''' <summary>
    ''' Only values lying within 0.0001 of a three-decimal number, but not exactly on it, are
    ''' reformatted; every other value comes back as its plain ToString text.
    ''' </summary>
    Public Function RoundThickness(dValue As Double)
        Dim strThickness As String = dValue.ToString
        ' Example: 1.99999 rounds to 2.000, so dDiff is 0.00001 and the value is trimmed. An inch
        ' thickness of 0.0787401… is off by about 0.00026, so it is returned with all its digits.
        Dim dDiff As Double = Math.Round(dValue, 3) - dValue

        If Math.Abs(dDiff) > 0.0 And Math.Abs(dDiff) < 0.0001 Then
            Dim Index As Integer = 0
            strThickness = FormatNumber(dValue, 3).ToString
            ' Counts trailing zeros of the three-decimal text. Index reaches 4 only when all three
            ' decimals are zero, so the decimal separator goes too: "2.000" becomes "2", while
            ' "1.500" stops at the 5 and becomes "1.5".
            For iCount As Integer = 1 To 4
                If Not strThickness(strThickness.Length - iCount) = "0" Then
                    If iCount = 4 Then Index = Index + 1
                    Exit For
                Else
                    Index = Index + 1
                End If
            Next
            strThickness = strThickness.Substring(0, strThickness.Length - Index)
        End If

        Return strThickness
    End Function
    ''' <summary>
    ''' Runs the checks enabled in My.Settings.CheckFlatPattern on one part, stores a five-digit
    ''' code in the Tag of column 9 of row iTag, and returns True when any digit is non-zero.
    ''' </summary>
    Public Function IsFlat(iTag As Integer, opart As Inventor.Document) As Boolean

        Dim strModelText As String = Nothing
        Dim strFlatText As String = Nothing
        Dim strErrorText1 As String = Nothing
        Dim strErrorText2 As String = Nothing

        ' The browser pane and node texts are localised, so the Like patterns are chosen by oLang;
        ' any language other than de-DE uses the English texts.
        Select Case oLang
            Case "de-DE"
                strModelText = "Modell"
                strFlatText = "*Abwicklung"
                strErrorText1 = "*Berechnen der Abwicklung"
                strErrorText2 = "Blechstilfehler."
            Case Else
                strModelText = "Model"
                strFlatText = "*Flat Pattern"
                strErrorText1 = "*compute error."
                strErrorText2 = "*style error."
        End Select

        Dim oDef As SheetMetalComponentDefinition = CType(opart, PartDocument).ComponentDefinition
        Dim bIsiPartMember As Boolean = False

        ' For an iPart member the factory document is checked and closed again at the end; if the
        ' factory can't be resolved, the member itself is checked and is not closed.
        If oDef.IsiPartMember Then
            bIsiPartMember = True
            Try
                Dim file As String = oDef.iPartMember.ReferencedDocumentDescriptor.FullDocumentName
                opart = IV.Documents.ItemByName(file)
                oDef = CType(opart, PartDocument).ComponentDefinition
            Catch ex As Exception
                bIsiPartMember = False
            End Try
        End If

        Dim oTopNode As BrowserNode
        Dim oBrowser As BrowserPane = opart.BrowserPanes.Item(strModelText)
        oTopNode = oBrowser.TopNode

        Dim oFlatNode As BrowserNode = Nothing
        Dim oBrowserNodes As BrowserNodes = oTopNode.BrowserNodes
        Dim Count As Integer = oBrowserNodes.Count

        ' Only the direct children of the model pane's top node are scanned, and the first one
        ' whose path matches the flat-pattern pattern is taken.
        For i As Integer = 1 To Count
            If oBrowserNodes.Item(i).FullPath Like strFlatText Then
                oFlatNode = oBrowserNodes.Item(i)
                Exit For
            End If
        Next

        Dim Check As String = My.Settings.CheckFlatPattern

        ' GetChar is 1-based, and the highest position read here is 9, so a shorter setting is
        ' padded with "0": for example "1" becomes "100000000", which enables only the
        ' flat-geometry check.
        If Check.Length < 9 Then
            Check = Check & New String("0"c, 9 - Check.Length)
        End If

        ' Code digits: 0 flat geometry, 1 punch direction or unfold error, 2 flat-pattern or style
        ' error, 3 multiple bodies, 4 missing attribute. Only indices 0 to 4 go into the code.
        Dim ErrorIndex(5) As String
        ErrorIndex(0) = "0"
        ErrorIndex(1) = "0"
        ErrorIndex(2) = "0"
        ErrorIndex(3) = "0"
        ErrorIndex(4) = "0"

        If GetChar(Check, 8) = "1" Then
            'Check for multiple solid bodies
            'Is part a multibody part?
            If oDef.HasMultipleSolidBodies Then ErrorIndex(3) = "1"
        End If

        Dim oFlatPattern As FlatPattern = oDef.FlatPattern
        Dim oFlatPunchResults As FlatPunchResults = oFlatPattern.FlatPunchResults

        ' Offset adds 1 for each upward punch and subtracts 1 for each downward one. Its absolute
        ' value equals the count only when every punch faces the same way; for example, 3 up and 1
        ' down give Offset 2 against a count of 4, which is flagged.
        If oFlatPunchResults.Count > 0 Then
            Dim Offset As Integer = 0
            Try
                For Each oFlatPunchResult As FlatPunchResult In oFlatPunchResults
                    If oFlatPunchResult.IsDirectionUp Then
                        Offset = Offset + 1
                    Else
                        Offset = Offset - 1
                    End If
                Next

                If oFlatPunchResults.Count > Math.Abs(Offset) Then
                    If GetChar(Check, 6) = "1" Then
                        'Check for One Sided Punches
                        ErrorIndex(1) = "1"
                    End If
                End If
            Catch
                ' If the punch results can't be read, the flat node's tooltip decides: no tooltip
                ' clears the digit, and any tooltip gives "2" when setting position 7 is on.
                If oFlatNode.BrowserNodeDefinition.StateIconToolTipText = Nothing Then
                    ErrorIndex(1) = "0"
                ElseIf GetChar(Check, 7) = "1" Then
                    'Check for unfold errors
                    ErrorIndex(1) = "2"
                End If
            End Try
        End If

        If GetChar(Check, 1) = "1" Then
            ' Check for the flat pattern
            Try
                'Check for bent faces at top
                Dim dFaceZTop As Double
                Dim dFaceZBottom As Double

                ' The higher and lower Z of the top and bottom faces bound the sheet, since either
                ' face may be the upper one.
                dFaceZTop = IIf(oFlatPattern.TopFace.PointOnFace.Z > oFlatPattern.BottomFace.PointOnFace.Z,
                                            oFlatPattern.TopFace.PointOnFace.Z, oFlatPattern.BottomFace.PointOnFace.Z)
                dFaceZBottom = IIf(oFlatPattern.TopFace.PointOnFace.Z > oFlatPattern.BottomFace.PointOnFace.Z,
                                            oFlatPattern.BottomFace.PointOnFace.Z, oFlatPattern.TopFace.PointOnFace.Z)

                'Check if Z Faces on top and bottom are not equal.
                If Math.Abs(dFaceZTop - dFaceZBottom - oDef.Thickness.Value) > 0.01 Then
                    ErrorIndex(0) = "1"
                Else
                    ' Their spacing already matches thickness within 0.01 cm; the part is still
                    ' flagged if any face of the first body has its sample point more than 0.01 cm
                    ' above or below that slab. For example, with thickness 0.2, top 0.2 and
                    ' bottom 0, a face point at Z 0.5 is flagged.
                    For Each oFace As Face In oFlatPattern.SurfaceBodies(1).Faces
                        Dim oPoint As Inventor.Point = oFace.PointOnFace
                        If oPoint.Z - dFaceZTop > 0.01 Then
                            ErrorIndex(0) = "1"
                            Exit For
                        End If
                        If dFaceZBottom - oPoint.Z > 0.01 Then
                            ErrorIndex(0) = "1"
                            Exit For
                        End If
                    Next
                End If
            Catch
                'If the new checker failed because of complex geometry, then we still run a simpler version
                Dim dDiff As Double = oFlatPattern.RangeBox.MaxPoint.Z - oFlatPattern.RangeBox.MinPoint.Z
                ' The fallback compares only the range box's Z extent with the thickness, so it
                ' can't see a bent face that stays within that height.
                If Not Math.Abs(dDiff - oDef.Thickness.Value) < 0.01 Then
                    ErrorIndex(0) = "1"
                End If
            End Try
        End If

        ' Select Case True takes the first tooltip pattern that matches, so a compute error wins
        ' over a style error.
        Select Case True
            Case oFlatNode.BrowserNodeDefinition.StateIconToolTipText Like strErrorText1
                'error occured during the calculation of the flat pattern
                If GetChar(Check, 2) = "1" Then ErrorIndex(2) = "1" 'Check for Flat Pattern error
            Case oFlatNode.BrowserNodeDefinition.StateIconToolTipText Like strErrorText2
                If GetChar(Check, 3) = "1" Then
                    ErrorIndex(2) = "3"
                    ' A style error gives "3", or "2" when position 4 is on and some bend's inner
                    ' radius differs from the thickness. The loop stops at the first differing
                    ' bend whether or not position 4 is on.
                    Dim oBendResults As FlatBendResults = oDef.FlatPattern.FlatBendResults
                    If oBendResults.Count > 0 Then
                        For Each oFlatBendResult As FlatBendResult In oBendResults
                            If oDef.Thickness.Value <> oFlatBendResult.InnerRadius Then
                                If GetChar(Check, 4) = "1" Then
                                    ErrorIndex(2) = "2"
                                End If
                                Exit For
                            End If
                        Next
                    End If
                End If
        End Select

        If GetChar(Check, 9) = "1" Then
            Try
                ' Parts with bends are flagged when no object carries the EldevoNameSet/EldevoName
                ' attribute with the value "Geslepen zijde"; any exception leaves the digit at
                ' "0".
                If oDef.Bends.Count > 0 Then
                    'New Check for Geslepen Zijde
                    If opart.AttributeManager.FindObjects("EldevoNameSet", "EldevoName", "Geslepen zijde").Count = 0 Then
                        ErrorIndex(4) = "1"
                    End If
                End If
            Catch ex As Exception
                'do nothing
            End Try
        End If

        ' The factory document was fetched only for this check, so it is closed and any changes
        ' are discarded.
        If bIsiPartMember Then
            opart.Close(False) 'close without saving
        End If

        'Compute errorstring
        Dim ErrorString As String = ErrorIndex(0) & ErrorIndex(1) & ErrorIndex(2) & ErrorIndex(3) & ErrorIndex(4)
        DataGridView1.Rows(iTag).Cells(9).Tag = ErrorString

        'Show only one error icon.
        If CInt(ErrorString) > 0 Then Return True
        ' The code is all digits, so CInt is zero only for "00000"; for example, "00100" gives 100
        ' and returns True. Returning Nothing from a Boolean function yields False.
        Return Nothing
    End Function
    ''' <summary>
    ''' Returns True only when the part's first derived-part component uses a uniform-scale
    ''' definition whose MirrorPlane is not 27396 and the source part's thickness differs from this
    ''' part's. Any exception, such as no derived component or a different definition type, returns
    ''' False, as does reaching the end.
    ''' </summary>
    Public Function IsMirror(iTag As Integer, opart As Inventor.Document) As Boolean

        Dim oDef As SheetMetalComponentDefinition = CType(opart, PartDocument).ComponentDefinition

        Try
            'Check for mirrored parts
            If CType(oDef.ReferenceComponents.DerivedPartComponents.Item(1).Definition, DerivedPartUniformScaleDef).MirrorPlane <> 27396 Then
                Dim oCompdef As SheetMetalComponentDefinition = CType(oDef.ReferenceComponents.DerivedPartComponents.Item(1).ReferencedDocumentDescriptor.ReferencedDocument, PartDocument).ComponentDefinition
                'Check for different thicknesses
                If oCompdef.Thickness.Value <> oDef.Thickness.Value Then
                    Return True
                End If
            End If
        Catch
            Return False
        End Try

    End Function
    Private Sub FileMenuItemClick(sender As Object, e As EventArgs)
        ' Opens the settings form modally with the Inventor application, the licence flag and the
        ' value 5.
        Dim frmSetting As New frmSheetMetalSettings(IV, bSheetMetalLic, 5)
        frmSetting.ShowDialog()
    End Sub

    ''' <summary>
    ''' Unlike the clean-up in UpdateTableCell, this removes unused unfold methods of every type; a
    ''' delete that throws is skipped.
    ''' </summary>
    Public Sub DeleteUnfoldMethods(oSheetMetalCompDef As Inventor.SheetMetalComponentDefinition)

        For Each oUnfoldMethod As UnfoldMethod In oSheetMetalCompDef.UnfoldMethods
            If oUnfoldMethod.InUse = False Then
                Try
                    oUnfoldMethod.Delete()
                Catch ex As Exception
                End Try
            End If
        Next
    End Sub
    Private Sub cMenu12_Click(sender As Object, e As EventArgs)
        Dim strBest As String = CType(sender, ToolStripMenuItem).Text
        If bSheetMetalLic Then
            ' The menu item text is a file name, and the current row's column 0 Tag holds the
            ' candidate full paths; entries 1 through Count-1 are compared by file name.
            For i As Integer = 1 To DataGridView1(0, DataGridView1.CurrentCell.RowIndex).Tag.count - 1
                Dim strLocation As String = DataGridView1(0, DataGridView1.CurrentCell.RowIndex).Tag(i)
                If Path.GetFileName(strLocation) = strBest Then
                    ' The first match opens visibly, the view returns to its home position, and
                    ' the export form closes.
                    IV.Documents.Open(strLocation, True)
                    IV.ActiveView.GoHome()
                    Me.Close()
                    Exit For
                End If
            Next
        Else
            MessageBox.Show("This function is not avaialble in this free version." & vbCrLf & "Visit www.sheetmetal-tools.example for more information.", strAppName, MessageBoxButtons.OK, MessageBoxIcon.Information)
        End If
    End Sub
    ''' <summary>
    ''' Column 8 also shows the unfold method name written by UpdateTableCell. This toggle and the
    ''' ones below save their state at once, so the layout is kept for the next session.
    ''' </summary>
    Private Sub tsmiKfactorColumn_Click_1(sender As Object, e As EventArgs) Handles tsmiKfactorColumn.Click
        If tsmiKfactorColumn.Checked Then
            DataGridView1.Columns(8).Visible = True
        Else
            DataGridView1.Columns(8).Visible = False
        End If
        ' Mono reshares the Fill columns only on a layout, not when a column is shown or hidden, so
        ' each toggle here lays the grid out again (else new columns end past the right edge).
        DataGridView1.PerformLayout()

        My.Settings.SetKfactorColumn = tsmiKfactorColumn.Checked
        My.Settings.Save()

    End Sub
    Private Sub tsmiItemColumn_Click(sender As Object, e As EventArgs) Handles tsmiItemColumn.Click
        If tsmiItemColumn.Checked Then
            DataGridView1.Columns(3).Visible = True
        Else
            DataGridView1.Columns(3).Visible = False
        End If
        DataGridView1.PerformLayout()

        My.Settings.SetItemColumn = tsmiItemColumn.Checked
        My.Settings.Save()

    End Sub
    Private Sub tsmiItemColumn2_Click(sender As Object, e As EventArgs) Handles tsmiItemColumn2.Click
        If tsmiItemColumn2.Checked Then
            DataGridView1.Columns(4).Visible = True
        Else
            DataGridView1.Columns(4).Visible = False
        End If
        DataGridView1.PerformLayout()

        My.Settings.SetItemColumn2 = tsmiItemColumn2.Checked
        My.Settings.Save()

    End Sub
    Private Sub tsmiBendColumn_Click_1(sender As Object, e As EventArgs) Handles tsmiBendColumn.Click
        If tsmiBendColumn.Checked Then
            DataGridView1.Columns(11).Visible = True
        Else
            DataGridView1.Columns(11).Visible = False
        End If
        DataGridView1.PerformLayout()

        My.Settings.SetBendColumn = tsmiBendColumn.Checked
        My.Settings.Save()

    End Sub
    Private Sub tsmiFeatColumn_Click_1(sender As Object, e As EventArgs) Handles tsmiFeatColumn.Click
        If tsmiFeatColumn.Checked Then
            DataGridView1.Columns(12).Visible = True
        Else
            DataGridView1.Columns(12).Visible = False
        End If
        DataGridView1.PerformLayout()

        My.Settings.SetFeatColumn = tsmiFeatColumn.Checked
        My.Settings.Save()

    End Sub
    Private Sub tsmiPolyLineColumn_Click_1(sender As Object, e As EventArgs) Handles tsmiPolyLineColumn.Click
        If tsmiPolyLineColumn.Checked Then
            DataGridView1.Columns(13).Visible = True

        Else
            DataGridView1.Columns(13).Visible = False
        End If
        DataGridView1.PerformLayout()

        My.Settings.SetPolyline = tsmiPolyLineColumn.Checked
        My.Settings.Save()

    End Sub
    ''' <summary>
    ''' The PDF export option is shown only while the drawing column is visible.
    ''' </summary>
    Private Sub tsmiDrawingColumn_Click_1(sender As Object, e As EventArgs) Handles tsmiDrawingColumn.Click
        If tsmiDrawingColumn.Checked Then
            DataGridView1.Columns(10).Visible = True
            rbnExportOptionsPDF.Visible = True
        Else
            DataGridView1.Columns(10).Visible = False
            rbnExportOptionsPDF.Visible = False
        End If
        DataGridView1.PerformLayout()

        My.Settings.SetDrawing = tsmiDrawingColumn.Checked
        My.Settings.Save()

    End Sub
    ''' <summary>
    ''' Toggles the same column 8 and the same SetDrawing setting that are used by the K-factor and
    ''' drawing toggles, so whichever toggle is clicked last decides both.
    ''' </summary>
    Private Sub tsmiDrawingColumn2_Click(sender As Object, e As EventArgs) Handles tsmiDrawingColumn2.Click
        If tsmiDrawingColumn2.Checked Then
            DataGridView1.Columns(8).Visible = True
            rbnExportOptionsPDF.Visible = True
        Else
            DataGridView1.Columns(8).Visible = False
            rbnExportOptionsPDF.Visible = False
        End If
        DataGridView1.PerformLayout()

        My.Settings.SetDrawing = tsmiDrawingColumn2.Checked
        My.Settings.Save()

    End Sub
    ''' <summary>
    ''' Changes the form-level overwrite flag only; nothing is written to My.Settings.
    ''' </summary>
    Private Sub tsmiOverwriteFiles_Click(sender As Object, e As EventArgs) Handles tsmiOverwriteFiles.Click
        If tsmiOverwriteFiles.Checked Then
            bOverWriteFiles = True
        Else
            bOverWriteFiles = False
        End If
    End Sub
    ''' <summary>
    ''' The new default is also applied to existing rows, but only to rows whose column 1 value is
    ''' True; other rows keep their bend-layer choice.
    ''' </summary>
    Private Sub tsmiCheckBendColumn_Click(sender As Object, e As EventArgs) Handles tsmiCheckBendColumn.Click
        If tsmiCheckBendColumn.Checked Then
            tsmiCheckBendColumn.Checked = True
            My.Settings.ExportBendLayersByDefault = True

            For i As Integer = 0 To DataGridView1.RowCount - 1
                If CBool(DataGridView1.Rows(i).Cells(1).Value) Then DataGridView1.Rows(i).Cells(11).Value = True
            Next
        Else
            tsmiCheckBendColumn.Checked = False
            My.Settings.ExportBendLayersByDefault = False

            For i As Integer = 0 To DataGridView1.RowCount - 1
                If CBool(DataGridView1.Rows(i).Cells(1).Value) Then DataGridView1.Rows(i).Cells(11).Value = False
            Next
        End If
        My.Settings.Save()
    End Sub
    Private Sub tsmiCheckFeatColumn_Click(sender As Object, e As EventArgs) Handles tsmiCheckFeatColumn.Click
        If tsmiCheckFeatColumn.Checked Then
            tsmiCheckFeatColumn.Checked = True
            My.Settings.ExportFeatureLayersByDefault = True

            For i As Integer = 0 To DataGridView1.RowCount - 1
                ' Every row, whatever its column 1 value, gets a DataGridViewDisableCheckBoxCell
                ' that is checked and read-only, so feature layers can't be deselected per row
                ' while the default is on.
                Me.DataGridView1.Rows(i).Cells(12) = New DataGridViewDisableCheckBoxCell()
                Me.DataGridView1.Rows(i).Cells(12).Value = True
                Me.DataGridView1.Rows(i).Cells(12).ReadOnly = True
            Next
        Else
            tsmiCheckFeatColumn.Checked = False
            My.Settings.ExportFeatureLayersByDefault = False

            ' Turning the default off puts back a plain, editable, unchecked checkbox in every
            ' row, which discards any earlier per-row choice.
            For i As Integer = 0 To DataGridView1.RowCount - 1
                Me.DataGridView1.Rows(i).Cells(12) = New DataGridViewCheckBoxCell
                Me.DataGridView1.Rows(i).Cells(12).Value = False
                Me.DataGridView1.Rows(i).Cells(12).ReadOnly = False
            Next
        End If
        My.Settings.Save()
    End Sub
    ''' <summary>
    ''' As with the bend column, only rows whose column 1 value is True follow the new polyline
    ''' default.
    ''' </summary>
    Private Sub tsmiCheckPolyColumn_Click(sender As Object, e As EventArgs) Handles tsmiCheckPolyColumn.Click
        If tsmiCheckPolyColumn.Checked Then
            tsmiCheckPolyColumn.Checked = True
            My.Settings.ExportPolyLinesByDefault = True

            For i As Integer = 0 To DataGridView1.RowCount - 1
                If CBool(DataGridView1.Rows(i).Cells(1).Value) Then DataGridView1.Rows(i).Cells(13).Value = True
            Next
        Else
            tsmiCheckPolyColumn.Checked = False
            My.Settings.ExportPolyLinesByDefault = False

            For i As Integer = 0 To DataGridView1.RowCount - 1
                If CBool(DataGridView1.Rows(i).Cells(1).Value) Then DataGridView1.Rows(i).Cells(13).Value = False
            Next
        End If
        My.Settings.Save()
    End Sub
End Class
