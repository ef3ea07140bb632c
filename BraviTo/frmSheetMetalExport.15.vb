' Post-processes DXF text held as an ArrayList, where each group-code line is followed by its
' value line, and drives the controls of the export form. InsertDriekwartHoleR12 builds one ARC
' block per marker through insertDriekwartHoleMarkerR12 and inserts the joined text near the end
' of the list. ChangeHolesLayer and FindPointHoles walk the ENTITIES section and sort CIRCLE
' entities by diameter against the sheet thickness and percentages from My.Settings;
' FindPointHoles asks IsHoleThreaded which threshold applies and passes the collected centres to
' InsertPoints. findCorrectValue relayers one LINE matched by its summed end points. The menu
' handlers work in two phases: they list the pending changes in frmParameterStatus and apply them
' only after OK.
Imports Inventor
Imports System.IO
Imports System.Globalization
Imports System.Runtime.InteropServices
Imports SHDocVw
Imports MatPropDXF

Partial Public Class frmSheetMetalExport
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Turns each MarkerListQ entry "x;y;radius" into one ARC block and numbers the handles from
    ''' oStartNr upward. For example, oStartCode "H" and oStartNr 5 with three markers give the
    ''' handles H5, H6 and H7. The blocks are joined into a single string.
    ''' </summary>
    Public Function InsertDriekwartHoleR12(ByVal lines As ArrayList, MarkerListQ As ArrayList, oStartCode As String, oStartNr As Integer, oColorIndex As String, strHoleLayerName As String) As ArrayList
        Dim notFirst = False
        Dim oMarkerSection As String = Nothing
        For Each Line As String In MarkerListQ
            ' An entry with fewer than three ';'-separated fields makes LineArr(1) or LineArr(2)
            ' throw, which stops the whole insertion.
            Dim LineArr() As String = Line.Split(";")
            oMarkerSection += insertDriekwartHoleMarkerR12(oStartCode, oStartNr, LineArr(0), LineArr(1), LineArr(2), oColorIndex, strHoleLayerName, notFirst)
            ' Only the first block is built with notFirst False, so it has no leading newline.
            ' Every later block begins with a newline that ends the previous block's final "360"
            ' value line.
            notFirst = True
            oStartNr += 1
        Next

        ' If "ENTITIES" is absent, IndexOf gives -1 and the first lookup at index -1 throws. And
        ' does not short-circuit, so both operands on the next line are always evaluated.
        Dim idxStartPosition As Integer = lines.IndexOf("ENTITIES")
        For idx = idxStartPosition To lines.Count - 1
            ' Even indexes that are not "  0" are skipped, while odd indexes go on to the equality
            ' check.
            If idx Mod 2 <= 0 And lines.Item(idx) <> "  0" Then Continue For
            If lines.Item(idx) = "  0" Then
                ' The insert position depends only on the list length, not on idx. The loop only
                ' has to find some "  0" after ENTITIES. The block goes in as one element, four
                ' places before the end, and holds embedded newlines, so from then on one list
                ' element no longer equals one DXF line.
                lines.Insert(lines.Count - 4, oMarkerSection)
                Exit For
            End If
        Next
        Return lines
    End Function
    Public Function insertDriekwartHoleMarkerR12(ByVal oCode As String, ByVal oNr As Integer, ByVal dTextx As String, ByVal dTexty As String, ByVal dRadius As String, ByVal oColorIndex As String, LayerName As String, ByVal notFirst As Boolean) As String
        Dim dTextxV As Double = 0
        Dim dTextyV As Double = 0
        Dim dRadiusV As Double = 0

        ' Both '.' and ',' are mapped to sep before parsing, so "12.5" and "12,5" read the same.
        ' If TryParse fails, the value stays 0.
        Double.TryParse(Replace(Replace(dTextx, ".", sep), ",", sep), dTextxV)
        Double.TryParse(Replace(Replace(dTexty, ".", sep), ",", sep), dTextyV)
        Double.TryParse(Replace(Replace(dRadius, ".", sep), ",", sep), dRadiusV)
        ' The arc radius is 1.5 times the given radius. For example, a radius of "4" is written as
        ' 6.
        dRadiusV *= 1.5

        Dim oMarkerSection As String = Nothing
        Dim oScanNaam As String = oCode & oNr
        ' Right-aligns the colour index to three characters: "7" becomes "  7" and "12" becomes "
        ' 12". A value of three characters or more stays as it is.
        If oColorIndex <> Nothing Then
            Select Case oColorIndex.Length
                Case 1
                    oColorIndex = "  " + oColorIndex
                Case 2
                    oColorIndex = " " + oColorIndex
                Case 3
                    oColorIndex = oColorIndex
            End Select
        End If

        If notFirst = True Then
            oMarkerSection = vbNewLine + "0" + vbNewLine
        Else
            oMarkerSection = "0" + vbNewLine
        End If
        oMarkerSection += "ARC" + vbNewLine
        ' Group 5 holds the handle, which is oCode followed by oNr. For example, "H" and 12 give
        ' "H12".
        oMarkerSection += "5" + vbNewLine + oScanNaam + vbNewLine

        ' When no colour index is given, both the layer (8) and colour (62) pairs are omitted, so
        ' the arc uses the DXF defaults for them.
        If oColorIndex <> Nothing Then
            oMarkerSection += " 8" + vbNewLine + LayerName + vbNewLine
            oMarkerSection += " 62" + vbNewLine + oColorIndex + vbNewLine
        End If
        ' The invariant culture always writes '.' as the decimal mark, whatever the culture used
        ' when parsing.
        oMarkerSection += " 10" + vbNewLine + dTextxV.ToString(CultureInfo.InvariantCulture) + vbNewLine
        oMarkerSection += " 20" + vbNewLine + dTextyV.ToString(CultureInfo.InvariantCulture) + vbNewLine
        oMarkerSection += " 30" + vbNewLine + "0.0" + vbNewLine
        oMarkerSection += " 40" + vbNewLine + dRadiusV.ToString(CultureInfo.InvariantCulture) + vbNewLine
        ' The start angle is 90 and the end angle is 360. DXF arcs run counterclockwise, so the
        ' arc spans 270 degrees, three quarters of the circle.
        oMarkerSection += " 50" + vbNewLine + "90" & vbNewLine
        ' The last pair has no trailing newline; the next block's leading newline supplies it.
        oMarkerSection += " 51" & vbNewLine & "360"

        Return oMarkerSection
    End Function
    ''' <summary>
    ''' Moves CIRCLE entities to Layer1 or Layer2 according to their diameter compared with the
    ''' sheet thickness. Circles on layer MARCATURA are left where they are.
    ''' </summary>
    Public Function ChangeHolesLayer(ByVal lines As ArrayList, ByVal plaatdikte As String, ByVal Layer1 As String, ByVal Layer2 As String) As ArrayList

        Dim circleNameFoundIdx As Integer = 0
        Dim sheetThickness As Double = 0

        ' HolesPercentage is stored as a percent, so a setting of 50 gives 0.5.
        Dim percentage As Double = My.Settings.HolesPercentage / 100

        ' Only thickness text ending in "n" or "m" is processed, and its last three characters are
        ' dropped, so "2.5 mm" becomes "2.5". Any other text returns the list unchanged.
        If plaatdikte.Chars(plaatdikte.Length - 1) = "n" Or plaatdikte.Chars(plaatdikte.Length - 1) = "m" Then
            plaatdikte = plaatdikte.Substring(0, plaatdikte.Length - 3)
            ' The thickness is converted from text with the current culture.
            sheetThickness = plaatdikte
        Else
            Return lines
        End If

        Dim LineStr, valStr As String : LineStr = Nothing : valStr = Nothing
        Dim xStr, yStr As String
        Dim valConv As Double

        Dim idxStartPosition As Integer = lines.IndexOf("ENTITIES")
        ' Scans from the ENTITIES marker up to ENDSEC. A circle is recognised when the line after
        ' the current one reads "CIRCLE".
        While lines.Item(idxStartPosition) <> "ENDSEC"
            If lines.Item(idxStartPosition + 1) = "CIRCLE" Then
                ' Reads the circle's lines one at a time until the next line is "  0", remembering
                ' where the layer code sits and the group 40 value. circleNameFoundIdx is not
                ' reset, so a circle without a layer line reuses the previous circle's index.
                While lines.Item(idxStartPosition + 1) <> "  0"
                    LineStr = lines.Item(idxStartPosition).ToString.Trim
                    Select Case LineStr
                        Case "8"
                            circleNameFoundIdx = idxStartPosition
                        Case " 10"
                            xStr = lines.Item(idxStartPosition + 1)
                        Case " 20"
                            yStr = lines.Item(idxStartPosition + 1)
                        Case "40"
                            valStr = lines.Item(idxStartPosition + 1).ToString
                    End Select
                    idxStartPosition += 1
                End While

                ' Circles on the MARCATURA layer keep their layer and are skipped.
                If lines.Item(circleNameFoundIdx + 1) = "MARCATURA" Then
                    idxStartPosition += 1
                    Continue While
                End If

                Double.TryParse(Replace(Replace(valStr, ".", sep), ", ", sep), valConv)
                ' Group 40 is the radius, so doubling it gives the diameter.
                valConv *= 2

                ' Worked example with thickness 3 and percentage 0.5: a diameter of 60 or more is
                ' left unchanged; 2 up to below 60 goes to Layer1; 1.5 up to below 2 goes to
                ' Layer2; anything below 1.5 keeps its layer.
                Select Case True
                    Case valConv >= 60
                        idxStartPosition += 1
                        Continue While
                    Case valConv >= sheetThickness - 1 And valConv < 60
                        lines.Item(circleNameFoundIdx + 1) = Layer1.ToString
                    Case valConv >= sheetThickness * percentage And valConv < sheetThickness - 1
                        lines.Item(circleNameFoundIdx + 1) = Layer2.ToString
                End Select
            End If
            idxStartPosition += 1
        End While
        Return lines
    End Function
    ''' <summary>
    ''' True only when FlatPatternHolesList holds the entry of dcircel at this position, rounded to
    ''' five decimals; otherwise the function ends without Return and yields False, the Boolean
    ''' default.
    ''' </summary>
    Public Function IsHoleThreaded(ByVal oPosX As String, ByVal oPosY As String, ByVal dcircel As String, ByVal FlatPatternHolesList As ArrayList) As Boolean
        Dim oChkPosX As Double = 0
        Dim oChkPosY As Double = 0
        Double.TryParse(Replace(Replace(oPosX, ".", sep), ",", sep), oChkPosX)
        ' Both coordinates are rounded to five decimals, so "12.3456789" becomes 12.34568.
        ' Concatenating them into the lookup key below uses the current culture, so
        ' FlatPatternHolesList entries must be written in the same form.
        oChkPosX = Math.Round(oChkPosX, 5)
        Double.TryParse(Replace(Replace(oPosY, ".", sep), ",", sep), oChkPosY)
        oChkPosY = Math.Round(oChkPosY, 5)

        If FlatPatternHolesList.Contains(dcircel & ";" & oChkPosX & ";" & oChkPosY) Then Return True
    End Function
    ''' <summary>
    ''' Counts the digits after '.' in the invariant form: 2.125 gives 3 and 4 gives 0. A value
    ''' printed in exponent form, such as 1E-07, has no '.' and so gives 0.
    ''' </summary>
    Public Function NumberOfDecimalPlaces(ByVal number As Double) As Integer
        Dim str As String = number.ToString(CultureInfo.InvariantCulture)
        Dim pos As Integer = str.IndexOf(".")

        If pos = -1 Then
            Return 0
        Else
            Return str.Substring(pos + 1).Length
        End If
    End Function
    Public Function RemoveWhitespace(ByVal fullString As String) As String
        ' Removes every whitespace character, including inner ones. For example, " 2 mm " becomes
        ' "2mm".
        Return New String(fullString.Where(Function(x) Not Char.IsWhiteSpace(x)).ToArray())
    End Function
    ''' <summary>
    ''' Moves the first LINE on layer oOldBend (as given or upper case) whose summed end points
    ''' match minDiffX and minDiffY against bendSumX and bendSumY to strLayerName. Only that first match changes.
    ''' </summary>
    Public Function findCorrectValue(lines As ArrayList, entitiesIndex As Integer, oOldBend As String, strLayerName As String, oColorIndex As String, minDiffX As Double, minDiffY As Double, bendSumX As Double, bendSumY As Double, decimalSeparator As String)
        Dim xStr, yStr, x1Str, y1Str As String
        Dim dLineXMin, dLineYMin, dLineXMax, dLineYMax, dLineXMin2, dLineYMin2, dLineXMax2 As Double
        Dim layerLineText As Integer = 0
        Dim colrLineText As Integer = 0
        ' Walks code/value pairs from entitiesIndex, using the same even-index skip as
        ' InsertDriekwartHoleR12.
        For i = entitiesIndex To lines.Count - 1
            If i Mod 2 <= 0 And lines.Item(i) <> "  0" Then Continue For
            xStr = Nothing
            yStr = Nothing
            x1Str = Nothing
            y1Str = Nothing
            colrLineText = 0
            ' For a LINE entity, reads the codes in steps of two until the next "  0". Moving i
            ' forward here also makes the outer For resume after this entity.
            If lines.Item(i) = "  0" AndAlso lines.Item(i + 1) = "LINE" Then
                While lines.Item(i + 2) <> "  0"
                    i = i + 2
                    Dim ColorLine = lines.Item(i)
                    Select Case ColorLine
                        Case "  8"
                            layerLineText = i
                        ' colrLineText is reset for each entity, so a LINE without a 62 pair keeps
                        ' its colour. layerLineText is not reset between entities.
                        Case " 62"
                            colrLineText = i
                        Case " 10"
                            xStr = lines.Item((i + 1))
                        Case " 20"
                            yStr = lines.Item((i + 1))
                        Case " 11"
                            x1Str = lines.Item((i + 1))
                        Case " 21"
                            y1Str = lines.Item((i + 1))
                    End Select
                End While

                ' The layer name matches either as given or in upper case.
                If lines.Item(layerLineText + 1) = oOldBend OrElse lines.Item(layerLineText + 1) = oOldBend.ToUpper Then
                    ' '.' is replaced with decimalSeparator before CDbl, which parses with the
                    ' current culture. A missing 10, 20, 11 or 21 pair leaves the string Nothing,
                    ' and the Replace call then fails.
                    xStr = xStr.Replace(".", decimalSeparator)
                    dLineXMin = CDbl(xStr)
                    dLineXMin = Math.Round(dLineXMin, 2)
                    yStr = yStr.Replace(".", decimalSeparator)
                    dLineYMin = CDbl(yStr)
                    dLineYMin = Math.Round(dLineYMin, 2)
                    x1Str = x1Str.Replace(".", decimalSeparator)
                    dLineXMax = CDbl(x1Str)
                    dLineXMax = Math.Round(dLineXMax, 2)
                    y1Str = y1Str.Replace(".", decimalSeparator)
                    dLineYMax = CDbl(y1Str)
                    dLineYMax = Math.Round(dLineYMax, 2)

                    ' Each sum adds the start and end coordinates. For example, a line from
                    ' (10,20) to (30,40) gives 40 and 60.
                    dLineXMin2 = dLineXMin + dLineXMax
                    dLineYMin2 = dLineYMin + dLineYMax

                    ' Doubles are compared with =, so with bendSumX 100 that line needs minDiffX
                    ' exactly 60; callers must derive minDiffX and minDiffY with the same rounding.
                    If minDiffX = Math.Abs(bendSumX - dLineXMin2) And minDiffY = Math.Abs(bendSumY - dLineYMin2) Then
                        lines.Item(layerLineText + 1) = strLayerName
                        ' The colour is written only when the entity already had a 62 pair; no new
                        ' pair is added.
                        If colrLineText > 0 Then lines.Item(colrLineText + 1) = oColorIndex
                        Exit For
                    End If

                End If
            End If
        Next
        Return lines
    End Function

    ''' <summary>
    ''' Collects the centres of circles whose diameter is below a percentage of the sheet thickness
    ''' and, for every DXF version except R12, passes them to InsertPoints on LayerName.
    ''' </summary>
    Public Function FindPointHoles(ByVal lines As ArrayList, ByVal plaatdikte As String, ByVal FlatPatternThreadHolesList As ArrayList, LayerName As String, DXFversion As String) As ArrayList
        Dim HolesPointList As New ArrayList
        Dim LineStr, valStr As String : LineStr = Nothing : valStr = Nothing
        Dim valConv As Double
        Dim xStr, yStr As String

        Dim percentage As Double = My.Settings.HolesPercentage / 100
        Dim perc_threads As Double = My.Settings.HolesThreadPercentage / 100
        Dim plaatdiktenumber2 As Double = 0
        ' A unit suffix is stripped as in ChangeHolesLayer. Otherwise the whole text is converted,
        ' and CDbl throws on text that is not numeric.
        If plaatdikte.Chars(plaatdikte.Length - 1) = "n" Or plaatdikte.Chars(plaatdikte.Length - 1) = "m" Then
            plaatdikte = plaatdikte.Substring(0, plaatdikte.Length - 3)

            plaatdiktenumber2 = CDbl(plaatdikte)
        Else
            plaatdiktenumber2 = CDbl(plaatdikte)
        End If

        Dim idxStartPosition As Integer = lines.IndexOf("ENTITIES")
        While lines.Item(idxStartPosition) <> "ENDSEC"
            ' Unlike ChangeHolesLayer, this method tests the current line for "CIRCLE", then reads
            ' the pairs that follow it in steps of two until the next "  0".
            If lines.Item(idxStartPosition) = "CIRCLE" Then

                ' The coordinates are cleared for each circle. valStr is not cleared, so a circle
                ' without a 40 pair reuses the previous radius.
                xStr = Nothing
                yStr = Nothing

                idxStartPosition += 1
                While lines.Item(idxStartPosition) <> "  0"

                    LineStr = lines.Item(idxStartPosition).ToString.Trim
                    Select Case LineStr
                        Case "10"
                            xStr = lines.Item((idxStartPosition + 1))
                        Case "20"
                            yStr = lines.Item((idxStartPosition + 1))
                        Case "40"
                            valStr = lines.Item(idxStartPosition + 1).ToString
                    End Select
                    idxStartPosition += 2
                End While

                Double.TryParse(Replace(Replace(valStr, ".", sep), ", ", sep), valConv)

                ' valConv is the radius. It becomes the dcircel text of the lookup key, so
                ' threaded-hole entries must use the radius in the same string form.
                If IsHoleThreaded(xStr, yStr, valConv, FlatPatternThreadHolesList) Then
                    ' Threaded holes are measured against HolesThreadPercentage and all other
                    ' holes against HolesPercentage. For example, with thickness 2 and 50 percent,
                    ' a radius of 0.4 gives a diameter of 0.8, which is below 1, so the hole is
                    ' collected.
                    If valConv * 2 < plaatdiktenumber2 * perc_threads Then
                        HolesPointList.Add(xStr + ";" + yStr)
                    End If
                Else
                    If valConv * 2 < plaatdiktenumber2 * percentage Then
                        HolesPointList.Add(xStr + ";" + yStr)
                    End If
                End If
            End If
            idxStartPosition += 1
        End While

        If HolesPointList.Count > 0 Then
            ' For R12, points are never inserted, even when holes were found, and the list comes
            ' back unchanged.
            If DXFversion <> "R12" Then lines = InsertPoints(lines, HolesPointList, LayerName)
        End If

        Return lines
    End Function
    ''' <summary>
    ''' Fills tsCB0 with a "Select Folder...." entry valued 1, followed by each subfolder of
    ''' strFolder valued 2, 3 and so on.
    ''' </summary>
    Public Sub DrawingFolders(ByVal strFolder As String)
        Dim dict As New Dictionary(Of String, Integer)
        dict.Add("Select Folder....", 1)
        Dim di As New IO.DirectoryInfo(strFolder)
        Dim dSubInfo As System.IO.DirectoryInfo
        Dim aryFi As System.IO.DirectoryInfo() = Nothing
        Dim iStart As Integer = 2
        Try

            aryFi = di.GetDirectories("*.*")
            tsCB0.Items.Clear()
            For Each dSubInfo In aryFi
                Try
                    ' A name that is already a dictionary key makes Add throw; the catch skips
                    ' that folder without using up a number.
                    dict.Add(dSubInfo.Name, iStart)
                    iStart += 1
                Catch ex As Exception

                End Try
            Next
        Catch exp As Exception

        End Try

        ' Binding a dictionary through a BindingSource yields KeyValuePair items, so Key is shown
        ' and Value is the selected value.
        tsCB0.ComboBox.DisplayMember = "Key"
        tsCB0.ComboBox.ValueMember = "Value"
        tsCB0.ComboBox.DataSource = New BindingSource(dict, Nothing)
    End Sub
    Private Sub btnOpenFlatPatternFolder_Click() Handles btnOpenFlatPatternFolder.Click
        Dim folderToOpen As String = cboFlatPatternMap.Text
        Dim folderOpen As Boolean = False
        ' Brings an open Explorer window forward when its location matches the chosen folder, so
        ' the same folder is not opened twice.
        Dim shellWindows As SHDocVw.ShellWindows = New SHDocVw.ShellWindowsClass
        For Each window As SHDocVw.InternetExplorer In shellWindows
            If window.FullName.EndsWith("explorer.exe") Then
                Try
                    ' Windows whose location is not a valid URI throw here and are skipped by the
                    ' empty catch.
                    Dim winFolder As New Uri(window.LocationURL)
                    ' The match is an exact string comparison, so differences in case or a
                    ' trailing backslash count as a different folder.
                    If winFolder.LocalPath = folderToOpen Then
                        ShowWindow(window.HWND, 9)
                        folderOpen = True
                        Exit For
                    End If
                Catch ex As Exception
                End Try
            End If
        Next
        If Not folderOpen Then
            ' The path is quoted so that folders with spaces reach Explorer as one argument.
            System.Diagnostics.Process.Start("explorer.exe", ControlChars.Quote & cboFlatPatternMap.Text & ControlChars.Quote)
        End If
    End Sub
    Private Sub btnFlatPatternMap_Click(sender As Object, e As EventArgs) Handles btnFlatPatternMap.Click
        With fdbFlatPatternExport
            .Description = "Select folder to store exported files"
            .ShowNewFolderButton = True
            .SelectedPath = cboFlatPatternMap.Text
            .ShowDialog()
            ' SelectedPath is checked regardless of the dialog result. On cancel it still holds
            ' the path that was filled in, so the text stays the same.
            If Not .SelectedPath = Nothing Then
                cboFlatPatternMap.Text = .SelectedPath
            End If
        End With
    End Sub
    ''' <summary>
    ''' These radio handlers do not read Checked, so they run both when their button is checked and
    ''' when it is unchecked.
    ''' </summary>
    Private Sub rbnFlatPatternFolder_CheckedChanged(sender As Object, e As EventArgs) Handles rbnFlatPatternFolder.CheckedChanged
        cboFlatPatternMap.Enabled = True
        btnFlatPatternMap.Enabled = True
        txtFlatPatternSubFolder.Enabled = False
        chkFlatPatternSubFolders.Enabled = False
    End Sub
    ''' <summary>
    ''' In location mode the subfolder text box follows the check box, which
    ''' chkFlatPatternSubFolders_CheckedChanged also keeps in step.
    ''' </summary>
    Private Sub rbnFlatPatternLocation_CheckedChanged(sender As Object, e As EventArgs) Handles rbnFlatPatternLocation.CheckedChanged
        cboFlatPatternMap.Enabled = False
        btnFlatPatternMap.Enabled = False
        chkFlatPatternSubFolders.Enabled = True
        If chkFlatPatternSubFolders.Checked = True Then
            txtFlatPatternSubFolder.Enabled = True
        Else
            txtFlatPatternSubFolder.Enabled = False
        End If
    End Sub
    Private Sub chkFlatPatternSubFolders_CheckedChanged(sender As Object, e As EventArgs) Handles chkFlatPatternSubFolders.CheckedChanged
        If chkFlatPatternSubFolders.Checked = True Then
            txtFlatPatternSubFolder.Enabled = True
        Else
            txtFlatPatternSubFolder.Enabled = False
        End If
    End Sub
    ''' <summary>
    ''' Each export option sets the button image; only the PDF option enables grbMergePDF.
    ''' </summary>
    Private Sub rbnExportOptionsDWG_CheckedChanged(sender As Object, e As EventArgs) Handles rbnExportOptionsDWG.CheckedChanged
        btnExportFlatPattern.Image = My.Resources.DWG.ToBitmap
        grbMergePDF.Enabled = False
    End Sub
    Private Sub rbnExportOptionsDXF_CheckedChanged(sender As Object, e As EventArgs) Handles rbnExportOptionsDXF.CheckedChanged
        btnExportFlatPattern.Image = My.Resources.DXF_2015.ToBitmap
        grbMergePDF.Enabled = False
    End Sub
    Private Sub rbnExportOptionsSTEP_CheckedChanged(sender As Object, e As EventArgs) Handles rbnExportOptionsSTEP.CheckedChanged
        btnExportFlatPattern.Image = My.Resources.STEP2.ToBitmap
        grbMergePDF.Enabled = False
    End Sub
    Private Sub rbnExportOptionsSTEPflat_CheckedChanged(sender As Object, e As EventArgs) Handles rbnExportOptionsSTEPflat.CheckedChanged
        btnExportFlatPattern.Image = My.Resources.STEP2.ToBitmap
        grbMergePDF.Enabled = False
    End Sub
    Private Sub rbnExportOptionsPDF_CheckedChanged(sender As Object, e As EventArgs) Handles rbnExportOptionsPDF.CheckedChanged
        btnExportFlatPattern.Image = My.Resources.PDF.ToBitmap
        grbMergePDF.Enabled = True
    End Sub
    Private Sub rbnExportDrawingDXF_CheckedChanged(sender As Object, e As EventArgs) Handles rbnExportDrawingDXF.CheckedChanged
        btnExportFlatPattern.Image = My.Resources.DXF_2015.ToBitmap
        grbMergePDF.Enabled = False
    End Sub
    Private Sub rbnExportDrawingDWG_CheckedChanged(sender As Object, e As EventArgs) Handles rbnExportDrawingDWG.CheckedChanged
        btnExportFlatPattern.Image = My.Resources.DWG.ToBitmap
        grbMergePDF.Enabled = False
    End Sub
    Private Sub rbnExportOptions3DPDF_CheckedChanged(sender As Object, e As EventArgs) Handles rbnExportOptions3DPDF.CheckedChanged
        btnExportFlatPattern.Image = My.Resources.PDF.ToBitmap
        grbMergePDF.Enabled = False
    End Sub
    Private Sub rbnExportOptionsBatch_CheckedChanged(sender As Object, e As EventArgs) Handles rbnExportOptionsBatch.CheckedChanged
        btnExportFlatPattern.Image = My.Resources.Batch.ToBitmap
        grbMergePDF.Enabled = False
    End Sub
    Private Sub TabControlExport_SelectedIndexChanged(sender As Object, e As EventArgs) Handles TabControlExport.SelectedIndexChanged
        ' Tab 0 restores the image of the checked flat pattern option, tab 1 restores the image of
        ' the checked drawing option and shows btnExpand only for PDF, and tab 2 shows the batch
        ' image.
        Select Case TabControlExport.SelectedIndex
            Case 0
                MergePDFPanel("<<")
                Select Case True
                    Case rbnExportOptionsDXF.Checked
                        btnExportFlatPattern.Image = My.Resources.DXF_2015.ToBitmap
                    Case rbnExportOptionsDWG.Checked
                        btnExportFlatPattern.Image = My.Resources.DWG.ToBitmap
                    Case rbnExportOptionsSTEP.Checked
                        btnExportFlatPattern.Image = My.Resources.STEP2.ToBitmap
                    Case rbnExportOptionsSTEPflat.Checked
                        btnExportFlatPattern.Image = My.Resources.STEP2.ToBitmap
                End Select
            Case 1
                btnExpand.Visible = False
                Select Case True
                    Case rbnExportOptionsPDF.Checked
                        btnExpand.Visible = True
                        btnExportFlatPattern.Image = My.Resources.PDF.ToBitmap
                    Case rbnExportDrawingDXF.Checked
                        btnExportFlatPattern.Image = My.Resources.DXF_2015.ToBitmap
                    Case rbnExportDrawingDWG.Checked
                        btnExportFlatPattern.Image = My.Resources.DWG.ToBitmap
                End Select
            Case 2
                MergePDFPanel("<<")
                btnExportFlatPattern.Image = My.Resources.Batch.ToBitmap
        End Select
    End Sub
    ''' <summary>
    ''' When the button caption is "Apply", this enables it unconditionally; with any other caption
    ''' it is enabled only when bSheetMetalLic is set. The four handlers below follow the same rule.
    ''' </summary>
    Private Sub chkEnableBendLines_Click(sender As Object, e As EventArgs) Handles chkEnableBendLines.Click
        If btnApply.Text = "Apply" Then
            btnApply.Enabled = True
        Else
            If bSheetMetalLic Then
                btnApply.Enabled = True
            End If
        End If
    End Sub
    Private Sub chkEnableFeatureLines_Click(sender As Object, e As EventArgs) Handles chkEnableFeatureLines.Click
        If btnApply.Text = "Apply" Then
            btnApply.Enabled = True
        Else
            If bSheetMetalLic Then
                btnApply.Enabled = True
            End If
        End If
    End Sub
    Private Sub chkEnableTangentLines_Click(sender As Object, e As EventArgs) Handles chkEnableTangentLines.Click
        If btnApply.Text = "Apply" Then
            btnApply.Enabled = True
        Else
            If bSheetMetalLic Then
                btnApply.Enabled = True
            End If
        End If
    End Sub
    Private Sub chkPolyLine_Click(sender As Object, e As EventArgs) Handles chkPolyLine.Click
        If btnApply.Text = "Apply" Then
            btnApply.Enabled = True
        Else
            If bSheetMetalLic Then
                btnApply.Enabled = True
            End If
        End If
    End Sub
    Private Sub chkExceptFromExport_Click(sender As Object, e As EventArgs) Handles chkExceptFromExport.Click
        If btnApply.Text = "Apply" Then
            btnApply.Enabled = True
        Else
            If bSheetMetalLic Then
                btnApply.Enabled = True
            End If
        End If
    End Sub

    Private Sub tsmResetDisplayName_Click(ByVal sender As Object, ByVal e As EventArgs) Handles tsmResetDisplayName.Click
        Dim stCaption As String = "Synchronize Part Numbers"
        Dim stButtonText As String = "Update"
        Dim bFlg As Boolean = False

        ' The first call, with bFlg False, only builds the list shown in frmParameterStatus. The
        ' update is applied only when that dialog returns OK.
        Dim oStrList As String() = UpdatePartNumber(bFlg)
        Dim f As New frmParameterStatus(oStrList, stCaption, stButtonText)
        If f.ShowDialog() = DialogResult.OK Then
            bFlg = True
            UpdatePartNumber(bFlg)
            TSProgressBar1.Minimum = 0
            TSProgressBar1.Maximum = oStrList.Length
            TSProgressBar1.Step = 1
        End If

        ' The progress bar and label are reset whether or not the dialog was confirmed.
        TSProgressBar1.Value = 0
        lblProgressExport.Visible = False
    End Sub
    Private Sub tsmSetDim_Click(ByVal sender As Object, ByVal e As EventArgs) Handles tsmSetDim.Click
        Dim stCaption As String = "Write Flat Pattern Extents"
        Dim stButtonText As String = "Update"
        Dim bFlg As Boolean = False

        ' Here the progress bar range is set before UpdateParams runs; in the three other menu
        ' handlers it is set after the update call.
        Dim oStrList As String() = UpdateParams(bFlg)
        Dim f As New frmParameterStatus(oStrList, stCaption, stButtonText)
        If f.ShowDialog() = DialogResult.OK Then
            bFlg = True
            TSProgressBar1.Minimum = 0
            TSProgressBar1.Maximum = oStrList.Length
            TSProgressBar1.Step = 1
            UpdateParams(bFlg)
        End If

        TSProgressBar1.Value = 0
        lblProgressExport.Visible = False
    End Sub
    Private Sub tsmToggleUnitsToIN_Click(ByVal sender As Object, ByVal e As EventArgs) Handles tsmToggleUnitsToIN.Click
        Dim stCaption As String = "Change Part Units to inch"
        Dim stButtonText As String = "Update"
        Dim bFlg As Boolean = False

        ' Both unit handlers pass the target unit to UpdateUnits on both calls, so the preview and
        ' the update use the same unit.
        Dim oUnitsType As UnitsTypeEnum = UnitsTypeEnum.kInchLengthUnits
        Dim oStrList As String() = UpdateUnits(bFlg, oUnitsType)
        Dim f As New frmParameterStatus(oStrList, stCaption, stButtonText)
        If f.ShowDialog() = DialogResult.OK Then
            bFlg = True
            UpdateUnits(bFlg, oUnitsType)
            TSProgressBar1.Minimum = 0
            TSProgressBar1.Maximum = oStrList.Length
            TSProgressBar1.Step = 1
        End If

        TSProgressBar1.Value = 0
        lblProgressExport.Visible = False
    End Sub
    Private Sub tsmToggleUnitsToMM_Click(ByVal sender As Object, ByVal e As EventArgs) Handles tsmToggleUnitsToMM.Click
        Dim stCaption As String = "Change Part Units to mm"
        Dim stButtonText As String = "Update"
        Dim bFlg As Boolean = False

        Dim oUnitsType As UnitsTypeEnum = UnitsTypeEnum.kMillimeterLengthUnits
        Dim oStrList As String() = UpdateUnits(bFlg, oUnitsType)
        Dim f As New frmParameterStatus(oStrList, stCaption, stButtonText)
        If f.ShowDialog() = DialogResult.OK Then
            bFlg = True
            UpdateUnits(bFlg, oUnitsType)
            TSProgressBar1.Minimum = 0
            TSProgressBar1.Maximum = oStrList.Length
            TSProgressBar1.Step = 1
        End If

        TSProgressBar1.Value = 0
        lblProgressExport.Visible = False
    End Sub
End Class
