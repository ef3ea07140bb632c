' Stand-in for Autodesk Inventor's API: drawing views, parts lists, notes and dimensions. A view is
' a View element of its sheet (README.md beside this file) naming the model it shows; nothing is
' drawn. Parts lists, bend notes and dimensions added are written as elements of the sheet.

Partial Public Class Sheet
    Public ReadOnly Property DrawingViews As DrawingViews
        Get
            Return New DrawingViews(Me)
        End Get
    End Property
    Private Function D(ByVal name As String, ByVal def As Double) As Double
        Return If(CType(Xml.Attribute(name), Double?), def)
    End Function
    ''' <summary>In cm; A3 landscape unless the sheet says otherwise.</summary>
    Public ReadOnly Property Width As Double
        Get
            Return D("width", 42)
        End Get
    End Property
    Public ReadOnly Property Height As Double
        Get
            Return D("height", 29.7)
        End Get
    End Property
    Public ReadOnly Property Border As Border
        Get
            ' The border is always returned here, 1 cm inside the sheet edge, unlike Inventor,
            ' which gives Nothing for a sheet without a border.
            Return New Border(New Box2d(New Point2d(1, 1), New Point2d(Width - 1, Height - 1)))
        End Get
    End Property
    ''' <summary>A title block in the lower right corner when the sheet has titleBlock="true".</summary>
    Public ReadOnly Property TitleBlock As TitleBlock
        Get
            If CStr(Xml.Attribute("titleBlock")) <> "true" Then Return Nothing
            Return New TitleBlock(New Box2d(New Point2d(Width - 19, 1), New Point2d(Width - 1, 6)))
        End Get
    End Property
    Public ReadOnly Property PartsLists As PartsLists
        Get
            Return New PartsLists(Me)
        End Get
    End Property
    Public ReadOnly Property DrawingNotes As DrawingNotes
        Get
            Return New DrawingNotes(Me)
        End Get
    End Property
    Public ReadOnly Property DrawingDimensions As DrawingDimensions
        Get
            Return New DrawingDimensions(Me)
        End Get
    End Property
    Friend ReadOnly Property Document As DrawingDocument
        Get
            Return Parent
        End Get
    End Property
    ''' <summary>
    ''' Geometry must be a DrawingCurve here; any other geometry Inventor accepts for an intent
    ''' throws an InvalidCastException in this stub.
    ''' </summary>
    Public Function CreateGeometryIntent(ByVal Geometry As Object, Optional ByVal Intent As Object = Nothing) As GeometryIntent
        Return New GeometryIntent(CType(Geometry, DrawingCurve), Intent)
    End Function
    ''' <summary>
    ''' Empty in this stub: nothing is recomputed, unlike Inventor, which brings the sheet's views
    ''' up to date.
    ''' </summary>
    Public Sub Update()
    End Sub
End Class

Partial Public Class Border
    Friend Sub New(ByVal box As Box2d)
        RangeBox = box
    End Sub
    Public ReadOnly Property RangeBox As Box2d
End Class

Partial Public Class TitleBlock
    Friend Sub New(ByVal box As Box2d)
        RangeBox = box
    End Sub
    Public ReadOnly Property RangeBox As Box2d
End Class

Partial Public Class DrawingViews
    Implements IEnumerable
    Private ReadOnly _sheet As Sheet
    Friend Sub New(ByVal sheet As Sheet)
        _sheet = sheet
    End Sub
    Private Function All() As List(Of DrawingView)
        Return _sheet.Xml.Elements("View").Select(Function(e) New DrawingView(_sheet, e)).ToList()
    End Function
    Public ReadOnly Property Count As Integer
        Get
            Return All().Count
        End Get
    End Property
    Default Public ReadOnly Property Item(ByVal Index As Object) As DrawingView
        Get
            If TypeOf Index Is String Then Return All().First(Function(v) v.Name = CStr(Index))
            Return All()(CInt(Index) - 1)
        End Get
    End Property
    Private Function Add(ByVal file As String, ByVal p As Point2d, ByVal scale As Double, ByVal kind As String) As DrawingView
        Dim e As New XElement("View", New XAttribute("name", "VIEW" & (Count + 1)), New XAttribute("file", file), New XAttribute("kind", kind),
                              New XAttribute("x", p.X), New XAttribute("y", p.Y), New XAttribute("scale", scale))
        _sheet.Xml.Add(e)
        _sheet.Document.Dirty = True
        Return New DrawingView(_sheet, e)
    End Function
    Public Function AddBaseView(ByVal Model As Object, ByVal Position As Point2d, ByVal Scale As Double, ByVal ViewOrientation As ViewOrientationTypeEnum, ByVal ViewStyle As DrawingViewStyleEnum,
                                Optional ByVal ModelViewName As String = "", Optional ByVal ArbitraryCamera As Object = Nothing, Optional ByVal AdditionalOptions As Object = Nothing) As DrawingView
        ' ViewStyle, ModelViewName, ArbitraryCamera and AdditionalOptions are ignored in this
        ' stub, unlike Inventor. Only the model's path, the position, the scale and the
        ' orientation's enum name are stored.
        Return Add(CType(Model, _Document).FullFileName, Position, Scale, ViewOrientation.ToString())
    End Function
    Public Function AddProjectedView(ByVal ParentView As DrawingView, ByVal Position As Point2d, ByVal ViewStyle As DrawingViewStyleEnum, Optional ByVal Scale As Object = Nothing) As DrawingView
        ' The Scale and ViewStyle arguments are ignored in this stub, unlike Inventor: the
        ' projected view always takes its parent's file and scale.
        Return Add(CStr(ParentView.Xml.Attribute("file")), Position, ParentView.Scale, "Projected")
    End Function
    Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
        Return All().GetEnumerator()
    End Function
End Class

''' <summary>A View element: name, file, scale, x, y (centre, cm). Its size is the model's flat pattern (or 10 by 10 cm) at scale.</summary>
Partial Public Class DrawingView
    Private ReadOnly _sheet As Sheet
    Friend ReadOnly Xml As XElement
    Friend Sub New(ByVal sheet As Sheet, ByVal e As XElement)
        _sheet = sheet
        Xml = e
    End Sub
    Private Sub Put(ByVal name As String, ByVal v As Object)
        Xml.SetAttributeValue(name, v)
        _sheet.Document.Dirty = True
    End Sub
    Public Property Name As String
        Get
            Return CStr(Xml.Attribute("name"))
        End Get
        Set(ByVal value As String)
            Put("name", value)
        End Set
    End Property
    Public Property Scale As Double
        Get
            Return If(CType(Xml.Attribute("scale"), Double?), 1)
        End Get
        Set(ByVal value As Double)
            Put("scale", value)
        End Set
    End Property
    Public Property ScaleString As String
        Get
            Return Scale.ToString(Globalization.CultureInfo.InvariantCulture)
        End Get
        Set(ByVal value As String)
            Dim p As String() = value.Split(":"c, "/"c)
            Scale = If(p.Length = 2, Val(p(0)) / Val(p(1)), Val(value))
        End Set
    End Property
    ''' <summary>
    ''' Only held in memory in this stub: it is not written to the View element and changes nothing
    ''' drawn, unlike Inventor.
    ''' </summary>
    Public Property DisplayTangentEdges As Boolean
    Friend ReadOnly Property Model As Document
        Get
            Dim f As String = _sheet.Document.Resolve(CStr(Xml.Attribute("file")))
            If Not IO.File.Exists(f) Then Return Nothing
            Return _sheet.Document.Host.Documents.Open(f, False)
        End Get
    End Property
    Private Function Flat() As FlatPattern
        Dim p As PartDocument = TryCast(Model, PartDocument)
        Dim sm As SheetMetalComponentDefinition = If(p Is Nothing, Nothing, TryCast(p.ComponentDefinition, SheetMetalComponentDefinition))
        Return If(sm Is Nothing, Nothing, sm.FlatPattern)
    End Function
    Public ReadOnly Property Width As Double
        Get
            Dim f As FlatPattern = Flat()
            Return If(f Is Nothing, 10, f.Length) * Scale
        End Get
    End Property
    Public ReadOnly Property Height As Double
        Get
            Dim f As FlatPattern = Flat()
            Return If(f Is Nothing, 10, f.Width) * Scale
        End Get
    End Property
    Public Property Position As Point2d
        Get
            Return New Point2d(If(CType(Xml.Attribute("x"), Double?), 0), If(CType(Xml.Attribute("y"), Double?), 0))
        End Get
        Set(ByVal value As Point2d)
            Put("x", value.X)
            Put("y", value.Y)
        End Set
    End Property
    Public WriteOnly Property Center As Point2d
        Set(ByVal value As Point2d)
            Position = value
        End Set
    End Property
    Public ReadOnly Property ReferencedDocumentDescriptor As DocumentDescriptor
        Get
            Return New DocumentDescriptor(_sheet.Document.Resolve(CStr(Xml.Attribute("file"))), Model)
        End Get
    End Property
    ''' <summary>The flat pattern's outline edges and hole circles, placed on the sheet.</summary>
    Public ReadOnly Property DrawingCurves(Optional ByVal ModelObject As Object = Nothing) As ItemList(Of DrawingCurve)
        Get
            ' ModelObject is ignored in this stub, unlike Inventor, which returns only the curves
            ' of that model object.
            Dim list As New List(Of DrawingCurve)
            Dim f As FlatPattern = Flat()
            If f IsNot Nothing Then
                Dim origin As New Point2d(Position.X - Width / 2, Position.Y - Height / 2)
                For Each face As Face In f.Body.Faces
                    If face.SurfaceType = SurfaceTypeEnum.kPlaneSurface AndAlso list.Count > 0 Then Continue For
                    For Each e As Edge In face.Edges
                        list.Add(New DrawingCurve(e, origin, Scale))
                    Next
                Next
            End If
            Return New ItemList(Of DrawingCurve)(list, Function(c) "")
        End Get
    End Property
End Class

''' <summary>A model edge as drawn: a line (type 5250) or a circle (5252).</summary>
Partial Public Class DrawingCurve
    Friend ReadOnly StartPoint As Point2d
    Friend ReadOnly EndPoint As Point2d
    Friend ReadOnly Radius As Double
    Friend Sub New(ByVal e As Edge, ByVal origin As Point2d, ByVal scale As Double)
        StartPoint = New Point2d(origin.X + e.StartVertex.Point.X * scale, origin.Y + e.StartVertex.Point.Y * scale)
        EndPoint = New Point2d(origin.X + e.StopVertex.Point.X * scale, origin.Y + e.StopVertex.Point.Y * scale)
        If e.GeometryType = CurveTypeEnum.kCircleCurve Then
            Dim l As Double
            e.Evaluator.GetLengthAtParam(0, 1, l)
            Radius = l / (2 * Math.PI) * scale
        End If
    End Sub
    Public ReadOnly Property ProjectedCurveType As Integer
        Get
            ' Any edge that is not a full circle gives the line type here, arcs included, unlike
            ' Inventor, which reports arcs and other curve types as such.
            Return If(Radius > 0, 5252, 5250)
        End Get
    End Property
    Public ReadOnly Property EdgeType As Integer = 82689
    Public ReadOnly Property Evaluator2D As Curve2dEvaluator
        Get
            Return New Curve2dEvaluator(Me)
        End Get
    End Property
End Class

Partial Public Class Curve2dEvaluator
    Private ReadOnly _c As DrawingCurve
    Friend Sub New(ByVal c As DrawingCurve)
        _c = c
    End Sub
    ''' <summary>For a line, the parameter (0..1) of the point's projection and how far off it is.</summary>
    Public Sub GetParamAtPoint(ByRef Points As Double(), ByRef GuessParams As Double(), ByRef MaximumDeviations As Double(), ByRef Params As Double(), ByRef SolutionNatures As SolutionNatureEnum())
        ' Unlike Inventor, only the first point (Points(0), Points(1)) is solved here, and every
        ' curve is treated as the straight segment from StartPoint to EndPoint. GuessParams is
        ' ignored, and the result is always reported as a unique solution. A zero-length curve
        ' gives parameter 0.
        Dim dx = _c.EndPoint.X - _c.StartPoint.X, dy = _c.EndPoint.Y - _c.StartPoint.Y
        Dim l2 = dx * dx + dy * dy
        Dim t = If(l2 = 0, 0, ((Points(0) - _c.StartPoint.X) * dx + (Points(1) - _c.StartPoint.Y) * dy) / l2)
        Params = {t}
        MaximumDeviations = {Math.Sqrt((_c.StartPoint.X + t * dx - Points(0)) ^ 2 + (_c.StartPoint.Y + t * dy - Points(1)) ^ 2)}
        SolutionNatures = {SolutionNatureEnum.kUniqueSolution}
    End Sub
End Class

''' <summary>The point of a curve that an intent names.</summary>
Partial Public Class GeometryIntent
    Friend Sub New(ByVal c As DrawingCurve, ByVal intent As Object)
        Geometry = c
        Select Case CType(If(intent, PointIntentEnum.kStartPointIntent), PointIntentEnum)
            Case PointIntentEnum.kEndPointIntent : PointOnSheet = c.EndPoint
            Case PointIntentEnum.kCircularTopPointIntent : PointOnSheet = If(c.Radius > 0, New Point2d(c.StartPoint.X, c.StartPoint.Y + c.Radius), Nothing)
            Case PointIntentEnum.kCircularBottomPointIntent : PointOnSheet = If(c.Radius > 0, New Point2d(c.StartPoint.X, c.StartPoint.Y - c.Radius), Nothing)
            Case PointIntentEnum.kCircularLeftPointIntent : PointOnSheet = If(c.Radius > 0, New Point2d(c.StartPoint.X - c.Radius, c.StartPoint.Y), Nothing)
            Case PointIntentEnum.kCircularRightPointIntent : PointOnSheet = If(c.Radius > 0, New Point2d(c.StartPoint.X + c.Radius, c.StartPoint.Y), Nothing)
            Case Else : PointOnSheet = c.StartPoint
        End Select
    End Sub
    Public ReadOnly Property Geometry As Object
    Public ReadOnly Property PointOnSheet As Point2d
End Class

''' <summary>A PartsList element of the sheet.</summary>
Partial Public Class PartsLists
    Private ReadOnly _sheet As Sheet
    Friend Sub New(ByVal sheet As Sheet)
        _sheet = sheet
    End Sub
    Public Function Add(ByVal ViewOrModel As Object, ByVal PlacementPoint As Point2d, Optional ByVal Level As PartsListLevelEnum = PartsListLevelEnum.kStructured,
                        Optional ByVal NumberingScheme As Object = Nothing, Optional ByVal NumberOfSections As Integer = 1, Optional ByVal WrapLeft As Boolean = True) As PartsList
        ' ViewOrModel, NumberingScheme, NumberOfSections and WrapLeft are ignored in this stub,
        ' unlike Inventor. Only the placement point and the level's enum name are stored.
        Dim e As New XElement("PartsList", New XAttribute("x", PlacementPoint.X), New XAttribute("y", PlacementPoint.Y), New XAttribute("level", Level.ToString()))
        _sheet.Xml.Add(e)
        _sheet.Document.Dirty = True
        Return New PartsList(e)
    End Function
End Class

''' <summary>A parts list is 18 cm wide and 5 cm high; Position is its top right corner.</summary>
Partial Public Class PartsList
    Private ReadOnly _e As XElement
    Friend Sub New(ByVal e As XElement)
        _e = e
    End Sub
    Public Property Position As Point2d
        Get
            Return New Point2d(CDbl(_e.Attribute("x")), CDbl(_e.Attribute("y")))
        End Get
        Set(ByVal value As Point2d)
            _e.SetAttributeValue("x", value.X)
            _e.SetAttributeValue("y", value.Y)
        End Set
    End Property
    Public ReadOnly Property RangeBox As Box2d
        Get
            Return New Box2d(New Point2d(Position.X - 18, Position.Y - 5), Position)
        End Get
    End Property
    Public Property Style As Object
        Get
            Return CStr(_e.Attribute("style"))
        End Get
        Set(ByVal value As Object)
            _e.SetAttributeValue("style", CStr(value))
        End Set
    End Property
End Class

Partial Public Class DrawingNotes
    Friend Sub New(ByVal sheet As Sheet)
        BendNotes = New SheetItems(sheet, "BendNote")
    End Sub
    Public ReadOnly Property BendNotes As SheetItems
End Class

Partial Public Class DrawingDimensions
    Friend Sub New(ByVal sheet As Sheet)
        GeneralDimensions = New SheetItems(sheet, "Dimension")
    End Sub
    Public ReadOnly Property GeneralDimensions As SheetItems
End Class

''' <summary>Notes and dimensions: each Add writes an element of the sheet.</summary>
Partial Public Class SheetItems
    Private ReadOnly _sheet As Sheet
    Private ReadOnly _kind As String
    Friend Sub New(ByVal sheet As Sheet, ByVal kind As String)
        _sheet = sheet
        _kind = kind
    End Sub
    Public Function Add(ByVal Curve As Object) As Object
        ' The Curve argument is ignored, and the document is not marked dirty. Nothing is returned
        ' here, unlike Inventor, which returns the new note.
        _sheet.Xml.Add(New XElement(_kind))
        Return Nothing
    End Function
    Public Function AddLinear(ByVal TextOrigin As Point2d, ByVal IntentOne As GeometryIntent, Optional ByVal IntentTwo As Object = Nothing, Optional ByVal DimensionType As DimensionTypeEnum = DimensionTypeEnum.kAlignedDimensionType) As Object
        Dim two As GeometryIntent = TryCast(IntentTwo, GeometryIntent)
        ' An aligned dimension is measured along X here, unlike Inventor, which measures the true
        ' distance. Points (0,0) and (3,4) give 3 here, not 5. Without a second intent the value
        ' is 0, and Nothing is returned instead of the new dimension.
        Dim v As Double = If(two Is Nothing, 0, If(DimensionType = DimensionTypeEnum.kVerticalDimensionType, Math.Abs(two.PointOnSheet.Y - IntentOne.PointOnSheet.Y), Math.Abs(two.PointOnSheet.X - IntentOne.PointOnSheet.X)))
        _sheet.Xml.Add(New XElement(_kind, New XAttribute("type", DimensionType.ToString()), New XAttribute("value", v)))
        _sheet.Document.Dirty = True
        Return Nothing
    End Function
End Class

Partial Public Class DrawingDocument
    Public ReadOnly Property StylesManager As New DrawingStylesManager()
End Class

Partial Public Class DrawingStylesManager
    Public ReadOnly Property PartsListStyles As New AssetLikeStyles()
End Class

''' <summary>Any style name is there: the stand-in keeps no style library.</summary>
Partial Public Class AssetLikeStyles
    Default Public ReadOnly Property Item(ByVal Index As Object) As Object
        Get
            Return CStr(Index)
        End Get
    End Property
End Class

Public Enum ViewOrientationTypeEnum
    kDefaultViewOrientation = 10753
    kFrontViewOrientation = 10764
    kIsoTopRightViewOrientation = 10759
End Enum

Public Enum DrawingViewStyleEnum
    kHiddenLineDrawingViewStyle = 32257
    kHiddenLineRemovedDrawingViewStyle = 32258
    kShadedDrawingViewStyle = 32259
End Enum

Public Enum PartsListLevelEnum
    kStructured = 46593
    kStructuredAllLevels = 46594
    kPartsOnly = 46595
End Enum

Public Enum PointIntentEnum
    kStartPointIntent = 38657
    kEndPointIntent = 38658
    kCircularTopPointIntent = 38665
    kCircularBottomPointIntent = 38666
    kCircularLeftPointIntent = 38667
    kCircularRightPointIntent = 38668
End Enum

Public Enum DimensionTypeEnum
    kAlignedDimensionType = 60161
    kHorizontalDimensionType = 60162
    kVerticalDimensionType = 60163
End Enum

Public Enum SolutionNatureEnum
    kUniqueSolution = 44033
    kNoSolution = 44034
End Enum
