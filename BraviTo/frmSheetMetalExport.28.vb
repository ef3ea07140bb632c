' Fills the "BOM" worksheet of a copy of an Excel template with one row per part marked for
' cutting in the grid, using Inventor document properties and a thumbnail per part. The template
' is saved under the part-list path, closed and reopened, so all edits go to the copy. Header
' cells get two properties of the active edit document. Part rows start at sheet row 8, and a part
' is listed only when its grid row is checked and visible and its name matches an entry in
' AllPartsList.
Imports System.Data.SqlClient
Imports System.IO.Directory
Imports Inventor
Imports MatPropDXF

Partial Public Class frmSheetMetalExport
    Inherits System.Windows.Forms.Form

    Public Sub ExcelSheetMetalISM(strTemplatePL As String, strPartList As String)
        ' Only a table layout of 0 is filled here; any other layout stops with a warning before
        ' Excel is started.
        If oTableLayout <> 0 Then
            MessageBox.Show("Deze Excel-template ondersteunt alleen snijdelen", strAppName, MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Exit Sub
        End If

        Dim oBOM As Object
        Dim objExcel As Object
        Dim objWorkBook As Object
        ' If the folder check fails, the method does nothing and shows no message.
        If CheckIfFolderExist(IO.Path.GetDirectoryName(strPartList)) = True Then
            objExcel = CreateObject("Excel.Application")
            objWorkBook = objExcel.Workbooks.Open(strTemplatePL)
            Try
                objWorkBook.SaveAs(strPartList)
            Catch ex As Exception
                ' When SaveAs fails, the workbooks are closed and Excel quits, so no instance is
                ' left running.
                objExcel.Workbooks.Close
                objExcel.Quit
                MessageBox.Show("Unable to copy Excel template")
                Exit Sub
            End Try
            objExcel.Workbooks.Close
            objWorkBook = objExcel.Workbooks.Open(strPartList)
            oBOM = objWorkBook.Worksheets("BOM")

            objExcel.Visible = True

            ' Both header values come from the same property set that is later read for each
            ' part's Part Number.
            oBOM.Cells(4, 3) = CType(IV.ActiveEditDocument, Document).PropertySets.Item("{32853F0F-3444-11D1-9E93-0060B03C1CA6}").ItemByPropId(7).Value
            oBOM.Cells(5, 3) = CType(IV.ActiveEditDocument, Document).PropertySets.Item("{32853F0F-3444-11D1-9E93-0060B03C1CA6}").ItemByPropId(29).Value


            Dim strThumbnail As String = Nothing
            ' Sheet row counter: column 1 gets the counter minus 7, so row 8 is numbered 1, row 9
            ' is numbered 2, and so on.
            Dim oTableRowCount As Integer = 8
            For seq = 0 To DataGridView1.RowCount - 1
                If Not DataGridView1.Rows(seq).Cells(1).Value = False Then '#snijden
                    ' A grid row is written once for each matching entry in AllPartsList, so
                    ' duplicate entries produce duplicate rows.
                    For Each strItem In AllPartsList
                        If IO.Path.GetFileNameWithoutExtension(strItem) = DataGridView1.Rows(seq).Cells(0).Value Then
                            If DataGridView1.Rows(seq).Visible = True Then
                                Dim oPartDoc As Document = IV.Documents.ItemByName(strItem)

                                Dim oPic As Inventor.IPictureDisp
                                oPic = oPartDoc.PropertySets.Item("{F29F85E0-4FF9-1068-AB91-08002B27B3D9}").ItemByPropId(PropertiesForSummaryInformationEnum.kThumbnailSummaryInformation).Value
                                ' Every part writes its picture to the same temp file, which is
                                ' overwritten before each insert.
                                strThumbnail = My.Computer.FileSystem.SpecialDirectories.Temp & "\IV_TempThumb.bmp"

                                'vulling tabel opstellen
                                oBOM.Cells(oTableRowCount, 1) = oTableRowCount - 7
                                oBOM.Cells(oTableRowCount, 2) = DataGridView1.Rows(seq).Cells(4).Value  '#
                                oBOM.Cells(oTableRowCount, 3) = oPartDoc.PropertySets.Item("{32853F0F-3444-11D1-9E93-0060B03C1CA6}").Item("Part Number").Value   '#tekeningnummer
                                oBOM.Cells(oTableRowCount, 4) = DataGridView1.Rows(seq).Cells(6).Value  '#materiaal
                                Dim arrMaterSpecs As String = DataGridView1.Rows(seq).Cells(7).Value
                                Try
                                    ' For "3 x 1500", column 5 gets "3 mm" and column 6 gets
                                    ' "1500". Text with no "x" makes index 1 fail, and empty specs
                                    ' also fail; both cases write "-" to both cells.
                                    Dim arrMater1() As String = arrMaterSpecs.Split("x")
                                    oBOM.Cells(oTableRowCount, 5) = arrMater1(0).Trim & " mm" '#dikte
                                    oBOM.Cells(oTableRowCount, 6) = arrMater1(1).Trim '#lengte x breedte
                                Catch ex As Exception
                                    oBOM.Cells(oTableRowCount, 5) = "-" '#dikte
                                    oBOM.Cells(oTableRowCount, 6) = "-" '#lengte x breedte
                                End Try
                                oBOM.Cells(oTableRowCount, 7) = DataGridView1.Rows(seq).Cells(5).Value  'Qty

                                ' The row height of 98 leaves room for the 92 by 92 picture, which
                                ' is placed 2 below the top of the cell.
                                oBOM.Rows(oTableRowCount).RowHeight = 98

                                If oPic IsNot Nothing Then
                                    Try
                                        OleSavePictureFile(oPic, strThumbnail)
                                        ' Any failure while saving or inserting the picture is
                                        ' ignored, and the row stays without a picture.
                                        oBOM.Shapes.AddPicture(strThumbnail, False, True, oBOM.Cells(oTableRowCount, 8).Left + 8, oBOM.Cells(oTableRowCount, 8).Top + 2, 92, 92)
                                    Catch ex As Exception
                                    End Try
                                End If

                                ' The appearance name is written only for part documents; other
                                ' document types leave column 9 empty.
                                If oPartDoc.DocumentType = Inventor.DocumentTypeEnum.kPartDocumentObject Then
                                    With CType(oPartDoc, PartDocument)
                                        oBOM.Cells(oTableRowCount, 9) = .ActiveAppearance.DisplayName
                                    End With
                                End If
                                Try
                                    ' If the part has no BW_Graveren custom property, the lookup
                                    ' throws and column 10 is set to empty.
                                    oBOM.Cells(oTableRowCount, 10) = oPartDoc.PropertySets.Item("{D5CDD505-2E9C-101B-9397-08002B2CF9AE}").Item("BW_Graveren").Value
                                Catch ex As Exception
                                    oBOM.Cells(oTableRowCount, 10) = ""
                                End Try

                                ' The counter advances only when a row has been written, so
                                ' skipped grid rows leave no gaps.
                                oTableRowCount = oTableRowCount + 1
                            End If
                        End If
                    Next
                End If
            Next

        End If
    End Sub

End Class
