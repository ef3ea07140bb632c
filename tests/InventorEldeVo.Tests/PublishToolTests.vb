''' <summary>The add-in's buttons open the publish tool, its settings and the About dialog; the on-save hooks; Lite.</summary>
Public Class PublishToolTests

    Private Shared Function Folder() As String
        ' A fresh temporary workspace is built per call, with a unique folder name so tests never
        ' see each other's files.
        Dim dir As String = IO.Path.Combine(IO.Path.GetTempPath(), "PublishToolTests" & Guid.NewGuid().ToString("N"))
        IO.Directory.CreateDirectory(dir)
        ' plateA is sheet metal with material Steel, thickness 0.2 mm, a Bendlines user property
        ' set to True and a 12.5 by 8 flat pattern; the lines below give plateB a 20 by 10 flat
        ' pattern, bracket a flat pattern but no material, and shaft no sheet metal at all.
        IO.File.WriteAllText(IO.Path.Combine(dir, "plateA.ipt"),
            "<Part subType=""SheetMetal""><Material name=""Steel""/><Parameter name=""Thickness"" value=""0.2"" units=""mm""/>" &
            "<PropertySet name=""Inventor User Defined Properties""><Property name=""Bendlines"" value=""True"" type=""Boolean""/></PropertySet>" &
            "<FlatPattern length=""12.5"" width=""8""/></Part>")
        IO.File.WriteAllText(IO.Path.Combine(dir, "plateB.ipt"),
            "<Part subType=""SheetMetal""><Material name=""Aluminium""/><Parameter name=""Thickness"" value=""0.3"" units=""mm""/><FlatPattern length=""20"" width=""10""/></Part>")
        IO.File.WriteAllText(IO.Path.Combine(dir, "bracket.ipt"), "<Part subType=""SheetMetal""><FlatPattern length=""6"" width=""4""/></Part>")
        IO.File.WriteAllText(IO.Path.Combine(dir, "shaft.ipt"), "<Part/>")
        ' The assembly holds plateA three times, plateB twice, bracket once with bom set to
        ' Reference, and shaft once; the trial publish test expects only plateA and plateB listed,
        ' with quantities 3 and 2.
        IO.File.WriteAllText(IO.Path.Combine(dir, "frame.iam"),
            "<Assembly><Occurrence name=""plateA:1"" file=""plateA.ipt""/><Occurrence name=""plateA:2"" file=""plateA.ipt""/>" &
            "<Occurrence name=""plateA:3"" file=""plateA.ipt""/><Occurrence name=""plateB:1"" file=""plateB.ipt""/>" &
            "<Occurrence name=""plateB:2"" file=""plateB.ipt""/><Occurrence name=""bracket:1"" file=""bracket.ipt"" bom=""Reference""/>" &
            "<Occurrence name=""shaft:1"" file=""shaft.ipt""/></Assembly>")
        ' The single view's scale of 0.25 is what the drawing save test expects to see written as
        ' "1:4".
        IO.File.WriteAllText(IO.Path.Combine(dir, "plateA.idw"),
            "<Drawing><Sheet name=""Sheet:1""><View name=""VIEW1"" file=""plateA.ipt"" scale=""0.25""/></Sheet></Drawing>")
        ' These two empty subfolders are the output folders the publish tool is expected to offer
        ' when no document is open.
        IO.Directory.CreateDirectory(IO.Path.Combine(dir, "Drawings"))
        IO.Directory.CreateDirectory(IO.Path.Combine(dir, "Lasers"))
        Return dir
    End Function

    ''' <summary>The add-in started as the host starts it, the project's workspace in dir, and doc open.</summary>
    Private Shared Function StartAddIn(dir As String, Optional doc As String = Nothing) As Inventor.Application
        Dim app As New Inventor.Application()
        ' The workspace is set before Activate, so the add-in starts with the project folder
        ' already in place.
        app.DesignProjectManager.ActiveDesignProject.WorkspacePath = dir
        Dim server As Inventor.ApplicationAddInServer = New Global.InventorEldeVo.InventorEldeVo.StandardAddInServer()
        server.Activate(New Inventor.ApplicationAddInSite(app), True)
        ' The document is opened only after Activate, so the add-in is already running when it
        ' becomes active, as when a user opens a file.
        If doc IsNot Nothing Then app.Documents.Open(IO.Path.Combine(dir, doc))
        Return app
    End Function

    Private Shared Sub Click(app As Inventor.Application, button As String, inspect As Action(Of Form))
        Dim def As Inventor.ButtonDefinition = app.CommandManager.ControlDefinitions(button)
        ' Execute runs inside Dialogs.WhenShown so that inspect receives the form the button opens
        ' while it is shown.
        Dialogs.WhenShown(AddressOf def.Execute, inspect)
    End Sub

    Private Shared Function Column(f As Form, i As Integer) As String()
        ' Reads column i of the grid as text, one entry per row; Convert.ToString turns an empty
        ' cell into an empty string. Column 0 holds the part name and column 4 the quantity.
        Return Field(Of DataGridView)(f, "DataGridView1").Rows.Cast(Of DataGridViewRow)().Select(Function(r) Convert.ToString(r.Cells(i).Value)).ToArray()
    End Function

    ''' <summary>Mono's settings save empties every setting still at its default: the settings files are put back.</summary>
    Private Shared Sub KeepingSettings(work As Action)
        Dim root As String = Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData)
        ' A function rather than a list, so the search runs again in Finally and also finds
        ' user.config files created while work ran.
        Dim files As Func(Of String()) = Function() IO.Directory.GetFiles(root, "user.config", IO.SearchOption.AllDirectories)
        Dim old As Dictionary(Of String, Byte()) = files().ToDictionary(Function(p) p, Function(p) IO.File.ReadAllBytes(p))
        Try
            work()
        Finally
            ' Files that existed before are written back byte for byte, and any new file is
            ' deleted, so saved settings never leak into the next test.
            For Each p As String In files()
                If old.ContainsKey(p) Then IO.File.WriteAllBytes(p, old(p)) Else IO.File.Delete(p)
            Next
        End Try
    End Sub

    <Fact>
    Public Sub PublishToolOnAnAssemblyListsItsSheetMetalPartsInTrial()
        Dim app As Inventor.Application = StartAddIn(Folder(), "frame.iam")
        Click(app, "BraviToButton",
            Sub(f)
                Assert.Equal("Publish Tool Trial - [frame.iam]", f.Text)
                ' bracket is left out as a Reference occurrence, and shaft is left out as a part
                ' that is not sheet metal.
                Assert.Equal({"plateA", "plateB"}, Column(f, 0))
                Assert.Equal({"3", "2"}, Column(f, 4))
            End Sub)
    End Sub

    <Fact>
    Public Sub PublishToolOnAPartShowsItsRowAndTheLineCheckBoxes()
        Dim app As Inventor.Application = StartAddIn(Folder(), "plateA.ipt")
        Click(app, "BraviToButton",
            Sub(f)
                Assert.Equal({"plateA"}, Column(f, 0))
                ' plateA's Bendlines user property is True, so the bend-line box is expected
                ' checked while the feature-line box stays unchecked.
                Assert.True(Field(Of CheckBox)(f, "chkEnableBendLines").Checked)
                Assert.False(Field(Of CheckBox)(f, "chkEnableFeatureLines").Checked)
            End Sub)
    End Sub

    <Fact>
    Public Sub PublishWithNoDocumentListsTheWorkspaceDrawingFolders()
        Dim app As Inventor.Application = StartAddIn(Folder())
        Click(app, "EldeVoPublishButton",
            Sub(f)
                Assert.Equal("Publish Tool Trial [Default]", f.Text)
                ' The combo sits in the tool strip as a ToolStripComboBox; its inner ComboBox and
                ' GetItemText give the text the user sees.
                Dim combo As ComboBox = CType(Field(Of ToolStrip)(f, "ToolStrip1").Items("tsCB0"), ToolStripComboBox).ComboBox
                Dim items As String() = combo.Items.Cast(Of Object)().Select(Function(i) combo.GetItemText(i)).ToArray()
                ' Sorted before comparing, because the test fixes only which entries appear, not
                ' their order.
                Assert.Equal({"Drawings", "Lasers", "Select Folder...."}, items.OrderBy(Function(s) s).ToArray())
            End Sub)
    End Sub

    <Fact>
    Public Sub SettingsOpensOnTheFirstTab()
        Dim app As Inventor.Application = StartAddIn(Folder())
        ' Wrapped in KeepingSettings because the settings form may write user.config while it is
        ' open.
        KeepingSettings(Sub() Click(app, "BraviToSettingsButton",
            Sub(f)
                Assert.Equal("Publish Tool Settings", f.Text)
                Assert.Equal("TabPage1", Field(Of TabControl)(f, "TabControl1").SelectedTab.Name)
            End Sub))
    End Sub

    <Fact>
    Public Sub AboutFromTheHelpMenuShowsTheActivationDialog()
        Dim app As Inventor.Application = StartAddIn(Folder(), "plateA.ipt")
        Click(app, "BraviToButton",
            Sub(f)
                Dim help As ToolStripDropDownButton = CType(Field(Of ToolStrip)(f, "ToolStrip1").Items("TSDropDownButton2"), ToolStripDropDownButton)
                ' The About item lives under the publish tool's help drop-down, and its click is
                ' run through WhenShown to catch the dialog it opens.
                Dialogs.WhenShown(AddressOf help.DropDownItems("tsmiAbout").PerformClick,
                    Sub(about)
                        Assert.Equal("frmActivation", about.GetType().Name)
                        Assert.Matches("^Trial expires in: \d+ days$", Field(Of TextBox)(about, "txtActivation").Text)
                    End Sub)
            End Sub)
    End Sub

    ''' <summary>Types key into the dialog's key box as a user would and presses Activate; the message box's text.</summary>
    Private Shared Function Activate(about As Form, key As String) As String
        Dim box As TextBox = Field(Of TextBox)(about, "txtKey")
        box.Text = key
        ' OnKeyPress is protected, so it is reached by reflection; raising KeyPress makes the key
        ' box's handlers run as if a key had been typed, which setting Text alone does not do.
        GetType(Control).GetMethod("OnKeyPress", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).Invoke(box, {New KeyPressEventArgs("0"c)})
        Dim text As String = Nothing
        ' The activate click is expected to show a message box, and its text is captured for the
        ' caller.
        Dialogs.WhenShown(AddressOf Field(Of Button)(about, "btnActivate").PerformClick, Sub(m) text = MessageText(m))
        Return text
    End Function

    <Fact>
    Public Sub AWrongKeyFailsAndTrialPlus30RenewsOnce()
        Dim app As Inventor.Application = StartAddIn(Folder())
        ' The current Version and GLUYWI values are saved first, so the Finally block can put the
        ' registry back as it was.
        Dim reg As Microsoft.Win32.RegistryKey = Microsoft.Win32.Registry.CurrentUser.CreateSubKey("SOFTWARE\MatProp\2012")
        Dim version As Object = reg.GetValue("Version")
        Dim renewed As Object = reg.GetValue("GLUYWI")
        reg.Close()
        Try
            Click(app, "EldeVoAboutButton",
                Sub(about)
                    ' The order matters: the first trial+30 renews, and the second on the same
                    ' dialog is expected to fail, because the renewal works only once.
                    Assert.Equal("Activation failed", Activate(about, "12X4-5678"))
                    Assert.StartsWith("Trial renewed!", Activate(about, "trial+30"))
                    Assert.Equal("Renew trial failed", Activate(about, "trial+30"))
                End Sub)
        Finally
            reg = Microsoft.Win32.Registry.CurrentUser.CreateSubKey("SOFTWARE\MatProp\2012")
            If version IsNot Nothing Then reg.SetValue("Version", version)
            ' DeleteValue with False does not throw when the value is already absent.
            If renewed Is Nothing Then reg.DeleteValue("GLUYWI", False) Else reg.SetValue("GLUYWI", renewed)
            reg.Close()
            ' If there was no Version before the test, the whole key is removed, as on a machine
            ' that never ran the trial.
            If version Is Nothing Then Microsoft.Win32.Registry.CurrentUser.DeleteSubKeyTree("SOFTWARE\MatProp\2012", False)
        End Try
    End Sub

    <Fact>
    Public Sub CopySerialFillsTheClipboard()
        Dim app As Inventor.Application = StartAddIn(Folder())
        Click(app, "EldeVoAboutButton",
            Sub(about)
                ' Cleared first, so the assertion cannot pass on text left over from before.
                Clipboard.Clear()
                Field(Of Button)(about, "btnCopySerial").PerformClick()
                Assert.Equal(Field(Of TextBox)(about, "txtSerial").Text, Clipboard.GetText())
            End Sub)
    End Sub

    ''' <summary>Saves the publish tool's settings as its settings form does, from the library loaded from bytes.</summary>
    Private Shared Sub SaveSettings(ParamArray values As Object())
        Dim settings As Configuration.ApplicationSettingsBase = CType(Reflection.Assembly.Load(IO.File.ReadAllBytes(IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "BraviTo.dll"))).
            GetType("BraviTo.My.MySettings").GetProperty("Default").GetValue(Nothing), Configuration.ApplicationSettingsBase)
        ' Values come in name and value pairs; an odd count makes values(i + 1) run past the end
        ' and throw.
        For i As Integer = 0 To values.Length - 1 Step 2
            settings(CStr(values(i))) = values(i + 1)
        Next
        ' Save writes user.config, which is why every caller wraps this in KeepingSettings.
        settings.Save()
    End Sub

    ''' <summary>A setting saved in the settings form holds for the next save of the session.</summary>
    <Fact>
    Public Sub SavingASheetMetalPartWritesItsFlatPatternExtents()
        Dim dir As String = Folder()
        Dim app As Inventor.Application = StartAddIn(dir, "plateA.ipt")
        KeepingSettings(Sub()
                            ' With CreateExtends off, the save must add no G_L parameter; with it
                            ' switched on, the next save in the same session writes the extents.
                            SaveSettings("CreateExtends", False)
                            DirectCast(app.ActiveDocument, Inventor.Document).Save()
                            Assert.DoesNotContain("G_L", IO.File.ReadAllText(IO.Path.Combine(dir, "plateA.ipt")))
                            SaveSettings("CreateExtends", True)
                            DirectCast(app.ActiveDocument, Inventor.Document).Save()
                        End Sub)
        ' The part file is read after KeepingSettings, which restores only the settings files and
        ' leaves the saved part as written.
        Dim part As Xml.Linq.XElement = Xml.Linq.XElement.Load(IO.Path.Combine(dir, "plateA.ipt"))
        Dim param As Func(Of String, Xml.Linq.XElement) = Function(n) part.Elements("Parameter").Single(Function(p) CStr(p.Attribute("name")) = n)
        ' The flat pattern's length 12.5 becomes G_L and its width 8 becomes XB; each expression
        ' is ten times the value (125 and 80), and both parameters are exposed.
        Assert.Equal({"12.5", "125", "true"}, {CStr(param("G_L").Attribute("value")), CStr(param("G_L").Attribute("expression")), CStr(param("G_L").Attribute("exposed"))})
        Assert.Equal({"8", "80", "true"}, {CStr(param("XB").Attribute("value")), CStr(param("XB").Attribute("expression")), CStr(param("XB").Attribute("exposed"))})
        ' The Dimensions user property is built from G_L, XB and the existing Thickness parameter.
        Assert.Equal("=<G_L>x<XB>mm / t=<Thickness>mm", CStr(part.Descendants("Property").Single(Function(p) CStr(p.Attribute("name")) = "Dimensions").Attribute("value")))
    End Sub

    ''' <summary>A part saved from its assembly, as Save with dependents does, gets its own extents.</summary>
    <Fact>
    Public Sub SavingASheetMetalPartWhileItsAssemblyIsActiveWritesThePartsExtents()
        Dim dir As String = Folder()
        Dim app As Inventor.Application = StartAddIn(dir, "frame.iam")
        KeepingSettings(Sub()
                            SaveSettings("CreateExtends", True)
                            ' Open with False opens plateB without making it active, so frame.iam
                            ' stays the active document while plateB is saved.
                            app.Documents.Open(IO.Path.Combine(dir, "plateB.ipt"), False).Save()
                        End Sub)
        Assert.Contains("frame.iam", DirectCast(app.ActiveDocument, Inventor.Document).FullFileName)
        ' 20 is plateB's own flat-pattern length, not a value from plateA or the assembly.
        Assert.Equal("20", CStr(Xml.Linq.XElement.Load(IO.Path.Combine(dir, "plateB.ipt")).Elements("Parameter").Single(Function(p) CStr(p.Attribute("name")) = "G_L").Attribute("value")))
    End Sub

    ''' <summary>DrawingScale finds the host's application as the running one and writes the first view's scale.</summary>
    <Fact>
    Public Sub SavingADrawingWritesItsScaleProperty()
        Dim dir As String = Folder()
        Dim app As Inventor.Application = StartAddIn(dir, "plateA.idw")
        KeepingSettings(Sub()
                            ' With SetScale off, the save must write no Scale property; the second
                            ' save turns it on and names the property Scale.
                            SaveSettings("SetScale", False)
                            DirectCast(app.ActiveDocument, Inventor.Document).Save()
                            Assert.DoesNotContain("""Scale""", IO.File.ReadAllText(IO.Path.Combine(dir, "plateA.idw")))
                            SaveSettings("SetScale", True, "ScalePropertyField", "Scale")
                            DirectCast(app.ActiveDocument, Inventor.Document).Save()
                        End Sub)
        ' The first view's scale 0.25 is written as 1:4.
        Assert.Equal("1:4", CStr(Xml.Linq.XElement.Load(IO.Path.Combine(dir, "plateA.idw")).Descendants("Property").Single(Function(p) CStr(p.Attribute("name")) = "Scale").Attribute("value")))
    End Sub

    <Fact>
    Public Sub WithTheTrialExpiredThePublishToolRunsAsLite()
        Dim reg As Microsoft.Win32.RegistryKey = Microsoft.Win32.Registry.CurrentUser.CreateSubKey("SOFTWARE\MatProp\2012")
        Dim version As Object = reg.GetValue("Version")
        ' With this Version value in the registry, the add-in is expected to start with the
        ' publish tool running as Lite.
        reg.SetValue("Version", 1000000000)
        reg.Close()
        Try
            Dim app As Inventor.Application = StartAddIn(Folder())
            KeepingSettings(Sub() Click(app, "EldeVoPublishButton",
                Sub(f)
                    Assert.Equal("Publish Tool Lite [Default]", f.Text)
                    ' In Lite, the option to include the master drawing is shown but disabled.
                    Assert.False(Field(Of CheckBox)(f, "chkInclMasterDrawing").Enabled)
                End Sub))
        Finally
            reg = Microsoft.Win32.Registry.CurrentUser.CreateSubKey("SOFTWARE\MatProp\2012")
            ' The old Version is put back if there was one; otherwise the key is deleted below.
            If version IsNot Nothing Then reg.SetValue("Version", version)
            reg.Close()
            ' Without a trial before, the key goes again, as on a new machine.
            If version Is Nothing Then Microsoft.Win32.Registry.CurrentUser.DeleteSubKeyTree("SOFTWARE\MatProp\2012", False)
        End Try
    End Sub
End Class
