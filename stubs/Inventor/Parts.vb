' Stand-in for Autodesk Inventor's API: parts. A part's data is read from elements of its XML
' (README.md beside this file): Material, Appearance, Parameter, Feature, Body, Attribute. Not a
' modeller: nothing is computed from geometry.

Partial Public Class PartDocument
    Public ReadOnly Property ComponentDefinition As PartComponentDefinition
        Get
            If _def Is Nothing Then
                If CStr(Xml.Attribute("subType")) = "SheetMetal" Then _def = New SheetMetalComponentDefinition(Me) Else _def = New PartComponentDefinition(Me)
            End If
            Return _def
        End Get
    End Property
    Private _def As PartComponentDefinition

    Public ReadOnly Property ComponentDefinitions As NamedList(Of PartComponentDefinition)
        Get
            Return New ItemList(Of PartComponentDefinition)(New List(Of PartComponentDefinition) From {ComponentDefinition}, Function(d) "")
        End Get
    End Property

    ''' <summary>The Material element's name; setting an Asset writes its name there.</summary>
    Public Property ActiveMaterial As Asset
        Get
            Return New Asset(If(CStr(Xml.Element("Material")?.Attribute("name")), "Default"))
        End Get
        Set(ByVal value As Asset)
            Xml.SetElementValue("Material", "")
            Xml.Element("Material").SetAttributeValue("name", value.DisplayName)
            Dirty = True
        End Set
    End Property

    Public ReadOnly Property Assets As AssetsEnumerator
        Get
            Return New AssetsEnumerator()
        End Get
    End Property

    Public Overloads Property SubType As String
        Get
            Return DocumentSubType.DocumentSubTypeID
        End Get
        Set(ByVal value As String)
            Xml.SetAttributeValue("subType", If(value = "{9C464203-9BAE-11D3-8BAD-0060B0CE6BB4}", "SheetMetal", value))
            _def = Nothing
            Dirty = True
        End Set
    End Property
End Class

Partial Public Class _Document
    ''' <summary>The Appearance element's name, else the material's.</summary>
    Public Property ActiveAppearance As Asset
        Get
            Return New Asset(If(CStr(Xml.Element("Appearance")?.Attribute("name")), If(CStr(Xml.Element("Material")?.Attribute("name")), "Default")))
        End Get
        Set(ByVal value As Asset)
            Xml.SetElementValue("Appearance", "")
            Xml.Element("Appearance").SetAttributeValue("name", value.DisplayName)
            Dirty = True
        End Set
    End Property

    Public ReadOnly Property AppearanceAssets As AssetsEnumerator
        Get
            Return New AssetsEnumerator()
        End Get
    End Property

End Class

''' <summary>A material or appearance, known by its name.</summary>
Partial Public Class Asset
    Public Sub New(ByVal name As String)
        DisplayName = name
        Me.Name = name
    End Sub
    Public ReadOnly Property DisplayName As String
    Public ReadOnly Property Name As String
    ''' <summary>
    ''' The destination and ReplaceExisting are ignored and the same object comes back, so nothing
    ''' is copied into a document or library and any change to the result touches the original;
    ''' Inventor's CopyTo makes a copy of the asset there.
    ''' </summary>
    Public Function CopyTo(ByVal Destination As Object, Optional ByVal ReplaceExisting As Boolean = False) As Asset
        Return Me
    End Function
End Class

''' <summary>Every asset name is there: the stand-in has no library to look it up in.</summary>
Partial Public Class AssetsEnumerator
    Default Public ReadOnly Property Item(ByVal Index As Object) As Asset
        Get
            Return New Asset(CStr(Index))
        End Get
    End Property
End Class

Partial Public Class AssetLibrary
    Public Sub New(ByVal name As String)
        DisplayName = name
    End Sub
    Public ReadOnly Property DisplayName As String
    Public ReadOnly Property MaterialAssets As New AssetsEnumerator()
    Public ReadOnly Property AppearanceAssets As New AssetsEnumerator()
End Class

Partial Public Class AssetLibraries
    Default Public ReadOnly Property Item(ByVal Index As Object) As AssetLibrary
        Get
            Return New AssetLibrary(CStr(Index))
        End Get
    End Property
    ''' <summary>
    ''' The file is never read; the library is named after the file name without its extension, and
    ''' it gives an asset for any name asked of it.
    ''' </summary>
    Public Function Open(ByVal FullFileName As String) As AssetLibrary
        Return New AssetLibrary(IO.Path.GetFileNameWithoutExtension(FullFileName))
    End Function
End Class

''' <summary>What part, sheet-metal and assembly definitions share.</summary>
Partial Public Class ComponentDefinition
    Protected ReadOnly Doc As Document

    Friend Sub New(ByVal doc As Document)
        Me.Doc = doc
    End Sub

    Public ReadOnly Property Document As Object
        Get
            Return Doc
        End Get
    End Property

    Public ReadOnly Property Parameters As Parameters
        Get
            Return New Parameters(Doc)
        End Get
    End Property

    ''' <summary>From the root's bom attribute: Normal, Phantom, Reference, Purchased or Inseparable.</summary>
    Public Property BOMStructure As BOMStructureEnum
        Get
            Return BomOf(Doc.Xml)
        End Get
        Set(ByVal value As BOMStructureEnum)
            Doc.Xml.SetAttributeValue("bom", value.ToString().Substring(1).Replace("BOMStructure", ""))
            Doc.Dirty = True
        End Set
    End Property

    Friend Shared Function BomOf(ByVal e As XElement) As BOMStructureEnum
        Dim v As BOMStructureEnum
        If [Enum].TryParse("k" & CStr(e.Attribute("bom")) & "BOMStructure", v) Then Return v
        Return BOMStructureEnum.kDefaultBOMStructure
    End Function

    Public ReadOnly Property MassProperties As MassProperties
        Get
            Return New MassProperties(Doc)
        End Get
    End Property

    Public ReadOnly Property RepresentationsManager As New RepresentationsManager()
End Class

Partial Public Class MassProperties
    Private ReadOnly _doc As Document
    Friend Sub New(ByVal doc As Document)
        _doc = doc
    End Sub
    ''' <summary>The root's mass attribute, in kg.</summary>
    Public ReadOnly Property Mass As Double
        Get
            Return If(CType(_doc.Xml.Attribute("mass"), Double?), 0)
        End Get
    End Property
End Class

Partial Public Class RepresentationsManager
    Public ReadOnly Property DesignViewRepresentations As New DesignViewRepresentations()
    Public ReadOnly Property ActiveDesignViewRepresentation As DesignViewRepresentation
        Get
            Return DesignViewRepresentations.Item("Master")
        End Get
    End Property
End Class

Partial Public Class DesignViewRepresentations
    ''' <summary>
    ''' Any name, including one that does not exist, gives a new representation of that name;
    ''' Inventor raises an error for a design view that is not there.
    ''' </summary>
    Default Public ReadOnly Property Item(ByVal Index As Object) As DesignViewRepresentation
        Get
            Return New DesignViewRepresentation(CStr(Index))
        End Get
    End Property
End Class

Partial Public Class DesignViewRepresentation
    Friend Sub New(ByVal name As String)
        Me.Name = name
    End Sub
    Public ReadOnly Property Name As String
    ''' <summary>
    ''' The body is empty, so activating a design view changes nothing in this stub, while Inventor
    ''' switches the document's active design view.
    ''' </summary>
    Public Sub Activate()
    End Sub
End Class

Partial Public Class PartComponentDefinition
    Inherits ComponentDefinition

    Friend Sub New(ByVal doc As Document)
        MyBase.New(doc)
    End Sub

    Public ReadOnly Property Features As PartFeatures
        Get
            Return New PartFeatures(Doc)
        End Get
    End Property

    ''' <summary>The Body elements; a part without any has one solid body.</summary>
    Public ReadOnly Property SurfaceBodies As SurfaceBodies
        Get
            Dim flat As FlatPattern = If(TypeOf Me Is SheetMetalComponentDefinition, CType(Me, SheetMetalComponentDefinition).FlatPattern, Nothing)
            Dim bodies = Doc.Xml.Elements("Body").Select(Function(e) New SurfaceBody(CStr(e.Attribute("name")), flat)).ToList()
            If bodies.Count = 0 Then bodies.Add(New SurfaceBody("Solid1", flat))
            Return New SurfaceBodies(bodies)
        End Get
    End Property

    Public ReadOnly Property HasMultipleSolidBodies As Boolean
        Get
            Return Doc.Xml.Elements("Body").Count() > 1
        End Get
    End Property

    Public ReadOnly Property IsiPartMember As Boolean
        Get
            Return Doc.Xml.Attribute("iPartFactory") IsNot Nothing
        End Get
    End Property

    Public ReadOnly Property iPartMember As iPartMember
        Get
            Return New iPartMember(CStr(Doc.Xml.Attribute("iPartFactory")))
        End Get
    End Property

    Public ReadOnly Property ReferenceComponents As New ReferenceComponents()
End Class

Partial Public Class iPartMember
    Friend Sub New(ByVal factory As String)
        ReferencedDocumentDescriptor = New DocumentDescriptor(factory)
    End Sub
    Public ReadOnly Property ReferencedDocumentDescriptor As DocumentDescriptor
End Class

''' <summary>A file a document refers to, by its name.</summary>
Partial Public Class DocumentDescriptor
    Friend Sub New(ByVal full As String, Optional ByVal doc As Document = Nothing)
        FullDocumentName = full
        _doc = doc
    End Sub
    Private _doc As Document
    Public ReadOnly Property FullDocumentName As String
    ''' <summary>The referenced document, opened invisibly when asked for.</summary>
    Public ReadOnly Property ReferencedDocument As Object
        Get
            Return _doc
        End Get
    End Property
    Public ReadOnly Property DisplayName As String
        Get
            Return IO.Path.GetFileName(FullDocumentName)
        End Get
    End Property
End Class

''' <summary>Derived parts: the stand-in's parts derive from nothing.</summary>
Partial Public Class ReferenceComponents
    Public ReadOnly Property DerivedPartComponents As New DerivedPartComponents()
End Class

Partial Public Class DerivedPartComponents
    Implements IEnumerable
    Private ReadOnly _list As New List(Of DerivedPartComponent)
    Public ReadOnly Property Count As Integer
        Get
            Return _list.Count
        End Get
    End Property
    Default Public ReadOnly Property Item(ByVal Index As Integer) As DerivedPartComponent
        Get
            Return _list(Index - 1)
        End Get
    End Property
    ''' <summary>
    ''' The file name is ignored and the definition starts with empty Parameters and Solids, while
    ''' Inventor fills them from the named part. That leaves ExcludeAll and IncludeEntity with
    ''' nothing to act on.
    ''' </summary>
    Public Function CreateUniformScaleDef(ByVal FullDocumentName As String) As DerivedPartUniformScaleDef
        Return New DerivedPartUniformScaleDef()
    End Function
    ''' <summary>
    ''' This only records the definition in the list and builds no derived geometry. Count and Item
    ''' then count from one, so the first component added is Item(1).
    ''' </summary>
    Public Function Add(ByVal Definition As DerivedPartDefinition) As DerivedPartComponent
        Dim c As New DerivedPartComponent() With {.Definition = Definition}
        _list.Add(c)
        Return c
    End Function
    Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
        Return _list.GetEnumerator()
    End Function
End Class

Partial Public Class DerivedPartComponent
    Public Property Definition As DerivedPartDefinition
    Public ReadOnly Property ReferencedDocumentDescriptor As New DocumentDescriptor("")
    Public ReadOnly Property Parameters As New List(Of DerivedPartEntity)
End Class

Partial Public Class DerivedPartDefinition
    Public ReadOnly Property Parameters As New ItemList(Of DerivedPartEntity)(New List(Of DerivedPartEntity), Function(e) "")
    Public ReadOnly Property Solids As New ItemList(Of DerivedPartEntity)(New List(Of DerivedPartEntity), Function(e) "")
    Public Sub ExcludeAll()
        For Each e As DerivedPartEntity In Solids
            e.IncludeEntity = False
        Next
    End Sub
End Class

Partial Public Class DerivedPartUniformScaleDef
    Inherits DerivedPartDefinition
    Public Property MirrorPlane As Object
End Class

Partial Public Class DerivedPartEntity
    Public Property IncludeEntity As Boolean = True
    Public Property ReferencedEntity As Object
End Class

''' <summary>Parameter elements of the document: name, value (database units: cm), units, expression.</summary>
Partial Public Class Parameters
    Implements IEnumerable
    Private ReadOnly _doc As Document
    Friend Sub New(ByVal doc As Document)
        _doc = doc
    End Sub
    Friend Function All(Optional ByVal user As Boolean? = Nothing) As List(Of Parameter)
        Return _doc.Xml.Elements("Parameter").Where(Function(e) Not user.HasValue OrElse (CStr(e.Attribute("user")) = "true") = user.Value).Select(Function(e) New Parameter(_doc, e)).ToList()
    End Function
    Public ReadOnly Property Count As Integer
        Get
            Return All().Count
        End Get
    End Property
    Default Public ReadOnly Property Item(ByVal Index As Object) As Parameter
        Get
            If TypeOf Index Is String Then
                Dim p = All().FirstOrDefault(Function(x) x.Name = CStr(Index))
                If p Is Nothing Then Throw New ArgumentException("No parameter " & CStr(Index))
                Return p
            End If
            Return All()(CInt(Index) - 1)
        End Get
    End Property
    Public ReadOnly Property UserParameters As UserParameters
        Get
            Return New UserParameters(_doc)
        End Get
    End Property
    Public ReadOnly Property ReferenceParameters As New ReferenceParameters()
    Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
        Return All().GetEnumerator()
    End Function
End Class

Partial Public Class UserParameters
    Implements IEnumerable
    Private ReadOnly _doc As Document
    Friend Sub New(ByVal doc As Document)
        _doc = doc
    End Sub
    Private Function All() As List(Of Parameter)
        Return New Parameters(_doc).All(True)
    End Function
    Public ReadOnly Property Count As Integer
        Get
            Return All().Count
        End Get
    End Property
    Default Public ReadOnly Property Item(ByVal Index As Object) As Parameter
        Get
            If TypeOf Index Is String Then
                Dim p = All().FirstOrDefault(Function(x) x.Name = CStr(Index))
                If p Is Nothing Then Throw New ArgumentException("No user parameter " & CStr(Index))
                Return p
            End If
            Return All()(CInt(Index) - 1)
        End Get
    End Property
    ''' <summary>Adds a user parameter; a plain number is its value in the given units.</summary>
    Public Function AddByExpression(ByVal Name As String, ByVal Expression As String, ByVal Units As Object) As Parameter
        Dim e As New XElement("Parameter", New XAttribute("name", Name), New XAttribute("user", "true"), New XAttribute("units", CStr(Units)))
        _doc.Xml.Add(e)
        Dim p As New Parameter(_doc, e)
        p.Expression = Expression
        Return p
    End Function
    Public Function AddByValue(ByVal Name As String, ByVal Value As Object, ByVal Units As Object) As Parameter
        Return AddByExpression(Name, Convert.ToString(Value, Globalization.CultureInfo.InvariantCulture), Units)
    End Function
    Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
        Return All().GetEnumerator()
    End Function
End Class

Partial Public Class ReferenceParameters
    Implements IEnumerable
    ''' <summary>
    ''' Always zero, and enumeration yields nothing, whatever the document holds.
    ''' </summary>
    Public ReadOnly Property Count As Integer
        Get
            Return 0
        End Get
    End Property
    Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
        Return New List(Of Parameter)().GetEnumerator()
    End Function
End Class

Partial Public Class Parameter
    Private ReadOnly _doc As Document
    Friend ReadOnly Xml As XElement
    Friend Sub New(ByVal doc As Document, ByVal e As XElement)
        _doc = doc
        Xml = e
    End Sub
    Public Property Name As String
        Get
            Return CStr(Xml.Attribute("name"))
        End Get
        Set(ByVal value As String)
            Set_("name", value)
        End Set
    End Property
    ''' <summary>In database units (cm for lengths).</summary>
    Public Property Value As Object
        Get
            Return If(CType(Xml.Attribute("value"), Double?), 0)
        End Get
        Set(ByVal v As Object)
            Set_("value", Convert.ToString(CDbl(v), Globalization.CultureInfo.InvariantCulture))
        End Set
    End Property
    Public Property Units As Object
        Get
            Return If(CStr(Xml.Attribute("units")), "mm")
        End Get
        Set(ByVal v As Object)
            Set_("units", CStr(v))
        End Set
    End Property
    ''' <summary>A number in the parameter's units (mm is 0.1 cm, in 2.54 cm; by name or UnitsTypeEnum); anything else is kept as text.</summary>
    Public Property Expression As String
        Get
            Return If(CStr(Xml.Attribute("expression")), Convert.ToString(CDbl(Value) / UnitFactor(), Globalization.CultureInfo.InvariantCulture) & " " & CStr(Units))
        End Get
        Set(ByVal v As String)
            Set_("expression", v)
            Dim d As Double
            If Double.TryParse(v.Split(" "c)(0), Globalization.NumberStyles.Float, Globalization.CultureInfo.InvariantCulture, d) Then Value = d * UnitFactor()
        End Set
    End Property
    Private Function UnitFactor() As Double
        Select Case CStr(Units)
            Case "mm", "11269" : Return 0.1
            Case "in", "11272" : Return 2.54
            Case "m", "11270" : Return 100
            Case Else : Return 1
        End Select
    End Function
    Public Property Comment As String
        Get
            Return If(CStr(Xml.Attribute("comment")), "")
        End Get
        Set(ByVal v As String)
            Set_("comment", v)
        End Set
    End Property
    Public Property ExposedAsProperty As Boolean
        Get
            Return CStr(Xml.Attribute("exposed")) = "true"
        End Get
        Set(ByVal v As Boolean)
            Set_("exposed", If(v, "true", "false"))
        End Set
    End Property
    Public ReadOnly Property CustomPropertyFormat As New CustomPropertyFormat()
    Private Sub Set_(ByVal name As String, ByVal v As String)
        Xml.SetAttributeValue(name, v)
        _doc.Dirty = True
    End Sub
End Class

Partial Public Class CustomPropertyFormat
    Public Property ShowTrailingZeros As Boolean
    Public Property ShowUnitsString As Boolean
    Public Property Precision As CustomPropertyPrecisionEnum = CustomPropertyPrecisionEnum.kTwoDecimalPlacesPrecision
    Public Property Units As Object
End Class

''' <summary>Feature elements of a part: name, type (Extrude, Cut, RectangularPattern, CircularPattern, Corner), suppressed, health.</summary>
Partial Public Class PartFeatures
    Implements IEnumerable
    Private ReadOnly _doc As Document
    Friend Sub New(ByVal doc As Document)
        _doc = doc
    End Sub
    Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
        Return _doc.Xml.Elements("Feature").Select(Function(e) PartFeature.Create(_doc, e)).ToList().GetEnumerator()
    End Function
    Public ReadOnly Property CutFeatures As New CutFeatures()
    Public ReadOnly Property ReferenceFeatures As New ItemList(Of Object)(New List(Of Object), Function(e) "")
End Class

Partial Public Class PartFeature
    Protected ReadOnly Doc As Document
    Friend ReadOnly Xml As XElement
    Friend Sub New(ByVal doc As Document, ByVal e As XElement)
        Me.Doc = doc
        Xml = e
    End Sub
    Friend Shared Function Create(ByVal doc As Document, ByVal e As XElement) As PartFeature
        Select Case CStr(e.Attribute("type"))
            Case "Extrude" : Return New ExtrudeFeature(doc, e)
            Case "Cut" : Return New CutFeature(doc, e)
            Case "RectangularPattern" : Return New RectangularPatternFeature(doc, e)
            Case "CircularPattern" : Return New CircularPatternFeature(doc, e)
            Case "Corner" : Return New CornerFeature(doc, e)
            Case Else : Return New PartFeature(doc, e)
        End Select
    End Function
    Public ReadOnly Property Name As String
        Get
            Return CStr(Xml.Attribute("name"))
        End Get
    End Property
    Public Property Suppressed As Boolean
        Get
            Return CStr(Xml.Attribute("suppressed")) = "true"
        End Get
        Set(ByVal value As Boolean)
            Xml.SetAttributeValue("suppressed", If(value, "true", "false"))
            Doc.Dirty = True
        End Set
    End Property
    ''' <summary>kUpToDateHealth unless the element says sick="true".</summary>
    Public ReadOnly Property HealthStatus As HealthStatusEnum
        Get
            Return If(CStr(Xml.Attribute("sick")) = "true", HealthStatusEnum.kUnknownHealth, HealthStatusEnum.kUpToDateHealth)
        End Get
    End Property
    Public ReadOnly Property Type As ObjectTypeEnum
        Get
            Dim t As ObjectTypeEnum
            If [Enum].TryParse("k" & CStr(Xml.Attribute("type")) & "FeatureObject", t) Then Return t
            Return ObjectTypeEnum.kPartFeatureObject
        End Get
    End Property
    ''' <summary>Extent along Z, from the element's zMin and zMax (cm).</summary>
    Public ReadOnly Property RangeBox As Box
        Get
            Return New Box(New Point(0, 0, If(CType(Xml.Attribute("zMin"), Double?), 0)), New Point(0, 0, If(CType(Xml.Attribute("zMax"), Double?), 0)))
        End Get
    End Property
    ''' <summary>The features a pattern repeats: the names in its parents attribute.</summary>
    Public ReadOnly Property ParentFeatures As NamedList(Of PartFeature)
        Get
            Dim names As String() = If(CStr(Xml.Attribute("parents")), "").Split({";"c}, StringSplitOptions.RemoveEmptyEntries)
            Return New ItemList(Of PartFeature)(New PartFeatures(Doc).Cast(Of PartFeature)().Where(Function(f) names.Contains(f.Name)).ToList(), Function(f) f.Name)
        End Get
    End Property
    ''' <summary>
    ''' Always an empty list, so a feature here never exposes its parameters, unlike Inventor, where
    ''' a feature lists the parameters that drive it.
    ''' </summary>
    Public ReadOnly Property Parameters As NamedList(Of Parameter)
        Get
            Return New ItemList(Of Parameter)(New List(Of Parameter), Function(p) p.Name)
        End Get
    End Property
End Class

Partial Public Class ExtrudeFeature
    Inherits PartFeature
    Friend Sub New(ByVal doc As Document, ByVal e As XElement)
        MyBase.New(doc, e)
    End Sub
End Class

Partial Public Class CutFeature
    Inherits PartFeature
    Friend Sub New(ByVal doc As Document, ByVal e As XElement)
        MyBase.New(doc, e)
    End Sub
End Class

Partial Public Class RectangularPatternFeature
    Inherits PartFeature
    Friend Sub New(ByVal doc As Document, ByVal e As XElement)
        MyBase.New(doc, e)
    End Sub
End Class

Partial Public Class CircularPatternFeature
    Inherits PartFeature
    Friend Sub New(ByVal doc As Document, ByVal e As XElement)
        MyBase.New(doc, e)
    End Sub
End Class

Partial Public Class CornerFeature
    Inherits PartFeature
    Friend Sub New(ByVal doc As Document, ByVal e As XElement)
        MyBase.New(doc, e)
    End Sub
    Public ReadOnly Property Definition As New CornerDefinition()
End Class

Partial Public Class CornerDefinition
    Public ReadOnly Property CornerOptions As New CornerOptions()
End Class

Partial Public Class CornerOptions
    Public Property CornerReliefShape As CornerReliefShapeEnum
End Class

Partial Public Class CutFeatures
    Public Function CreateCutDefinition(ByVal Profile As Profile) As CutDefinition
        Return New CutDefinition()
    End Function
    ''' <summary>
    ''' No feature is created and Nothing is returned, so a caller that uses the result gets a null
    ''' reference, while Inventor adds the cut to the part and returns it.
    ''' </summary>
    Public Function Add(ByVal Definition As CutDefinition) As CutFeature
        Return Nothing
    End Function
End Class

Partial Public Class CutDefinition
    ''' <summary>
    ''' The body is empty, so the extent direction is ignored and the definition records no extent.
    ''' </summary>
    Public Sub SetThroughAllExtent(ByVal ExtentDirection As PartFeatureExtentDirectionEnum)
    End Sub
End Class

Public Enum HealthStatusEnum
    kUpToDateHealth = 11778
    kUnknownHealth = 11785
End Enum

Public Enum CornerReliefShapeEnum
    kDefaultCornerRelief = 25857
    kLinearCornerRelief = 25859
End Enum

Public Enum PartFeatureExtentDirectionEnum
    kPositiveExtentDirection = 20993
    kNegativeExtentDirection = 20994
    kSymmetricExtentDirection = 20995
End Enum

Public Enum CustomPropertyPrecisionEnum
    kZeroDecimalPlacePrecision = 0
    kOneDecimalPlacePrecision = 1
    kTwoDecimalPlacesPrecision = 2
    kThreeDecimalPlacesPrecision = 3
End Enum
