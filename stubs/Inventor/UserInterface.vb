' Stand-in for Autodesk Inventor's API: ribbons, tabs, panels, controls and command definitions.
' The host example draws what these collections hold; a click runs ButtonDefinition.Execute.

''' <summary>A named list with Inventor's 1-based Item, which throws for an unknown name.</summary>
Public Class NamedList(Of T)
    Implements IEnumerable

    Friend ReadOnly List As New List(Of T)
    Private ReadOnly _nameOf As Func(Of T, String)

    Friend Sub New(ByVal nameSelector As Func(Of T, String))
        _nameOf = nameSelector
    End Sub

    Public ReadOnly Property Count As Integer
        Get
            Return List.Count
        End Get
    End Property

    Default Public ReadOnly Property Item(ByVal Index As Object) As T
        Get
            If TypeOf Index Is String Then
                For Each x As T In List
                    If _nameOf(x) = CStr(Index) Then Return x
                Next
                Throw New ArgumentException("The parameter is incorrect: " & CStr(Index))
            End If
            Return List(CInt(Index) - 1)
        End Get
    End Property

    Friend Function Find(ByVal name As String) As T
        Return List.FirstOrDefault(Function(x) _nameOf(x) = name)
    End Function

    Friend Sub Insert(ByVal x As T, ByVal target As String, ByVal before As Boolean)
        Dim i As Integer = List.FindIndex(Function(y) _nameOf(y) = target)
        If String.IsNullOrEmpty(target) OrElse i < 0 Then
            List.Add(x)
        Else
            List.Insert(If(before, i, i + 1), x)
        End If
    End Sub

    Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
        Return List.ToList().GetEnumerator()
    End Function
End Class

Partial Public Class UserInterfaceManager
    Private ReadOnly _app As Application

    Friend Sub New(ByVal app As Application)
        _app = app
        Ribbons = New Ribbons()
        UserInterfaceEvents = New UserInterfaceEvents()
        ' The stock ribbons and the tabs the add-ins look for.
        Ribbons.Add("ZeroDoc", {"id_GetStarted|Get Started", "id_TabTools|Tools"})
        Ribbons.Add("Part", {"id_TabModel|3D Model", "id_TabSheetMetal|Sheet Metal", "id_TabFlatPattern|Flat Pattern", "id_TabTools|Tools"})
        Ribbons.Add("Assembly", {"id_TabAssemble|Assemble", "id_TabWeld|Weld", "id_TabTools|Tools"})
        Ribbons.Add("Drawing", {"id_TabPlaceViews|Place Views", "id_TabAnnotate|Annotate", "id_TabTools|Tools"})
        Ribbons.Add("Presentation", {"id_TabPresentation|Presentation", "id_TabTools|Tools"})
        Ribbons.Add("iFeatures", {"id_TabiFeatures|iFeatures"})
        Ribbons.Add("UnknownDocument", {"id_GetStarted|Get Started"})
        AddStockPanels()
    End Sub

    Public ReadOnly Property Ribbons As Ribbons
    Public ReadOnly Property UserInterfaceEvents As UserInterfaceEvents

    ''' <summary>The ribbon that fits the active document, as Inventor switches them.</summary>
    Public ReadOnly Property ActiveRibbon As Ribbon
        Get
            Select Case _app.ActiveDocumentType
                Case DocumentTypeEnum.kPartDocumentObject : Return Ribbons.Item("Part")
                Case DocumentTypeEnum.kAssemblyDocumentObject : Return Ribbons.Item("Assembly")
                Case DocumentTypeEnum.kDrawingDocumentObject : Return Ribbons.Item("Drawing")
                Case DocumentTypeEnum.kPresentationDocumentObject : Return Ribbons.Item("Presentation")
                Case Else : Return Ribbons.Item("ZeroDoc")
            End Select
        End Get
    End Property

    ''' <summary>
    ''' What Inventor does on a ribbon reset: the add-ins' panels and tabs are removed from every
    ''' ribbon, then OnResetRibbonInterface asks the add-ins to build them again.
    ''' </summary>
    Public Sub ResetRibbonInterface()
        For Each r As Ribbon In Ribbons
            r.RibbonTabs.List.RemoveAll(Function(t) t.ClientId <> "")
            For Each t As RibbonTab In r.RibbonTabs
                t.RibbonPanels.List.RemoveAll(Function(p) p.ClientId <> "")
            Next
        Next
        UserInterfaceEvents.RaiseResetRibbonInterface()
    End Sub
End Class

Partial Public Class UserInterfaceEvents
    Public Event OnResetRibbonInterface(ByVal Context As NameValueMap)

    Friend Sub RaiseResetRibbonInterface()
        RaiseEvent OnResetRibbonInterface(New NameValueMap())
    End Sub
End Class

Partial Public Class Ribbons
    Inherits NamedList(Of Ribbon)

    Friend Sub New()
        MyBase.New(Function(r) r.InternalName)
    End Sub

    Friend Sub Add(ByVal name As String, ByVal tabs As String())
        Dim r As New Ribbon(name)
        For Each t As String In tabs
            r.RibbonTabs.List.Add(New RibbonTab(t.Split("|"c)(1), t.Split("|"c)(0), ""))
        Next
        List.Add(r)
    End Sub
End Class

Partial Public Class Ribbon
    Friend Sub New(ByVal name As String)
        InternalName = name
        RibbonTabs = New RibbonTabs() With {.Owner = Me}
    End Sub
    Public ReadOnly Property InternalName As String
    Public ReadOnly Property RibbonTabs As RibbonTabs
End Class

Partial Public Class RibbonTabs
    Inherits NamedList(Of RibbonTab)

    Friend Sub New()
        MyBase.New(Function(t) t.InternalName)
    End Sub

    Public Function Add(ByVal DisplayName As String, ByVal InternalName As String, ByVal ClientId As String,
                        Optional ByVal TargetTabInternalName As String = "", Optional ByVal InsertBeforeTargetTab As Boolean = False,
                        Optional ByVal Contextual As Boolean = False) As RibbonTab
        ' Contextual is never read here, so the tab is added as an ordinary tab. In Inventor a
        ' contextual tab shows only in its own context.
        If Find(InternalName) IsNot Nothing Then Throw New ArgumentException("A tab named " & InternalName & " exists already.")
        Dim t As New RibbonTab(DisplayName, InternalName, ClientId) With {.Parent = Owner}
        Insert(t, TargetTabInternalName, InsertBeforeTargetTab)
        Return t
    End Function
End Class

Partial Public Class RibbonTab
    Friend Sub New(ByVal displayName As String, ByVal internalName As String, ByVal clientId As String)
        Me.DisplayName = displayName
        Me.InternalName = internalName
        Me.ClientId = clientId
        RibbonPanels = New RibbonPanels()
    End Sub
    Public Property DisplayName As String
    Public ReadOnly Property InternalName As String
    Public ReadOnly Property ClientId As String
    Public Property Visible As Boolean = True
    Public ReadOnly Property RibbonPanels As RibbonPanels
End Class

Partial Public Class RibbonPanels
    Inherits NamedList(Of RibbonPanel)

    Friend Sub New()
        MyBase.New(Function(p) p.InternalName)
    End Sub

    Public Function Add(ByVal DisplayName As String, ByVal InternalName As String, ByVal ClientId As String,
                        Optional ByVal TargetPanelInternalName As String = "", Optional ByVal InsertBeforeTargetPanel As Boolean = False) As RibbonPanel
        If Find(InternalName) IsNot Nothing Then Throw New ArgumentException("A panel named " & InternalName & " exists already.")
        Dim p As New RibbonPanel(DisplayName, InternalName, ClientId, Me)
        Insert(p, TargetPanelInternalName, InsertBeforeTargetPanel)
        Return p
    End Function
End Class

Partial Public Class RibbonPanel
    Private ReadOnly _owner As RibbonPanels

    Friend Sub New(ByVal displayName As String, ByVal internalName As String, ByVal clientId As String, ByVal owner As RibbonPanels)
        Me.DisplayName = displayName
        Me.InternalName = internalName
        Me.ClientId = clientId
        _owner = owner
        CommandControls = New CommandControls()
        SlideoutControls = New CommandControls()
    End Sub
    Public Property DisplayName As String
    Public ReadOnly Property InternalName As String
    Public ReadOnly Property ClientId As String
    Public Property Visible As Boolean = True
    Public ReadOnly Property CommandControls As CommandControls
    Public ReadOnly Property SlideoutControls As CommandControls

    Public Sub Delete()
        _owner.List.Remove(Me)
    End Sub
End Class

Partial Public Class CommandControls
    Inherits NamedList(Of CommandControl)

    Friend Sub New()
        MyBase.New(Function(c) c.InternalName)
    End Sub

    Public Function AddButton(ByVal ButtonDefinition As ButtonDefinition, Optional ByVal UseLargeIcon As Boolean = False,
                              Optional ByVal ShowText As Boolean = True, Optional ByVal TargetControlInternalName As String = "",
                              Optional ByVal InsertBeforeTargetControl As Boolean = False) As CommandControl
        ' UseLargeIcon and ShowText are only stored on the control; nothing here changes how the
        ' button is drawn from them.
        Dim c As New CommandControl(ButtonDefinition, UseLargeIcon, ShowText, Me)
        Insert(c, TargetControlInternalName, InsertBeforeTargetControl)
        Return c
    End Function
End Class

Partial Public Class CommandControl
    Private ReadOnly _owner As CommandControls

    Friend Sub New(ByVal definition As ControlDefinition, ByVal useLargeIcon As Boolean, ByVal showText As Boolean, ByVal owner As CommandControls)
        ControlDefinition = definition
        Me.UseLargeIcon = useLargeIcon
        Me.ShowText = showText
        _owner = owner
    End Sub
    Public ReadOnly Property ControlDefinition As ControlDefinition
    Public Property UseLargeIcon As Boolean
    Public Property ShowText As Boolean
    Public Property Visible As Boolean = True
    Public ReadOnly Property InternalName As String
        Get
            Return ControlDefinition.InternalName
        End Get
    End Property
    Public ReadOnly Property DisplayName As String
        Get
            Return ControlDefinition.DisplayName
        End Get
    End Property

    Public Sub Delete()
        _owner.List.Remove(Me)
    End Sub
End Class

Partial Public Class CommandManager
    Private ReadOnly _app As Application

    Friend Sub New(ByVal app As Application)
        _app = app
        ControlDefinitions = New ControlDefinitions()
    End Sub
    Public ReadOnly Property ControlDefinitions As ControlDefinitions
End Class

Partial Public Class ControlDefinitions
    Inherits NamedList(Of ControlDefinition)

    Friend Sub New()
        MyBase.New(Function(d) d.InternalName)
    End Sub

    ''' <summary>Icons are kept as given (the stand-in draws none).</summary>
    Public Function AddButtonDefinition(ByVal DisplayName As String, ByVal InternalName As String, ByVal Classification As CommandTypesEnum,
                                        Optional ByVal ClientId As Object = Nothing, Optional ByVal DescriptionText As String = "",
                                        Optional ByVal ToolTipText As String = "", Optional ByVal StandardIcon As Object = Nothing,
                                        Optional ByVal LargeIcon As Object = Nothing,
                                        Optional ByVal ButtonDisplay As ButtonDisplayEnum = ButtonDisplayEnum.kDisplayTextInLearningMode) As ButtonDefinition
        ' ButtonDisplay and Classification are never read or stored, so the definition has no
        ' record of them. In Inventor, ButtonDisplay decides when the button shows its text
        ' (never, always or in learning mode).
        If Find(InternalName) IsNot Nothing Then Throw New ArgumentException("A definition named " & InternalName & " exists already.")
        Dim b As New ButtonDefinition(DisplayName, InternalName, CStr(ClientId), DescriptionText, ToolTipText, Me) With {
            .StandardIcon = StandardIcon, .LargeIcon = LargeIcon}
        List.Add(b)
        Return b
    End Function
End Class

Partial Public Class ControlDefinition
    Private ReadOnly _owner As ControlDefinitions

    Friend Sub New(ByVal displayName As String, ByVal internalName As String, ByVal clientId As String,
                   ByVal description As String, ByVal toolTip As String, ByVal owner As ControlDefinitions)
        Me.DisplayName = displayName
        Me.InternalName = internalName
        Me.ClientId = clientId
        DescriptionText = description
        ToolTipText = toolTip
        _owner = owner
    End Sub
    Public Property DisplayName As String
    Public ReadOnly Property InternalName As String
    Public ReadOnly Property ClientId As String
    Public Property DescriptionText As String
    Public Property ToolTipText As String
    Public Property Enabled As Boolean = True
    Public Property StandardIcon As Object
    Public Property LargeIcon As Object

    ''' <summary>
    ''' The base Execute does nothing, so only a ButtonDefinition reacts to Execute here. Inventor's
    ''' ControlDefinition.Execute runs the command for any definition.
    ''' </summary>
    Public Overridable Sub Execute()
    End Sub

    Public Sub Delete()
        _owner.List.Remove(Me)
    End Sub
End Class

Partial Public Class ButtonDefinition
    Inherits ControlDefinition

    Public Event OnExecute(ByVal Context As NameValueMap)
    Public Event OnHelp(ByVal Context As NameValueMap, ByRef HandlingCode As HandlingCodeEnum)

    Friend Sub New(ByVal displayName As String, ByVal internalName As String, ByVal clientId As String,
                   ByVal description As String, ByVal toolTip As String, ByVal owner As ControlDefinitions)
        MyBase.New(displayName, internalName, clientId, description, toolTip, owner)
    End Sub

    ''' <summary>What a click on the button does: OnExecute, when the button is enabled.</summary>
    Public Overrides Sub Execute()
        If Enabled Then RaiseEvent OnExecute(New NameValueMap())
    End Sub

    ''' <summary>What F1 on the button does; returns how the add-in answered.</summary>
    Public Function Help() As HandlingCodeEnum
        Dim code As HandlingCodeEnum = HandlingCodeEnum.kEventNotHandled
        RaiseEvent OnHelp(New NameValueMap(), code)
        Return code
    End Function
End Class

Public Enum CommandTypesEnum
    kShapeEditCmdType = 1
    kQueryOnlyCmdType = 2
    kFilePropertyEditCmdType = 4
    kUpdateWithReferencesCmdType = 8
    kNonShapeEditCmdType = 16
    kEditMaskCmdType = 31
    kReferencesChangeCmdType = 32
    kSchemaChangeCmdType = 64
End Enum

Public Enum ButtonDisplayEnum
    kNoTextWithIcon = 26369
    kAlwaysDisplayText = 26370
    kDisplayTextInLearningMode = 26371
End Enum
