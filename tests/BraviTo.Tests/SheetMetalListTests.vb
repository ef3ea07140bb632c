Imports System.Windows.Forms

''' <summary>The publish tool opens on an assembly and lists its sheet-metal parts.</summary>
Public Class SheetMetalListTests

    ''' <summary>
    ''' Two occurrences of the same part file must collapse into one grid row whose quantity is 2.
    ''' </summary>
    <Fact>
    Public Sub TheGridListsEachSheetMetalPartOnceWithQuantityThicknessMaterialAndFlatSize()
        Dim dir As String = IO.Path.Combine(IO.Path.GetTempPath(), "BraviToTests" & Guid.NewGuid().ToString("N"))
        IO.Directory.CreateDirectory(dir)
        IO.File.WriteAllText(IO.Path.Combine(dir, "plate.ipt"),
            "<Part subType=""SheetMetal""><Material name=""Steel""/><Parameter name=""Thickness"" value=""0.2"" units=""mm""/>" &
            "<FlatPattern length=""12.5"" width=""8""/></Part>")
        IO.File.WriteAllText(IO.Path.Combine(dir, "asm.iam"),
            "<Assembly><Occurrence name=""plate:1"" file=""plate.ipt""/><Occurrence name=""plate:2"" file=""plate.ipt""/></Assembly>")
        Dim app As New Inventor.Application()
        app.Documents.Open(IO.Path.Combine(dir, "asm.iam"))

        ' The grid is read right after construction, so the form is expected to have filled it
        ' while being built, before it is ever shown.
        Using f As New Global.BraviTo.frmSheetMetalExport(app, "1011", False)
            Dim grid As DataGridView = CType(f.Controls.Find("DataGridView1", True).Single(), DataGridView)
            Assert.Equal(1, grid.Rows.Count)
            Dim cells As String() = grid.Rows(0).Cells.Cast(Of DataGridViewCell)().Select(Function(c) Convert.ToString(c.Value)).ToArray()
            Assert.Equal("plate", cells(0))
            ' Columns 4 to 7 hold quantity, thickness, material and flat size; each length is
            ' expected at ten times its stored number, so thickness 0.2 shows as 2 mm and the 12.5
            ' by 8 flat pattern as 125 x 80 mm.
            Assert.Equal({"2", "2 mm", "Steel", "125 x 80 mm"}, cells.Skip(4).Take(4).ToArray())
        End Using
        IO.Directory.Delete(dir, True)
    End Sub
End Class
