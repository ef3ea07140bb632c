Imports System.IO
Imports Microsoft.Win32

''' <summary>The publish tool's toolbar, Help menu, favourites and grid menus.</summary>
Public Class MenuTests

    ''' <summary>
    ''' The registry key is named in full again below, so the checks read what the click stored
    ''' rather than a value cached in this process.
    ''' </summary>
    <Fact>
    Public Sub TheHelpMenuListsTheLanguagesAndStoresTheChoiceAndTheModalStart()
        ' The Languages folder sits beside the running program, so the language file is written
        ' there and deleted in the Finally block. Its entry Tools=Gereedschap is the one
        ' translation checked below, on TSDropDownButton1.
        Dim folder As String = Path.Combine(My.Application.Info.DirectoryPath, "Languages")
        Directory.CreateDirectory(folder)
        File.WriteAllText(Path.Combine(folder, "Nederlands.lng"), "// Nederlands" & vbLf & vbLf & "Tools=Gereedschap" & vbLf)
        Dim key As RegistryKey = Registry.CurrentUser.CreateSubKey("SOFTWARE\EldeVo\2012")
        ' Both values are read before the form runs so the Finally block can put them back. A
        ' Nothing read means the value did not exist, and it is then deleted rather than written.
        Dim oldLanguage As Object = key.GetValue("Language"), oldModal As Object = key.GetValue("LoadModal")
        Try
            Using ws As New GridWorkspace(), f = ws.Open()
                ' The Help drop-down is opened first, as a user would, before its language submenu
                ' is searched.
                GridWorkspace.Part(Of ToolStripDropDownButton)(f, "TSDropDownButton2").PerformClick()
                Dim languages As ToolStripMenuItem = GridWorkspace.Part(Of ToolStripMenuItem)(f, "tsmiChangeLanguage")
                ' Single fails if the Nederlands entry is missing or listed twice, so this also
                ' checks that the file written above gives exactly one menu entry.
                Dim dutch As ToolStripItem = languages.DropDownItems.Cast(Of ToolStripItem)().Single(Function(i) i.Text = "Nederlands")
                dutch.Select()
                dutch.PerformClick()
                ' The key is reopened and read afresh, so the assertion sees the value that the
                ' click stored.
                Assert.Equal("Nederlands", Registry.CurrentUser.OpenSubKey("SOFTWARE\EldeVo\2012").GetValue("Language"))
                Assert.Equal("Gereedschap", GridWorkspace.Part(Of ToolStripDropDownButton)(f, "TSDropDownButton1").Text)
                Dim modal As ToolStripMenuItem = GridWorkspace.Part(Of ToolStripMenuItem)(f, "tsmiModal")
                ' The current state is toggled whatever it is, so the check holds whether
                ' LoadModal started True or False. For example, Checked False expects the stored
                ' string "True".
                Dim was As Boolean = modal.Checked
                modal.PerformClick()
                Assert.Equal((Not was).ToString(), Registry.CurrentUser.OpenSubKey("SOFTWARE\EldeVo\2012").GetValue("LoadModal"))
            End Using
        Finally
            ' DeleteValue with False does not throw when the value is already absent, so a test
            ' that failed early still restores cleanly.
            If oldLanguage Is Nothing Then key.DeleteValue("Language", False) Else key.SetValue("Language", oldLanguage)
            If oldModal Is Nothing Then key.DeleteValue("LoadModal", False) Else key.SetValue("LoadModal", oldModal)
            File.Delete(Path.Combine(folder, "Nederlands.lng"))
        End Try
    End Sub

    <Fact>
    Public Sub FavouritesAreSavedListedAndDeleted()
        Using ws As New GridWorkspace(), f = ws.Open()
            Dim box As ComboBox = GridWorkspace.Part(Of ComboBox)(f, "cboFlatPatternMap")
            ' Favourites are kept one per line in MatpropFileLocations.txt under the workspace's
            ' design data.
            Dim list As String = Path.Combine(ws.Dir, "design", "Matprop", "MatpropFileLocations.txt")
            box.Text = "/srv/out"
            GridWorkspace.Part(Of ToolStripMenuItem)(f, "cmsiAddToFile").PerformClick()
            box.Text = "/srv/dxf"
            GridWorkspace.Part(Of ToolStripMenuItem)(f, "cmsiAddToFile").PerformClick()
            ' Each add click appends the combo box text as a new line, in click order.
            Assert.Equal({"/srv/out", "/srv/dxf"}, File.ReadAllLines(list))
            ' Delete removes the line matching the current text "/srv/dxf", leaving only
            ' "/srv/out".
            GridWorkspace.Part(Of ToolStripMenuItem)(f, "cmsiDeleteFromFile").PerformClick()
            Assert.Equal({"/srv/out"}, File.ReadAllLines(list))
            ' OnDropDown is protected, so it is invoked through reflection to raise the DropDown
            ' event that refills the list without showing it.
            GetType(ComboBox).GetMethod("OnDropDown", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).Invoke(box, {EventArgs.Empty})
            ' The refilled list holds the workspace's Sheet Metal Parts folder first, then the
            ' remaining favourite.
            Assert.Equal({ws.Dir & "\Sheet Metal Parts", "/srv/out"}, box.Items.Cast(Of String)().ToArray())
        End Using
    End Sub

    <Fact>
    Public Sub SelectAllAndTheJobQuantityActOnTheGrid()
        Using ws As New GridWorkspace(), f = ws.Open()
            Dim grid As DataGridView = Field(Of DataGridView)(f, "DataGridView1")
            GridWorkspace.Part(Of ToolStripButton)(f, "tsmSelectAllRows").PerformClick()
            ' Column 1 holds each row's tick box, which Select All sets on every row.
            Assert.All(grid.Rows.Cast(Of DataGridViewRow)(), Sub(r) Assert.True(CBool(r.Cells(1).Value)))
            GridWorkspace.Part(Of ToolStripTextBox)(f, "tsmUpdateQty").Text = "3"
            GridWorkspace.Part(Of ToolStripTextBox)(f, "tsmJobNumber").Text = "J-17"
            GridWorkspace.Part(Of ToolStripButton)(f, "tsbUpdateQty").PerformClick()
            ' Rows read as name|quantity. plate ends at 9 rather than 3, so the entered quantity
            ' is not simply copied into every row.
            Assert.Equal({"flat|3", "noflat|3", "plate|9"}, GridWorkspace.Rows(f))
            ' The job number lands in the active document's Project property.
            Assert.Equal("J-17", ws.App.ActiveDocument.PropertySets.Item("Design Tracking Properties").Item("Project").Value)
        End Using
    End Sub

    <Fact>
    Public Sub TheGridMenusOpenTheAssemblyWhereUsedAndSetTheKFactor()
        Using ws As New GridWorkspace()
            ' The bend table exists before the form opens. Its one line, Steel;0,33, pairs a
            ' material with a k-factor written with a decimal comma.
            Directory.CreateDirectory(Path.Combine(ws.Dir, "design", "Bend Tables"))
            ws.Write("design\Bend Tables\Linear.csv", "Steel;0,33")
            Using f = ws.Open()
                Dim grid As DataGridView = Field(Of DataGridView)(f, "DataGridView1")
                ' Row 2 is the plate row in the grid order shown in the previous test; column 8 is
                ' the cell the k-factor menu writes.
                grid.CurrentCell = grid(8, 2)
                ' FillBendTables is called directly so the grid's context menu gets the entry
                ' labelled "Steel | [0,33]" that is looked up next.
                f.FillBendTables()
                Dim linear As ToolStripItem = grid.ContextMenuStrip.Items.Cast(Of ToolStripItem)().Single(Function(i) i.Text = "Steel | [0,33]")
                linear.PerformClick()
                Assert.Equal("0,33", grid(8, 2).Value)
                ' The chosen k-factor is written into plate.ipt itself as a kFactor attribute, not
                ' only shown in the grid.
                Assert.Contains("kFactor=""0,33""", File.ReadAllText(Path.Combine(ws.Dir, "plate.ipt")))
                ' Where used lists the weldment that holds the plate; choosing it opens it.
                grid.CurrentCell = grid(0, 2)
                ' Tag(1) of the name cell holds the path of the assembly the plate is used in.
                Assert.Equal("weld.iam", Path.GetFileName(CStr(grid(0, 2).Tag(1))))
                ' cMenu12_Click is private, so it is called by reflection with a menu item whose
                ' text is the file name, as a where-used entry's click passes it.
                f.GetType().GetMethod("cMenu12_Click", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).Invoke(f, {New ToolStripMenuItem("weld.iam"), EventArgs.Empty})
                ' Backslashes are turned into slashes before comparing the path of the assembly
                ' that was opened.
                Assert.Equal(Path.Combine(ws.Dir, "sub", "weld.iam"), CType(ws.App.ActiveDocument, Inventor.Document).FullFileName.Replace("\", "/"))
            End Using
        End Using
    End Sub
End Class
