' Stand-in for Autodesk Inventor's API: the DWG and DXF translators of drawings. Not Inventor's
' translators: each writes one small AutoCAD-style file made from the drawing's XML (README.md
' beside this file): per sheet its frame and each view's box and name, and the options given.

Imports System.Globalization

Partial Public Class ApplicationAddIns
    Private Sub AddDrawingTranslators()
        Add(New TranslatorAddIn("{C24E3AC2-122E-11D5-8E91-0010B541CD80}", "Translator: DWG", Sub(s, o, p) AcadFile.Write(s, o, p, "AC1032")))
        Add(New TranslatorAddIn("{C24E3AC4-122E-11D5-8E91-0010B541CD80}", "Translator: DXF", Sub(s, o, p) AcadFile.Write(s, o, p, "AC1009")))
    End Sub
End Class

''' <summary>
''' An ASCII DXF (R12 entities, mm): 999 comments with the document and the options, then each
''' sheet's frame placed left to right, each view's box as four LINEs and its name as TEXT. The DWG
''' is the same text under the DWG version mark, not AutoCAD's binary format.
''' </summary>
Public NotInheritable Class AcadFile
    Private Sub New()
    End Sub

    Friend Shared Sub Write(ByVal source As Object, ByVal options As NameValueMap, ByVal path As String, ByVal version As String)
        Dim doc As DrawingDocument = CType(source, DrawingDocument)
        Dim inv As CultureInfo = CultureInfo.InvariantCulture
        Dim out As New List(Of String) From {"999", doc.DisplayName}
        For i As Integer = 1 To options.Count
            out.AddRange({"999", options.Name(i) & "=" & Convert.ToString(options.Item(i), inv)})
        Next
        out.AddRange({"0", "SECTION", "2", "HEADER", "9", "$ACADVER", "1", version, "0", "ENDSEC", "0", "SECTION", "2", "ENTITIES"})
        Dim box = Sub(x1 As Double, y1 As Double, x2 As Double, y2 As Double, layer As String)
                      For Each l As Double() In New Double()() {New Double() {x1, y1, x2, y1}, New Double() {x2, y1, x2, y2}, New Double() {x2, y2, x1, y2}, New Double() {x1, y2, x1, y1}}
                          out.AddRange({"0", "LINE", "8", layer, "10", (l(0) * 10).ToString(inv), "20", (l(1) * 10).ToString(inv), "11", (l(2) * 10).ToString(inv), "21", (l(3) * 10).ToString(inv)})
                      Next
                  End Sub
        Dim x0 As Double = 0
        For Each s As Sheet In doc.Sheets
            box(x0, 0, x0 + s.Width, s.Height, s.Name)
            For Each v As DrawingView In s.DrawingViews
                Dim c As Point2d = v.Position
                box(x0 + c.X - v.Width / 2, c.Y - v.Height / 2, x0 + c.X + v.Width / 2, c.Y + v.Height / 2, s.Name)
                out.AddRange({"0", "TEXT", "8", s.Name, "10", ((x0 + c.X) * 10).ToString(inv), "20", ((c.Y - v.Height / 2 - 1) * 10).ToString(inv), "40", "3.5", "1", v.Name & " " & IO.Path.GetFileName(CStr(v.Xml.Attribute("file")))})
            Next
            x0 += s.Width + 5
        Next
        out.AddRange({"0", "ENDSEC", "0", "EOF"})
        IO.File.WriteAllLines(path, out)
    End Sub
End Class
