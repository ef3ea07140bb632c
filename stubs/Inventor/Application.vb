' Stand-in for Autodesk Inventor's API: the application object, the add-in contract, events and
' small helper objects. Not Inventor: a plain model that lets the add-ins run outside it.

''' <summary>The contract every add-in server implements; the host calls Activate on load.</summary>
Public Interface ApplicationAddInServer
    Sub Activate(ByVal AddInSiteObject As ApplicationAddInSite, ByVal FirstTime As Boolean)
    Sub Deactivate()
    Sub ExecuteCommand(ByVal CommandID As Integer)
    ReadOnly Property Automation As Object
End Interface

Partial Public Class ApplicationAddInSite
    Public Sub New(ByVal app As Application)
        Application = app
    End Sub
    Public ReadOnly Property Application As Application
End Class

''' <summary>CreateObject("Inventor.Application") makes one, as COM would start Inventor.</summary>
<Runtime.InteropServices.ProgId("Inventor.Application")>
Partial Public Class Application
    Public Sub New()
        Documents = New Documents(Me)
        UserInterfaceManager = New UserInterfaceManager(Me)
        CommandManager = New CommandManager(Me)
        ApplicationEvents = New ApplicationEvents()
        SoftwareVersion = New SoftwareVersion()
        TransientObjects = New TransientObjects()
        ApplicationAddIns = New ApplicationAddIns()
        AddExportTranslators()
        RunningObjects.Register("Inventor.Application", Me)
    End Sub

    Public ReadOnly Property Documents As Documents
    Public ReadOnly Property UserInterfaceManager As UserInterfaceManager
    Public ReadOnly Property CommandManager As CommandManager
    Public ReadOnly Property ApplicationEvents As ApplicationEvents
    Public ReadOnly Property SoftwareVersion As SoftwareVersion
    Public ReadOnly Property TransientObjects As TransientObjects
    Public ReadOnly Property ApplicationAddIns As ApplicationAddIns
    ''' <summary>Window handle of the host's main window (0 when there is none).</summary>
    Public Property MainFrameHWND As Integer
    Public Property Caption As String = "Autodesk Inventor (stand-in)"
    Public Property SilentOperation As Boolean
    Public Property ScreenUpdating As Boolean = True

    ''' <summary>The document shown in the host, Nothing when none is open.</summary>
    Public ReadOnly Property ActiveDocument As Object
        Get
            Return Documents.Active
        End Get
    End Property

    ''' <summary>The stand-in has no in-place editing: the edited document is the active one.</summary>
    Public ReadOnly Property ActiveEditDocument As Object
        Get
            Return Documents.Active
        End Get
    End Property

    Public ReadOnly Property ActiveDocumentType As DocumentTypeEnum
        Get
            If Documents.Active Is Nothing Then Return DocumentTypeEnum.kUnknownDocumentObject
            Return Documents.Active.DocumentType
        End Get
    End Property
End Class

''' <summary>The stand-in's running-object registry, as Windows' running object table: a running
''' application registers itself under its ProgId; the last one registered is found.</summary>
Public NotInheritable Class RunningObjects
    Private Shared ReadOnly _objects As New Dictionary(Of String, Object)(StringComparer.OrdinalIgnoreCase)

    Public Shared Sub Register(ByVal ProgId As String, ByVal obj As Object)
        _objects(ProgId) = obj
    End Sub

    ''' <summary>The object running under ProgId, Nothing when none is.</summary>
    Public Shared Function Find(ByVal ProgId As String) As Object
        Dim obj As Object = Nothing
        _objects.TryGetValue(ProgId, obj)
        Return obj
    End Function
End Class

Partial Public Class SoftwareVersion
    ''' <summary>
    ''' Fixed defaults that no host fills and that a caller may overwrite, whereas Inventor reports
    ''' the installed release through read-only properties, so version checks here always see the
    ''' same release unless set.
    ''' </summary>
    Public Property DisplayVersion As String = "2024"
    Public Property Major As Integer = 28
    Public Property Minor As Integer = 0
    Public Property ServicePack As String = ""
End Class

''' <summary>Application-level events; the stand-in's own calls raise them.</summary>
Partial Public Class ApplicationEvents
    Public Event OnSaveDocument(ByVal DocumentObject As _Document, ByVal BeforeOrAfter As EventTimingEnum, ByVal Context As NameValueMap, ByRef HandlingCode As HandlingCodeEnum)
    Public Event OnOpenDocument(ByVal DocumentObject As _Document, ByVal FullDocumentName As String, ByVal BeforeOrAfter As EventTimingEnum, ByVal Context As NameValueMap, ByRef HandlingCode As HandlingCodeEnum)
    Public Event OnCloseDocument(ByVal DocumentObject As _Document, ByVal FullDocumentName As String, ByVal BeforeOrAfter As EventTimingEnum, ByVal Context As NameValueMap, ByRef HandlingCode As HandlingCodeEnum)
    Public Event OnActivateDocument(ByVal DocumentObject As _Document, ByVal BeforeOrAfter As EventTimingEnum, ByVal Context As NameValueMap, ByRef HandlingCode As HandlingCodeEnum)

    Friend Function RaiseSave(ByVal doc As _Document, ByVal timing As EventTimingEnum) As HandlingCodeEnum
        Dim code As HandlingCodeEnum = HandlingCodeEnum.kEventNotHandled
        RaiseEvent OnSaveDocument(doc, timing, New NameValueMap(), code)
        Return code
    End Function

    Friend Sub RaiseOpen(ByVal doc As _Document, ByVal timing As EventTimingEnum)
        RaiseEvent OnOpenDocument(doc, doc.FullFileName, timing, New NameValueMap(), HandlingCodeEnum.kEventNotHandled)
    End Sub

    Friend Sub RaiseClose(ByVal doc As _Document, ByVal timing As EventTimingEnum)
        RaiseEvent OnCloseDocument(doc, doc.FullFileName, timing, New NameValueMap(), HandlingCodeEnum.kEventNotHandled)
    End Sub

    Friend Sub RaiseActivate(ByVal doc As _Document, ByVal timing As EventTimingEnum)
        RaiseEvent OnActivateDocument(doc, timing, New NameValueMap(), HandlingCodeEnum.kEventNotHandled)
    End Sub
End Class

''' <summary>Named values handed to events and translators.</summary>
Partial Public Class NameValueMap
    Implements IEnumerable

    Private ReadOnly _names As New List(Of String)
    Private ReadOnly _values As New List(Of Object)

    Public ReadOnly Property Count As Integer
        Get
            Return _names.Count
        End Get
    End Property

    Public Sub Add(ByVal Name As String, ByVal Value As Object)
        _names.Add(Name)
        _values.Add(Value)
    End Sub

    Public Sub Remove(ByVal Index As Object)
        Dim i As Integer = IndexOf(Index)
        _names.RemoveAt(i)
        _values.RemoveAt(i)
    End Sub

    Public Sub Clear()
        _names.Clear()
        _values.Clear()
    End Sub

    Public ReadOnly Property Name(ByVal Index As Integer) As String
        Get
            Return _names(Index - 1)
        End Get
    End Property

    ''' <summary>By 1-based index or by name; setting an unknown name adds it.</summary>
    Default Public Property Item(ByVal Index As Object) As Object
        Get
            Return _values(IndexOf(Index))
        End Get
        Set(ByVal value As Object)
            If TypeOf Index Is String AndAlso Not _names.Contains(CStr(Index)) Then
                Add(CStr(Index), value)
            Else
                _values(IndexOf(Index)) = value
            End If
        End Set
    End Property

    Public Property Value(ByVal Name As String) As Object
        Get
            Return Item(Name)
        End Get
        Set(ByVal v As Object)
            Item(Name) = v
        End Set
    End Property

    Private Function IndexOf(ByVal Index As Object) As Integer
        If TypeOf Index Is String Then
            Dim i As Integer = _names.IndexOf(CStr(Index))
            If i < 0 Then Throw New ArgumentException("No value named " & CStr(Index))
            Return i
        End If
        Return CInt(Index) - 1
    End Function

    Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
        Return _values.GetEnumerator()
    End Function
End Class

Partial Public Class TransientObjects
    Public Function CreateNameValueMap() As NameValueMap
        Return New NameValueMap()
    End Function
    Public Function CreateTranslationContext() As TranslationContext
        Return New TranslationContext()
    End Function
    Public Function CreateDataMedium() As DataMedium
        Return New DataMedium()
    End Function
End Class

Public Enum HandlingCodeEnum
    kEventNotHandled = 13569
    kEventHandled = 13570
    kEventCanceled = 13571
End Enum

Public Enum EventTimingEnum
    kBefore = 18689
    kAfter = 18690
    kAbort = 18691
End Enum
