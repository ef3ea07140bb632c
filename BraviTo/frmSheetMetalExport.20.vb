' Builds parts-list exports for the rows ticked in the form's grid: a PDF table with a thumbnail
' per part, and a semicolon-separated CSV file. Both exports walk the grid and match each ticked
' row (cell 1 True) to entries of AllPartsList by file name without extension. Each match is
' opened in Inventor without a window and read through findProperty or ExportFillPartsListCSV. It
' is then closed again unless it is the active edit document. The PDF columns come from an XML
' node named by the export mark, while the CSV columns come from a semicolon string picked in
' frmCSVlist. oTableLayout or the filter value decides which grid cells hold the revision,
' quantity and item values; the rest of the file toggles the merge-PDF panel and the front-sheet
' controls.
Imports Inventor
Imports System.IO
Imports System.Runtime.InteropServices
Imports System.Text
Imports System.Data.SqlClient
Imports iTextSharp.text
Imports iTextSharp.text.pdf
Imports iTextSharp.text.html
Imports System.Xml
Imports System.IO.Compression

Partial Public Class frmSheetMetalExport
    Inherits System.Windows.Forms.Form

    'Export PDF partslist
    Public Sub ExportPartsListPDF2(ByVal ExportMark As String, ByVal oAblaufFolder As String, xmlDoc As XmlDocument)

        ' The path is plain concatenation of the folder combo text, a backslash, oAblaufFolder and
        ' the file name, so oAblaufFolder must be empty or end with a separator.
        Dim PDFfile As String = cboFlatPatternMap.Text & "\" & oAblaufFolder & IO.Path.GetFileNameWithoutExtension(oDoc.FullFileName) & ".pdf"
        Dim PDFfileName As String = IO.Path.GetFileNameWithoutExtension(oDoc.FullFileName)

        ' Part number and description are read from the property set with this GUID on oDoc; the
        ' description becomes the parts-list title.
        Dim PartNumber As String = oDoc.PropertySets.Item("{32853F0F-3444-11D1-9E93-0060B03C1CA6}").Item("Part Number").Value
        Dim partsListTitel As String = oDoc.PropertySets.Item("{32853F0F-3444-11D1-9E93-0060B03C1CA6}").Item("Description").Value

        ' The title is passed through findIllegalChars and appended to the heading name, e.g.
        ' "P100.ipt" with description "Bracket" gives "P100 - Bracket"; the PDF path above does
        ' not use it.
        If partsListTitel <> String.Empty Then partsListTitel = findIllegalChars(partsListTitel)
        PDFfileName = (PDFfileName & " - " & partsListTitel)

        ' Labels go through lng for translation; Today is appended in the current culture's
        ' default date format.
        Dim sDate As String = lng(" Date") & ": " & Today
        Dim sJobNumber As String = lng(" Job Number") & ": "
        Dim sQty As String = lng(" Qty") & ": "

        Dim fontSizeJobNumber As Single = My.Settings.JobNumberSize
        Dim fontSizePartslist As Single = 12
        Dim fontJobNumber = New iTextSharp.text.Font(iTextSharp.text.Font.TIMES_ROMAN, fontSizeJobNumber, iTextSharp.text.Font.BOLD, BaseColor.BLACK)
        Dim fontPartslist = New iTextSharp.text.Font(iTextSharp.text.Font.TIMES_ROMAN, fontSizePartslist, iTextSharp.text.Font.BOLD, BaseColor.BLACK)
        Dim fontJobNumberBottom = New iTextSharp.text.Font(iTextSharp.text.Font.TIMES_ROMAN, 32, iTextSharp.text.Font.BOLD, BaseColor.BLACK)

        Dim fontColumnsHeaderTable = New iTextSharp.text.Font(iTextSharp.text.Font.TIMES_ROMAN, 10, iTextSharp.text.Font.BOLD, BaseColor.BLACK)
        Dim fontContentHeaderTable = New iTextSharp.text.Font(iTextSharp.text.Font.TIMES_ROMAN, 9, iTextSharp.text.Font.NORMAL, BaseColor.BLACK)

        Dim oPageSize As iTextSharp.text.Rectangle = PageSize.A4
        Dim partsListNode As XmlNode = xmlDoc.SelectSingleNode("/Partslists/" & ExportMark)

        ' One column per child set plus one leading thumbnail column; each child set is expected
        ' to supply exactly one Size and one Property so widths and headers match this count.
        Dim PartListLength As Integer = partsListNode.ChildNodes.Count + 1

        Dim popCellsWidth As New List(Of Single)

        ' The thumbnail column gets a fixed relative width of 65 and a blank header.
        popCellsWidth.Add(Convert.ToSingle("65"))

        Dim popCellsText As New List(Of String)

        popCellsText.Add(" ")

        ' The Name attribute of each node decides its use, e.g. two child sets give widths {65,
        ' w1, w2}, headers {" ", p1, p2} and PartListLength 3.
        For Each iSet As XmlNode In partsListNode
            For Each ipty As XmlNode In iSet

                Dim proper As String = ipty.Attributes.GetNamedItem("Name").Value

                If proper = "Size" Then
                    popCellsWidth.Add(Convert.ToSingle(ipty.Attributes.GetNamedItem("Value").Value))
                ElseIf proper = "Property" Then
                    popCellsText.Add(ipty.Attributes.GetNamedItem("Value").Value)
                End If
            Next
        Next

        Dim arrCellsWidht As Single() = popCellsWidth.ToArray

        'PDF bestand aanmaken en openen.
        Dim doc As New iTextSharp.text.Document(oPageSize, 40, 40, 40, 10)
        ' FileMode.Create overwrites an existing PDF of the same name.
        Dim pdfStream As New FileStream(PDFfile, FileMode.Create)
        Dim writer As PdfWriter = PdfWriter.GetInstance(doc, pdfStream)
        Dim myItems As New ArrayList
        ' The document is opened before the Try, so the Finally below always closes it and the
        ' stream and deletes the temporary thumbnails.
        doc.Open()
        Try

        'Voorblad aanmake. Indien deze proputie aanstaat in de instellingen.
        If My.Settings.InsertFrontSheet = True Then

            doc.NewPage()
            Dim tableFrontSheet As New PdfPTable(1)
            tableFrontSheet.TotalWidth = 530.0F
            tableFrontSheet.HorizontalAlignment = Element.ALIGN_CENTER
            Dim cell As PdfPCell = Nothing

            cell = New PdfPCell(New Phrase(New Chunk(tsmJobNumber.Text, fontJobNumber)))
            cell.HorizontalAlignment = Element.ALIGN_CENTER
            cell.FixedHeight = 250
            cell.Border = 0
            tableFrontSheet.AddCell(cell)

            cell = New PdfPCell(New Phrase(New Chunk(PartNumber, fontJobNumber)))
            cell.HorizontalAlignment = Element.ALIGN_CENTER
            cell.FixedHeight = 250
            cell.Border = 0
            tableFrontSheet.AddCell(cell)

            cell = New PdfPCell(New Phrase(New Chunk(partsListTitel, fontJobNumberBottom)))
            cell.HorizontalAlignment = Element.ALIGN_CENTER
            cell.FixedHeight = 250
            cell.Border = 0
            tableFrontSheet.AddCell(cell)

            doc.Add(tableFrontSheet)

        End If


        doc.NewPage()

        ' The table is locked to 530 points, with the XML sizes used as relative column widths.
        Dim table As New PdfPTable(PartListLength)
        table.TotalWidth = 530.0F
        table.LockedWidth = True
        table.SetWidths(arrCellsWidht)
        table.HorizontalAlignment = Element.ALIGN_LEFT
        table.SpacingBefore = 2.0F

        Dim cell2 As PdfPCell = Nothing
        Dim sListCutting As String = lng("Cutting list")
        ' Layout 1 labels the heading "Parts list"; any other layout keeps "Cutting list".
        If oTableLayout = 1 Then sListCutting = lng("Parts list")

        ' The header block is three rows: labels, then the quantity text and job number, then date
        ' and heading; the last row spans PartListLength - 2 columns, so at least three columns
        ' are needed.
        cell2 = New PdfPCell(New Phrase(New Chunk(sQty, fontColumnsHeaderTable)))
        cell2.HorizontalAlignment = Element.ALIGN_LEFT
        cell2.FixedHeight = 11
        cell2.BackgroundColor = BaseColor.LightGray
        table.AddCell(cell2)


        cell2 = New PdfPCell(New Phrase(New Chunk(sJobNumber, fontColumnsHeaderTable)))
        cell2.Colspan = PartListLength - 1
        cell2.HorizontalAlignment = Element.ALIGN_LEFT

        cell2.BackgroundColor = BaseColor.LightGray
        table.AddCell(cell2)


        cell2 = New PdfPCell(New Phrase(New Chunk(tsmUpdateQty.Text, fontJobNumberBottom)))
        cell2.HorizontalAlignment = Element.ALIGN_CENTER
        cell2.FixedHeight = 56
        table.AddCell(cell2)

        cell2 = New PdfPCell(New Phrase(New Chunk(tsmJobNumber.Text, fontJobNumber)))
        cell2.Colspan = PartListLength - 1
        cell2.HorizontalAlignment = Element.ALIGN_CENTER

        table.AddCell(cell2)


        cell2 = New PdfPCell(New Phrase(New Chunk(sDate, fontColumnsHeaderTable)))
        cell2.Colspan = 2
        cell2.HorizontalAlignment = Element.ALIGN_LEFT
        cell2.FixedHeight = 18
        cell2.BackgroundColor = BaseColor.LightGray
        table.AddCell(cell2)


        cell2 = New PdfPCell(New Phrase(New Chunk(sListCutting & "  " & PDFfileName, fontPartslist)))
        cell2.Colspan = PartListLength - 2
        cell2.HorizontalAlignment = Element.ALIGN_CENTER

        cell2.BackgroundColor = BaseColor.LightGray
        table.AddCell(cell2)

        Dim headerText As String = Nothing

        ' The header row translates each property name; the blank first entry heads the thumbnail
        ' column.
        For i As Integer = 0 To PartListLength - 1
            headerText = lng(popCellsText.Item(i))
            cell2 = New PdfPCell(New Phrase(New Chunk(headerText, fontColumnsHeaderTable)))
            cell2.HorizontalAlignment = Element.ALIGN_CENTER
            table.AddCell(cell2)
        Next


        myItems.Clear()

        ' Every file in AllPartsList whose name matches a ticked row adds its own table row, so
        ' duplicate names produce duplicate rows.
        For i = 0 To DataGridView1.RowCount - 1

            If DataGridView1.Rows(i).Cells(1).Value = True Then

                For Each oFile In AllPartsList

                    If IO.Path.GetFileNameWithoutExtension(oFile) = DataGridView1.Rows(i).Cells(0).Value Then

                        Dim bIsWeldment As Boolean = False
                        Dim bHasSecundarySetup As Boolean = False
                        Dim bIsBentpart As Boolean = False
                        ' The second argument False opens the part without showing a window.
                        Dim oDocPDF As Inventor.Document = IV.Documents.Open(oFile, False)

                        'Is it a weldment?
                        Try
                            bIsWeldment = oDocPDF.PropertySets.Item("Inventor User Defined Properties").Item("wec_Schweißbauteil").Value
                        Catch ex As Exception

                        End Try

                        Try
                            bHasSecundarySetup = oDocPDF.PropertySets.Item("Inventor User Defined Properties").Item("tan_Nachbearbeitung").Value
                        Catch ex As Exception

                        End Try

                        Try
                            bIsBentpart = oDocPDF.PropertySets.Item("Inventor User Defined Properties").Item("tan_Biegeteil").Value
                        Catch ex As Exception

                        End Try

                        'Afbeelding van item opslaan in de 'flatpattern' directory
                        Dim thumb As Inventor.IPictureDisp = oDocPDF.Thumbnail
                        ' The thumbnail is saved as BMP in the flat-pattern folder; the code then
                        ' loads a .Jpeg of the same name, relying on ConvertBMP to produce it.
                        Dim strThumbBMP = cboFlatPatternMap.Text & "\" & DataGridView1.Rows(i).Cells(0).Value & ".bmp"
                        Dim strThumbJpeg = cboFlatPatternMap.Text & "\" & DataGridView1.Rows(i).Cells(0).Value & ".Jpeg"
                        OleSavePictureFile(thumb, strThumbBMP)

                        ConvertBMP(strThumbBMP)

                        ' Both image paths are queued in myItems for deletion in the Finally
                        ' block.
                        myItems.Add(strThumbBMP)
                        myItems.Add(strThumbJpeg)

                        Dim thumbImage As iTextSharp.text.Image = iTextSharp.text.Image.GetInstance(strThumbJpeg)
                        ' The image is scaled to 60 by 34 points and shifted down 15.5 points
                        ' inside its chunk.
                        thumbImage.ScaleAbsolute(60, 34)
                        cell2 = New PdfPCell
                        cell2.AddElement(New Chunk(thumbImage, 1, -15.5))
                        table.AddCell(cell2)

                        Dim sPdfProperty As String = Nothing

                        ' Data columns pass the untranslated header name and the grid row index i
                        ' to findProperty.
                        For iCell As Integer = 1 To PartListLength - 1

                            sPdfProperty = findProperty(popCellsText.Item(iCell), i, oDocPDF)

                            cell2 = New PdfPCell(New Phrase(sPdfProperty, fontContentHeaderTable))

                            ' Material cells turn cyan for bent parts; Category cells turn yellow
                            ' for weldments or parts with secondary setup.
                            Select Case popCellsText.Item(iCell)
                                Case "Material"
                                    If bIsBentpart = True Then
                                        cell2.BackgroundColor = BaseColor.CYAN
                                    End If
                                Case "Category"
                                    If bIsWeldment = True Or bHasSecundarySetup = True Then
                                        cell2.BackgroundColor = BaseColor.YELLOW
                                    End If
                            End Select

                            cell2.HorizontalAlignment = Element.ALIGN_LEFT
                            cell2.FixedHeight = 39
                            table.AddCell(cell2)
                        Next

                        ' The active edit document is left open so the user's own document is not
                        ' closed under them.
                        If IV.ActiveEditDocument.FullFileName <> oFile Then oDocPDF.Close(False)

                        ' One progress step per exported part.
                        TSProgressBar1.PerformStep()
                    End If

                Next

            End If
        Next
        ' The whole table is added once after all rows; doc.Close then finishes the PDF.
        doc.Add(table)

        doc.Close()
        Finally
            ' If an exception skipped the normal Close, the document is closed here and any error
            ' is ignored so the stream still closes.
            If doc.IsOpen() Then
                Try
                    doc.Close()
                Catch

                End Try
            End If
            pdfStream.Close()

        'Unused thumbnails from the thumbnail directory
        For Each fileD As String In myItems

            ' Delete errors are ignored so one locked file does not stop the others.
            Try
                System.IO.File.Delete(fileD)
            Catch

            End Try

        Next
        End Try

    End Sub

    'Bezoek header tekst
    Public Function findProperty(ByVal oWaarde As String, ByVal iRow As Integer, ByVal oDocPDF As Inventor.Document) As String
        ' "-" is returned when a property lookup fails.
        findProperty = "-"

        Select Case oWaarde
            ' Layout 0 reads Rev from cell 2 and Qty from cell 4; other layouts use cells 3 and 5.
            ' Material, Thickness and Dimensions use cells 6, 5 and 7 in every layout.
            Case "Rev"
                If oTableLayout = 0 Then
                    findProperty = DataGridView1.Rows(iRow).Cells(2).Value
                Else
                    findProperty = DataGridView1.Rows(iRow).Cells(3).Value
                End If
            Case "Qty"
                If oTableLayout = 0 Then
                    findProperty = DataGridView1.Rows(iRow).Cells(4).Value
                Else
                    findProperty = DataGridView1.Rows(iRow).Cells(5).Value
                End If
            Case "Material"
                findProperty = DataGridView1.Rows(iRow).Cells(6).Value
            Case "Thickness"
                findProperty = DataGridView1.Rows(iRow).Cells(5).Value
            Case "Dimensions"
                findProperty = DataGridView1.Rows(iRow).Cells(7).Value
            Case Else

                Try
                    ' Setting iProps.iProp and then reading iProp2 yields the property set name
                    ' that holds this property; any failure keeps "-".
                    iProps.iProp = oWaarde
                    Dim oPropSet As String = iProps.iProp2
                    findProperty = oDocPDF.PropertySets.Item(oPropSet).Item(oWaarde).Value

                Catch ex As Exception

                End Try
        End Select

    End Function

    ''' <summary>
    ''' Turns the layout combo value into filter value 1 or 0 and hands it to frmCSVlist and
    ''' ExportPartsListCSV.
    ''' </summary>
    Private Sub tsmPartsListCSV_Click(sender As Object, e As EventArgs) Handles tsmPartsListCSV.Click
        'Export CSV parts list

        Dim iCombobox As Integer = tsCB0.ComboBox.SelectedValue

        ' Values 7 to 199 index LayoutNumbers one-based with GetChar, e.g. value 9 reads its ninth
        ' character; a "1" maps to 1. Otherwise, or if the string is too short, the value passes
        ' through unchanged and acts like layout 0 in ExportFillPartsListCSV.
        If iCombobox > 6 And iCombobox < 200 Then

            Dim taalNummer As Char = 2.ToString
            Try
                taalNummer = GetChar(My.Settings.LayoutNumbers, iCombobox)

            Catch

            End Try

            If taalNummer.ToString = "1" Then
                iCombobox = 1
            End If


        Else

            ' Marks 1, 2, 3 and 203 use layout 1; 202 (drawings) is refused; every other value
            ' maps to 0.
            Select Case iCombobox
                Case 1 : iCombobox = 1 'BOM-mark
                Case 2 : iCombobox = 1 'Structure-mark
                Case 3 : iCombobox = 1 'Construct. purchased
                Case 202
                    MessageBox.Show("Export CSV is not available for drawings.", strAppName, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                    Exit Sub
                Case 203 'Sheet metal mark
                    iCombobox = 1
                Case Else : iCombobox = 0 'No layout mark
            End Select

        End If

        Dim oWaarde As Integer = iCombobox

        ' The Matprop folder under the design data path is created if missing; a failure only
        ' shows a warning and the dialog still opens.
        Dim oAblaufFolder = oDesignProjectMgr.ActiveDesignProject.DesignDataPath & "Matprop\"

        If Not IO.Directory.Exists(oAblaufFolder) Then
            Try
                IO.Directory.CreateDirectory(oAblaufFolder)
            Catch ex As Exception
                MessageBox.Show(oDesignProjectMgr.ActiveDesignProject.DesignDataPath & vbNewLine & lng("You have not the right permissions to save files to this location"), strAppName, MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End Try
        End If

        ' frmCSVlist is shown modally; only OK proceeds, taking its text box string as the column
        ' list.
        Dim oFrmCSVlist As New frmCSVlist(oWaarde, oAblaufFolder)
        Dim dr As DialogResult = oFrmCSVlist.ShowDialog()

        If dr = System.Windows.Forms.DialogResult.OK Then


            'Read custom list from formulier
            Dim CSVlist As String = oFrmCSVlist.txtCSVstring.Text
            ' Passing Nothing as the folder writes the CSV straight into the flat-pattern folder.
            ExportPartsListCSV(CSVlist, oWaarde, Nothing)

            lblProgressExport.Text = "Task finished"

            MessageBox.Show("Finished!" & vbNewLine & "Parts list: " & oDoc.DisplayName & " successful created ", strAppName, MessageBoxButtons.OK, MessageBoxIcon.Information)
            btnOpenFlatPatternFolder.Enabled = True
        End If

    End Sub

    'Export CSV parts list
    Public Sub ExportPartsListCSV(ByVal CSVlist As String, ByVal oFilterWaarde As Integer, ByVal oAblaufFolder As String)
        'Export CSV parts list

        Dim sFileFullName As String = IV.ActiveEditDocument.FullFileName
        ' An unsaved active edit document has an empty path, so the display name is used instead
        ' of a file name.
        Dim sFileName As String

        If sFileFullName = "" Then
            sFileName = oDoc.DisplayName
        Else
            sFileName = IO.Path.GetFileNameWithoutExtension(oDoc.FullFileName)
        End If

        Dim saveFileName As String = Nothing
        ' In Visual Basic, Nothing compares equal to String.Empty, so a Nothing folder takes this
        ' branch.
        If oAblaufFolder = String.Empty Then
            saveFileName = cboFlatPatternMap.Text & "\" & sFileName & ".csv"
        Else
            saveFileName = cboFlatPatternMap.Text & "\" & oAblaufFolder & sFileName & ".csv"
        End If
        ' False overwrites an existing file; text is written in the system default encoding.
        Dim oWrite As New StreamWriter(saveFileName, False, System.Text.Encoding.Default)
        Try
        ' The column list itself is written first as the header line.
        oWrite.WriteLine(CSVlist)

        For i = 0 To DataGridView1.RowCount - 1
            If DataGridView1.Rows(i).Cells(1).Value = True Then

                For Each oFile As String In AllPartsList

                    'Find documents
                    If IO.Path.GetFileNameWithoutExtension(oFile) = DataGridView1.Rows(i).Cells(0).Value Then

                        Dim oDocCSV As Inventor.Document = IV.Documents.Open(oFile, False)

                        'Creating list
                        Dim sCSVrow As New List(Of String)

                        ' Each semicolon-separated word becomes one field, e.g.
                        ' "Item;Qty;Material" yields three values joined back with ";".
                        For Each Word As String In CSVlist.Split(";"c)
                            sCSVrow.Add(ExportFillPartsListCSV(oDocCSV, Word, i, oFilterWaarde))
                        Next

                        ' Without the sheet-metal license no data rows are written, though each
                        ' part is still opened and closed, and a notice is appended after the
                        ' loop.
                        If bSheetMetalLic = True Then
                            oWrite.WriteLine(String.Join(";", sCSVrow))
                        End If


                        If IV.ActiveEditDocument.FullFileName <> oFile Then oDocCSV.Close(False)

                    End If

                Next
            End If
        Next

        If bSheetMetalLic = False Then
            oWrite.WriteLine("A license is required for this function!")
            oWrite.WriteLine("Please visit www.product-info.example for more information.")
        End If

        Finally
            ' The writer is closed even if a row fails.
            oWrite.Close()
        End Try


    End Sub

    'Export CSV partslist
    Public Function ExportFillPartsListCSV(ByVal oDocCSV As Inventor.Document, ByVal oWord As String, ByVal i As Integer, ByVal iType As Integer) As String
        ExportFillPartsListCSV = Nothing
        'Read Part numbers and iProperties
        Select Case oWord
            Case "Item"
                ' Filter 1 reads Item, Qty, Dimensions, Thickness and Unfold from cells 3, 4, 7, 5
                ' and 8; any other filter reads Item and Qty from cells 4 and 5 and leaves the
                ' other three empty. Material always comes from cell 6.
                If iType = 1 Then
                    ExportFillPartsListCSV = DataGridView1.Rows(i).Cells(3).Value
                Else
                    ExportFillPartsListCSV = DataGridView1.Rows(i).Cells(4).Value
                End If

            Case "Qty"
                If iType = 1 Then
                    ExportFillPartsListCSV = DataGridView1.Rows(i).Cells(4).Value
                Else
                    ExportFillPartsListCSV = DataGridView1.Rows(i).Cells(5).Value
                End If

            Case "Dimensions"
                If iType = 1 Then
                    ExportFillPartsListCSV = DataGridView1.Rows(i).Cells(7).Value
                Else
                    ExportFillPartsListCSV = Nothing
                End If

            Case "Thickness"
                If iType = 1 Then
                    ExportFillPartsListCSV = DataGridView1.Rows(i).Cells(5).Value
                Else
                    ExportFillPartsListCSV = Nothing
                End If

            Case "Material"
                ExportFillPartsListCSV = DataGridView1.Rows(i).Cells(6).Value

            Case "Unfold"
                If iType = 1 Then
                    ExportFillPartsListCSV = DataGridView1.Rows(i).Cells(8).Value
                Else
                    ExportFillPartsListCSV = Nothing
                End If

            Case Else

                'Search other iProperties
                iProps.iProp = oWord
                Dim sProperty As String = iProps.iProp2

                'Search propertie
                Try
                    ExportFillPartsListCSV = oDocCSV.PropertySets.Item(sProperty).Item(oWord).Value

                Catch ex As Exception
                    ExportFillPartsListCSV = Nothing

                End Try

        End Select

    End Function

    'Read custom list frm file
    Public Function readListCSVfrmFile(ByVal oFolderFile As String) As String
        ' Reads every line of the file and joins them with ";", so lines Item, Qty, Material give
        ' "Item;Qty;Material", the same format ExportPartsListCSV splits; an empty file gives an
        ' empty string, and any read error returns Nothing.
        readListCSVfrmFile = Nothing

        Dim strCSV As List(Of String) = New List(Of String)
        Dim szLine As String
        Try
            Dim objReader As New System.IO.StreamReader(oFolderFile)

            Do While objReader.Peek() >= 0
                szLine = objReader.ReadLine()
                strCSV.Add(szLine)
            Loop
            objReader.Close()

            readListCSVfrmFile = String.Join(";", strCSV)

        Catch

        End Try

    End Function

    Private Sub btnExpand_Click(sender As Object, e As EventArgs) Handles btnExpand.Click
        MergePDFPanel(btnExpand.Text)
    End Sub

    Public Sub MergePDFPanel(ByVal Pijltjes As String)
        ' The overlap between the grid panel's bottom and the merge group's top, plus 15, is how
        ' far the grid shrinks, e.g. panel at 50 with height 400 and group at 380 gives 85.
        Dim nPanel As Integer = pnlDatagridview.Height + pnlDatagridview.Location.Y
        Dim nTab As Integer = grbMergePDF.Location.Y
        Dim nVerschil As Integer = nPanel - nTab
        nVerschil = nVerschil + 15

        Using g As Graphics = Me.CreateGraphics()
            Dim dpix As Single = g.DpiX
            Dim dpiy As Single = g.DpiY
        End Using

        ' ">>" shrinks the grid, shows the group, locks the layout combo and stores the shrink in
        ' Tag; "<<" restores the height from Tag, so the two states must alternate.
        If Pijltjes = ">>" Then
            pnlDatagridview.Height = pnlDatagridview.Height - nVerschil
            grbMergePDF.Visible = True

            ' The merge group is enabled only when the PDF export option is selected.
            If rbnExportOptionsPDF.Checked = True Then grbMergePDF.Enabled = True

            tsCB0.Enabled = False

            btnExpand.Text = "<<"
            btnExpand.Tag = nVerschil
        Else
            pnlDatagridview.Height = pnlDatagridview.Height + btnExpand.Tag
            grbMergePDF.Visible = False
            tsCB0.Enabled = True
            btnExpand.Text = ">>"
            btnExpand.Tag = 0
        End If
    End Sub

    ''' <summary>
    ''' Lets the user pick the PDF used as the front sheet; an empty file name compares equal to
    ''' Nothing, so the text box keeps its value then.
    ''' </summary>
    Private Sub btnFrontSheetFolder_Click(sender As Object, e As EventArgs) Handles btnFrontSheetFolder.Click

        With ofdFrontSheetFolder

            .RestoreDirectory = True
            .InitialDirectory = My.Settings.PDFFrontFile
            .Filter = "Adobe PDF-bestanden (*.pdf)|*.pdf"
            .ShowDialog()

            If .FileName <> Nothing Then
                txtFrontSheetFolder.Text = .FileName
            End If

        End With

    End Sub

    ''' <summary>
    ''' The front-sheet path box and browse button are usable only while merging a front sheet is
    ''' checked.
    ''' </summary>
    Private Sub chkPDFMergeFrontSheet_CheckedChanged(sender As Object, e As EventArgs) Handles chkPDFMergeFrontSheet.CheckedChanged
        If chkPDFMergeFrontSheet.Checked = True Then
            txtFrontSheetFolder.Enabled = True
            btnFrontSheetFolder.Enabled = True
        Else
            txtFrontSheetFolder.Enabled = False
            btnFrontSheetFolder.Enabled = False
        End If
    End Sub

End Class
