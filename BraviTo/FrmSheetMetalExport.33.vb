' Adds Inventor automation helpers to the sheet metal export form, working on the active edit
' document reached through IV. The corner menu action sets linear corner reliefs either in the
' active part or in the assembly's referenced documents whose file names are ticked in
' DataGridView1, saving each changed document. testFLATstep opens a file through one translator
' add-in and writes a STEP copy beside it through another. The remaining functions check for
' threaded faces, read and match a bend table, check that a translator add-in exists, strip
' invalid file name characters, and open a preview window that is fed through EventFired.
Imports Inventor
Imports System.IO.Path
Imports System.IO

Partial Public Class frmSheetMetalExport
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Signature for EventFired, which carries the preview image and its description text to a
    ''' listening preview form.
    ''' </summary>
    Public Delegate Sub EventFiredEventHandler(oImage As Image, oTitle As String)

    Private Sub ChangeCornersToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ChangeCornersToolStripMenuItem.Click
        Dim index As Integer
        Dim oDoc As Inventor.Document = Nothing
        ' Only part and assembly documents are handled; any other document type does nothing.
        If IV.ActiveEditDocument.DocumentType = DocumentTypeEnum.kPartDocumentObject Then
            oDoc = IV.ActiveEditDocument
            Dim oSheetMetalDef As SheetMetalComponentDefinition
            oSheetMetalDef = TryCast(CType(oDoc, PartDocument).ComponentDefinition, SheetMetalComponentDefinition)
            ' A part without a sheet metal definition ends the action before anything is changed
            ' or saved.
            If oSheetMetalDef Is Nothing Then Exit Sub

            For Each oFeature As Inventor.PartFeature In oSheetMetalDef.Features
                If oFeature.Type = ObjectTypeEnum.kCornerFeatureObject Then
                    Dim oCorner As Inventor.CornerFeature = CType(oFeature, Inventor.CornerFeature)
                    ' Every corner feature gets its fifth parameter set to 0.05 and a linear
                    ' relief shape, suppressed or not; Update then rebuilds the part before Save.
                    oCorner.Parameters(5).Value = 0.05
                    oCorner.Definition.CornerOptions.CornerReliefShape = CornerReliefShapeEnum.kLinearCornerRelief
                End If
            Next

            oDoc.Update()
            oDoc.Save()
        ElseIf IV.ActiveEditDocument.DocumentType = DocumentTypeEnum.kAssemblyDocumentObject Then
            ' Only an assembly document is cast to an assembly here.
            For Each oDoc In CType(IV.ActiveEditDocument, Inventor.AssemblyDocument).AllReferencedDocuments
                ' The For Each reuses oDoc as its loop variable; only referenced documents whose
                ' subtype ID equals this exact string are looked at.
                If oDoc.DocumentSubType.DocumentSubTypeID = "{9C464203-9BAE-11D3-8BAD-0060B0CE6BB4}" Then
                    Dim oDocName As String = oDoc.FullFileName
                    ' Corners
                    ' controle of geconfigureerd in tabel
                    For index = 0 To DataGridView1.RowCount - 1
                        ' als geselecteerd
                        If (DataGridView1.Rows.Item(index).Cells(0).Value = GetFileNameWithoutExtension(oDocName)) AndAlso (DataGridView1.Rows.Item(index).Cells(1).Value = True) Then
                            ' pas eventueel aan

                            Dim oSheetMetal As SheetMetalComponentDefinition
                            oSheetMetal = CType(CType(oDoc, PartDocument).ComponentDefinition, SheetMetalComponentDefinition)

                            Dim oCornerfeature As Inventor.CornerFeature = Nothing

                            For Each oPartFeature As Inventor.PartFeature In oSheetMetal.Features

                                If oPartFeature.Type = ObjectTypeEnum.kCornerFeatureObject Then
                                    oCornerfeature = CType(oPartFeature, Inventor.CornerFeature)

                                    ' Suppressed corner features are left untouched, and the shape
                                    ' is written only when it is not already linear.
                                    If (oCornerfeature IsNot Nothing) And (oPartFeature.Suppressed = False) Then
                                        Try
                                            If oCornerfeature.Definition.CornerOptions.CornerReliefShape = CornerReliefShapeEnum.kLinearCornerRelief Then
                                            Else
                                                oCornerfeature.Definition.CornerOptions.CornerReliefShape = CornerReliefShapeEnum.kLinearCornerRelief
                                            End If

                                        Catch ex As System.Exception

                                            ' A failure on one corner is reported with the grid
                                            ' name as text and the row index as caption, and the
                                            ' loop goes on to the next feature.
                                            MessageBox.Show(DataGridView1.Rows.Item(index).Cells(0).Value, index.ToString())

                                        End Try

                                    End If
                                End If

                            Next

                            oDoc.Save()

                        End If

                    Next


                    ' tot hier
                End If

            Next
        End If

    End Sub

    Private Sub testFLATstep(STEPAddIn As Inventor.TranslatorAddIn, strFileName As String, ExportFormatSTEP As String)
        Dim FLATAddIn As TranslatorAddIn
        ' The add-in is fetched by its ID and used to open strFileName; the opened document is
        ' returned through importedDoc.
        FLATAddIn = CType(IV.ApplicationAddIns.ItemById("{89162634-02B6-11D5-8E80-0010B541CD80}"), TranslatorAddIn)
        Dim Addins As ApplicationAddIns
        Addins = IV.ApplicationAddIns
        Dim oTO As TransientObjects
        oTO = IV.TransientObjects

        Dim oDataMedium As Inventor.DataMedium
        oDataMedium = oTO.CreateDataMedium
        oDataMedium.FileName = strFileName

        Dim fileContext As TranslationContext
        fileContext = oTO.CreateTranslationContext
        fileContext.Type = IOMechanismEnum.kFileBrowseIOMechanism

        Dim options As NameValueMap
        options = oTO.CreateNameValueMap
        options.Value("ImportAASP") = True

        ' Declared without a type so Open can fill it by reference; it is cast to a Document only
        ' when closing.
        Dim importedDoc = Nothing

        FLATAddIn.Open(oDataMedium, fileContext, options, importedDoc)

        ' Open FLAT exportLAT Save


        Dim oSaveContext As Inventor.TranslationContext
        oSaveContext = IV.TransientObjects.CreateTranslationContext
        Dim oOptions As Inventor.NameValueMap
        oOptions = IV.TransientObjects.CreateNameValueMap

        ' The export only runs when the translator reports save options for the opened document.
        If STEPAddIn.HasSaveCopyAsOptions(importedDoc, oSaveContext, oOptions) Then
            ' Set the save option to be a STEP
            Dim oResultMedium As Inventor.DataMedium
            ' STEP version strings map to protocol codes: "203" to 2, "214" to 4, "242" to 5.
            ' Since comparing a String with Nothing through = treats Nothing as empty, an empty
            ' format also selects 4; any other text leaves the option unset.
            Select Case ExportFormatSTEP
                Case "203"
                    'Configuration 2 = STEP AP203
                    oOptions.Value("ApplicationProtocolType") = 2
                Case "214"
                    'Configuration 4 =  STEP AP214
                    oOptions.Value("ApplicationProtocolType") = 4
                Case "242"
                    'Configuration 5 =  STEP AP242
                    oOptions.Value("ApplicationProtocolType") = 5
                Case Is = Nothing
                    ' default is STEP AP214
                    oOptions.Value("ApplicationProtocolType") = 4
            End Select

            oSaveContext.Type = IOMechanismEnum.kDataDropIOMechanism
            ' Create a DataMedium object to specify the new file name for the STEP file.
            oResultMedium = IV.TransientObjects.CreateDataMedium
            ' The STEP copy keeps the source folder and base name, so "folder\Plate.ext" becomes
            ' "folder\Plate.stp".
            oResultMedium.FileName = GetDirectoryName(strFileName) & "\" & GetFileNameWithoutExtension(strFileName) & ".stp"

            ' Finally save a copy as a STEP file. Note that the active document
            ' should remain the Inventor part document and not be the newly saved
            ' STEP file. This is what SaveCopyAs does.
            STEPAddIn.SaveCopyAs(importedDoc, oSaveContext, oOptions, oResultMedium)
        End If
        ' Passing True skips saving, so the opened document is closed without storing any
        ' changes.
        CType(importedDoc, Inventor.Document).Close(True)

    End Sub

    Function hasThreadedHoles(oSheetMetalCompDef As SheetMetalComponentDefinition) As Boolean
        ' door alle oobjecten lopen
        Dim oFace As Face
        ' Only the first solid body is checked (the collection is 1-based), and only its
        ' cylindrical and conical faces.
        For Each oFace In oSheetMetalCompDef.SurfaceBodies.Item(1).Faces
            If oFace.SurfaceType = SurfaceTypeEnum.kCylinderSurface Or oFace.SurfaceType = SurfaceTypeEnum.kConeSurface Then
                ' boring of schroefgat
                If Not oFace.ThreadInfos Is Nothing Then
                    If oFace.ThreadInfos.Count > 0 Then
                        ' The first face that reports at least one thread ends the search with
                        ' True; no such face gives False.
                        Return True
                    End If
                End If
            End If
        Next
        Return False
    End Function

    Function readUnfoldList() As List(Of String)
        ' return list of unfold values
        Dim oPath As String = oDesignProjectMgr.ActiveDesignProject.DesignDataPath & "Bend Tables\Linear.csv"
        If System.IO.File.Exists(oPath) Then
            Try
                Return System.IO.File.ReadAllLines(oPath).ToList()
            Catch ex As Exception
                ' A missing file and a failed read both give Nothing instead of a list, so callers
                ' must test for Nothing before use.
                Return Nothing
            End Try
        Else
            Return Nothing
        End If
    End Function

    Function findCorrectUnfold(Contents As List(Of String), oMaterial As String, oValue As String) As Integer
        ' 0 if not found
        ' 1 if other
        ' 2 if ok
        Dim delim As String = ";"
        ' Commas become dots in both the searched value and the table value, so "1,5" and "1.5"
        ' count as equal.
        oValue = oValue.Replace(",", ".") ' toch alle gevallen overlopen
        Dim splitLine() As String
        For i As Integer = 0 To Contents.Count - 1
            splitLine = Contents(i).Split(CType(delim, Char()))
            ' The first line whose first field equals the material decides the result, giving 2 or
            ' 1. For example, "Steel;1,5" with material "Steel" and value "1,5" gives 2, while a
            ' value of "2" gives 1.
            If splitLine(0) = oMaterial Then
                splitLine(1) = splitLine(1).Replace(",", ".")
                If splitLine(1) = oValue Then
                    Return 2 ' ok
                Else
                    Return 1 ' other
                End If
            End If
        Next
        Return 0 ' not found
    End Function

    Function detectGEOaddin() As Boolean
        ' to check if GEO translator exists...
        Dim GEOAddIn As Inventor.TranslatorAddIn
        Try
            GEOAddIn = CType(IV.ApplicationAddIns.ItemById("{F02F00D3-D9B7-48F9-8B5D-C62780FC7B03}"), TranslatorAddIn)
        Catch ex As Exception
            ' Returning Nothing from a Boolean function yields False, so a failed lookup reads the
            ' same as a missing add-in, but without the message.
            Return Nothing

        End Try
        If GEOAddIn Is Nothing Then
            MsgBox("Could not access GEO translator.")
            Return False
        End If

        Return True
    End Function

    Sub ExportGeoWithExternalOptions()
        ' Shows a message only; no export happens in this routine.
        MsgBox("Export naar GEO")
    End Sub

    Private Sub tsmiModal_Click(sender As Object, e As EventArgs) Handles tsmiModal.Click
        ' Flips the menu check mark, then passes the new state to GetModalForm.
        If tsmiModal.Checked Then tsmiModal.Checked = False Else tsmiModal.Checked = True
        iProps.GetModalForm(tsmiModal.Checked, True)
    End Sub

    Private Sub btnToggle_Click(sender As Object, e As EventArgs) Handles btnToggle.Click
        ' The preview window opens just left of this form's right edge, level with its top, and
        ' stays above other windows.
        Dim frm As New frmThumbnailPreview(picPreview.Image, lblDescription.Text) With {
            .Left = Right - 12,
            .Top = Top,
            .TopMost = True
            }
        ' eerst nieuw form openzetten
        AddHandler Me.EventFired, AddressOf frm.ParentEventFired ' open verbinding tussen 2 forms
        ' in onderstaande verbinding zou moeten volstaan
        AddHandler Me.FormClosing, AddressOf frm.ParentEventClosing ' open verbinding tussen 2 forms(sluit nieuwe form als deze form wordt afgesloten)
        ' Once the preview window closes, both handlers are detached so later events and this
        ' form's closing no longer call into the closed window.
        AddHandler frm.FormClosed, Sub(closedSender As Object, closedArgs As FormClosedEventArgs)
                                       RemoveHandler Me.EventFired, AddressOf frm.ParentEventFired
                                       RemoveHandler Me.FormClosing, AddressOf frm.ParentEventClosing
                                   End Sub

        frm.Show()

        ' Raised only after the handlers are attached, so the new window receives the current
        ' image and description right away.
        RaiseEvent EventFired(picPreview.Image, lblDescription.Text) ' initieel sturen
    End Sub

    Function findDocByName(oName As String) As Document
        ' zoek document, maar in de actieve assembly???
        ' zie in FrmExportOld

        For Each oDoc As Inventor.Document In CType(IV.ActiveEditDocument, Inventor.AssemblyDocument).AllReferencedDocuments
            ' if PAR = oName
            If oDoc.FullFileName = oName Then
                Return oDoc
            End If
        Next

        Return Nothing
    End Function

    Function findIllegalChars(extendedFileName) As String
        ' Empty input returns Nothing rather than an empty string.
        If (extendedFileName = String.Empty) Then
            Return Nothing
        End If
        Dim invalid As Char() = "\/:*?""<>|".ToCharArray()

        ' remove characters that are not valid
        Dim builder As New System.Text.StringBuilder
        For Each c As Char In extendedFileName
            ' Characters in the invalid set are dropped and all others are kept in order, so
            ' "a/b:c" becomes "abc".
            If Array.IndexOf(invalid, c) = -1 Then
                builder.Append(c)
            End If
        Next
        Return builder.ToString()

    End Function

End Class
