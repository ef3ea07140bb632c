' Stand-in for Autodesk Inventor's API: the model exports. Not Inventor's translators: the flat
' pattern DXF/DWG writer (DataIO "FLAT PATTERN DXF"), the body's SAT writer, and the STEP and SAT
' translator add-ins write small files made from the part's XML (README.md beside this file).

Imports System.Globalization

Partial Public Class Application
    ''' <summary>The translator add-ins of the model exports, and the 3D PDF add-in.</summary>
    Private Sub AddExportTranslators()
        ApplicationAddIns.Add(New TranslatorAddIn("{90AF7F40-0C01-11D5-8E83-0010B541CD80}", "Translator: STEP", AddressOf ModelExport.WriteStep))
        ApplicationAddIns.Add(New TranslatorAddIn("{89162634-02B6-11D5-8E80-0010B541CD80}", "Translator: SAT", AddressOf ModelExport.WriteSat) With {
            .Opener = Function(path) Documents.Open(path, True)})
        ApplicationAddIns.Add(New ApplicationAddIn("{3EE52B28-D6E0-4EA4-8AA6-C2A266DEBB88}", "Anark Core 3D PDF"))
    End Sub
End Class

Partial Public Class TranslatorAddIn
    ''' <summary>Opens a file of the translator's format as a document; Nothing for a writer only.</summary>
    Friend Property Opener As Func(Of String, Object)
End Class

Public NotInheritable Class ModelExport
    Private Sub New()
    End Sub

    ''' <summary>
    ''' A STEP file (ISO 10303-21) naming the part: its Part Number and Description as the PRODUCT,
    ''' the schema from ApplicationProtocolType (2 AP203, 3 or 4 AP214, 5 AP242).
    ''' </summary>
    Friend Shared Sub WriteStep(ByVal source As Object, ByVal options As NameValueMap, ByVal path As String)
        Dim doc As _Document = CType(source, _Document)
        Dim dtp As PropertySet = doc.PropertySets.Item("Design Tracking Properties")
        Dim schema As String = "AUTOMOTIVE_DESIGN { 1 0 10303 214 3 1 1 }"
        Dim ap As Object = Nothing
        For i As Integer = 1 To options.Count
            If options.Name(i) = "ApplicationProtocolType" Then ap = options.Item(i)
        Next
        If ap IsNot Nothing AndAlso CInt(ap) = 2 Then schema = "CONFIG_CONTROL_DESIGN"
        If ap IsNot Nothing AndAlso CInt(ap) = 5 Then schema = "AP242_MANAGED_MODEL_BASED_3D_ENGINEERING_MIM_LF { 1 0 10303 442 1 1 4 }"
        Dim q = Function(s As Object) "'" & Convert.ToString(s).Replace("'", "''") & "'"
        Dim pn As String = CStr(dtp.Item("Part Number").Value)
        IO.File.WriteAllLines(path, {
            "ISO-10303-21;", "HEADER;",
            "FILE_DESCRIPTION((" & q(doc.DisplayName) & "),'2;1');",
            "FILE_NAME(" & q(IO.Path.GetFileName(path)) & "," & q(Date.Now.ToString("s", CultureInfo.InvariantCulture)) & ",(" & q(Opt(options, "Author")) & "),(" & q(Opt(options, "Organization")) & "),'','Autodesk Inventor (stand-in)','');",
            "FILE_SCHEMA((" & q(schema) & "));", "ENDSEC;", "DATA;",
            "#1=PRODUCT(" & q(pn) & "," & q(pn) & "," & q(dtp.Item("Description").Value) & ",(#2));",
            "#2=PRODUCT_CONTEXT('',#3,'mechanical');",
            "#3=APPLICATION_CONTEXT('automotive design');",
            "ENDSEC;", "END-ISO-10303-21;"})
    End Sub

    Private Shared Function Opt(ByVal options As NameValueMap, ByVal name As String) As String
        For i As Integer = 1 To options.Count
            If options.Name(i) = name Then Return Convert.ToString(options.Item(i))
        Next
        Return ""
    End Function

    ''' <summary>The SAT translator writes a part the way the body's DataIO does.</summary>
    Friend Shared Sub WriteSat(ByVal source As Object, ByVal options As NameValueMap, ByVal path As String)
        WriteSatBody(CType(source, Document), path)
    End Sub

    ''' <summary>
    ''' The stand-in's "ACIS SAT" file: the part's XML with its flat body (the flat pattern) only, so
    ''' that the SAT translator opens it again as a part.
    ''' </summary>
    Friend Shared Sub WriteSatBody(ByVal doc As Document, ByVal path As String)
        Dim sat As New XElement("Part", New XAttribute("format", "ACIS SAT"), doc.Xml.Elements("PropertySet"), doc.Xml.Elements("Parameter"), doc.Xml.Elements("FlatPattern"))
        sat.Save(path)
    End Sub

    ''' <summary>
    ''' A minimal DXF of the flat pattern, as "FLAT PATTERN DXF?AcadVersion=..&amp;OuterProfileLayer=.."
    ''' asks: outline (four lines), holes (circles, the interior profiles) and bend lines (up or
    ''' down) in the part's length unit from (0,0), each on its layer (the option's name, else
    ''' IV_OUTER_PROFILE, IV_INTERIOR_PROFILES, IV_BEND, IV_BEND_DOWN) with the option's colour
    ''' ("R;G;B") as 420 and its nearest basic index as 62; layers in InvisibleLayers are left out.
    ''' </summary>
    Friend Shared Sub WriteFlatPattern(ByVal doc As Document, ByVal format As String, ByVal path As String)
        Dim opts As New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase)
        If format.Contains("?") Then
            For Each kv As String In format.Substring(format.IndexOf("?"c) + 1).Split("&"c)
                Dim p As Integer = kv.IndexOf("="c)
                If p > 0 Then opts(kv.Substring(0, p)) = kv.Substring(p + 1)
            Next
        End If
        Dim invisible As String() = If(opts.ContainsKey("InvisibleLayers"), opts("InvisibleLayers").Split(";"c), New String() {})
        Dim versions As New Dictionary(Of String, String) From {{"R12", "AC1009"}, {"2000", "AC1015"}, {"2004", "AC1018"}, {"2007", "AC1021"}, {"2010", "AC1024"}, {"2013", "AC1027"}, {"2018", "AC1032"}}
        Dim ver As String = If(opts.ContainsKey("AcadVersion") AndAlso versions.ContainsKey(opts("AcadVersion")), versions(opts("AcadVersion")), "AC1024")
        Dim r12 As Boolean = ver = "AC1009"
        Dim fp As XElement = If(doc.Xml.Element("FlatPattern"), New XElement("FlatPattern"))
        Dim f As Double = If(CStr(doc.Xml.Attribute("lengthUnits")) = "in", 1 / 2.54, 10)
        Dim n = Function(v As Double) Math.Round(v * f, 6).ToString(CultureInfo.InvariantCulture)
        Dim a = Function(e As XElement, name As String) If(CType(e.Attribute(name), Double?), 0)

        ' each layer: Inventor's name, the name written, R;G;B, colour index
        Dim layers As New List(Of String())
        Dim layerOf = Function(ivName As String, opt As String) As String()
                          If invisible.Contains(ivName) Then Return Nothing
                          Dim l As String() = layers.FirstOrDefault(Function(x) x(0) = ivName)
                          If l Is Nothing Then
                              Dim rgb As String = If(opts.ContainsKey(opt & "Color"), opts(opt & "Color"), "255;255;255")
                              l = {ivName, If(opts.ContainsKey(opt), opts(opt), ivName), rgb, Aci(rgb)}
                              layers.Add(l)
                          End If
                          Return l
                      End Function

        Dim handle As Integer = &H20
        Dim nextHandle = Function()
                             handle += 1
                             Return Hex(handle)
                         End Function
        Dim ents As New List(Of String)
        Dim entity = Sub(type As String, l As String(), subclass As String, values As String())
                         ents.AddRange({"  0", type})
                         If Not r12 Then ents.AddRange({"  5", nextHandle(), "100", "AcDbEntity"})
                         ents.AddRange({"  8", l(1), " 62", l(3)})
                         If Not r12 Then ents.AddRange({"100", subclass})
                         ents.AddRange(values)
                     End Sub
        Dim line = Sub(l As String(), x1 As Double, y1 As Double, x2 As Double, y2 As Double)
                       If l IsNot Nothing Then entity("LINE", l, "AcDbLine", {" 10", n(x1), " 20", n(y1), " 30", "0.0", " 11", n(x2), " 21", n(y2), " 31", "0.0"})
                   End Sub
        Dim outer As String() = layerOf("IV_OUTER_PROFILE", "OuterProfileLayer")
        Dim len As Double = a(fp, "length"), wid As Double = a(fp, "width")
        line(outer, 0, 0, len, 0) : line(outer, len, 0, len, wid) : line(outer, len, wid, 0, wid) : line(outer, 0, wid, 0, 0)
        Dim inner As String() = layerOf("IV_INTERIOR_PROFILES", "InteriorProfilesLayer")
        For Each h As XElement In fp.Elements("Hole")
            If inner IsNot Nothing Then entity("CIRCLE", inner, "AcDbCircle", {" 10", n(a(h, "x")), " 20", n(a(h, "y")), " 30", "0.0", " 40", n(a(h, "diameter") / 2)})
        Next
        For Each b As XElement In fp.Elements("Bend")
            Dim up As Boolean = CStr(b.Attribute("up")) <> "false"
            line(If(up, layerOf("IV_BEND", "BendUpLayer"), layerOf("IV_BEND_DOWN", "BendDownLayer")), a(b, "x1"), a(b, "y1"), a(b, "x2"), a(b, "y2"))
        Next

        Dim tables As New List(Of String) From {"  0", "SECTION", "  2", "TABLES"}
        For Each table As String In {"LAYER", "STYLE"}
            tables.AddRange({"  0", "TABLE", "  2", table})
            If Not r12 Then tables.AddRange({"  5", nextHandle(), "100", "AcDbSymbolTable"})
            tables.AddRange({" 70", (If(table = "LAYER", layers.Count + 1, 0)).ToString.PadLeft(6)})
            If table = "LAYER" Then
                For Each l As String() In {New String() {"0", "0", "255;255;255", "7"}}.Concat(layers).GroupBy(Function(x) x(1)).Select(Function(g) g.First())
                    tables.AddRange({"  0", "LAYER"})
                    If Not r12 Then tables.AddRange({"  5", nextHandle(), "100", "AcDbSymbolTableRecord", "100", "AcDbLayerTableRecord"})
                    tables.AddRange({"  2", l(1), " 70", "     0", " 62", l(3).PadLeft(6), "  6", "CONTINUOUS"})
                    If Not r12 Then tables.AddRange({"420", TrueColor(l(2))})
                Next
            End If
            tables.AddRange({"  0", "ENDTAB"})
        Next
        Dim dxf As New List(Of String) From {"  0", "SECTION", "  2", "HEADER", "  9", "$ACADVER", "  1", ver}
        If Not r12 Then dxf.AddRange({"  9", "$HANDSEED", "  5", nextHandle()})
        dxf.AddRange({"  9", "$INSUNITS", " 70", If(f = 10, "     4", "     1"), "  0", "ENDSEC"})
        dxf.AddRange(tables)
        dxf.AddRange({"  0", "ENDSEC", "  0", "SECTION", "  2", "ENTITIES"})
        dxf.AddRange(ents)
        dxf.AddRange({"  0", "ENDSEC", "  0", "EOF"})
        IO.File.WriteAllLines(path, dxf)
    End Sub

    Private Shared Function Rgb(ByVal s As String) As Integer()
        Dim p As String() = s.Split(";"c)
        If p.Length <> 3 Then Return {255, 255, 255}
        Return p.Select(Function(x) CInt(Val(x))).ToArray()
    End Function

    Private Shared Function TrueColor(ByVal s As String) As String
        Dim c As Integer() = Rgb(s)
        Return ((c(0) << 16) Or (c(1) << 8) Or c(2)).ToString(CultureInfo.InvariantCulture)
    End Function

    ''' <summary>The nearest of the basic colour indexes 1 to 9.</summary>
    Private Shared Function Aci(ByVal s As String) As String
        Dim c As Integer() = Rgb(s)
        Dim basic As Integer()() = {New Integer() {255, 0, 0}, New Integer() {255, 255, 0}, New Integer() {0, 255, 0}, New Integer() {0, 255, 255},
                                    New Integer() {0, 0, 255}, New Integer() {255, 0, 255}, New Integer() {255, 255, 255}, New Integer() {128, 128, 128}, New Integer() {192, 192, 192}}
        Dim best As Integer = Enumerable.Range(0, 9).OrderBy(Function(i) Enumerable.Range(0, 3).Sum(Function(k) (basic(i)(k) - c(k)) ^ 2)).First()
        Return (best + 1).ToString(CultureInfo.InvariantCulture)
    End Function
End Class
