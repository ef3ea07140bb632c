' Stand-in for Autodesk Inventor's API: documents. A document is a small XML file (format in
' README.md beside this file); the objects below read and write that XML, and Save writes it back,
' so what an add-in changes shows in the file.

Partial Public Class Documents
    Implements IEnumerable

    Private ReadOnly _app As Application
    Private ReadOnly _open As New List(Of Document)

    Friend Sub New(ByVal app As Application)
        _app = app
    End Sub

    ''' <summary>The document shown in the host; Nothing when none is.</summary>
    Friend Property Active As Document

    Public ReadOnly Property Count As Integer
        Get
            Return _open.Count
        End Get
    End Property

    Default Public ReadOnly Property Item(ByVal Index As Integer) As Document
        Get
            Return _open(Index - 1)
        End Get
    End Property

    Public ReadOnly Property ItemByName(ByVal FullDocumentName As String) As Document
        Get
            Dim d As Document = Find(FullDocumentName)
            If d Is Nothing Then Throw New ArgumentException("The document is not open: " & FullDocumentName)
            Return d
        End Get
    End Property

    Public ReadOnly Property VisibleDocuments As IEnumerable
        Get
            Return _open.Where(Function(d) d.Visible).ToList()
        End Get
    End Property

    Friend Function Find(ByVal path As String) As Document
        Dim full As String = Document.NormalPath(path)
        Return _open.FirstOrDefault(Function(d) String.Equals(d.FullFileName, full, StringComparison.OrdinalIgnoreCase))
    End Function

    ''' <summary>Opens the file (or returns it when it is open already); a visible one becomes active.</summary>
    Public Function Open(ByVal FullDocumentName As String, Optional ByVal OpenVisible As Boolean = True) As Document
        Dim d As Document = Find(FullDocumentName)
        If d Is Nothing Then
            d = Document.Load(_app, FullDocumentName)
            _app.ApplicationEvents.RaiseOpen(d, EventTimingEnum.kBefore)
            _open.Add(d)
            _app.ApplicationEvents.RaiseOpen(d, EventTimingEnum.kAfter)
        End If
        If OpenVisible Then
            d.Visible = True
            d.Activate()
        End If
        Return d
    End Function

    ''' <summary>A new, unsaved document of the given type; SaveAs gives it its file.</summary>
    Public Function Add(ByVal DocumentType As DocumentTypeEnum, Optional ByVal TemplateFileName As String = "", Optional ByVal CreateVisible As Boolean = True) As Document
        Dim root As XElement
        If TemplateFileName <> "" AndAlso IO.File.Exists(Document.NormalPath(TemplateFileName)) Then
            root = XDocument.Load(Document.NormalPath(TemplateFileName)).Root
        Else
            root = New XElement(Document.RootName(DocumentType))
        End If
        Dim d As Document = Document.Create(_app, root, "")
        _open.Add(d)
        If CreateVisible Then
            d.Visible = True
            d.Activate()
        End If
        Return d
    End Function

    Public Sub CloseAll(Optional ByVal VisibleOnly As Boolean = False)
        For Each d As Document In _open.ToList()
            If Not VisibleOnly OrElse d.Visible Then d.Close(True)
        Next
    End Sub

    Friend Sub Remove(ByVal d As Document)
        _open.Remove(d)
        If Active Is d Then
            ' The next document (or none) is shown: its environment comes, as in Inventor.
            Active = _open.LastOrDefault(Function(x) x.Visible)
            _app.UserInterfaceManager.UserInterfaceEvents.RaiseEnvironmentChange(_app.UserInterfaceManager.ActiveEnvironment)
        End If
    End Sub

    Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
        Return _open.ToList().GetEnumerator()
    End Function
End Class

''' <summary>What every document has in common (the API's _Document).</summary>
Partial Public MustInherit Class _Document
    Protected ReadOnly App As Application
    ''' <summary>The document's XML, read from and written to FullFileName.</summary>
    Public ReadOnly Xml As XElement

    Protected Sub New(ByVal app As Application, ByVal root As XElement, ByVal fullFileName As String)
        Me.App = app
        Xml = root
        Me.FullFileName = fullFileName
        PropertySets = New PropertySets(Me)
    End Sub

    Public MustOverride ReadOnly Property DocumentType As DocumentTypeEnum
    Public Property FullFileName As String
    Public ReadOnly Property PropertySets As PropertySets
    Public Property Dirty As Boolean
    Public Property Visible As Boolean

    Public ReadOnly Property FullDocumentName As String
        Get
            Return FullFileName
        End Get
    End Property

    Public Property DisplayName As String
        Get
            If _displayName <> "" Then Return _displayName
            If FullFileName = "" Then Return RootName(DocumentType) & "1"
            Return IO.Path.GetFileName(FullFileName)
        End Get
        Set(ByVal value As String)
            _displayName = value
        End Set
    End Property
    Private _displayName As String

    ''' <summary>The document subtype GUID, from the root's subType attribute.</summary>
    Public ReadOnly Property SubType As String
        Get
            Return DocumentSubType.DocumentSubTypeID
        End Get
    End Property

    Public ReadOnly Property DocumentSubType As DocumentSubType
        Get
            Dim s As String = CStr(Xml.Attribute("subType"))
            Select Case s
                Case "SheetMetal" : Return New DocumentSubType("{9C464203-9BAE-11D3-8BAD-0060B0CE6BB4}", "Sheet Metal")
                Case "Weldment" : Return New DocumentSubType("{28EC8354-9024-440F-A8A2-0E0E55D635B0}", "Weldment")
                Case Nothing, ""
                    Select Case DocumentType
                        Case DocumentTypeEnum.kPartDocumentObject : Return New DocumentSubType("{4D29B490-49B2-11D0-93C3-7E0706000000}", "Modeling")
                        Case DocumentTypeEnum.kAssemblyDocumentObject : Return New DocumentSubType("{E60F81E1-49B3-11D0-93C3-7E0706000000}", "Assembly")
                        Case DocumentTypeEnum.kDrawingDocumentObject : Return New DocumentSubType("{BBF9FDF1-52DC-11D0-8C04-0800090BE8EC}", "Drawing")
                        Case Else : Return New DocumentSubType("{76283A80-50DD-11D3-A7E3-00C04F79D7BC}", "Presentation")
                    End Select
                Case Else : Return New DocumentSubType(s, s)
            End Select
        End Get
    End Property

    Public Sub Activate()
        App.ApplicationEvents.RaiseActivate(Me, EventTimingEnum.kBefore)
        Visible = True
        App.Documents.Active = CType(Me, Document)
        App.UserInterfaceManager.UserInterfaceEvents.RaiseEnvironmentChange(App.UserInterfaceManager.ActiveEnvironment)
        App.ApplicationEvents.RaiseActivate(Me, EventTimingEnum.kAfter)
    End Sub

    ''' <summary>Writes the XML to FullFileName, with OnSaveDocument before and after.</summary>
    Public Sub Save()
        If FullFileName = "" Then Throw New InvalidOperationException("The document has no file name yet: use SaveAs.")
        If App.ApplicationEvents.RaiseSave(Me, EventTimingEnum.kBefore) = HandlingCodeEnum.kEventCanceled Then Exit Sub
        Write(FullFileName)
        App.ApplicationEvents.RaiseSave(Me, EventTimingEnum.kAfter)
    End Sub

    ''' <summary>
    ''' Both arguments are ignored, and only this document is saved. In Inventor, SaveDependents
    ''' also saves the documents this one references.
    ''' </summary>
    Public Sub Save2(Optional ByVal SaveDependents As Boolean = True, Optional ByVal DocumentsToSave As Object = Nothing)
        Save()
    End Sub

    ''' <summary>Writes the document to another file; unless it is a copy, the document moves there.</summary>
    Public Sub SaveAs(ByVal FileName As String, ByVal SaveCopyAs As Boolean)
        Write(NormalPath(FileName))
        If Not SaveCopyAs Then FullFileName = NormalPath(FileName)
    End Sub

    Friend Sub Write(ByVal path As String)
        Dim dir As String = IO.Path.GetDirectoryName(path)
        If dir <> "" Then IO.Directory.CreateDirectory(dir)
        Xml.Save(path)
        Dirty = False
    End Sub

    Public Sub Close(Optional ByVal SkipSave As Boolean = False)
        If Not SkipSave AndAlso Dirty AndAlso FullFileName <> "" Then Save()
        App.ApplicationEvents.RaiseClose(Me, EventTimingEnum.kBefore)
        App.Documents.Remove(CType(Me, Document))
        App.ApplicationEvents.RaiseClose(Me, EventTimingEnum.kAfter)
    End Sub

    ''' <summary>
    ''' This does nothing in the stub. Inventor's Update recomputes the document.
    ''' </summary>
    Public Sub Update()
    End Sub

    ''' <summary>
    ''' This is empty as well. Inventor's Rebuild recomputes the whole document.
    ''' </summary>
    Public Sub Rebuild()
    End Sub

    ''' <summary>Backslash paths as the add-ins write them become this machine's paths.</summary>
    Public Shared Function NormalPath(ByVal path As String) As String
        If String.IsNullOrEmpty(path) Then Return path
        Return IO.Path.GetFullPath(path.Replace("\"c, IO.Path.DirectorySeparatorChar))
    End Function

    Friend Shared Function RootName(ByVal t As DocumentTypeEnum) As String
        Select Case t
            Case DocumentTypeEnum.kPartDocumentObject : Return "Part"
            Case DocumentTypeEnum.kAssemblyDocumentObject : Return "Assembly"
            Case DocumentTypeEnum.kDrawingDocumentObject : Return "Drawing"
            Case Else : Return "Presentation"
        End Select
    End Function
End Class

Partial Public MustInherit Class Document
    Inherits _Document

    Protected Sub New(ByVal app As Application, ByVal root As XElement, ByVal fullFileName As String)
        MyBase.New(app, root, fullFileName)
    End Sub

    Friend Shared Function Load(ByVal app As Application, ByVal path As String) As Document
        Dim full As String = NormalPath(path)
        If Not IO.File.Exists(full) Then Throw New IO.FileNotFoundException("Cannot open " & path, full)
        Return Create(app, XDocument.Load(full).Root, full)
    End Function

    Friend Shared Function Create(ByVal app As Application, ByVal root As XElement, ByVal full As String) As Document
        Select Case root.Name.LocalName
            Case "Part" : Return New PartDocument(app, root, full)
            Case "Assembly" : Return New AssemblyDocument(app, root, full)
            Case "Drawing" : Return New DrawingDocument(app, root, full)
            Case "Presentation" : Return New PresentationDocument(app, root, full)
            Case Else : Throw New InvalidOperationException("Not a document of the stand-in: " & full)
        End Select
    End Function
End Class

Partial Public Class PartDocument
    Inherits Document
    Friend Sub New(ByVal app As Application, ByVal root As XElement, ByVal full As String)
        MyBase.New(app, root, full)
    End Sub
    Public Overrides ReadOnly Property DocumentType As DocumentTypeEnum
        Get
            Return DocumentTypeEnum.kPartDocumentObject
        End Get
    End Property
End Class

Partial Public Class AssemblyDocument
    Inherits Document
    Friend Sub New(ByVal app As Application, ByVal root As XElement, ByVal full As String)
        MyBase.New(app, root, full)
    End Sub
    Public Overrides ReadOnly Property DocumentType As DocumentTypeEnum
        Get
            Return DocumentTypeEnum.kAssemblyDocumentObject
        End Get
    End Property
End Class

Partial Public Class DrawingDocument
    Inherits Document
    Friend Sub New(ByVal app As Application, ByVal root As XElement, ByVal full As String)
        MyBase.New(app, root, full)
    End Sub
    Public Overrides ReadOnly Property DocumentType As DocumentTypeEnum
        Get
            Return DocumentTypeEnum.kDrawingDocumentObject
        End Get
    End Property
End Class

Partial Public Class PresentationDocument
    Inherits Document
    Friend Sub New(ByVal app As Application, ByVal root As XElement, ByVal full As String)
        MyBase.New(app, root, full)
    End Sub
    Public Overrides ReadOnly Property DocumentType As DocumentTypeEnum
        Get
            Return DocumentTypeEnum.kPresentationDocumentObject
        End Get
    End Property
End Class

Partial Public Class DocumentSubType
    Friend Sub New(ByVal id As String, ByVal name As String)
        DocumentSubTypeID = id
        DisplayName = name
    End Sub
    Public ReadOnly Property DocumentSubTypeID As String
    Public ReadOnly Property DisplayName As String
End Class

''' <summary>The four standard property sets, always present, over PropertySet elements of the XML.</summary>
Partial Public Class PropertySets
    Implements IEnumerable

    Friend Shared ReadOnly Standard As String()() = {
        New String() {"Inventor Summary Information", "Summary Information", "{F29F85E0-4FF9-1068-AB91-08002B27B3D9}",
            "Title|Subject|Author|Keywords|Comments|Last Saved By|Revision Number|Thumbnail"},
        New String() {"Inventor Document Summary Information", "Document Summary Information", "{D5CDD502-2E9C-101B-9397-08002B2CF9AE}",
            "Category|Manager|Company"},
        New String() {"Design Tracking Properties", "Design Tracking Properties", "{32853F0F-3444-11D1-9E93-0060B03C1CA6}",
            "Creation Time|Part Number|Project|Cost Center|Checked By|Date Checked|Engr Approved By|Engr Date Approved|User Status|Material|Catalog Web Link|Description|Vendor|Document SubType|Document SubType Name|Mfg Approved By|Mfg Date Approved|Cost|Standard|Design Status|Designer|Engineer|Authority|Stock Number|Mass|SurfaceArea|Volume|Density|Flat Pattern Width|Flat Pattern Length|Flat Pattern Area|Sheet Metal Rule|Sheet Metal Width|Sheet Metal Length|Sheet Metal Area|Appearance"},
        New String() {"Inventor User Defined Properties", "User Defined Properties", "{D5CDD505-2E9C-101B-9397-08002B2CF9AE}", ""}}

    Private ReadOnly _doc As _Document
    Private ReadOnly _sets As New List(Of PropertySet)

    Friend Sub New(ByVal doc As _Document)
        _doc = doc
        For Each s As String() In Standard
            _sets.Add(New PropertySet(doc, s(0), s(1), s(2), s(3).Split({"|"c}, StringSplitOptions.RemoveEmptyEntries)))
        Next
        ' Further sets that the file names.
        For Each e As XElement In doc.Xml.Elements("PropertySet")
            Dim n As String = CStr(e.Attribute("name"))
            If Find(n) Is Nothing Then _sets.Add(New PropertySet(doc, n, n, "{" & Guid.NewGuid().ToString().ToUpper() & "}", {}))
        Next
    End Sub

    Public ReadOnly Property Count As Integer
        Get
            Return _sets.Count
        End Get
    End Property

    Private Function Find(ByVal name As String) As PropertySet
        Return _sets.FirstOrDefault(Function(s) s.Name = name OrElse s.DisplayName = name OrElse s.InternalName = name)
    End Function

    ''' <summary>By 1-based index, name, display name or internal name.</summary>
    Default Public ReadOnly Property Item(ByVal Index As Object) As PropertySet
        Get
            If TypeOf Index Is String Then
                Dim s As PropertySet = Find(CStr(Index))
                If s Is Nothing Then Throw New ArgumentException("No property set " & CStr(Index))
                Return s
            End If
            Return _sets(CInt(Index) - 1)
        End Get
    End Property

    Public Function Add(ByVal Name As String, Optional ByVal InternalName As String = "") As PropertySet
        If Find(Name) IsNot Nothing Then Throw New ArgumentException("The property set exists: " & Name)
        Dim s As New PropertySet(_doc, Name, Name, If(InternalName = "", "{" & Guid.NewGuid().ToString().ToUpper() & "}", InternalName), {})
        s.Element(True)
        _sets.Add(s)
        Return s
    End Function

    Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
        Return _sets.ToList().GetEnumerator()
    End Function
End Class

Partial Public Class PropertySet
    Implements IEnumerable

    Private ReadOnly _doc As _Document
    Private ReadOnly _standardNames As String()

    Friend Sub New(ByVal doc As _Document, ByVal name As String, ByVal displayName As String, ByVal internalName As String, ByVal standardNames As String())
        _doc = doc
        Me.Name = name
        Me.DisplayName = displayName
        Me.InternalName = internalName
        _standardNames = standardNames
    End Sub

    Public ReadOnly Property Name As String
    Public ReadOnly Property DisplayName As String
    Public ReadOnly Property InternalName As String

    Public ReadOnly Property Parent As Object
        Get
            Return _doc
        End Get
    End Property

    ''' <summary>The set's element in the XML, matched by any of its names.</summary>
    Friend Function Element(ByVal create As Boolean) As XElement
        Dim e As XElement = _doc.Xml.Elements("PropertySet").FirstOrDefault(
            Function(x) CStr(x.Attribute("name")) = Name OrElse CStr(x.Attribute("name")) = DisplayName OrElse CStr(x.Attribute("name")) = InternalName)
        If e Is Nothing AndAlso create Then
            e = New XElement("PropertySet", New XAttribute("name", Name))
            _doc.Xml.Add(e)
        End If
        Return e
    End Function

    Private Function Names() As List(Of String)
        Dim list As New List(Of String)(_standardNames)
        Dim e As XElement = Element(False)
        If e IsNot Nothing Then
            For Each p As XElement In e.Elements("Property")
                If Not list.Contains(CStr(p.Attribute("name"))) Then list.Add(CStr(p.Attribute("name")))
            Next
        End If
        Return list
    End Function

    Public ReadOnly Property Count As Integer
        Get
            Return Names().Count
        End Get
    End Property

    ''' <summary>By 1-based index or name. A standard property is always there; another one must be in the file.</summary>
    Default Public ReadOnly Property Item(ByVal Index As Object) As [Property]
        Get
            Dim all As List(Of String) = Names()
            If TypeOf Index Is String Then
                If Not all.Contains(CStr(Index)) Then Throw New ArgumentException("No property " & CStr(Index) & " in " & Name)
                Return New [Property](Me, CStr(Index))
            End If
            Return New [Property](Me, all(CInt(Index) - 1))
        End Get
    End Property

    Public ReadOnly Property ItemByPropId(ByVal PropId As Integer) As [Property]
        Get
            Return Item(PropIdName(PropId))
        End Get
    End Property

    ''' <summary>
    ''' PropId is ignored, so the new property can be found only by name. In Inventor, a PropId
    ''' passed here becomes the property's id.
    ''' </summary>
    Public Function Add(ByVal PropValue As Object, Optional ByVal Name As String = "", Optional ByVal PropId As Object = Nothing) As [Property]
        If Names().Contains(Name) Then Throw New ArgumentException("The property exists: " & Name)
        Dim p As New [Property](Me, Name)
        p.Value = PropValue
        Return p
    End Function

    Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
        Return Names().Select(Function(n) New [Property](Me, n)).ToList().GetEnumerator()
    End Function

    Friend ReadOnly Property Document As _Document
        Get
            Return _doc
        End Get
    End Property
End Class

''' <summary>One iProperty: a Property element with name, value and, for other than text, type.</summary>
Partial Public Class [Property]
    Private ReadOnly _set As PropertySet

    Friend Sub New(ByVal owner As PropertySet, ByVal name As String)
        _set = owner
        Me.Name = name
    End Sub

    Public ReadOnly Property Name As String
    Public ReadOnly Property DisplayName As String
        Get
            Return Name
        End Get
    End Property

    Public ReadOnly Property Parent As PropertySet
        Get
            Return _set
        End Get
    End Property

    Private Function Element(ByVal create As Boolean) As XElement
        Dim s As XElement = _set.Element(create)
        If s Is Nothing Then Return Nothing
        Dim e As XElement = s.Elements("Property").FirstOrDefault(Function(x) CStr(x.Attribute("name")) = Name)
        If e Is Nothing AndAlso create Then
            e = New XElement("Property", New XAttribute("name", Name), New XAttribute("value", ""))
            s.Add(e)
        End If
        Return e
    End Function

    Public Property Value As Object
        Get
            Dim e As XElement = Element(False)
            If e Is Nothing Then
                ' Inventor's default part number is the file name.
                If Name = "Part Number" AndAlso _set.Document.FullFileName <> "" Then Return IO.Path.GetFileNameWithoutExtension(_set.Document.FullFileName)
                If Name = "Thumbnail" Then Return _set.Document.Thumbnail
                ' A part's Material is its material.
                If Name = "Material" AndAlso TypeOf _set.Document Is PartDocument Then Return CType(_set.Document, PartDocument).ActiveMaterial.DisplayName
                Return ""
            End If
            Dim v As String = CStr(e.Attribute("value"))
            Select Case CStr(e.Attribute("type"))
                Case "Double" : Return Double.Parse(v, Globalization.CultureInfo.InvariantCulture)
                Case "Integer" : Return Integer.Parse(v, Globalization.CultureInfo.InvariantCulture)
                Case "Boolean" : Return Boolean.Parse(v)
                Case "Date" : Return Date.Parse(v, Globalization.CultureInfo.InvariantCulture)
                Case Else : Return v
            End Select
        End Get
        Set(ByVal v As Object)
            Dim e As XElement = Element(True)
            e.SetAttributeValue("type", If(TypeOf v Is String OrElse v Is Nothing, Nothing, v.GetType().Name.Replace("Int32", "Integer").Replace("DateTime", "Date").Replace("Single", "Double")))
            e.SetAttributeValue("value", Convert.ToString(v, Globalization.CultureInfo.InvariantCulture))
            _set.Document.Dirty = True
        End Set
    End Property

    ''' <summary>
    ''' Here the expression is only the value read as text, and setting it stores a plain text value
    ''' with no type. Inventor keeps the expression apart from the value, and it may be a formula.
    ''' </summary>
    Public Property Expression As String
        Get
            Return CStr(Value)
        End Get
        Set(ByVal v As String)
            Value = v
        End Set
    End Property

    Public Sub Delete()
        Dim e As XElement = Element(False)
        If e IsNot Nothing Then e.Remove()
        _set.Document.Dirty = True
    End Sub
End Class

Public Enum DocumentTypeEnum
    kUnknownDocumentObject = 12289
    kPartDocumentObject = 12290
    kAssemblyDocumentObject = 12291
    kDrawingDocumentObject = 12292
    kPresentationDocumentObject = 12293
    kDesignElementDocumentObject = 12294
    kForeignModelDocumentObject = 12295
    kSATFileDocumentObject = 12296
    kNoDocument = 12297
    kNestingDocument = 12298
End Enum
