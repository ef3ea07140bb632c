' Stand-in for Autodesk Inventor's API: sheet-metal parts, flat patterns and the little geometry
' the add-ins read. Not a modeller: thickness, unfold method, flat-pattern size, bends, punches and
' holes are read from elements of the part's XML (README.md beside this file).

Partial Public Class SheetMetalComponentDefinition
    Inherits PartComponentDefinition

    Friend Sub New(ByVal doc As Document)
        MyBase.New(doc)
    End Sub

    ''' <summary>The parameter named Thickness (a 0.1 cm one is made when the file has none).</summary>
    Public ReadOnly Property Thickness As Parameter
        Get
            Dim e As XElement = Doc.Xml.Elements("Parameter").FirstOrDefault(Function(x) CStr(x.Attribute("name")) = "Thickness")
            If e Is Nothing Then
                e = New XElement("Parameter", New XAttribute("name", "Thickness"), New XAttribute("value", "0.1"), New XAttribute("units", "mm"))
                Doc.Xml.Add(e)
            End If
            Return New Parameter(Doc, e)
        End Get
    End Property

    Public Property UseSheetMetalStyleThickness As Boolean = True

    Public ReadOnly Property Material As Asset
        Get
            Return CType(Doc, PartDocument).ActiveMaterial
        End Get
    End Property

    Public ReadOnly Property HasFlatPattern As Boolean
        Get
            Return Doc.Xml.Element("FlatPattern") IsNot Nothing
        End Get
    End Property

    Public ReadOnly Property FlatPattern As FlatPattern
        Get
            If Not HasFlatPattern Then Return Nothing
            Return New FlatPattern(Doc, Doc.Xml.Element("FlatPattern"))
        End Get
    End Property

    ''' <summary>Makes an empty flat pattern when the part has none (the stand-in cannot unfold).</summary>
    Public Sub Unfold()
        If Not HasFlatPattern Then Doc.Xml.Add(New XElement("FlatPattern", New XAttribute("length", "0"), New XAttribute("width", "0")))
        Doc.Dirty = True
    End Sub

    Public ReadOnly Property Bends As NamedList(Of Object)
        Get
            Dim fp As XElement = Doc.Xml.Element("FlatPattern")
            ' The items are the raw Bend XML elements of the flat pattern, not bend objects as in
            ' Inventor.
            Return New ItemList(Of Object)(If(fp Is Nothing, New List(Of Object), fp.Elements("Bend").Cast(Of Object)().ToList()), Function(x) "")
        End Get
    End Property

    ''' <summary>The UnfoldMethod elements; the active one has active="true" (else the first, else a default k-factor 0.44).</summary>
    Public ReadOnly Property UnfoldMethods As UnfoldMethods
        Get
            Return New UnfoldMethods(Doc)
        End Get
    End Property

    Public Property UnfoldMethod As UnfoldMethod
        Get
            Return UnfoldMethods.Active()
        End Get
        Set(ByVal value As UnfoldMethod)
            For Each e As XElement In Doc.Xml.Elements("UnfoldMethod")
                e.SetAttributeValue("active", If(e Is value.Xml, "true", Nothing))
            Next
            Doc.Dirty = True
        End Set
    End Property

    Public ReadOnly Property ActiveSheetMetalStyle As SheetMetalStyle
        Get
            Return New SheetMetalStyle(Me)
        End Get
    End Property

    Public ReadOnly Property DataIO As DataIO
        Get
            Return New DataIO(Doc)
        End Get
    End Property
End Class

Partial Public Class SheetMetalStyle
    Private ReadOnly _def As SheetMetalComponentDefinition
    Friend Sub New(ByVal def As SheetMetalComponentDefinition)
        _def = def
    End Sub
    Public ReadOnly Property UnfoldMethod As UnfoldMethod
        Get
            Return _def.UnfoldMethod
        End Get
    End Property
    Public ReadOnly Property Name As String = "Default"
End Class

Partial Public Class UnfoldMethods
    Implements IEnumerable
    Private ReadOnly _doc As Document
    Friend Sub New(ByVal doc As Document)
        _doc = doc
    End Sub
    Private Function All() As List(Of UnfoldMethod)
        ' Reading the methods adds a default k-factor method to the part's XML when it has none,
        ' without marking the document dirty.
        If Not _doc.Xml.Elements("UnfoldMethod").Any() Then _doc.Xml.Add(New XElement("UnfoldMethod", New XAttribute("name", "Default_KFactor"), New XAttribute("kFactor", "0.44")))
        Return _doc.Xml.Elements("UnfoldMethod").Select(Function(e) New UnfoldMethod(_doc, e)).ToList()
    End Function
    Friend Function Active() As UnfoldMethod
        Dim all_ = All()
        Return If(all_.FirstOrDefault(Function(u) CStr(u.Xml.Attribute("active")) = "true"), all_(0))
    End Function
    Public ReadOnly Property Count As Integer
        Get
            Return All().Count
        End Get
    End Property
    Default Public ReadOnly Property Item(ByVal Index As Object) As UnfoldMethod
        Get
            If TypeOf Index Is String Then Return All().First(Function(u) u.Name = CStr(Index))
            Return All()(CInt(Index) - 1)
        End Get
    End Property
    Public Function AddLinearUnfoldMethod(ByVal Name As String, ByVal Value As String) As UnfoldMethod
        Dim e As New XElement("UnfoldMethod", New XAttribute("name", Name), New XAttribute("kFactor", Value))
        _doc.Xml.Add(e)
        _doc.Dirty = True
        Return New UnfoldMethod(_doc, e)
    End Function
    Public Function AddBendTableFromFile(ByVal Name As String, ByVal FullFileName As String) As UnfoldMethod
        Dim e As New XElement("UnfoldMethod", New XAttribute("name", Name), New XAttribute("bendTable", FullFileName))
        _doc.Xml.Add(e)
        _doc.Dirty = True
        Return New UnfoldMethod(_doc, e)
    End Function
    Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
        Return All().GetEnumerator()
    End Function
End Class

''' <summary>An UnfoldMethod element: name, kFactor, or bendTable for a bend-table method.</summary>
Partial Public Class UnfoldMethod
    Private ReadOnly _doc As Document
    Friend ReadOnly Xml As XElement
    Friend Sub New(ByVal doc As Document, ByVal e As XElement)
        _doc = doc
        Xml = e
    End Sub
    Public ReadOnly Property Name As String
        Get
            Return CStr(Xml.Attribute("name"))
        End Get
    End Property
    Public Property kFactor As Object
        Get
            Return If(CStr(Xml.Attribute("kFactor")), "")
        End Get
        Set(ByVal value As Object)
            Xml.SetAttributeValue("kFactor", CStr(value))
            _doc.Dirty = True
        End Set
    End Property
    Public ReadOnly Property UnfoldMethodType As UnfoldMethodTypeEnum
        Get
            Return If(Xml.Attribute("bendTable") IsNot Nothing, UnfoldMethodTypeEnum.kBendTableUnfoldMethod, UnfoldMethodTypeEnum.kLinearUnfoldMethod)
        End Get
    End Property
    ''' <summary>
    ''' This is always local. Inventor reports library or both when the method comes from the style
    ''' library.
    ''' </summary>
    Public ReadOnly Property StyleLocation As StyleLocationEnum = StyleLocationEnum.kLocalStyleLocation
    Public ReadOnly Property InUse As Boolean
        Get
            Return New UnfoldMethods(_doc).Active().Xml Is Xml
        End Get
    End Property
    ''' <summary>
    ''' The value lives only on this wrapper, and every lookup makes a new UnfoldMethod, so a value
    ''' set here is lost.
    ''' </summary>
    Public Property BendAngleType As BendAngleTypeEnum = BendAngleTypeEnum.kBendAngle
    Public Sub Delete()
        Xml.Remove()
        _doc.Dirty = True
    End Sub
End Class

''' <summary>The FlatPattern element: length and width (cm), Bend, Punch and Hole children.</summary>
Partial Public Class FlatPattern
    Private ReadOnly _doc As Document
    Friend ReadOnly Xml As XElement
    Friend Sub New(ByVal doc As Document, ByVal e As XElement)
        _doc = doc
        Xml = e
    End Sub
    Private Function D(ByVal name As String) As Double
        Return If(CType(Xml.Attribute(name), Double?), 0)
    End Function
    Public ReadOnly Property Length As Double
        Get
            Return D("length")
        End Get
    End Property
    Public ReadOnly Property Width As Double
        Get
            Return D("width")
        End Get
    End Property
    Public ReadOnly Property Document As Object
        Get
            Return _doc
        End Get
    End Property
    ''' <summary>The flat sheet: from (0,0,0) to (length, width, thickness).</summary>
    Public ReadOnly Property RangeBox As Box
        Get
            Return New Box(New Point(0, 0, 0), New Point(Length, Width, CDbl(CType(_doc, PartDocument).ComponentDefinition.Parameters.Item("Thickness").Value)))
        End Get
    End Property
    Public ReadOnly Property Body As SurfaceBody
        Get
            Return New SurfaceBody("Solid1", Me)
        End Get
    End Property
    Public ReadOnly Property SurfaceBodies As SurfaceBodies
        Get
            Return New SurfaceBodies(New List(Of SurfaceBody) From {Body})
        End Get
    End Property
    Public ReadOnly Property TopFace As Face
        Get
            Return Body.Faces(1)
        End Get
    End Property
    Public ReadOnly Property BottomFace As Face
        Get
            Return Body.Faces(2)
        End Get
    End Property
    Public ReadOnly Property FlatBendResults As FlatBendResults
        Get
            Return New FlatBendResults(Xml.Elements("Bend").Select(Function(e) New FlatBendResult(e)).ToList())
        End Get
    End Property
    Public ReadOnly Property FlatPunchResults As FlatPunchResults
        Get
            Return New FlatPunchResults(Xml.Elements("Punch").Select(Function(e) New FlatPunchResult(e)).ToList())
        End Get
    End Property
    Public ReadOnly Property Features As PartFeatures
        Get
            Return New PartFeatures(_doc)
        End Get
    End Property
    Public ReadOnly Property Sketches As New PlanarSketches()
    ''' <summary>The outline of the flat: its four edges.</summary>
    Public Function GetEdgesOfType(ByVal EdgeType As FlatPatternEdgeTypeEnum, Optional ByVal TopFace As Boolean = True) As Edges
        ' EdgeType and TopFace are ignored, so every type yields the four outline edges of the top
        ' face. Inventor returns the bend-up, bend-down or outer-profile edges that were asked
        ' for.
        Return Body.Faces(1).Edges
    End Function
    ''' <summary>
    ''' Edit and ExitEdit are empty here, while Inventor enters and leaves flat-pattern editing.
    ''' </summary>
    Public Sub Edit()
    End Sub
    Public Sub ExitEdit()
    End Sub
End Class

Partial Public Class FlatBendResult
    Private ReadOnly _e As XElement
    Friend Sub New(ByVal e As XElement)
        _e = e
    End Sub
    Private Function D(ByVal name As String) As Double
        Return If(CType(_e.Attribute(name), Double?), 0)
    End Function
    Public ReadOnly Property IsDirectionUp As Boolean
        Get
            Return CStr(_e.Attribute("up")) <> "false"
        End Get
    End Property
    Public ReadOnly Property IsOnBottomFace As Boolean
        Get
            Return CStr(_e.Attribute("bottom")) = "true"
        End Get
    End Property
    ''' <summary>In radians, from the angle attribute in degrees.</summary>
    Public ReadOnly Property Angle As Double
        Get
            Return D("angle") * Math.PI / 180
        End Get
    End Property
    Public ReadOnly Property InnerRadius As Double
        Get
            Return D("innerRadius")
        End Get
    End Property
    Public ReadOnly Property kFactor As Double
        Get
            Return D("kFactor")
        End Get
    End Property
    Public ReadOnly Property Edge As Edge
        Get
            Return New Edge(New Point(D("x1"), D("y1"), 0), New Point(D("x2"), D("y2"), 0))
        End Get
    End Property
End Class

Partial Public Class FlatPunchResult
    Private ReadOnly _e As XElement
    Friend Sub New(ByVal e As XElement)
        _e = e
    End Sub
    Public ReadOnly Property IsDirectionUp As Boolean
        Get
            Return CStr(_e.Attribute("up")) <> "false"
        End Get
    End Property
End Class

''' <summary>A body of a part; a flat pattern's body has a top and a bottom face.</summary>
Partial Public Class SurfaceBody
    Private ReadOnly _flat As FlatPattern
    Friend Sub New(ByVal name As String, ByVal flat As FlatPattern)
        Me.Name = name
        _flat = flat
    End Sub
    Public ReadOnly Property Name As String
    Public ReadOnly Property IsSolid As Boolean = True
    ''' <summary>Top face (z = thickness), bottom face (z = 0) and, per Hole element, a cylinder.</summary>
    Public ReadOnly Property Faces As NamedList(Of Face)
        Get
            Dim list As New List(Of Face)
            If _flat IsNot Nothing Then
                Dim t As Double = _flat.RangeBox.MaxPoint.Z
                list.Add(New Face(_flat, t, Nothing))
                list.Add(New Face(_flat, 0, Nothing))
                For Each h As XElement In _flat.Xml.Elements("Hole")
                    list.Add(New Face(_flat, t, h))
                Next
            End If
            Return New ItemList(Of Face)(list, Function(f) "")
        End Get
    End Property
    Public ReadOnly Property RangeBox As Box
        Get
            Return If(_flat Is Nothing, New Box(New Point(0, 0, 0), New Point(0, 0, 0)), _flat.RangeBox)
        End Get
    End Property
    Public ReadOnly Property DataIO As DataIO
        Get
            Return New DataIO(If(_flat Is Nothing, Nothing, CType(_flat.Document, Document)))
        End Get
    End Property
End Class

Partial Public Class SurfaceBodies
    Inherits ItemList(Of SurfaceBody)
    Friend Sub New(ByVal list As List(Of SurfaceBody))
        MyBase.New(list, Function(b) b.Name)
    End Sub
End Class

''' <summary>A face of the flat: a plane at height z, or the cylinder of a Hole element (diameter, x, y, threaded).</summary>
Partial Public Class Face
    Private ReadOnly _flat As FlatPattern
    Private ReadOnly _z As Double
    Private ReadOnly _hole As XElement
    Friend Sub New(ByVal flat As FlatPattern, ByVal z As Double, ByVal hole As XElement)
        _flat = flat
        _z = z
        _hole = hole
    End Sub
    Private Function D(ByVal name As String) As Double
        Return If(CType(_hole.Attribute(name), Double?), 0)
    End Function
    Public ReadOnly Property SurfaceType As SurfaceTypeEnum
        Get
            Return If(_hole Is Nothing, SurfaceTypeEnum.kPlaneSurface, SurfaceTypeEnum.kCylinderSurface)
        End Get
    End Property
    Public ReadOnly Property Geometry As Object
        Get
            If _hole Is Nothing Then Return New Plane(New Point(0, 0, _z), New UnitVector(0, 0, 1))
            Return New Cylinder(New Point(D("x"), D("y"), 0), D("diameter") / 2)
        End Get
    End Property
    Public ReadOnly Property PointOnFace As Point
        Get
            ' For a hole's face this is still the flat's corner at the top height, not a point on
            ' the cylinder. Inventor returns a point that lies on the face.
            Return New Point(0, 0, _z)
        End Get
    End Property
    Public ReadOnly Property ThreadInfos As NamedList(Of ThreadInfo)
        Get
            Dim l As New List(Of ThreadInfo)
            If _hole IsNot Nothing AndAlso CStr(_hole.Attribute("threaded")) = "true" Then l.Add(New ThreadInfo())
            Return New ItemList(Of ThreadInfo)(l, Function(x) "")
        End Get
    End Property
    ''' <summary>A plane's outer loop is the flat's outline; a hole is one circular edge.</summary>
    Public ReadOnly Property Edges As Edges
        Get
            If _hole IsNot Nothing Then Return New Edges(New List(Of Edge) From {New Edge(New Point(D("x"), D("y"), 0), D("diameter") / 2)})
            Dim l As Double = _flat.Length, w As Double = _flat.Width
            Dim p = {New Point(0, 0, _z), New Point(l, 0, _z), New Point(l, w, _z), New Point(0, w, _z)}
            Return New Edges(Enumerable.Range(0, 4).Select(Function(i) New Edge(p(i), p((i + 1) Mod 4))).ToList())
        End Get
    End Property
    Public ReadOnly Property EdgeLoops As NamedList(Of EdgeLoop)
        Get
            Return New ItemList(Of EdgeLoop)(New List(Of EdgeLoop) From {New EdgeLoop(Edges)}, Function(x) "")
        End Get
    End Property
    Public ReadOnly Property CreatedByFeature As PartFeature
        Get
            ' This is always Nothing, whereas Inventor returns the feature that made the face.
            Return Nothing
        End Get
    End Property
    Public Property Appearance As Asset
    ''' <summary>
    ''' Each Face is a new object on every access, so attribute sets added here are lost. Inventor
    ''' keeps attributes on the entity itself.
    ''' </summary>
    Public ReadOnly Property AttributeSets As New AttributeSets()
End Class

Partial Public Class ThreadInfo
End Class

Partial Public Class FlatBendResults
    Inherits ItemList(Of FlatBendResult)
    Friend Sub New(ByVal list As List(Of FlatBendResult))
        MyBase.New(list, Function(b) "")
    End Sub
End Class

Partial Public Class FlatPunchResults
    Inherits ItemList(Of FlatPunchResult)
    Friend Sub New(ByVal list As List(Of FlatPunchResult))
        MyBase.New(list, Function(b) "")
    End Sub
End Class

Partial Public Class EdgeLoop
    Friend Sub New(ByVal edges As Edges)
        Me.Edges = edges
    End Sub
    Public ReadOnly Property Edges As Edges
    Public ReadOnly Property IsOuterEdgeLoop As Boolean = True
End Class

Partial Public Class Edges
    Inherits ItemList(Of Edge)
    Friend Sub New(ByVal list As List(Of Edge))
        MyBase.New(list, Function(e) "")
    End Sub
End Class

Partial Public Class EdgeCollection
    Inherits ItemList(Of Object)
    Friend Sub New()
        MyBase.New(New List(Of Object), Function(e) "")
    End Sub
    Public Sub Add(ByVal Entity As Object)
        List.Add(Entity)
    End Sub
End Class

''' <summary>A line between two points, or a circle (centre and radius).</summary>
Partial Public Class Edge
    Friend Sub New(ByVal a As Point, ByVal b As Point)
        StartVertex = New Vertex(a)
        StopVertex = New Vertex(b)
        _length = Math.Sqrt((b.X - a.X) ^ 2 + (b.Y - a.Y) ^ 2 + (b.Z - a.Z) ^ 2)
        GeometryType = CurveTypeEnum.kLineSegmentCurve
    End Sub
    Friend Sub New(ByVal centre As Point, ByVal radius As Double)
        StartVertex = New Vertex(centre)
        StopVertex = StartVertex
        _length = 2 * Math.PI * radius
        GeometryType = CurveTypeEnum.kCircleCurve
    End Sub
    Private ReadOnly _length As Double
    Public ReadOnly Property StartVertex As Vertex
    Public ReadOnly Property StopVertex As Vertex
    Public ReadOnly Property GeometryType As CurveTypeEnum
    Public ReadOnly Property Evaluator As CurveEvaluator
        Get
            Return New CurveEvaluator(_length)
        End Get
    End Property
    Public ReadOnly Property AttributeSets As New AttributeSets()
End Class

Partial Public Class Vertex
    Friend Sub New(ByVal p As Point)
        Point = p
    End Sub
    Public ReadOnly Property Point As Point
End Class

''' <summary>Parameter runs 0..1 along the curve; lengths are proportional.</summary>
Partial Public Class CurveEvaluator
    Private ReadOnly _length As Double
    Friend Sub New(ByVal length As Double)
        _length = length
    End Sub
    Public Sub GetParamExtents(ByRef MinParam As Double, ByRef MaxParam As Double)
        MinParam = 0
        MaxParam = 1
    End Sub
    Public Sub GetLengthAtParam(ByVal FromParam As Double, ByVal ToParam As Double, ByRef Length As Double)
        Length = (ToParam - FromParam) * _length
    End Sub
End Class

Partial Public Class Point
    Public Sub New(ByVal x As Double, ByVal y As Double, ByVal z As Double)
        Me.X = x
        Me.Y = y
        Me.Z = z
    End Sub
    Public Property X As Double
    Public Property Y As Double
    Public Property Z As Double
End Class

Partial Public Class Point2d
    Public Sub New(ByVal x As Double, ByVal y As Double)
        Me.X = x
        Me.Y = y
    End Sub
    Public Property X As Double
    Public Property Y As Double
End Class

Partial Public Class Box
    Public Sub New(ByVal minPoint As Point, ByVal maxPoint As Point)
        Me.MinPoint = minPoint
        Me.MaxPoint = maxPoint
    End Sub
    Public ReadOnly Property MinPoint As Point
    Public ReadOnly Property MaxPoint As Point
End Class

Partial Public Class Box2d
    Public Sub New(ByVal minPoint As Point2d, ByVal maxPoint As Point2d)
        Me.MinPoint = minPoint
        Me.MaxPoint = maxPoint
    End Sub
    Public ReadOnly Property MinPoint As Point2d
    Public ReadOnly Property MaxPoint As Point2d
End Class

Partial Public Class UnitVector
    Public Sub New(ByVal x As Double, ByVal y As Double, ByVal z As Double)
        Me.X = x
        Me.Y = y
        Me.Z = z
    End Sub
    Public ReadOnly Property X As Double
    Public ReadOnly Property Y As Double
    Public ReadOnly Property Z As Double
    ''' <summary>True when the cross product is (near) zero.</summary>
    Public Function IsParallelTo(ByVal Vector As UnitVector, Optional ByVal Tolerance As Double = 0.000001) As Boolean
        Dim cx = Y * Vector.Z - Z * Vector.Y, cy = Z * Vector.X - X * Vector.Z, cz = X * Vector.Y - Y * Vector.X
        Return Math.Abs(cx) + Math.Abs(cy) + Math.Abs(cz) <= Tolerance
    End Function
End Class

Partial Public Class Vector
    Public Sub New(ByVal x As Double, ByVal y As Double, ByVal z As Double)
        Me.X = x
        Me.Y = y
        Me.Z = z
    End Sub
    Public Property X As Double
    Public Property Y As Double
    Public Property Z As Double
End Class

''' <summary>A 4x4 matrix, row by row.</summary>
Partial Public Class Matrix
    Private ReadOnly _m As Double() = {1, 0, 0, 0, 0, 1, 0, 0, 0, 0, 1, 0, 0, 0, 0, 1}
    Public Sub GetMatrixData(ByRef MatrixData As Double())
        MatrixData = CType(_m.Clone(), Double())
    End Sub
    Public Sub PutMatrixData(ByRef MatrixData As Double())
        Array.Copy(MatrixData, _m, 16)
    End Sub
    ''' <summary>
    ''' ResetRotation is ignored and the rotation part is never touched. Inventor resets it to
    ''' identity when the flag is True.
    ''' </summary>
    Public Sub SetTranslation(ByVal Translation As Vector, Optional ByVal ResetRotation As Boolean = False)
        _m(3) = Translation.X
        _m(7) = Translation.Y
        _m(11) = Translation.Z
    End Sub
End Class

Partial Public Class Plane
    Friend Sub New(ByVal root As Point, ByVal normal As UnitVector)
        RootPoint = root
        Me.Normal = normal
    End Sub
    Public ReadOnly Property RootPoint As Point
    Public ReadOnly Property Normal As UnitVector
End Class

Partial Public Class Cylinder
    Friend Sub New(ByVal basePoint As Point, ByVal radius As Double)
        Me.BasePoint = basePoint
        Me.Radius = radius
    End Sub
    Public ReadOnly Property BasePoint As Point
    Public ReadOnly Property Radius As Double
End Class

Partial Public Class Cone
    Public ReadOnly Property BasePoint As Point
    Public ReadOnly Property Radius As Double
End Class

Partial Public Class PlanarSketches
    Public Function Add(ByVal PlanarEntity As Object, Optional ByVal UseFaceEdges As Boolean = False) As PlanarSketch
        ' The entity and UseFaceEdges are ignored, and the new sketch is not kept in any
        ' collection, unlike Inventor.
        Return New PlanarSketch()
    End Function
End Class

''' <summary>A sketch that keeps what is added to it; the stand-in makes no features of it.</summary>
Partial Public Class PlanarSketch
    Public Property Name As String = "Sketch1"
    Public ReadOnly Property SketchCircles As New SketchCircles()
    Public ReadOnly Property Profiles As New Profiles()
    Public Function AddByProjectingEntity(ByVal Entity As Object) As Object
        Dim e As Edge = CType(Entity, Edge)
        ' A circular edge has the same start and stop vertex, its centre, so it projects as a
        ' zero-length line rather than a circle as in Inventor.
        Return New SketchLine(New Point2d(e.StartVertex.Point.X, e.StartVertex.Point.Y), New Point2d(e.StopVertex.Point.X, e.StopVertex.Point.Y))
    End Function
    Public Sub Edit()
    End Sub
    Public Sub ExitEdit()
    End Sub
End Class

Partial Public Class SketchLine
    Friend Sub New(ByVal a As Point2d, ByVal b As Point2d)
        Geometry = New LineSegment2d(a, b)
    End Sub
    Public ReadOnly Property Geometry As LineSegment2d
End Class

Partial Public Class LineSegment2d
    Friend Sub New(ByVal a As Point2d, ByVal b As Point2d)
        StartPoint = a
        EndPoint = b
    End Sub
    Public ReadOnly Property StartPoint As Point2d
    Public ReadOnly Property EndPoint As Point2d
End Class

Partial Public Class SketchCircles
    Public Function AddByCenterRadius(ByVal CenterPoint As Object, ByVal Radius As Double) As Object
        ' The result is a bare Object rather than a sketch circle, and nothing is added to the
        ' sketch.
        Return New Object()
    End Function
End Class

Partial Public Class Profiles
    Public Function AddForSolid(Optional ByVal Combine As Boolean = True) As Profile
        ' The profile is empty and Combine is ignored, so no closed loops are found as Inventor
        ' would find them.
        Return New Profile()
    End Function
End Class

Partial Public Class Profile
End Class

''' <summary>WriteDataToFile writes a small text file with the document's name and the format asked for.</summary>
Partial Public Class DataIO
    Private ReadOnly _doc As Document
    Friend Sub New(ByVal doc As Document)
        _doc = doc
    End Sub
    Public Sub WriteDataToFile(ByVal Format As String, ByVal FileName As String)
        Dim path As String = Document.NormalPath(FileName)
        Dim dir As String = IO.Path.GetDirectoryName(path)
        If dir <> "" Then IO.Directory.CreateDirectory(dir)
        If Format.StartsWith("FLAT PATTERN D") Then ModelExport.WriteFlatPattern(_doc, Format, path) : Return
        If Format = "ACIS SAT" AndAlso _doc IsNot Nothing Then ModelExport.WriteSatBody(_doc, path) : Return
        ' A format with no exporter above gets a two-line text file holding the format before any
        ' "|" and the document name, not data in that format. For example, "STEP|x" writes "STEP"
        ' and then the name.
        IO.File.WriteAllText(path, Format.Split("|"c)(0) & vbLf & If(_doc Is Nothing, "", _doc.DisplayName) & vbLf)
    End Sub
End Class

''' <summary>Named attribute sets on an object, kept in memory.</summary>
Partial Public Class AttributeSets
    Inherits ItemList(Of AttributeSet)
    Friend Sub New()
        MyBase.New(New List(Of AttributeSet), Function(s) s.Name)
    End Sub
    Public Function NameIsUsed(ByVal AttributeSetName As String) As Boolean
        Return List.Any(Function(s) s.Name = AttributeSetName)
    End Function
    Public Function Add(ByVal AttributeSetName As String, Optional ByVal CopyWithOwner As Boolean = False) As AttributeSet
        ' A name already in use is added again as a second set, and CopyWithOwner is ignored.
        ' Inventor rejects a duplicate set name.
        Dim s As New AttributeSet(AttributeSetName)
        List.Add(s)
        Return s
    End Function
End Class

Partial Public Class AttributeSet
    Inherits ItemList(Of [Attribute])
    Friend Sub New(ByVal name As String)
        MyBase.New(New List(Of [Attribute]), Function(a) a.Name)
        Me.Name = name
    End Sub
    Public ReadOnly Property Name As String
    Public Function NameIsUsed(ByVal AttributeName As String) As Boolean
        Return List.Any(Function(a) a.Name = AttributeName)
    End Function
    Public Function Add(ByVal AttributeName As String, ByVal ValueType As ValueTypeEnum, ByVal Value As Object) As [Attribute]
        ' ValueType is ignored, so the value is stored as given, without the typing Inventor
        ' applies.
        Dim a As New [Attribute](AttributeName, Value)
        List.Add(a)
        Return a
    End Function
    Public Sub AddAttributes(ByVal AttributeNames As Object, ByVal ValueTypes As Object, ByVal Values As Object, Optional ByVal ReplaceExisting As Boolean = False)
        For i As Integer = 0 To CType(AttributeNames, Array).Length - 1
            Dim n As String = CStr(CType(AttributeNames, Array).GetValue(i))
            If ReplaceExisting Then List.RemoveAll(Function(a) a.Name = n)
            List.Add(New [Attribute](n, CType(Values, Array).GetValue(i)))
        Next
    End Sub
    Public Sub Delete()
        ' This empties the set's attributes, but the set stays in its AttributeSets. Inventor
        ' removes the whole set.
        List.Clear()
    End Sub
End Class

Partial Public Class [Attribute]
    Friend Sub New(ByVal name As String, ByVal value As Object)
        Me.Name = name
        Me.Value = value
    End Sub
    Public ReadOnly Property Name As String
    Public Property Value As Object
End Class

Public Enum UnfoldMethodTypeEnum
    kLinearUnfoldMethod = 28673
    kBendTableUnfoldMethod = 28674
    kCustomEquationUnfoldMethod = 28675
End Enum

Public Enum StyleLocationEnum
    kLibraryStyleLocation = 51201
    kLocalStyleLocation = 51202
    kBothStyleLocation = 51203
End Enum

Public Enum BendAngleTypeEnum
    kBendAngle = 78849
    kExteriorBendAngle = 78850
End Enum

Public Enum SurfaceTypeEnum
    kPlaneSurface = 5890
    kCylinderSurface = 5891
    kConeSurface = 5892
End Enum

Public Enum CurveTypeEnum
    kLineSegmentCurve = 5379
    kCircleCurve = 5380
End Enum

Public Enum FlatPatternEdgeTypeEnum
    kBendUpFlatPatternEdge = 64001
    kBendDownFlatPatternEdge = 64002
    kOuterProfileFlatPatternEdge = 64004
End Enum

Public Enum ValueTypeEnum
    kIntegerType = 14593
    kDoubleType = 14594
    kStringType = 14595
    kByteArrayType = 14596
End Enum

''' <summary>A NamedList filled from a list at once.</summary>
Public Class ItemList(Of T)
    Inherits NamedList(Of T)
    Friend Sub New(ByVal items As IEnumerable(Of T), ByVal nameSelector As Func(Of T, String))
        MyBase.New(nameSelector)
        List.AddRange(items)
    End Sub
End Class
