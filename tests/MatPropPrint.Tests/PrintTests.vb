Imports System.IO

''' <summary>The print dialog prints A4 and A3 through the drawing's print manager and saves a PDF.</summary>
Public Class PrintTests
    ''' <summary>
    ''' xUnit creates a new instance for each test, so each test gets its own folder under a fresh
    ''' GUID.
    ''' </summary>
    Private ReadOnly _folder As String = Path.Combine(Path.GetTempPath(), "MatPropPrint.Tests", Guid.NewGuid().ToString("N"))

    Private Function OpenDrawing(orientation As String) As Inventor.Application
        Directory.CreateDirectory(_folder)
        ' Only Sheet:1 carries the orientation under test; Sheet:2 exists so that the all-sheets
        ' options have a second sheet to include.
        File.WriteAllText(Path.Combine(_folder, "frame.idw"), "<Drawing><Sheet name=""Sheet:1"" orientation=""" & orientation & """/><Sheet name=""Sheet:2""/></Drawing>")
        Dim app As New Inventor.Application()
        app.Documents.Open(Path.Combine(_folder, "frame.idw"))
        Return app
    End Function

    Private Shared Function Choose(frm As Form, combo As String, printer As String) As ComboBox
        Dim c As ComboBox = Field(Of ComboBox)(frm, combo)
        ' The printer name is added before it is selected, because SelectedItem only selects an
        ' entry already in the list.
        c.Items.Add(printer)
        c.SelectedItem = printer
        Return c
    End Function

    Private Function PrintRecord() As String
        ' The host's print manager records each job in this file as semicolon-separated fields,
        ' which the tests compare whole.
        Return File.ReadAllText(Path.Combine(_folder, "frame.idw.print.txt")).Trim()
    End Function

    <Fact>
    Public Sub PrintA4SubmitsTheChosenJobAndKeepsTheChoices()
        Dim app As Inventor.Application = OpenDrawing("portrait")
        Dim frm As New MatPropPrint.frmPrint(app, "1011")
        Choose(frm, "cboPrinters", "Office A4")
        Field(Of CheckBox)(frm, "chkA4ModelScale").Checked = True
        Field(Of CheckBox)(frm, "chkA4PrintAllSheets").Checked = False
        frm.Show()
        Field(Of Button)(frm, "btnPrintA4").PerformClick()
        ' Expected fields: printer, A4 paper, orientation from Sheet:1, current sheet only since
        ' all-sheets is unchecked, full scale since model scale is checked, one copy, and colours
        ' left as they are.
        Assert.Equal(Path.Combine(_folder, "frame.idw") & ";Office A4;kPaperSizeA4;kPortraitOrientation;kPrintCurrentSheet;kPrintFullScale;Copies=1;AllColorsAsBlack=False;kPrintDefaultColorMode", PrintRecord())

        ' A second form on the same app is expected to show the A4 choices made on the first one.
        Dim again As New MatPropPrint.frmPrint(app, "1011")
        Choose(again, "cboPrinters", "Office A4")
        Assert.True(Field(Of CheckBox)(again, "chkA4ModelScale").Checked)
        Assert.False(Field(Of CheckBox)(again, "chkA4PrintAllSheets").Checked)
    End Sub

    <Fact>
    Public Sub PrintA3UsesThePlotterAndTheLandscapeSheet()
        Dim app As Inventor.Application = OpenDrawing("landscape")
        Dim frm As New MatPropPrint.frmPrint(app, "1011")
        Choose(frm, "cboPlotters", "Plotter A3")
        Field(Of CheckBox)(frm, "chkA3ModelScale").Checked = False
        Field(Of CheckBox)(frm, "chkA3PrintAllSheets").Checked = True
        Field(Of CheckBox)(frm, "chkA3AllColorsAsBlack").Checked = True
        frm.Show()
        Field(Of Button)(frm, "btnPrintA3").PerformClick()
        ' The opposite choices give kPrintAllSheets and kPrintBestFitScale, the landscape sheet
        ' gives kLandscapeOrientation, and checked all-colours-as-black gives
        ' AllColorsAsBlack=True.
        Assert.Equal(Path.Combine(_folder, "frame.idw") & ";Plotter A3;kPaperSizeA3;kLandscapeOrientation;kPrintAllSheets;kPrintBestFitScale;Copies=1;AllColorsAsBlack=True;kPrintDefaultColorMode", PrintRecord())
    End Sub

    <Fact>
    Public Sub PrintWithoutAPrinterAsksForOne()
        Dim app As Inventor.Application = OpenDrawing("landscape")
        Dim frm As New MatPropPrint.frmPrint(app, "1011")
        frm.Show()
        Dialogs.WhenShown(AddressOf Field(Of Button)(frm, "btnPrintA4").PerformClick,
                          Sub(box) Assert.Equal("Select a printer from the list.", Dialogs.MessageText(box)))
        ' When no printer is chosen, only the message appears, and no print job is recorded.
        Assert.False(File.Exists(Path.Combine(_folder, "frame.idw.print.txt")))
    End Sub

    <Fact>
    Public Sub SavePdfWritesTheDrawingWithTheChosenOptions()
        Dim app As Inventor.Application = OpenDrawing("landscape")
        Dim frm As New MatPropPrint.frmPrint(app, "1011")
        frm.Show()
        Field(Of CheckBox)(frm, "chkPDFColors").Checked = True
        Field(Of CheckBox)(frm, "chkPDFAllSheets").Checked = True
        Field(Of ComboBox)(frm, "cbVectorResolutionPDF").SelectedItem = "600 DPI"
        ' The PDF is expected in _folder, where the current directory points before the save
        ' dialog's accept button is pressed.
        Environment.CurrentDirectory = _folder
        Dialogs.WhenShown(AddressOf Field(Of Button)(frm, "btnPrintPDF").PerformClick, Sub(dlg) dlg.AcceptButton.PerformClick())
        Dim pdf As String = File.ReadAllText(Path.Combine(_folder, "frame.pdf"))
        ' Per these expectations, a checked chkPDFColors shows up as All_Color_AS_Black=1, and the
        ' all-sheets option puts Sheet:2 into the file.
        Assert.Contains("All_Color_AS_Black=1", pdf)
        Assert.Contains("Remove_Line_Weights=0", pdf)
        Assert.Contains("Sheet_Range=kPrintAllSheets", pdf)
        Assert.Contains("Vector_Resolution=600", pdf)
        Assert.Contains("Sheet:2", pdf)
    End Sub

    <Fact>
    Public Sub ThePdfGroupFollowsTheLicenceFlags()
        Dim app As Inventor.Application = OpenDrawing("landscape")
        ' Each pair is a licence-flag string for the form and whether the PDF group is expected to
        ' be visible with it.
        For Each flags In {({"1011", True}), ({"0111", True}), ({"1010", False}), ({"0001", False})}
            Dim frm As New MatPropPrint.frmPrint(app, CStr(flags(0)))
            frm.Show()
            Assert.Equal(CBool(flags(1)), Field(Of GroupBox)(frm, "grpPDF").Visible)
            ' Each form is closed before the next set of flags is tried.
            frm.Close()
        Next
    End Sub
End Class
