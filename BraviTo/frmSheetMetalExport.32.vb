' Form logic for a sheet-metal export tool built on the Inventor API, with grid edits, settings
' and placement data feeding back into Inventor documents. Grid description edits go back to
' referenced documents, the vendor-column choice is saved to an XML file, and grid quantities are
' rescaled whenever the job quantity changes, with the current multiplier kept in iJobNumber.
' Multi-body sheet-metal parts are split into one derived part per solid body. In that split,
' FindDerived calls CreateSubAssembly, StorePosition, CreateDerived and RestorePosition in that
' order, so the new sub-assembly ends up where the source part sat in oDoc.
Imports Inventor
Imports System.Xml

Partial Public Class frmSheetMetalExport
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Cells in column 2 whose text is red count as unsaved edits; they are written into the
    ''' Description property of the matching referenced document and then turned black again.
    ''' </summary>
    Sub HandlersAction()
        If oTableLayout Then
            DataGridView1.Item(2, DataGridView1.CurrentRow.Index).Style.ForeColor = System.Drawing.Color.Red
            ' DirectCast throws InvalidCastException unless the document being edited is an
            ' assembly.
            Dim oRefDocs As DocumentsEnumerator = DirectCast(IV.ActiveEditDocument, Inventor.AssemblyDocument).AllReferencedDocuments

            Dim RefDoc As Inventor.Document
            For Each RefDoc In oRefDocs
                Dim s As String = RefDoc.FullFileName
                For y = 0 To DataGridView1.RowCount - 1

                    ' A row matches on the bare file name, so a document at C:\parts\Bracket.ipt
                    ' is paired with a row reading Bracket; documents sharing a base name all pick
                    ' up the same row.
                    If DataGridView1.Rows(y).Cells(0).Value = IO.Path.GetFileNameWithoutExtension(s) Then
                        If DataGridView1.Rows(y).Cells(2).Style.ForeColor = System.Drawing.Color.Red Then
                            opropset_project1 = RefDoc.PropertySets.Item("{32853F0F-3444-11D1-9E93-0060B03C1CA6}")
                            opropset_project1.Item("Description").Value = DataGridView1.Rows(y).Cells(2).Value
                            ' Resetting the colour stops the same edit from being written again on
                            ' the next call.
                            DataGridView1.Rows(y).Cells(2).Style.ForeColor = System.Drawing.Color.Black
                        End If
                    End If
                Next y
            Next
        End If

    End Sub


    ''' <summary>
    ''' Each call adds another set of lambda handlers, so calling it twice makes every event run its
    ''' action twice.
    ''' </summary>
    Sub SetHandlers()

        AddHandler tsCB0.SelectedIndexChanged, Sub() SetButtons()
        ' Both events save, so the XML file is rewritten on every keystroke as well as on every
        ' selection.
        AddHandler cboChangeColumnVendor.SelectedIndexChanged, Sub() SaveMySettings()
        AddHandler cboChangeColumnVendor.TextChanged, Sub() SaveMySettings()
        ' Any edit to the quantity or job number re-enables the update button, which
        ' tsbUpdateQty_Click disables again after applying.
        AddHandler tsmUpdateQty.TextChanged, Sub() SetUpdateButton()
        AddHandler tsmJobNumber.TextChanged, Sub() SetUpdateButton()
    End Sub

    Sub SetButtons()
        SelectFilter(tsCB0.ComboBox.SelectedValue, bNoDocsOpen)
    End Sub

    Sub SetUpdateButton()
        tsbUpdateQty.Enabled = True
        tsbUpdateQty.CheckState = CheckState.Checked
    End Sub


    ''' <summary>
    ''' Looks up an existing VendorColumn setting; if none is found, a new item is appended under
    ''' /Configurations/Default, otherwise its Value attribute is overwritten, and the file is saved
    ''' in place.
    ''' </summary>
    Sub SaveMySettings()

        Dim objLayerXMLFile As New XmlDocument
        ' With no resolver, loading does not fetch external resources such as DTDs referenced by
        ' the file.
        objLayerXMLFile.XmlResolver = Nothing
        objLayerXMLFile.Load(oLayerXMLfile)

        Dim oSettingNode As XmlNode

        ' create node if needed

        oSettingNode = MatpropLib.XMLlib.nodeExist(objLayerXMLFile, "/Configurations/Default/Setting", "VendorColumn")
        Dim xNode As XmlNode = objLayerXMLFile.SelectSingleNode("/Configurations/Default")

        ' The append branch needs /Configurations/Default to exist, since xNode is Nothing
        ' otherwise.
        If oSettingNode Is Nothing Then
            oSettingNode = MatpropLib.XMLlib.MaakItem(objLayerXMLFile, "VendorColumn", cboChangeColumnVendor.Text)
            xNode.AppendChild(oSettingNode)
        Else
            oSettingNode.Attributes.GetNamedItem("Value").Value = cboChangeColumnVendor.Text
        End If

        ' save to XML file
        objLayerXMLFile.Save(oLayerXMLfile)
    End Sub


    ''' <summary>
    ''' Existing files get the text prefixed with a line break and new files get it bare, so logging
    ''' "a" then "b" yields "a", CRLF, "b" with no trailing newline.
    ''' </summary>
    Public Sub CreateLogFile(ByVal strLogText As String, ByVal strLogFile As String)

        ' LOG
        If IO.File.Exists(strLogFile) = True Then
            Dim objLogVoorraad As New IO.StreamWriter(strLogFile, True)
            objLogVoorraad.Write(vbCrLf + strLogText)
            objLogVoorraad.Close()
        Else
            Dim objLogVoorraad As New IO.StreamWriter(strLogFile, False)
            objLogVoorraad.Write(strLogText)
            objLogVoorraad.Close()
        End If
    End Sub


    ''' <summary>
    ''' Punches small holes at both ends of every outer-profile edge of the flat pattern by
    ''' sketching circles on its top face and cutting them through.
    ''' </summary>
    Sub AddCircles(strFile As String, oSheetMetalCompDef As Inventor.SheetMetalComponentDefinition)
        Dim oPartDoc As Inventor.PartDocument
        ' Assume there isn't such document open and try to open it.
        Dim oFlatPattern As FlatPattern
        Dim oFace As Face
        Dim oSketch As PlanarSketch
        Dim oProfile As Profile
        Dim oTransGeom As TransientGeometry
        Dim oEdges As Edges
        Dim oEdge As Edge
        Dim oSketchLine As SketchLine

        oPartDoc = IV.Documents.Open(strFile, True)

        oFlatPattern = oSheetMetalCompDef.FlatPattern
        ' The flat pattern must be in edit mode before sketches and cut features can be added to
        ' it.
        oFlatPattern.Edit()
        oFace = oFlatPattern.TopFace
        oSketch = oFlatPattern.Sketches.Add(oFace)
        oSketch.Edit()
        'EDIT SKETCH NAME
        oSketch.Name = "Bend holes"

        ' Only outer-profile edges are projected, so inner cut-outs get no holes.
        oEdges = oFlatPattern.GetEdgesOfType(FlatPatternEdgeTypeEnum.kOuterProfileFlatPatternEdge, True)

        oTransGeom = IV.TransientGeometry
        For Each oEdge In oEdges
            oSketchLine = oSketch.AddByProjectingEntity(oEdge)
            ' Each projected line gets a circle of radius 0.075 API length units at its start
            ' point and another at its end point.
            oSketch.SketchCircles.AddByCenterRadius(oTransGeom.CreatePoint2d(oSketchLine.Geometry.StartPoint.X, oSketchLine.Geometry.StartPoint.Y), 0.075)
            oSketch.SketchCircles.AddByCenterRadius(oTransGeom.CreatePoint2d(oSketchLine.Geometry.EndPoint.X, oSketchLine.Geometry.EndPoint.Y), 0.075)
        Next

        oSketch.ExitEdit()
        Dim oCutDef As CutDefinition

        ' The sketch is closed first, then its closed loops form the profile for the cut.
        oProfile = oSketch.Profiles.AddForSolid()
        oCutDef = oFlatPattern.Features.CutFeatures.CreateCutDefinition(oProfile)
        ' The cut runs through all material in the negative direction from the top-face sketch.
        oCutDef.SetThroughAllExtent(PartFeatureExtentDirectionEnum.kNegativeExtentDirection)
        oFlatPattern.Features.CutFeatures.Add(oCutDef)
        oFlatPattern.ExitEdit()

        oPartDoc.Close(True)
    End Sub

    ''' <summary>
    ''' Applies the typed job quantity to the grid and writes the job number into the document
    ''' property named by the settings.
    ''' </summary>
    Private Sub tsbUpdateQty_Click(sender As Object, e As EventArgs) Handles tsbUpdateQty.Click
        Dim oColumn As Integer = 4
        ' The quantity sits in column 5 in the table layout and in column 4 otherwise.
        If oTableLayout Then oColumn = 5
        FindJobQuantity(tsmUpdateQty.Text, True, oColumn)

        Try
            ' iProps.iProp is assigned before iProp2 is read, and iProp2 is then used as the
            ' property-set key; any failure while writing is ignored.
            iProps.iProp = My.Settings.DXFJobNumberField
            Dim iPropSet2 As String = iProps.iProp2
            oDoc.PropertySets.Item(iPropSet2).Item(My.Settings.DXFJobNumberField).Value = tsmJobNumber.Text
        Catch ex As Exception
        End Try


        ' The button stays off until SetUpdateButton fires on the next text change.
        tsbUpdateQty.CheckState = CheckState.Unchecked
        tsbUpdateQty.Enabled = False

    End Sub

    ''' <summary>
    ''' Reapplies the job quantity stored in the active document to the freshly loaded grid.
    ''' </summary>
    Sub UpdateQty()
        iJobNumber = 1
        Try
            iProps.iProp = My.Settings.DXFJobNumberQtyField
            Dim iPropSet As String = iProps.iProp2
            ' FindJobQuantity divides by the iJobNumber field, which was just set to 1, so the grid
            ' is multiplied by the stored job quantity. With a stored 5, every quantity is
            ' multiplied by 5 and the field becomes 5.
            Dim storedJobQty As String = oDoc.PropertySets.Item(iPropSet).Item(My.Settings.DXFJobNumberQtyField).Value
            Dim oColumn As Integer = 4
            If oTableLayout Then oColumn = 5
            tsmUpdateQty.Text = FindJobQuantity(storedJobQty, False, oColumn)
        Catch ex As Exception
            ' A missing property or any other failure leaves the quantity box showing 1.
            tsmUpdateQty.Text = 1
        End Try
    End Sub

    ''' <summary>
    ''' Rescales the quantity column from the previous job quantity (iJobNumber) to QtyValue and
    ''' returns QtyValue unchanged as typed, or 1 when it is rejected.
    ''' </summary>
    Function FindJobQuantity(QtyValue As String, iStatus As Boolean, iColumn As Integer)
        If IsNumeric(QtyValue) Then
            ' Decimal values and zero are rejected with a return of 1, leaving the grid and
            ' iJobNumber untouched.
            If QtyValue.Contains(".") Or QtyValue.Contains(",") Or QtyValue = 0 Then
                Return 1
            Else
                ' With iJobNumber 2 and a new value of 6 the factor is 3, so a row quantity of 4
                ' becomes 12.
                Dim iFactor As Double = QtyValue / iJobNumber

                If bSheetMetalLic Then
                    For y = 0 To DataGridView1.RowCount - 1
                        DataGridView1.Item(iColumn, y).Value = DataGridView1.Item(iColumn, y).Value * iFactor
                    Next
                End If

                ' iJobNumber is updated even without the sheet-metal licence, when the grid itself
                ' is not scaled.
                iJobNumber = QtyValue
            End If
        Else
            ' The message is shown only for user-driven calls (iStatus True), so UpdateQty fails
            ' silently on non-numeric stored values.
            If iStatus Then MessageBox.Show("Value Quantity is not numeric." + vbCrLf + "Please enter a number.", My.Resources.AppName, MessageBoxButtons.OK, MessageBoxIcon.Stop)
        End If
        Return QtyValue
    End Function

    ''' <summary>
    ''' Returns True when the folder already exists or was just created after the user agreed, and
    ''' False if the user declines or creation throws.
    ''' </summary>
    Function CheckIfFolderExist(oDir1 As String) As Boolean
        Dim iResponse As DialogResult
        If Not (System.IO.Directory.Exists(oDir1)) Then
            iResponse = MessageBox.Show(lng("Folder does not exist") & ", " & lng("create this folder") & "?", strAppName, MessageBoxButtons.YesNo, MessageBoxIcon.Question)
            If iResponse = DialogResult.Yes Then
                Try
                    System.IO.Directory.CreateDirectory(oDir1)
                    Return True
                Catch Excep As Exception
                    MessageBox.Show(oDir1 + vbCrLf & lng("You have not the right permissions to create this folder"), strAppName, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    Return False
                End Try
            ElseIf iResponse = DialogResult.No Then
                Return False
            Else
                ' Any result other than Yes or No also counts as declining.
                Return False
            End If
        End If
        Return True
    End Function

    Private Sub tsmiDefaulSort_Click(sender As Object, e As EventArgs) Handles tsmiDefaulSort.Click
        ' Opens the sort setup for the sheet-metal table (index 0); the other menu item opens the
        ' standard one (index 1).
        Dim frmTableSortDialog As New frmTableSort(0, "Sheet Metal Parts", bSheetMetalLic)
        frmTableSortDialog.ShowDialog()
    End Sub

    Private Sub tsmiDefaulSort2_Click(sender As Object, e As EventArgs) Handles tsmiDefaulSort2.Click
        Dim frmTableSortDialog As New frmTableSort(1, "Standard", bSheetMetalLic)
        frmTableSortDialog.ShowDialog()
    End Sub

    Private Sub frmSheetMetalExport_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        ' Only the location is stored, so the size is not restored from settings.
        My.Settings.FormPositionMain = New System.Drawing.Point(Me.Location.X, Me.Location.Y)
        My.Settings.Save()
    End Sub

    Private Sub tsmBatchEditor_Click(sender As Object, e As EventArgs) Handles tsmBatchEditor.Click
        ' Start de batcheditor
        Dim pi As New System.Diagnostics.ProcessStartInfo()
        ' The batch editor is expected beside the other assemblies in AssembliesFolder.
        pi.FileName = AssembliesFolder & "\PublishToolBatch.exe"
        System.Diagnostics.Process.Start(pi)
    End Sub

    ''' <summary>
    ''' In create mode, splits each multi-body part listed in MultiBodylist into derived parts
    ''' inside a same-named sub-assembly. Otherwise it returns True at the first part missing any
    ''' derived file, and False when none is missing.
    ''' </summary>
    Function FindDerived(oCreate As Boolean) As Boolean
        Dim oDocDerived As Inventor.PartDocument = Nothing
        Dim oOccDerivedIPT As ComponentOccurrence = Nothing
        Dim oOccDerivedIAM As ComponentOccurrence = Nothing

        For Each vBody As Object In MultiBodylist
            ' ItemByName only finds documents already open in Inventor, so every listed part must
            ' be open.
            oDocDerived = IV.Documents.ItemByName(vBody)
            Dim oCompDef As SheetMetalComponentDefinition = oDocDerived.ComponentDefinition
            If oCreate Then
                ' Silent operation suppresses Inventor dialogs during the split and is set back to
                ' bSilentOperation on every path out of this iteration.
                IV.SilentOperation = True
                oOccDerivedIPT = Nothing
                oOccDerivedIAM = Nothing
                ' C:\p\Frame.ipt yields C:\p\Frame.iam for the sub-assembly.
                Dim sFilePath1 As String = IO.Path.GetDirectoryName(vBody) & "\" & IO.Path.GetFileNameWithoutExtension(vBody) & ".iam"
                ' Returns Nothing when saving a new assembly fails, and this part is then left
                ' as it is.
                Dim oSubAssyDoc As AssemblyDocument = CreateSubAssembly(sFilePath1, Nothing)
                If oSubAssyDoc Is Nothing Then
                    IV.SilentOperation = bSilentOperation
                    Continue For
                End If

                Dim oOcc2 As ComponentOccurrence

                ' Only top-level, unsuppressed occurrences of oDoc are searched for the source
                ' part and the new sub-assembly.
                For Each oOcc2 In CObj(oDoc).ComponentDefinition.Occurrences

                    If oOcc2.Suppressed = False Then

                        Select Case oOcc2.Definition.Document.FullDocumentName
                            Case oDocDerived.FullFileName
                                oOccDerivedIPT = oOcc2
                            Case oSubAssyDoc.FullFileName
                                oOccDerivedIAM = oOcc2
                        End Select

                    End If
                Next

                ' The part's placement is parked as attributes on the sub-assembly occurrence so
                ' that RestorePosition can apply it once the derived parts are in place.
                StorePosition(oOccDerivedIPT, oOccDerivedIAM)

                CreateDerived(oDocDerived, oSubAssyDoc)

                oSubAssyDoc.Save()
                oSubAssyDoc.Close()

                oSubAssyDoc = Nothing
                ' Moves the sub-assembly occurrence onto the stored placement of the source part,
                ' then grounds it so it stays there.
                RestorePosition(oOccDerivedIAM)

                oOccDerivedIAM.Grounded = True

                IV.SilentOperation = bSilentOperation
            Else
                If DerivedPartsMissing(oDocDerived) Then
                    Return True

                End If
            End If

        Next

    End Function


    ''' <summary>
    ''' Derived files are named after the part plus a letter per body index, so Bracket.ipt with two
    ''' bodies expects BracketA.ipt and BracketB.ipt; the function returns False when all exist.
    ''' </summary>
    Function DerivedPartsMissing(oDocDerived As Inventor.PartDocument) As Boolean
        Dim oCompDef2 As SheetMetalComponentDefinition = oDocDerived.ComponentDefinition
        Dim sDir As String = IO.Path.GetDirectoryName(oDocDerived.FullFileName) & "\"
        Dim sFile2 As String
        Dim sFile3 As String = IO.Path.GetFileNameWithoutExtension(oDocDerived.FullFileName)

        Dim charSet As String = "ABCDEFGHIJKLMNOPQRSTUVWXYZ"
        For i = 1 To oCompDef2.SurfaceBodies.Count
            ' GetChar is 1-based, and an index above 26 raises an exception because the letter set
            ' has only 26 characters.
            sFile2 = sDir & sFile3 & Strings.GetChar(charSet, i) & ".ipt"
            If Not IO.File.Exists(sFile2) Then
                Return True
            End If
        Next
    End Function

    ''' <summary>
    ''' Creates one derived sheet-metal part per solid body of oDocDerived with the same thickness,
    ''' k-factor and material. Each part goes into oAssyDoc at the identity placement, after which
    ''' the source part is hidden and made phantom.
    ''' </summary>
    Sub CreateDerived(oDocDerived As Inventor.PartDocument, oAssyDoc As AssemblyDocument)
        Dim oOcc As ComponentOccurrence
        Dim oDocPart As Inventor.PartDocument = Nothing
        Dim newPartCompDef As PartComponentDefinition = Nothing
        Dim derivedDef As DerivedPartUniformScaleDef = Nothing

        Dim charSet As String = "ABCDEFGHIJKLMNOPQRSTUVWXYZ"
        Dim sFile2 As String = Nothing
        Dim sDir As String = IO.Path.GetDirectoryName(oDocDerived.FullFileName) & "\"

        Dim sFile3 As String = IO.Path.GetFileNameWithoutExtension(oDocDerived.FullFileName)
        Dim oOccIAM As ComponentOccurrence

        Dim oTrans As Matrix = IV.TransientGeometry.CreateMatrix
        Dim oCompDef As SheetMetalComponentDefinition = oDocDerived.ComponentDefinition

        Dim sMaterialPart As String = Nothing
        Dim kfactorPart As String = Nothing
        ' Material and k-factor reads are guarded, so a failure leaves them Nothing for the later
        ' steps.
        Try
            sMaterialPart = oDocDerived.ActiveMaterial.DisplayName
        Catch ex As Exception
        End Try
        Try
            kfactorPart = kFactor(oCompDef)
        Catch ex As Exception
        End Try
        Dim oRefParms As ReferenceParameters = oCompDef.Parameters.ReferenceParameters
        Dim oUserParms As UserParameters = oCompDef.Parameters.UserParameters

        'Create the derived part component.
        Dim dThickness As Double

        Dim oSurfbodyIPT As SurfaceBody = Nothing
        ' Body index i picks the file letter, so indexes of non-solid bodies are skipped and their
        ' letters stay unused.
        For i = 1 To oCompDef.SurfaceBodies.Count
            If oCompDef.SurfaceBodies.Item(i).IsSolid Then
                ' Uses the same naming as DerivedPartsMissing. Existing files are skipped, so a
                ' rerun only adds bodies whose part is missing.
                sFile2 = sDir & sFile3 & Strings.GetChar(charSet, i) & ".ipt"
                If Not IO.File.Exists(sFile2) Then
                    dThickness = oCompDef.Thickness.Value
                    oSurfbodyIPT = oCompDef.SurfaceBodies(i)

                    ' Create a new part document.
                    oDocPart = IV.Documents.Add(DocumentTypeEnum.kPartDocumentObject)

                    ' Get the document's component definition.
                    newPartCompDef = oDocPart.ComponentDefinition

                    derivedDef = newPartCompDef.ReferenceComponents.DerivedPartComponents.CreateUniformScaleDef(oDocDerived.FullDocumentName)
                    ' Set the properties.
                    derivedDef.ExcludeAll()
                    Dim oEntity As DerivedPartEntity
                    For Each oEntity In derivedDef.Solids
                        If oEntity.ReferencedEntity.Name = oSurfbodyIPT.Name Then
                            oEntity.IncludeEntity = True
                        End If
                    Next
                    newPartCompDef.ReferenceComponents.DerivedPartComponents.Add(derivedDef)

                    ' SaveAs with False binds the document to sFile2, so the later Save writes to
                    ' that file.
                    oDocPart.SaveAs(sFile2, False)
                    oDocPart.UnitsOfMeasure.LengthUnits = UnitsTypeEnum.kMillimeterLengthUnits

                    oDocPart.Update()
                    oDocPart.SubType = "{9C464203-9BAE-11D3-8BAD-0060B0CE6BB4}"

                    Dim oCompSheetMetal As SheetMetalComponentDefinition = oDocPart.ComponentDefinition

                    Dim oUnfoldMethod As UnfoldMethod
                    ' A linear unfold method named kFactor1 carries the source part's k-factor
                    ' into the new part.
                    oUnfoldMethod = oCompSheetMetal.UnfoldMethods.AddLinearUnfoldMethod("kFactor1", kfactorPart)
                    oCompSheetMetal.UnfoldMethod = oUnfoldMethod
                    ' The style thickness is switched off so the source thickness can be set
                    ' directly, and it is exposed as a property shown without trailing zeros or
                    ' units.
                    oCompSheetMetal.UseSheetMetalStyleThickness = False    'Change SheetMetal Style to Single Thickness

                    With oCompSheetMetal.Thickness
                        .Value = dThickness
                        .ExposedAsProperty = True
                        .CustomPropertyFormat.ShowTrailingZeros = False
                        .CustomPropertyFormat.ShowUnitsString = False
                    End With
                    ' Unfolding creates the flat pattern; exiting its edit mode returns to the
                    ' folded model before saving.
                    oCompSheetMetal.Unfold()
                    oCompSheetMetal.FlatPattern.ExitEdit()

                    oDocPart.Update2(True)

                    ' The active project's material library is used by name, and is opened from
                    ' its file only when it is not loaded yet.
                    Dim sMaterialString As String = IV.DesignProjectManager.ActiveDesignProject.ActiveMaterialLibrary.Name
                    Dim oAssetLibrary As AssetLibrary
                    Try
                        oAssetLibrary = IV.AssetLibraries.Item(sMaterialString)
                    Catch
                        Dim opath As String = IV.DesignProjectManager.ActiveDesignProject.ActiveMaterialLibrary.LibraryFilename

                        oAssetLibrary = IV.AssetLibraries.Open(opath)
                    End Try
                    Dim oAssetMat As Asset = Nothing

                    Try
                        oAssetMat = oAssetLibrary.MaterialAssets.Item(sMaterialPart)
                    Catch ex As Exception
                        MessageBox.Show("Materiaal bestaat niet." & vbCrLf & "Maak deze eerst aan in: " & sMaterialString, sMaterialPart)
                    End Try

                    Dim oNewAsset As Asset = Nothing
                    ' A material missing from the library leaves the part without one.
                    If oAssetMat IsNot Nothing Then
                        ' CopyTo throwing is treated as the material already being in the part,
                        ' which is then taken from the part's own assets.
                        Try
                            oNewAsset = oAssetMat.CopyTo(oDocPart)
                        Catch
                            'Material is already in the list.
                            oNewAsset = oDocPart.Assets.Item(sMaterialPart)
                        End Try
                    End If

                    If oNewAsset IsNot Nothing Then oDocPart.ActiveMaterial = oNewAsset


                    ' A part that fails to save is closed and not placed in the sub-assembly.
                    Try
                        oDocPart.Save()
                    Catch ex As Exception
                        oDocPart.Close(False)
                        Continue For
                    End Try

                    oDocPart.Close(False)

                    ' The identity matrix keeps the derived body in the source part's coordinates
                    ' inside the sub-assembly.
                    oOccIAM = oAssyDoc.ComponentDefinition.Occurrences.Add(sFile2, oTrans)
                    oOccIAM.Grounded = True

                End If
            End If
        Next

        ' Only the first top-level occurrence whose name matches via Like is hidden, leaving the
        ' derived parts visible in its place.
        For Each oOcc In CObj(oDoc).ComponentDefinition.Occurrences
            If oOcc.Definition.Document.FullDocumentName Like oDocDerived.FullFileName Then
                oOcc.Visible = False
                Exit For
            End If
        Next

        ' Phantom BOM structure keeps the hidden source part out of the bill of materials.
        oCompDef.BOMStructure = BOMStructureEnum.kPhantomBOMStructure
        oDocDerived.Save()

        oTrans = Nothing
        oOcc = Nothing
        oSurfbodyIPT = Nothing
        oCompDef = Nothing
        derivedDef = Nothing
        oDocPart = Nothing

    End Sub

    ''' <summary>
    ''' Returns the sub-assembly at sFilePath1, creating, saving and placing it in oDoc when the
    ''' file does not exist yet, or Nothing if saving the new file fails.
    ''' </summary>
    Function CreateSubAssembly(sFilePath1 As String, sPartNr As String)
        Dim oSubAssyDoc As AssemblyDocument = Nothing

        If IO.File.Exists(sFilePath1) Then
            ' An existing file is looked up only among open documents, and no new occurrence is
            ' added in this case.
            oSubAssyDoc = IV.Documents.ItemByName(sFilePath1)
        Else
            'File does not exist so
            'We have to make a new assembly document (.iam)
            oSubAssyDoc = IV.Documents.Add(DocumentTypeEnum.kAssemblyDocumentObject, IV.GetTemplateFile(DocumentTypeEnum.kAssemblyDocumentObject), True)

            'Fill in the part number. Only needed when creating a new part file.
            oSubAssyDoc.PropertySets.Item("{32853F0F-3444-11D1-9E93-0060B03C1CA6}").Item("Part Number").Value = IO.Path.GetFileNameWithoutExtension(sFilePath1)

            Try
                ' On a failed save the unsaved document is closed and Nothing tells FindDerived to
                ' skip this part.
                oSubAssyDoc.SaveAs(sFilePath1, False)
            Catch ex As Exception
                oSubAssyDoc.Close(True)
                Return Nothing
            End Try


            'Let's make a new occurrence of the document.
            Dim oTransGeom As TransientGeometry = IV.TransientGeometry
            Dim oTrans As Matrix = oTransGeom.CreateMatrix

            ' Set its x, y and z coordinates.
            oTrans.SetTranslation(oTransGeom.CreateVector(0.0, 0.0, 0.0), False)

            ' The new sub-assembly is placed at the origin of oDoc; RestorePosition moves it
            ' later.
            Dim oOccIAM As ComponentOccurrence = CObj(oDoc).ComponentDefinition.Occurrences.Add(sFilePath1, oTrans)
        End If

        Return oSubAssyDoc
    End Function


    ''' <summary>
    ''' Copies the 16 values of the part occurrence's transformation matrix into double attributes
    ''' cell0 to cell15 of one attribute set on the sub-assembly occurrence.
    ''' </summary>
    Sub StorePosition(oOccIPT As Inventor.ComponentOccurrence, oOccIAM As Inventor.ComponentOccurrence)
        ' Get the Matrix of the IPT file.
        Dim sAttSetName As String = "Matprop.OccurrencePosition"
        Dim sPrefix As String = "cell"

        Dim oMatrix() As Double = New Double(15) {}
        oOccIPT.Transformation.GetMatrixData(oMatrix)

        ' define the attributes which you want to create
        Dim attValues() As Object = New Object(15) {}
        Dim attNames() As String = New String(15) {}
        Dim attTypes() As ValueTypeEnum = New ValueTypeEnum(15) {}

        ' initialize the above created arrays (add a common prefix for identification purposes)
        Dim i As Integer
        For i = LBound(oMatrix) To UBound(oMatrix)
            attValues(i) = oMatrix(i)
            ' Str gives a leading space for non-negative numbers, so Str(3) is " 3" and Trim makes
            ' the name cell3.
            attNames(i) = sPrefix & Trim(Str(i))
            attTypes(i) = ValueTypeEnum.kDoubleType
        Next

        ' create the attribute set or get the name if already exists
        Dim oAttributeSet As AttributeSet
        ' Reusing an existing set, together with AddAttributes replacing existing values, lets
        ' repeated runs overwrite the stored matrix.
        If oOccIAM.AttributeSets.NameIsUsed(sAttSetName) Then
            oAttributeSet = oOccIAM.AttributeSets.Item(sAttSetName)
        Else
            oAttributeSet = oOccIAM.AttributeSets.Add(sAttSetName)
        End If

        ' create attributes and write values
        oAttributeSet.AddAttributes(attNames, attTypes, attValues, True)
    End Sub

    ''' <summary>
    ''' Reads cell0 to cell15 back from the attribute set written by StorePosition and applies them
    ''' as the occurrence's transformation.
    ''' </summary>
    Sub RestorePosition(oOccIAM As Inventor.ComponentOccurrence)
        'Restore the transformation matrix.
        Dim sAttSetName As String = "Matprop.OccurrencePosition"
        Dim sPrefix As String = "cell"

        'check if attribute set matches the search criteria
        If oOccIAM.AttributeSets.NameIsUsed(sAttSetName) Then
            Dim oAttributeSet As AttributeSet = oOccIAM.AttributeSets.Item(sAttSetName)

            ' create values locally
            Dim oMatrix() As Double = New Double(15) {}

            ' loop all attributes
            Dim iX As Integer
            For iX = 0 To 15
                ' get name of the attribute
                Dim sAttName As String = sPrefix & Trim(Str(iX))

                ' check if the attribute is present in the attribute set
                If oAttributeSet.NameIsUsed(sAttName) Then
                    oMatrix(iX) = oAttributeSet.Item(sAttName).Value
                Else
                    ' If any one of the 16 attributes is absent, the occurrence keeps its current
                    ' placement.
                    Exit Sub
                End If
            Next iX
            'Get the transformation matrix of the IAM file.
            Dim oTransform As Matrix = oOccIAM.Transformation
            'Set the data from the IPT into this matrix.
            oTransform.PutMatrixData(oMatrix)
            'Apply the new matrix to the IPT in the IAM.
            oOccIAM.Transformation = oTransform
        End If
    End Sub


End Class
