' Sends the active Inventor drawing to an A4 printer, an A3 printer or a PDF file, and keeps the
' chosen printers and options between sessions in the application settings. The constructor fills
' both printer lists from the installed Windows printers and restores the last choices. Each of
' the three action handlers configures Inventor's print manager or PDF translator from the current
' controls, calls SavePrinters to store those controls, and closes the form. The active document
' is used as a drawing, since its print manager and sheets are read directly.
Imports Inventor
Imports System.Drawing.Printing

Public Class frmPrint
    ''' <summary>
    ''' Session passed in by the caller. Every print and export action reads the active document
    ''' from it at click time, so the document active when a button is pressed is the one printed.
    ''' </summary>
    Private _invApp As Inventor.Application
    Dim bExitFlag As Boolean = False
    ''' <summary>
    ''' Set only by the PDF export handler, which stores the active document here before building
    ''' the options and the default file name.
    ''' </summary>
    Dim oDrawDoc As DrawingDocument
    Dim oSketchedSymbolDef As SketchedSymbolDefinition
    Dim oSketchedSymbol As SketchedSymbol

    ''' <summary>
    ''' The caller hands over the running Inventor session with its licence text.
    ''' </summary>
    Public Sub New(ByVal invApp As Inventor.Application, ByVal SheetMetalLic As String)

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        'Register current inventor session
        _invApp = invApp
        Me.Icon = My.Resources.LogoPublishTool
        'Load installed printers and plotters onto drop down lists
        Dim strPrinter As String

        ' Both lists get the same installed printer names, so the A4 and A3 choices differ only by
        ' which entry the user picks.
        For Each strPrinter In PrinterSettings.InstalledPrinters
            cboPrinters.Items.Add(strPrinter)
            cboPlotters.Items.Add(strPrinter)

        Next


        ' The PDF group stays hidden unless the licence text has "1" at position 3 and also at
        ' position 0 or 1. The Or evaluates positions 0 and 1 every time, so the text needs at
        ' least two characters, and four whenever either of those is "1".
        If (SheetMetalLic(0) = "1" Or SheetMetalLic(1) = "1") AndAlso SheetMetalLic(3) = "1" Then
            grpPDF.Visible = True
        End If


        ' An empty stored printer leaves a prompt in the box, and the print handlers treat that
        ' exact prompt text like an empty choice.
        If My.Settings.Printer = "" Then
            cboPrinters.Text = "Select A4 printer..."
        Else
            cboPrinters.Text = My.Settings.Printer
        End If

        If My.Settings.Plotter = "" Then
            cboPlotters.Text = "Select A3 printer..."
        Else
            cboPlotters.Text = My.Settings.Plotter
        End If

        chkA4AllColorsAsBlack.Checked = My.Settings.A4AllColorsAsBlack
        chkA4PrintAllSheets.Checked = My.Settings.A4PrintAllSheets
        chkA4ModelScale.Checked = My.Settings.A4ModelScale

        chkA3AllColorsAsBlack.Checked = My.Settings.A3AllColorsAsBlack
        chkA3PrintAllSheets.Checked = My.Settings.A3PrintAllSheets
        chkA3ModelScale.Checked = My.Settings.A3ModelScale

        If My.Settings.PDFAllSheets = True Then
            chkPDFAllSheets.Checked = True
        End If

        ' The PDF colour and line-weight settings are stored as integers. Only a value of 1 ticks
        ' the box, so any other stored number leaves it clear.
        If My.Settings.PDFColorsBlack2 = 1 Then
            chkPDFColors.Checked = True
        End If

        If My.Settings.PDFLineWeights2 = 1 Then
            chkPDFLineWeights.Checked = True
        End If

        ' Builds the "<number> DPI" form that the PDF handler and SavePrinters parse back, so a
        ' stored 400 shows as "400 DPI".
        cbVectorResolutionPDF.Text = My.Settings.PDFResolution2 & " DPI"

    End Sub

    Private Sub btnPrintA4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPrintA4.Click
        ' Both blank text and the constructor's prompt count as no selection. Any other text goes
        ' to Inventor as the printer name without being checked against the list.
        If cboPrinters.Text = "" Or cboPrinters.Text = "Select A4 printer..." Then
            MessageBox.Show("Select a printer from the list.", "MatProp", MessageBoxButtons.OK, MessageBoxIcon.Information)
        Else
            Dim oPrintMgr As DrawingPrintManager
            oPrintMgr = _invApp.ActiveDocument.PrintManager
            oPrintMgr.Printer = cboPrinters.Text
            oPrintMgr.ColorMode = PrintColorModeEnum.kPrintDefaultColorMode
            oPrintMgr.AllColorsAsBlack = chkA4AllColorsAsBlack.Checked
            oPrintMgr.NumberOfCopies = 1
            ' Orientation always follows the first sheet, even when only the current sheet is
            ' printed and that sheet is oriented differently.
            If _invApp.ActiveDocument.Sheets.Item(1).Orientation = PageOrientationTypeEnum.kLandscapePageOrientation Then
                oPrintMgr.Orientation = PrintOrientationEnum.kLandscapeOrientation
            Else
                oPrintMgr.Orientation = PrintOrientationEnum.kPortraitOrientation
            End If
            oPrintMgr.PaperSize = PaperSizeEnum.kPaperSizeA4
            If chkA4PrintAllSheets.Checked = True Then
                oPrintMgr.PrintRange = PrintRangeEnum.kPrintAllSheets
            Else
                oPrintMgr.PrintRange = PrintRangeEnum.kPrintCurrentSheet
            End If
            ' Ticked prints at full scale; cleared fits the sheet to the A4 page.
            If chkA4ModelScale.Checked = True Then
                oPrintMgr.ScaleMode = PrintScaleModeEnum.kPrintFullScale
            Else
                oPrintMgr.ScaleMode = PrintScaleModeEnum.kPrintBestFitScale
            End If
            ' Settings are stored only after the job is submitted, so a failing submit leaves the
            ' previous choices saved and the form open.
            oPrintMgr.SubmitPrint()
            SavePrinters(1)
            Me.Close()
        End If
    End Sub


    Private Sub btnPrintA3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPrintA3.Click
        ' Same flow as the A4 handler but with the second list, the A3 check boxes and A3 paper.
        ' SavePrinters(1) stores both printers and both option sets.
        If cboPlotters.Text = "" Or cboPlotters.Text = "Select A3 printer..." Then
            MessageBox.Show("Select a printer from the list.", "MatProp", MessageBoxButtons.OK, MessageBoxIcon.Information)
        Else
            Dim oPrintMgr As DrawingPrintManager
            oPrintMgr = _invApp.ActiveDocument.PrintManager
            oPrintMgr.Printer = cboPlotters.Text
            oPrintMgr.ColorMode = PrintColorModeEnum.kPrintDefaultColorMode
            oPrintMgr.AllColorsAsBlack = chkA3AllColorsAsBlack.Checked
            oPrintMgr.NumberOfCopies = 1
            If _invApp.ActiveDocument.Sheets.Item(1).Orientation = PageOrientationTypeEnum.kLandscapePageOrientation Then
                oPrintMgr.Orientation = PrintOrientationEnum.kLandscapeOrientation
            Else
                oPrintMgr.Orientation = PrintOrientationEnum.kPortraitOrientation
            End If
            oPrintMgr.PaperSize = PaperSizeEnum.kPaperSizeA3
            If chkA3PrintAllSheets.Checked = True Then
                oPrintMgr.PrintRange = PrintRangeEnum.kPrintAllSheets
            Else
                oPrintMgr.PrintRange = PrintRangeEnum.kPrintCurrentSheet
            End If
            If chkA3ModelScale.Checked = True Then
                oPrintMgr.ScaleMode = PrintScaleModeEnum.kPrintFullScale
            Else
                oPrintMgr.ScaleMode = PrintScaleModeEnum.kPrintBestFitScale
            End If
            oPrintMgr.SubmitPrint()
            SavePrinters(1)
            Me.Close()
        End If
    End Sub


    ''' <summary>
    ''' Exports the active drawing through Inventor's PDF translator add-in, looked up by its fixed
    ''' class id. Options are filled only when the add-in reports that it accepts save-copy options.
    ''' Otherwise the map stays empty and the export proceeds with the translator's own defaults.
    ''' </summary>
    Private Sub btnPrintPDF_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPrintPDF.Click

        Dim oAddin As TranslatorAddIn
        oAddin = _invApp.ApplicationAddIns.ItemById("{0AC6FD96-2F4D-42CE-8BE0-8AEA580399E4}")

        Dim oOptions As NameValueMap
        Dim oContext As TranslationContext
        Dim oDataMedium As DataMedium

        ' Set a reference to the active document (the document to be published).
        oDrawDoc = _invApp.ActiveDocument

        ' Create the translation context and set the type to FileBrowse.
        oContext = _invApp.TransientObjects.CreateTranslationContext
        oContext.Type = IOMechanismEnum.kFileBrowseIOMechanism

        ' Create the name-value that will contain the options.
        oOptions = _invApp.TransientObjects.CreateNameValueMap

        'Set the destination data medium.
        oDataMedium = _invApp.TransientObjects.CreateDataMedium

        If oAddin.HasSaveCopyAsOptions(oDrawDoc, oContext, oOptions) Then

            'Define standard PDF print options for Inventor
            If chkPDFColors.Checked = True Then
                oOptions.Value("All_Color_AS_Black") = 1
            Else
                oOptions.Value("All_Color_AS_Black") = 0
            End If
            If chkPDFLineWeights.Checked = True Then
                oOptions.Value("Remove_Line_Weights") = 1
            Else
                oOptions.Value("Remove_Line_Weights") = 0
            End If

            If chkPDFAllSheets.Checked = True Then
                ' The sheet range reuses the print range enum values, the same ones given to the
                ' print manager.
                oOptions.Value("Sheet_Range") = PrintRangeEnum.kPrintAllSheets
            Else
                oOptions.Value("Sheet_Range") = PrintRangeEnum.kPrintCurrentSheet
            End If

            ' Strips the four-character " DPI" suffix. "400 DPI" has length 7, so Substring(0, 3)
            ' gives "400" and 400 is stored. Text shorter than four characters, or without a
            ' number in front, raises an exception here.
            oOptions.Value("Vector_Resolution") = System.Convert.ToInt32(cbVectorResolutionPDF.Text.Substring(0, cbVectorResolutionPDF.Text.Length - 4))

        End If
        Dim result As DialogResult
        ' The default file name is the document's display name without extension, so "Bracket.idw"
        ' becomes "Bracket".
        Dim defaultFilename As String = System.IO.Path.GetFileNameWithoutExtension(oDrawDoc.DisplayName)
        SaveFileDialog1.FileName = defaultFilename
        SaveFileDialog1.Filter = "PDF Files (*.pdf)|*.pdf"
        result = SaveFileDialog1.ShowDialog()

        ' Cancelling or clearing the name returns before anything is written, leaving the form
        ' open and the settings unchanged.
        If result = Windows.Forms.DialogResult.Cancel Then
            Exit Sub
        ElseIf SaveFileDialog1.FileName = vbNullString Then
            Exit Sub
        Else
            oDataMedium.FileName = SaveFileDialog1.FileName
        End If
        'Finally save as PDF with defined options
        oAddin.SaveCopyAs(oDrawDoc, oContext, oOptions, oDataMedium)

        ' Only the PDF check boxes and resolution are stored on this path; printer names are left
        ' untouched.
        SavePrinters(3)
        Me.Close()
    End Sub

    Private Sub btnPrintA4_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnPrintA4.MouseHover
        ttA4.SetToolTip(Me.btnPrintA4, cboPrinters.Text)
    End Sub

    Private Sub btnPrintA3_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnPrintA3.MouseHover
        ' Shows the chosen A3 printer name as this button's tooltip, using the same tooltip
        ' component as the A4 button.
        ttA4.SetToolTip(Me.btnPrintA3, cboPlotters.Text)
    End Sub

    Private Sub btnCancel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnCancel.Click

        Try
            Me.Close()

        Catch ex As Exception

            MessageBox.Show(ex.Message, "Sheet Metal Export", MessageBoxButtons.OK, MessageBoxIcon.Warning)

        End Try
    End Sub


    ''' <summary>
    ''' A printerID of 1 stores the A4 and A3 choices, and 3 stores the PDF choices; both are saved.
    ''' </summary>
    Sub SavePrinters(ByVal printerID As Integer)
        ' Any other id skips both branches, and only the final Save runs.
        Select Case printerID
            Case 1
                ' Printer and plotter names are written as a pair and saved at once when either
                ' differs from its stored value.
                If cboPrinters.Text = My.Settings.Printer And cboPlotters.Text = My.Settings.Plotter Then
                Else
                    My.Settings.Printer = cboPrinters.Text
                    My.Settings.Plotter = cboPlotters.Text
                    My.Settings.Save()
                End If

                ' Each flag is assigned only when it differs from the check box, and the single
                ' Save at the end persists whichever ones changed.
                If My.Settings.A4AllColorsAsBlack = chkA4AllColorsAsBlack.Checked Then
                Else
                    My.Settings.A4AllColorsAsBlack = chkA4AllColorsAsBlack.Checked
                End If
                If My.Settings.A4PrintAllSheets = chkA4PrintAllSheets.Checked Then
                Else
                    My.Settings.A4PrintAllSheets = chkA4PrintAllSheets.Checked
                End If
                If My.Settings.A4ModelScale = chkA4ModelScale.Checked Then
                Else
                    My.Settings.A4ModelScale = chkA4ModelScale.Checked
                End If

                If My.Settings.A3AllColorsAsBlack = chkA3AllColorsAsBlack.Checked Then
                Else
                    My.Settings.A3AllColorsAsBlack = chkA3AllColorsAsBlack.Checked
                End If
                If My.Settings.A3PrintAllSheets = chkA3PrintAllSheets.Checked Then
                Else
                    My.Settings.A3PrintAllSheets = chkA3PrintAllSheets.Checked
                End If
                If My.Settings.A3ModelScale = chkA3ModelScale.Checked Then
                Else
                    My.Settings.A3ModelScale = chkA3ModelScale.Checked
                End If
            Case 3

                If My.Settings.PDFAllSheets = chkPDFAllSheets.Checked Then
                Else
                    My.Settings.PDFAllSheets = chkPDFAllSheets.Checked
                End If
                ' Only stored values 0 and 1 are updated from the check box. Any other stored
                ' number is left as it is.
                Select Case My.Settings.PDFColorsBlack2
                    Case 0
                        If chkPDFColors.Checked = True Then
                            My.Settings.PDFColorsBlack2 = 1
                        End If
                    Case 1
                        If chkPDFColors.Checked = False Then
                            My.Settings.PDFColorsBlack2 = 0
                        End If
                End Select

                Select Case My.Settings.PDFLineWeights2
                    Case 0
                        If chkPDFLineWeights.Checked = True Then
                            My.Settings.PDFLineWeights2 = 1
                        End If
                    Case 1
                        If chkPDFLineWeights.Checked = False Then
                            My.Settings.PDFLineWeights2 = 0
                        End If
                End Select

                ' Parsed the same way as in the export handler, so "600 DPI" stores 600.
                My.Settings.PDFResolution2 = System.Convert.ToInt32(cbVectorResolutionPDF.Text.Substring(0, cbVectorResolutionPDF.Text.Length - 4))

        End Select
        ' The check boxes and PDF options are kept for the next session too.
        My.Settings.Save()

    End Sub

End Class
