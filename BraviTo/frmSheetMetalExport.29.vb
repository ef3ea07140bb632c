' Builds an Excel parts list for cut parts from a template and fills it from Inventor and the
' grid. The template is copied to the target path with SaveAs, and Excel then reopens that copy.
' Project properties of the active edit document fill the header cells. For each checked, visible
' grid row, every entry in AllPartsList with the same base file name writes one sheet row,
' starting at row 8. Each row gets a thumbnail and properties from the open Inventor document.
Imports System.ComponentModel
Imports System.Windows.Threading
Imports DXFEngine
Imports Inventor
Imports stdole
Imports Microsoft.VisualBasic.FileIO
Imports System.IO
Imports MatPropDXF
Imports System.Drawing.Text

Partial Public Class frmSheetMetalExport
    Inherits System.Windows.Forms.Form

    Public Sub ExcelOnderdelenISM(ByVal strTemplatePL As String, ByVal strPartList As String)
        ' A layout value of zero means the chosen template has no cut-part table, so the method
        ' stops before Excel is started.
        If oTableLayout = 0 Then
            MessageBox.Show("Deze Excel-template ondersteunt geen snijdelen", strAppName, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Exit Sub
        End If

        Dim excelApp As Object
        Dim excelWorkbook As Object
        Dim excelSheet As Object
        Dim tempPict As String
        Dim row As Integer
        Dim iPartdoc As Inventor.Document

        'Load Excel template
        If CheckIfFolderExist(IO.Path.GetDirectoryName(strPartList)) Then
            ' Excel is late-bound through COM, so Excel must be installed and its members are
            ' resolved only at run time.
            excelApp = CreateObject("Excel.Application") ' Creates new Excel workbook based on template
            excelWorkbook = excelApp.Workbooks.Open(strTemplatePL)
            Try
                ' SaveAs copies the template to the parts-list path. If it fails, Excel is shut
                ' down so that no hidden Excel process is left running.
                excelWorkbook.SaveAs(strPartList)
            Catch Ex As Exception
                excelApp.Workbooks.Close 'Close Excel
                excelApp.Quit()
                MessageBox.Show("Unable to copy Excel template")
                Exit Sub
            End Try
            excelApp.Workbooks.Close() 'Close Excel
            ' All workbooks are closed and the saved copy is reopened, so later edits go to the
            ' parts-list file rather than the template. The copy must contain a worksheet named
            ' BOM.
            excelWorkbook = excelApp.Workbooks.Open(strPartList)
            excelSheet = excelWorkbook.Worksheets("BOM") 'Open first worksheet

            ' The workbook is shown while the rows are filled and stays open in Excel when the
            ' method returns.
            excelApp.Visible = True

            excelSheet.Cells(4, 3) = IV.ActiveEditDocument.PropertySets.Item("{32853F0F-3444-11D1-9E93-0060B03C1CA6}").ItemByPropId(7).Value 'Unit system (Project)
            excelSheet.Cells(5, 3) = IV.ActiveEditDocument.PropertySets.Item("{32853F0F-3444-11D1-9E93-0060B03C1CA6}").ItemByPropId(29).Value 'Project Number
            excelSheet.Columns(5).ColumnWidth = 19

            tempPict = vbNullString
            ' Rows 4 and 5 hold the header, and part data starts at row 8.
            row = 8
            For i = 0 To DataGridView1.RowCount - 1
                ' Any value in column 1 other than False lets the row through.
                If Not DataGridView1.Rows(i).Cells(1).Value = False Then ' Checks not ok (=True)
                    For Each partFile In AllPartsList
                        ' add check to DataGridView..visible
                        If IO.Path.GetFileNameWithoutExtension(partFile) = DataGridView1.Rows(i).Cells(0).Value _
                            AndAlso DataGridView1.Rows(i).Visible Then
                            ' The part is looked up among the documents Inventor has open, by its
                            ' full file name.
                            iPartdoc = IV.Documents.ItemByName(partFile)

                            Dim pic As Inventor.IPictureDisp = CType(iPartdoc.PropertySets.Item("{F29F85E0-4FF9-1068-AB91-08002B27B3D9}").ItemByPropId(PropertiesForSummaryInformationEnum.kThumbnailSummaryInformation).Value, Inventor.IPictureDisp)
                            ' One temp bitmap path is reused and overwritten for every row.
                            tempPict = My.Computer.FileSystem.SpecialDirectories.Temp & "\IV_TempThumb.bmp" 'Get iShape Image
                            excelSheet.Cells(row, 1) = DataGridView1.Rows(i).Cells(5).Value  'Reserve temp name for later usage (pictures cannot be stored in an excel sheet)
                            excelSheet.Cells(row, 2) = iPartdoc.PropertySets.Item("{32853F0F-3444-11D1-9E93-0060B03C1CA6}").Item("Part Number").Value 'Part Number
                            excelSheet.Cells(row, 3) = iPartdoc.PropertySets.Item("{F29F85E0-4FF9-1068-AB91-08002B27B3D9}").ItemByPropId(5).Value 'Description
                            excelSheet.Cells(row, 4) = DataGridView1.Rows(i).Cells(6).Value 'Material Description
                            ' A row height of 98 fits the 92 by 92 picture placed 8 points in from
                            ' the left and 2 down from the top of column 5.
                            excelSheet.Rows(row).RowHeight = 98

                            If pic IsNot Nothing Then
                                ' Any error while saving or inserting the thumbnail is ignored, so
                                ' the row is still written, just without a picture.
                                Try
                                    OleSavePictureFile(pic, tempPict)
                                    excelSheet.Shapes.AddPicture(tempPict, False, True, excelSheet.Cells(row, 5).Left + 8, excelSheet.Cells(row, 5).Top + 2, 92, 92)
                                Catch ex As Exception 'Catch exception when stdpicture is broken 
                                End Try
                            End If

                            ' The custom properties used in columns 6 to 8, 10 and 12 may be
                            ' missing from a part. A lookup error then leaves the cell empty
                            ' instead of ending the export.
                            Try
                                excelSheet.Cells(row, 6) = iPartdoc.PropertySets.Item("{D5CDD505-2E9C-101B-9397-08002B2CF9AE}").Item("G_L").Value 'Length
                            Catch ex As Exception
                                excelSheet.Cells(row, 6) = ""
                            End Try

                            Try
                                excelSheet.Cells(row, 7) = iPartdoc.PropertySets.Item("{D5CDD505-2E9C-101B-9397-08002B2CF9AE}").Item("BW_Boren").Value 'BW_Boren
                            Catch ex As Exception
                                excelSheet.Cells(row, 7) = ""
                            End Try

                            Try
                                excelSheet.Cells(row, 8) = iPartdoc.PropertySets.Item("{D5CDD505-2E9C-101B-9397-08002B2CF9AE}").Item("UBW").Value 'UBW
                            Catch ex As Exception
                                excelSheet.Cells(row, 8) = ""
                            End Try

                            ' Only part documents have an appearance, so column 9 stays empty for
                            ' any other document type.
                            Select Case iPartdoc.DocumentType
                                Case DocumentTypeEnum.kPartDocumentObject
                                    Dim oPartDoc As Inventor.PartDocument = CType(iPartdoc, Inventor.PartDocument)
                                    excelSheet.Cells(row, 9) = oPartDoc.ActiveAppearance.DisplayName 'Material Inventor
                                    oPartDoc = Nothing
                            End Select

                            Try
                                excelSheet.Cells(row, 10) = iPartdoc.PropertySets.Item("{D5CDD505-2E9C-101B-9397-08002B2CF9AE}").Item("Artikelcode ISM").Value 'Artikelcode ISM
                            Catch ex As Exception
                                excelSheet.Cells(row, 10) = ""
                            End Try

                            excelSheet.Cells(row, 11) = iPartdoc.PropertySets.Item("{32853F0F-3444-11D1-9E93-0060B03C1CA6}").ItemByPropId(30).Value 'Stock Number

                            Try
                                excelSheet.Cells(row, 12) = iPartdoc.PropertySets.Item("{D5CDD505-2E9C-101B-9397-08002B2CF9AE}").Item("BW_Graveren").Value 'Engraving direction
                            Catch ex As Exception
                                excelSheet.Cells(row, 12) = ""
                            End Try

                            ' The sheet row moves on only after a part has been written, so
                            ' skipped rows leave no gaps.
                            row += 1
                        End If
                    Next
                End If
            Next
        End If

    End Sub

End Class
