''' <summary>The publish tool's grid as Mono's WinForms runs it: filter changes, drawing icons, column widths, thickness sort, material.</summary>
Public Class GridMonoTests

    ''' <summary>
    ''' The tool's settings object, found by reflection in the tool's assembly, is typed as
    ''' ApplicationSettingsBase so settings can be read and set by name.
    ''' </summary>
    Private Shared ReadOnly Settings As Configuration.ApplicationSettingsBase = CType(GetType(Global.BraviTo.frmSheetMetalExport).Assembly.GetType("BraviTo.My.MySettings").GetProperty("Default").GetValue(Nothing), Configuration.ApplicationSettingsBase)

    Private Shared Function Grid(f As Form) As DataGridView
        Return Field(Of DataGridView)(f, "DataGridView1")
    End Function

    <Fact>
    Public Sub TheFilterChangesWithACurrentCellInAnyColumn()
        Using ws As New GridWorkspace(), f = ws.Open()
            f.Show()
            ' Before each filter change the current cell sits in another column (7, then 5), and
            ' switching back must still rebuild the default three-row list.
            Grid(f).CurrentCell = Grid(f)(7, 0)
            GridWorkspace.Choose(f, "All Parts")
            Grid(f).CurrentCell = Grid(f)(5, 0)
            GridWorkspace.Choose(f, "Sheet Metal Parts")
            Assert.Equal({"flat|1", "noflat|1", "plate|3"}, GridWorkspace.Rows(f))
        End Using
    End Sub

    <Fact>
    Public Sub TheDrawingAndFlatCellsHoldImages()
        Using ws As New GridWorkspace(), f = ws.Open()
            For Each name In {"Sheet Metal Parts", "All Parts"}
                GridWorkspace.Choose(f, name)
                ' Collects the image cells of every row, whatever columns the layout has.
                Dim cells = Grid(f).Rows.Cast(Of DataGridViewRow)().SelectMany(Function(r) r.Cells.OfType(Of DataGridViewImageCell)())
                ' Each image cell must format to an Image.
                Assert.All(cells, Sub(c) Assert.IsAssignableFrom(Of Drawing.Image)(c.FormattedValue))
            Next
        End Using
    End Sub

    <Fact>
    Public Sub EveryColumnFitsInTheGrid()
        Using ws As New GridWorkspace(), f = ws.Open()
            f.Show()
            For Each name In {"Sheet Metal Parts", "All Parts"}
                GridWorkspace.Choose(f, name)
                ' DoEvents lets the grid finish its layout before column widths are read.
                Application.DoEvents()
                Dim g As DataGridView = Grid(f)
                ' The summed widths of the visible columns must be at least 1 and no wider than
                ' the grid's client area.
                Assert.InRange(g.Columns.Cast(Of DataGridViewColumn)().Where(Function(c) c.Visible).Sum(Function(c) c.Width), 1, g.ClientSize.Width)
            Next
        End Using
    End Sub

    <Fact>
    Public Sub TheThicknessHeaderAndDefaultSortOrderByNumber()
        Using ws As New GridWorkspace()
            ' Four plates whose thicknesses show as 2, 1.5, 3 and 1 mm, so a numeric order differs
            ' from their file order.
            For Each p In {("a", "0.2"), ("b", "0.15"), ("c", "0.3"), ("d", "0.1")}
                ws.Write(p.Item1 & ".ipt", PublishToolRun.Plate("Steel", p.Item2))
            Next
            ' The assembly holds the four plates only, one of each.
            ws.Write("asm.iam", "<Assembly><Occurrence name=""a:1"" file=""a.ipt""/><Occurrence name=""b:1"" file=""b.ipt""/><Occurrence name=""c:1"" file=""c.ipt""/><Occurrence name=""d:1"" file=""d.ipt""/></Assembly>")
            Using f = ws.Open()
                f.Show()
                Dim g As DataGridView = Grid(f)
                Dim header As Drawing.Rectangle = g.GetCellDisplayRectangle(5, -1, False)
                Dim click = Sub() f.GetType().GetMethod("DataGridView1_MouseDown", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).Invoke(f, {g, New MouseEventArgs(MouseButtons.Left, 1, header.X + 5, header.Y + 5, 0)})
                ' Joins the thickness cells in row order, for example "1 mm 1.5 mm 2 mm 3 mm".
                Dim order = Function() String.Join(" ", g.Rows.Cast(Of DataGridViewRow)().Select(Function(r) r.Cells(5).Value))
                click()
                Assert.Equal("1 mm 1.5 mm 2 mm 3 mm", order())
                click()
                ' The second click on the same header gives the same numbers in descending order.
                Assert.Equal("3 mm 2 mm 1.5 mm 1 mm", order())
                Dim old = Settings("SortingListSM")
                Try
                    ' "5;True" makes the stored default sort ascending, and the filter switch
                    ' below applies it.
                    Settings("SortingListSM") = "5;True"
                    GridWorkspace.Choose(f, "All Parts")
                    GridWorkspace.Choose(f, "Sheet Metal Parts")
                    Assert.Equal("1 mm 1.5 mm 2 mm 3 mm", order())
                Finally
                    ' Restores the sort setting in memory even when an assertion fails.
                    Settings("SortingListSM") = old
                End Try
            End Using
        End Using
    End Sub

    <Fact>
    Public Sub AllPartsShowEachPartsMaterialAndAWorkCentreFiltersOnIt()
        Using ws As New GridWorkspace()
            ' The work-centre line names the filter Alu and keeps parts whose Material is
            ' Aluminium.
            ws.Write("design\Matprop\Workcenters.csv", "Alu;Material;Aluminium")
            Using f = ws.Open()
                GridWorkspace.Choose(f, "All Parts")
                Dim material = Function(name As String) Grid(f).Rows.Cast(Of DataGridViewRow)().Single(Function(r) CStr(r.Cells(0).Value) = name).Cells(6).Value
                ' Column 6 shows each row's material, and the weld assembly, which has none, shows
                ' a dash.
                Assert.Equal({"Steel", "Aluminium", "-"}, {material("plate"), material("flat"), material("weld")})
                GridWorkspace.Choose(f, "Alu")
                ' Only flat.ipt is aluminium; the all-parts layout keeps its quantity in column 5.
                Assert.Equal({"flat|1"}, GridWorkspace.Rows(f, 5))
            End Using
        End Using
    End Sub
End Class
