' Stand-in for Autodesk Inventor's API: the application's project, options, views, file dialog and
' transient geometry, and what every document has besides (units, attributes, OLE links,
' thumbnail). Plain objects that hold what is set on them; no project file is read.

Partial Public Class Application
    Public ReadOnly Property DesignProjectManager As DesignProjectManager
        Get
            If _projects Is Nothing Then _projects = New DesignProjectManager()
            Return _projects
        End Get
    End Property
    Private _projects As DesignProjectManager

    Public ReadOnly Property TransientGeometry As New TransientGeometry()
    Public ReadOnly Property ActiveView As New View()
    Public ReadOnly Property ColorSchemes As New ColorSchemes()
    Public ReadOnly Property ActiveColorScheme As ColorScheme
        Get
            Return ColorSchemes.Active
        End Get
    End Property
    Public ReadOnly Property DisplayOptions As New DisplayOptions()
    Public ReadOnly Property GeneralOptions As New GeneralOptions()
    Public ReadOnly Property FileOptions As New FileOptions()
    Public ReadOnly Property FileLocations As New FileLocations()
    Public ReadOnly Property FileManager As New FileManager()
    Public ReadOnly Property AssetLibraries As New AssetLibraries()
    ''' <summary>1033: English.</summary>
    Public Property LanguageCode As Integer = 1033

    Public Sub CreateFileDialog(ByRef Dialog As FileDialog)
        Dialog = New FileDialog()
    End Sub

    ''' <summary>The template of the type in FileOptions.TemplatesPath (Standard.ipt, .iam, .idw).</summary>
    Public Function GetTemplateFile(ByVal DocumentType As DocumentTypeEnum, Optional ByVal SystemOfMeasure As Object = Nothing, Optional ByVal DraftingStandard As Object = Nothing, Optional ByVal DocumentSubType As Object = Nothing) As String
        Dim ext As String = If(DocumentType = DocumentTypeEnum.kAssemblyDocumentObject, ".iam", If(DocumentType = DocumentTypeEnum.kDrawingDocumentObject, ".idw", ".ipt"))
        Return FileOptions.TemplatesPath & "Standard" & ext
    End Function
End Class

Partial Public Class Documents
    Public Function OpenWithOptions(ByVal FullDocumentName As String, ByVal Options As NameValueMap, Optional ByVal OpenVisible As Boolean = True) As Document
        ' The Options map is ignored and the file opens as a plain Open would, whereas Inventor
        ' applies the options it carries when opening.
        Return Open(FullDocumentName, OpenVisible)
    End Function
End Class

Partial Public Class DesignProjectManager
    Public Property ActiveDesignProject As New DesignProject()
End Class

''' <summary>The active project. Its folders default to "Inventor" under the common application data folder; each path ends with "\".
''' Like a real project, it has its workspace and design data folders (with "Bend Tables"): they are made where missing.</summary>
Partial Public Class DesignProject
    Private Shared ReadOnly Root As String = IO.Path.Combine(System.Environment.GetFolderPath(System.Environment.SpecialFolder.CommonApplicationData), "Inventor")
    Public Property Name As String = "Default"
    ''' <summary>A Vault project when the Vault replacement is configured (VAULT_SERVER set), as a project made for a vault is.</summary>
    Public Property ProjectType As DesignProjectTypeEnum = If(System.Environment.GetEnvironmentVariable("VAULT_SERVER") Is Nothing, DesignProjectTypeEnum.kSingleUserMode, DesignProjectTypeEnum.kVaultMode)
    Public Property WorkspacePath As String = Root & "\Workspace"
    Public Property DesignDataPath As String = Root & "\Design Data\"
    Public Property TemplatesPath As String = Root & "\Templates\"
    Public Property TemplatesPathOverridden As Boolean
    Public Property StylesLibraryAccess As StylesLibraryAccessEnum = StylesLibraryAccessEnum.kReadWriteStylesLibraryAccess
    Public ReadOnly Property ActiveMaterialLibrary As New AssetLibraryInfo()

    Public Sub New()
        IO.Directory.CreateDirectory(Document.NormalPath(WorkspacePath))
        IO.Directory.CreateDirectory(Document.NormalPath(DesignDataPath & "Bend Tables"))
    End Sub
End Class

Partial Public Class AssetLibraryInfo
    Public Property Name As String = "Inventor Material Library"
    Public Property LibraryFilename As String = ""
End Class

Partial Public Class FileOptions
    Public Property TemplatesPath As String = IO.Path.Combine(System.Environment.GetFolderPath(System.Environment.SpecialFolder.CommonApplicationData), "Inventor") & "\Templates\"
End Class

''' <summary>Library folders of the project: none unless set.</summary>
Partial Public Class FileLocations
    Public Property LibraryNames As String() = {}
    Public Property LibraryPaths As String() = {}
    Public Sub Libraries(ByRef Count As Integer, ByRef Names As String(), ByRef Paths As String())
        Count = LibraryPaths.Length
        Names = LibraryNames
        Paths = LibraryPaths
    End Sub
End Class

Partial Public Class FileManager
    ''' <summary>A .dwg file is an Inventor drawing when it holds the stand-in's Drawing XML.</summary>
    Public Function IsInventorDWG(ByVal FullFileName As String) As Boolean
        Dim f As String = Document.NormalPath(FullFileName)
        If Not IO.File.Exists(f) Then Return False
        Try
            Return XDocument.Load(f).Root.Name.LocalName = "Drawing"
        Catch
            Return False
        End Try
    End Function
End Class

Partial Public Class View
    ''' <summary>
    ''' Empty body: the camera does not move, unlike Inventor, where GoHome restores the home view
    ''' and Fit zooms to the model.
    ''' </summary>
    Public Sub GoHome()
    End Sub
    Public Sub Fit(Optional ByVal Transition As Boolean = True)
    End Sub
End Class

Partial Public Class ColorSchemes
    Friend Active As New ColorScheme("Light Theme")
    Public Property BackgroundType As BackgroundTypeEnum = BackgroundTypeEnum.kGradientBackground
    Default Public ReadOnly Property Item(ByVal Index As Object) As ColorScheme
        Get
            ' Any index, known or not, gives a new scheme under that name. Inventor fails for a
            ' scheme that is not in the collection.
            Return New ColorScheme(CStr(Index), Me)
        End Get
    End Property
End Class

Partial Public Class ColorScheme
    Private ReadOnly _owner As ColorSchemes
    Friend Sub New(ByVal name As String, Optional ByVal owner As ColorSchemes = Nothing)
        Me.Name = name
        _owner = owner
    End Sub
    Public ReadOnly Property Name As String
    Public Sub Activate()
        _owner.Active = Me
    End Sub
End Class

Partial Public Class DisplayOptions
    Public Property NewWindowDisplayMode As Integer = 8451
End Class

Partial Public Class GeneralOptions
    Public Property Show3DIndicator As Boolean = True
End Class

Partial Public Class FileDialog
    Public Property Filter As String = ""
    Public Property FilterIndex As Integer = 1
    Public Property DialogTitle As String = ""
    Public Property FileName As String = ""
    Public Property InitialDirectory As String = ""
    Public Property OptionsEnabled As Boolean
    Public Property CancelError As Boolean
    Public Property MultiSelectEnabled As Boolean
    ''' <summary>The host shows no dialog: the FileName set beforehand is the answer.</summary>
    Public Sub ShowSave()
    End Sub
    ''' <summary>
    ''' Like ShowSave, this shows nothing, and FileName keeps whatever was set before the call.
    ''' </summary>
    Public Sub ShowOpen()
    End Sub
End Class

Partial Public Class TransientGeometry
    Public Function CreatePoint2d(Optional ByVal XCoord As Double = 0, Optional ByVal YCoord As Double = 0) As Point2d
        Return New Point2d(XCoord, YCoord)
    End Function
    Public Function CreatePoint(Optional ByVal XCoord As Double = 0, Optional ByVal YCoord As Double = 0, Optional ByVal ZCoord As Double = 0) As Point
        Return New Point(XCoord, YCoord, ZCoord)
    End Function
    Public Function CreateUnitVector(Optional ByVal XCoord As Double = 1, Optional ByVal YCoord As Double = 0, Optional ByVal ZCoord As Double = 0) As UnitVector
        Dim l As Double = Math.Sqrt(XCoord * XCoord + YCoord * YCoord + ZCoord * ZCoord)
        Return New UnitVector(XCoord / l, YCoord / l, ZCoord / l)
    End Function
    Public Function CreateVector(Optional ByVal XCoord As Double = 0, Optional ByVal YCoord As Double = 0, Optional ByVal ZCoord As Double = 0) As Vector
        Return New Vector(XCoord, YCoord, ZCoord)
    End Function
    Public Function CreateMatrix() As Matrix
        Return New Matrix()
    End Function
End Class

Partial Public Class TransientObjects
    Public Function CreateEdgeCollection(Optional ByVal Edges As Object = Nothing) As EdgeCollection
        ' The Edges argument is ignored, so the collection always starts empty. Inventor fills it
        ' with the given edges.
        Return New EdgeCollection()
    End Function
    Public Function CreateObjectCollection(Optional ByVal Objects As Object = Nothing) As ObjectCollection
        ' The Objects argument is ignored and the collection starts empty, unlike Inventor, which
        ' fills it with the given objects.
        Return New ObjectCollection(New List(Of Object))
    End Function
End Class

Partial Public Class ObjectCollection
    Inherits ItemList(Of Object)
    Friend Sub New(ByVal list As List(Of Object))
        MyBase.New(list, Function(o) "")
    End Sub

    Public Sub Add(ByVal Object_ As Object)
        List.Add(Object_)
    End Sub
End Class

''' <summary>Marks the picture objects of the API (thumbnails).</summary>
Public Interface IPictureDisp
End Interface

''' <summary>
''' A document's thumbnail: a blank placeholder picture (nothing is rendered), 120 by 120 pixels,
''' which oleaut32's stand-in (stubs/oleaut32) saves as a blank bitmap.
''' </summary>
Public Class BlankThumbnail
    Implements IPictureDisp, stdole.IPictureDisp

    Public ReadOnly Property Handle As Integer Implements stdole.IPictureDisp.Handle
    Public Property hPal As Integer Implements stdole.IPictureDisp.hPal
    ''' <summary>PICTYPE_BITMAP.</summary>
    Public ReadOnly Property Type As Short = 1 Implements stdole.IPictureDisp.Type
    ''' <summary>Width and height in HIMETRIC (120 pixels at 96 dpi).</summary>
    Public ReadOnly Property Width As Integer = 3175 Implements stdole.IPictureDisp.Width
    Public ReadOnly Property Height As Integer = 3175 Implements stdole.IPictureDisp.Height

    Public Sub Render(hdc As Integer, x As Integer, y As Integer, cx As Integer, cy As Integer, xSrc As Integer, ySrc As Integer, cxSrc As Integer, cySrc As Integer, prcWBounds As IntPtr) Implements stdole.IPictureDisp.Render
    End Sub
End Class

Partial Public Class _Document
    Public ReadOnly Property UnitsOfMeasure As UnitsOfMeasure
        Get
            Return New UnitsOfMeasure(Me)
        End Get
    End Property

    ''' <summary>No thumbnail is stored: a blank placeholder.</summary>
    Public ReadOnly Property Thumbnail As IPictureDisp
        Get
            Return New BlankThumbnail()
        End Get
    End Property

    ''' <summary>
    ''' Empty body: the option is not recorded and later saves are unaffected, unlike Inventor.
    ''' </summary>
    Public Sub SetThumbnailSaveOption(ByVal SaveOption As ThumbnailSaveOptionEnum, Optional ByVal ImageFullFileName As String = "")
    End Sub

    Public ReadOnly Property NeedsMigrating As Boolean
        Get
            Return False
        End Get
    End Property

    ''' <summary>
    ''' Empty body: nothing is recomputed, unlike Inventor, which updates the document here.
    ''' </summary>
    Public Sub Update2(Optional ByVal AcceptErrorsAndContinue As Boolean = False)
    End Sub

    Public ReadOnly Property AttributeManager As AttributeManager
        Get
            Return New AttributeManager(Me)
        End Get
    End Property

    Public ReadOnly Property ReferencedOLEFileDescriptors As ReferencedOLEFileDescriptors
        Get
            Return New ReferencedOLEFileDescriptors(Me)
        End Get
    End Property

    Public ReadOnly Property BrowserPanes As BrowserPanes
        Get
            Return New BrowserPanes(Xml.Element("FlatPattern"))
        End Get
    End Property
End Class

''' <summary>From the root's lengthUnits attribute ("in" for inches, else millimetres).</summary>
Partial Public Class UnitsOfMeasure
    Private ReadOnly _doc As _Document
    Friend Sub New(ByVal doc As _Document)
        _doc = doc
    End Sub
    Public Property LengthUnits As UnitsTypeEnum
        Get
            ' Only inches and millimetres exist here. Any other stored value reads as millimetres,
            ' and setting centimetres or metres stores "mm".
            Return If(CStr(_doc.Xml.Attribute("lengthUnits")) = "in", UnitsTypeEnum.kInchLengthUnits, UnitsTypeEnum.kMillimeterLengthUnits)
        End Get
        Set(ByVal value As UnitsTypeEnum)
            _doc.Xml.SetAttributeValue("lengthUnits", If(value = UnitsTypeEnum.kInchLengthUnits, "in", "mm"))
            _doc.Dirty = True
        End Set
    End Property
    ''' <summary>
    ''' This value is held in memory only, and each read of UnitsOfMeasure makes a new object, so a
    ''' value set here is gone on the next access. Inventor keeps it in the document.
    ''' </summary>
    Public Property LengthDisplayPrecision As Integer = 3
End Class

''' <summary>Attribute elements of the document: set, name, value. Found objects are the attributes' owners as named there.</summary>
Partial Public Class AttributeManager
    Private ReadOnly _doc As _Document
    Friend Sub New(ByVal doc As _Document)
        _doc = doc
    End Sub
    Private Function Matching(ByVal setName As String, ByVal attName As String, ByVal value As Object) As IEnumerable(Of XElement)
        Return _doc.Xml.Descendants("Attribute").Where(Function(e) (setName = "*" OrElse CStr(e.Attribute("set")) Like setName) AndAlso
                                                          (attName = "*" OrElse CStr(e.Attribute("name")) Like attName) AndAlso
                                                          (value Is Nothing OrElse CStr(value) = "*" OrElse CStr(e.Attribute("value")) = CStr(value)))
    End Function
    Public Function FindObjects(Optional ByVal AttributeSetName As String = "*", Optional ByVal AttributeName As String = "*", Optional ByVal AttributeValue As Object = Nothing) As ObjectCollection
        ' The items are the owner names from the XML, as strings, rather than the owning objects
        ' that Inventor returns.
        Return New ObjectCollection(Matching(AttributeSetName, AttributeName, AttributeValue).Select(Function(e) CObj(CStr(e.Attribute("owner")))).ToList())
    End Function
    Public Function FindAttributeSets(Optional ByVal AttributeSetName As String = "*", Optional ByVal AttributeName As String = "*", Optional ByVal AttributeValue As Object = Nothing) As AttributeSetsEnumerator
        Dim found = Matching(AttributeSetName, AttributeName, AttributeValue).ToList()
        Return New AttributeSetsEnumerator(found.Select(Function(e) CStr(e.Attribute("set"))).Distinct().Select(Function(n) New AttributeSet(n, found.Where(Function(e) CStr(e.Attribute("set")) = n).ToList(), _doc)).ToList())
    End Function
End Class

Partial Public Class AttributeSet
    Private ReadOnly _elements As List(Of XElement)
    Private ReadOnly _doc As _Document
    Friend Sub New(ByVal name As String, ByVal elements As List(Of XElement), ByVal doc As _Document)
        Me.New(name)
        _elements = elements
        _doc = doc
        For Each e As XElement In elements
            List.Add(New [Attribute](CStr(e.Attribute("name")), CStr(e.Attribute("value"))))
        Next
    End Sub
End Class

Partial Public Class AttributeSetsEnumerator
    Inherits ItemList(Of AttributeSet)
    Friend Sub New(ByVal list As List(Of AttributeSet))
        MyBase.New(list, Function(s) s.Name)
    End Sub
End Class

''' <summary>OLELink elements of the document (file attribute).</summary>
Partial Public Class ReferencedOLEFileDescriptors
    Implements IEnumerable
    Private ReadOnly _doc As _Document
    Friend Sub New(ByVal doc As _Document)
        _doc = doc
    End Sub
    Public ReadOnly Property Count As Integer
        Get
            Return _doc.Xml.Elements("OLELink").Count()
        End Get
    End Property
    Public Function Add(ByVal FullFileName As String, ByVal OLEDocumentType As OLEDocumentTypeEnum) As ReferencedOLEFileDescriptor
        Dim e As New XElement("OLELink", New XAttribute("file", FullFileName))
        _doc.Xml.Add(e)
        _doc.Dirty = True
        Return New ReferencedOLEFileDescriptor(_doc, e)
    End Function
    Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
        Return _doc.Xml.Elements("OLELink").Select(Function(e) New ReferencedOLEFileDescriptor(_doc, e)).ToList().GetEnumerator()
    End Function
End Class

Partial Public Class ReferencedOLEFileDescriptor
    Private ReadOnly _doc As _Document
    Private ReadOnly _e As XElement
    Friend Sub New(ByVal doc As _Document, ByVal e As XElement)
        _doc = doc
        _e = e
    End Sub
    Public ReadOnly Property FullFileName As String
        Get
            Return CStr(_e.Attribute("file"))
        End Get
    End Property
    Public Property DisplayName As String
        Get
            ' The setter ignores its value, so the name always stays the file name. Inventor lets
            ' the display name be changed.
            Return IO.Path.GetFileName(FullFileName)
        End Get
        Set(ByVal value As String)
        End Set
    End Property
    Public Sub Delete()
        _e.Remove()
        _doc.Dirty = True
    End Sub
End Class

''' <summary>The model browser: one pane whose top node holds "Flat Pattern" when the part has one
''' (its state tool tip is the FlatPattern's error attribute).</summary>
Partial Public Class BrowserPanes
    Private ReadOnly _flat As XElement
    Friend Sub New(ByVal flat As XElement)
        _flat = flat
    End Sub
    Default Public ReadOnly Property Item(ByVal Index As Object) As BrowserPane
        Get
            Dim pane As New BrowserPane()
            If _flat IsNot Nothing Then
                Dim node As New BrowserNode("Flat Pattern")
                node.BrowserNodeDefinition.StateIconToolTipText = CStr(_flat.Attribute("error"))
                pane.TopNode.BrowserNodes.List.Add(node)
            End If
            Return pane
        End Get
    End Property
End Class

Partial Public Class BrowserPane
    Public ReadOnly Property TopNode As New BrowserNode("")
End Class

Partial Public Class BrowserNode
    Friend Sub New(ByVal path As String)
        FullPath = path
    End Sub
    Public ReadOnly Property FullPath As String
    Public ReadOnly Property BrowserNodes As New BrowserNodes()
    Public ReadOnly Property BrowserNodeDefinition As New BrowserNodeDefinition()
End Class

Partial Public Class BrowserNodes
    Inherits ItemList(Of BrowserNode)
    Friend Sub New()
        MyBase.New(New List(Of BrowserNode), Function(n) n.FullPath)
    End Sub
End Class

Partial Public Class BrowserNodeDefinition
    Public Property StateIconToolTipText As String = ""
End Class

Public Enum DesignProjectTypeEnum
    kSingleUserMode = 36353
    kSharedMode = 36354
    kSemiIsolatedMode = 36355
    kVaultMode = 36357
End Enum

Public Enum StylesLibraryAccessEnum
    kReadOnlyStylesLibraryAccess = 54017
    kReadWriteStylesLibraryAccess = 54018
    kNoStylesLibraryAccess = 54019
End Enum

Public Enum UnitsTypeEnum
    kCentimeterLengthUnits = 11268
    kMillimeterLengthUnits = 11269
    kMeterLengthUnits = 11270
    kInchLengthUnits = 11272
End Enum

Public Enum BackgroundTypeEnum
    kGradientBackground = 10497
    kSolidBackground = 10498
    kImageBackground = 10499
End Enum

Public Enum ThumbnailSaveOptionEnum
    kNoThumbnail = 79873
    kActiveWindow = 79874
    kActiveComponentIsoViewOnSave = 79875
    kImportFromFile = 79876
End Enum

Public Enum OLEDocumentTypeEnum
    kOLEDocumentEmbeddingObject = 3330
    kOLEDocumentLinkObject = 3331
End Enum

Public Enum PropertiesForSummaryInformationEnum
    kTitleSummaryInformation = 2
    kThumbnailSummaryInformation = 17
End Enum

Partial Public Class ControlDefinition
    ''' <summary>Runs the command; the stand-in's commands all run at once.</summary>
    Public Sub Execute2(ByVal Synchronous As Boolean)
        Execute()
    End Sub
End Class

Partial Public Class TranslatorAddIn
    ''' <summary>Only a translator with an Opener (Exports.vb) imports its files; else TargetObject stays Nothing.</summary>
    Public Sub Open(ByVal SourceData As DataMedium, ByVal Context As TranslationContext, ByVal Options As NameValueMap, ByRef TargetObject As Object)
        TargetObject = If(Opener Is Nothing, Nothing, Opener(SourceData.FileName))
    End Sub
End Class
