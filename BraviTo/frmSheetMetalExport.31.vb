' Copies an Excel template to a new workbook and fills its "BOM" sheet with one row per selected
' part from DataGridView1, using sheet-metal columns or component columns. Both methods follow the
' same order: check the destination folder, SaveAs the template to the new path, close it, reopen
' the copy, write header cells from the active edit document, then write the part rows. Part rows
' are found by matching each grid row's name against the file names in AllPartsList. Each part's
' thumbnail is written to the same temporary bitmap and embedded in the row. The layout check on
' oTableLayout decides which method may run: the sheet-metal one needs 0 and the component one
' needs anything else.
#Region "Imports"

Imports System.IO
Imports Inventor

#End Region

Partial Public Class frmSheetMetalExport
    Inherits System.Windows.Forms.Form

#Region "Declarations"
    ' Deze variabelen zijn op Form niveau gedeclareerd zodat ze
    ' toegankelijk zijn voor alle procedures binnen de form..


#End Region

    ''' <summary>
    ''' Fills the plate layout: description, part number, thickness and size from the grid, bending
    ''' flag, two finishing properties and a thumbnail in column 10.
    ''' </summary>
    Public Sub ExcelSheetMetalEvremex(ByVal strTemplatePL As String, ByVal strPartList As String)

        ' Refuses to run unless oTableLayout is 0, so a components table is never written into the
        ' plate template.
        If oTableLayout <> 0 Then                                          'only for plate
            MessageBox.Show("Deze Excel-template ondersteunt alleen snijdelen", strAppName, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Exit Sub
        End If

        Dim xl As Object
        Dim strThumbnail As String
        Dim oOutputWs As Object
        Dim CurrentRow As Integer
        Dim oOpenWb As Object
        Dim appDoc As Inventor.Document

        ' Check bestemmingsfolder
        If CheckIfFolderExist(Path.GetDirectoryName(strPartList)) Then
            ' Excel is started late-bound, so every call on xl, the workbook and the sheet is
            ' resolved at run time.
            xl = CreateObject("Excel.Application")
            ' Open Order
            oOpenWb = xl.Workbooks.Open(strTemplatePL)
            ' If SaveAs fails, every workbook in this Excel instance is closed and Excel quits
            ' before the method stops, so no hidden Excel process is left running.
            Try
                ' Save Template as Order
                oOpenWb.SaveAs(strPartList)
            Catch ex As Exception
                xl.Workbooks.Close                                       'Close Temmplate-file
                xl.Quit()
                MessageBox.Show("Unable to copy Excel template")
                Exit Sub
            End Try

            ' After SaveAs the open workbook is the new copy, and Close closes all open workbooks.
            ' The copy is then reopened by its new path to reach its "BOM" sheet.
            xl.Workbooks.Close()                                     'Close Original-template file ( see above )
            oOutputWs = xl.Workbooks.Open(strPartList).Worksheets("BOM")

            ' Excel is shown before the rows are written, so the user sees the sheet fill; the
            ' workbook is left open when the method ends.
            xl.Visible = True
            ' Cells C4 and C5 take property ids 7 and 29 of the same property set of the active
            ' edit document.
            oOutputWs.Cells(4, 3) = IV.ActiveEditDocument.PropertySets.Item("{32853F0F-3444-11D1-9E93-0060B03C1CA6}").ItemByPropId(7).Value
            oOutputWs.Cells(5, 3) = IV.ActiveEditDocument.PropertySets.Item("{32853F0F-3444-11D1-9E93-0060B03C1CA6}").ItemByPropId(29).Value
            strThumbnail = Nothing

            ' Part rows start at sheet row 8, below the header block.
            CurrentRow = 8
            For i = 0 To DataGridView1.RowCount - 1
                ' Skips grid rows whose column 1 value equals False; all other rows go on to the
                ' name match.
                If Not DataGridView1.Rows(i).Cells(1).Value = False Then
                    ' Every entry of AllPartsList whose file name without extension equals grid
                    ' column 0 adds its own sheet row, so two files with the same base name give
                    ' two rows.
                    For Each pn As Object In AllPartsList
                        If Path.GetFileNameWithoutExtension(pn) = DataGridView1.Rows(i).Cells(0).Value Then
                            ' Hidden grid rows are not exported even when selected.
                            If DataGridView1.Rows(i).Visible = True Then
                                appDoc = IV.Documents.ItemByName(pn)
                                ' The part document is looked up by its full path from
                                ' AllPartsList. Its thumbnail property may be Nothing, in which
                                ' case no picture is placed.
                                Dim pictureDisp As Inventor.IPictureDisp = (appDoc.PropertySets.Item("{F29F85E0-4FF9-1068-AB91-08002B27B3D9}").ItemByPropId(PropertiesForSummaryInformationEnum.kThumbnailSummaryInformation).Value)
                                ' Each row reuses this one temporary file; overwriting it is
                                ' harmless because each picture is embedded, not linked.
                                strThumbnail = My.Computer.FileSystem.SpecialDirectories.Temp & "\IV_TempThumb.bmp"
                                ' Item number counts from 1: sheet row 8 gives 1, row 9 gives 2.
                                oOutputWs.Cells(CurrentRow, 1) = CurrentRow - 7
                                oOutputWs.Cells(CurrentRow, 2) = DataGridView1.Rows(i).Cells(4).Value
                                oOutputWs.Cells(CurrentRow, 3) = appDoc.PropertySets.Item("{32853F0F-3444-11D1-9E93-0060B03C1CA6}").Item("Part Number").Value
                                oOutputWs.Cells(CurrentRow, 4) = DataGridView1.Rows(i).Cells(6).Value
                                Dim pl As String                                        'String for thickness & length of a part.
                                pl = DataGridView1.Rows(i).Cells(7).Value               'Possibility to store length and width of a plate.
                                Try
                                    ' Grid column 7 is split on a lowercase "x". "3 x 1200" gives
                                    ' "3 mm" in column 5 and "1200" in column 6. A value with no
                                    ' "x", such as "3X1200", gives a single element, so reading
                                    ' a(1) throws.
                                    Dim a() As String = pl.Split("x")                   'Array to store the width and height of a place on deviding sides
                                    oOutputWs.Cells(CurrentRow, 5) = a(0).Trim & " mm"
                                    oOutputWs.Cells(CurrentRow, 6) = a(1).Trim
                                Catch ex As Exception
                                    ' Both size cells get "-" when the split does not yield two
                                    ' parts or the value cannot be split.
                                    oOutputWs.Cells(CurrentRow, 5) = "-"
                                    oOutputWs.Cells(CurrentRow, 6) = "-"
                                End Try
                                oOutputWs.Cells(CurrentRow, 7) = DataGridView1.Rows(i).Cells(5).Value 'Bending possibility Y/N
                                Try
                                    ' A part without this custom property makes Item throw; the
                                    ' cell is then left empty instead of stopping the export.
                                    oOutputWs.Cells(CurrentRow, 8) = appDoc.PropertySets.Item("{D5CDD505-2E9C-101B-9397-08002B2CF9AE}").Item("Primairy Finishing").Value
                                Catch ex As Exception
                                    oOutputWs.Cells(CurrentRow, 8) = ""
                                End Try
                                Try
                                    oOutputWs.Cells(CurrentRow, 9) = appDoc.PropertySets.Item("{D5CDD505-2E9C-101B-9397-08002B2CF9AE}").Item("Secundairy Finishing").Value
                                Catch ex As Exception
                                    oOutputWs.Cells(CurrentRow, 9) = ""
                                End Try
                                ' A row height of 98 points leaves room for the 92-point picture
                                ' placed 2 points below the row top.
                                oOutputWs.Rows(CurrentRow).RowHeight = 98

                                If pictureDisp IsNot Nothing Then
                                    Try
                                        ' Saving or inserting the thumbnail is allowed to fail
                                        ' silently; the row keeps its text without a picture.
                                        OleSavePictureFile(pictureDisp, strThumbnail)
                                        ' AddPicture gets LinkToFile False and SaveWithDocument
                                        ' True, so the bitmap is copied into the workbook. It is
                                        ' offset 8 points right and 2 down inside the cell in
                                        ' column 10, and sized 92 by 92.
                                        oOutputWs.Shapes.AddPicture(strThumbnail, False, True, oOutputWs.Cells(CurrentRow, 10).Left + 8, oOutputWs.Cells(CurrentRow, 10).Top + 2, 92, 92)
                                    Catch ex As Exception
                                    End Try
                                End If
                                ' Advances only after a row is written, so skipped or unmatched
                                ' grid rows leave no gaps.
                                CurrentRow = CurrentRow + 1
                            End If
                        End If
                    Next
                End If
            Next
        End If
    End Sub

    ''' <summary>
    ''' Fills the component layout. It uses the same template handling and row loop as the plate
    ''' method, but with different columns and the picture in column 8.
    ''' </summary>
    Public Sub ExcelOnderdelenEvremex(ByVal strTemplatePL As String, ByVal strPartList As String)

        ' Runs only when oTableLayout is not 0; the plate layout is handled by
        ' ExcelSheetMetalEvremex.
        If oTableLayout = 0 Then                                          'only for components
            MessageBox.Show("Deze Excel-template ondersteunt geen snijdelen", strAppName, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Exit Sub
        End If

        Dim xl As Object
        Dim strThumbnail As String
        Dim oOutputWs As Object
        Dim CurrentRow As Integer
        Dim oOpenWb As Object
        Dim appDoc As Inventor.Document

        ' Check bestemmingsfolder
        If CheckIfFolderExist(Path.GetDirectoryName(strPartList)) Then
            xl = CreateObject("Excel.Application")
            ' Open Order
            oOpenWb = xl.Workbooks.Open(strTemplatePL)
            Try
                ' Save Template as Order
                oOpenWb.SaveAs(strPartList)
            Catch ex As Exception
                xl.Workbooks.Close                                       'Close Temmplate-file
                xl.Quit()
                MessageBox.Show("Unable to copy Excel template")
                Exit Sub
            End Try

            xl.Workbooks.Close()                                     'Close Original-template file ( see above )
            oOutputWs = xl.Workbooks.Open(strPartList).Worksheets("BOM")

            xl.Visible = True
            oOutputWs.Cells(4, 3) = IV.ActiveEditDocument.PropertySets.Item("{32853F0F-3444-11D1-9E93-0060B03C1CA6}").ItemByPropId(7).Value
            oOutputWs.Cells(5, 3) = IV.ActiveEditDocument.PropertySets.Item("{32853F0F-3444-11D1-9E93-0060B03C1CA6}").ItemByPropId(29).Value
            ' Column 5 is widened to 19 characters for the value taken from grid column 6.
            oOutputWs.Columns(5).ColumnWidth = 19
            strThumbnail = Nothing

            CurrentRow = 8
            For i = 0 To DataGridView1.RowCount - 1
                If Not DataGridView1.Rows(i).Cells(1).Value = False Then
                    For Each pn As Object In AllPartsList
                        If Path.GetFileNameWithoutExtension(pn) = DataGridView1.Rows(i).Cells(0).Value Then
                            If DataGridView1.Rows(i).Visible = True Then
                                appDoc = IV.Documents.ItemByName(pn)
                                Dim pictureDisp As Inventor.IPictureDisp = (appDoc.PropertySets.Item("{F29F85E0-4FF9-1068-AB91-08002B27B3D9}").ItemByPropId(PropertiesForSummaryInformationEnum.kThumbnailSummaryInformation).Value)
                                strThumbnail = My.Computer.FileSystem.SpecialDirectories.Temp & "\IV_TempThumb.bmp"
                                oOutputWs.Cells(CurrentRow, 1) = CurrentRow - 7
                                ' Column 2 comes from grid column 5 here, not column 4 as in the
                                ' plate layout.
                                oOutputWs.Cells(CurrentRow, 2) = DataGridView1.Rows(i).Cells(5).Value
                                ' Columns 3 and 4 come from property ids 5 and 29 of the part
                                ' document itself, not from the grid.
                                oOutputWs.Cells(CurrentRow, 3) = appDoc.PropertySets.Item("{32853F0F-3444-11D1-9E93-0060B03C1CA6}").ItemByPropId(5).Value
                                oOutputWs.Cells(CurrentRow, 4) = appDoc.PropertySets.Item("{32853F0F-3444-11D1-9E93-0060B03C1CA6}").ItemByPropId(29).Value
                                oOutputWs.Cells(CurrentRow, 5) = DataGridView1.Rows(i).Cells(6).Value
                                Try
                                    ' The finishing properties move to columns 6 and 7 in this
                                    ' layout. A missing property again leaves the cell empty.
                                    oOutputWs.Cells(CurrentRow, 6) = appDoc.PropertySets.Item("{D5CDD505-2E9C-101B-9397-08002B2CF9AE}").Item("Primairy Finishing").Value
                                Catch ex As Exception
                                    oOutputWs.Cells(CurrentRow, 6) = ""
                                End Try
                                Try
                                    oOutputWs.Cells(CurrentRow, 7) = appDoc.PropertySets.Item("{D5CDD505-2E9C-101B-9397-08002B2CF9AE}").Item("Secundairy Finishing").Value
                                Catch ex As Exception
                                    oOutputWs.Cells(CurrentRow, 7) = ""
                                End Try
                                oOutputWs.Rows(CurrentRow).RowHeight = 98
                                If pictureDisp IsNot Nothing Then
                                    Try
                                        OleSavePictureFile(pictureDisp, strThumbnail)
                                        ' The picture is anchored to column 8, the last column of
                                        ' this layout, with the same offsets and size as the plate
                                        ' version.
                                        oOutputWs.Shapes.AddPicture(strThumbnail, False, True, oOutputWs.Cells(CurrentRow, 8).Left + 8, oOutputWs.Cells(CurrentRow, 8).Top + 2, 92, 92)
                                    Catch ex As Exception
                                    End Try
                                End If
                                CurrentRow = CurrentRow + 1
                            End If
                        End If
                    Next
                End If
            Next
        End If

    End Sub

End Class
