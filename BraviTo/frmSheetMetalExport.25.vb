' Fills Excel bill-of-materials workbooks from the parts listed in the form's grid, with one
' method for each template layout. Each method copies a template to the target path by opening it
' and saving it under the new name, then closes it, reopens the copy and writes into its worksheet
' named BOM. Column 3 of rows 1 to 4 holds header values read from property sets of the active
' edit document, and part rows start at row 7. For every grid row, AllPartsList is searched for
' paths whose base name matches grid column 0, and each matching visible row is looked up by name
' among the loaded documents to read its properties.
Imports Inventor
Imports System.IO
Imports iTextSharp.text
Imports iTextSharp.text.pdf
Imports System.Data.OleDb

Partial Public Class frmSheetMetalExport
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Unlike the two sheet-metal exports, this layout does not filter rows on grid column 1 and
    ''' does not number items: sheet column 1 takes grid column 4. If CheckIfFolderExist does not
    ''' confirm the folder of strPartList, nothing is written.
    ''' </summary>
    Sub ExcelSpuitgieten(ByVal strTemplatePL As String, ByVal strPartList As String)
        If CheckIfFolderExist(System.IO.Path.GetDirectoryName(strPartList)) Then
            Dim ExcelApp As Object = CreateObject("Excel.Application")
            ' Saving the opened template under strPartList creates the copy. Closing all workbooks
            ' and then reopening the copy makes every later write land in the copy, so the
            ' template itself is not edited.
            ExcelApp.Workbooks.Open(strTemplatePL).SaveAs(strPartList)

            ExcelApp.Workbooks.close

            Dim ExcelSheet As Object = ExcelApp.Workbooks.open(strPartList).Worksheets("BOM")

            ' Excel is made visible before the rows are filled and is not quit in this method, so
            ' the user is left with the open workbook.
            ExcelApp.visible = True

            ' A missing Customer property is ignored, and cell C1 keeps whatever the template had.
            ' Project and Title below are not wrapped in a Try, so if either is missing the method
            ' raises with Excel already open.
            Try
                Dim oCustomer As PropertySet = CType(IV.ActiveEditDocument, Inventor.Document).PropertySets.Item("{D5CDD505-2E9C-101B-9397-08002B2CF9AE}")
                ExcelSheet.Cells(1, 3) = oCustomer.Item("Customer").Value
            Catch ex As Exception

            End Try

            Dim oProject As PropertySet = CType(IV.ActiveEditDocument, Inventor.Document).PropertySets.Item("{32853F0F-3444-11D1-9E93-0060B03C1CA6}")
            ExcelSheet.Cells(2, 3) = oProject.Item("Project").Value

            Dim oTitle As PropertySet = CType(IV.ActiveEditDocument, Inventor.Document).PropertySets.Item("{F29F85E0-4FF9-1068-AB91-08002B27B3D9}")
            ExcelSheet.Cells(3, 3) = oTitle.Item("Title").Value
            ' Row 4 takes the current text of tsCB0.
            ExcelSheet.Cells(4, 3) = tsCB0.Text


            ' iRow advances only when a row is written, so skipped grid rows leave no gaps in the
            ' sheet.
            Dim iRow As Integer = 7
            For i = 0 To DataGridView1.RowCount - 1
                ' Matching uses the file name without folder or extension, so C:\Parts\Bracket.ipt
                ' matches a grid value of Bracket. If AllPartsList holds two paths with the same
                ' base name, that grid row is written twice.
                For Each PartName As Object In AllPartsList
                    If System.IO.Path.GetFileNameWithoutExtension(PartName) = DataGridView1.Rows(i).Cells(0).Value Then
                        ' Rows hidden in the grid are left out of the export.
                        If DataGridView1.Rows(i).Visible Then
                            Dim oPart As Inventor.Document
                            ' The full path from AllPartsList is used to find the document among
                            ' those already loaded.
                            oPart = IV.Documents.ItemByName(PartName)

                            ExcelSheet.Cells(iRow, 1) = DataGridView1.Rows(i).Cells(4).Value
                            ExcelSheet.Cells(iRow, 2) = oPart.PropertySets.Item("{32853F0F-3444-11D1-9E93-0060B03C1CA6}").Item("Part Number").Value
                            ExcelSheet.Cells(iRow, 3) = DataGridView1.Rows(i).Cells(3).Value
                            ExcelSheet.Cells(iRow, 4) = DataGridView1.Rows(i).Cells(2).Value
                            ExcelSheet.Cells(iRow, 5) = DataGridView1.Rows(i).Cells(5).Value
                            ExcelSheet.Cells(iRow, 6) = DataGridView1.Rows(i).Cells(6).Value
                            ' When Finishing is missing, the cell is set to an empty string
                            ' instead of keeping the template's content.
                            Try
                                ExcelSheet.Cells(iRow, 7) = oPart.PropertySets.Item("{D5CDD505-2E9C-101B-9397-08002B2CF9AE}").Item("Finishing").Value
                            Catch ex As Exception
                                ExcelSheet.Cells(iRow, 7) = ""
                            End Try
                            Dim oMassProp As Inventor.MassProperties
                            ' ComponentDefinition is reached through late binding on the object,
                            ' because Inventor.Document does not expose it.
                            oMassProp = CObj(oPart).ComponentDefinition.MassProperties
                            ' Inventor gives mass in kilograms, so multiplying by 1000 and
                            ' rounding to one decimal gives grams. For example, 0.01234 kg becomes
                            ' 12.34, rounds to 12.3 and is written as "12.3  gr.".
                            ExcelSheet.Cells(iRow, 8) = Math.Round(oMassProp.Mass * 1000, 1) & "  gr."

                            Try
                                ' The Food safe value is used directly as the If condition, so it
                                ' must convert to Boolean. A missing or non-convertible value
                                ' leaves the cell empty.
                                If oPart.PropertySets.Item("{D5CDD505-2E9C-101B-9397-08002B2CF9AE}").Item("Food safe").Value Then
                                    ExcelSheet.Cells(iRow, 9) = "Yes"
                                Else
                                    ExcelSheet.Cells(iRow, 9) = "No"
                                End If
                            Catch ex As Exception
                                ExcelSheet.Cells(iRow, 9) = ""
                            End Try
                            iRow += 1
                        End If
                    End If
                Next PartName
            Next i
        End If
    End Sub
    ''' <summary>
    ''' The sheet-metal layout writes a running item number and handles a failed template copy.
    ''' </summary>
    Sub ExcelSheetMetal(ByVal strTemplatePL As String, ByVal strPartList As String)
        If CheckIfFolderExist(System.IO.Path.GetDirectoryName(strPartList)) Then

            Dim ExcelApp As Object = CreateObject("Excel.Application")
            Dim ExcelBook As Object = ExcelApp.Workbooks.Open(strTemplatePL)
            ' If the copy cannot be saved, Excel's workbooks are closed, Excel is quit and the
            ' user is told, so no hidden Excel instance is left behind.
            Try
                ExcelBook.saveas(strPartList)
            Catch ex As Exception
                ExcelApp.Workbooks.close
                ExcelApp.Quit()
                MessageBox.Show("Unable to copy Excel template")
                Exit Sub
            End Try

            ExcelApp.Workbooks.close

            Dim ExcelSheet As Object = ExcelApp.Workbooks.open(strPartList).Worksheets("BOM")

            ExcelApp.visible = True

            Try
                Dim oCustomer As PropertySet = CType(IV.ActiveEditDocument, Inventor.Document).PropertySets.Item("{D5CDD505-2E9C-101B-9397-08002B2CF9AE}")
                ExcelSheet.Cells(1, 3) = oCustomer.Item("Customer").Value
            Catch ex As Exception

            End Try

            Dim oProject As PropertySet = CType(IV.ActiveEditDocument, Inventor.Document).PropertySets.Item("{32853F0F-3444-11D1-9E93-0060B03C1CA6}")
            ExcelSheet.Cells(2, 3) = oProject.Item("Project").Value

            Dim oTitle As PropertySet = CType(IV.ActiveEditDocument, Inventor.Document).PropertySets.Item("{F29F85E0-4FF9-1068-AB91-08002B27B3D9}")
            ExcelSheet.Cells(3, 3) = oTitle.Item("Title").Value
            ExcelSheet.Cells(4, 3) = tsCB0.Text

            Dim iRow As Integer = 7
            For i = 0 To DataGridView1.RowCount - 1
                ' Rows whose grid column 1 value equals False are skipped before any part lookup.
                If Not DataGridView1.Rows(i).Cells(1).Value = False Then
                    For Each PartName As Object In AllPartsList
                        If System.IO.Path.GetFileNameWithoutExtension(PartName) = DataGridView1.Rows(i).Cells(0).Value Then
                            If DataGridView1.Rows(i).Visible Then
                                Dim oPart As Inventor.Document
                                oPart = IV.Documents.ItemByName(PartName)

                                ' The item number comes from the sheet row: row 7 gives 1, row 8
                                ' gives 2, and so on. This keeps numbers consecutive even when
                                ' grid rows are skipped.
                                ExcelSheet.Cells(iRow, 1) = iRow - 6
                                ExcelSheet.Cells(iRow, 2) = oPart.PropertySets.Item("{32853F0F-3444-11D1-9E93-0060B03C1CA6}").Item("Part Number").Value
                                ExcelSheet.Cells(iRow, 3) = DataGridView1.Rows(i).Cells(2).Value
                                ExcelSheet.Cells(iRow, 4) = oPart.PropertySets.Item("{32853F0F-3444-11D1-9E93-0060B03C1CA6}").Item("Description").Value
                                ' Grid columns 4, 6, 7 and 5 fill sheet columns 5, 6, 8 and 9. The
                                ' Zenvelin layout below maps the same grid columns in a different
                                ' order, so a change to the grid columns has to be checked in
                                ' every method.
                                ExcelSheet.Cells(iRow, 5) = DataGridView1.Rows(i).Cells(4).Value
                                ExcelSheet.Cells(iRow, 6) = DataGridView1.Rows(i).Cells(6).Value
                                Try
                                    ExcelSheet.Cells(iRow, 7) = oPart.PropertySets.Item("{D5CDD505-2E9C-101B-9397-08002B2CF9AE}").Item("Finishing").Value
                                Catch ex As Exception
                                    ExcelSheet.Cells(iRow, 7) = ""
                                End Try
                                ExcelSheet.Cells(iRow, 8) = DataGridView1.Rows(i).Cells(7).Value
                                ExcelSheet.Cells(iRow, 9) = DataGridView1.Rows(i).Cells(5).Value
                                iRow += 1
                            End If
                        End If
                    Next PartName
                End If
            Next i
        End If
    End Sub
    Sub ExcelSheetMetalZenvelin(ByVal strTemplatePL As String, ByVal strPartList As String)
        ' This template runs only when oTableLayout is 0. Otherwise a German warning says the
        ' template supports only sheet-metal parts and asks the user to change the filter or pick
        ' another template, and no file is created.
        If Not oTableLayout = 0 Then
            MessageBox.Show("Diese Template unterstützt nur Blech Teile" & vbCrLf & "Bitte ändern Sie den Filter oder wählen Sie eine andere Template.", strAppName,
                MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Exit Sub
        End If
        If CheckIfFolderExist(System.IO.Path.GetDirectoryName(strPartList)) Then
            Dim ExcelApp As Object = CreateObject("Excel.Application")
            ExcelApp.Workbooks.Open(strTemplatePL).SaveAs(strPartList)

            ExcelApp.Workbooks.close

            Dim ExcelSheet As Object = ExcelApp.Workbooks.open(strPartList).Worksheets("BOM")

            ExcelApp.visible = True

            ' This header holds Part Number, ERP_Nummer, Category and Comments from the active
            ' edit document. Only ERP_Nummer is guarded against being missing.
            Dim oPartNumber As PropertySet = CType(IV.ActiveEditDocument, Inventor.Document).PropertySets.Item("{32853F0F-3444-11D1-9E93-0060B03C1CA6}")
            ExcelSheet.Cells(1, 3) = oPartNumber.Item("Part Number").Value

            Try
                Dim oERP As PropertySet = CType(IV.ActiveEditDocument, Inventor.Document).PropertySets.Item("{D5CDD505-2E9C-101B-9397-08002B2CF9AE}")
                ExcelSheet.Cells(2, 3) = oERP.Item("ERP_Nummer").Value
            Catch ex As Exception

            End Try

            ' Category is read from a different property set than the one holding ERP_Nummer. Each
            ' part's Category is read from that same set for sheet column 8.
            Dim oCategory As PropertySet = CType(IV.ActiveEditDocument, Inventor.Document).PropertySets.Item("{D5CDD502-2E9C-101B-9397-08002B2CF9AE}")
            ExcelSheet.Cells(3, 3) = oCategory.Item("Category").Value

            Dim oComments As PropertySet = CType(IV.ActiveEditDocument, Inventor.Document).PropertySets.Item("{F29F85E0-4FF9-1068-AB91-08002B27B3D9}")
            ExcelSheet.Cells(4, 3) = oComments.Item("Comments").Value
            Dim iRow As Integer = 7
            ' Rows are selected as in ExcelSheetMetal: grid column 1 not False, base name matching
            ' column 0, and the row visible.
            For i = 0 To DataGridView1.RowCount - 1
                If Not DataGridView1.Rows(i).Cells(1).Value = False Then
                    For Each PartName As Object In AllPartsList
                        If System.IO.Path.GetFileNameWithoutExtension(PartName) = DataGridView1.Rows(i).Cells(0).Value Then
                            If DataGridView1.Rows(i).Visible Then
                                Dim oPart As Inventor.Document
                                oPart = IV.Documents.ItemByName(PartName)

                                ExcelSheet.Cells(iRow, 1) = iRow - 6
                                ExcelSheet.Cells(iRow, 2) = oPart.PropertySets.Item("{32853F0F-3444-11D1-9E93-0060B03C1CA6}").Item("Part Number").Value
                                ExcelSheet.Cells(iRow, 3) = DataGridView1.Rows(i).Cells(2).Value
                                ExcelSheet.Cells(iRow, 4) = oPart.PropertySets.Item("{32853F0F-3444-11D1-9E93-0060B03C1CA6}").Item("Description").Value
                                ExcelSheet.Cells(iRow, 5) = DataGridView1.Rows(i).Cells(6).Value
                                ExcelSheet.Cells(iRow, 6) = DataGridView1.Rows(i).Cells(5).Value
                                ExcelSheet.Cells(iRow, 7) = DataGridView1.Rows(i).Cells(7).Value
                                ' This read is not guarded, so a part without Category raises out
                                ' of the loop, leaving the rows written so far in the open sheet.
                                ExcelSheet.Cells(iRow, 8) = oPart.PropertySets.Item("{D5CDD502-2E9C-101B-9397-08002B2CF9AE}").Item("Category").Value
                                ExcelSheet.Cells(iRow, 9) = DataGridView1.Rows(i).Cells(4).Value
                                iRow += 1
                            End If
                        End If
                    Next PartName
                End If
            Next i
        End If
    End Sub
End Class
