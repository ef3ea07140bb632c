Imports System.IO
Imports System.Runtime.InteropServices
Imports System.Security.Cryptography
Imports Inventor
Partial Public Class frmSheetMetalExport
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Writes one text line per entry of the TextOnDXF list, plus an optional bend indicator, into
    ''' the ENTITIES section. Inventor geometry is in centimetres, so a factor of 10 gives
    ''' millimetres and 1/2.54 gives inches.
    ''' </summary>
    Function PropertiesToDXF(ByVal lines As ArrayList, DXFproperties() As String, oFlatPattern As FlatPattern,
                             oDocDim As PartDocument, dInfoTextLayer As String, oFont As String) As ArrayList


        Dim Thickness As String = DXFproperties(5)

        Dim ScaleFactor As Double = 10.0 'get cm
        If oDocDim.UnitsOfMeasure.LengthUnits = UnitsTypeEnum.kInchLengthUnits Then
            ScaleFactor = 1.0 / 2.54 'get inches
        End If

        Dim bendsPresent As FlatBendResults = oFlatPattern.FlatBendResults
        Dim range As Box = oFlatPattern.Body.RangeBox

        Dim strHTextA As String = "0" 'LEFT DXFtextAlignment 5 = bottom middle
        ' The settings are read as millimetres: dividing by 10 gives centimetres, and then
        ' ScaleFactor converts them. For example, 5 becomes 5 mm in a metric part and about 0.197
        ' in an inch part.
        Dim dInfoTextHeight As Double = My.Settings.DXFtextHeight / 10.0 * ScaleFactor 'get cm
        Dim dInfoTextPosX As Double = My.Settings.DXFtextPosX / 10.0 * ScaleFactor 'get cm
        Dim dInfoTextPosY As Double = My.Settings.DXFtextPosY / 10.0 * ScaleFactor 'get cm

        If My.Settings.DXFMiddleText Then
            strHTextA = "5"
            ' In middle-text mode the position is half the flat pattern's width and half its
            ' height, made positive. For example, a range of 0 to 20 cm in X gives 100 mm.
            dInfoTextPosX = (range.MinPoint.X - range.MaxPoint.X) * (ScaleFactor / 2)
            If dInfoTextPosX < 0 Then dInfoTextPosX *= -1
            dInfoTextPosY = (range.MinPoint.Y - range.MaxPoint.Y) * (ScaleFactor / 2)
            If dInfoTextPosY < 0 Then dInfoTextPosY *= -1
        End If


        Dim arrInfoText As New ArrayList
        Dim textOnDXF As String(,) = MatpropLib.XMLlib.readPropList(oLayerXMLfile, "Default/TextOnDXF")
        ' Stops one column before the end, so the last column of the list never becomes a text
        ' line.
        For index = 0 To textOnDXF.GetLength(1) - 2
            Select Case textOnDXF(1, index)
                Case "File Name"
                    textOnDXF(1, index) = DXFproperties(1)
                Case "Qty"
                    textOnDXF(1, index) = DXFproperties(6)
                Case "Thickness"
                    textOnDXF(1, index) = DXFproperties(5)
                Case "Job Number"
                    textOnDXF(1, index) = DXFproperties(2)
                Case "Item"
                    textOnDXF(1, index) = DXFproperties(3)
                Case "Material"
                    textOnDXF(1, index) = DXFproperties(4)
                Case Else
                    ' Any other name is looked up as an iProperty in the property set named by
                    ' iProps after iProp is set. If the lookup fails, the name stays in the text
                    ' with " not found!" so the missing property is still visible.
                    Try

                        iProps.iProp = textOnDXF(1, index)
                        Dim propSetName As String = iProps.iProp2

                        textOnDXF(1, index) = oDocDim.PropertySets.Item(propSetName).Item(textOnDXF(1, index)).Value()
                    Catch ex As Exception
                        textOnDXF(1, index) &= " not found!"

                    End Try
            End Select
            ' The label (row 0) and the value (row 1) are joined with no separator between them.
            arrInfoText.Add(textOnDXF(0, index) & textOnDXF(1, index))

        Next

        ' The bend indicator is added only when the flat pattern has at least one bend.
        If My.Settings.BendIndicator = True And bendsPresent.Count > 0 Then
            arrInfoText.Add(My.Settings.BendIndicatorText)
        End If

        For index = 0 To arrInfoText.Count - 1
            ' Each text is inserted just before the first ENDSEC after ENTITIES. The search
            ' restarts for every entry because each insertion moves that ENDSEC.
            Dim entitiesIndex As Integer = lines.IndexOf("ENTITIES")
            'search for endsec sequence om te zien of er al blockheaders op andere klassen o layers staan bodise staan er rand om alles standaard objectklasse nodig te creeeren
            For lineIndex = entitiesIndex To lines.Count - 1
                If lines(lineIndex) = "ENDSEC" Then
                    ' Y is lowered before inserting, so even the first line sits one step below
                    ' the start position. Each step is the text height plus 0.2 cm (2 mm, or about
                    ' 0.079 in).
                    dInfoTextPosY -= dInfoTextHeight
                    dInfoTextPosY -= (ScaleFactor * 0.2)
                    lines = MatpropLib.DXFlib.insertProps(lines, arrInfoText(index), dInfoTextLayer, dInfoTextPosX, dInfoTextPosY, dInfoTextHeight, strHTextA, 0, oFont, lineIndex - 1) 'index geeft -1 terug
                    Exit For
                End If
            Next

        Next
        Return lines
    End Function


    ''' <summary>
    ''' Writes one rotated text on each bend line that is not on the bottom face. Depending on the
    ''' settings, the text holds direction, angle, radius and k-factor, centred on the bend line.
    ''' </summary>
    Function BendInfoToDXF(ByVal lines As ArrayList, oFlatPattern As FlatPattern, oDocDim As PartDocument, ByRef strLayersOn1 As String(,),
                           dInfoTextLayer As String, oFont As String) As ArrayList
        Dim ScaleFactor As Double = 10.0 'get cm
        Dim RoundPrecision As Integer = 1
        If oDocDim.UnitsOfMeasure.LengthUnits = UnitsTypeEnum.kInchLengthUnits Then
            ScaleFactor = 1.0 / 2.54 'get inches
            RoundPrecision = 3
        End If

        Dim invert As Boolean
        ' With an exterior angle type the angle is turned into its supplement. For example, π/3
        ' (60°) becomes 120°.
        If CType(oDocDim.ComponentDefinition, SheetMetalComponentDefinition).UnfoldMethod.BendAngleType = BendAngleTypeEnum.kExteriorBendAngle Then
            invert = True
        End If

        Dim bendAngle As Double
        Dim bendRadius As Double
        Dim precision As Integer = My.Settings.ExtendsDisplayPrecision
        Dim bendsPresent As FlatBendResults = oFlatPattern.FlatBendResults
        Dim range As Box = oFlatPattern.Body.RangeBox
        Dim dTextHeight As Double = My.Settings.DXFtextHeightBend / 10.0 * ScaleFactor 'get cm
        Dim xreference As Double = range.MinPoint.X * ScaleFactor
        Dim yreference As Double = range.MinPoint.Y * ScaleFactor
        Dim BendLineAngle As Double = 0
        Dim BendDirectionTXT As String = Nothing
        For Each bend As FlatBendResult In bendsPresent
            'only when visible ....cant have it es the middle bend in a U profile on the bottom
            If Not bend.IsOnBottomFace Then
                If bend.IsDirectionUp Then
                    BendDirectionTXT = My.Settings.PrefixBendUp & " " '+ is upword
                    Dim test As String = strLayersOn1(0, 1)  'Color code to print Radius on up bendlines
                Else
                    BendDirectionTXT = My.Settings.PrefixBendDown & " " '- is down word
                    Dim test As String = strLayersOn1(0, 2)  'Color code to print Radius on down bendlines
                End If

                bendAngle = bend.Angle
                bendRadius = bend.InnerRadius
                If invert Then
                    bendAngle = Math.PI - bendAngle
                End If
                bendAngle = Math.Round(bendAngle / Math.PI * 180, precision)
                ' The radius is multiplied by ScaleFactor and so is written in the document's
                ' length units, like the other values.
                bendRadius = Math.Round(bend.InnerRadius * ScaleFactor, precision)
                Dim BendParameters As String = Nothing

                If My.Settings.BendDirection = True Then
                    BendParameters = BendDirectionTXT
                End If
                If My.Settings.BendAngle Then
                    ' If every option is off, BendParameters stays Nothing when it is passed to
                    ' insertProps.
                    BendParameters &= bendAngle
                End If
                If My.Settings.BendRadius Then
                    BendParameters &= " R" & bendRadius
                End If
                If My.Settings.kFactor Then
                    ' The k-factor is formatted in the current culture, unlike the rounded
                    ' coordinates.
                    BendParameters &= " k" & bend.kFactor.ToString()
                End If
                ' End points are rounded to 1 decimal in mm or 3 decimals in inches before the
                ' slope is taken.
                Dim bendStartX As Double = Math.Round(bend.Edge.StartVertex.Point.X * ScaleFactor, RoundPrecision)
                Dim bendStartY As Double = Math.Round(bend.Edge.StartVertex.Point.Y * ScaleFactor, RoundPrecision)
                Dim bendEndX As Double = Math.Round(bend.Edge.StopVertex.Point.X * ScaleFactor, RoundPrecision)
                Dim bendEndY As Double = Math.Round(bend.Edge.StopVertex.Point.Y * ScaleFactor, RoundPrecision)
                ' A vertical line would divide by zero, so it gets 90° directly.
                If bendStartX = bendEndX Then
                    BendLineAngle = 90
                Else
                    ' Atan keeps the text angle between -90° and 90°, so the text is never drawn
                    ' upside down. For example, dx 10 and dy 10 gives 45°.
                    BendLineAngle = (bendEndY - bendStartY) / (bendEndX - bendStartX)
                    BendLineAngle = Math.Atan(BendLineAngle) * 180.0 / Math.PI
                    BendLineAngle = Math.Round(BendLineAngle, 0)
                End If
                'move 2 lines and add extra free space
                Dim dIPosX As Double = bendStartX - xreference + (bendEndX - xreference) 'cm A1
                Dim dIPosY As Double = bendStartY - yreference + (bendEndY - yreference) 'cm A1
                Dim extraSpacing As Double = 0
                ' BendLineAngle is already a whole number here, so this test is true only for
                ' exactly 0°. Horizontal text is raised 0.4 cm (4 mm, or about 0.157 in) so it
                ' does not sit on the line.
                If BendLineAngle < 1.0 And BendLineAngle > -1.0 Then
                    extraSpacing = 0.4 * ScaleFactor
                End If
                ' The sum of both offsets is halved to give the midpoint relative to the range
                ' minimum. For example, start 2 and end 8 give 5.
                dIPosX /= 2
                dIPosY /= 2
                dIPosY += extraSpacing
                Dim entitiesIndex As Integer = lines.IndexOf("ENTITIES")
                'search for endsec sequence om te zien of er al blockheaders op andere klassen o layers staan bodise staan er rand om alles standaard objectklasse nodig te creeeren
                For lineIndex = entitiesIndex To lines.Count - 1
                    If lines(lineIndex) = "ENDSEC" Then
                        lines = MatpropLib.DXFlib.insertProps(lines, BendParameters, dInfoTextLayer, dIPosX, dIPosY, dTextHeight, 5, BendLineAngle, oFont, lineIndex - 1) 'index geeft -1 terug
                        Exit For
                    End If
                Next

            End If
        Next
        Return lines
    End Function

    ''' <summary>
    ''' Moves every entity on a layer named "&lt;n&gt;-NOTUSED" onto the contour layer
    ''' (LayersAsTopList(1)) with that slot's colour. It then does the same for "1-NOTUSED" and
    ''' finally deletes those layers.
    ''' </summary>
    Function ChangeTopLayerDXF(ByVal lines As ArrayList, ByVal LayersAsTopList() As String, ByVal ColorsAsTopList() As String, DXFversion As String) As ArrayList

        'casefloop voor kleuren bepaling layers zoeken naar juiste kleur
        Dim strLayerContour As String = LayersAsTopList(1) 'bendcolor as pass temp
        Dim strLayerTemp As String = "1-NOTUSED" ' c1 code
        Dim strC1 As String = "  7"
        Dim strColors As String = Nothing

        'contourkleuren instellen op alle lagen topmost contourcolors not used lagen verwijderen
        For lagen = 2 To LayersAsTopList.Count - 1 ' laag controle
            ' Only indices 2 to 9 pick a new colour. A higher index keeps the colour of the
            ' previous index.
            Select Case lagen
                Case 2
                    strColors = ColorsAsTopList(2)
                Case 3
                    strColors = ColorsAsTopList(3)
                Case 4
                    strColors = ColorsAsTopList(4)
                Case 5
                    strColors = ColorsAsTopList(5)
                Case 6
                    strColors = ColorsAsTopList(6)
                Case 7
                    strColors = ColorsAsTopList(7)
                Case 8
                    strColors = ColorsAsTopList(8)
                Case 9
                    strColors = ColorsAsTopList(9)
            End Select

            ' DXF group values are right-aligned to width 3, so "1" becomes "  1". A length
            ' outside 1 to 3 keeps the previous strC1, starting from "  7".
            Dim colorLength As Integer = strColors.Length
            Select Case colorLength
                Case 1
                    strC1 = "  " & strColors
                Case 2
                    strC1 = " " & strColors
                Case 3
                    strC1 = strColors
            End Select
            If LayersAsTopList(lagen) = lagen & "-NOTUSED" Then
                lines = InsertTopLayerDXF(lines, strLayerContour, LayersAsTopList(lagen), strC1)
            End If
        Next
        strColors = ColorsAsTopList(1)
        Dim length As Integer = strColors.Length
        Select Case length
            Case 1
                strC1 = "  " & strColors
            Case 2
                strC1 = " " & strColors
            Case 3
                strC1 = strColors
        End Select

        ' The temporary layer gets colour slot 1 and is handled after the numbered layers.
        lines = InsertTopLayerDXF(lines, strLayerContour, strLayerTemp, strC1)

        'cleanup not used layers if still there
        'and cleanup tempLayer
        For lagen = 2 To LayersAsTopList.Count - 1 ' laag controle
            ' Deletion happens only after every rename pass, so that no entity still refers to a
            ' layer being removed.
            If LayersAsTopList(lagen) = lagen & "-NOTUSED" Then
                lines = MatpropLib.DXFlib.DeleteLayer(lines, LayersAsTopList(lagen))
            End If
        Next
        lines = MatpropLib.DXFlib.DeleteLayer(lines, strLayerTemp)
        Return lines
    End Function
    ''' <summary>
    '''  InsertTopLayerDXF replace Layer gebruikt tesvorende lagen verwijderen of deze fucntie oproepen?
    ''' </summary>
    ''' <param name="lines"></param>
    ''' <param name="strLayerNameContour"></param>
    ''' <param name="strLayerNameF"></param>
    ''' <param name="strC1"></param>
    ''' <returns></returns>
    Function InsertTopLayerDXF(ByVal lines As ArrayList, ByVal strLayerNameContour As String, ByVal strLayerNameF As String, ByVal strC1 As String)
        ' Every line from ENTITIES onward whose whole text equals strLayerNameF is replaced by the
        ' contour layer name, followed by a 62/colour pair. The For bound is taken once at the
        ' start, so lines pushed past the old end are not scanned. The call therefore repeats
        ' itself while the count grows, and it stops after a pass that changes nothing.
        Dim lastlineNroLayers As Integer = lines.Count - 1
        Dim beginEntities As Integer = lines.IndexOf("ENTITIES")
        Dim lineCount As Integer = beginEntities
        For index2 As Integer = lineCount To lines.Count - 1
            If lines.Item(index2) = strLayerNameF Then
                lines.Item(index2) = strLayerNameContour      'FORMAAT H (CUT)contour (layer)
                lines.Insert(index2 + 1, "62")                'ist kleur (controle)
                lines.Insert(index2 + 2, strC1)               'nro kleur instellen ENTITIES 2 tem 8-42 etc kleuren zijn
                ' Skips the two lines just inserted.
                index2 = index2 + 2
            End If
        Next
        Dim linesNow As Integer = lines.Count - 1
        If linesNow > lastlineNroLayers Then
            lines = InsertTopLayerDXF(lines, strLayerNameContour, strLayerNameF, strC1)
        End If
        Return lines
    End Function
    ''' <summary>
    '''  FindFlatPatternThreadHoles creates a list with the radius and position of each threaded hole
    ''' </summary>
    ''' <param name="oFlatPattern"></param>
    ''' <param name="dimFactor"></param>
    ''' <returns></returns>
    Function FindFlatPatternThreadHoles(ByVal oFlatPattern As FlatPattern, ByVal dimFactor As Double) As ArrayList
        ' Returns one entry per ThreadInfo on each threaded cylinder face of the first surface
        ' body. The entry is "radius;x;y", each times dimFactor, the position measured from the
        ' flat's lower corner as in the exported file. Cone faces add nothing, and a face with
        ' several ThreadInfos adds several entries.
        Dim FlatPatternThreadHolesList As New ArrayList
        Dim flatrange As Box = oFlatPattern.Body.RangeBox
        Dim oFace As Face
        'Find all cylender holes
        For Each oFace In oFlatPattern.SurfaceBodies.Item(1).Faces
            ' Faces whose ThreadInfos is Nothing or empty are skipped.
            If oFace.SurfaceType = SurfaceTypeEnum.kCylinderSurface Or oFace.SurfaceType = SurfaceTypeEnum.kConeSurface Then
                If Not oFace.ThreadInfos Is Nothing Then
                Else
                    Continue For
                End If
                If oFace.ThreadInfos.Count > 0 Then
                Else
                    Continue For
                End If
                'so here we have holes that have thread info
                For Each ThreadInfo As ThreadInfo In oFace.ThreadInfos
                    If oFace.SurfaceType = SurfaceTypeEnum.kCylinderSurface Then
                        Dim oHole As Cylinder = oFace.Geometry
                        Dim holeX As Double = oHole.BasePoint.X * dimFactor
                        Dim offsetX As Double = Math.Abs(flatrange.MinPoint.X) * dimFactor
                        Dim holePosX As Double = Math.Round(holeX + offsetX, 5)
                        Dim holeY As Double = oHole.BasePoint.Y * dimFactor
                        Dim offsetY As Double = Math.Abs(flatrange.MinPoint.Y) * dimFactor
                        Dim holePosY As Double = Math.Round(holeY + offsetY, 5)
                        Dim tRadius As String = oHole.Radius * dimFactor   'mm
                        FlatPatternThreadHolesList.Add(tRadius & ";" & holePosX & ";" & holePosY)
                    ElseIf oFace.SurfaceType = SurfaceTypeEnum.kConeSurface Then
                        Dim oCountersink As Cone = oFace.Geometry
                    End If
                Next
            End If

        Next
        Return FlatPatternThreadHolesList
    End Function
    ''' <summary>
    '''ReduceHolesDXF try's to get the smaller holes out and puts a marker when holes are smaller then the set percentage
    ''' </summary>
    ''' <param name="lines"></param>
    ''' <param name="plaatdikte"></param>
    ''' <param name="strHoleLayerName"></param>
    ''' <returns></returns>
    Function ReduceHolesDXF(lines As ArrayList, plaatdikte As String, strHoleLayerName As String, FlatPatternThreadHolesList As ArrayList, HolesThreadPercentage As Integer) As ArrayList
        ' Scans CIRCLE entities in the ENTITIES section. Holes below the size limit get a cross
        ' marker, a reduced radius, or marker-size radius on the hole layer; threaded and plain
        ' holes use separate settings. A percentage of 120 applies to every hole regardless of
        ' size.
        Dim RemoveList As New ArrayList
        Dim MarkerList As New ArrayList
        Dim ThreadMarkerList As New ArrayList
        Dim startPosition As Integer = 0
        Dim endPosition As Integer = 0
        Dim PosX, PosY As String
        Dim key As Integer = 0
        Dim markerRadius As Double = My.Settings.HolesMarkerSize / 2.0 'cm
        Dim sheetThickness As Double = 0.0  'temp plaatdikte
        Dim dimPercentage As Double = My.Settings.HolesPercentage / 100.0
        Dim dimPercentageThread As Double = HolesThreadPercentage / 100.0
        'get the proper thickness  and test if its ' or mm
        If plaatdikte(plaatdikte.Length - 1) = "n" Or plaatdikte(plaatdikte.Length - 1) = "m" Then
            ' Strips the last 3 characters from a thickness ending in "n" or "m". For example, "3
            ' mm" becomes "3" and "1.5 in" becomes "1.5". CDbl then parses it in the current
            ' culture.
            plaatdikte = plaatdikte.Substring(0, plaatdikte.Length - 3)
            sheetThickness = CDbl(plaatdikte)
        Else
            sheetThickness = CDbl(plaatdikte)
        End If
        Dim soortHole As String = Nothing
        Dim holeRadius As Double
        Dim holeDecrease As Double = My.Settings.HolesDecrease
        ' Halved because the setting is applied to the radius.
        holeDecrease /= 2
        'lijnen zoeken en insert naam na het woordje circle en geef aantalnodig inserpoint op
        Dim entitiesIndex As Integer = lines.IndexOf("ENTITIES")
        'search for endsec sequence om te zien of er al blockheaders op andere klassen o layers staan bodise staan er rand om alles standaard objectklasse nodig te creeeren
        For lineIndex = entitiesIndex To lines.Count - 1
            ' Only lines equal to "  0" start an entity; all other lines are passed over.
            If Not (lineIndex Mod 2 <= 0 And lines(lineIndex) <> "  0") Then
                If lines(lineIndex) = "  0" Then
                    startPosition = 0
                    endPosition = 0
                    PosX = Nothing
                    PosY = Nothing
                    ' Group code/value pairs are walked two lines at a time up to the next "  0".
                    ' lineIndex is advanced inside the loop, so the circle is not scanned again.
                    ' The entity runs from startPosition up to, but not including, endPosition.
                    If lines(lineIndex + 1) = "CIRCLE" Then
                        startPosition = lineIndex
                        While lines(lineIndex + 2) <> "  0"
                            lineIndex += 2
                            Select Case lines(lineIndex)
                                Case "  8"
                                    key = lineIndex
                                Case " 10"
                                    PosX = lines(lineIndex + 1)
                                Case " 20"
                                    PosY = lines(lineIndex + 1)
                                Case " 40"
                                    soortHole = lines(lineIndex + 1).ToString
                                    Dim linespostion As Integer = lineIndex + 2
                            End Select
                        End While
                        endPosition = lineIndex + 2
                        ' The DXF uses a dot as the decimal mark, so it is swapped for sep before
                        ' parsing. A failed parse leaves holeRadius at 0. Group 40 is the radius.
                        Double.TryParse(Replace(Replace(soortHole, ".", sep), ", ", sep), holeRadius)
                        'thread Tests
                        If IsHoleThreaded(PosX, PosY, holeRadius, FlatPatternThreadHolesList) Then
                            'helft van plaatdikt diameter
                            If (holeRadius * 2.0 < sheetThickness * dimPercentageThread Or HolesThreadPercentage = 120) AndAlso My.Settings.HolesDecreaseSize Then
                                ' Twice the radius, the diameter, is compared with thickness times
                                ' percentage. For example, with 3 mm at 100%, holes with a radius
                                ' under 1.5 qualify.
                                If My.Settings.ThreadHolesMarkerCross Then
                                    RemoveList.Add(startPosition & ";" & endPosition)
                                    MarkerList.Add(PosX & ";" & PosY)
                                ElseIf My.Settings.ThreadHolesMarker34 Then
                                    ThreadMarkerList.Add(PosX & ";" & PosY & ";" & soortHole)
                                Else
                                    ' lines(lineIndex + 1) is the value of the circle's last pair.
                                    ' This replaces the radius only when group 40 comes last. For
                                    ' example, radius 2.5 with a decrease of 0.5 becomes 2.25,
                                    ' written with a dot.
                                    lines(lineIndex + 1) = (holeRadius - holeDecrease).ToString(globalization.CultureInfo.InvariantCulture)
                                End If
                            End If
                            'not thread l
                        Else
                            'helft van plaatdikte diameter
                            If My.Settings.HolesCreateMarker = True AndAlso (holeRadius * 2.0 < sheetThickness * dimPercentage Or My.Settings.HolesPercentage = 120) Then
                                'kruisje plaatsen
                                If My.Settings.HolesMarkerCross Then
                                    ' RemoveList and MarkerList are filled together in ascending
                                    ' file order, which RemoveHoles relies on.
                                    RemoveList.Add(startPosition & ";" & endPosition)
                                    MarkerList.Add(PosX & ";" & PosY)
                                Else
                                    'cirkel verkleinen
                                    lines(lineIndex + 1) = markerRadius.ToString(globalization.CultureInfo.InvariantCulture)
                                    ' Moves the reduced circle to the hole layer through its group
                                    ' 8 value.
                                    lines(key + 1) = strHoleLayerName 'naar andere layer 
                                End If
                            End If
                        End If
                    End If
                End If
            End If
        Next

        'remove the holes
        If MarkerList.Count > 0 Then
            ' Holes are removed before markers are inserted, because RemoveList holds indices into
            ' the current lines.
            lines = RemoveHoles(lines, RemoveList)
            lines = InsertHoles(lines, MarkerList, strHoleLayerName)
        End If
        Return lines
    End Function
    ''' <summary>
    ''' Changes different lines Color when needed after bending (not always working)
    ''' </summary>
    ''' <param name="lines"></param>
    ''' <param name="oDocDim"></param>
    ''' <param name="oFlatPattern"></param>
    ''' <param name="strLayersOn1"></param>
    ''' <returns></returns>
    Function ChangeColorOfBendLines(ByVal lines As ArrayList, oDocDim As PartDocument, ByVal oFlatPattern As FlatPattern, ByRef strLayersOn1(,) As String)
        ' For up bends above 100° and up to 155°, finds the LINE on layer strLayersOn1(0, 1)
        ' closest to the bend line and passes it on to be recoloured. Bends up to 135° use the
        ' pair in column 15, and larger bends use column 16. The angle here is the raw bend angle,
        ' not adjusted for the exterior angle type.
        Dim strNewColor As String = Nothing
        Dim strNewLayer As String = Nothing
        Dim strBendUpLayer As String = strLayersOn1(0, 1)
        Dim strCustom1Color As String = strLayersOn1(1, 15)
        Dim strCustom1Layer As String = strLayersOn1(0, 15)
        Dim strCustom2Color As String = strLayersOn1(1, 16)
        Dim strCustom2Layer As String = strLayersOn1(0, 16)
        Dim tempListX As New ArrayList ' Stores X Difference values in the file
        Dim tempListY As New ArrayList ' Stores Y Difference values in the file
        Dim foundIndex As Integer = 0
        Dim range As Box = oFlatPattern.Body.RangeBox

        'get the measurement system right cm
        Dim ScaleFactor As Double = 10.0
        ' Rounds to 2 decimals in mm or 5 in inches, with coordinates taken relative to the range
        ' minimum.
        Dim RoundPrecision As Integer = 2
        If oDocDim.UnitsOfMeasure.LengthUnits = UnitsTypeEnum.kInchLengthUnits Then
            ScaleFactor = 1.0 / 2.54
            RoundPrecision = 5
        End If
        ' DXF values use a dot, so the dot is replaced by the current culture's separator before
        ' CType parses them.
        Dim decimalSep As String = System.Globalization.CultureInfo.CurrentCulture.NumberFormat.NumberDecimalSeparator
        Dim bendsPresent As FlatBendResults = oFlatPattern.FlatBendResults
        For Each bend As FlatBendResult In bendsPresent
            'only when visible ....cant have it as the middle bend in a U profile on the bottom
            If Not bend.IsOnBottomFace Then
                'only find outside bends up
                If bend.IsDirectionUp Then
                    Dim bendAngle As Double = bend.Angle / Math.PI * 180
                    bendAngle = Math.Round(bendAngle, 1) ' Only the bend with the first decimal
                    If Not (bendAngle <= 100 Or bendAngle > 155) Then
                        If bendAngle <= 135 Then
                            strNewColor = strCustom1Color
                            strNewLayer = strCustom1Layer
                        Else
                            strNewColor = strCustom2Color
                            strNewLayer = strCustom2Layer
                        End If
                        'find location of the bendline startpoint
                        Dim bendStartX As Double = Math.Round((bend.Edge.StartVertex.Point.X - range.MinPoint.X) * ScaleFactor, RoundPrecision)
                        Dim bendStartY As Double = Math.Round((bend.Edge.StartVertex.Point.Y - range.MinPoint.Y) * ScaleFactor, RoundPrecision)
                        Dim bendEndX As Double = Math.Round((bend.Edge.StopVertex.Point.X - range.MinPoint.X) * ScaleFactor, RoundPrecision)
                        Dim bendEndY As Double = Math.Round((bend.Edge.StopVertex.Point.Y - range.MinPoint.Y) * ScaleFactor, RoundPrecision)
                        'Find difference for the correct line fault is the bend is slightly diagonal
                        tempListX.Clear()
                        tempListY.Clear()
                        ' Compares the sums of the end points, which is twice the midpoint, so a
                        ' line drawn in either direction matches. For example, a bend from (10,0)
                        ' to (10,50) and a line from (10.02,0) to (10.02,50) differ by 0.04 in X
                        ' and 0 in Y.
                        Dim entitiesIndex As Integer = lines.IndexOf("ENTITIES")
                        For index2 As Integer = entitiesIndex To lines.Count - 1
                            If Not (index2 Mod 2 <= 0 And lines.Item(index2) <> "  0") Then
                                Dim lineStartX As String = Nothing
                                Dim lineStartY As String = Nothing
                                Dim lineEndX As String = Nothing
                                Dim lineEndY As String = Nothing
                                If lines.Item(index2) = "  0" Then
                                    If lines.Item(index2 + 1) = "LINE" Then
                                        While lines.Item(index2 + 2) <> "  0"
                                            index2 += 2
                                            Select Case lines.Item(index2)
                                                Case "  8"
                                                    foundIndex = index2   ' the line is no to found the block header to modify the color layer
                                                Case " 10"
                                                    lineStartX = lines.Item(index2 + 1)
                                                Case " 20"
                                                    lineStartY = lines.Item(index2 + 1)
                                                Case " 11"
                                                    lineEndX = lines.Item(index2 + 1)
                                                Case " 21"
                                                    lineEndY = lines.Item(index2 + 1)
                                            End Select
                                        End While
                                        ' The layer name is matched as written or in upper case.
                                        If (lines.Item(foundIndex + 1) = strBendUpLayer) OrElse (lines.Item(foundIndex + 1) = strBendUpLayer.ToUpper) Then
                                            lineStartX = lineStartX.Replace(".", decimalSep)
                                            Dim x1 As Double = CType(lineStartX, Double)
                                            x1 = Math.Round(x1, 2)
                                            lineStartY = lineStartY.Replace(".", decimalSep)
                                            Dim y1 As Double = Math.Round(CType(lineStartY, Double), 2)

                                            lineEndX = lineEndX.Replace(".", decimalSep)
                                            Dim x2 As Double = CType(lineEndX, Double)
                                            x2 = Math.Round(x2, 2)
                                            lineEndY = lineEndY.Replace(".", decimalSep)
                                            Dim y2 As Double = CType(lineEndY, Double)
                                            y2 = Math.Round(y2, 2)

                                            Dim deltaX1 As Double = bendStartX + bendEndX
                                            Dim deltaX2 As Double = x1 + x2
                                            Dim deltaY1 As Double = bendStartY + bendEndY
                                            Dim deltaY2 As Double = y1 + y2
                                            tempListX.Add(Math.Abs(deltaX1 - deltaX2))
                                            tempListY.Add(Math.Abs(deltaY1 - deltaY2))

                                        End If
                                    End If
                                End If
                            End If
                        Next
                        'choose the minimum value of the arraylist which is the best fit for the bendline
                        Dim Xvalue As Double = Double.MaxValue
                        ' The X and Y minima are taken separately and may come from different
                        ' lines. With no matching lines both stay Double.MaxValue.
                        Dim YValue As Double = Double.MaxValue
                        For Each item As Double In tempListX
                            Xvalue = Math.Min(Xvalue, item)
                        Next
                        For Each item As Double In tempListY
                            YValue = Math.Min(YValue, item)
                        Next
                        'Correct the bendline layer
                        lines = findCorrectValue(lines, entitiesIndex, strBendUpLayer, strNewLayer, strNewColor, Xvalue, YValue, bendStartX + bendEndX, bendStartY + bendEndY, decimalSep)
                    End If
                End If
            End If
        Next
        Return lines
    End Function
    ''' <summary>
    ''' Let remove the remaining holes
    ''' </summary>
    ''' <param name="lines"></param>
    ''' <param name="RemoveList"></param>
    ''' <returns></returns>
    Public Function RemoveHoles(ByVal lines As ArrayList, RemoveList As ArrayList) As ArrayList
        ' Removes each "start;end" range from lines; end is the index of the next entity's "  0",
        ' which is kept.
        Dim startPosition As Integer = 0
        Dim endPosition As Integer = 0
        'remove circles backwards from list
        RemoveList.Reverse()

        ' RemoveList was reversed above, so later ranges are removed first and earlier start
        ' indices stay valid. Reverse changes the caller's list.
        For Each item As String In RemoveList
            Dim parts() As String = item.Split(";"c)
            startPosition = parts(0)
            endPosition = parts(1)
            lines.RemoveRange(startPosition, endPosition - startPosition)
        Next
        Return lines
    End Function
    ''' <summary>
    ''' Inserts one marker per "X;Y" entry before the ENTITIES ENDSEC.
    ''' </summary>
    Public Function InsertHoles(ByVal lines As ArrayList, ByVal MarkerList As ArrayList, ByVal strHoleLayerName As String) As ArrayList
        'Here we shold have the marker list with circles

        For Each item As String In MarkerList
            Dim parts() As String = item.Split(";"c)
            'code for inserting the 5 lines
            Dim lineStart As Integer = lines.IndexOf("ENTITIES")
            'search for endsec sequence om te zien of er al blockheaders op andere klassen o layers staan bodise staan er rand om alles standaard objectklasse nodig te creeeren
            For lineIndex = lineStart To lines.Count - 1
                ' The ENDSEC is searched again for every marker because each insertion moves it.
                If lines(lineIndex) = "ENDSEC" Then
                    lines = MatpropLib.DXFlib.insertHoleMarker(lines, parts(0), parts(1), strHoleLayerName, lineIndex - 1) 'index geeft -1 terug
                    Exit For
                End If
            Next
        Next
        Return lines
    End Function


    ''' <summary>
    ''' Same as InsertHoles, but inserts a point for each "X;Y" entry.
    ''' </summary>
    Public Function InsertPoints(ByVal lines As ArrayList, ByVal PointList As ArrayList, ByVal strHoleLayerName As String) As ArrayList
        'Here we shold have the marker list with circles,swap the circle for crosslines?
        For Each item As String In PointList
            Dim parts() As String = item.Split(";"c)
            'code for inserting the 3 lines
            Dim lineStart As Integer = lines.IndexOf("ENTITIES")
            'search for endsec sequence om te zien of er al blockheaders op andere klassen o layers staan bodise staan er rand om alles standaard objectklasse nodig te creeeren
            For lineIndex = lineStart To lines.Count - 1
                If lines(lineIndex) = "ENDSEC" Then
                    lines = MatpropLib.DXFlib.insertPoint(lines, parts(0), parts(1), strHoleLayerName, lineIndex - 1) 'index geeft -1 terug
                    Exit For
                End If
            Next
        Next
        Return lines
    End Function

End Class
