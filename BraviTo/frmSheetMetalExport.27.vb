' Both routines copy an Excel template to a new part-list path and reopen the copy through
' late-bound Excel automation. They then fill it from the form's DataGridView1, matching each
' checked, visible grid row to AllPartsList entries by file name and reading iProperties from the
' matching document in IV.Documents. ExcelBestellijstValbelix splits parts over two worksheets by
' a custom category property and groups them by Company. ExcelMibevia writes one numbered row per
' part. Both do nothing unless CheckIfFolderExist accepts the target folder, leave Excel visible
' when the needed sheets are found, and quit Excel when they are not.
Imports Inventor

Partial Public Class frmSheetMetalExport
    Inherits System.Windows.Forms.Form

    Public Sub ExcelBestellijstValbelix(ByVal strTemplatePL As String, ByVal strPartList As String)
        Dim oXLTPL, oXLT, owksMechBOM, owksElecBOM As Object
        Dim iRS1, iRS2 As Integer
        Dim oPartDoc As Document
        Dim strMainCat, strLastMechComp, strLastElecComp As String
        Dim strLocAdd As String
        ' When the target folder check fails, the method returns silently without creating any
        ' file.
        If CheckIfFolderExist(IO.Path.GetDirectoryName(strPartList)) = True Then
            oXLT = CreateObject("Excel.Application")
            Try
            ' The template is saved under the new name and then reopened from that path, so every
            ' later edit lands in the copy and the template file is left unchanged.
            oXLTPL = oXLT.Workbooks.Open(strTemplatePL)
            oXLTPL.SaveAs(strPartList)
            oXLT.Workbooks.Close() : oXLTPL = Nothing
            oXLTPL = oXLT.Workbooks.Open(strPartList)
            'Opening Excel Sheet
            owksMechBOM = Nothing : owksElecBOM = Nothing
            Try
                owksMechBOM = oXLTPL.Worksheets("Mechanisch")
            Catch ex As Exception
                'Mech BOM doesn't exist
                owksMechBOM = Nothing
                ' Closing the workbooks here clears oXLTPL, so the Electro lookup below also fails
                ' and both sheets end up Nothing, sending control to the Quit branch.
                oXLT.Workbooks.Close() : oXLTPL = Nothing
            End Try
            Try
                owksElecBOM = oXLTPL.Worksheets("Electro")
            Catch ex As Exception
                'Elec BOM doesn't exist
                owksElecBOM = Nothing
                oXLT.Workbooks.Close() : oXLTPL = Nothing
            End Try
            If Not owksMechBOM Is Nothing AndAlso Not owksElecBOM Is Nothing Then
                oXLT.Visible = True
                ' Cells B1 and B2 of both sheets receive the Company and Title of the active edit
                ' document, not of the individual parts.
                owksMechBOM.Cells(1, 2) = CType(IV.ActiveEditDocument, Document).PropertySets.Item("{D5CDD502-2E9C-101B-9397-08002B2CF9AE}").Item("Company").Value
                owksMechBOM.Cells(2, 2) = CType(IV.ActiveEditDocument, Document).PropertySets.Item("{F29F85E0-4FF9-1068-AB91-08002B27B3D9}").Item("Title").Value
                owksElecBOM.Cells(1, 2) = CType(IV.ActiveEditDocument, Document).PropertySets.Item("{D5CDD502-2E9C-101B-9397-08002B2CF9AE}").Item("Company").Value
                owksElecBOM.Cells(2, 2) = CType(IV.ActiveEditDocument, Document).PropertySets.Item("{F29F85E0-4FF9-1068-AB91-08002B27B3D9}").Item("Title").Value
                ' Data rows start at row 6 on each sheet; iRS1 tracks the next free row on
                ' Mechanisch and iRS2 on Electro.
                iRS1 = 6
                iRS2 = 6
                'Magic happens
                oPartDoc = Nothing
                strMainCat = Nothing
                strLastMechComp = Nothing
                strLastElecComp = Nothing
                strLocAdd = Nothing
                For rowSecondaryLoop = 0 To DataGridView1.RowCount - 1
                    ' Column 1 holds the export checkbox; rows whose value is False are skipped.
                    If Not DataGridView1.Rows(rowSecondaryLoop).Cells(1).Value = False Then
                        ' Every path in AllPartsList is compared against column 0, so duplicate
                        ' file names in the list produce duplicate spreadsheet rows.
                        For Each item In AllPartsList
                            If IO.Path.GetFileNameWithoutExtension(item) = DataGridView1.Rows(rowSecondaryLoop).Cells(0).Value AndAlso DataGridView1.Rows(rowSecondaryLoop).Visible = True Then
                                oPartDoc = IV.Documents.ItemByName(item)
                                'Checking task
                                Try
                                    ' A part without Hoofdcategorie ends up with Nothing, and
                                    ' anything other than exactly "Electro" goes to the Mechanisch
                                    ' sheet.
                                    strMainCat = CStr(oPartDoc.PropertySets.Item("{D5CDD505-2E9C-101B-9397-08002B2CF9AE}").Item("Hoofdcategorie").Value)
                                Catch ex As Exception
                                    strMainCat = Nothing
                                End Try
                                If strMainCat = "Electro" Then
                                    ' A blank separator row is added when the Company changes. For
                                    ' example, part one (Company A) is written to row 6 and a row
                                    ' is inserted at 7. Part two (Company B) inserts another row
                                    ' at 7, moves to row 8 and is written there, leaving row 7
                                    ' empty. A part with the same Company would go straight into
                                    ' row 7.
                                    If iRS2 > 6 AndAlso strLastElecComp <> oPartDoc.PropertySets.Item("{D5CDD502-2E9C-101B-9397-08002B2CF9AE}").Item("Company").Value Then
                                        strLocAdd = "A" + iRS2.ToString
                                        owksElecBOM.Range(strLocAdd).EntireRow.Insert()
                                        iRS2 += 1
                                    End If
                                    owksElecBOM.Cells(iRS2, 1) = DataGridView1.Rows(rowSecondaryLoop).Cells(0).Value
                                    owksElecBOM.Cells(iRS2, 2) = oPartDoc.PropertySets.Item("{F29F85E0-4FF9-1068-AB91-08002B27B3D9}").Item("Title").Value
                                    owksElecBOM.Cells(iRS2, 3) = DataGridView1.Rows(rowSecondaryLoop).Cells(5).Value
                                    owksElecBOM.Cells(iRS2, 4) = oPartDoc.PropertySets.Item("{D5CDD502-2E9C-101B-9397-08002B2CF9AE}").Item("Company").Value
                                    iRS2 += 1
                                    strLocAdd = "A" + iRS2.ToString
                                    ' After each write a fresh row is inserted below, so whatever
                                    ' the template holds under the list is pushed down instead of
                                    ' being overwritten.
                                    owksElecBOM.Range(strLocAdd).EntireRow.Insert()
                                    strLastElecComp = oPartDoc.PropertySets.Item("{D5CDD502-2E9C-101B-9397-08002B2CF9AE}").Item("Company").Value
                                Else
                                    ' Mechanical parts use the same Company grouping and row
                                    ' insertion as the Electro branch, but with their own counter
                                    ' and last-company value.
                                    If iRS1 > 6 AndAlso strLastMechComp <> oPartDoc.PropertySets.Item("{D5CDD502-2E9C-101B-9397-08002B2CF9AE}").Item("Company").Value Then
                                        strLocAdd = "A" + iRS1.ToString
                                        owksMechBOM.Range(strLocAdd).EntireRow.Insert()
                                        iRS1 += 1
                                    End If
                                    owksMechBOM.Cells(iRS1, 1) = DataGridView1.Rows(rowSecondaryLoop).Cells(0).Value
                                    owksMechBOM.Cells(iRS1, 2) = oPartDoc.PropertySets.Item("{F29F85E0-4FF9-1068-AB91-08002B27B3D9}").Item("Title").Value
                                    owksMechBOM.Cells(iRS1, 3) = DataGridView1.Rows(rowSecondaryLoop).Cells(5).Value
                                    owksMechBOM.Cells(iRS1, 4) = oPartDoc.PropertySets.Item("{D5CDD502-2E9C-101B-9397-08002B2CF9AE}").Item("Company").Value
                                    iRS1 += 1
                                    strLocAdd = "A" + iRS1.ToString
                                    owksMechBOM.Range(strLocAdd).EntireRow.Insert()
                                    strLastMechComp = oPartDoc.PropertySets.Item("{D5CDD502-2E9C-101B-9397-08002B2CF9AE}").Item("Company").Value
                                End If
                            End If
                        Next
                    End If
                Next
            Else
                oXLT.Quit()
            End If
            Catch exXL As Exception
                ' Turning alerts off lets Quit close the unsaved workbook without a prompt; the
                ' exception is then rethrown to the caller.
                oXLT.DisplayAlerts = False
                oXLT.Quit()
                Throw
            End Try
        End If
    End Sub
    ''' <summary>
    ''' Same template copy and row-matching pattern as above, but writing one sheet, BOM, from row
    ''' 7, with a running item number, part number, mass and grid columns. There is no surrounding
    ''' Try here, so an exception propagates with Excel still running.
    ''' </summary>
    Public Sub ExcelMibevia(ByVal strTemplatePL As String, ByVal strPartList As String)
        Dim oXLT, oXLTPL, owksBOM As Object
        Dim oDoc As Document
        Dim oPartComp As PartComponentDefinition
        Dim iRS As Integer
        Dim strLocAdd As String
        If CheckIfFolderExist(IO.Path.GetDirectoryName(strPartList)) = True Then
            oXLT = CreateObject("Excel.Application")
            oXLTPL = oXLT.Workbooks.Open(strTemplatePL)
            oXLTPL.SaveAs(strPartList)
            oXLT.Workbooks.Close() : oXLTPL = Nothing
            oXLTPL = oXLT.Workbooks.Open(strPartList)
            'Opening Excel Sheet
            owksBOM = Nothing
            Try
                ' If the BOM sheet is missing, the workbook is closed and the Else branch below
                ' quits Excel.
                owksBOM = oXLTPL.Worksheets("BOM")
            Catch ex As Exception
                'BOM doesn't exist
                owksBOM = Nothing
                oXLT.Workbooks.Close() : oXLTPL = Nothing
            End Try
            If Not owksBOM Is Nothing Then
                oXLT.Visible = True
                oDoc = Nothing
                ' The item number in column 1 is iRS - 6, so rows 7, 8, 9 are numbered 1, 2, 3.
                iRS = 7
                strLocAdd = Nothing
                For rowSecondaryLoop = 0 To DataGridView1.RowCount - 1
                    If Not DataGridView1.Rows(rowSecondaryLoop).Cells(1).Value = False Then
                        For Each item In AllPartsList
                            If IO.Path.GetFileNameWithoutExtension(item) = DataGridView1.Rows(rowSecondaryLoop).Cells(0).Value AndAlso DataGridView1.Rows(rowSecondaryLoop).Visible = True Then
                                oDoc = IV.Documents.ItemByName(item)
                                ' The cast assumes each matched document is a part; an assembly or
                                ' other document type would throw here.
                                oPartComp = CType(oDoc, PartDocument).ComponentDefinition
                                owksBOM.Cells(iRS, 1) = iRS - 6
                                owksBOM.Cells(iRS, 2) = oDoc.PropertySets.Item("{32853F0F-3444-11D1-9E93-0060B03C1CA6}").Item("Part Number").Value
                                ' The mass from MassProperties is multiplied by 2.204, so a value
                                ' of 1.5 is written as 3.306.
                                owksBOM.Cells(iRS, 3) = oPartComp.MassProperties.Mass * 2.204
                                owksBOM.Cells(iRS, 4) = oDoc.PropertySets.Item("{32853F0F-3444-11D1-9E93-0060B03C1CA6}").Item("Description").Value
                                owksBOM.Cells(iRS, 5) = DataGridView1.Rows(rowSecondaryLoop).Cells(4).Value
                                owksBOM.Cells(iRS, 6) = DataGridView1.Rows(rowSecondaryLoop).Cells(6).Value
                                owksBOM.Cells(iRS, 7) = DataGridView1.Rows(rowSecondaryLoop).Cells(7).Value
                                ' Column 8 takes the Tag of grid cell 5 rather than its displayed
                                ' Value.
                                owksBOM.Cells(iRS, 8) = DataGridView1.Rows(rowSecondaryLoop).Cells(5).Tag
                                iRS += 1
                                strLocAdd = "A" + iRS.ToString
                                ' As in the other routine, a row is inserted after each write to
                                ' keep the template's lower content below the growing list.
                                owksBOM.Range(strLocAdd).EntireRow.Insert()
                            End If
                        Next
                    End If
                Next
            Else
                oXLT.Quit()
            End If
        End If
    End Sub
End Class
