Imports System.IO

''' <summary>The publish tool's flat-pattern check, column, row, sort and folder menus, and the Help menu's Settings and online help.</summary>
Public Class GridMenuTests

    Private Shared ReadOnly Settings As Configuration.ApplicationSettingsBase = CType(GetType(Global.BraviTo.frmSheetMetalExport).Assembly.GetType("BraviTo.My.MySettings").GetProperty("Default").GetValue(Nothing), Configuration.ApplicationSettingsBase)

    ''' <summary>Runs work, then puts the named settings back, in memory and in the user's settings file.</summary>
    Private Shared Sub Keeping(names As String(), work As Action)
        Dim old = names.ToDictionary(Function(n) n, Function(n) Settings(n))
        GridWorkspace.KeepingSettings(
            Sub()
                Try
                    work()
                Finally
                    For Each n In names
                        Settings(n) = old(n)
                    Next
                End Try
            End Sub)
    End Sub

    Private Shared Function Grid(f As Form) As DataGridView
        Return Field(Of DataGridView)(f, "DataGridView1")
    End Function

    Private Shared Function Item(f As Form, name As String) As ToolStripMenuItem
        Return GridWorkspace.Part(Of ToolStripMenuItem)(f, name)
    End Function

    <Fact>
    Public Sub TheFlatCheckMenuNamesTheFaultItsSettingsChooseAndSetOrientationOpensThePart()
        Using ws As New GridWorkspace()
            ' Adds an error attribute to the plate's FlatPattern element, so the plate row starts
            ' with a flat-pattern fault.
            ws.Write("plate.ipt", File.ReadAllText(Path.Combine(ws.Dir, "plate.ipt")).Replace("<FlatPattern ", "<FlatPattern error=""Flat pattern compute error."" "))
            Keeping({"CheckFlatPattern"},
                Sub()
                    Using f = ws.Open()
                        f.Show()
                        Dim g As DataGridView = Grid(f)
                        ' Rows are listed as flat, noflat, plate, so row 2 is the plate; its
                        ' column 9 tag holds the fault flags as a string, and its column 1 export
                        ' tick stays off while a fault is set.
                        Assert.Equal("00100", g(9, 2).Tag)
                        Assert.False(CBool(g(1, 2).Value))
                        ' Builds the check menu for row 2: the fault text, a separator (empty
                        ' text), Settings, then Set Orientation, so Settings sits at index 2.
                        f.ContextMenuStripFlatPatternCheck(2)
                        Dim menu As ContextMenuStrip = GridWorkspace.Part(Of ContextMenuStrip)(f, "cmsFlatPatternCheck")
                        Assert.Equal({"Plates are interfering", "", "Settings", "Set Orientation"}, menu.Items.Cast(Of ToolStripItem)().Select(Function(i) i.Text).ToArray())
                        ' The check of flat-pattern errors turned off in Settings: the plate passes when the grid is read again.
                        WhenShown(Sub() menu.Items(2).PerformClick(),
                                  Sub(d)
                                      ' The settings dialog opens with the three flat-pattern
                                      ' checks ticked and the misc check clear.
                                      Assert.Equal({True, True, True, False}, {"chkCheckFlatPattern1", "chkCheckFlatPattern2", "chkCheckFlatPattern3", "chkCheckMisc1"}.Select(Function(n) Field(Of CheckBox)(d, n).Checked).ToArray())
                                      Field(Of CheckBox)(d, "chkCheckFlatPattern2").Checked = False
                                      Field(Of CheckBox)(d, "chkCheckMisc1").Checked = True
                                      Field(Of Button)(d, "btnOk").PerformClick()
                                  End Sub)
                        ' Only the second flat-pattern box and the misc box were changed, and the
                        ' setting string stored on OK reflects exactly those two changes.
                        Assert.Equal("101000010", Settings("CheckFlatPattern"))
                        ' Changing to another filter and back makes the grid read the parts again
                        ' under the changed check setting.
                        GridWorkspace.Choose(f, "Folded Sheet Metal Parts")
                        GridWorkspace.Choose(f, "Sheet Metal Parts")
                        ' The fault no longer counts, so every flag in the tag is zero and the
                        ' plate is ticked for export.
                        Assert.Equal("00000", g(9, 2).Tag)
                        Assert.True(CBool(g(1, 2).Value))
                        ' The row is made current before the menu is rebuilt, and the part then
                        ' opened is the plate.
                        g.CurrentCell = g(9, 2)
                        f.ContextMenuStripFlatPatternCheck(2)
                        menu.Items.Cast(Of ToolStripItem)().Single(Function(i) i.Text = "Set Orientation").PerformClick()
                        ' Backslashes in the opened file's name become slashes so it compares
                        ' equal to the workspace path built with Path.Combine.
                        Assert.Equal(Path.Combine(ws.Dir, "plate.ipt"), CType(ws.App.ActiveDocument, Inventor.Document).FullFileName.Replace("\", "/"))
                        ' Opening the part for orientation hides the tool.
                        Assert.False(f.Visible)
                    End Using
                End Sub)
        End Using
    End Sub

    <Fact>
    Public Sub APartWithoutFlatPatternHasNoFaultsAndSetOrientationOnlyOpensIt()
        Using ws As New GridWorkspace(), f = ws.Open()
            f.Show()
            Dim g As DataGridView = Grid(f)
            ' Row 1 is the sheet-metal part that has no flat pattern.
            Assert.Equal("noflat", g(0, 1).Value)
            ' Without a flat pattern no fault tag is set, so the menu gets no fault line and no
            ' separator.
            Assert.Null(g(9, 1).Tag)
            g.CurrentCell = g(9, 1)
            f.ContextMenuStripFlatPatternCheck(1)
            Dim menu As ContextMenuStrip = GridWorkspace.Part(Of ContextMenuStrip)(f, "cmsFlatPatternCheck")
            Assert.Equal({"Settings", "Set Orientation"}, menu.Items.Cast(Of ToolStripItem)().Select(Function(i) i.Text).ToArray())
            ' With only two items, index 1 is Set Orientation.
            menu.Items(1).PerformClick()
            Dim part As Inventor.PartDocument = CType(ws.App.ActiveDocument, Inventor.PartDocument)
            Assert.Equal(Path.Combine(ws.Dir, "noflat.ipt"), part.FullFileName.Replace("\", "/"))
            ' The cast holds because noflat.ipt is written with subType SheetMetal, and the part
            ' still has no flat pattern after being opened.
            Assert.False(CType(part.ComponentDefinition, Inventor.SheetMetalComponentDefinition).HasFlatPattern)
            Assert.False(f.Visible)
        End Using
    End Sub

    <Fact>
    Public Sub TheColumnAndRowMenusOfBothLayoutsShowHideAndCount()
        Using ws As New GridWorkspace()
            ' A part placed only for reference.
            ws.Write("ref.ipt", "<Part subType=""SheetMetal""><FlatPattern length=""4"" width=""4""/></Part>")
            ' Places the reference part in the assembly by adding an occurrence marked bom
            ' Reference just before the closing tag.
            ws.Write("asm.iam", File.ReadAllText(Path.Combine(ws.Dir, "asm.iam")).Replace("</Assembly>", "<Occurrence name=""ref:1"" file=""ref.ipt"" bom=""Reference""/></Assembly>"))
            ' All four settings flipped by the menus below are restored in memory and in the
            ' user's settings file afterward.
            Keeping({"SetKfactorColumn", "SetDrawing", "ReferenceParts", "ReferenceParts2"},
                Sub()
                    Using f = ws.Open()
                        Dim g As DataGridView = Grid(f)
                        ' Loads the menus' check states from the settings first, so each click
                        ' below toggles from the stored value.
                        GridWorkspace.PressGrid(f)
                        Item(f, "tsmiKfactorColumn").PerformClick()
                        ' In the sheet-metal layout column 8 is the k-factor column.
                        Assert.False(g.Columns(8).Visible)
                        Item(f, "tsmiReference").PerformClick()
                        ' After the click the part placed only for reference is listed as well.
                        Assert.Equal({"flat|1", "noflat|1", "plate|3", "ref|1"}, GridWorkspace.Rows(f))
                        GridWorkspace.Choose(f, "All Parts")
                        Item(f, "tsmiDrawingColumn2").PerformClick()
                        ' In the all-parts layout column 8 is the drawing column, hidden by its
                        ' own menu item.
                        Assert.False(g.Columns(8).Visible)
                        ' The all-parts layout keeps the quantity in column 5, and its
                        ' reference-part choice is separate from the sheet-metal one.
                        Assert.DoesNotContain("ref|1", GridWorkspace.Rows(f, 5))
                        Item(f, "tsmiReference2").PerformClick()
                        Assert.Contains("ref|1", GridWorkspace.Rows(f, 5))
                    End Using
                    ' The choices hold for the next start.
                    Using f = ws.Open()
                        ' A new form reads the settings the first form saved, so the hidden column
                        ' and the listed reference part both come back.
                        Assert.False(Grid(f).Columns(8).Visible)
                        Assert.Equal("ref|1", GridWorkspace.Rows(f).Last())
                    End Using
                End Sub)
        End Using
    End Sub

    <Fact>
    Public Sub TheVendorHeaderShowsAndStoresTheVendorColumnOfTheLayerFile()
        Using ws As New GridWorkspace(), f = ws.Open()
            f.Show()
            GridWorkspace.Choose(f, "All Parts")
            Dim g As DataGridView = Grid(f)
            ' Row -1 gives the header cell of column 7, the vendor column in the all-parts layout.
            Dim header As Drawing.Rectangle = g.GetCellDisplayRectangle(7, -1, False)
            Dim vendor As ToolStripComboBox = GridWorkspace.Part(Of ToolStripComboBox)(f, "cboChangeColumnVendor")
            Dim layers As String = Path.Combine(ws.Dir, "design", "Matprop", "DXFlayers.xml")
            ' Calls the form's private mouse-down handler with a right press 5 pixels inside the
            ' vendor header, as a user's right click would.
            Dim press = Sub() f.GetType().GetMethod("DataGridView1_MouseDown", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).Invoke(f, {g, New MouseEventArgs(MouseButtons.Right, 1, header.X + 5, header.Y + 5, 0)})
            ' A layer file without the setting gets it when a column is chosen.
            File.WriteAllText(layers, "<Configurations><Default/></Configurations>")
            press()
            ' The layer file has no VendorColumn setting yet, so the combo opens empty.
            Assert.Equal("", vendor.Text)
            vendor.Text = "Category"
            ' Setting the combo's text writes the choice into the layer file straight away.
            Assert.Contains("<Setting ID=""VendorColumn"" Value=""Category"" />", File.ReadAllText(layers))
            ' Without the layer file the box is emptied, and saving that fails.
            File.Delete(layers)
            ' Through reflection the handler's exception reaches the test wrapped in
            ' TargetInvocationException.
            Dim e = Assert.Throws(Of Reflection.TargetInvocationException)(press)
            Assert.IsType(Of FileNotFoundException)(e.InnerException)
        End Using
    End Sub

    <Fact>
    Public Sub CheckByDefaultTicksTheBendColumnOfExportedRowsAndTheFeatureColumnOfAll()
        Using ws As New GridWorkspace()
            Keeping({"ExportBendLayersByDefault", "ExportFeatureLayersByDefault", "SetFeatColumn"},
                Sub()
                    ' The feature column is switched on before the form opens, so column 12 is
                    ' built with the grid.
                    Settings("SetFeatColumn") = True
                    Using f = ws.Open()
                        Dim g As DataGridView = Grid(f)
                        ' Loads the menus' check states from the settings before they are clicked.
                        GridWorkspace.PressGrid(f)
                        Item(f, "tsmiCheckBendColumn").PerformClick()
                        Item(f, "tsmiCheckFeatColumn").PerformClick()
                        Dim rows = g.Rows.Cast(Of DataGridViewRow)()
                        ' Xor is false only where the bend tick in column 11 equals the export
                        ' tick in column 1, so every row ticks bends exactly when it is exported.
                        Assert.Equal(rows.Select(Function(r) CBool(r.Cells(1).Value) Xor CBool(r.Cells(11).Value)).ToArray(), rows.Select(Function(r) False).ToArray())
                        Assert.All(rows, Sub(r) Assert.IsType(Of Global.BraviTo.DataGridViewDisableCheckBoxCell)(r.Cells(12)))
                        ' The feature tick is set on every row, exported or not, and cannot be
                        ' changed by the user.
                        Assert.All(rows, Sub(r) Assert.True(CBool(r.Cells(12).Value) And r.Cells(12).ReadOnly))
                        ' Both menus also store their choice as the default for later runs.
                        Assert.True(CBool(Settings("ExportBendLayersByDefault")) And CBool(Settings("ExportFeatureLayersByDefault")))
                    End Using
                End Sub)
        End Using
    End Sub

    <Fact>
    Public Sub TheDefaultSortIsStoredAndUsedAndTheThicknessHeaderSortsByNumber()
        Using ws As New GridWorkspace()
            Keeping({"SortingListSM"},
                Sub()
                    Using f = ws.Open()
                        f.Show()
                        WhenShown(Sub() Item(f, "tsmiDefaulSort").PerformClick(),
                                  Sub(d)
                                      ' Chooses the value 5 in the first sort box, and the stored
                                      ' setting below begins with that 5.
                                      Field(Of ComboBox)(d, "cboSortby1").SelectedValue = 5
                                      Field(Of RadioButton)(d, "rbnSortby1a").Checked = True
                                      Field(Of Button)(d, "btnOkSort").PerformClick()
                                  End Sub)
                        ' The setting is the chosen value and the radio choice joined by a
                        ' semicolon.
                        Assert.Equal("5;False", Settings("SortingListSM"))
                        ' Changing the filter and back rebuilds the grid with the stored sort.
                        GridWorkspace.Choose(f, "Folded Sheet Metal Parts")
                        GridWorkspace.Choose(f, "Sheet Metal Parts")
                        ' Thicknesses are flat 3 mm, plate 2 mm and noflat 1 mm, so this order is
                        ' thickest first.
                        Assert.Equal({"flat|1", "plate|3", "noflat|1"}, GridWorkspace.Rows(f))
                        ' A left click on the thickness header sorts by the number, ascending first.
                        Dim g As DataGridView = Grid(f)
                        ' Column 5 holds the thickness shown with its unit, such as "2 mm".
                        Dim header As Drawing.Rectangle = g.GetCellDisplayRectangle(5, -1, False)
                        Dim click = Sub() f.GetType().GetMethod("DataGridView1_MouseDown", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).Invoke(f, {g, New MouseEventArgs(MouseButtons.Left, 1, header.X + 5, header.Y + 5, 0)})
                        click()
                        ' The first click sorts ascending: 1 mm, 2 mm, 3 mm.
                        Assert.Equal({"noflat|1", "plate|3", "flat|1"}, GridWorkspace.Rows(f))
                        Assert.Equal("1 mm", g(5, 0).Value)
                        click()
                        ' A second click on the same header reverses the order.
                        Assert.Equal({"flat|1", "plate|3", "noflat|1"}, GridWorkspace.Rows(f))
                    End Using
                End Sub)
        End Using
    End Sub

    <Fact>
    Public Sub ADataErrorShowsTheThicknessOfTheCurrentRow()
        Using ws As New GridWorkspace(), f = ws.Open()
            f.Show()
            Dim g As DataGridView = Grid(f)
            ' Row 2 is the plate; the message should name the thickness of this current row, not a
            ' value carried by the error's arguments.
            g.CurrentCell = g(4, 2)
            ' Raises the grid's DataError through its protected OnDataError with a format error in
            ' column 4 of row 2.
            WhenShown(Sub() GetType(DataGridView).GetMethod("OnDataError", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).Invoke(g, {False, New DataGridViewDataErrorEventArgs(New FormatException(), 4, 2, DataGridViewDataErrorContexts.Commit)}),
                      Sub(box) Assert.Equal("2 mm", MessageText(box)))
        End Using
    End Sub

    <Fact>
    Public Sub SettingsOpenOnTheirTabFromTheHelpMenuAndTheWorkCentreButton()
        Using ws As New GridWorkspace(), f = ws.Open()
            ' Each pair is a menu item's name and the settings tab it should open on.
            For Each pair In {("tsmiSettings", "TabPage1"), ("tsmiSetFilter", "TabPage8")}
                WhenShown(Sub() GridWorkspace.Part(Of ToolStripItem)(f, pair.Item1).PerformClick(),
                          Sub(d)
                              Assert.IsType(Of Global.BraviTo.frmSheetMetalSettings)(d)
                              ' The settings form opens with the tab for that menu already
                              ' selected.
                              Assert.Equal(pair.Item2, Field(Of TabControl)(d, "TabControl1").SelectedTab.Name)
                          End Sub)
            Next
        End Using
    End Sub

    <Fact>
    Public Sub ThePreviewWindowFollowsTheToolAndClosesWithIt()
        Using ws As New GridWorkspace(), f = ws.Open()
            f.Show()
            ' The toggle button opens the thumbnail preview, and exactly one such form must be
            ' open.
            GridWorkspace.Part(Of Button)(f, "btnToggle").PerformClick()
            Dim preview As Form = Application.OpenForms.OfType(Of Global.BraviTo.frmThumbnailPreview)().Single()
            ' The preview is placed 12 pixels left of the tool's right edge.
            Assert.Equal(f.Right - 12, preview.Left)
            ' The preview's title is copied from the tool's description box.
            Assert.Equal(Field(Of TextBox)(f, "lblDescription").Text, preview.Text)
            f.Close()
            ' Closing the tool also disposes its preview.
            Assert.True(preview.IsDisposed)
        End Using
    End Sub

    <Fact>
    Public Sub TheFolderControlsPickTheFolderOrThePartsSubFolder()
        Using ws As New GridWorkspace(), f = ws.Open()
            f.Show()
            Dim box As ComboBox = GridWorkspace.Part(Of ComboBox)(f, "cboFlatPatternMap")
            Dim folder As RadioButton = GridWorkspace.Part(Of RadioButton)(f, "rbnFlatPatternFolder")
            Dim subFolders As CheckBox = GridWorkspace.Part(Of CheckBox)(f, "chkFlatPatternSubFolders")
            Dim subName As TextBox = GridWorkspace.Part(Of TextBox)(f, "txtFlatPatternSubFolder")
            Dim part As String = Path.Combine(ws.Dir, "plate.ipt")
            ' The folder option enables the folder combo and disables the sub-folder choice.
            folder.Checked = True
            Assert.True(box.Enabled And Not subFolders.Enabled)
            WhenShown(Sub() GridWorkspace.Part(Of Button)(f, "btnFlatPatternMap").PerformClick(),
                      Sub(d) GridWorkspace.Part(Of FolderBrowserDialog)(f, "fdbFlatPatternExport").SelectedPath = Path.Combine(ws.Dir, "sub"))
            Assert.Equal(Path.Combine(ws.Dir, "sub"), box.Text)
            ' With a fixed folder the part's own location is ignored, and the path comes back with
            ' a trailing backslash.
            Assert.Equal(Path.Combine(ws.Dir, "sub") & "\", f.FolderLocation(part, ""))
            GridWorkspace.Part(Of RadioButton)(f, "rbnFlatPatternLocation").Checked = True
            subFolders.Checked = True
            ' The part-location option with sub-folders turns the combo off and the sub-folder
            ' name on.
            Assert.True(Not box.Enabled And subName.Enabled)
            subName.Text = "DXF"
            ' The export folder becomes the part's folder plus the sub-folder name, and it is
            ' created on disk.
            Assert.Equal(ws.Dir & "\DXF\", f.FolderLocation(part, ""))
            Assert.True(Directory.Exists(Path.Combine(ws.Dir, "DXF")))
            ' Without a sub-folder name there is no export folder.
            subName.Text = ""
            ' An empty sub-folder name gives Nothing and a message instead of a path.
            WhenShown(Sub() Assert.Null(f.FolderLocation(part, "")), Sub(m) Assert.Equal("No export folder!", MessageText(m)))
        End Using
    End Sub

    <Fact>
    Public Sub OnlineHelpEndsInProcessStart()
        ' No browser here: Mono's Process.Start finds no program for the address.
        Using ws As New GridWorkspace(), f = ws.Open()
            ' The help item's private click handler is called through reflection with no sender.
            Dim m As Reflection.MethodInfo = f.GetType().GetMethod("tsmiHelp_Click", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic)
            Dim e = Assert.Throws(Of Reflection.TargetInvocationException)(Sub() m.Invoke(f, {Nothing, EventArgs.Empty}))
            ' Process.Start reports a Win32Exception when no program opens the address, and the
            ' test checks only that the failure comes from Process.Start.
            Assert.IsType(Of ComponentModel.Win32Exception)(e.InnerException)
            Assert.Contains("Process.Start", e.InnerException.StackTrace)
        End Using
    End Sub
End Class
