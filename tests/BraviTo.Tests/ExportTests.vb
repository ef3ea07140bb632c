Imports System.Windows.Forms

''' <summary>The publish tool's Export, Apply and Cancel buttons, the model exports and the folder imports.</summary>
Public Class ExportTests

    ''' <summary>
    ''' DXF lines alternate group code and value; each pair becomes "code value" with the code
    ''' trimmed of its padding, e.g. "  8" and "MARK" give "8 MARK". The value is not trimmed, and
    ''' an odd last line is dropped.
    ''' </summary>
    Private Shared Function Pairs(ByVal lines As String()) As List(Of String)
        Return Enumerable.Range(0, lines.Length \ 2).Select(Function(i) lines(2 * i).Trim() & " " & lines(2 * i + 1)).ToList()
    End Function

    ''' <summary>The entities of the DXF, each as its "code value" pairs.</summary>
    Private Shared Function Entities(ByVal lines As String()) As List(Of List(Of String))
        Dim p As List(Of String) = Pairs(lines)
        Dim list As New List(Of List(Of String))
        ' Takes the pairs after the "2 ENTITIES" header up to the first "0 ENDSEC"; each "0 ..."
        ' pair starts a new entity, so the first pair taken must be one, or list.Last() has no
        ' list to add to.
        For Each x As String In p.Skip(p.IndexOf("2 ENTITIES") + 1).TakeWhile(Function(y) y <> "0 ENDSEC")
            If x.StartsWith("0 ") Then list.Add(New List(Of String))
            list.Last().Add(x)
        Next
        Return list
    End Function

    <Fact>
    Public Sub FlatPatternsToDxfGetTheLayersTextsBendInfoAndHoleMarkersOfTheSettings()
        Using d As New ExportData()
            d.SetSetting("InsertFileName", True)
            d.SetSetting("InsertBendInfo", True)
            d.SetSetting("BendAngle", True)
            d.SetSetting("HolesCreateMarker", True)
            d.SetSetting("HolesMarkerCross", True)
            d.SetSetting("HolesPercentage", 100)
            Using f = d.Tool("asm.iam")
                ExportData.TickAll(f)
                ' plate and cover give one file each, although plate is placed twice.
                Assert.Contains("2 file(s) successful generated", ExportData.Export(f))
            End Using
            ' The name joins File Name and Thickness with the suffix "mm" and the separator "_":
            ' plate at 0.3 becomes plate_3mm.dxf.
            Dim plate As String() = d.Dxf("plate_3mm.dxf")
            Assert.Equal("0", plate(0).Trim())
            ' Every code-2 value is taken, which also holds section and table names, so the test
            ' only checks that the five layers are among them.
            Dim layers = Pairs(plate).Where(Function(x) x.StartsWith("2 ")).Select(Function(x) x.Substring(2)).ToList()
            Assert.Subset(layers.ToHashSet(), {"CUT", "INNER", "BEND_UP", "MARK", "TEXT"}.ToHashSet())
            ' The plate's only bend is an up bend, so no down layer is written.
            Assert.DoesNotContain("BEND_DOWN", layers)
            Dim ents = Entities(plate)
            Dim texts = ents.Where(Function(e) e(0) = "0 TEXT").Select(Function(e) e.First(Function(x) x.StartsWith("1 ")).Substring(2)).ToList()
            ' The four TextOnDXF lines come first in their order, with t = 3 from the 3 mm sheet
            ' and Qty 2 from the two plate occurrences, then the angle 120 because BendAngle is
            ' on.
            Assert.Equal({"Part: plate", "Material: Steel", "t = 3", "Qty: 2", "120"}, texts)
            Assert.All(ents.Where(Function(e) e(0) = "0 TEXT"), Sub(e) Assert.Contains("8 TEXT", e))
            ' the 2 mm hole (under the 3 mm sheet) became a cross on the hole layer, the 10 mm one stays
            Dim circles = ents.Where(Function(e) e(0) = "0 CIRCLE").ToList()
            Assert.Single(circles)
            ' The circle left is the 10 mm hole, whose radius, code 40, is 5 mm.
            Assert.Contains("40 5", circles(0))
            ' The cross counts as two entities on MARK.
            Assert.Equal(2, ents.Where(Function(e) e.Contains("8 MARK")).Count())
            ' The bend line runs from (100, 0) to (100, 100), which is x1 = 10 and y2 = 10 of the
            ' part in mm; code 10 is its start x and code 21 its end y.
            Assert.Contains(ents, Function(e) e.Contains("8 BEND_UP") AndAlso e.Contains("10 100") AndAlso e.Contains("21 100"))
            ' the link to the DXF (InsertDXFlink)
            Assert.Contains("plate_3mm.dxf""", IO.File.ReadAllText(IO.Path.Combine(d.Dir, "plate.ipt")))
            ' cover is flat, so its DXF has no bend layer.
            Assert.DoesNotContain("BEND_UP", IO.File.ReadAllText(IO.Path.Combine(d.Output, "cover_2mm.dxf")))
        End Using
    End Sub

    <Fact>
    Public Sub SmallHolesAreReducedToTheMarkerSizeOnTheHoleLayerWithoutCrosses()
        Using d As New ExportData()
            d.SetSetting("HolesCreateMarker", True)
            d.SetSetting("HolesMarkerCross", False)
            d.SetSetting("HolesPercentage", 100)
            ' A threaded hole of the same size elsewhere keeps its own settings, which leave it as it is.
            Dim plate As String = IO.Path.Combine(d.Dir, "plate.ipt")
            ' Inserts a threaded 2 mm hole at x = 8, that is 80 mm, ahead of the 10 mm one.
            IO.File.WriteAllText(plate, IO.File.ReadAllText(plate).Replace("<Hole diameter=""1""", "<Hole diameter=""0.2"" x=""8"" y=""3"" threaded=""true""/><Hole diameter=""1"""))
            Using f = d.Tool("asm.iam")
                ExportData.TickAll(f)
                ExportData.Export(f)
            End Using
            Dim circles = Entities(d.Dxf("plate_3mm.dxf")).Where(Function(e) e(0) = "0 CIRCLE").ToList()
            ' There are three circles: the plain 2 mm hole shrunk to the marker on MARK at x 30,
            ' the threaded one kept at radius 1 on INNER at x 80, and the 10 mm hole at radius 5.
            Assert.Equal(3, circles.Count)
            Assert.Contains(circles, Function(e) e.Contains("8 MARK") AndAlso e.Contains("40 0.025") AndAlso e.Contains("10 30"))
            Assert.Contains(circles, Function(e) e.Contains("8 INNER") AndAlso e.Contains("40 1") AndAlso e.Contains("10 80"))
            Assert.Contains(circles, Function(e) e.Contains("8 INNER") AndAlso e.Contains("40 5"))
        End Using
    End Sub

    <Fact>
    Public Sub BendLinesOfCompositePartsTakeTheLayerAndColourOfTheirAngle()
        ' Carbon Composite replaces Steel only for plate; cover stays Aluminium.
        Using d As New ExportData("Carbon Composite")
            Using f = d.Tool("asm.iam")
                ExportData.TickAll(f)
                ExportData.Export(f)
            End Using
            Dim plate As String() = d.Dxf("plate_3mm.dxf")
            ' plate(1) is a value line, compared untrimmed.
            Assert.Equal("SECTION", plate(1))
            ' Codes 10 and 11 are the start and end x; requiring both at 100 picks the one bend
            ' line at x1 = x2 = 10.
            Dim bend = Entities(plate).Single(Function(e) e.Contains("10 100") AndAlso e.Contains("11 100"))
            Assert.Contains("8 BEND_120", bend)
            Assert.Contains("62 1", bend)
        End Using
    End Sub

    <Fact>
    Public Sub FlatPatternsToDwgTakeTheDwgVersionOfTheSettings()
        Using d As New ExportData()
            Using f = d.Tool("asm.iam")
                ExportData.TickAll(f)
                Field(Of RadioButton)(f, "rbnExportOptionsDWG").Checked = True
                Assert.Contains("2 file(s) successful generated", ExportData.Export(f))
            End Using
            ' Contains on the array of lines needs one line that is exactly this tag.
            Assert.Contains("AC1015", d.Dxf("plate_3mm.dwg"))
        End Using
    End Sub

    <Fact>
    Public Sub StepOfTheCheckedPartsNamesThePartAndIsLinkedToIt()
        Using d As New ExportData()
            Using f = d.Tool("asm.iam")
                ' With filter 200 chosen, the STEP option is expected to be on, as the next assert
                ' checks.
                f.SelectFilter(200, False)
                ExportData.TickAll(f)
                Assert.True(Field(Of RadioButton)(f, "rbnExportOptionsSTEP").Checked)
                Field(Of Button)(f, "btnExportFlatPattern").PerformClick()
            End Using
            ' The STEP file is named after the part alone, plate.stp, without the thickness naming
            ' the flat patterns use.
            Dim stp As String = IO.Path.Combine(d.Output, "plate.stp")
            ' PRODUCT takes the part number PLATE-01 twice and the description 'plate of the box'
            ' from the part's properties.
            Assert.Contains("#1=PRODUCT('PLATE-01','PLATE-01','plate of the box'", IO.File.ReadAllText(stp))
            ' The part gets a link that holds the full path of the STEP file.
            Assert.Contains("file=""" & d.Output & "\plate.stp""", IO.File.ReadAllText(IO.Path.Combine(d.Dir, "plate.ipt")))
        End Using
    End Sub

    <Fact>
    Public Sub FlatStepGoesThroughSatAndNamesThePart()
        Using d As New ExportData()
            Using f = d.Tool("asm.iam")
                ExportData.TickAll(f)
                Field(Of RadioButton)(f, "rbnExportOptionsSTEPflat").Checked = True
                Assert.Contains("2 file(s) successful generated", ExportData.Export(f))
            End Using
            ' The flat STEP files follow the flat-pattern naming, one per part.
            Assert.Equal({"cover_2mm.stp", "plate_3mm.stp"}, d.OutputFiles())
            Assert.Contains("PRODUCT('PLATE-01'", IO.File.ReadAllText(IO.Path.Combine(d.Output, "plate_3mm.stp")))
        End Using
    End Sub

    <Fact>
    Public Sub LiteStopsAtMoreThanFiveItems()
        Using d As New ExportData(extra:=4)
            ' Licence "0000" is passed instead of the default "1011"; with four strips the grid
            ' holds six parts, one over the limit of five, so nothing is written.
            Using f = d.Tool("asm.iam", "0000")
                ExportData.TickAll(f)
                Assert.Contains("limited to export 5 items", ExportData.Export(f))
            End Using
            Assert.Empty(IO.Directory.GetFiles(d.Output))
        End Using
    End Sub

    <Fact>
    Public Sub AnEmptySubFolderNameOrNoFolderGiveTheCodesMessage()
        Using d As New ExportData()
            Using f = d.Tool("asm.iam")
                ExportData.TickAll(f)
                ' With the folder box empty, the export stops at the folder check before any file
                ' is written.
                Field(Of ComboBox)(f, "cboFlatPatternMap").Text = ""
                Assert.Contains("Folder does not exist", ExportData.Export(f))
                ' Exporting next to the parts with sub folders on but an empty sub-folder name
                ' gives exactly the message below.
                Field(Of RadioButton)(f, "rbnFlatPatternLocation").Checked = True
                Field(Of CheckBox)(f, "chkFlatPatternSubFolders").Checked = True
                Field(Of TextBox)(f, "txtFlatPatternSubFolder").Text = ""
                Assert.Equal("No export folder!", ExportData.Export(f))
            End Using
            ' No DXF appears next to the parts in Dir either.
            Assert.Empty(IO.Directory.GetFiles(d.Dir, "*.dxf"))
        End Using
    End Sub

    <Fact>
    Public Sub ApplyWritesTheLineChoicesToThePartAndCancelCloses()
        Using d As New ExportData()
            Using f = d.Tool("plate.ipt")
                Field(Of CheckBox)(f, "chkEnableBendLines").Checked = True
                Field(Of CheckBox)(f, "chkExceptFromExport").Checked = True
                ' Apply is enabled by hand before the click.
                Field(Of Button)(f, "btnApply").Enabled = True
                Field(Of Button)(f, "btnApply").PerformClick()
                Dim part As String = IO.File.ReadAllText(IO.Path.Combine(d.Dir, "plate.ipt"))
                ' The choices land in the part file as named values; Tangentlines is written False
                ' although its box was not touched.
                Assert.Contains("name=""Bendlines"" value=""True""", part)
                Assert.Contains("name=""Tangentlines"" value=""False""", part)
                Assert.Contains("name=""ExceptFromExport"" value=""True""", part)
                Field(Of Button)(f, "btnCancel").PerformClick()
                Assert.False(f.Visible)
            End Using
        End Using
    End Sub

    <Fact>
    Public Sub AfterApplyTheNextExportWritesTheBendLines()
        Using d As New ExportData()
            Using f = d.Tool("plate.ipt")
                ' Only row 0, plate, is ticked.
                Field(Of DataGridView)(f, "DataGridView1").Rows(0).Cells(1).Value = True
                Field(Of CheckBox)(f, "chkEnableBendLines").Checked = True
                Field(Of Button)(f, "btnApply").Enabled = True
                Field(Of Button)(f, "btnApply").PerformClick()
                ExportData.Export(f)
            End Using
            ' The lines are joined so the whole file can be searched for the bend layer name.
            Assert.Contains("BEND_UP", String.Join(vbLf, d.Dxf("plate_3mm.dxf")))
        End Using
    End Sub

    <Fact>
    Public Sub TheWindowReopensWhereItWasClosed()
        Using d As New ExportData()
            ' Starting from (0, 0), the position seen later can only come from the close; Dispose
            ' restores the old value.
            d.SetSetting("FormPositionMain", New Drawing.Point(0, 0))
            Using f = d.Tool("plate.ipt")
                f.Location = New Drawing.Point(120, 80)
                ' Cancel closes the form, which must then come up at the same place when the
                ' second Tool call opens a new one.
                Field(Of Button)(f, "btnCancel").PerformClick()
            End Using
            Using f = d.Tool("plate.ipt")
                Assert.Equal(New Drawing.Point(120, 80), f.Location)
            End Using
        End Using
    End Sub

    ''' <summary>Every export of an imported list writes the ticked drawings, also DWG from the Models tab.</summary>
    <Fact>
    Public Sub ImportedDrawingsExportToDxfAgainAndToDwg()
        Using d As New ExportData()
            IO.File.WriteAllText(IO.Path.Combine(d.Dir, "plate.idw"), "<Drawing><Sheet name=""Sheet:1""/></Drawing>")
            IO.File.WriteAllText(IO.Path.Combine(d.Dir, "acad.ini"), "")
            ' AcadIniFile is pointed at an empty acad.ini in the temp folder; Dispose restores the
            ' old value.
            d.SetSetting("AcadIniFile", IO.Path.Combine(d.Dir, "acad.ini"))
            Using f = d.Tool("asm.iam")
                ExportData.Import(f, "tsmImportDrawings", d.Dir)
                ExportData.TickAll(f)
                ' On tab 1 with the drawing DXF option, the drawing exports as plate.dxf, named
                ' after the drawing without the thickness naming.
                Field(Of TabControl)(f, "TabControlExport").SelectedIndex = 1
                Field(Of RadioButton)(f, "rbnExportDrawingDXF").Checked = True
                Assert.Contains("1 file(s) successful exported", ExportData.Export(f))
                ' Deleting the file and exporting again shows that the same imported list can be
                ' exported a second time.
                IO.File.Delete(IO.Path.Combine(d.Output, "plate.dxf"))
                Assert.Contains("1 file(s) successful exported", ExportData.Export(f))
                Assert.True(IO.File.Exists(IO.Path.Combine(d.Output, "plate.dxf")))
                ' Back on tab 0, DWG still exports the imported drawing, as plate.dwg.
                Field(Of TabControl)(f, "TabControlExport").SelectedIndex = 0
                Field(Of RadioButton)(f, "rbnExportOptionsDWG").Checked = True
                Assert.Contains("1 file(s) successful exported", ExportData.Export(f))
            End Using
            Assert.True(IO.File.Exists(IO.Path.Combine(d.Output, "plate.dwg")))
        End Using
    End Sub

    ''' <summary>The ticked parts of an imported folder get their flat patterns, named with the part's own thickness, also after a drawings import.</summary>
    <Fact>
    Public Sub ImportedPartsExportTheirTickedFlatPatterns()
        Using d As New ExportData(extra:=1)
            d.SetSetting("InsertFileName", True)
            IO.File.WriteAllText(IO.Path.Combine(d.Dir, "plate.idw"), "<Drawing><Sheet name=""Sheet:1""/></Drawing>")
            Using f = d.Tool("asm.iam")
                ' Drawings are imported first, then the parts replace them in the grid.
                ExportData.Import(f, "tsmImportDrawings", d.Dir)
                ExportData.Import(f, "tsmImportParts", d.Dir)
                Dim grid = Field(Of DataGridView)(f, "DataGridView1")
                ' strip1 is unticked, leaving plate and cover, hence 2 files on each export.
                grid.Rows.Cast(Of DataGridViewRow).Single(Function(r) CStr(r.Cells(0).Value) = "strip1").Cells(1).Value = False
                Assert.Contains("2 file(s) successful generated", ExportData.Export(f))
                Field(Of RadioButton)(f, "rbnExportOptionsDWG").Checked = True
                Assert.Contains("2 file(s) successful generated", ExportData.Export(f))
                ' DXF and then DWG give both kinds of file for both parts, sorted by name.
                Assert.Equal({"cover_2mm.dwg", "cover_2mm.dxf", "plate_3mm.dwg", "plate_3mm.dxf"}, d.OutputFiles())
                ' back on the assembly's list, its rows are read again
                f.SelectFilter(1, False)
                ExportData.TickAll(f)
                Field(Of RadioButton)(f, "rbnExportOptionsDXF").Checked = True
                ' The file is deleted so that the export below must write it again.
                IO.File.Delete(IO.Path.Combine(d.Output, "plate_3mm.dxf"))
                ExportData.Export(f)
                ' Contains on the lines needs a line that is exactly "Qty: 2", the count from the
                ' two plate occurrences in the assembly.
                Assert.Contains("Qty: 2", d.Dxf("plate_3mm.dxf"))
            End Using
        End Using
    End Sub

    ''' <summary>A batch step of flat patterns with the filter shown exports the imported list into its job folder.</summary>
    <Fact>
    Public Sub ABatchStepOfFlatPatternsRunsOnAnImportedList()
        Using d As New ExportData()
            ' The batch settings are Filter 1, sub folder DXF and export DXF.
            IO.File.WriteAllText(IO.Path.Combine(d.Dir, "Design Data", "Matprop", "Batch Configuration.xml"),
                "<Workflow><Flat><S Name=""Filter"" Value=""1""/><S Name=""Subfolder"" Value=""DXF""/><S Name=""Export"" Value=""DXF""/></Flat></Workflow>")
            Using f = d.Tool("asm.iam")
                ExportData.Import(f, "tsmImportParts", d.Dir)
                ' Job number J1 becomes the first folder under Output, so the files land in
                ' Output\J1\DXF.
                GridWorkspace.Part(Of ToolStripTextBox)(f, "tsmJobNumber").Text = "J1"
                ' The empty handler takes any box shown without reading it.
                WhenShown(Sub() f.AblaufZenvelin(Nothing, Nothing), Sub(box)
                                                                    End Sub)
            End Using
            Assert.Equal({"cover_2mm.dxf", "plate_3mm.dxf"}, d.OutputFiles(IO.Path.Combine("J1", "DXF")))
        End Using
    End Sub

    ''' <summary>Where the tool makes a listed part's missing flat pattern, an imported part without one is unticked and gets no file.</summary>
    <Fact>
    Public Sub AnImportedPartWithoutFlatPatternIsUntickedOnThePartsTool()
        Using d As New ExportData()
            Dim folder As String = IO.Directory.CreateDirectory(IO.Path.Combine(d.Dir, "import")).FullName
            ' bare.ipt has a thickness but no FlatPattern element.
            IO.File.WriteAllText(IO.Path.Combine(folder, "bare.ipt"), "<Part subType=""SheetMetal"" lengthUnits=""mm""><Parameter name=""Thickness"" value=""0.1"" units=""mm""/></Part>")
            IO.File.Copy(IO.Path.Combine(d.Dir, "cover.ipt"), IO.Path.Combine(folder, "cover.ipt"))
            Using f = d.Tool("plate.ipt")
                ExportData.Import(f, "tsmImportParts", folder)
                ExportData.TickAll(f)
                ' Only cover is written.
                Assert.Contains("1 file(s) successful generated", ExportData.Export(f))
                ' Row 0 holds bare, listed ahead of cover, and it ends up unticked after the
                ' export.
                Assert.False(CBool(Field(Of DataGridView)(f, "DataGridView1").Rows(0).Cells(1).Value))
            End Using
            Assert.Equal({"cover_2mm.dxf"}, d.OutputFiles())
        End Using
    End Sub

    ''' <summary>An empty last part of the file naming, the Item of an imported part, leaves no separator at the end of the name.</summary>
    <Fact>
    Public Sub AnEmptyLastNamingPartLeavesNoSeparator()
        Using d As New ExportData()
            ' A third naming part, Item, is added after Thickness; it is empty for an imported
            ' part.
            IO.File.WriteAllText(IO.Path.Combine(d.Dir, "Design Data", "Matprop", "DXFlayers.xml"), ExportData.Layers.Replace("Suffix=""mm""/>", "Suffix=""mm""/><SheetMetalFileNaming ID="""" Value=""Item"" Suffix=""""/>"))
            Using f = d.Tool("asm.iam")
                ExportData.Import(f, "tsmImportParts", d.Dir)
                ExportData.TickAll(f)
                Assert.Contains("2 file(s) successful generated", ExportData.Export(f))
            End Using
            ' No separator is left at the end: plate_3mm.dxf, not plate_3mm_.dxf.
            Assert.Equal({"cover_2mm.dxf", "plate_3mm.dxf"}, d.OutputFiles())
        End Using
    End Sub

    <Fact>
    Public Sub AnEmptyDelimiterFromTheSettingsJoinsTheNamingPartsWithNothing()
        Using d As New ExportData()
            ' Dispose puts the separator back.
            d.SetSetting("FileNameSeparator", "_")
            Using f = d.Tool("asm.iam")
                WhenShown(Sub() GridWorkspace.Part(Of ToolStripItem)(f, "tsmiSettings").PerformClick(),
                          Sub(s)
                              ' The settings form is handled while it is shown: the separator is
                              ' cleared and saved with OK.
                              Field(Of TextBox)(s, "txtSeparator").Text = ""
                              Field(Of Button)(s, "btnOkSettings").PerformClick()
                          End Sub)
                ExportData.TickAll(f)
                Assert.Contains("2 file(s) successful generated", ExportData.Export(f))
            End Using
            ' With nothing between the parts, plate and 3mm join to plate3mm.
            Assert.Equal({"cover2mm.dxf", "plate3mm.dxf"}, d.OutputFiles())
        End Using
    End Sub

    <Fact>
    Public Sub TwoTickedRowsBelowTheOthersThatGiveOneNameCancelTheExport()
        Using d As New ExportData(extra:=2)
            ' Removing the File Name part leaves only Thickness, so both 1 mm strips are named
            ' 1mm.
            IO.File.WriteAllText(IO.Path.Combine(d.Dir, "Design Data", "Matprop", "DXFlayers.xml"), ExportData.Layers.Replace("<SheetMetalFileNaming ID="""" Value=""File Name"" Suffix=""""/>", ""))
            Using f = d.Tool("asm.iam")
                Dim g As DataGridView = Field(Of DataGridView)(f, "DataGridView1")
                For Each r As DataGridViewRow In g.Rows
                    ' Only the strip rows are ticked; they sit at rows 2 and 3, after plate and
                    ' cover.
                    r.Cells(1).Value = CStr(r.Cells(0).Value).StartsWith("strip")
                Next
                Assert.Equal({2, 3}, g.Rows.Cast(Of DataGridViewRow)().Where(Function(r) CBool(r.Cells(1).Value)).Select(Function(r) r.Index).ToArray())
                Assert.Contains("File names are not unique", ExportData.Export(f))
            End Using
            ' One 1mm.dxf remains, so the first strip was written before the export stopped.
            Assert.Equal({"1mm.dxf"}, d.OutputFiles())
        End Using
    End Sub

    <Fact>
    Public Sub ImportPartsAndImportDrawingsFillTheGridFromAFolder()
        Using d As New ExportData()
            IO.File.WriteAllText(IO.Path.Combine(d.Dir, "plate.idw"), "<Drawing><Sheet name=""Sheet:1""/></Drawing>")
            Using f = d.Tool("asm.iam")
                Dim grid = Field(Of DataGridView)(f, "DataGridView1")
                ' whatever cell was current (Mono's grid failed to leave one past the first column)
                grid.CurrentCell = grid(5, 0)
                ExportData.Import(f, "tsmImportParts", d.Dir)
                ' Only the .ipt files are listed, in sorted order; the assembly asm.iam is not
                ' among them.
                Assert.Equal({"cover", "plate"}, grid.Rows.Cast(Of DataGridViewRow).Select(Function(r) CStr(r.Cells(0).Value)))
                grid.CurrentCell = grid(2, 0)
                ExportData.Import(f, "tsmImportDrawings", d.Dir)
                ' The drawings import replaces the parts, leaving only plate.idw.
                Assert.Equal({"plate.idw"}, grid.Rows.Cast(Of DataGridViewRow).Select(Function(r) CStr(r.Cells(0).Value)))
            End Using
        End Using
    End Sub
End Class
