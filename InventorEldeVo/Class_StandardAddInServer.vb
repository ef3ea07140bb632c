' Builds the add-in's ribbon panels and ties its buttons and document-save events to external
' libraries loaded by reflection from the add-in's own folder. AddToUserInterface first asks the
' activation library for license state, then places the same ButtonDefinition objects on panels in
' the zero-document, assembly, weld, sheet metal and flat pattern tabs. Each button handler loads
' a library, creates one class with a fixed constructor argument list and invokes a single
' parameterless method on it. The license result is kept in the _lic string, which every publish
' tool instance receives. The Globals module holds the shared Inventor application object, the
' client id string and helpers for window handles and COM pictures.
Option Strict Off

Imports Inventor
Imports System.Runtime.InteropServices
Imports System.Reflection
Imports Microsoft.Win32


Namespace InventorEldeVo
    ' The following uniquely identifies the addin.
    <ProgIdAttribute("InventorEldeVo.StandardAddInServer"),
     GuidAttribute("ae875956-8e11-47b0-afbe-7b3a28017b28")>
    Partial Public Class StandardAddInServer
        Implements Inventor.ApplicationAddInServer

        ' Define user interface events.
        Private WithEvents m_uiEvents As UserInterfaceEvents

        ''' <summary>
        ''' The OnSaveDocument handler below is bound through this WithEvents field, so it runs only
        ''' while the field holds an ApplicationEvents object.
        ''' </summary>
        Private WithEvents m_appEvents As ApplicationEvents

        ' Define the buttondefinitions.
        Private WithEvents m_BraviToButton As ButtonDefinition

        Private WithEvents m_EldeVoPublishButton As ButtonDefinition

        ' Define the settings buttons
        Private WithEvents m_BraviToSettingsButton As ButtonDefinition

        ' Define the about and help buttons
        Private WithEvents m_EldeVoAboutButton As ButtonDefinition

        Private WithEvents m_EldeVoHelpButton As ButtonDefinition

        ' Declare the ribbon panels.
        Private EldeVoToolspanel As RibbonPanel
        Private EldeVoAssemblepanel As RibbonPanel
        Private EldeVoWeldpanel As RibbonPanel
        Private EldeVoPartpanel As RibbonPanel
        Private BraviTopanel As RibbonPanel
        Private EldeVoFlatpatternpanel As RibbonPanel
        Private EldeVoPlaceviewspanel As RibbonPanel

        'Paths of the tool libraries
        Private BraviToExist As String = My.Application.Info.DirectoryPath & "\BraviTo.dll"
        ''' <summary>
        ''' These paths are built from the add-in's directory when the instance is constructed.
        ''' File.Exists checks only the activation library and the batch executable; the BraviTo
        ''' path is read directly when a handler runs.
        ''' </summary>
        Private EldeVoActivationExist As String = My.Application.Info.DirectoryPath & "\MatPropActivation.dll"
        Private EldeVoBatchToolExist As String = My.Application.Info.DirectoryPath & "\Lib\PublishToolBatch.exe"
        ''' <summary>
        ''' Ends with a separator and is passed as the last constructor argument to both external
        ''' libraries.
        ''' </summary>
        Private AssemblyFolder As String = My.Application.Info.DirectoryPath & "\"

        Private NoDocsOpen As Boolean

        ''' <summary>
        ''' Set only by LoadLicense and only ever to True; they stay False when the activation
        ''' library is absent or its checks fail.
        ''' </summary>
        Private PTlic As Boolean
        Private PTBlic As Boolean
        ''' <summary>
        ''' Two Boolean.ToString values joined by a semicolon, for example "True;False" when only
        ''' the publish tool check passes. This default stays in place if LoadLicense is skipped or
        ''' throws before its last line.
        ''' </summary>
        Private _lic As String = "False" & ";" & "False"
        ''' <summary>
        ''' Passed as InventorVersion to the security manager and as the first constructor argument
        ''' of the About dialog class.
        ''' </summary>
        Private strVersion As String = Nothing
        ''' <summary>
        ''' Late-bound object, created together with this instance from the add-in directory and the
        ''' "Languages" name.
        ''' </summary>
        Private lng As Object = New LanguagesLib.Languages(My.Application.Info.DirectoryPath, "Languages")

        Public ReadOnly Property Automation() As Object Implements Inventor.ApplicationAddInServer.Automation
            Get
                ' This property is provided to allow the add-in to expose an API
                ' of its own to other programs. Typically, this  would be done by
                ' implementing the returned object as a custom interface that
                ' could be used by the external program via a Visual Basic cast.
                ' This returns nothing to the Inventor application if not being
                ' used.
                Return Nothing

            End Get
        End Property


        Public Sub ExecuteCommand(ByVal commandID As Integer) Implements Inventor.ApplicationAddInServer.ExecuteCommand
            ' Note:this method is now obsolete, you should use the 
            ' ControlDefinition functionality for implementing commands.
        End Sub

        ' This function Is where you add buttons And anything else To the UI.
        Private Sub AddToUserInterface()

            'Load licensing
            If System.IO.File.Exists(EldeVoActivationExist) Then
                ' The license is loaded before any panel is built, so _lic is set before a button
                ' can create the publish tool. Any exception is reported in a message box and the
                ' UI build carries on with the previous _lic.
                Try
                    LoadLicense()
                Catch
                    System.Windows.Forms.MessageBox.Show("Unable to load license", "Publish Tool")
                End Try
            End If


            ' Connect To the user interface And retrieve objects that will be used To
            ' add user interface elements To the Inventor environment.
            ' Obtain the zerodoc ribbon,
            Dim zeroDocRibbon As Inventor.Ribbon = g_inventorApplication.UserInterfaceManager.Ribbons.Item("ZeroDoc")

            ' Obtain the part ribbon,
            Dim partRibbon As Inventor.Ribbon = g_inventorApplication.UserInterfaceManager.Ribbons.Item("Part")

            ' Obtain the assembly ribbon.
            Dim assemblyRibbon As Inventor.Ribbon = g_inventorApplication.UserInterfaceManager.Ribbons.Item("Assembly")

            ' Get the Tools menu from the zerodoc ribbon first
            Dim zeroDocToolsTab As Inventor.RibbonTab = zeroDocRibbon.RibbonTabs.Item("id_TabTools")

            ' Get the Tools menus from the other ribbons
            Dim assemblyAssembleTab As Inventor.RibbonTab = assemblyRibbon.RibbonTabs.Item("id_TabAssemble")
            Dim assemblyWeldTab As Inventor.RibbonTab = assemblyRibbon.RibbonTabs.Item("id_TabWeld")
            Dim partModelTab As Inventor.RibbonTab = partRibbon.RibbonTabs.Item("id_TabModel")
            Dim partSheetMetalTab As Inventor.RibbonTab = partRibbon.RibbonTabs.Item("id_TabSheetMetal")
            Dim FlatPatternTab As Inventor.RibbonTab = partRibbon.RibbonTabs.Item("id_TabFlatPattern")


            ' Add Toolspanel to the Tools menu.
            EldeVoToolspanel = zeroDocToolsTab.RibbonPanels.Add("EldeVo", "RibbonUIEldeVoPanel", AddInClientID(), "", False)

            'Connect to the ribbon tabs for the different documents
            'Obtain the flatpattern panel.
            Try
                ' On a ribbon reset this method runs again and a panel with this internal name may
                ' already exist, so Item is tried first and the Catch creates the panel only when
                ' the lookup throws.
                EldeVoFlatpatternpanel = FlatPatternTab.RibbonPanels.Item("RibbonUIEldeVoPanel")
            Catch ex As Exception
                EldeVoFlatpatternpanel = FlatPatternTab.RibbonPanels.Add("EldeVo", "RibbonUIEldeVoPanel", AddInClientID(), "", False)
            End Try

            'Obtain the assemblypanel if exists
            Try
                EldeVoAssemblepanel = assemblyAssembleTab.RibbonPanels.Item("RibbonUIEldeVoPanel")
            Catch ex As Exception
                ' Add takes display name, internal name, client id, target panel and an
                ' insert-before flag, so this panel goes just before the target panel.
                EldeVoAssemblepanel = assemblyAssembleTab.RibbonPanels.Add("EldeVo", "RibbonUIEldeVoPanel", AddInClientID(), "id_PanelP_ShowPanels", True)
            End Try


            'Obtain the weldpanel if exists
            Try
                EldeVoWeldpanel = assemblyWeldTab.RibbonPanels.Item("RibbonUIEldeVoPanel")
            Catch ex As Exception
                EldeVoWeldpanel = assemblyWeldTab.RibbonPanels.Add("EldeVo", "RibbonUIEldeVoPanel", AddInClientID(), "id_PanelP_ShowPanels", True)
            End Try

            'Obtain the sheetmetalpanel.
            BraviTopanel = partSheetMetalTab.RibbonPanels.Add("EldeVo", "RibbonUIEldeVoPanel", AddInClientID(), "id_PanelP_ShowPanels", True)


            'Add  buttons to the panel
            EldeVoToolspanel.CommandControls.AddButton(m_EldeVoPublishButton, True, True)

            ' The same ButtonDefinition objects go on every panel, so a click runs the same
            ' OnExecute handler whichever tab it comes from. The Boolean arguments select the
            ' large icon and show the text.
            EldeVoToolspanel.SlideoutControls.AddButton(m_BraviToSettingsButton, False, True)
            EldeVoToolspanel.SlideoutControls.AddButton(m_EldeVoHelpButton, False, True)
            EldeVoToolspanel.SlideoutControls.AddButton(m_EldeVoAboutButton, False, True)


            'Add  buttons to asssembly ribbon bar
            EldeVoAssemblepanel.CommandControls.AddButton(m_BraviToButton, True, True)
            EldeVoAssemblepanel.SlideoutControls.AddButton(m_BraviToSettingsButton, False, True)
            EldeVoAssemblepanel.SlideoutControls.AddButton(m_EldeVoHelpButton, False, True)
            EldeVoAssemblepanel.SlideoutControls.AddButton(m_EldeVoAboutButton, False, True)

            'Add  buttons to weld ribbon bar
            EldeVoWeldpanel.CommandControls.AddButton(m_BraviToButton, True, True)
            EldeVoWeldpanel.SlideoutControls.AddButton(m_BraviToSettingsButton, False, True)
            EldeVoWeldpanel.SlideoutControls.AddButton(m_EldeVoHelpButton, False, True)
            EldeVoWeldpanel.SlideoutControls.AddButton(m_EldeVoAboutButton, False, True)

            'Add  buttons to sheetmetal ribbon bar
            BraviTopanel.CommandControls.AddButton(m_BraviToButton, True, True)
            BraviTopanel.SlideoutControls.AddButton(m_BraviToSettingsButton, False, True)
            BraviTopanel.SlideoutControls.AddButton(m_EldeVoHelpButton, False, True)
            BraviTopanel.SlideoutControls.AddButton(m_EldeVoAboutButton, False, True)

            'Add  buttons to flatpattern ribbon bar
            EldeVoFlatpatternpanel.CommandControls.AddButton(m_BraviToButton, True, True)
            EldeVoFlatpatternpanel.SlideoutControls.AddButton(m_BraviToSettingsButton, False, True)
            EldeVoFlatpatternpanel.SlideoutControls.AddButton(m_EldeVoHelpButton, False, True)
            EldeVoFlatpatternpanel.SlideoutControls.AddButton(m_EldeVoAboutButton, False, True)

        End Sub

        ''' <summary>
        ''' Inventor raises this when the user resets the ribbon. The assembly, weld and flat
        ''' pattern panels reuse an existing panel through the Try/Item step; the tools and sheet
        ''' metal panels are added directly.
        ''' </summary>
        Private Sub m_uiEvents_OnResetRibbonInterface(ByVal Context As NameValueMap) Handles m_uiEvents.OnResetRibbonInterface
            ' Recreate the user interface.
            AddToUserInterface()
        End Sub

        ''' <summary>
        ''' Reads the library bytes and loads them with Assembly.Load, which holds no lock on the
        ''' file on disk and yields a separate loaded copy on each click. It then creates
        ''' clsDefaultClass and runs StartPublishTool. The third constructor argument is False here
        ''' and True in the Publish button handler; that is the only difference between the two
        ''' commands.
        ''' </summary>
        Private Sub m_BraviToButtonDef_OnExecute(ByVal Context As NameValueMap) Handles m_BraviToButton.OnExecute

            Dim v_class As String = "EldevoPublishTool.clsDefaultClass"
            Dim dll As System.Reflection.Assembly = Reflection.Assembly.Load(System.IO.File.ReadAllBytes(BraviToExist))
            Dim oType As Type = dll.GetType(v_class)

            ' Activator looks for a public constructor taking these four values in this order:
            ' application, license string, flag, folder. If none matches it throws
            ' MissingMethodException.
            Dim v As Object = Activator.CreateInstance(oType, {g_inventorApplication, _lic, False, AssemblyFolder})

            v.GetType().GetMethod("StartPublishTool").Invoke(v, Nothing)

        End Sub

        ''' <summary>
        ''' Opens the help page in the shell's default handler and sets kEventHandled so Inventor
        ''' does not show its own help for this command. The other OnHelp handlers follow the same
        ''' pattern.
        ''' </summary>
        Private Sub m_BraviToButton_OnHelp(ByVal Context As NameValueMap, ByRef HandlingCode As HandlingCodeEnum) Handles m_BraviToButton.OnHelp
            Dim strUrl As String
            strUrl = "https://www.help-portal.example"
            System.Diagnostics.Process.Start(strUrl)
            HandlingCode = HandlingCodeEnum.kEventHandled
        End Sub

        ''' <summary>
        ''' Same load-and-create sequence as the BraviTo button, but passes True as the third
        ''' constructor argument.
        ''' </summary>
        Private Sub m_EldeVoPublishButton_OnExecute(ByVal Context As NameValueMap) Handles m_EldeVoPublishButton.OnExecute

            Dim v_class As String = "EldevoPublishTool.clsDefaultClass"
            Dim dll As Reflection.Assembly = Assembly.Load(System.IO.File.ReadAllBytes(BraviToExist))
            Dim oType As Type = dll.GetType(v_class)
            Dim v As Object = Activator.CreateInstance(oType, {g_inventorApplication, _lic, True, AssemblyFolder})
            v.GetType().GetMethod("StartPublishTool").Invoke(v, Nothing)

        End Sub

        Private Sub m_EldeVoPublishButton_OnHelp(ByVal Context As NameValueMap, ByRef HandlingCode As HandlingCodeEnum) Handles m_EldeVoPublishButton.OnHelp
            Dim strUrl As String
            strUrl = "https://www.help-portal.example"
            System.Diagnostics.Process.Start(strUrl)
            HandlingCode = HandlingCodeEnum.kEventHandled
        End Sub

        ''' <summary>
        ''' Creates the publish tool with the same arguments as the Publish button but calls
        ''' StartPublishToolSettings instead of StartPublishTool.
        ''' </summary>
        Private Sub m_EldeVoSettingsSheetMetal_OnExecute(ByVal Context As NameValueMap) Handles m_BraviToSettingsButton.OnExecute

            Dim v_class As String = "EldevoPublishTool.clsDefaultClass"
            Dim dll As Reflection.Assembly = Assembly.Load(System.IO.File.ReadAllBytes(BraviToExist))
            Dim oType As Type = dll.GetType(v_class)
            Dim v As Object = Activator.CreateInstance(oType, {g_inventorApplication, _lic, True, AssemblyFolder})
            v.GetType().GetMethod("StartPublishToolSettings").Invoke(v, Nothing)

        End Sub

        Private Sub m_BraviToSettingsButton_OnHelp(ByVal Context As NameValueMap, ByRef HandlingCode As HandlingCodeEnum) Handles m_BraviToSettingsButton.OnHelp
            Dim strUrl As String
            strUrl = "https://www.help-portal.example"
            System.Diagnostics.Process.Start(strUrl)
            HandlingCode = HandlingCodeEnum.kEventHandled
        End Sub

        ''' <summary>
        ''' Loads the activation library from bytes and creates clsConnections with the version, the
        ''' application name and the add-in folder. It then calls StartActivation.
        ''' </summary>
        Private Sub m_EldeVoAbout_OnExecute(ByVal Context As NameValueMap) Handles m_EldeVoAboutButton.OnExecute

            Dim v_class As String = "MatPropActivation.clsConnections"
            Dim dll As Reflection.Assembly = Assembly.Load(System.IO.File.ReadAllBytes(EldeVoActivationExist))
            Dim oType As Type = dll.GetType(v_class)
            Dim v As Object = Activator.CreateInstance(oType, {strVersion, "Publish Tool", AssemblyFolder})
            v.GetType().GetMethod("StartActivation").Invoke(v, Nothing)

        End Sub

        Private Sub m_EldeVoAboutButton_OnHelp(ByVal Context As NameValueMap, ByRef HandlingCode As HandlingCodeEnum) Handles m_EldeVoAboutButton.OnHelp
            Dim strUrl As String
            strUrl = "https://www.help-portal.example"
            System.Diagnostics.Process.Start(strUrl)
            HandlingCode = HandlingCodeEnum.kEventHandled
        End Sub

        ''' <summary>
        ''' Opens the same help page as the OnHelp handlers. OnExecute has no handling code to set.
        ''' </summary>
        Private Sub m_EldeVoHelp_OnExecute(ByVal Context As NameValueMap) Handles m_EldeVoHelpButton.OnExecute
            Dim strUrl As String
            strUrl = "https://www.help-portal.example"
            System.Diagnostics.Process.Start(strUrl)

        End Sub

#Region "Load parameters"

        'Part and sheetmetal geometry handle
        Private Sub m_ApplicationEvents_OnSaveDocument(ByVal DocumentObject As _Document, ByVal BeforeOrAfter As EventTimingEnum, ByVal Context As NameValueMap, ByRef HandlingCode As HandlingCodeEnum) Handles m_appEvents.OnSaveDocument

            ' Save fires both before and after the write. Acting only in the kBefore phase puts
            ' the parameter and scale work into the document before it is stored.
            If BeforeOrAfter <> EventTimingEnum.kBefore Then Exit Sub

            ' LoadSheetMetalDrawingScale receives no document, so its work is left to the
            ' DrawingScale constructor.
            If DocumentObject.DocumentType = DocumentTypeEnum.kDrawingDocumentObject Then
                LoadSheetMetalDrawingScale()
            End If

            If DocumentObject.DocumentType = DocumentTypeEnum.kPartDocumentObject Then
                ' The subtype is read from DocumentObject, so it checks the document being saved.
                If DocumentObject.DocumentSubType.DocumentSubTypeID = "{9C464203-9BAE-11D3-8BAD-0060B0CE6BB4}" Then
                    LoadSheetMetalParameters(DocumentObject)
                End If
            End If

        End Sub

        ''' <summary>
        ''' One SecurityManager instance is checked twice, with App changed between the checks.
        ''' Properties and CheckDate are late-bound, which Option Strict Off allows. The batch check
        ''' runs only when the batch executable exists. Example: the first check passes and the
        ''' executable is absent, giving "True;False".
        ''' </summary>
        Sub LoadLicense()
            Dim v_class As String = "MatPropActivation.SecurityManager"
            Dim dll As Reflection.Assembly = Assembly.Load(System.IO.File.ReadAllBytes(EldeVoActivationExist))
            Dim oType As Object = dll.CreateInstance(v_class)

            'Just to initialize...
            oType.InventorVersion = strVersion
            oType.App = "Publish Tool"
            ' The flags are only ever set to True here, so when a ribbon reset calls this again a
            ' True from an earlier call is kept.
            If oType.CheckDate Then
                PTlic = True
            End If

            If System.IO.File.Exists(EldeVoBatchToolExist) Then
                oType.App = "Publish Tool Batch"
                If oType.CheckDate Then
                    PTBlic = True
                End If
            End If
            _lic = PTlic.ToString & ";" & PTBlic.ToString

        End Sub

        Sub LoadSheetMetalParameters(ByVal oDoc As Document)
            ' LoadFrom uses the path, unlike the byte loads in the button handlers. The type is
            ' looked up in the publish tool library under the BraviTo namespace.
            Dim sheetMetalParams As Object = Activator.CreateInstance(Reflection.Assembly.LoadFrom(BraviToExist).GetType("BraviTo.Parameters"))
            ' Fixed values are sent on every save: BlockModifyAsk False and FirstLoad True.
            Dim BlockModifyAsk As Boolean = False
            Dim FirstLoad As Boolean = True
            sheetMetalParams.CreateParams(oDoc, BlockModifyAsk, FirstLoad)
        End Sub

        Sub LoadSheetMetalDrawingScale()
            ' The created instance is discarded right away, so any effect comes from the
            ' DrawingScale constructor alone.
            Activator.CreateInstance(Reflection.Assembly.LoadFrom(BraviToExist).GetType("BraviTo.DrawingScale"))
        End Sub

#End Region

        'Language
        Private Function GetTaalBestand(ByVal strLng As String, ByVal bLngChange As Boolean) As String

            'Read registry to get Language
            Dim regsubkey As RegistryKey = Registry.CurrentUser.OpenSubKey("SOFTWARE\\EldeVo\\2012", False)
            ' Without the key, the passed strLng is returned unchanged. If the key exists but has
            ' no Language value, GetValue gives Nothing and CStr(Nothing) returns Nothing instead
            ' of the passed default.
            If (regsubkey IsNot Nothing) Then
                strLng = CStr(regsubkey.GetValue("Language"))
                regsubkey.Close()
            End If
            Return strLng
        End Function

        Private Function GetModalForm(ByVal bModal As Boolean) As Boolean
            'Read registry to get the modal setting
            Dim regsubkey As RegistryKey = Registry.CurrentUser.OpenSubKey("SOFTWARE\\EldeVo\\2012", False)
            If (regsubkey IsNot Nothing) Then
                Try
                    ' A DWORD 1 converts to True and a missing value (Nothing) to False. Text that
                    ' CBool cannot convert throws, the Catch ignores it, and bModal keeps the
                    ' caller's value.
                    bModal = CBool(regsubkey.GetValue("LoadModal"))
                Catch ex As Exception

                End Try
                regsubkey.Close()

            End If
            GetModalForm = bModal
        End Function

    End Class

End Namespace

''' <summary>
''' g_inventorApplication must be set before AddToUserInterface runs, because every ribbon lookup
''' goes through it.
''' </summary>
Public Module Globals

    ' Make the inventor application object visible to all code in the project.
    Public g_inventorApplication As Application

    ' Returns the correct Guid String from the class
    ' Important to add the {} in order to match up with what
    ' is generated by the Windows API
    Public Function AddInClientID() As String
        ' The empty string is the result if the attribute lookup throws.
        AddInClientID = ""
        Try
            ' Takes the first GuidAttribute declared directly on StandardAddInServer; an empty
            ' array would throw, which the Catch absorbs.
            Dim clientIDAttribute As GuidAttribute = CType((GetType(InventorEldeVo.StandardAddInServer)).GetCustomAttributes(GetType(GuidAttribute), False)(0), GuidAttribute)

            ' Wraps the attribute value in braces, which the ribbon panel Add calls take as the
            ' client id.
            AddInClientID = "{" & clientIDAttribute.Value.ToString() & "}"
        Catch
        End Try
    End Function

    ''' <summary>
    ''' Wraps a raw window handle so it can be passed as the owner to Windows Forms methods that
    ''' take an IWin32Window.
    ''' </summary>
    Public Class WindowWrapper
        Implements System.Windows.Forms.IWin32Window
        Public Sub New(ByVal handle As IntPtr)
            _hwnd = handle
        End Sub

        Public ReadOnly Property Handle() As IntPtr Implements System.Windows.Forms.IWin32Window.Handle
            Get
                Return _hwnd
            End Get
        End Property

        Private _hwnd As IntPtr
    End Class

    ''' <summary>
    ''' Turns a .NET icon or bitmap into a COM IPictureDisp through OleCreatePictureIndirect, for
    ''' COM APIs that take pictures in that form.
    ''' </summary>
    Public NotInheritable Class PictureDispConverter
        ''' <summary>
        ''' With PreserveSig False, a failing HRESULT is raised as an exception. AsAny marshals the
        ''' descriptor class using its sequential field layout.
        ''' </summary>
        <DllImport("OleAut32.dll", EntryPoint:="OleCreatePictureIndirect", _
          ExactSpelling:=True, PreserveSig:=False)> _
        Private Shared Function OleCreatePictureIndirect( _
             <MarshalAs(UnmanagedType.AsAny)> ByVal picdesc As Object, ByRef iid As Guid, _
             <MarshalAs(UnmanagedType.Bool)> ByVal fOwn As Boolean) As stdole.IPictureDisp
        End Function

        ''' <summary>
        ''' The interface id of IPictureDisp, read once from the interop type and passed by
        ''' reference on each call.
        ''' </summary>
        Private Shared iPictureDispGuid As Guid = GetType(stdole.IPictureDisp).GUID

        Public Shared Function ToIPictureDisp(ByVal icon As System.Drawing.Icon) As stdole.IPictureDisp
            ' fOwn True makes the picture object own the icon handle and destroy it when the
            ' picture is released.
            Return OleCreatePictureIndirect(New PICTDESC.Icon(icon), iPictureDispGuid, True)
        End Function

        Public Shared Function ToIPictureDisp(ByVal bmp As System.Drawing.Bitmap) As stdole.IPictureDisp
            Return OleCreatePictureIndirect(New PICTDESC.Bitmap(bmp), iPictureDispGuid, True)
        End Function

        Private NotInheritable Class PICTDESC
            Private Sub New()
            End Sub

            Public Const PICTYPE_BITMAP As Short = 1
            Public Const PICTYPE_ICON As Short = 3

            <StructLayout(LayoutKind.Sequential)> _
            Public Class Icon
                ''' <summary>
                ''' OLE reads this field to learn the descriptor's size, so it is computed from the
                ''' marshaled layout of this class.
                ''' </summary>
                Friend cbSizeOfStruct As Integer = Marshal.SizeOf(GetType(PICTDESC.Icon))
                Friend picType As Integer = PICTYPE_ICON
                Friend hicon As IntPtr = IntPtr.Zero
                ''' <summary>
                ''' Padding fields keep the layout as large as the native descriptor's union.
                ''' </summary>
                Friend unused1 As Integer
                Friend unused2 As Integer

                Friend Sub New(ByVal icon As System.Drawing.Icon)
                    ' The icon is converted to a bitmap first, and GetHicon creates a new icon
                    ' handle from that bitmap.
                    Me.hicon = icon.ToBitmap().GetHicon()
                End Sub
            End Class

            <StructLayoutAttribute(LayoutKind.Sequential)> _
            Public Class Bitmap
                Friend cbSizeOfStruct As Integer = Marshal.SizeOf(GetType(PICTDESC.Bitmap))
                Friend picType As Integer = PICTYPE_BITMAP
                Friend hbitmap As IntPtr = IntPtr.Zero
                Friend hpal As IntPtr = IntPtr.Zero
                Friend unused As Integer

                Friend Sub New(ByVal bitmap As System.Drawing.Bitmap)
                    ' GetHbitmap creates a new GDI bitmap handle. hpal stays zero, so no palette
                    ' is supplied.
                    Me.hbitmap = bitmap.GetHbitmap()
                End Sub
            End Class
        End Class
    End Class

End Module
