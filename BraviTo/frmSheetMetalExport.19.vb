' Builds a PDF parts list, cutting list or library parts list for the current Inventor document
' with iTextSharp. ExportPartsListPDF reads the document's description and part number, picks the
' output path, can add a front sheet, and then lays out a nine-column table whose header rows
' carry the quantity, the job number, the date and the title. Each checked row of DataGridView1 is
' matched by base name against AllPartsList, and every match opens that part, reads its properties
' and thumbnail, and appends one table row. Thumbnails pass through temporary BMP and JPEG files
' in the output folder, which are deleted after the PDF is closed.
Imports System.IO
Imports System.Runtime.InteropServices

Imports iTextSharp.text
Imports iTextSharp.text.pdf

Partial Public Class frmSheetMetalExport
    Inherits Form


    ''' <summary>
    ''' ExportMark selects the layout (0 parts list, 1 cutting list, 2 library parts list), and any
    ''' other value leaves the title empty and keeps the default column positions. A non-empty
    ''' oAblaufFolder switches to a different file name and skips the delete-before-write check.
    ''' </summary>
    Public Sub ExportPartsListPDF(ByVal ExportMark As Integer, ByVal oAblaufFolder As String)

        ' Collects every temporary image path written during the export so that they can be
        ' removed at the end.
        Dim FileNameList As New ArrayList
        FileNameList.Clear()

        ' The base name of the current document is extended with " - " and the description, so
        ' "Bracket" with description "Plate" becomes "Bracket - Plate" in the PDF title and file
        ' name.
        Dim oFilenameVB As String = System.IO.Path.GetFileNameWithoutExtension(oDoc.FullFileName)

        ' Description
        Dim strDescription As String = oDoc.PropertySets.Item("{32853F0F-3444-11D1-9E93-0060B03C1CA6}").Item("Description").Value
        ' Illegal characters are filtered only when a description exists, because the text ends up
        ' in a file name.
        If strDescription <> String.Empty Then
            strDescription = findIllegalChars(strDescription)
        End If
        ' The part number is not filtered and is used only as text on the front sheet.
        Dim strPartNumberVB As String = oDoc.PropertySets.Item("{32853F0F-3444-11D1-9E93-0060B03C1CA6}").Item("Part Number").Value
        oFilenameVB = oFilenameVB & " - " & strDescription
        ' Document

        Dim oNewDocument As String = Nothing

        ' Cell Proportions overall => A4
        Dim rechteck As iTextSharp.text.Rectangle
        ' This variable is declared but never assigned. Widths come from percentageSet instead.
        Dim cellWidth As Single

        ' A4 portrait is 595 by 842 points in iTextSharp.
        rechteck = PageSize.A4

        ' The relative widths below add up exactly to this total: 65+98+88+21+21+76+38+60+63 =
        ' 530. With LockedWidth set, each column therefore gets that many points.
        Dim gesamtWidth As Single = 530.0
        ' The width order follows the header order further down: thumbnail, part number,
        ' description, rev, qty, material, vendor or thickness, dimensions, category.
        Dim percentageSet As Single() = New List(Of Single)() From {Convert.ToSingle("65"), Convert.ToSingle("98"), Convert.ToSingle("88"), Convert.ToSingle("21"), Convert.ToSingle("21"), Convert.ToSingle("76"), Convert.ToSingle("38"), Convert.ToSingle("60"), Convert.ToSingle("63")}.ToArray()

        ' Table Report Title =
        Dim oReportHeader As String = ""

        'Number of Columns in PDF Table
        Dim cCount As Integer = 9

        ' STÜCKLISTE
        Dim cPartNumber As String = lng("Part Number")
        ' Grid column 0 also holds the name that is matched against the part file names in the
        ' loop.
        Dim cPartNumberPosition As Integer = 0

        Dim cDescription As String = lng("Description")

        Dim cRev As String = lng("Rev")
        Dim cRevPosition As Integer = 3

        Dim cQty As String = lng("Qty")
        Dim cQtyPosition As Integer = 5

        Dim cMaterial As String = lng("Material")
        Dim cMaterialPosition As Integer = 6

        Dim cVendor As String = lng("Vendor")
        Dim cVendorPosition As Integer = 7
        Dim cDimensions As String = lng("Dimensions")

        ' Used only for the cutting list, where the dimensions column reads grid column 7.
        Dim cDimensionPosition As Integer = 7
        Dim cStatus As String = lng("Category")


        ' The cutting list grid has a different layout, so rows are read from other grid columns:
        ' Rev 2, Qty 4, Thickness 5. The seventh header reads Thickness instead of Vendor.
        Select Case ExportMark
            ' The parts list keeps the default positions set above.
            Case 0
                oReportHeader = lng("Parts list")
                ' STÜCKLISTE
            Case 1
                oReportHeader = lng("Cutting list")
                cRevPosition = 2
                cQtyPosition = 4
                cVendor = lng("Thickness")
                cVendorPosition = 5
            ' The library parts list uses the same positions as the parts list and differs only in
            ' its title.
            Case 2
                oReportHeader = lng("Library Parts list")
        End Select


        ' The margins are left, right, top and bottom in points, so the bottom edge leaves only 10
        ' points.
        Dim document As New iTextSharp.text.Document(rechteck, 40.0F, 40.0F, 40.0F, 10.0F)

        Dim sFile As String

        ' Check if File already exists
        If oAblaufFolder = String.Empty Then
            ' Example: a flat pattern folder "C:\Out" and the name above give "C:\Out\Parts List
            ' -Bracket - Plate.pdf".
            sFile = cboFlatPatternMap.Text & "\" & "Parts List -" & oFilenameVB & ".pdf"
            ' An existing file is deleted first so that a locked or read-only file is reported to
            ' the user and the export stops before anything is written.
            If System.IO.File.Exists(sFile) = True Then
                Try
                    System.IO.File.Delete(sFile)

                Catch ex As Exception
                    MessageBox.Show(sFile & vbCrLf & " is read only or in use!", strAppName, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                    Exit Sub
                End Try
            End If

        Else
            ' oAblaufFolder is joined directly with the base name and no separator is added, so it
            ' must end with one or it becomes a name prefix.
            sFile = cboFlatPatternMap.Text & "\" & oAblaufFolder & System.IO.Path.GetFileNameWithoutExtension(oDoc.FullFileName) & ".pdf"
        End If
        ' The job number font size is taken from the user settings, and the same size is used for
        ' the front sheet.
        Dim JobSize As Single = My.Settings.JobNumberSize

        Dim font13pst As iTextSharp.text.Font = New iTextSharp.text.Font(iTextSharp.text.Font.TIMES_ROMAN, 12, iTextSharp.text.Font.BOLD, BaseColor.BLACK)
        Dim userfont As iTextSharp.text.Font = New iTextSharp.text.Font(iTextSharp.text.Font.TIMES_ROMAN, JobSize, iTextSharp.text.Font.BOLD, BaseColor.BLACK)
        Dim userfontQ As iTextSharp.text.Font = New iTextSharp.text.Font(iTextSharp.text.Font.TIMES_ROMAN, 32, iTextSharp.text.Font.BOLD, BaseColor.BLACK)
        Dim fontheader As iTextSharp.text.Font = New iTextSharp.text.Font(iTextSharp.text.Font.TIMES_ROMAN, 10, iTextSharp.text.Font.BOLD, BaseColor.BLACK)
        Dim fontNormal As iTextSharp.text.Font = New iTextSharp.text.Font(iTextSharp.text.Font.TIMES_ROMAN, 9, iTextSharp.text.Font.NORMAL, BaseColor.BLACK)

        ' Today is turned into text with the current culture's default date format.
        Dim strDateNow As String = lng(" Date") & ": " & Today
        Dim strJobnumber As String = lng(" Job Number") & ": "
        Dim strQuantity As String = lng(" Qty") & ": "

        ' FileMode.Create truncates an existing file. An exception here happens before the Try, so
        ' nothing below runs.
        Dim pdfStream As New FileStream(sFile, FileMode.Create)
        PdfWriter.GetInstance(document, pdfStream)
        Try
        ' The writer must be bound to the document before Open, or iTextSharp has no output for
        ' the pages.
        document.Open()

        ' New Page in export PDF Document

        If My.Settings.InsertFrontSheet = True Then

            ' The front sheet takes its own page before the table page.
            document.NewPage()

            Dim FirstTable As PdfPTable = New PdfPTable(1)
            FirstTable.TotalWidth = 530.0F
            FirstTable.HorizontalAlignment = Element.ALIGN_CENTER

            Dim FirstCell As PdfPCell = Nothing

            ' Job Number
            FirstCell = New PdfPCell(New Phrase(New Chunk(tsmJobNumber.Text, userfont)))
            FirstCell.HorizontalAlignment = Element.ALIGN_CENTER
            ' Three rows of 250 points make 750 points, which fits inside the 792 points left on
            ' A4 by the top and bottom margins.
            FirstCell.FixedHeight = 250
            FirstCell.Border = 0
            FirstTable.AddCell(FirstCell)

            ' Item Number
            FirstCell = New PdfPCell(New Phrase(New Chunk(strPartNumberVB, userfont)))
            FirstCell.HorizontalAlignment = Element.ALIGN_CENTER
            FirstCell.FixedHeight = 250
            FirstCell.Border = 0
            FirstTable.AddCell(FirstCell)

            ' Item Name
            FirstCell = New PdfPCell(New Phrase(New Chunk(strDescription, userfontQ)))
            FirstCell.HorizontalAlignment = Element.ALIGN_CENTER
            FirstCell.FixedHeight = 250
            FirstCell.Border = 0
            FirstTable.AddCell(FirstCell)

            ' The front sheet table is added before the NewPage call below, so the parts table
            ' always starts on a fresh page.
            document.Add(FirstTable)

        End If


        ' Every row below must fill all nine columns, counting colspans, or iTextSharp holds the
        ' partial row back.
        document.NewPage()

        ' Table Create Style
        Dim table As PdfPTable = New PdfPTable(cCount)
        table.TotalWidth = gesamtWidth
        table.LockedWidth = True
        table.SetWidths(percentageSet)
        table.HorizontalAlignment = Element.ALIGN_LEFT
        table.SpacingBefore = 2

        ' Report Header Left
        Dim cell As PdfPCell = Nothing
        ' Report Header Right

        cell = New PdfPCell(New Phrase(New Chunk(strQuantity, fontheader)))
        cell.HorizontalAlignment = Element.ALIGN_LEFT
        ' First header row: the quantity label takes one column and the job number label spans the
        ' other eight.
        cell.FixedHeight = 11.0F
        cell.BackgroundColor = BaseColor.LightGray
        table.AddCell(cell)

        cell = New PdfPCell(New Phrase(New Chunk(strJobnumber, fontheader)))
        cell.Colspan = cCount - 1
        cell.HorizontalAlignment = Element.ALIGN_LEFT
        cell.BackgroundColor = BaseColor.LightGray
        table.AddCell(cell)

        ' Report number =              

        cell = New PdfPCell(New Phrase(New Chunk(tsmUpdateQty.Text, userfontQ)))
        cell.HorizontalAlignment = Element.ALIGN_CENTER
        ' The 56-point height of this row also decides the height of the job number cell next to
        ' it.
        cell.FixedHeight = 56.0F
        table.AddCell(cell)

        cell = New PdfPCell(New Phrase(New Chunk(tsmJobNumber.Text, userfont)))
        cell.Colspan = cCount - 1
        cell.HorizontalAlignment = Element.ALIGN_CENTER
        table.AddCell(cell)

        cell = New PdfPCell(New Phrase(New Chunk(strDateNow, fontheader)))
        ' Date over two columns plus a title over seven completes the third header row.
        cell.Colspan = 2
        cell.HorizontalAlignment = Element.ALIGN_LEFT
        cell.FixedHeight = 18.0F
        cell.BackgroundColor = BaseColor.LightGray
        table.AddCell(cell)

        cell = New PdfPCell(New Phrase(New Chunk(oReportHeader & "  " & oFilenameVB, font13pst)))
        cell.Colspan = cCount - 2
        cell.HorizontalAlignment = Element.ALIGN_CENTER
        cell.BackgroundColor = BaseColor.LightGray
        table.AddCell(cell)


        ' Add Column Names to Columns here
        Dim cellHead As PdfPCell = Nothing
        ' This header is left blank because the first column holds the thumbnail.
        cellHead = New PdfPCell(New Phrase(New Chunk("", fontheader)))
        cellHead.HorizontalAlignment = Element.ALIGN_CENTER
        table.AddCell(cellHead)

        cellHead = New PdfPCell(New Phrase(New Chunk(cPartNumber, fontheader)))
        cellHead.HorizontalAlignment = Element.ALIGN_CENTER
        table.AddCell(cellHead)

        cellHead = New PdfPCell(New Phrase(New Chunk(cDescription, fontheader)))
        cellHead.HorizontalAlignment = Element.ALIGN_CENTER
        table.AddCell(cellHead)

        cellHead = New PdfPCell(New Phrase(New Chunk(cRev, fontheader)))
        cellHead.HorizontalAlignment = Element.ALIGN_CENTER
        table.AddCell(cellHead)

        cellHead = New PdfPCell(New Phrase(New Chunk(cQty, fontheader)))
        cellHead.HorizontalAlignment = Element.ALIGN_CENTER
        table.AddCell(cellHead)

        cellHead = New PdfPCell(New Phrase(New Chunk(cMaterial, fontheader)))
        cellHead.HorizontalAlignment = Element.ALIGN_CENTER
        table.AddCell(cellHead)

        cellHead = New PdfPCell(New Phrase(New Chunk(cVendor, fontheader)))
        cellHead.HorizontalAlignment = Element.ALIGN_CENTER
        table.AddCell(cellHead)

        cellHead = New PdfPCell(New Phrase(New Chunk(cDimensions, fontheader)))
        cellHead.HorizontalAlignment = Element.ALIGN_CENTER
        table.AddCell(cellHead)

        cellHead = New PdfPCell(New Phrase(New Chunk(cStatus, fontheader)))
        cellHead.HorizontalAlignment = Element.ALIGN_CENTER
        table.AddCell(cellHead)

        ' This is for Checkmarks

        Dim oValue As Boolean = Nothing
        ' These flags are reset for every matched part, so a property missing on one part cannot
        ' carry over a value read from an earlier part.
        Dim oValue2 As Boolean = Nothing
        Dim strDescr As String = Nothing
        Dim strCategory As String = Nothing
        Dim oBiegeTeil As Boolean = Nothing

        ' Generate oAblauf Content in export PDF

        For i As Integer = 0 To Me.DataGridView1.RowCount - 1
            ' Column 1 is the checkbox that selects a grid row for export.
            If DataGridView1.Rows(i).Cells(1).Value = True Then

                ' The whole list is scanned for every checked row, so two files with the same base
                ' name would both add a row.
                For Each oPartFullFilename In AllPartsList

                    ' Matching uses only the file name without folder or extension against grid
                    ' column 0.
                    If System.IO.Path.GetFileNameWithoutExtension(oPartFullFilename) = DataGridView1.Rows(i).Cells(0).Value Then

                        oValue = False
                        oValue2 = False
                        Dim oDimensions As String = Nothing
                        oBiegeTeil = False

                        ' The part is opened without a visible window because only its properties
                        ' and thumbnail are read.
                        Dim oPartDoc As Inventor.Document = IV.Documents.Open(oPartFullFilename, False)

                        opropset_project1 = oPartDoc.PropertySets.Item("{32853F0F-3444-11D1-9E93-0060B03C1CA6}")
                        opropset_docsummary = oPartDoc.PropertySets.Item("{D5CDD502-2E9C-101B-9397-08002B2CF9AE}")


                        ' Item Name
                        strDescr = opropset_project1.Item("Description").Value

                        ' Item Category
                        strCategory = opropset_docsummary.Item("Category").Value

                        ' Schweißbauteil
                        Try
                            ' Each custom property sits in its own Try, so a part that lacks it
                            ' keeps the default False or Nothing and is still exported.
                            oValue = oPartDoc.PropertySets.Item("Inventor User Defined Properties").Item("wec_Schweißbauteil").Value
                        Catch ex As Exception

                        End Try

                        ' NachBearbeitung
                        Try
                            oValue2 = oPartDoc.PropertySets.Item("Inventor User Defined Properties").Item("tan_Nachbearbeitung").Value
                        Catch ex As Exception

                        End Try

                        ' Laser Dimensions "Abmessungen"
                        Try
                            oDimensions = oPartDoc.PropertySets.Item("Inventor User Defined Properties").Item("Abmessungen").Value
                        Catch ex As Exception

                        End Try

                        ' Biege
                        Try
                            oBiegeTeil = oPartDoc.PropertySets.Item("Inventor User Defined Properties").Item("tan_Biegeteil").Value
                        Catch ex As Exception

                        End Try

                        ' Save Sheet Metal Thumbnail and convert it to Jpeg
                        ' Save Bmp
                        Dim MyPicture As stdole.IPictureDisp

                        ' The thumbnail is written to a BMP named after the grid entry. The JPEG
                        ' is then loaded from the matching .Jpeg path, so ConvertBMP has to
                        ' produce that file.
                        MyPicture = oPartDoc.Thumbnail
                        Dim MyPicFullFilename As String = cboFlatPatternMap.Text & "\" & DataGridView1.Rows(i).Cells(0).Value & ".bmp"

                        Dim MyPicFullFilenameJpeg As String = cboFlatPatternMap.Text & "\" & DataGridView1.Rows(i).Cells(0).Value & ".Jpeg"
                        OleSavePictureFile(MyPicture, MyPicFullFilename)

                        ' convert to jpeg
                        ConvertBMP(MyPicFullFilename)

                        FileNameList.Add(MyPicFullFilename)
                        FileNameList.Add(MyPicFullFilenameJpeg)

                        ' The part is closed only when it is not the document being edited, so the
                        ' user's active document stays open.
                        If IV.ActiveEditDocument.FullFileName <> oPartFullFilename Then oPartDoc.Close()

                        Dim myImage As iTextSharp.text.Image = iTextSharp.text.Image.GetInstance(MyPicFullFilenameJpeg)
                        ' 60 by 34 points fits the 65-point first column. The chunk offset of
                        ' -15.5 shifts the image downward in its cell.
                        myImage.ScaleAbsolute(60, 34)

                        Dim cellImage As New PdfPCell()
                        cellImage.AddElement(New Chunk(myImage, 1.0F, -15.5F))

                        table.AddCell(cellImage)

                        cellHead = New PdfPCell(New Phrase(DataGridView1.Rows(i).Cells(cPartNumberPosition).Value, fontNormal))
                        cellHead.HorizontalAlignment = Element.ALIGN_LEFT
                        ' The bottom padding sets a minimum row height for the thumbnail, because
                        ' a row is as tall as its tallest cell.
                        cellHead.PaddingBottom = 25
                        table.AddCell(cellHead)

                        cellHead = New PdfPCell(New Phrase(strDescr, fontNormal))
                        cellHead.HorizontalAlignment = Element.ALIGN_LEFT
                        table.AddCell(cellHead)

                        cellHead = New PdfPCell(New Phrase(DataGridView1.Rows(i).Cells(cRevPosition).Value, fontNormal))
                        cellHead.HorizontalAlignment = Element.ALIGN_LEFT
                        table.AddCell(cellHead)

                        cellHead = New PdfPCell(New Phrase(DataGridView1.Rows(i).Cells(cQtyPosition).Value, fontNormal))
                        cellHead.HorizontalAlignment = Element.ALIGN_LEFT
                        table.AddCell(cellHead)

                        cellHead = New PdfPCell(New Phrase(DataGridView1.Rows(i).Cells(cMaterialPosition).Value, fontNormal))
                        cellHead.HorizontalAlignment = Element.ALIGN_LEFT
                        table.AddCell(cellHead)

                        ' The seventh column shows grid column cVendorPosition, which is 7
                        ' normally and 5 for the cutting list.
                        cellHead = New PdfPCell(New Phrase(DataGridView1.Rows(i).Cells(cVendorPosition).Value, fontNormal))
                        cellHead.HorizontalAlignment = Element.ALIGN_LEFT
                        table.AddCell(cellHead)

                        ' The cutting list takes dimensions from grid column 7. The other layouts
                        ' use the part's Abmessungen property.
                        If ExportMark = 1 Then
                            cellHead = New PdfPCell(New Phrase(DataGridView1.Rows(i).Cells(cDimensionPosition).Value, fontNormal))
                        Else
                            cellHead = New PdfPCell(New Phrase(oDimensions, fontNormal))
                        End If

                        ' A cyan background on the dimensions cell marks parts whose tan_Biegeteil
                        ' property is True.
                        If oBiegeTeil = True Then
                            cellHead.BackgroundColor = BaseColor.CYAN
                        End If

                        cellHead.HorizontalAlignment = Element.ALIGN_LEFT
                        table.AddCell(cellHead)

                        cellHead = New PdfPCell(New Phrase(strCategory, fontNormal))
                        cellHead.HorizontalAlignment = Element.ALIGN_LEFT

                        ' A yellow category cell means tan_Nachbearbeitung in the cutting list and
                        ' wec_Schweißbauteil in the other layouts.
                        If ExportMark = 1 Then
                            If oValue2 = True Then
                                cellHead.BackgroundColor = BaseColor.YELLOW
                            End If
                        Else

                            If oValue = True Then
                                cellHead.BackgroundColor = BaseColor.YELLOW
                            End If
                        End If

                        table.AddCell(cellHead)

                        'Progressbar Update

                        TSProgressBar1.PerformStep()

                    End If

                Next

            End If
        Next


        ' Add table to Page
        document.Add(table)

        Finally
            ' Close current Document
            Try
                ' Closing the document writes out the PDF. The nested Finally disposes the stream
                ' even if Close throws.
                document.Close()
            Finally
                pdfStream.Dispose()
            End Try
        End Try

        ' Delete Temp files
        For Each FileNameEntry As String In FileNameList
            ' Temporary images are deleted only after the document is closed, because the PDF must
            ' be complete before they go. A file that cannot be deleted is skipped silently. This
            ' cleanup is reached only when no exception escapes the Try above.
            Try
                File.Delete(FileNameEntry)
            Catch ex As Exception

            End Try
        Next

    End Sub


End Class
