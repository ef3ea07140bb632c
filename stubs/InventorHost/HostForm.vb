' The host example (stand-in for the Inventor program): one window that does the host's part and no
' more. It creates the stand-in application, opens the document named on the command line or through
' File > Open, loads each add-in of its folder and calls Activate, and shows the active ribbon's tabs,
' panels, buttons and slide-outs and the application menu: a click runs the button, F1 on it asks the
' add-in for help.

Imports System.Reflection
Imports System.Runtime.InteropServices

Public Module HostProgram
    <STAThread>
    Public Sub Main(ByVal args As String())
        Application.EnableVisualStyles()
        Dim form As New HostForm()
        If args.Length > 0 Then form.OpenDocument(args(0))
        Application.Run(form)
    End Sub
End Module

Public Class HostForm
    Inherits Form

    Public ReadOnly InventorApp As New Inventor.Application()
    Private _tabs As New TabControl With {.Dock = DockStyle.Top, .Height = 130}
    Private ReadOnly _status As New Label With {.Dock = DockStyle.Bottom, .Height = 40}
    Private ReadOnly _menu As New MenuStrip()
    Private ReadOnly _appMenu As New ToolStripMenuItem("Application Menu")

    Public Sub New()
        Text = "Inventor host (stand-in)"
        Width = 1000
        Height = 400
        Dim file As New ToolStripMenuItem("File")
        file.DropDownItems.Add("Open...", Nothing, AddressOf OpenClick)
        file.DropDownItems.Add("Save", Nothing, Sub() RunSafe(Sub() DirectCast(InventorApp.ActiveDocument, Inventor.Document)?.Save()))
        file.DropDownItems.Add("Close", Nothing, Sub() RunSafe(Sub() DirectCast(InventorApp.ActiveDocument, Inventor.Document)?.Close()))
        file.DropDownItems.Add("Exit", Nothing, Sub() Close())
        Dim ribbon As New ToolStripMenuItem("Ribbon")
        ribbon.DropDownItems.Add("Reset", Nothing, Sub() RunSafe(Sub() InventorApp.UserInterfaceManager.ResetRibbonInterface()))
        AddHandler _appMenu.DropDownOpening, Sub() ShowMenu(_appMenu.DropDownItems, InventorApp.UserInterfaceManager.FileBrowserControls)
        _menu.Items.Add(file)
        _menu.Items.Add(_appMenu)
        _menu.Items.Add(ribbon)
        Controls.Add(_status)
        Controls.Add(_menu)
        MainMenuStrip = _menu
        InventorApp.MainFrameHWND = CInt(Handle)
        AddHandler InventorApp.ApplicationEvents.OnActivateDocument, Sub(d, t, c, ByRef h) ShowRibbon()
        AddHandler InventorApp.ApplicationEvents.OnCloseDocument, Sub(d, n, t, c, ByRef h) ShowRibbon()
        LoadAddIns()
        InventorApp.ApplicationEvents.RaiseReady()
        ShowMenu(_appMenu.DropDownItems, InventorApp.UserInterfaceManager.FileBrowserControls)
        ShowRibbon()
    End Sub

    ''' <summary>Every add-in server in the host's folder is created, registered and activated.</summary>
    Private Sub LoadAddIns()
        Dim folder As String = IO.Path.GetDirectoryName(Assembly.GetExecutingAssembly().Location)
        ' This stub takes each exported add-in server class from every DLL in its own folder.
        ' Inventor loads only the add-ins registered with it, through their .addin manifest files.
        For Each dll As String In IO.Directory.GetFiles(folder, "*.dll")
            Dim types As Type()
            Try
                types = Assembly.LoadFrom(dll).GetExportedTypes()
            Catch
                Continue For
            End Try
            For Each t As Type In types
                If Not t.IsClass OrElse t.IsAbstract OrElse Not GetType(Inventor.ApplicationAddInServer).IsAssignableFrom(t) Then Continue For
                Dim id As GuidAttribute = CType(Attribute.GetCustomAttribute(t, GetType(GuidAttribute)), GuidAttribute)
                RunSafe(Sub()
                            Dim server As Inventor.ApplicationAddInServer = CType(Activator.CreateInstance(t), Inventor.ApplicationAddInServer)
                            ' A class without a GuidAttribute gets the empty GUID as its ClientId
                            ' in this stub, so two such add-ins would share one id.
                            InventorApp.ApplicationAddIns.Add(New Inventor.ApplicationAddIn("{" & If(id Is Nothing, Guid.Empty.ToString(), id.Value).ToUpper() & "}", t.FullName, server))
                            ' FirstTime is always True in this stub. Inventor passes True only on
                            ' an add-in's first load, so first-load setup in an add-in runs at
                            ' every start of this host.
                            server.Activate(New Inventor.ApplicationAddInSite(InventorApp), True)
                        End Sub)
            Next
        Next
    End Sub

    Public Sub OpenDocument(ByVal path As String)
        RunSafe(Sub() InventorApp.Documents.Open(path, True))
    End Sub

    Private Sub OpenClick(ByVal sender As Object, ByVal e As EventArgs)
        Using dlg As New OpenFileDialog With {.Filter = "Inventor documents|*.ipt;*.iam;*.idw;*.dwg|All files|*.*"}
            If dlg.ShowDialog(Me) = DialogResult.OK Then OpenDocument(dlg.FileName)
        End Using
    End Sub

    ''' <summary>Draws the tabs, panels and controls of the ribbon that fits the active document.</summary>
    Public Sub ShowRibbon()
        ' A new tab control each time (clearing one trips Mono); the chosen tab stays chosen.
        Dim selected As String = If(_tabs.SelectedTab Is Nothing, "", _tabs.SelectedTab.Name)
        Dim old As TabControl = _tabs
        _tabs = New TabControl With {.Dock = DockStyle.Top, .Height = 130}
        Dim ribbon As Inventor.Ribbon = InventorApp.UserInterfaceManager.ActiveRibbon
        For Each tab As Inventor.RibbonTab In ribbon.RibbonTabs
            If Not tab.Visible Then Continue For
            Dim page As New TabPage(tab.DisplayName) With {.Name = tab.InternalName}
            Dim flow As New FlowLayoutPanel With {.Dock = DockStyle.Fill, .WrapContents = False, .AutoScroll = True}
            For Each panel As Inventor.RibbonPanel In tab.RibbonPanels
                If Not panel.Visible Then Continue For
                Dim box As New GroupBox With {.Text = panel.DisplayName, .Name = panel.InternalName}
                Dim row As New FlowLayoutPanel With {.Location = New Point(3, 16), .AutoSize = True, .WrapContents = False}
                For Each c As Inventor.CommandControl In panel.CommandControls
                    Dim def As Inventor.ControlDefinition = c.ControlDefinition
                    Dim b As New Button With {.Text = def.DisplayName, .AutoSize = True, .Enabled = def.Enabled}
                    AddHandler b.Click, Sub() RunDefinition(def)
                    AddHandler b.HelpRequested, Sub(s, h) RunHelp(def)
                    row.Controls.Add(b)
                Next
                If panel.SlideoutControls.Count > 0 Then
                    Dim more As New ContextMenuStrip()
                    For Each c As Inventor.CommandControl In panel.SlideoutControls
                        Dim def As Inventor.ControlDefinition = c.ControlDefinition
                        Dim item As New ToolStripMenuItem(def.DisplayName) With {.Enabled = def.Enabled}
                        AddHandler item.Click, Sub() RunDefinition(def)
                        AddHandler item.MouseDown, Sub(s, m) If m.Button = MouseButtons.Right Then RunHelp(def)
                        more.Items.Add(item)
                    Next
                    Dim slide As New Button With {.Text = "▾", .Width = 24}
                    AddHandler slide.Click, Sub() more.Show(slide, New Point(0, slide.Height))
                    row.Controls.Add(slide)
                End If
                box.Controls.Add(row)
                box.Size = row.PreferredSize + New Size(6, 22)
                flow.Controls.Add(box)
            Next
            page.Controls.Add(flow)
            _tabs.TabPages.Add(page)
            If page.Name = selected Then _tabs.SelectedTab = page
        Next
        Controls.Add(_tabs)
        _tabs.BringToFront()
        _menu.SendToBack()
        Controls.Remove(old)
        old.Dispose()
        Dim doc As Inventor.Document = CType(InventorApp.ActiveDocument, Inventor.Document)
        _status.Text = If(doc Is Nothing, "No document open", doc.FullFileName) & "   (ribbon: " & ribbon.InternalName & ")"
    End Sub

    ''' <summary>Lists a menu's controls (the application menu's); a popup's children form a sub-menu.</summary>
    Private Sub ShowMenu(ByVal items As ToolStripItemCollection, ByVal controls As Inventor.CommandControls)
        items.Clear()
        For Each c As Inventor.CommandControl In controls
            Dim def As Inventor.ControlDefinition = c.ControlDefinition
            Dim item As New ToolStripMenuItem(def.DisplayName) With {.Enabled = def.Enabled}
            If c.ChildControls IsNot Nothing Then ShowMenu(item.DropDownItems, c.ChildControls) Else AddHandler item.Click, Sub() RunDefinition(def)
            items.Add(item)
        Next
    End Sub

    Private Sub RunDefinition(ByVal def As Inventor.ControlDefinition)
        RunSafe(AddressOf def.Execute)
    End Sub

    Private Sub RunHelp(ByVal def As Inventor.ControlDefinition)
        Dim b As Inventor.ButtonDefinition = TryCast(def, Inventor.ButtonDefinition)
        If b IsNot Nothing Then RunSafe(Sub() b.Help())
    End Sub

    ''' <summary>An error in an add-in is shown, as Inventor would, and the host goes on.</summary>
    Private Sub RunSafe(ByVal work As Action)
        Dim problem As String = Nothing
        Try
            work()
        Catch ex As Exception
            Dim inner As Exception = If(TypeOf ex Is TargetInvocationException AndAlso ex.InnerException IsNot Nothing, ex.InnerException, ex)
            problem = inner.GetType().Name & ": " & inner.Message
            Console.Error.WriteLine(inner.ToString())
        End Try
        If Visible Then ShowRibbon()
        If problem IsNot Nothing Then _status.Text = problem
    End Sub
End Class
