Imports System.IO
Imports System.Xml.Linq

''' <summary>The Tools menu's commands on the assembly's parts, and the grid's drawing commands.</summary>
Public Class ToolsTests

    ''' <summary>
    ''' Builds a run with parts plate1 to plateN, all Steel at thickness 0.2, each carrying Part
    ''' Number P-n; the third tuple item is n, and the quantity test expects plate n to come back
    ''' with quantity n.
    ''' </summary>
    Private Shared Function Plates(count As Integer) As PublishToolRun
        Return New PublishToolRun(Enumerable.Range(1, count).Select(Function(n) ("plate" & n, PublishToolRun.Plate("Steel", "0.2",
            "<PropertySet name=""Design Tracking Properties""><Property name=""Part Number"" value=""P-" & n & """/></PropertySet>"), n)).ToArray())
    End Function

    ''' <summary>
    ''' Reloads the saved part file from disk, so assertions see only what the command actually
    ''' wrote and saved.
    ''' </summary>
    Private Shared Function Part(run As PublishToolRun, name As String) As XElement
        Return XElement.Load(Path.Combine(run.Folder, name & ".ipt"))
    End Function

    ''' <summary>
    ''' Value of the named property anywhere in the part; Nothing when it is absent, and an
    ''' exception if the name occurs twice.
    ''' </summary>
    Private Shared Function Prop(part As XElement, name As String) As String
        Return part.Descendants("Property").Where(Function(p) CStr(p.Attribute("name")) = name).Select(Function(p) CStr(p.Attribute("value"))).SingleOrDefault()
    End Function

    <Fact>
    Public Sub FlatPatternExtentsAreWrittenAsParametersAndSaved()
        Using run As PublishToolRun = Plates(2)
            run.Open()
            ' Every row is ticked; the Tools commands are expected to act on the ticked rows only.
            run.TickAll(True)
            ' Click returns the texts of the windows shown; exactly one is expected here, the
            ' dialog whose update button the handler presses.
            Dim texts As List(Of String) = run.Click("tsmSetDim", PublishToolRun.Press("btnUpdateParameters"))
            Assert.Equal("Write Flat Pattern Extents", texts.Single())
            Dim plate As XElement = Part(run, "plate2")
            Dim param = Function(n As String) CStr(plate.Elements("Parameter").Single(Function(p) CStr(p.Attribute("name")) = n).Attribute("expression"))
            ' G_L and XB are expected to carry the flat pattern's length and width, 125 and 80.
            Assert.Equal({"125", "80"}, {param("G_L"), param("XB")})
            ' The property holds references to G_L, XB and Thickness rather than their numbers, so
            ' it is checked as that literal text.
            Assert.Equal("=<G_L>x<XB>mm / t=<Thickness>mm", Prop(plate, "Dimensions"))
        End Using
    End Sub

    <Fact>
    Public Sub QuantityIsWrittenToTheQuantityProperty()
        Using run As PublishToolRun = Plates(2)
            run.Open()
            run.TickAll(True)
            run.Click("tsmiQtyField", PublishToolRun.Press("btnUpdateParameters"))
            ' Each plate gets the count it was given in Plates, so plate1 and plate2 must end with
            ' different quantities.
            Assert.Equal({"1", "2"}, {Prop(Part(run, "plate1"), "Quantity"), Prop(Part(run, "plate2"), "Quantity")})
        End Using
    End Sub

    <Fact>
    Public Sub PartNumbersAreSetToTheFileNames()
        Using run As PublishToolRun = Plates(2)
            run.Open()
            run.TickAll(True)
            ' Cell 1 is the tick box: unticking the second row should leave plate2's Part Number
            ' at its seeded P-2 while plate1 takes its file name.
            run.Grid.Rows(1).Cells(1).Value = False
            run.Click("tsmResetDisplayName", PublishToolRun.Press("btnUpdateParameters"))
            Assert.Equal({"plate1", "P-2"}, {Prop(Part(run, "plate1"), "Part Number"), Prop(Part(run, "plate2"), "Part Number")})
        End Using
    End Sub

    <Fact>
    Public Sub PartUnitsAreConvertedToInchAndBack()
        Using run As PublishToolRun = Plates(1)
            run.Open()
            run.TickAll(True)
            run.Click("tsmToggleUnitsToIN", PublishToolRun.Press("btnUpdateParameters"))
            ' Each direction is a separate run of the dialog, and the saved lengthUnits attribute
            ' must follow both.
            Assert.Equal("in", CStr(Part(run, "plate1").Attribute("lengthUnits")))
            run.Click("tsmToggleUnitsToMM", PublishToolRun.Press("btnUpdateParameters"))
            Assert.Equal("mm", CStr(Part(run, "plate1").Attribute("lengthUnits")))
        End Using
    End Sub

    ''' <summary>Without a licence the sixth part is refused, with the code's message, and is left as it was.</summary>
    <Fact>
    Public Sub WithoutLicenceOnlyFivePartsAreChanged()
        Using run As PublishToolRun = Plates(6)
            ' Opened with this code, the tool is expected to stop after five parts.
            run.Open("0000")
            run.TickAll(True)
            ' Handlers answer the windows in the order they appear: the first dialog is confirmed,
            ' then the next window is closed; texts(1) is the text of that second window.
            Dim texts As List(Of String) = run.Click("tsmSetDim", PublishToolRun.Press("btnUpdateParameters"), PublishToolRun.Close)
            Assert.StartsWith("This free copy of MatProp Is limited to export 5 items max.", texts(1))
            ' Exactly five of the six saved part files may have a G_L parameter, so the refused
            ' part keeps its original parameters.
            Assert.Equal(5, Enumerable.Range(1, 6).Count(Function(n) Part(run, "plate" & n).Elements("Parameter").Any(Function(p) CStr(p.Attribute("name")) = "G_L")))
        End Using
    End Sub

    ''' <summary>After the limit message the tool stays open (the job's second list is Nothing there).</summary>
    <Fact>
    Public Sub WithoutLicenceSynchronizePartNumbersStopsAtTheLimitAndStaysOpen()
        Using run As PublishToolRun = Plates(6)
            run.Open("0000")
            run.TickAll(True)
            Dim texts As List(Of String) = run.Click("tsmResetDisplayName", PublishToolRun.Press("btnUpdateParameters"), PublishToolRun.Close)
            Assert.StartsWith("This free copy of MatProp Is limited to export 5 items max.", texts(1))
            ' The form must still be visible after the limit message, so the command returns to
            ' the open tool instead of closing it.
            Assert.True(run.Form.Visible)
        End Using
    End Sub

    ''' <summary>
    ''' Points the active project's template folder at a fresh Templates folder holding
    ''' Plaatwerk.idw, and writes DXFlayers.xml so the SheetMetal drawing template resolves to that
    ''' file; the drawing tests below rely on both.
    ''' </summary>
    Private Shared Sub DrawingTemplates(run As PublishToolRun)
        Directory.CreateDirectory(Path.Combine(run.Folder, "Templates"))
        File.WriteAllText(Path.Combine(run.Folder, "Templates", "Plaatwerk.idw"), "<Drawing><Sheet name=""Sheet:1""/></Drawing>")
        run.App.DesignProjectManager.ActiveDesignProject.TemplatesPath = Path.Combine(run.Folder, "Templates") & "\"
        run.App.DesignProjectManager.ActiveDesignProject.TemplatesPathOverridden = True
        File.WriteAllText(run.DesignData("DXFlayers.xml"),
            "<Configurations><Default><DrawingTemplate Type=""SheetMetal"" File=""Plaatwerk.idw"" Config=""SheetMetal""/></Default></Configurations>")
    End Sub

    <Fact>
    Public Sub SheetMetalDrawingsAreMadeForTheTickedPartsWithoutOne()
        Using run As PublishToolRun = Plates(2)
            DrawingTemplates(run)
            ' plate1 already has a drawing, so only plate2 should be offered and drawn.
            File.WriteAllText(Path.Combine(run.Folder, "plate1.idw"), "<Drawing><Sheet name=""Sheet:1""/></Drawing>")
            run.Open()
            run.TickAll(True)
            Dim list As New List(Of String)
            run.Click("tsmiCreateDrawings", Sub(f)
                                                ' The list box is read before the button is pressed,
                                                ' while the dialog is still open.
                                                list.AddRange(Dialogs.Field(Of ListBox)(f, "ListBox1").Items.Cast(Of String)())
                                                PublishToolRun.Press("btnUpdateParameters")(f)
                                            End Sub)
            Assert.Equal({"plate2"}, list)
            Dim views = XElement.Load(Path.Combine(run.Folder, "plate2.idw")).Descendants("View").ToList()
            Assert.Equal(3, views.Count)
            Assert.All(views, Sub(v) Assert.EndsWith("plate2.ipt", CStr(v.Attribute("file"))))
        End Using
    End Sub

    <Fact>
    Public Sub GridCreateDrawingMakesTheDrawingOfTheCurrentRow()
        Using run As PublishToolRun = Plates(2)
            DrawingTemplates(run)
            run.Open()
            ' Row 1 is plate2; nothing is ticked, so the grid command must act on the current row
            ' alone.
            run.Grid.CurrentCell = run.Grid.Rows(1).Cells(0)
            run.Handle("tsmiCreateDrawing")
            Assert.True(File.Exists(Path.Combine(run.Folder, "plate2.idw")))
            Assert.False(File.Exists(Path.Combine(run.Folder, "plate1.idw")))
        End Using
    End Sub

    <Fact>
    Public Sub GridPrintDrawingOpensThePrintDialogOnTheRowsDrawing()
        Using run As PublishToolRun = Plates(1)
            File.WriteAllText(Path.Combine(run.Folder, "plate1.idw"), "<Drawing><Sheet name=""Sheet:1""/></Drawing>")
            run.Open()
            run.Grid.CurrentCell = run.Grid.Rows(0).Cells(0)
            Dim active As String = Nothing
            ' The handler runs while the print dialog is up and records which document is active
            ' at that moment.
            Dim texts As List(Of String) = run.Handle("tsmiPrintDrawing", Sub(f) active = CType(run.App.ActiveDocument, Inventor.Document).FullFileName)
            Assert.Equal(Path.Combine(run.Folder, "plate1.idw"), active)
            Assert.Equal(1, texts.Count)
            ' After the dialog the assembly must be active again, and only one window may have
            ' appeared.
            Assert.Equal(Path.Combine(run.Folder, "asm.iam"), CType(run.App.ActiveDocument, Inventor.Document).FullFileName)
        End Using
    End Sub

    ''' <summary>From the assembly, and from a part as the active document.</summary>
    <Theory>
    <InlineData("asm.iam")>
    <InlineData("plate2.ipt")>
    Public Sub DrawingsAreCheckedInThroughTheVaultCommand(document As String)
        Using run As PublishToolRun = Plates(2)
            File.WriteAllText(Path.Combine(run.Folder, "plate2.idw"), "<Drawing><Sheet name=""Sheet:1""/></Drawing>")
            ' Vault mode plus a registered VaultCheckinTop button lets the test observe check-ins:
            ' each execution records the active document's file.
            run.App.DesignProjectManager.ActiveDesignProject.ProjectType = Inventor.DesignProjectTypeEnum.kVaultMode
            Dim checkedIn As New List(Of String)
            Dim cmd As Inventor.ButtonDefinition = run.App.CommandManager.ControlDefinitions.AddButtonDefinition("Check In", "VaultCheckinTop", Inventor.CommandTypesEnum.kQueryOnlyCmdType, "{test}")
            AddHandler cmd.OnExecute, Sub(ctx) checkedIn.Add(CType(run.App.ActiveDocument, Inventor.Document).FullFileName)
            ' The document argument picks which file is active when the tool opens; in both cases
            ' only plate2.idw may be checked in, since plate1 has no drawing.
            run.Open(document:=document)
            run.TickAll(True)
            run.Click("tsmAddToVault", PublishToolRun.Press("btnUpdateParameters"))
            Assert.Equal({Path.Combine(run.Folder, "plate2.idw")}, checkedIn)
        End Using
    End Sub
End Class
