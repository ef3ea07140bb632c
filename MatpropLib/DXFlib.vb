Imports System.Globalization

Namespace MatpropLib

    ''' <summary>
    ''' Works on a DXF held as a list of lines: a group code line (right-aligned to 3, "  0",
    ''' " 10") and a value line. index is where new lines go in: the group code line just before
    ''' ENDSEC. From R13 on new records get a handle from $HANDSEED and subclass markers.
    ''' </summary>
    Public Module DXFlib

        ''' <summary>
        ''' Inserts a TEXT in font strFont (added as a text style). oAlign 0 is left, any other
        ''' value centres the text on its point; dRotation in degrees.
        ''' </summary>
        Public Function insertProps(ByVal lines As ArrayList, ByVal strText As Object, ByVal strLayer As String, ByVal dPosX As Object, ByVal dPosY As Object,
                                    ByVal dHeight As Object, ByVal oAlign As Object, ByVal dRotation As Object, ByVal strFont As String, ByVal index As Integer) As ArrayList
            Dim iCount As Integer = lines.Count
            Dim bStyle As Boolean = strFont <> Nothing AndAlso NewStyle(lines, strFont)
            index += lines.Count - iCount 'style staat voor ENTITIES
            Dim x As String = Getal(dPosX)
            Dim y As String = Getal(dPosY)

            Dim ent As ArrayList = Entiteit(lines, "TEXT", strLayer, "AcDbText")
            ent.AddRange({" 10", x, " 20", y, " 30", "0.0", " 40", Getal(dHeight), "  1", CStr(strText), " 50", Getal(dRotation)})
            If bStyle Then ent.AddRange({"  7", strFont})
            If CInt(oAlign) <> 0 Then ent.AddRange({" 72", "     1", " 11", x, " 21", y, " 31", "0.0"})
            If Handle(lines) IsNot Nothing Then ent.AddRange({"100", "AcDbText"})
            lines.InsertRange(index, ent)
            Return lines
        End Function

        ''' <summary>
        ''' Removes the layer from the LAYER table, with every entity still on it.
        ''' </summary>
        Public Function DeleteLayer(ByVal lines As ArrayList, ByVal strLayer As String) As ArrayList
            Dim starts As List(Of Integer) = Objecten(lines)
            For k As Integer = starts.Count - 1 To 0 Step -1
                Dim s As Integer = starts(k)
                Dim e As Integer = If(k + 1 < starts.Count, starts(k + 1), lines.Count)
                Dim g As Integer = Groep(lines, s, e, If(lines(s + 1) = "LAYER", "2", "8"))
                If g > 0 AndAlso String.Equals(CStr(lines(g)).Trim, strLayer, StringComparison.OrdinalIgnoreCase) Then
                    lines.RemoveRange(s, e - s)
                End If
            Next
            Return lines
        End Function

        ''' <summary>
        ''' Marks a hole by a small cross of two lines at x, y.
        ''' </summary>
        Public Function insertHoleMarker(ByVal lines As ArrayList, ByVal x As String, ByVal y As String, ByVal strLayer As String, ByVal index As Integer) As ArrayList
            Const dHalf As Double = 1.0 'halve lengte van het kruisje
            Dim dX As Double = Double.Parse(x.Trim, CultureInfo.InvariantCulture)
            Dim dY As Double = Double.Parse(y.Trim, CultureInfo.InvariantCulture)
            Dim ent As New ArrayList
            For Each d As Double() In {New Double() {dHalf, 0}, New Double() {0, dHalf}}
                Dim lijn As ArrayList = Entiteit(lines, "LINE", strLayer, "AcDbLine")
                lijn.AddRange({" 10", Getal(dX - d(0)), " 20", Getal(dY - d(1)), " 30", "0.0",
                               " 11", Getal(dX + d(0)), " 21", Getal(dY + d(1)), " 31", "0.0"})
                ent.AddRange(lijn)
            Next
            lines.InsertRange(index, ent)
            Return lines
        End Function

        ''' <summary>
        ''' Inserts a POINT at x, y.
        ''' </summary>
        Public Function insertPoint(ByVal lines As ArrayList, ByVal x As String, ByVal y As String, ByVal strLayer As String, ByVal index As Integer) As ArrayList
            Dim ent As ArrayList = Entiteit(lines, "POINT", strLayer, "AcDbPoint")
            ent.AddRange({" 10", x.Trim, " 20", y.Trim, " 30", "0.0"})
            lines.InsertRange(index, ent)
            Return lines
        End Function

#Region "Shared"
        ''' <summary>
        ''' Start of each object (group 0).
        ''' </summary>
        Friend Function Objecten(ByVal lines As ArrayList) As List(Of Integer)
            Dim starts As New List(Of Integer)
            For i As Integer = 0 To lines.Count - 2 Step 2
                If CStr(lines(i)).Trim = "0" Then starts.Add(i)
            Next
            Return starts
        End Function

        ''' <summary>
        ''' Index of the value of the group code in the object from s to e, or -1.
        ''' </summary>
        Friend Function Groep(ByVal lines As ArrayList, ByVal s As Integer, ByVal e As Integer, ByVal strCode As String) As Integer
            For i As Integer = s + 2 To e - 2 Step 2
                If CStr(lines(i)).Trim = strCode Then Return i + 1
            Next
            Return -1
        End Function

        ''' <summary>
        ''' Start of the TABLE and of its ENDTAB for a table name (LAYER, STYLE), or Nothing.
        ''' </summary>
        Friend Function Tabel(ByVal lines As ArrayList, ByVal strName As String) As Integer()
            Dim starts As List(Of Integer) = Objecten(lines)
            Dim tabStart As Integer = -1
            For k As Integer = 0 To starts.Count - 1
                Dim s As Integer = starts(k)
                If tabStart < 0 And lines(s + 1) = "TABLE" Then
                    Dim g As Integer = Groep(lines, s, If(k + 1 < starts.Count, starts(k + 1), lines.Count), "2")
                    If g > 0 AndAlso lines(g) = strName Then tabStart = s
                ElseIf tabStart >= 0 And lines(s + 1) = "ENDTAB" Then
                    Return {tabStart, s}
                End If
            Next
            Return Nothing
        End Function

        ''' <summary>
        ''' Adds a record to the table unless one of that name is there; False without the table.
        ''' </summary>
        Friend Function NewRecord(ByVal lines As ArrayList, ByVal strTable As String, ByVal strName As String, ByVal strSubclass As String, ByVal values As String()) As Boolean
            Dim t As Integer() = Tabel(lines, strTable)
            If t Is Nothing Then Return False
            Dim starts As List(Of Integer) = Objecten(lines)
            For k As Integer = 0 To starts.Count - 2
                If starts(k) > t(0) And starts(k) < t(1) AndAlso lines(starts(k) + 1) = strTable Then
                    Dim g As Integer = Groep(lines, starts(k), starts(k + 1), "2")
                    If g > 0 AndAlso String.Equals(CStr(lines(g)).Trim, strName, StringComparison.OrdinalIgnoreCase) Then Return True
                End If
            Next
            Dim rec As New ArrayList From {"  0", strTable}
            Dim h As String = Handle(lines, True)
            If h IsNot Nothing Then rec.AddRange({"  5", h, "100", "AcDbSymbolTableRecord", "100", strSubclass})
            rec.AddRange({"  2", strName, " 70", "     0"})
            rec.AddRange(values)
            lines.InsertRange(t(1), rec)
            Return True
        End Function

        ''' <summary>
        ''' Text style named after the font: TrueType for Arial and Calibri, else an shx font.
        ''' </summary>
        Private Function NewStyle(ByVal lines As ArrayList, ByVal strFont As String) As Boolean
            Dim strFile As String = strFont & ".shx"
            If strFont = "Arial" Or strFont = "Calibri" Then strFile = strFont.ToLower & ".ttf"
            Return NewRecord(lines, "STYLE", strFont, "AcDbTextStyleTableRecord",
                             {" 40", "0.0", " 41", "1.0", " 50", "0.0", " 71", "     0", " 42", "2.5", "  3", strFile, "  4", ""})
        End Function

        ''' <summary>
        ''' Start of a new entity: type, handle and AcDbEntity (R13 on), layer, subclass (R13 on).
        ''' </summary>
        Private Function Entiteit(ByVal lines As ArrayList, ByVal strType As String, ByVal strLayer As String, ByVal strSubclass As String) As ArrayList
            Dim ent As New ArrayList From {"  0", strType}
            Dim h As String = Handle(lines, True)
            If h IsNot Nothing Then ent.AddRange({"  5", h, "100", "AcDbEntity"})
            ent.AddRange({"  8", strLayer})
            If h IsNot Nothing Then ent.AddRange({"100", strSubclass})
            Return ent
        End Function

        ''' <summary>
        ''' $HANDSEED (hex), raised by one when bNext; Nothing in a file without handles (R12).
        ''' </summary>
        Friend Function Handle(ByVal lines As ArrayList, Optional ByVal bNext As Boolean = False) As String
            Dim i As Integer = lines.IndexOf("$HANDSEED")
            If i < 0 OrElse EldevoLib.DXFlib.DXFversion(lines) = "R12" Then Return Nothing
            Dim h As Long = Convert.ToInt64(CStr(lines(i + 2)).Trim, 16)
            If bNext Then lines(i + 2) = (h + 1).ToString("X")
            Return h.ToString("X")
        End Function

        Friend Function Getal(ByVal value As Object) As String
            If TypeOf value Is String Then Return CStr(value).Trim
            Return CDbl(value).ToString(CultureInfo.InvariantCulture)
        End Function
#End Region

    End Module

End Namespace

Namespace EldevoLib

    Public Module DXFlib

        ''' <summary>
        ''' AutoCAD release of the file from $ACADVER: "R12", "R13", "R14", "2000" ... "2018"; a file
        ''' without header counts as R12.
        ''' </summary>
        Public Function DXFversion(ByVal lines As ArrayList) As String
            Dim i As Integer = lines.IndexOf("$ACADVER")
            If i < 0 Then Return "R12"
            Dim strVersion As String = CStr(lines(i + 2)).Trim
            Select Case strVersion
                Case "AC1009" : Return "R12"
                Case "AC1012" : Return "R13"
                Case "AC1014" : Return "R14"
                Case "AC1015" : Return "2000"
                Case "AC1018" : Return "2004"
                Case "AC1021" : Return "2007"
                Case "AC1024" : Return "2010"
                Case "AC1027" : Return "2013"
                Case "AC1032" : Return "2018"
            End Select
            Return strVersion
        End Function

        ''' <summary>
        ''' Adds a layer with colour index strColor (empty: 7) to the LAYER table, unless it is there.
        ''' </summary>
        Public Function NewLayer(ByVal lines As ArrayList, ByVal strLayer As String, ByVal strColor As String) As ArrayList
            If strColor.Trim = "" Then strColor = "7"
            MatpropLib.DXFlib.NewRecord(lines, "LAYER", strLayer, "AcDbLayerTableRecord", {" 62", strColor.Trim.PadLeft(6), "  6", "CONTINUOUS"})
            Return lines
        End Function

        Public Function ReadDXF(ByVal strFile As String) As ArrayList
            Return New ArrayList(IO.File.ReadAllLines(strFile, System.Text.Encoding.Default))
        End Function

        Public Sub WriteDXF(ByVal lines As ArrayList, ByVal strFile As String)
            Dim strLines As New List(Of String)
            For Each line As Object In lines
                strLines.Add(CStr(line))
            Next
            ' Mono's default encoding is UTF-8, whose mark would stand before the first group code.
            Dim enc As System.Text.Encoding = System.Text.Encoding.Default
            If enc.CodePage = 65001 Then enc = New System.Text.UTF8Encoding(False)
            IO.File.WriteAllLines(strFile, strLines, enc)
        End Sub

        ''' <summary>
        ''' Puts every CIRCLE of ENTITIES on the hole layer, in the colour of that layer.
        ''' </summary>
        Public Function ChangeColorOfHoles(ByVal lines As ArrayList, ByVal strLayer As String) As ArrayList
            Dim entStart As Integer = lines.IndexOf("ENTITIES")
            If entStart < 0 Then Return lines
            Dim entEnd As Integer = lines.IndexOf("ENDSEC", entStart)
            Dim starts As List(Of Integer) = MatpropLib.DXFlib.Objecten(lines)
            For k As Integer = starts.Count - 1 To 0 Step -1
                Dim s As Integer = starts(k)
                If s > entStart And s < entEnd AndAlso lines(s + 1) = "CIRCLE" Then
                    Dim e As Integer = starts(k + 1)
                    Dim g As Integer = MatpropLib.DXFlib.Groep(lines, s, e, "8")
                    If g > 0 Then lines(g) = strLayer
                    g = MatpropLib.DXFlib.Groep(lines, s, e, "62")
                    If g > 0 Then lines.RemoveRange(g - 1, 2) 'kleur volgt de laag
                End If
            Next
            Return lines
        End Function

        Public Function insertProps(ByVal lines As ArrayList, ByVal strText As Object, ByVal strLayer As String, ByVal dPosX As Object, ByVal dPosY As Object,
                                    ByVal dHeight As Object, ByVal oAlign As Object, ByVal dRotation As Object, ByVal strFont As String, ByVal index As Integer) As ArrayList
            Return MatpropLib.DXFlib.insertProps(lines, strText, strLayer, dPosX, dPosY, dHeight, oAlign, dRotation, strFont, index)
        End Function

    End Module

End Namespace
