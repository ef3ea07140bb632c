' Stand-in for Autodesk Inventor's API: assemblies, their occurrences and bill of materials. An
' assembly's Occurrence elements (README.md beside this file) name the files they place; the BOM
' is counted from them. Referenced documents are opened invisibly when they are asked for.

Partial Public Class _Document
    Friend ReadOnly Property Host As Application
        Get
            Return App
        End Get
    End Property

    ''' <summary>A file named in the XML, relative to this document's folder.</summary>
    Friend Function Resolve(ByVal file As String) As String
        If file Is Nothing Then Return ""
        file = file.Replace("\"c, IO.Path.DirectorySeparatorChar)
        If IO.Path.IsPathRooted(file) OrElse FullFileName = "" Then Return NormalPath(file)
        Return NormalPath(IO.Path.Combine(IO.Path.GetDirectoryName(FullFileName), file))
    End Function
End Class

Partial Public Class AssemblyDocument
    Public ReadOnly Property ComponentDefinition As AssemblyComponentDefinition
        Get
            Return New AssemblyComponentDefinition(Me)
        End Get
    End Property

    ''' <summary>Every document placed in the assembly, at any depth, once each.</summary>
    Public ReadOnly Property AllReferencedDocuments As DocumentsEnumerator
        Get
            Return New DocumentsEnumerator(ComponentDefinition.Occurrences.AllLeaves(True).Select(Function(o) o.File).Distinct(StringComparer.OrdinalIgnoreCase).Where(AddressOf IO.File.Exists).Select(Function(f) Host.Documents.Open(f, False)).ToList())
        End Get
    End Property

    Public ReadOnly Property ReferencedDocuments As DocumentsEnumerator
        Get
            Return New DocumentsEnumerator(ComponentDefinition.Occurrences.Cast(Of ComponentOccurrence)().Select(Function(o) o.File).Distinct(StringComparer.OrdinalIgnoreCase).Where(AddressOf IO.File.Exists).Select(Function(f) Host.Documents.Open(f, False)).ToList())
        End Get
    End Property
End Class

Partial Public Class DocumentsEnumerator
    Inherits ItemList(Of Document)
    Friend Sub New(ByVal docs As List(Of Document))
        MyBase.New(docs, Function(d) d.FullFileName)
    End Sub
End Class

Partial Public Class AssemblyComponentDefinition
    Inherits ComponentDefinition
    Friend Sub New(ByVal doc As Document)
        MyBase.New(doc)
    End Sub
    Public ReadOnly Property Occurrences As ComponentOccurrences
        Get
            Return New ComponentOccurrences(Doc, Doc.Xml, Nothing)
        End Get
    End Property
    Public ReadOnly Property BOM As BOM
        Get
            Return New BOM(Me)
        End Get
    End Property
End Class

''' <summary>The Occurrence elements under an assembly or an occurrence.</summary>
Partial Public Class ComponentOccurrences
    Inherits ItemList(Of ComponentOccurrence)
    Private ReadOnly _doc As Document
    Private ReadOnly _owner As XElement
    Friend Sub New(ByVal doc As Document, ByVal owner As XElement, ByVal parent As ComponentOccurrence)
        MyBase.New(owner.Elements("Occurrence").Select(Function(e) New ComponentOccurrence(doc, e, parent)), Function(o) o.Name)
        _doc = doc
        _owner = owner
    End Sub

    Friend Function AllLeaves(ByVal withAssemblies As Boolean) As List(Of ComponentOccurrence)
        Dim all As New List(Of ComponentOccurrence)
        For Each o As ComponentOccurrence In List
            If withAssemblies OrElse o.SubOccurrences.Count = 0 Then all.Add(o)
            all.AddRange(o.SubOccurrences.AllLeaves(withAssemblies))
        Next
        Return all
    End Function

    ''' <summary>Every occurrence, at any depth, that places the given document.</summary>
    Public Function AllReferencedOccurrences(ByVal Object_ As Object) As ComponentOccurrencesEnumerator
        Dim file As String = CType(Object_, _Document).FullFileName
        Return New ComponentOccurrencesEnumerator(AllLeaves(True).Where(Function(o) String.Equals(o.File, file, StringComparison.OrdinalIgnoreCase)).ToList())
    End Function

    ''' <summary>Places the file: a new Occurrence element named after it.</summary>
    Public Function Add(ByVal FullDocumentName As String, ByVal Position As Matrix) As ComponentOccurrence
        ' Position is never read in this stub, so the new occurrence keeps whatever Transformation
        ' starts as. Inventor places the new occurrence with that matrix.
        Dim n As Integer = List.Where(Function(x) String.Equals(x.File, Document.NormalPath(FullDocumentName), StringComparison.OrdinalIgnoreCase)).Count() + 1
        Dim e As New XElement("Occurrence", New XAttribute("name", IO.Path.GetFileNameWithoutExtension(FullDocumentName) & ":" & n), New XAttribute("file", FullDocumentName))
        _owner.Add(e)
        _doc.Dirty = True
        Dim o As New ComponentOccurrence(_doc, e, Nothing)
        List.Add(o)
        Return o
    End Function
End Class

Partial Public Class ComponentOccurrencesEnumerator
    Inherits ItemList(Of ComponentOccurrence)
    Friend Sub New(ByVal list As List(Of ComponentOccurrence))
        MyBase.New(list, Function(o) o.Name)
    End Sub
End Class

''' <summary>An Occurrence element: name, file, bom, suppressed, visible, grounded.</summary>
Partial Public Class ComponentOccurrence
    Private ReadOnly _doc As Document
    Friend ReadOnly Xml As XElement
    Private ReadOnly _parent As ComponentOccurrence
    Friend Sub New(ByVal doc As Document, ByVal e As XElement, ByVal parent As ComponentOccurrence)
        _doc = doc
        Xml = e
        _parent = parent
    End Sub
    Friend ReadOnly Property File As String
        Get
            Return _doc.Resolve(CStr(Xml.Attribute("file")))
        End Get
    End Property
    Private Sub SetFlag(ByVal name As String, ByVal v As Boolean)
        Xml.SetAttributeValue(name, If(v, "true", "false"))
        _doc.Dirty = True
    End Sub
    Public ReadOnly Property Name As String
        Get
            Return CStr(Xml.Attribute("name"))
        End Get
    End Property
    Public ReadOnly Property SubOccurrences As ComponentOccurrences
        Get
            Return New ComponentOccurrences(_doc, Xml, Me)
        End Get
    End Property
    ''' <summary>Throws for a top-level occurrence, as Inventor's does.</summary>
    Public ReadOnly Property ParentOccurrence As ComponentOccurrence
        Get
            If _parent Is Nothing Then Throw New InvalidOperationException("A top-level occurrence has no parent.")
            Return _parent
        End Get
    End Property
    Public Property BOMStructure As BOMStructureEnum
        Get
            Return ComponentDefinition.BomOf(Xml)
        End Get
        Set(ByVal value As BOMStructureEnum)
            Xml.SetAttributeValue("bom", value.ToString().Substring(1).Replace("BOMStructure", ""))
            _doc.Dirty = True
        End Set
    End Property
    Public Property Suppressed As Boolean
        Get
            Return CStr(Xml.Attribute("suppressed")) = "true"
        End Get
        Set(ByVal value As Boolean)
            SetFlag("suppressed", value)
        End Set
    End Property
    Public Property Visible As Boolean
        Get
            Return CStr(Xml.Attribute("visible")) <> "false"
        End Get
        Set(ByVal value As Boolean)
            SetFlag("visible", value)
        End Set
    End Property
    Public Property Grounded As Boolean
        Get
            Return CStr(Xml.Attribute("grounded")) = "true"
        End Get
        Set(ByVal value As Boolean)
            SetFlag("grounded", value)
        End Set
    End Property
    ''' <summary>
    ''' The matrix is held only on this object and never written to the XML. Occurrences builds new
    ''' objects on every read, so a value set here is lost there. Inventor keeps the transformation
    ''' with the occurrence in the document.
    ''' </summary>
    Public Property Transformation As New Matrix()
    ''' <summary>
    ''' This is also held only on this object, so attribute sets added here are gone the next time
    ''' Occurrences is read and are never saved. Inventor stores attribute sets in the document.
    ''' </summary>
    Public ReadOnly Property AttributeSets As New AttributeSets()
    Public ReadOnly Property ReferencedDocumentDescriptor As DocumentDescriptor
        Get
            Return New DocumentDescriptor(File, If(IO.File.Exists(File), _doc.Host.Documents.Open(File, False), Nothing))
        End Get
    End Property
    ''' <summary>The placed document's definition (it is opened invisibly).</summary>
    Public ReadOnly Property Definition As Object
        Get
            Dim d As Object = _doc.Host.Documents.Open(File, False)
            Return d.ComponentDefinition
        End Get
    End Property
    Public Sub Delete()
        Xml.Remove()
        _doc.Dirty = True
    End Sub
End Class

''' <summary>The bill of materials, counted from the occurrences: structured (first level) and parts-only views.</summary>
Partial Public Class BOM
    Private ReadOnly _def As AssemblyComponentDefinition
    Friend Sub New(ByVal def As AssemblyComponentDefinition)
        _def = def
    End Sub
    Public Property StructuredViewEnabled As Boolean = True
    ''' <summary>
    ''' Nothing reads this in the stub, so the structured view is built the same way whatever it
    ''' holds. In Inventor it switches the structured view between first-level and all-level rows.
    ''' </summary>
    Public Property StructuredViewFirstLevelOnly As Boolean
    Public Property PartsOnlyViewEnabled As Boolean = True
    ''' <summary>
    ''' Nothing ever sets this, so it is always False here. Inventor reports whether the bill of
    ''' materials needs an update.
    ''' </summary>
    Public ReadOnly Property RequiresUpdate As Boolean
    Public ReadOnly Property BOMViews As ItemList(Of BOMView)
        Get
            Dim views As New List(Of BOMView)
            views.Add(New BOMView(BOMViewTypeEnum.kModelDataBOMViewType, Rows(_def.Occurrences, False)))
            If StructuredViewEnabled Then views.Add(New BOMView(BOMViewTypeEnum.kStructuredBOMViewType, Rows(_def.Occurrences, False)))
            If PartsOnlyViewEnabled Then views.Add(New BOMView(BOMViewTypeEnum.kPartsOnlyBOMViewType, Rows(_def.Occurrences, True)))
            Return New ItemList(Of BOMView)(views, Function(v) v.ViewType.ToString())
        End Get
    End Property

    ''' <summary>One row per file, in order of first placement; reference occurrences are left out, phantoms give their children.</summary>
    Friend Shared Function Rows(ByVal occ As ComponentOccurrences, ByVal partsOnly As Boolean) As BOMRowsEnumerator
        Dim placed As New List(Of ComponentOccurrence)
        Dim walk As Action(Of ComponentOccurrences) = Nothing
        walk = Sub(list)
                   For Each o As ComponentOccurrence In list
                       If o.Suppressed OrElse o.BOMStructure = BOMStructureEnum.kReferenceBOMStructure Then Continue For
                       Dim subs As ComponentOccurrences = o.SubOccurrences
                       If o.BOMStructure = BOMStructureEnum.kPhantomBOMStructure OrElse (partsOnly AndAlso subs.Count > 0 AndAlso o.BOMStructure <> BOMStructureEnum.kPurchasedBOMStructure) Then
                           walk(subs)
                       Else
                           placed.Add(o)
                       End If
                   Next
               End Sub
        walk(occ)
        Dim result As New List(Of BOMRow)
        For Each g In placed.GroupBy(Function(o) o.File, StringComparer.OrdinalIgnoreCase)
            result.Add(New BOMRow(g.First(), g.Count(), CStr(result.Count + 1), partsOnly))
        Next
        Return New BOMRowsEnumerator(result)
    End Function
End Class

Partial Public Class BOMView
    Friend Sub New(ByVal t As BOMViewTypeEnum, ByVal rows As BOMRowsEnumerator)
        ViewType = t
        BOMRows = rows
    End Sub
    Public ReadOnly Property ViewType As BOMViewTypeEnum
    Public ReadOnly Property BOMRows As BOMRowsEnumerator
End Class

Partial Public Class BOMRowsEnumerator
    Inherits ItemList(Of BOMRow)
    Friend Sub New(ByVal rows As List(Of BOMRow))
        MyBase.New(rows, Function(r) r.ItemNumber)
    End Sub
End Class

Partial Public Class BOMRow
    Private ReadOnly _occ As ComponentOccurrence
    Private ReadOnly _partsOnly As Boolean
    Friend Sub New(ByVal occ As ComponentOccurrence, ByVal qty As Integer, ByVal item As String, ByVal partsOnly As Boolean)
        _occ = occ
        ItemQuantity = qty
        ItemNumber = item
        _partsOnly = partsOnly
    End Sub
    Public ReadOnly Property ItemQuantity As Integer
    Public Property ItemNumber As String
    Public Property ItemNumberLocked As Boolean
    Public ReadOnly Property BOMStructure As BOMStructureEnum
        Get
            Return _occ.BOMStructure
        End Get
    End Property
    Public ReadOnly Property ComponentDefinitions As ItemList(Of Object)
        Get
            Return New ItemList(Of Object)({_occ.Definition}, Function(d) "")
        End Get
    End Property
    ''' <summary>The rows of a sub-assembly; Nothing for a part.</summary>
    Public ReadOnly Property ChildRows As BOMRowsEnumerator
        Get
            If _partsOnly OrElse _occ.SubOccurrences.Count = 0 Then Return Nothing
            Return BOM.Rows(_occ.SubOccurrences, False)
        End Get
    End Property
End Class

Public Enum BOMStructureEnum
    kDefaultBOMStructure = 51969
    kNormalBOMStructure = 51970
    kPhantomBOMStructure = 51971
    kReferenceBOMStructure = 51972
    kPurchasedBOMStructure = 51973
    kInseparableBOMStructure = 51974
    kVariesBOMStructure = 51975
End Enum

Public Enum BOMViewTypeEnum
    kModelDataBOMViewType = 62465
    kStructuredBOMViewType = 62466
    kPartsOnlyBOMViewType = 62467
End Enum

Public Enum ObjectTypeEnum
    kPartFeatureObject = 83886080
    kExtrudeFeatureObject = 83886592
    kCutFeatureObject = 83912448
    kRectangularPatternFeatureObject = 83889408
    kCircularPatternFeatureObject = 83889664
    kCornerFeatureObject = 83910912
End Enum
