Imports System.IO

''' <summary>The publish tool's grid: its filters, quantities and item numbers.</summary>
Public Class GridTests

    <Fact>
    Public Sub EachFilterListsThePartsItsRulePicks()
        Using ws As New GridWorkspace()
            ' Points the library-folder list at the workspace's lib folder, where nut.ipt lives.
            ws.Write("design\Matprop\Libraryfolders.txt", Path.Combine(ws.Dir, "lib"))
            ' Each line is a filter name followed by property;value pairs: one pair matches that
            ' value, several pairs must all match, and the {OR} prefix lets any one pair match.
            ws.Write("design\Matprop\Workcenters.csv", "Laser;Workcenter;Laser" & vbLf & "{OR}Laser or punch;Workcenter;Laser;Workcenter;Punch" & vbLf & "Laser and bolt;Workcenter;Laser;Description;Bolt")
            ws.App.FileLocations.LibraryNames = {"lib"}
            ' Registers lib as a library path on the application too, so nut.ipt is seen as a
            ' library part.
            ws.App.FileLocations.LibraryPaths = {Path.Combine(ws.Dir, "lib")}
            Using f = ws.Open()
                Dim expected As New Dictionary(Of String, String()) From {
                    {"Sheet Metal Parts", {"flat|1", "noflat|1", "plate|3"}},
                    {"Folded Sheet Metal Parts", {"plate|3"}},
                    {"Flat Sheet Metal Parts", {"flat|1", "noflat|1"}},
                    {"Threaded Sheet Metal Parts", {"flat|1"}},
                    {"Library Parts", {"nut|1"}},
                    {"Included Folders", {"bolt|1", "excl|1", "flat|1", "noflat|1", "plate|3", "weld|1"}},
                    {"Excluded Folders", {"nut|1"}},
                    {"All Parts", {"bolt|1", "excl|1", "flat|1", "noflat|1", "nut|1", "plate|3", "weld|1"}},
                    {"All Parts (no Sheet Metal)", {"bolt|1", "weld|1"}},
                    {"Laser", {"bolt|1", "plate|3"}},
                    {"Laser or punch", {"bolt|1", "flat|1", "plate|3"}},
                    {"Laser and bolt", {"bolt|1"}}}
                For Each pair In expected
                    GridWorkspace.Choose(f, pair.Key)
                    ' Layouts named with "Sheet Metal Parts" keep the quantity in column 4; all
                    ' others, including "All Parts (no Sheet Metal)", use column 5.
                    Dim qtyCol As Integer = If(pair.Key.Contains("Sheet Metal Parts"), 4, 5)
                    Assert.Equal(pair.Value, GridWorkspace.Rows(f, qtyCol))
                Next
                GridWorkspace.Choose(f, "Drawings")
                ' Column 1 holds the drawing's tick, and removing "True" keeps the check to the
                ' file name.
                Assert.Equal({"plate.idw|"}, GridWorkspace.Rows(f, 1).Select(Function(r) r.Replace("True", "")).ToArray())
                ' A sheet-metal part without a flat pattern is listed but not ticked for export.
                GridWorkspace.Choose(f, "Sheet Metal Parts")
                Dim grid As DataGridView = Field(Of DataGridView)(f, "DataGridView1")
                ' Rows are flat, noflat, plate, so only noflat, which has no flat pattern, is
                ' unticked.
                Assert.Equal({True, False, True}, grid.Rows.Cast(Of DataGridViewRow)().Select(Function(r) CBool(r.Cells(1).Value)).ToArray())
            End Using
        End Using
    End Sub

    <Fact>
    Public Sub QuantitiesFollowTheRowsVisibilityMenus()
        Using ws As New GridWorkspace(), f = ws.Open()
            Assert.Equal({"flat|1", "noflat|1", "plate|3"}, GridWorkspace.Rows(f))
            ' Parts inside the inseparable weldment leave the count, the excluded and the phantom part join the list.
            GridWorkspace.KeepingSettings(
                Sub()
                    ' Loads the menus' check states from the settings before they are toggled.
                    GridWorkspace.PressGrid(f)
                    For Each name In {"tsmiInseparable", "tsmiExcludedParts", "tsmiPhantom"}
                        GridWorkspace.Part(Of ToolStripMenuItem)(f, name).PerformClick()
                    Next
                    Try
                        ' plate drops from 3 to 2 because plate:4 sits inside the inseparable
                        ' weld; excl and the phantom ph now appear.
                        Assert.Equal({"excl|1", "flat|1", "noflat|1", "ph|1", "plate|2"}, GridWorkspace.Rows(f))
                        Dim grid As DataGridView = Field(Of DataGridView)(f, "DataGridView1")
                        ' Row 0 is excl, which is listed but not ticked because its
                        ' ExceptFromExport property is true.
                        Assert.False(CBool(grid.Rows(0).Cells(1).Value))
                    Finally
                        For Each name In {"tsmiInseparable", "tsmiExcludedParts", "tsmiPhantom"}
                            ' Clicking each item a second time turns it back, in memory as well.
                            GridWorkspace.Part(Of ToolStripMenuItem)(f, name).PerformClick()
                        Next
                    End Try
                End Sub)
            Assert.Equal({"flat|1", "noflat|1", "plate|3"}, GridWorkspace.Rows(f))
        End Using
    End Sub

    <Fact>
    Public Sub TheBomMenuFillsTheItemColumnFromTheChosenView()
        Using ws As New GridWorkspace(), f = ws.Open()
            GridWorkspace.Choose(f, "All Parts")
            Dim grid As DataGridView = Field(Of DataGridView)(f, "DataGridView1")
            ' Builds the BOM menu and attaches it to the grid as its context menu.
            f.ColumnBomStructure()
            Dim menu As ContextMenuStrip = grid.ContextMenuStrip
            CType(menu.Items(1), ToolStripMenuItem).PerformClick()
            Dim items = grid.Rows.Cast(Of DataGridViewRow)().Where(Function(r) r.Visible).Select(Function(r) CStr(r.Cells(0).Value) & "=" & CStr(r.Cells(4).Value)).ToArray()
            ' The weldment row has no item number in this view.
            Assert.Equal({"bolt=6", "excl=4", "flat=2", "noflat=3", "nut=7", "plate=1", "weld="}, items)
            ' The structured view numbers the weldment, not the parts in it.
            CType(menu.Items(0), ToolStripMenuItem).PerformClick()
            ' In the structured view the weldment row carries its own item number.
            Assert.Equal("8", grid.Rows.Cast(Of DataGridViewRow)().Single(Function(r) CStr(r.Cells(0).Value) = "weld").Cells(4).Value)
        End Using
    End Sub

    <Fact>
    Public Sub WithoutDataFilesOrDocumentsTheFixedFiltersAndWorkspaceFoldersRemain()
        Using ws As New GridWorkspace()
            ' An empty library-folder list gives no workspace-folder filters, which the tests
            ' below rely on.
            ws.Write("design\Matprop\Libraryfolders.txt", "")
            Using f = ws.Open()
                Dim cb As ToolStripComboBox = GridWorkspace.Part(Of ToolStripComboBox)(f, "tsCB0")
                ' Eight filters remain, and Included Folders is not one of them.
                Assert.Equal(8, cb.Items.Count)
                Assert.Equal(-1, cb.ComboBox.FindStringExact("Included Folders"))
            End Using
            ' With no documents open, the form constructed below lists filters named after the
            ' workspace folders.
            ws.App.Documents.CloseAll()
            Using f As New Global.BraviTo.frmSheetMetalExport(ws.App, "1011", True)
                GridWorkspace.Choose(f, "sub")
                ' The sub folder has no drawing yet.
                Assert.Empty(GridWorkspace.Rows(f, 1))
                ws.Write("sub\weld.idw", "<Drawing/>")
                GridWorkspace.Choose(f, "lib")
                ' Switching to lib and back makes the form read the sub folder again, so the
                ' drawing written just before appears.
                GridWorkspace.Choose(f, "sub")
                Assert.Equal({"weld.idw|"}, GridWorkspace.Rows(f, 1))
            End Using
        End Using
    End Sub
End Class
