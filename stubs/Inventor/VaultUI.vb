' Stand-in for Autodesk Inventor's API: the members the Vault add-in (Connectivity.InventorAddin.EdmAddin) calls. Environments and
' their change event, the application menu, help menu and command bars, command categories,
' popups, separators, key tips, progressive tooltips and the application's ready event. Not
' Inventor: plain objects the host example and the add-in's own code fill and read.

Imports System.Runtime.InteropServices

Partial Public Class UserInterfaceManager
    Private _environments As Environments
    Private _fileBrowserControls As CommandControls
    Private _helpControls As CommandControls
    Private _commandBars As CommandBars

    ''' <summary>One environment for each ribbon, named after it ("PartEnvironment", ...).</summary>
    Public ReadOnly Property Environments As Environments
        Get
            If _environments Is Nothing Then
                _environments = New Environments()
                For Each r As Ribbon In Ribbons
                    _environments.List.Add(New Environment(r.InternalName & "Environment", r.InternalName))
                Next
            End If
            Return _environments
        End Get
    End Property

    Public ReadOnly Property ActiveEnvironment As Environment
        Get
            Return Environments.Item(ActiveRibbon.InternalName & "Environment")
        End Get
    End Property

    ''' <summary>The application menu, with the stock entries the add-ins place theirs by.</summary>
    Public ReadOnly Property FileBrowserControls As CommandControls
        Get
            If _fileBrowserControls Is Nothing Then
                _fileBrowserControls = New CommandControls()
                _fileBrowserControls.AddStock("AppFileOpenCmd", "Open", {"CCV2OpenButton|Open"})
                _fileBrowserControls.AddStock("AppiPropertiesWrapperCmd", "iProperties", Nothing)
            End If
            Return _fileBrowserControls
        End Get
    End Property

    Public ReadOnly Property HelpControls As CommandControls
        Get
            If _helpControls Is Nothing Then
                _helpControls = New CommandControls()
                _helpControls.AddStock("AppMenuHelpTopicsCmd", "Help Topics", Nothing)
            End If
            Return _helpControls
        End Get
    End Property

    Public ReadOnly Property CommandBars As CommandBars
        Get
            If _commandBars Is Nothing Then _commandBars = New CommandBars()
            Return _commandBars
        End Get
    End Property

    ''' <summary>The stock tabs and panels the add-ins place their buttons by (tab|panel|split|button).</summary>
    Friend Sub AddStockPanels()
        For Each spec As String In {"Assembly|id_TabAssemble|id_PanelA_AssembleComponent|AssemblyPlaceSplit|CCV2PlaceButton",
                                    "Assembly|id_TabTube_Pipe|id_PanelA_TubePipeComponent|AssemblyPlaceSplit|CCV2PlaceButton",
                                    "Drawing|id_TabAnnotate|id_PanelD_AnnotateTable|DrawingRevisionSplit|DrawingRevisionTableCmd",
                                    "Drawing|id_TabAnnotateESKD|id_PanelD_ESKDAnnotateTable|DrawingRevisionSplit|DrawingRevisionTableCmd",
                                    "Part|id_TabManage|id_PanelP_ToolsInsert||PartiFeatureInsertCmd"}
            Dim p As String() = spec.Split("|"c)
            Dim tab As RibbonTab = Ribbons.Item(p(0)).RibbonTabs.Find(p(1))
            If tab Is Nothing Then
                ' A tab of another environment (tube and pipe, ESKD): there, but not shown.
                tab = New RibbonTab(p(1), p(1), "") With {.Visible = False}
                Ribbons.Item(p(0)).RibbonTabs.List.Add(tab)
            End If
            Dim panel As RibbonPanel = tab.RibbonPanels.Add(p(2), p(2), "")
            If p(3) = "" Then
                panel.CommandControls.AddStock(p(4), p(4), Nothing)
            Else
                panel.CommandControls.AddStock(p(3), p(3), {p(4) & "|" & p(4)})
            End If
        Next
        For Each r As Ribbon In Ribbons
            r.Manager = Me
            For Each t As RibbonTab In r.RibbonTabs
                t.Parent = r
            Next
        Next
    End Sub
End Class

Partial Public Class Environments
    Inherits NamedList(Of Environment)

    Friend Sub New()
        MyBase.New(Function(e) e.InternalName)
    End Sub
End Class

Partial Public Class Environment
    Friend Sub New(ByVal internalName As String, ByVal displayName As String)
        Me.InternalName = internalName
        Me.DisplayName = displayName
    End Sub
    Public ReadOnly Property InternalName As String
    Public ReadOnly Property DisplayName As String
End Class

Public Enum EnvironmentStateEnum
    kActivateEnvironmentState = 25345
    kTerminateEnvironmentState = 25346
    kResumeEnvironmentState = 25347
    kSuspendEnvironmentState = 25348
End Enum

Public Delegate Sub UserInterfaceEventsSink_OnResetCommandBarsEventHandler(ByVal CommandBars As ObjectsEnumerator, ByVal Context As NameValueMap)
Public Delegate Sub UserInterfaceEventsSink_OnEnvironmentChangeEventHandler(ByVal Environment As Environment, ByVal EnvironmentState As EnvironmentStateEnum,
        ByVal BeforeOrAfter As EventTimingEnum, ByVal Context As NameValueMap, <Out> ByRef HandlingCode As HandlingCodeEnum)

Partial Public Class UserInterfaceEvents
    Public Event OnEnvironmentChange As UserInterfaceEventsSink_OnEnvironmentChangeEventHandler
    ''' <summary>Nothing in the stand-in rebuilds command bars, so this is never raised.</summary>
    Public Event OnResetCommandBars As UserInterfaceEventsSink_OnResetCommandBarsEventHandler

    ''' <summary>Raised when the active document changes the environment, as Inventor does.</summary>
    Friend Sub RaiseEnvironmentChange(ByVal env As Environment)
        For Each t As EventTimingEnum In {EventTimingEnum.kBefore, EventTimingEnum.kAfter}
            ' This stub raises only the activate state, once before and once after. Inventor also
            ' reports terminate, suspend and resume through this event. HandlingCode is a constant
            ' passed ByRef, so any value a handler sets is dropped.
            RaiseEvent OnEnvironmentChange(env, EnvironmentStateEnum.kActivateEnvironmentState, t, New NameValueMap(), HandlingCodeEnum.kEventNotHandled)
        Next
    End Sub
End Class

Public Delegate Sub ApplicationEventsSink_OnReadyEventHandler(ByVal BeforeOrAfter As EventTimingEnum, ByVal Context As NameValueMap, <Out> ByRef HandlingCode As HandlingCodeEnum)

Partial Public Class ApplicationEvents
    Public Event OnReady As ApplicationEventsSink_OnReadyEventHandler

    ''' <summary>The host calls this once every add-in is loaded.</summary>
    Public Sub RaiseReady()
        RaiseEvent OnReady(EventTimingEnum.kAfter, New NameValueMap(), HandlingCodeEnum.kEventNotHandled)
    End Sub
End Class

Partial Public Class SoftwareVersion
    Public Property ProductName As String = "Autodesk Inventor"
End Class

Partial Public Class Ribbon
    Friend Manager As UserInterfaceManager

    ''' <summary>True for the ribbon of the active document's environment.</summary>
    Public ReadOnly Property Active As Boolean
        Get
            Return Manager IsNot Nothing AndAlso Manager.ActiveRibbon Is Me
        End Get
    End Property
End Class

Partial Public Class RibbonTabs
    Friend Owner As Ribbon
End Class

Partial Public Class RibbonTab
    Public Property Parent As Ribbon
    Public Property KeyTip As String = ""
    Public Property Contextual As Boolean
End Class

Partial Public Class RibbonPanel
    Public Property SlideOutKeyTip As String = ""
End Class

Partial Public Class CommandControls
    ''' <summary>A popup: the definition's control holding child controls.</summary>
    Public Function AddPopup(ByVal ButtonDefinition As ButtonDefinition, ByVal ControlDefinitions As ObjectCollection,
                             Optional ByVal UseLargeIcon As Boolean = False, Optional ByVal ShowText As Boolean = True,
                             Optional ByVal TargetControlInternalName As String = "", Optional ByVal InsertBeforeTargetControl As Boolean = False) As CommandControl
        Dim c As CommandControl = AddButton(ButtonDefinition, UseLargeIcon, ShowText, TargetControlInternalName, InsertBeforeTargetControl)
        c.ChildControls = New CommandControls()
        For Each d As ButtonDefinition In ControlDefinitions
            c.ChildControls.AddButton(d)
        Next
        Return c
    End Function

    ''' <summary>A separator is a control without a command ("|" in the host).</summary>
    Public Function AddSeparator(Optional ByVal TargetControlInternalName As String = "", Optional ByVal InsertBeforeTargetControl As Boolean = False) As CommandControl
        ' In this stub a separator is a disabled button definition whose display name is "|".
        ' Inventor reports a separator through the control's type rather than through a button
        ' definition.
        Dim c As New CommandControl(New ButtonDefinition("|", "Separator", "", "", "", Nothing) With {.Enabled = False}, False, False, Me)
        Insert(c, TargetControlInternalName, InsertBeforeTargetControl)
        Return c
    End Function

    ''' <summary>A stock control of Inventor, with its stock children ("name|text") when it is a split or menu.</summary>
    Friend Sub AddStock(ByVal name As String, ByVal text As String, ByVal children As String())
        Dim c As CommandControl = AddButton(New ButtonDefinition(text, name, "", "", "", Nothing))
        If children Is Nothing Then Return
        c.ChildControls = New CommandControls()
        For Each child As String In children
            c.ChildControls.AddButton(New ButtonDefinition(child.Split("|"c)(1), child.Split("|"c)(0), "", "", "", Nothing))
        Next
    End Sub
End Class

Partial Public Class CommandControl
    Public Property KeyTip As String = ""
    ''' <summary>The controls inside a split button or popup; Nothing for a plain button.</summary>
    Public Property ChildControls As CommandControls
End Class

Partial Public Class ButtonDefinition
    Public ReadOnly Property ProgressiveToolTip As New ProgressiveToolTip()
End Class

Partial Public Class ProgressiveToolTip
    Public Property Title As String = ""
    Public Property Description As String = ""
    Public Property ExpandedDescription As String = ""
    Public Property IsProgressive As Boolean
    Public Property Image As Object
End Class

Partial Public Class CommandManager
    Public ReadOnly Property CommandCategories As New CommandCategories()
End Class

Partial Public Class CommandCategories
    Inherits NamedList(Of CommandCategory)

    Friend Sub New()
        MyBase.New(Function(c) c.InternalName)
    End Sub

    ''' <summary>
    ''' ClientId is ignored in this stub. Inventor ties the category to the add-in named by
    ''' ClientId.
    ''' </summary>
    Public Function Add(ByVal DisplayName As String, ByVal InternalName As String, Optional ByVal ClientId As String = "") As CommandCategory
        If Find(InternalName) IsNot Nothing Then Throw New ArgumentException("A category named " & InternalName & " exists already.")
        Dim c As New CommandCategory(DisplayName, InternalName)
        List.Add(c)
        Return c
    End Function
End Class

Partial Public Class CommandCategory
    Friend Sub New(ByVal displayName As String, ByVal internalName As String)
        Me.DisplayName = displayName
        Me.InternalName = internalName
    End Sub
    Public ReadOnly Property DisplayName As String
    Public ReadOnly Property InternalName As String
    Public ReadOnly Property Definitions As New List(Of ControlDefinition)

    Public Sub Add(ByVal Definition As ControlDefinition)
        Definitions.Add(Definition)
    End Sub
End Class

Partial Public Class CommandBars
    Inherits NamedList(Of CommandBar)

    Friend Sub New()
        MyBase.New(Function(b) b.InternalName)
    End Sub

    ''' <summary>
    ''' BarType and ClientId are ignored in this stub: every bar is a plain list of controls.
    ''' Inventor builds a bar of the given type (regular, main menu or popup) and ties it to the
    ''' add-in named by ClientId.
    ''' </summary>
    Public Function Add(ByVal DisplayName As String, ByVal InternalName As String, Optional ByVal BarType As CommandBarTypeEnum = CommandBarTypeEnum.kRegularCommandBar,
                        Optional ByVal ClientId As String = "") As CommandBar
        If Find(InternalName) IsNot Nothing Then Throw New ArgumentException("A command bar named " & InternalName & " exists already.")
        Dim b As New CommandBar(DisplayName, InternalName)
        List.Add(b)
        Return b
    End Function
End Class

Partial Public Class CommandBar
    Friend Sub New(ByVal displayName As String, ByVal internalName As String)
        Me.DisplayName = displayName
        Me.InternalName = internalName
    End Sub
    Public ReadOnly Property DisplayName As String
    Public ReadOnly Property InternalName As String
    Public ReadOnly Property Controls As New CommandBarControls()
End Class

Partial Public Class CommandBarControls
    Inherits NamedList(Of CommandBarControl)

    Friend Sub New()
        MyBase.New(Function(c) c.InternalName)
    End Sub
End Class

Partial Public Class CommandBarControl
    Public Property InternalName As String
End Class

Public Enum CommandBarTypeEnum
    kRegularCommandBar = 19969
    kMainMenuBar = 19970
    kPopUpCommandBar = 19971
End Enum

Partial Public Class ObjectsEnumerator
    Implements IEnumerable

    ''' <summary>
    ''' Nothing in this stub fills _items, so enumerating a stub ObjectsEnumerator yields no items,
    ''' unlike Inventor, which hands over the objects the event concerns.
    ''' </summary>
    Private ReadOnly _items As New List(Of Object)

    Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
        Return _items.GetEnumerator()
    End Function
End Class

