Imports System.IO
Imports iTextSharp.text.pdf

''' <summary>
''' The Drawings tab's exports (PDF, DXF, DWG) and the Batch workflow, called as the Export button
''' calls them, on an assembly whose parts have drawings and on the workspace's drawings.
''' </summary>
Public Class DrawingExportTests

    ''' <summary>
    ''' GUID passed to ApplicationAddIns.ItemById throughout these tests to get the translator
    ''' add-in that the PDF exports take as their first argument.
    ''' </summary>
    Private Const PdfId As String = "{0AC6FD96-2F4D-42CE-8BE0-8AEA580399E4}"

    ''' <summary>Two plates (1 and 2 placed), each with a drawing of one view, and the assembly's drawing.</summary>
    Private Shared Function Plates() As PublishToolRun
        ' Each tuple is a part's name, its content and the count placed in the assembly; the last
        ' argument is the assembly's own property set, so the assembly's Stock Number is S-ASM
        ' while each plate's is "S-" plus its status.
        Dim run As New PublishToolRun({("plate1", Plate("Released"), 1), ("plate2", Plate("Work"), 2)}, "<PropertySet name=""Design Tracking Properties""><Property name=""Stock Number"" value=""S-ASM""/></PropertySet>")
        For Each n As String In {"plate1", "plate2", "asm"}
            ' Every drawing is one sheet with one view of its model; only "asm" points at the
            ' .iam, the others at their .ipt.
            File.WriteAllText(Path.Combine(run.Folder, n & ".idw"), "<Drawing><Sheet name=""Sheet:1""><View name=""V1"" file=""" & n & If(n = "asm", ".iam", ".ipt") & """ x=""15"" y=""12""/></Sheet></Drawing>")
        Next
        ' The caller owns the run and disposes it with Using.
        Return run
    End Function

    Private Shared Function Plate(status As String) As String
        ' Status feeds both User Status and Stock Number, so Plate("Work") yields status Work and
        ' stock number S-Work, the values the file-name and stamp assertions look for.
        Return PublishToolRun.Plate("Steel", "0.2", "<PropertySet name=""Design Tracking Properties""><Property name=""User Status"" value=""" & status & """/>" &
                                    "<Property name=""Stock Number"" value=""S-" & status & """/></PropertySet>")
    End Function

    Private Shared Function Settings() As Object
        ' My.MySettings is reached by reflection on the tool's assembly and returned as Object;
        ' the tests then set its properties late-bound, so a misspelt setting name fails only at
        ' run time.
        Return GetType(Global.BraviTo.frmSheetMetalExport).Assembly.GetType("BraviTo.My.MySettings").GetProperty("Default").GetValue(Nothing)
    End Function

    ''' <summary>The number of pages, the text of all its streams, and the bookmarks' titles, of a PDF.</summary>
    Private Shared Function Pdf(file As String) As (Pages As Integer, Text As String, Bookmarks As String())
        Dim reader As New PdfReader(file)
        ' Xref object 0 is the free-list head in PDF, so the scan starts at 1; only stream objects
        ' are kept, and their decoded bytes carry text operands such as "(Work)" as literal
        ' strings.
        Dim streams = Enumerable.Range(1, reader.XrefSize - 1).Select(Function(n) TryCast(reader.GetPdfObject(n), PRStream)).Where(Function(x) x IsNot Nothing)
        Dim content As String = String.Join(vbLf, streams.Select(Function(x) Text.Encoding.ASCII.GetString(PdfReader.GetStreamBytes(x))))
        ' The bookmark outline is read before Close; a PDF with no outline gives Nothing, which
        ' the return turns into an empty array.
        Dim marks = SimpleBookmark.GetBookmark(reader)
        reader.Close()
        Return (reader.NumberOfPages, content, If(marks Is Nothing, {}, marks.Select(Function(m) CStr(m("Title"))).ToArray()))
    End Function

    <Fact>
    Public Sub AssemblyDrawingsArePdfsNamedStampedAndCounted()
        Using run As PublishToolRun = Plates()
            run.Open()
            ' The folder option sends results to the run's "out" folder, which the assertions
            ' below list.
            run.Control(Of RadioButton)("rbnFlatPatternFolder").Checked = True
            run.TickAll(True)
            Dim s As Object = Settings()
            s.PDFPlotStamp = True
            s.PrintQTYtoPDF = True
            s.FileNamePDF = True
            s.PDFPropertyField1 = "Stock Number"
            s.FolderStructurePDF1 = True
            s.TopFolder = "Material"
            s.SubFolder = "Thickness"
            ' Result pairs a status text with the number of drawings exported.
            Dim result As Tuple(Of String, Integer) = Nothing
            ' Answer runs the call and returns the texts it collects; here only the files and
            ' result are checked.
            Dim texts = PublishToolRun.Answer(Sub() result = run.Form.GeneratePDF(CType(run.App.ApplicationAddIns.ItemById(PdfId), Inventor.TranslatorAddIn), 10, String.Empty, False))
            Dim out As String = Path.Combine(run.Folder, "out")
            ' Worked example: Material gives "Steel", the plate thickness 0.2 gives "2mm", and
            ' FileNamePDF with Stock Number gives "plate1_S-Released"; the assembly PDF stays at
            ' the top of "out" with no material folders.
            Assert.Equal({"asm_S-ASM.pdf", "Steel/2mm/plate1_S-Released.pdf", "Steel/2mm/plate2_S-Work.pdf"}, Directory.GetFiles(out, "*", SearchOption.AllDirectories).Select(Function(f) f.Substring(out.Length + 1)).OrderBy(Function(f) f).ToArray())
            ' Three drawings: asm, plate1 and plate2.
            Assert.Equal(3, result.Item2)
            Dim page As String = Pdf(Path.Combine(out, "Steel", "2mm", "plate2_S-Work.pdf")).Text
            ' The plot stamp carries plate2's status; "(2x)" comes from plate2 being placed twice
            ' in Plates.
            Assert.Contains("(Work)", page)
            Assert.Contains("(2x)", page)
        End Using
    End Sub

    ''' <summary>The front sheet "front.pdf" of the run's folder, merged in front of the PDFs, which are then deleted.</summary>
    Private Shared Sub FrontSheet(run As PublishToolRun)
        Dim front As String = Path.Combine(run.Folder, "front.pdf")
        ' A one-page front sheet written as a list of pages, each a list of lines.
        Inventor.PdfFile.Write(front, New List(Of List(Of String)) From {New List(Of String) From {"Front sheet"}})
        Settings().PDFMergeFrontSheet = True
        Settings().PDFFrontFile = front
        ' With delete-after-merge on, the single PDFs vanish once merged, which later listings of
        ' "out" rely on.
        Settings().PDFDeleteMerge = True
    End Sub

    ''' <summary>The plates open in the tool, every row ticked, exporting to "out" with the front sheet.</summary>
    Private Shared Function FrontSheetRun() As PublishToolRun
        Dim run As PublishToolRun = Plates()
        run.Open()
        run.Control(Of RadioButton)("rbnFlatPatternFolder").Checked = True
        run.TickAll(True)
        FrontSheet(run)
        Return run
    End Function

    <Fact>
    Public Sub AssemblyDrawingsMergeBehindTheFrontSheetWithBookmarks()
        Using run As PublishToolRun = FrontSheetRun()
            Dim s As Object = Settings()
            s.FileNamePDF = True
            s.PDFPropertyField1 = "Stock Number"
            Dim result As Tuple(Of String, Integer) = run.Form.GeneratePDF(CType(run.App.ApplicationAddIns.ItemById(PdfId), Inventor.TranslatorAddIn), 10, String.Empty, True)
            Assert.Equal("Files successfully merged.", result.Item1)
            Dim out As String = Path.Combine(run.Folder, "out")
            ' asm.pdf is the merged book; asm_S-ASM.pdf is the assembly drawing's own PDF, which
            ' stays while the plate PDFs were deleted after merging.
            Assert.Equal({"asm.pdf", "asm_S-ASM.pdf"}, Directory.GetFiles(out).Select(Function(f) Path.GetFileName(f)).OrderBy(Function(f) f).ToArray())
            Dim merged = Pdf(Path.Combine(out, "asm.pdf"))
            ' Three pages: the front sheet plus the two plate drawings, matching the three
            ' bookmarks below.
            Assert.Equal(3, merged.Pages)
            Assert.Equal({"1. FRONT", "2. PLATE1_S-RELEASED", "3. PLATE2_S-WORK"}, merged.Bookmarks)
            ' The front sheet is a merge input, not an output, so it must survive the deletion.
            Assert.True(File.Exists(Path.Combine(run.Folder, "front.pdf")))
        End Using
    End Sub

    <Fact>
    Public Sub EachDrawingMergesBehindTheFrontSheetInItsOwnFolderOnEveryRun()
        Using run As PublishToolRun = FrontSheetRun()
            Dim s As Object = Settings()
            s.FolderStructurePDF1 = True
            s.TopFolder = "Stock number"
            s.SubFolder = "Nothing"
            ' Two runs check that the second one starts fresh and does not merge onto the previous
            ' run's output.
            For Each time As Integer In {1, 2}
                Dim result As Tuple(Of String, Integer) = run.Form.GeneratePDF(CType(run.App.ApplicationAddIns.ItemById(PdfId), Inventor.TranslatorAddIn), 10, String.Empty, False)
                Assert.Equal("Files successfully merged.", result.Item1)
            Next
            Dim out As String = Path.Combine(run.Folder, "out")
            ' TopFolder "Stock number" makes one folder per stock number and SubFolder "Nothing"
            ' adds none, so plate2 lands in "S-Work".
            Assert.Equal({"asm.pdf", "S-Released/plate1.pdf", "S-Work/plate2.pdf"}, Directory.GetFiles(out, "*", SearchOption.AllDirectories).Select(Function(f) f.Substring(out.Length + 1)).OrderBy(Function(f) f).ToArray())
            ' Two pages after the second run, the front sheet and plate2 only, so earlier output
            ' was not merged in again.
            Assert.Equal(2, Pdf(Path.Combine(out, "S-Work", "plate2.pdf")).Pages)
        End Using
    End Sub

    ''' <summary>The publish tool with no document open, on the drawings of the workspace's folder "dwg" (plate1 and plate2, or where given).</summary>
    Private Shared Sub NoDocument(run As PublishToolRun, Optional drawings As String() = Nothing)
        For Each n As String In If(drawings, {"plate1", "plate2"})
            Dim target As String = Path.Combine(run.Folder, "dwg", n & ".idw")
            Directory.CreateDirectory(Path.GetDirectoryName(target))
            ' The copy's view path is made absolute under the run folder, since the drawing now
            ' sits one folder deeper; GetFileName lets "sub/plate2" read plate2.idw from the run
            ' folder.
            File.WriteAllText(target, File.ReadAllText(Path.Combine(run.Folder, Path.GetFileName(n) & ".idw")).Replace("file=""", "file=""" & run.Folder & "/"))
        Next
        run.Form = New Global.BraviTo.frmSheetMetalExport(run.App, "1011", True)
        run.Form.Show()
        ' Chooses the workspace folder "dwg", whose drawings replace any open document as the
        ' source.
        GridWorkspace.Choose(run.Form, "dwg")
        run.Control(Of RadioButton)("rbnFlatPatternFolder").Checked = True
        ' Output goes to "out" explicitly, as this form is built here rather than by run.Open.
        run.Control(Of ComboBox)("cboFlatPatternMap").Text = Path.Combine(run.Folder, "out")
        run.TickAll(True)
    End Sub

    <Fact>
    Public Sub WorkspaceDrawingsMergeIntoThePdfOfTheirFolder()
        Using run As PublishToolRun = Plates()
            NoDocument(run)
            Settings().PDFMergeAll = True
            Settings().PDFPlotStamp = True
            Settings().PDFDeleteMerge = True
            Dim texts = PublishToolRun.Answer(Sub() run.Form.GeneratePDFfromFolder(CType(run.App.ApplicationAddIns.ItemById(PdfId), Inventor.TranslatorAddIn), String.Empty, True))
            ' Carriage returns are stripped so the comparison holds for both CRLF and LF line
            ' ends.
            Assert.Equal("Finished!" & vbLf & "2 file(s) successful copied " & vbLf & "Files successfully merged.", texts.Single().Replace(vbCr, ""))
            ' Only the merged PDF remains, named after the drawings' folder "dwg", since the
            ' merged single PDFs are deleted.
            Assert.Equal({"dwg.pdf"}, Directory.GetFiles(Path.Combine(run.Folder, "out")).Select(Function(f) Path.GetFileName(f)).ToArray())
            Dim merged = Pdf(Path.Combine(run.Folder, "out", "dwg.pdf"))
            Assert.Equal({"1. PLATE1", "2. PLATE2"}, merged.Bookmarks)
            Assert.Contains("(Released)", merged.Text)
        End Using
    End Sub

    <Fact>
    Public Sub WorkspaceDrawingsMergeBehindTheFrontSheetEachBesideItsDrawing()
        Using run As PublishToolRun = Plates()
            NoDocument(run, {"plate1", "sub/plate2"})
            ' The location option writes each PDF beside its drawing, so plate2's goes into "sub".
            run.Control(Of RadioButton)("rbnFlatPatternLocation").Checked = True
            FrontSheet(run)
            PublishToolRun.Answer(Sub() run.Form.GeneratePDFfromFolder(CType(run.App.ApplicationAddIns.ItemById(PdfId), Inventor.TranslatorAddIn), String.Empty, True))
            Dim dwg As String = Path.Combine(run.Folder, "dwg")
            ' No front sheet copy and no merged book appear beside the drawings; each drawing has
            ' only its own PDF.
            Assert.Equal({"plate1.idw", "plate1.pdf", "sub/plate2.idw", "sub/plate2.pdf"}, Directory.GetFiles(dwg, "*", SearchOption.AllDirectories).Select(Function(f) f.Substring(dwg.Length + 1)).OrderBy(Function(f) f).ToArray())
        End Using
    End Sub

    <Fact>
    Public Sub WorkspaceDrawingsToDwgAskForTheIniFileOnce()
        Using run As PublishToolRun = Plates()
            NoDocument(run)
            Dim ini As String = Path.Combine(run.Folder, "acad.ini")
            File.WriteAllText(ini, "")
            ' A missing ini path makes the export ask for one through the dialog below.
            Settings().AcadIniFile = Path.Combine(run.Folder, "missing.ini")
            Dim ofd As OpenFileDialog = run.Control(Of OpenFileDialog)("ofdFrontSheetFolder")
            ' Reaches the dialog's non-public controls by field name, so the test can fill in a
            ' file and press Open without a user.
            Dim dialog = Function(name As String) GetType(FileDialog).GetField(name, Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).GetValue(ofd)
            Dim pick As Action(Of Form) = Sub(f)
                                              CType(dialog("fileNameComboBox"), ComboBox).Text = ini
                                              CType(dialog("openSaveButton"), Button).PerformClick()
                                          End Sub
            ' Pick is applied to the form the call shows, answering the ini prompt with acad.ini.
            Dim texts = PublishToolRun.Answer(AddressOf run.Form.GenerateDWGfromFolder, pick)
            Assert.Equal("Finished!" & vbLf & "2 file(s) successful exported", texts.Last().Replace(vbCr, "").TrimEnd())
            ' The chosen file is stored, so later exports no longer ask.
            Assert.Equal(ini, Settings().AcadIniFile)
            Dim dwg As String = File.ReadAllText(Path.Combine(run.Folder, "out", "plate2.dwg"))
            ' The exported DWG records the ini file used.
            Assert.Contains("Export_Acad_IniFile=" & ini, dwg)
            Assert.Contains("AC1032", dwg)
            ' A second export yields a single text only, with no ini prompt, proving the question
            ' is asked once.
            Assert.Single(PublishToolRun.Answer(AddressOf run.Form.GenerateDWGfromFolder))
        End Using
    End Sub

    <Fact>
    Public Sub AssemblyDrawingsToDxf()
        Using run As PublishToolRun = Plates()
            run.Open()
            run.Control(Of RadioButton)("rbnFlatPatternFolder").Checked = True
            run.TickAll(True)
            ' An existing file, so no ini prompt is expected here.
            Settings().AcadIniFile = Path.Combine(run.Folder, "asm.iam")
            Dim dxfAddIn = CType(run.App.ApplicationAddIns.ItemById("{C24E3AC4-122E-11D5-8E91-0010B541CD80}"), Inventor.TranslatorAddIn)
            ' Three files: asm, plate1 and plate2.
            Assert.Equal(3, run.Form.GenerateDXFfromDrawing(dxfAddIn, 10, String.Empty, ".dxf"))
            Dim dxf As String() = File.ReadAllLines(Path.Combine(run.Folder, "out", "plate1.dxf"))
            ' In DXF each value line follows its group-code line, so +2 skips the code line after
            ' $ACADVER; TEXT +10 is where the test expects the view label "V1 plate1.ipt".
            Assert.Equal({"AC1009", "V1 plate1.ipt"}, {dxf(Array.IndexOf(dxf, "$ACADVER") + 2), dxf(Array.IndexOf(dxf, "TEXT") + 10)})
            Assert.True(File.Exists(Path.Combine(run.Folder, "out", "asm.dxf")))
        End Using
    End Sub

    <Fact>
    Public Sub BatchRunsEachWorkflowStepIntoTheJobFolderAndArchivesIt()
        Using run As PublishToolRun = Plates()
            ' Four workflow steps, each with a subfolder: single PDFs filtered, a merged book with
            ' prefix "All-" and the master drawing, an "Empty" step with no export, and a CSV
            ' list.
            File.WriteAllText(run.DesignData("Batch Configuration.xml"), "<Workflow>" &
                "<Drawings><S Name=""Filter"" Value=""1""/><S Name=""Subfolder"" Value=""PDF""/><S Name=""Export"" Value=""2DPDF""/></Drawings>" &
                "<Book><S Name=""Subfolder"" Value=""Book""/><S Name=""Export"" Value=""2DPDFmerged""/><S Name=""Prefix"" Value=""All-""/><S Name=""Masterdwg"" Value=""True""/></Book>" &
                "<Empty><S Name=""Subfolder"" Value=""Empty""/></Empty>" &
                "<List><S Name=""Filter"" Value=""1""/><S Name=""Subfolder"" Value=""CSV""/><S Name=""Export"" Value=""CSV""/></List></Workflow>")
            ' Column names for the CSV export, joined with ";" into the header line asserted
            ' below.
            File.WriteAllLines(run.DesignData("CSVlist1.txt"), {"Item", "Qty", "Material"})
            run.Open()
            ' The third tab is the one that shows the Batch option.
            run.Control(Of TabControl)("TabControlExport").SelectedIndex = 2
            Assert.True(run.Control(Of RadioButton)("rbnExportOptionsBatch").Visible)
            run.Control(Of RadioButton)("rbnExportOptionsBatch").Checked = True
            ' Job number J1 names the job folder "out/J1", each archive "<Subfolder>-J1.7z" and
            ' the log "asm-J1.log".
            run.Control(Of ToolStripTextBox)("tsmJobNumber").Text = "J1"
            Dim texts = PublishToolRun.Answer(Sub() run.Form.AblaufZenvelin(Nothing, CType(run.App.ApplicationAddIns.ItemById(PdfId), Inventor.TranslatorAddIn)))
            Assert.StartsWith("Finished in ", texts.Single())
            Dim job As String = Path.Combine(run.Folder, "out", "J1")
            ' Ordinal sort puts uppercase names before "asm-J1.log"; "Empty" has a folder but no
            ' archive.
            Assert.Equal({"Book", "Book-J1.7z", "CSV", "CSV-J1.7z", "Empty", "PDF", "PDF-J1.7z", "asm-J1.log"}, Directory.GetFileSystemEntries(job).Select(Function(f) Path.GetFileName(f)).OrderBy(Function(f) f, StringComparer.Ordinal).ToArray())
            ' The archive is opened as a zip, so its content is expected in zip format despite the
            ' .7z name.
            Using zip As Compression.ZipArchive = Compression.ZipFile.OpenRead(Path.Combine(job, "PDF-J1.7z"))
                Assert.Equal({"plate1.pdf", "plate2.pdf"}, zip.Entries.Select(Function(e) e.FullName).OrderBy(Function(f) f).ToArray())
            End Using
            Dim book = Pdf(Path.Combine(job, "Book", "All-asm.pdf"))
            ' Masterdwg puts the assembly drawing first, ahead of the plates.
            Assert.Equal({"asm", "plate1", "plate2"}, book.Bookmarks)
            Assert.Equal("Item;Qty;Material", File.ReadAllLines(Path.Combine(job, "CSV", "asm.csv"))(0))
            Dim log As String = File.ReadAllText(Path.Combine(job, "asm-J1.log"))
            Assert.Contains("Subfolder: 'Empty' new created!", log)
            Assert.Contains("    Merged PDF: All-asm.pdf (3 drawings)", log)
            ' The log must be complete, ending with its closing marker.
            Assert.EndsWith("END OF LOG FILE", log)
        End Using
    End Sub

    <Fact>
    Public Sub RowWithoutDrawingIsLeftOutOfPdfAndDwgAndOneFileIsNoMerge()
        Using run As PublishToolRun = Plates()
            ' With plate1's drawing gone, its row has nothing to export.
            File.Delete(Path.Combine(run.Folder, "plate1.idw"))
            run.Open()
            run.Control(Of RadioButton)("rbnFlatPatternFolder").Checked = True
            run.TickAll(True)
            Dim result As Tuple(Of String, Integer) = run.Form.GeneratePDF(CType(run.App.ApplicationAddIns.ItemById(PdfId), Inventor.TranslatorAddIn), 10, String.Empty, True)
            ' The failure text comes with a count of 2, asm and plate2, as plate1 is skipped.
            Assert.Equal(("Files did not merged successfully", 2), (result.Item1, result.Item2))
            Settings().AcadIniFile = Path.Combine(run.Folder, "asm.iam")
            ' The same method writes DWG when given ".dwg" as the extension.
            Assert.Equal(2, run.Form.GenerateDXFfromDrawing(CType(run.App.ApplicationAddIns.ItemById("{C24E3AC4-122E-11D5-8E91-0010B541CD80}"), Inventor.TranslatorAddIn), 10, String.Empty, ".dwg"))
            Assert.Equal({"asm.dwg", "asm.pdf", "plate2.dwg", "plate2.pdf"}, Directory.GetFiles(Path.Combine(run.Folder, "out")).Select(Function(f) Path.GetFileName(f)).OrderBy(Function(f) f).ToArray())
            ' An empty list is not merged and reports False.
            Assert.False(run.Form.MergePdfFiles({}, Path.Combine(run.Folder, "none.pdf")))
        End Using
    End Sub

End Class
