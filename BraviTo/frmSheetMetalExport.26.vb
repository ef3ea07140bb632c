' Exports the rows checked and visible in DataGridView1 to Excel parts lists, which are built by
' copying a template workbook to a target path and filling its "BOM" sheet. The two export
' routines are gated on oTableLayout, so each template can serve only one of them. Each routine
' matches grid rows to AllPartsList entries by file name, reads part properties from the open
' documents, and leaves Excel open and visible. countWS repeats the cutting-list filter of
' ExcelSheetMetalValbelix so that an empty list can be reported before any workbook is created.
Imports Inventor
Imports System.IO
Imports VB = Microsoft.VisualBasic

Partial Public Class frmSheetMetalExport
    Inherits System.Windows.Forms.Form

    Sub ExcelZenvelin(strTemplatePL As String, strPartList As String)
        Dim oExcel As Object
        Dim oWorkbook As Object
        Dim oFrontSheet As Object
        Dim partDoc As Document
        Dim Row As Integer

        ' This export needs a non-zero table layout, while ExcelSheetMetalValbelix needs zero, so
        ' each template only works with one of the two.
        If oTableLayout = 0 Then
            MessageBox.Show("Diese Template unterstützt kein Blech Teile" & vbCrLf & "Bitte ändern Sie den Filter oder wählen Sie eine andere Template.", strAppName, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Exit Sub
        End If

        'Open existing EXCEL
        If CheckIfFolderExist(System.IO.Path.GetDirectoryName(strPartList)) = True Then

            ' Excel is late-bound through COM, so every call on oExcel, oWorkbook and oFrontSheet
            ' is resolved at run time and fails only when it runs.
            oExcel = CreateObject("Excel.Application")
            'EXCEL opzetten
            oExcel.Workbooks.Open(strTemplatePL).SaveAs(strPartList)
            oExcel.Workbooks.Close()
            oWorkbook = oExcel.Workbooks.Open(strPartList)
            oFrontSheet = oWorkbook.Worksheets("BOM")
            oExcel.Visible = True

            'Show part and project properties
            oFrontSheet.Cells(1, 3) = IV.ActiveEditDocument.PropertySets.Item("{32853F0F-3444-11D1-9E93-0060B03C1CA6}").Item("Part Number").Value
            ' A missing ERP_Nummer property only leaves C2 empty, but C1, C3 and C4 have no Try,
            ' so a missing property there ends the export with an exception.
            Try
                oFrontSheet.Cells(2, 3) = IV.ActiveEditDocument.PropertySets.Item("{D5CDD505-2E9C-101B-9397-08002B2CF9AE}").Item("ERP_Nummer").Value
            Catch ex As Exception
            End Try
            oFrontSheet.Cells(3, 3) = IV.ActiveEditDocument.PropertySets.Item("{D5CDD502-2E9C-101B-9397-08002B2CF9AE}").Item("Category").Value
            oFrontSheet.Cells(4, 3) = IV.ActiveEditDocument.PropertySets.Item("{F29F85E0-4FF9-1068-AB91-08002B27B3D9}").Item("Comments").Value

            ' Data starts below the header block: sheet row 7 gets item number 1, row 8 gets 2,
            ' and so on.
            Row = 7
            For r As Integer = 0 To DataGridView1.RowCount - 1
                'Only copy checked rows
                If DataGridView1.Rows(r).Cells(1).Value <> False Then
                    ' Every AllPartsList entry whose file name matches the grid name adds its own
                    ' sheet row, so two paths with the same file name produce two lines.
                    For Each PartName As Object In AllPartsList
                        If System.IO.Path.GetFileNameWithoutExtension(PartName) = DataGridView1.Rows(r).Cells(0).Value AndAlso DataGridView1.Rows(r).Visible = True Then
                            partDoc = IV.Documents.ItemByName(PartName)
                            ' Grid column 3 goes to C, grid column 6 to E and grid column 5 to H;
                            ' the other cells come from the part's own properties.
                            oFrontSheet.Cells(Row, 1) = Row - 6
                            oFrontSheet.Cells(Row, 2) = partDoc.PropertySets.Item("{32853F0F-3444-11D1-9E93-0060B03C1CA6}").Item("Part Number").Value
                            oFrontSheet.Cells(Row, 3) = DataGridView1.Rows(r).Cells(3).Value
                            oFrontSheet.Cells(Row, 4) = partDoc.PropertySets.Item("{32853F0F-3444-11D1-9E93-0060B03C1CA6}").Item("Description").Value
                            oFrontSheet.Cells(Row, 5) = DataGridView1.Rows(r).Cells(6).Value
                            Try
                                oFrontSheet.Cells(Row, 6) = partDoc.PropertySets.Item("{D5CDD505-2E9C-101B-9397-08002B2CF9AE}").Item("Abmessungen").Value
                            Catch ex As Exception
                                ' A part without an Abmessungen property gets "N/A" rather than
                                ' failing the export.
                                oFrontSheet.Cells(Row, 6) = "N/A"
                            End Try

                            oFrontSheet.Cells(Row, 7) = partDoc.PropertySets.Item("{D5CDD502-2E9C-101B-9397-08002B2CF9AE}").Item("Category").Value
                            oFrontSheet.Cells(Row, 8) = DataGridView1.Rows(r).Cells(5).Value
                            Row = Row + 1
                        End If
                    Next
                End If
            Next
        End If
    End Sub

    ''' <summary>
    ''' WelkeLijst picks the filter: 0 exports only RVS parts up to 4 thick, any other value exports
    ''' everything except those parts and first requires countWS to find at least one.
    ''' </summary>
    Sub ExcelSheetMetalValbelix(strTemplatePL As String, strPartList As String, ByVal WelkeLijst As Integer)

        If oTableLayout <> 0 Then
            MessageBox.Show("Deze template ondersteunt alleen snijdelen" & vbCrLf & "Verander het filter of kies een andere template.", strAppName, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Exit Sub
        End If

        'Open existing EXCEL
        If CheckIfFolderExist(System.IO.Path.GetDirectoryName(strPartList)) = True Then
            If WelkeLijst = 1 Then
                If countWS() = False Then
                    MessageBox.Show("Deze samenstelling bevat geen watersnij-delen!", strAppName, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    Exit Sub
                End If
            End If
            Dim oExcel As Object
            Dim oTemplateBook As Object
            Dim oWorkbook As Object
            Dim oFrontSheet As Object
            Dim Row As Integer
            Dim partDoc As Document
            Dim smCompDef As SheetMetalComponentDefinition
            Dim lastMaterial As String
            Dim Dikte As String
            oExcel = CreateObject("Excel.Application")
            oTemplateBook = oExcel.Workbooks.Open(strTemplatePL)
            ' If the copy cannot be saved, for example because the target is open, Excel is closed
            ' and quit here before the message appears, so no hidden Excel instance is left
            ' running.
            Try
                'Maak nieuwe file aan op basis van een template
                oTemplateBook.SaveAs(strPartList)
                oExcel.Workbooks.Close()
            Catch ex As Exception
                oExcel.Workbooks.Close()
                oExcel.Quit()
                MessageBox.Show(ex.Message, strAppName, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Exit Sub
            End Try
            oWorkbook = oExcel.Workbooks.Open(strPartList)
            ' A template without a "BOM" sheet is handled the same way: the copy stays on disk,
            ' but Excel is shut down before the message.
            Try
                oFrontSheet = oWorkbook.Worksheets("BOM")
            Catch ex As Exception
                oFrontSheet = Nothing
                oExcel.Workbooks.Close()
                oWorkbook = Nothing
                oExcel.Quit()
                MessageBox.Show(ex.Message, strAppName, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Exit Sub
            End Try

            oExcel.Visible = True

            'Show part and project properties
            oFrontSheet.Cells(2, 2) = IV.ActiveEditDocument.PropertySets.Item("{F29F85E0-4FF9-1068-AB91-08002B27B3D9}").ItemByPropId(PropertiesForSummaryInformationEnum.kTitleSummaryInformation).Value

            ' Rows start at 5, and lastMaterial, which begins as Nothing, lets the first exported
            ' part be written without a gap.
            Row = 5

            For z As Integer = 0 To DataGridView1.RowCount - 1
                'Only copy checked rows
                If DataGridView1.Rows(z).Cells(1).Value <> False Then
                    For Each PartName As Object In AllPartsList
                        If System.IO.Path.GetFileNameWithoutExtension(PartName) = DataGridView1.Rows(z).Cells(0).Value AndAlso DataGridView1.Rows(z).Visible = True Then
                            Dikte = CStr(DataGridView1.Rows(z).Cells(5).Value) 'Celdikte ophalen
                            ' Thickness is read as the text before the first space in grid column
                            ' 5, parsed with CDbl under the current culture. For example, "3 mm"
                            ' gives 3, so list 0 keeps the part and the other list skips it. Text
                            ' with no space sets i to -1, which bypasses the thickness test in
                            ' both lists and marks no thickness column.
                            Dim i As Integer = Dikte.IndexOf(" ")

                            If WelkeLijst = 0 Then
                                If Not DataGridView1.Rows(z).Cells(6).Value.ToString.StartsWith("RVS") Then 'Alleen RVS-delen invoeren
                                    ' Continue For moves on to the next AllPartsList entry; the
                                    ' grid row is dropped because no other entry has a matching
                                    ' name.
                                    Continue For
                                End If
                                If i <> -1 Then
                                    If CDbl(Dikte.Substring(0, i)) > 4 Then 'Alleen delen van 4mm of dikker invoeren
                                        Continue For
                                    End If

                                End If

                            Else
                                If DataGridView1.Rows(z).Cells(6).Value.ToString.StartsWith("RVS") AndAlso i <> -1 Then
                                    If CDbl(Dikte.Substring(0, i)) <= 4 Then 'Alleen delen van kleiner dan 4mm invoeren
                                        Continue For
                                    End If
                                End If

                            End If
                            partDoc = IV.Documents.ItemByName(PartName)
                            ' The cast assumes every matched document is a part with a sheet metal
                            ' definition, since Bends is read below.
                            smCompDef = CType(partDoc, PartDocument).ComponentDefinition

                            'Gelijke orders naast elkaar plaatsen
                            If lastMaterial <> Nothing Then
                                If DataGridView1.Rows(z).Cells(6).Value <> lastMaterial Then
                                    Row += 1
                                End If
                            End If
                            'Waarden invoeren
                            lastMaterial = CStr(DataGridView1.Rows(z).Cells(6).Value)
                            oFrontSheet.Cells(Row, 1) = partDoc.PropertySets.Item("{32853F0F-3444-11D1-9E93-0060B03C1CA6}").Item("Part Number").Value
                            oFrontSheet.Cells(Row, 2) = DataGridView1.Rows(z).Cells(6).Value
                            oFrontSheet.Cells(Row, 9) = DataGridView1.Rows(z).Cells(4).Value
                            ' Any bend marks column J, so flat cut parts leave it empty.
                            If smCompDef.Bends.Count > 0 Then
                                oFrontSheet.Cells(Row, 10) = "X"
                            End If
                            If i <> -1 Then
                                ' Standard thicknesses are flagged with an X in C to G (1.5, 2, 3,
                                ' 4, 6); any other value, such as "2.5 mm", is copied as text into
                                ' H.
                                Select Case CDbl(Dikte.Substring(0, i))
                                    Case 1.5
                                        oFrontSheet.Cells(Row, 3) = "X"
                                    Case 2
                                        oFrontSheet.Cells(Row, 4) = "X"
                                    Case 3
                                        oFrontSheet.Cells(Row, 5) = "X"
                                    Case 4
                                        oFrontSheet.Cells(Row, 6) = "X"
                                    Case 6
                                        oFrontSheet.Cells(Row, 7) = "X"
                                    Case Else
                                        oFrontSheet.Cells(Row, 8) = DataGridView1.Rows(z).Cells(5).Value
                                End Select
                            End If

                            Row += 1
                        End If
                    Next
                End If
            Next
        End If
    End Sub

    ''' <summary>
    ''' countWS returns True at the first checked, visible, matched row that the non-zero branch of
    ''' ExcelSheetMetalValbelix would export, and False when none exists or the grid is empty.
    ''' </summary>
    Function countWS() As Boolean
        For r As Integer = 0 To DataGridView1.RowCount - 1
            'Only copy checked rows
            If DataGridView1.Rows(r).Cells(1).Value <> False Then
                For Each PartName As Object In AllPartsList
                    If System.IO.Path.GetFileNameWithoutExtension(PartName) = DataGridView1.Rows(r).Cells(0).Value AndAlso DataGridView1.Rows(r).Visible = True Then
                        Dim Dikte As String = CStr(DataGridView1.Rows(r).Cells(5).Value) 'Celdikte ophalen
                        Dim i As Integer = Dikte.IndexOf(" ")

                        ' This condition must stay identical to the one in the export's else
                        ' branch, or the pre-check and the written list will disagree.
                        If DataGridView1.Rows(r).Cells(6).Value.ToString.StartsWith("RVS") AndAlso i <> -1 Then
                            If CDbl(Dikte.Substring(0, i)) <= 4 Then 'Alleen delen van kleiner dan 4mm invoeren
                                Continue For
                            End If
                        End If
                        Return True
                    End If
                Next
            End If
        Next
        Return False
    End Function
End Class
