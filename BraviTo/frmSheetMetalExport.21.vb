' Builds and manages the form's toolbar menus, and generates Inventor drawings for the part rows
' ticked in the grid. CreateDrawings makes two passes. The first pass only gathers matching part
' names for a confirmation dialog. The second pass opens each part, reads the drawing templates
' from the layer XML file and hands every template entry to one of two builders. The sheet-metal
' builder places three views sized from the flat pattern. The standard builder places a front view
' with projected views, then rescales and re-centres them. Both builders save beside the part and
' write an icon and the saved path into the row's status cell, whose Tag CreateDrawings checks
' before processing that row.
Imports System.IO
Imports Inventor
Imports System.Runtime.InteropServices

Partial Public Class frmSheetMetalExport
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Rebuilds the language submenu on every click, so the list reflects the current contents of
    ''' the Languages folder. It then ticks the active language and sets the modal item. Errors in
    ''' each step are swallowed so the menu still opens.
    ''' </summary>
    Private Sub ToolStripDropDownButton2_Click(sender As Object, e As EventArgs) Handles TSDropDownButton2.Click


        Try
            ' Clearing first prevents the same names from being added again on repeated clicks.
            Me.tsmiChangeLanguage.DropDownItems.Clear()

            ' The folder is looked up under the application directory. If it is missing, or holds
            ' no *.lng files, the submenu is disabled and left empty.
            Dim lngDirectory As New IO.DirectoryInfo(My.Application.Info.DirectoryPath.ToString & "\Languages")
            If lngDirectory.Exists = False Then
                Me.tsmiChangeLanguage.Enabled = False
                Exit Try
            End If
            Dim FILITER As System.IO.FileInfo() = lngDirectory.GetFiles("*.lng")

            If FILITER.Count < 1 Then
                Me.tsmiChangeLanguage.Enabled = False
                Exit Try
            Else
                For Each file As IO.FileInfo In FILITER
                    Try
                        ' Drops the last four characters (".lng"), so "Deutsch.lng" shows as
                        ' "Deutsch". This text is also the name later passed to iProps and lng
                        ' when the item is chosen.
                        Me.tsmiChangeLanguage.DropDownItems.Add(file.Name.Substring(0, file.Name.Length - 4))
                    Catch ex As Exception

                    End Try

                Next
            End If

        Catch ex As Exception

        End Try

        For Each ddown As ToolStripMenuItem In Me.tsmiChangeLanguage.DropDownItems
            Try
                ' The value returned for the "nul" argument with False is compared with each
                ' item's text. The first item that matches is ticked and the search stops.
                If ddown.Text = iProps.GetTaalBestand("nul", False) Then
                    ddown.Checked = True
                    Exit For
                End If
            Catch ex As Exception

            End Try
        Next
        Try
            ' If reading the modal setting throws, the item falls back to checked.
            Me.tsmiModal.Checked = iProps.GetModalForm(True, False)
        Catch ex As Exception
            Me.tsmiModal.Checked = True
        End Try

    End Sub

    ''' <summary>
    ''' After a submenu click, the item still reporting Selected is ticked and its name is passed to
    ''' iProps.GetTaalBestand with True and to lng.FromLanguageName. Every other item is unticked.
    ''' </summary>
    Private Sub tsmiChangeLanguage_Click(sender As Object, e As EventArgs) Handles tsmiChangeLanguage.DropDownItemClicked
        For Each ddown As ToolStripMenuItem In Me.tsmiChangeLanguage.DropDownItems
            If ddown.Selected = True Then
                ddown.Checked = True
                iProps.GetTaalBestand(ddown.Text, True)
                lng.FromLanguageName(ddown.Text)
            Else
                ddown.Checked = False
            End If
        Next

        ' Reapplies the form's texts in the newly loaded language.
        SetTextLanguages()

    End Sub

    Private Sub tsmiHelp_Click(sender As Object, e As EventArgs) Handles tsmiHelp.Click
        System.Diagnostics.Process.Start("https://www.product-help.example")
    End Sub

    Private Sub btnHelp_Click(sender As Object, e As EventArgs) Handles btnHelp.Click
        Process.Start("https://www.product-help.example")
    End Sub

    Private Sub tsmiSettings_Click(sender As Object, e As EventArgs) Handles tsmiSettings.Click
        Dim fs As New frmSheetMetalSettings(IV, Me.strSheetMetalLic, 1)
        fs.ShowDialog()
    End Sub

    ''' <summary>
    ''' Loads the activation form by reflection from MatPropActivation.dll in the application folder
    ''' and constructs it with the Inventor application as its only argument. After the modal dialog
    ''' closes, the form is disposed and a garbage collection is forced.
    ''' </summary>
    Private Sub tsmiAbout_Click(sender As Object, e As EventArgs) Handles tsmiAbout.Click
        Dim strDllPath As String = My.Application.Info.DirectoryPath & "\" & "MatPropActivation.dll"
        Dim strTypeName As String = "MatPropActivation.frmActivation"
        Dim typeActivation As Type = System.Reflection.Assembly.LoadFrom(strDllPath).GetType(strTypeName)
        Dim args As Object() = New Object() {IV}
        Dim activation As Form = Activator.CreateInstance(typeActivation, args)
        activation.ShowDialog()
        activation.Dispose()
        GC.Collect()
    End Sub

    Private Sub tsmiCreateDrawings_Click(sender As Object, e As EventArgs) Handles tsmiCreateDrawings.Click
        Dim strTitle As String = "Create Drawings"
        Dim strText As String = "Create"
        Dim bDetails As Boolean = False
        ' The first pass runs with change False, so it only collects the names of eligible parts
        ' for the dialog and creates nothing.
        Dim allDra As String() = CreateDrawings(bDetails, False)
        Dim fs As New frmParameterStatus(allDra, strTitle, strText)
        ' Only after OK is the progress bar sized to the number of names and the creating pass
        ' run. The dialog's keep-open checkbox decides whether each drawing stays open.
        If fs.ShowDialog = Windows.Forms.DialogResult.OK Then
            bDetails = True

            Me.TSProgressBar1.Minimum = 0
            Me.TSProgressBar1.Maximum = allDra.Length
            Me.TSProgressBar1.Step = 1

            CreateDrawings(bDetails, fs.chkKeepOpen.Checked)
            Me.rbnExportOptionsPDF.Enabled = True
        End If
        ' The progress display is reset whether or not the dialog was confirmed.
        Me.TSProgressBar1.Value = 0
        Me.lblProgressExport.Visible = False
    End Sub


    ''' <summary>
    ''' Returns the sorted base names of ticked rows whose status Tag is still the string "Nothing".
    ''' With change True it also builds drawings, and it returns Nothing as soon as CountItems
    ''' reports True for the running count.
    ''' </summary>
    Public Function CreateDrawings(change As Boolean, KeepOpen As Boolean)

        Dim allDrwings As New ArrayList
        allDrwings.Clear()

        ' This extension comes from the configured drawing template and is used only in the
        ' progress label.
        Dim StrDrawingExt As String = System.IO.Path.GetExtension(My.Settings.DrawingTemplate)
        Me.intMaxExportCount = 0
        ' Cells(1) is the tick box and Cells(0) holds a base name. For example, the path
        ' "C:\Parts\Bracket.ipt" in AllPartsList matches a row whose Cells(0) is "Bracket". Every
        ' matching path is processed, including duplicates.
        For i As Integer = 0 To (Me.DataGridView1.RowCount - 1)
            If Me.DataGridView1.Rows(i).Cells(1).Value = False Then
                Continue For
            End If
            For Each oPart In Me.AllPartsList
                If IO.Path.GetFileNameWithoutExtension(CStr(oPart)) <> Me.DataGridView1.Rows(i).Cells(0).Value Then
                    Continue For
                End If
                ' The status column depends on the table layout: column 10 when oTableLayout is 0,
                ' otherwise column 8.
                Dim intStatusCol As Integer = 8
                If Me.oTableLayout = 0 Then
                    intStatusCol = 10
                End If
                ' A row is skipped once its status Tag holds anything other than the literal
                ' "Nothing", for example the saved drawing path.
                If Me.DataGridView1.Item(intStatusCol, i).Tag <> "Nothing" Then
                    Continue For
                End If

                allDrwings.Add(IO.Path.GetFileNameWithoutExtension(CStr(oPart)))
                If change = True Then
                    ' The count is raised before CountItems checks it, so the check sees the
                    ' number including the current part.
                    Me.intMaxExportCount += 1
                    If CountItems(Me.intMaxExportCount) Then
                        Return Nothing
                    End If
                    Me.TSProgressBar1.PerformStep()

                    Me.lblProgressExport.Visible = True
                    Me.lblProgressExport.Text = lng("Processing") & ": " & System.IO.Path.GetPathRoot(CStr(oPart)) & "....\" & Me.DataGridView1.Rows(i).Cells(0).Value & StrDrawingExt

                    ' With no Tag on the menu item, the part is still counted and shown in the
                    ' progress label, but no drawing is made.
                    If Me.tsmiCreateDrawings.Tag = Nothing Then
                        Continue For
                    End If
                    ' The layer XML file is loaded again for every part processed.
                    Dim xmlDoc As Xml.XmlDocument = New Xml.XmlDocument()
                    xmlDoc.Load(oLayerXMLfile)
                    Dim xNodes As Xml.XmlNodeList = Nothing

                    If xmlDoc Is Nothing Then
                        Continue For
                    End If

                    ' Tag "0" selects templates of Type "SheetMetal" and Tag "1" selects Type
                    ' "Standard"; any other Tag creates nothing. Within either set, an entry whose
                    ' Config is "Standard" goes to the standard builder and any other Config goes
                    ' to the sheet-metal builder, each using the entry's File attribute as the
                    ' template name.
                    If Me.tsmiCreateDrawings.Tag = "0" Then
                        xNodes = xmlDoc.SelectNodes("/Configurations/Default/DrawingTemplate[@Type='" & "SheetMetal" & "']")

                        For Each xN As Xml.XmlNode In xNodes
                            If xN Is Nothing Then
                                Continue For
                            End If

                            Dim naam As String = xN.Attributes.GetNamedItem("File").Value
                            If xN.Attributes.GetNamedItem("Config").Value = "Standard" Then
                                If CreateSingleStandardDrawing(CStr(oPart), i, KeepOpen, naam) Then
                                End If
                            Else
                                CreateSingleSheetMetalDrawing(CStr(oPart), i, KeepOpen, naam)
                            End If
                        Next
                    ElseIf Me.tsmiCreateDrawings.Tag = "1" Then
                        xNodes = xmlDoc.SelectNodes("/Configurations/Default/DrawingTemplate[@Type='" & "Standard" & "']")

                        For Each xN As Xml.XmlNode In xNodes
                            If xN Is Nothing Then
                                Continue For
                            End If

                            Dim naam As String = xN.Attributes.GetNamedItem("File").Value
                            If xN.Attributes.GetNamedItem("Config").Value = "Standard" Then
                                If CreateSingleStandardDrawing(CStr(oPart), i, KeepOpen, naam) Then
                                End If
                            Else
                                CreateSingleSheetMetalDrawing(CStr(oPart), i, KeepOpen, naam)
                            End If
                        Next
                    End If

                    Me.lblProgressExport.Refresh()
                End If
            Next
        Next

        ' Sorted so the confirmation dialog lists the names in alphabetical order.
        allDrwings.Sort()

        Return DirectCast(allDrwings.ToArray(GetType(String)), String())

    End Function

    ''' <summary>
    ''' Creates a drawing from template oTMP for the part at strBestandsnaam and saves it in the
    ''' part's folder under the part's name with the template's extension. Every path returns False.
    ''' </summary>
    Public Function CreateSingleSheetMetalDrawing(strBestandsnaam As String, i As Integer, bSingleDrawing As Boolean, oTMP As String) As Boolean
        '####### lees eerste oTMP file en creëert tekeningen #######

        Dim strTemplate As String = Nothing
        ' The template folder comes from the active project when its override is set, otherwise
        ' from the application options. It is joined to oTMP without a separator.
        If Me.oDesignProjectMgr.ActiveDesignProject.TemplatesPathOverridden Then
            strTemplate = Me.oDesignProjectMgr.ActiveDesignProject.TemplatesPath
        Else
            strTemplate = Me.IV.FileOptions.TemplatesPath
        End If
        If (Not System.IO.File.Exists(strTemplate & oTMP)) Then
            ' A missing template creates nothing. OK opens the settings form (mode 4) before
            ' returning; Cancel returns straight away.
            Select Case MessageBox.Show(Me.lng("Template does not exist"), Me.strAppName, MessageBoxButtons.OKCancel, MessageBoxIcon.Warning)
                Case Windows.Forms.DialogResult.Cancel
                    Return False
                Case Windows.Forms.DialogResult.OK
                    Dim fs As New frmSheetMetalSettings(Me.IV, Me.bSheetMetalLic, 4)
                    fs.ShowDialog()
                    Return False
            End Select
        End If

        Dim SheetMetalDefinition As SheetMetalComponentDefinition = Nothing

        Dim StrDetailExt As String = System.IO.Path.GetExtension(oTMP)
        ' For example, "C:\Parts\Bracket.ipt" with template "Sheet.dwg" gives "Bracket.dwg".
        Dim StrDrawingFilename As String = System.IO.Path.GetFileNameWithoutExtension(strBestandsnaam) & StrDetailExt
        Dim oDrawDoc As DrawingDocument = DirectCast(Me.IV.Documents.Add(DocumentTypeEnum.kDrawingDocumentObject, strTemplate & oTMP, True), DrawingDocument)

        Dim oSheet As Inventor.Sheet = oDrawDoc.ActiveSheet

        Dim oBorder As Border = oSheet.Border
        Dim oNameValMaps As NameValueMap = Me.IV.TransientObjects.CreateNameValueMap

        Dim BaseView As DrawingView
        If bSingleDrawing Then
            Me.lblProgressExport.Text = lng("Processing") & ": " & System.IO.Path.GetPathRoot(strBestandsnaam) & "....\" & StrDrawingFilename
        End If

        ' Passed only to the first base view, so that view shows the unfolded flat pattern rather
        ' than the folded model.
        oNameValMaps.Add("SheetMetalFoldedModel", False)

        Dim oMetalDoc As Document = Nothing
        Try
        ' The part is opened without a visible window.
        oMetalDoc = Me.IV.Documents.Open(strBestandsnaam, False)
        SheetMetalDefinition = DirectCast(DirectCast(oMetalDoc, PartDocument).ComponentDefinition, SheetMetalComponentDefinition)

        Dim intFlatW As Double = 0
        ' A part without a flat pattern is unfolded, updated and then saved, so creating a drawing
        ' changes the part file itself.
        If Not SheetMetalDefinition.HasFlatPattern Then
            SheetMetalDefinition.Unfold()
            oMetalDoc.Update2(True)
            SheetMetalDefinition.FlatPattern.ExitEdit()
            oMetalDoc.Save()
        End If
        ' The larger flat-pattern dimension drives the scale.
        If SheetMetalDefinition.FlatPattern.Length > SheetMetalDefinition.FlatPattern.Width Then
            intFlatW = SheetMetalDefinition.FlatPattern.Length

        Else
            intFlatW = SheetMetalDefinition.FlatPattern.Width

        End If
        ' For example, a largest dimension of 120 gives 42 / 120 / 2.5 = 0.14.
        Dim dScale As Double = 42 / intFlatW / 2.5
        ' These coordinates reduce to the border's left edge + 2 + half the scaled length, and the
        ' border's top − 2 − half the scaled width. The flat view's top-left corner therefore sits
        ' 2 units inside the border's top-left corner.
        Dim xBase_3Angle As Double = SheetMetalDefinition.FlatPattern.Length * dScale / 2 + oBorder.RangeBox.MinPoint.X + 2
        Dim yBase_3Angle As Double = oSheet.Height - 2 - (SheetMetalDefinition.FlatPattern.Width * dScale / 2 + (oSheet.Height - oBorder.RangeBox.MaxPoint.Y))

        Dim BaseViewPoint = Me.IV.TransientGeometry.CreatePoint2d(xBase_3Angle, yBase_3Angle)

        BaseView = oSheet.DrawingViews.AddBaseView(oMetalDoc, BaseViewPoint, dScale, ViewOrientationTypeEnum.kDefaultViewOrientation, DrawingViewStyleEnum.kHiddenLineRemovedDrawingViewStyle, , , oNameValMaps)
        BaseView.DisplayTangentEdges = True

        ' The shaded isometric view sits 10 units from the sheet's right edge at the flat view's
        ' height, at 1/1.2 of its scale.
        Dim isoViewPoint As Inventor.Point2d = Me.IV.TransientGeometry.CreatePoint2d(oSheet.Width - 10, yBase_3Angle)
        BaseView = oSheet.DrawingViews.AddBaseView(oMetalDoc, isoViewPoint, dScale / 1.2, ViewOrientationTypeEnum.kIsoTopRightViewOrientation, DrawingViewStyleEnum.kShadedDrawingViewStyle,)
        BaseView.DisplayTangentEdges = True

        Dim PointViz As Inventor.Point2d = Me.IV.TransientGeometry.CreatePoint2d(oSheet.Width - 30, 15)

        ' The folded front view goes near the bottom right at half the flat-view scale.
        BaseView = oSheet.DrawingViews.AddBaseView(oMetalDoc, PointViz, dScale / 2, ViewOrientationTypeEnum.kFrontViewOrientation, DrawingViewStyleEnum.kHiddenLineRemovedDrawingViewStyle,,)
        BaseView.DisplayTangentEdges = True

        If My.Settings.CreateBendLines Then
            AddOverallDim(oSheet)

            ' Every curve in all three views whose EdgeType equals either listed value gets a bend
            ' note.
            For Each oView As DrawingView In oSheet.DrawingViews
                For Each oCurve As DrawingCurve In oView.DrawingCurves
                    If oCurve.EdgeType = 82691 Or oCurve.EdgeType = 82690 Then
                        oSheet.DrawingNotes.BendNotes.Add(oCurve)
                    End If
                Next
            Next

        End If

        If My.Settings.PartsListSheetMetalInsert Then
            If Not CreatePartsList(oDrawDoc, My.Settings.PartsListSheetMetal) Then
                MessageBox.Show("Parts List does not exist")
            End If
        End If

        ' Saved in the part's folder. False makes this a normal save-as rather than a copy.
        oDrawDoc.SaveAs(IO.Path.GetDirectoryName(strBestandsnaam) & "\" & StrDrawingFilename, False)
        Catch ex As Exception
            ' Any failure closes the part and the drawing without saving, shows the message and
            ' returns. The grid row stays unchanged, so the part remains eligible on the next run.
            If oMetalDoc IsNot Nothing Then
                oMetalDoc.Close(True)
            End If
            oDrawDoc.Close(True)
            MessageBox.Show(ex.Message, Me.strAppName, MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Return False
        End Try

        ' The drawing stays open only when the caller asked to keep it open.
        If bSingleDrawing = False Then
            oDrawDoc.Close(True)
        End If

        oMetalDoc.Close(True)

        ' Column 10 receives a DWG or IDW icon by extension, and its Tag receives the saved path.
        ' That path makes CreateDrawings skip this row when it checks column 10.
        If StrDetailExt = ".dwg" Then
            Me.DataGridView1.Rows(i).Cells(10).Value = Me.ImgDWG.ToBitmap
        Else
            Me.DataGridView1.Rows(i).Cells(10).Value = Me.ImgIDW.ToBitmap
        End If
        Me.DataGridView1.Rows(i).Cells(10).Tag = IO.Path.GetDirectoryName(strBestandsnaam) & "\" & StrDrawingFilename

        Return False

    End Function

    ''' <summary>
    ''' Creates a drawing with front, bottom, right and isometric views from template oTMP. It fits
    ''' the views to the sheet with a scale rounded to 0.25 steps and saves next to the part. Every
    ''' path returns False.
    ''' </summary>
    Public Function CreateSingleStandardDrawing(strBestandsnaam As String, iDrawing As Integer, bSingleDrawing As Boolean, oTMP As String) As Boolean

        Dim strTemplate As String = Nothing
        If Me.oDesignProjectMgr.ActiveDesignProject.TemplatesPathOverridden Then
            strTemplate = Me.oDesignProjectMgr.ActiveDesignProject.TemplatesPath
        Else
            strTemplate = Me.IV.FileOptions.TemplatesPath
        End If
        If (Not System.IO.File.Exists(strTemplate & oTMP)) Then
            Select Case MessageBox.Show(Me.lng("Template does not exist"), Me.strAppName, MessageBoxButtons.OKCancel, MessageBoxIcon.Warning)
                Case Windows.Forms.DialogResult.Cancel
                    Return False
                Case Windows.Forms.DialogResult.OK
                    Dim fs As New frmSheetMetalSettings(Me.IV, Me.bSheetMetalLic, 4)
                    fs.ShowDialog()
                    Return False
            End Select
        End If

        Dim StrDetailExt As String = System.IO.Path.GetExtension(oTMP)
        Dim StrDrawingFilename As String = System.IO.Path.GetFileNameWithoutExtension(strBestandsnaam) & StrDetailExt
        Dim oDrawDoc As DrawingDocument = DirectCast(Me.IV.Documents.Add(DocumentTypeEnum.kDrawingDocumentObject, strTemplate & oTMP, True), DrawingDocument)

        Dim oSheet As Inventor.Sheet = oDrawDoc.ActiveSheet

        Dim oBorder As Border = oSheet.Border
        Dim oNameValMaps As NameValueMap = Me.IV.TransientObjects.CreateNameValueMap

        If bSingleDrawing Then
            Me.lblProgressExport.Text = lng("Processing") & ": " & System.IO.Path.GetPathRoot(strBestandsnaam) & "....\" & StrDrawingFilename
        End If

        ' The part is opened without a visible window and outside any exception handler.
        Dim oDoc As Document = Me.IV.Documents.Open(strBestandsnaam, False)

        'create a base view
        Dim dViewScale As Double = 1 / 3
        ' Initial positions sit around the sheet centre, offset 14 units horizontally and 12
        ' vertically. The views are moved after rescaling.
        Dim dXLine As Double = oSheet.Width / 2
        Dim dYLine As Double = oSheet.Height / 2
        Dim dXline1 As Double = dXLine - 14
        Dim dXline2 As Double = dXLine + 14
        Dim dYLine1 As Double = dYLine + 12
        Dim dYLine2 As Double = dYLine - 12

        Dim oPoint1 As Inventor.Point2d = Me.IV.TransientGeometry.CreatePoint2d(dXLine, dYLine)
        Dim oPoint2 As Inventor.Point2d = Me.IV.TransientGeometry.CreatePoint2d(dXLine, dYLine2)
        Dim oPoint3 As Inventor.Point2d = Me.IV.TransientGeometry.CreatePoint2d(dXline2, dYLine)
        Dim oPoint4 As Inventor.Point2d = Me.IV.TransientGeometry.CreatePoint2d(dXLine, dYLine1)
        Dim oPoint5 As Inventor.Point2d = Me.IV.TransientGeometry.CreatePoint2d(dXline1, dYLine)
        Dim oPoint6 As Inventor.Point2d = Me.IV.TransientGeometry.CreatePoint2d(dXline2, dYLine1)

        Dim oFrontView As Inventor.DrawingView = oSheet.DrawingViews.AddBaseView(oDoc, oPoint1, dViewScale, ViewOrientationTypeEnum.kFrontViewOrientation, DrawingViewStyleEnum.kHiddenLineRemovedDrawingViewStyle)
        oFrontView.Name = "Front View"
        oFrontView.DisplayTangentEdges = True

        ' Projected views follow the front view's placement: below it for the bottom view, to its
        ' right for the right view and top-right for the isometric view.
        Dim oBottomView As Inventor.DrawingView = oSheet.DrawingViews.AddProjectedView(oFrontView, oPoint2, DrawingViewStyleEnum.kHiddenLineRemovedDrawingViewStyle)
        oBottomView.Name = "Bottom View"
        oBottomView.DisplayTangentEdges = True

        Dim oRightView As Inventor.DrawingView = oSheet.DrawingViews.AddProjectedView(oFrontView, oPoint3, DrawingViewStyleEnum.kHiddenLineRemovedDrawingViewStyle)
        oRightView.Name = "Right View"
        oRightView.DisplayTangentEdges = True
        'create the iso view 
        Dim oIsoView As Inventor.DrawingView = oSheet.DrawingViews.AddProjectedView(oFrontView, oPoint6, DrawingViewStyleEnum.kShadedDrawingViewStyle)
        oIsoView.Name = "ISO View"
        oIsoView.DisplayTangentEdges = True

        ' Indices 1 to 5 follow the sheet's 1-based DrawingViews. Only four views exist, so index
        ' 5 always lands in the Catch and stays 0.
        Dim dViewHoogte(5) As Double
        Dim dViewBreedte(5) As Double

        For i As Integer = 1 To 5
            Try
                ' Multiplying by 1/dViewScale (3) turns each view's sheet size into its size at
                ' scale 1.
                dViewHoogte(i) = oSheet.DrawingViews(i).Height * (1 / dViewScale)
                dViewBreedte(i) = oSheet.DrawingViews(i).Width * (1 / dViewScale)
            Catch
                dViewHoogte(i) = 0
                dViewBreedte(i) = 0
            End Try
        Next
        'Aflezen hoogtes en breedtes
        Dim dTotBreedte As Double = dViewBreedte(1) + dViewBreedte(3)
        ' The layout is two columns (front and right) by two rows (front and bottom).
        Dim dTotHoogte As Double = dViewHoogte(1) + dViewHoogte(2)

        ' Each ratio is the scale at which that total fills the sheet minus 10 units. The smaller
        ' ratio is kept so both directions fit.
        Dim dSchaalBreedte As Double = (oSheet.Width - 10) / dTotBreedte
        Dim dSchaalHoogte As Double = (oSheet.Height - 10) / dTotHoogte

        Dim dSchaal As Double = Math.Min(dSchaalHoogte, dSchaalBreedte)
        Dim dScaleChange As Double = 0.25
        ' A scale below 1 is inverted and rounded to a 0.25 step, then written as "1/n": 0.3 →
        ' 3.333 → 3.33/0.25 = 13.32 → 13 × 0.25 = 3.25 → "1/3.25". A scale of 1.37 instead gives
        ' 5.48 → 5 → 1.25.
        If dSchaal < 1 Then
            dSchaal = dSchaal ^ -1
            dSchaal = Math.Round(Math.Round(dSchaal, 2) / dScaleChange) * dScaleChange
            oSheet.DrawingViews.Item(1).ScaleString = "1/" & dSchaal
        Else
            dScaleChange = 0.25
            dSchaal = Math.Round(Math.Round(dSchaal, 2) / dScaleChange) * dScaleChange
            oSheet.DrawingViews.Item(1).Scale = dSchaal
        End If

        'Aflezen hoogtes en breedtes
        For i As Integer = 1 To 5
            Try
                ' The views are measured again after the scale change, this time in sheet units.
                dViewHoogte(i) = oSheet.DrawingViews(i).Height
                dViewBreedte(i) = oSheet.DrawingViews(i).Width
            Catch
                dViewHoogte(i) = 0
                dViewBreedte(i) = 0
            End Try
        Next

        dTotBreedte = dViewBreedte(1) + dViewBreedte(3)
        dTotHoogte = dViewHoogte(1) + dViewHoogte(2)
        ' iTeller counts the columns and iTeller2 the rows, each being 2 when the second view in
        ' that direction has a nonzero size.
        Dim iTeller As Integer = 1
        If dViewBreedte(3) <> 0 Then
            iTeller += 1
        End If

        Dim iTeller2 As Integer = 1
        ' The Double is used as a condition, so any nonzero height counts as True.
        If dViewHoogte(2) Then
            iTeller2 += 1
        End If


        ' iTeller is het aantal kolommen Horizontaal
        ' iTeller2 is het aantal rijen Verticaal

        Dim dX_AfstandWaardes(3) As Double         ' Array met start x-afstanden
        Dim dY_AfstandWaardes(3) As Double         ' Array met start y_afstanden


        '############## Horizontaal  ###############
        ' Willen staan met afstand =  (canvasbreedte - totaal breedte van tekeningen) / aantal kolommen + 1

        ' (kolom 1) eerste is dan afstand
        dX_AfstandWaardes(0) = (oSheet.Width - dTotBreedte) / (iTeller + 1)
        ' The free space is split into count + 1 equal gaps. For example, a sheet width of 42 with
        ' 30 of views in 2 columns gives a gap of 4.
        dY_AfstandWaardes(0) = (oSheet.Height - dTotHoogte) / (iTeller2 + 1)

        'object 2 (kolom 2)
        If dViewBreedte(3) <> 0 Then
            dX_AfstandWaardes(1) = dX_AfstandWaardes(0) + 20
        End If
        'object 3 (kolom 3)
        If dViewBreedte(1) <> 0 Then
            dX_AfstandWaardes(2) = dX_AfstandWaardes(0) + 20
        End If

        '############## Verticaal ##################
        ' willen staan met afstand =  (canvashoogte - totaal hoogte van tekeningen) / aantal rijen + 1
        'object 5 (rij 2)
        If dViewHoogte(2) <> 0 Then
            dY_AfstandWaardes(1) = dY_AfstandWaardes(0) + 20
        End If
        'object 6 (rij 3)
        If dViewHoogte(1) <> 0 Then
            dY_AfstandWaardes(2) = dY_AfstandWaardes(0) + 20
        End If

        ' Nu het centerpunt bepalen met kennis van bovenstaande gegevens vorige code
        Dim dX_Center(5) As Double
        Dim dY_Center(5) As Double
        '     #x-coordinaten waarden#
        dX_Center(1) = dX_AfstandWaardes(0) + (dViewBreedte(1) / 2)
        dX_Center(2) = dX_Center(1)
        dX_Center(3) = oSheet.Width - (dX_AfstandWaardes(0) + (dViewBreedte(3) / 2))
        dX_Center(4) = oSheet.Width - (dX_AfstandWaardes(0) + (dViewBreedte(4) / 2))
        '     #y-coordinaten waarden#
        dY_Center(1) = oSheet.Height - (dY_AfstandWaardes(0) + (dViewHoogte(1) / 2))
        dY_Center(2) = dY_AfstandWaardes(0) + (dViewHoogte(2) / 2)
        dY_Center(3) = dY_Center(1)
        dY_Center(4) = dY_AfstandWaardes(0) + 10 + (dViewHoogte(4) / 2)

        'instellen positie 
        Dim ptMiddenvanView As Inventor.Point2d
        ' Any view that cannot be moved, such as the nonexistent fifth view, is skipped.
        For i As Integer = 1 To 5
            Try
                ptMiddenvanView = Me.IV.TransientGeometry.CreatePoint2d(dX_Center(i), dY_Center(i))
                oSheet.DrawingViews(i).Center = ptMiddenvanView
            Catch

            End Try
        Next


        oSheet.Update()

        If My.Settings.PartsListSheetMetalInsert Then
            If Not CreatePartsList(oDrawDoc, My.Settings.PartsListSheetMetal) Then
                MessageBox.Show("Parts List does not exist")
            End If
        End If
        oDrawDoc.SaveAs(System.IO.Path.GetDirectoryName(strBestandsnaam) & "\" & StrDrawingFilename, False)

        If bSingleDrawing = False Then
            oDrawDoc.Close(True)
        End If

        oDoc.Close(True)

        ' The standard builder writes to column 8, the status column CreateDrawings checks when
        ' oTableLayout is not 0.
        If StrDetailExt = ".dwg" Then
            Me.DataGridView1.Rows(iDrawing).Cells(8).Value = Me.ImgDWG.ToBitmap
        Else
            Me.DataGridView1.Rows(iDrawing).Cells(8).Value = Me.ImgIDW.ToBitmap
        End If
        Me.DataGridView1.Rows(iDrawing).Cells(8).Tag = System.IO.Path.GetDirectoryName(strBestandsnaam) & "\" & StrDrawingFilename

        Return False ' Geen single sheet, meerdere sheets toegestaan

    End Function

End Class
