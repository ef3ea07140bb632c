Imports System.IO
Imports System.Xml
Imports ClosedXML.Excel

''' <summary>The Tools menu's parts lists: CSV, PDF and the Excel templates.</summary>
Public Class PartsListTests

    ''' <summary>
    ''' There are two sheet-metal plates. plate1 has a part number and description and is used
    ''' twice; plate2 has neither and is used once. The assembly carries ASM-1, Frame and Main,
    ''' which reappear in output names. Thickness 0.2 and 0.5 come out as 2 mm and 5 mm, and the
    ''' 12.5 by 8 flat pattern as 125 x 80 mm.
    ''' </summary>
    Private Shared Function TwoPlates() As PublishToolRun
        Return New PublishToolRun({
            ("plate1", PublishToolRun.Plate("RVS 304", "0.2", "<PropertySet name=""Design Tracking Properties""><Property name=""Part Number"" value=""P-100""/><Property name=""Description"" value=""Cover""/></PropertySet>"), 2),
            ("plate2", PublishToolRun.Plate("Steel", "0.5"), 1)},
            "<PropertySet name=""Design Tracking Properties""><Property name=""Part Number"" value=""ASM-1""/><Property name=""Description"" value=""Frame""/></PropertySet>" &
            "<PropertySet name=""Inventor Summary Information""><Property name=""Title"" value=""Main""/></PropertySet>")
    End Function

    <Fact>
    Public Sub CsvListWritesTheChosenColumnsForEachTickedPart()
        Using run As PublishToolRun = TwoPlates()
            ' CSVlist1.txt names one column per line, and the CSV header follows that order joined
            ' by semicolons.
            File.WriteAllText(run.DesignData("CSVlist1.txt"), "Part Number" & vbCrLf & "Qty" & vbCrLf & "Thickness" & vbCrLf & "Material" & vbCrLf & "Dimensions" & vbCrLf & "Description" & vbCrLf)
            run.Open()
            run.TickAll(True)
            ' The column dialog is answered by pressing btnOkcsv, and the form opened after it is
            ' closed.
            run.Click("tsmPartsListCSV", PublishToolRun.Press("btnOkcsv"), PublishToolRun.Close)
            ' plate2 has no Part Number property, so its file name is written in that column and
            ' its Description is empty.
            Assert.Equal({"Part Number;Qty;Thickness;Material;Dimensions;Description",
                          "P-100;2;2 mm;RVS 304;125 x 80 mm;Cover",
                          "plate2;1;5 mm;Steel;125 x 80 mm;"},
                         File.ReadAllLines(Path.Combine(run.Folder, "out", "asm.csv")).Select(Function(l) l.TrimStart(ChrW(&HFEFF))).ToArray())
        End Using
    End Sub

    <Fact>
    Public Sub CsvListWithoutLicenceHoldsOnlyTheHeaderAndTheNotice()
        Using run As PublishToolRun = TwoPlates()
            File.WriteAllText(run.DesignData("CSVlist1.txt"), "Part Number" & vbCrLf & "Qty" & vbCrLf)
            ' Licence "0000", instead of the default "1011", gives the unlicensed output: the
            ' header, the notice and a third line whose content is not checked.
            run.Open("0000")
            run.TickAll(True)
            run.Click("tsmPartsListCSV", PublishToolRun.Press("btnOkcsv"), PublishToolRun.Close)
            Dim lines As String() = File.ReadAllLines(Path.Combine(run.Folder, "out", "asm.csv"))
            Assert.Equal(3, lines.Length)
            Assert.Equal("Part Number;Qty", lines(0).TrimStart(ChrW(&HFEFF)))
            Assert.Equal("A license is required for this function!", lines(1))
        End Using
    End Sub

    <Fact>
    Public Sub CsvListOfTheOpenPartLeavesItOpen()
        Using run As PublishToolRun = TwoPlates()
            File.WriteAllText(run.DesignData("CSVlist1.txt"), "Part Number" & vbCrLf)
            run.Open(document:="plate1.ipt")
            run.TickAll(True)
            run.Click("tsmPartsListCSV", PublishToolRun.Press("btnOkcsv"), PublishToolRun.Close)
            ' The part opened as the document is still the active one after the export.
            Assert.EndsWith("plate1.ipt", DirectCast(run.App.ActiveDocument, Inventor.Document).FullFileName)
        End Using
    End Sub

    Private Shared Function PdfText(file As String) As String
        Dim reader As New iTextSharp.text.pdf.PdfReader(file)
        ' This returns the raw content stream of the last page as ASCII, so callers search PDF
        ' text operators such as "(Cover)" rather than extracted text.
        Return Text.Encoding.ASCII.GetString(reader.GetPageContent(reader.NumberOfPages))
    End Function

    <Fact>
    Public Sub PdfListIsTheCuttingListOfTheTickedPartsWithTheirThumbnails()
        Using run As PublishToolRun = TwoPlates()
            run.Open()
            run.TickAll(True)
            ' Handle runs the handler directly; texts(1) is the text of the second modal form
            ' seen, the closing message.
            Dim texts As List(Of String) = run.Handle("tsmPartsListPDF", PublishToolRun.Press("btnOK"), PublishToolRun.Close)
            Assert.StartsWith("Finished!", texts(1))
            Dim pdf As String = PdfText(Path.Combine(run.Folder, "out", "Parts List -asm - Frame.pdf"))
            Assert.Contains("Cutting list  asm - Frame", pdf)
            Assert.Contains("(Thickn)", pdf)
            Assert.Contains("(Cover)", pdf)
            Assert.Contains("(plate2)", pdf)
            ' Each " Do" operator draws an image object, so two matches mean one thumbnail for
            ' each of the two ticked parts.
            Assert.Equal(2, Text.RegularExpressions.Regex.Matches(pdf, " Do\b").Count)
        End Using
    End Sub

    <Fact>
    Public Sub ClickingARowShowsThePartsThumbnailAndDescription()
        Using run As PublishToolRun = TwoPlates()
            run.Open()
            ' Moving the current cell to row 0, plate1, is enough to update the description box
            ' and the preview.
            run.Grid.CurrentCell = run.Grid.Rows(0).Cells(2)
            Assert.Equal("Cover", run.Control(Of TextBox)("lblDescription").Text)
            Assert.Equal(New Drawing.Size(120, 120), run.Control(Of PictureBox)("picPreview").Image.Size)
        End Using
    End Sub

    <Fact>
    Public Sub ConfiguredPdfListHasTheColumnsOfItsMark()
        Using run As PublishToolRun = TwoPlates()
            run.Open()
            ' No part is ticked; only the configured headers and the title are checked in this
            ' export.
            run.TickAll(False)
            Dim config As New XmlDocument()
            ' Each C element is one column under the mark Laser, and its Property value becomes
            ' the column header.
            config.LoadXml("<Partslists><Laser><C><S Name=""Size"" Value=""80""/><S Name=""Property"" Value=""Material""/></C>" &
                           "<C><S Name=""Size"" Value=""60""/><S Name=""Property"" Value=""Qty""/></C></Laser></Partslists>")
            ' The prefix Job1- goes before the assembly name in the output file name.
            run.Form.ExportPartsListPDF2("Laser", "Job1-", config)
            Dim pdf As String = PdfText(Path.Combine(run.Folder, "out", "Job1-asm.pdf"))
            Assert.Contains("(Material)", pdf)
            Assert.Contains("(Qty)", pdf)
            Assert.Contains("Cutting list  asm - Frame", pdf)
        End Using
    End Sub

    Private Shared Sub Template(file As String, ParamArray sheets As String())
        Using wb As New XLWorkbook()
            For Each s As String In sheets
                ' A marker in row 20 of each sheet shows whether the template's own content
                ' survives the fill.
                wb.AddWorksheet(s).Cell(20, 1).Value = "footer"
            Next
            wb.SaveAs(file)
        End Using
    End Sub

    Private Shared Function ExcelItem(run As PublishToolRun, name As String) As ToolStripItem
        run.Control(Of ToolStripItem)("TSDropDownButton1").PerformClick()
        ' Single fails if the template entry is missing or listed twice. Entries carry the
        ' template file name without its extension.
        Return run.Control(Of ToolStripMenuItem)("tsmiPartsListExcel").DropDownItems.Cast(Of ToolStripItem)().Single(Function(i) i.Text = name)
    End Function

    <Fact>
    Public Sub ExcelTemplateSheetMetalIsFilledWithTheTickedParts()
        Using run As PublishToolRun = TwoPlates()
            Template(run.DesignData("Sheet Metal.xlsx"), "BOM")
            Template(run.DesignData("Someone Else.xlsx"), "BOM")
            run.Open()
            run.TickAll(True)
            ' Row 1, plate2, is unticked, so only plate1 is expected in the list.
            run.Grid.Rows(1).Cells(1).Value = False
            ' ExcelItem runs when the delegate is made, before Answer starts. With no replies,
            ' each modal form found is closed, and the Someone Else template leaves the out folder
            ' empty.
            PublishToolRun.Answer(AddressOf ExcelItem(run, "Someone Else").PerformClick)
            Assert.Empty(Directory.GetFiles(Path.Combine(run.Folder, "out")))

            PublishToolRun.Answer(AddressOf ExcelItem(run, "Sheet Metal").PerformClick)
            ' The workbook's name is built from the assembly's part number, ASM-1.
            Using wb As New XLWorkbook(Path.Combine(run.Folder, "out", "PartsList ASM-1.xlsx"))
                Dim ws As IXLWorksheet = wb.Worksheet("BOM")
                ' Row 7 is the first data row. Columns 1 to 9 hold position, part number,
                ' description, quantity, material, dimensions and thickness, and row 8 stays blank
                ' because one part is ticked.
                Assert.Equal({"1", "P-100", "Cover", "2", "RVS 304", "125 x 80 mm", "2 mm"},
                             {1, 2, 4, 5, 6, 8, 9}.Select(Function(c) ws.Cell(7, c).Value.ToString()).ToArray())
                Assert.True(ws.Cell(8, 2).Value.IsBlank)
                ' The footer left in the template is still there after the fill.
                Assert.Equal("footer", ws.Cell(20, 1).Value.ToString())
            End Using
        End Using
    End Sub

    <Fact>
    Public Sub ExcelValbelixPutsThinStainlessOnTheLaserListAndTheRestOnTheWaterList()
        Using run As PublishToolRun = TwoPlates()
            Template(run.DesignData("Sheet Metal Valbelix.xlsx"), "BOM")
            run.Open()
            run.TickAll(True)
            ' Both plates are ticked, and the fill writes two workbooks named with ASM-1 and the
            ' title Main.
            PublishToolRun.Answer(AddressOf ExcelItem(run, "Sheet Metal Valbelix").PerformClick)
            Using laser As New XLWorkbook(Path.Combine(run.Folder, "out", "Lasersnijlijst ASM-1 - Main.xlsx")),
                  water As New XLWorkbook(Path.Combine(run.Folder, "out", "Watersnijlijst ASM-1 - Main.xlsx"))
                ' plate1, RVS 304 at 2 mm and quantity 2, is the only row on the laser list.
                ' plate2, Steel at 5 mm, goes to the water list.
                Assert.Equal({"P-100", "RVS 304", "X", "2"}, {1, 2, 4, 9}.Select(Function(c) laser.Worksheet("BOM").Cell(5, c).Value.ToString()).ToArray())
                Assert.True(laser.Worksheet("BOM").Cell(6, 1).Value.IsBlank)
                Assert.Equal({"plate2", "Steel", "5 mm", "1"}, {1, 2, 8, 9}.Select(Function(c) water.Worksheet("BOM").Cell(5, c).Value.ToString()).ToArray())
            End Using
        End Using
    End Sub

    <Fact>
    Public Sub ExcelListIntoAMissingFolderAsksAndMakesNothingWhenDeclined()
        Using run As PublishToolRun = TwoPlates()
            Template(run.DesignData("Sheet Metal.xlsx"), "BOM")
            run.Open()
            Dim missing As String = Path.Combine(run.Folder, "nowhere")
            ' The output folder is pointed at a path that does not exist.
            run.Control(Of ComboBox)("cboFlatPatternMap").Text = missing
            ' The Close reply declines the question. texts.Single also shows that no other modal
            ' form followed.
            Dim texts As List(Of String) = PublishToolRun.Answer(AddressOf ExcelItem(run, "Sheet Metal").PerformClick, PublishToolRun.Close)
            Assert.Equal("Folder does not exist, create this folder?", texts.Single())
            Assert.False(Directory.Exists(missing))
        End Using
    End Sub
End Class
