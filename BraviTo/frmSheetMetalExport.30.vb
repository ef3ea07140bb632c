' Fills a bill-of-materials worksheet in Excel from the parts checked in DataGridView1, using one
' of two template layouts picked by oTableLayout. The first method runs only when it is 0, and the
' second only when it is not. Both copy the template to the target path with SaveAs, reopen the
' copy, and write two header cells from the active edit document. They then write one row per
' matching part, starting at row 7, mixing grid values, part document properties and an embedded
' thumbnail. Excel is driven late-bound through CreateObject and is left open and visible at the
' end.
Imports System.IO
Imports System.Runtime.Serialization.Formatters.Binary
Imports System.Runtime.InteropServices
Imports Inventor
Imports System.Security.Permissions
Imports MatPropDXF

Partial Public Class frmSheetMetalExport
    Inherits System.Windows.Forms.Form

    Public Sub ExcelSheetMetalZalratra(ByVal strTemplatePL As String, ByVal strPartList As String)
        Dim oExcelApp As Object
        Dim oWb As Object
        Dim oBomSheet As Object
        Dim strTemp As String
        Dim intRow As Integer
        Dim PartDoc As Inventor.Document
        ' Layout guard: a nonzero oTableLayout is refused with a warning, and nothing is written.
        If oTableLayout <> 0 Then
            MessageBox.Show("Deze Excel-template ondersteunt alleen snijdelen", strAppName, MessageBoxButtons.OK, MessageBoxIcon.Warning)
        Else
            ' When the folder check returns False, the method ends without any message or output.
            If (CheckIfFolderExist(System.IO.Path.GetDirectoryName(strPartList))) Then

                'Copy template to folder
                oExcelApp = CreateObject("Excel.Application")
                ' The template is saved under the new name so that later edits land in the copy
                ' and not in the template. If SaveAs fails, Excel is quit and the method stops.
                oWb = oExcelApp.Workbooks.Open(strTemplatePL)
                Try
                    oWb.SaveAs(strPartList)
                Catch ex As Exception
                    oExcelApp.Workbooks.Close()
                    oExcelApp.Quit()
                    MessageBox.Show("Unable to copy Excel template")
                    Exit Sub
                End Try
                ' All workbooks are closed and the copy is reopened from strPartList, so the "BOM"
                ' sheet written below belongs to the saved file.
                oExcelApp.Workbooks.Close()

                'Open copied template
                oBomSheet = oExcelApp.Workbooks.Open(strPartList).Worksheets("BOM")

                ' Excel is made visible before filling. Nothing below saves the workbook, so the
                ' filled copy stays open in the Excel window.
                oExcelApp.Visible = True
                ' Header cells C3 and C4 take properties 7 and 29 from the active edit document's
                ' property set with this GUID.
                oBomSheet.Cells(3, 3) = IV.ActiveEditDocument.PropertySets.Item("{32853F0F-3444-11D1-9E93-0060B03C1CA6}").ItemByPropId(7).Value
                oBomSheet.Cells(4, 3) = IV.ActiveEditDocument.PropertySets.Item("{32853F0F-3444-11D1-9E93-0060B03C1CA6}").ItemByPropId(29).Value

                strTemp = Nothing
                ' Data rows start at row 7, and the position number is intRow - 7, so the first
                ' written part gets 0 and the second gets 1.
                intRow = 7 'Beginrij aanduiding

                ' A grid row is used when its column 1 value is not False and the row is visible.
                ' For such a row, each AllPartsList entry whose file name without extension equals
                ' column 0 adds its own sheet row, so two entries sharing a base name give two
                ' rows.
                For K As Integer = 0 To (DataGridView1.RowCount - 1)
                    If Not DataGridView1.Rows(K).Cells(1).Value = False Then
                        For Each strName As Object In AllPartsList
                            If (System.IO.Path.GetFileNameWithoutExtension(strName) = DataGridView1.Rows(K).Cells(0).Value) AndAlso DataGridView1.Rows(K).Visible = True Then
                                PartDoc = IV.Documents.ItemByName(strName)
                                Dim oPictureDisp As Inventor.IPictureDisp = PartDoc.PropertySets.Item("{F29F85E0-4FF9-1068-AB91-08002B27B3D9}").ItemByPropId(PropertiesForSummaryInformationEnum.kThumbnailSummaryInformation).Value
                                ' Every thumbnail reuses this one temp path. Each picture is
                                ' embedded (LinkToFile False, SaveWithDocument True), so
                                ' overwriting the file for the next part leaves earlier pictures
                                ' unchanged.
                                strTemp = My.Computer.FileSystem.SpecialDirectories.Temp & "\IV_TempThumb.bmp"

                                oBomSheet.Cells(intRow, 1) = intRow - 7 'positienummer
                                oBomSheet.Cells(intRow, 2) = DataGridView1.Rows(K).Cells(4).Value 'aantal
                                oBomSheet.Cells(intRow, 3) = PartDoc.PropertySets.Item("{32853F0F-3444-11D1-9E93-0060B03C1CA6}").Item("Part Number").Value
                                oBomSheet.Cells(intRow, 4) = PartDoc.PropertySets.Item("{32853F0F-3444-11D1-9E93-0060B03C1CA6}").ItemByPropId(29).Value
                                oBomSheet.Cells(intRow, 5) = PartDoc.PropertySets.Item("{F29F85E0-4FF9-1068-AB91-08002B27B3D9}").ItemByPropId(9).Value
                                oBomSheet.Cells(intRow, 6) = DataGridView1.Rows(K).Cells(6).Value
                                ' The size is split on a lowercase "x": "250 x 120" becomes "250
                                ' mm" in column 7 and "120" in column 8. A value with no "x", or
                                ' Nothing, throws, and both cells become "-". With "250x120x3" the
                                ' third part is dropped.
                                Dim strSize As String = DataGridView1.Rows(K).Cells(7).Value
                                Try
                                    Dim oSplit() As String = strSize.Split("x")
                                    oBomSheet.Cells(intRow, 7) = oSplit(0).Trim & " mm"
                                    oBomSheet.Cells(intRow, 8) = oSplit(1).Trim
                                Catch ex As Exception
                                    oBomSheet.Cells(intRow, 7) = "-"
                                    oBomSheet.Cells(intRow, 8) = "-"
                                End Try
                                oBomSheet.Cells(intRow, 9) = DataGridView1.Rows(K).Cells(5).Value
                                ' A height of 98 points fits the 92-point picture placed 2 points
                                ' below the cell top.
                                oBomSheet.Rows(intRow).RowHeight = 98

                                ' Errors while saving or placing the thumbnail are swallowed, so
                                ' the part still gets its row, only without an image.
                                If Not oPictureDisp Is Nothing Then
                                    Try
                                        OleSavePictureFile(oPictureDisp, strTemp)
                                        oBomSheet.Shapes.AddPicture(strTemp, False, True, oBomSheet.Cells(intRow, 10).Left + 4, oBomSheet.Cells(intRow, 10).Top + 2, 92, 92)
                                    Catch ex As Exception
                                    End Try
                                End If

                                oBomSheet.Cells(intRow, 11) = PartDoc.PropertySets.Item("{F29F85E0-4FF9-1068-AB91-08002B27B3D9}").ItemByPropId(6).Value 'artikelnummer
                                ' intRow advances only when a row was written, so skipped grid
                                ' rows leave no gaps in the sheet.
                                intRow = intRow + 1
                            End If
                        Next
                    End If
                Next
            End If
        End If
    End Sub

    ''' <summary>
    ''' Same flow as ExcelSheetMetalZalratra, but only when oTableLayout is not 0. The quantity comes
    ''' from grid column 5, and the picture and article number move to columns 9 and 10.
    ''' </summary>
    Public Sub ExcelOnderdelenZalratra(ByVal strTemplatePL As String, ByVal strPartList As String)
        Dim oExcelApp As Object
        Dim oWb As Object
        Dim oBomSheet As Object
        Dim strTemp As String
        Dim intRow As Integer
        Dim PartDoc As Inventor.Document
        ' Reverse of the guard in the other layout: here a layout of 0 is refused.
        If oTableLayout = 0 Then
            MessageBox.Show("Deze Excel-template ondersteunt geen snijdelen", strAppName, MessageBoxButtons.OK, MessageBoxIcon.Warning)
        Else
            If (CheckIfFolderExist(System.IO.Path.GetDirectoryName(strPartList))) Then

                'Copy template to folder
                oExcelApp = CreateObject("Excel.Application")
                oWb = oExcelApp.Workbooks.Open(strTemplatePL)
                Try
                    oWb.SaveAs(strPartList)
                Catch ex As Exception
                    oExcelApp.Workbooks.Close()
                    oExcelApp.Quit()
                    MessageBox.Show("Unable to copy Excel template")
                    Exit Sub
                End Try
                oExcelApp.Workbooks.Close()

                'Open copied template
                oBomSheet = oExcelApp.Workbooks.Open(strPartList).Worksheets("BOM")

                oExcelApp.Visible = True
                oBomSheet.Cells(3, 3) = IV.ActiveEditDocument.PropertySets.Item("{32853F0F-3444-11D1-9E93-0060B03C1CA6}").ItemByPropId(7).Value
                oBomSheet.Cells(4, 3) = IV.ActiveEditDocument.PropertySets.Item("{32853F0F-3444-11D1-9E93-0060B03C1CA6}").ItemByPropId(29).Value

                strTemp = Nothing
                intRow = 7 'Beginrij aanduiding

                For K As Integer = 0 To (DataGridView1.RowCount - 1)
                    If Not DataGridView1.Rows(K).Cells(1).Value = False Then
                        For Each strName As Object In AllPartsList
                            If (System.IO.Path.GetFileNameWithoutExtension(strName) = DataGridView1.Rows(K).Cells(0).Value) AndAlso DataGridView1.Rows(K).Visible = True Then
                                PartDoc = IV.Documents.ItemByName(strName)
                                Dim oPictureDisp As Inventor.IPictureDisp = PartDoc.PropertySets.Item("{F29F85E0-4FF9-1068-AB91-08002B27B3D9}").ItemByPropId(PropertiesForSummaryInformationEnum.kThumbnailSummaryInformation).Value
                                strTemp = My.Computer.FileSystem.SpecialDirectories.Temp & "\IV_TempThumb.bmp"

                                oBomSheet.Cells(intRow, 1) = intRow - 7 'positienummer
                                oBomSheet.Cells(intRow, 2) = DataGridView1.Rows(K).Cells(5).Value 'aantal
                                oBomSheet.Cells(intRow, 3) = PartDoc.PropertySets.Item("{32853F0F-3444-11D1-9E93-0060B03C1CA6}").Item("Part Number").Value
                                oBomSheet.Cells(intRow, 4) = PartDoc.PropertySets.Item("{32853F0F-3444-11D1-9E93-0060B03C1CA6}").ItemByPropId(29).Value
                                ' This layout adds property 55 in column 5, which shifts the
                                ' property-9 value and the column-6 grid value one column to the
                                ' right.
                                oBomSheet.Cells(intRow, 5) = PartDoc.PropertySets.Item("{32853F0F-3444-11D1-9E93-0060B03C1CA6}").ItemByPropId(55).Value
                                oBomSheet.Cells(intRow, 6) = PartDoc.PropertySets.Item("{F29F85E0-4FF9-1068-AB91-08002B27B3D9}").ItemByPropId(9).Value
                                oBomSheet.Cells(intRow, 7) = DataGridView1.Rows(K).Cells(6).Value
                                Try
                                    ' Column 8 reads the custom property named "G_L" from the set
                                    ' with this GUID. Any failure to read it, such as a part
                                    ' without that property, leaves the cell empty instead of
                                    ' stopping the export.
                                    oBomSheet.Cells(intRow, 8) = PartDoc.PropertySets.Item("{D5CDD505-2E9C-101B-9397-08002B2CF9AE}").Item("G_L").Value
                                Catch ex As Exception
                                    oBomSheet.Cells(intRow, 8) = ""
                                End Try

                                oBomSheet.Rows(intRow).RowHeight = 98

                                If Not oPictureDisp Is Nothing Then
                                    Try
                                        OleSavePictureFile(oPictureDisp, strTemp)
                                        ' The picture follows the same rules as in the other
                                        ' layout but is anchored to column 9, and its errors are
                                        ' also ignored.
                                        oBomSheet.Shapes.AddPicture(strTemp, False, True, oBomSheet.Cells(intRow, 9).Left + 4, oBomSheet.Cells(intRow, 9).Top + 2, 92, 92)
                                    Catch ex As Exception
                                    End Try
                                End If

                                oBomSheet.Cells(intRow, 10) = PartDoc.PropertySets.Item("{F29F85E0-4FF9-1068-AB91-08002B27B3D9}").ItemByPropId(6).Value 'artikelnummer
                                intRow = intRow + 1
                            End If
                        Next
                    End If
                Next
            End If
        End If
    End Sub
End Class
