' Lets the user edit sheet-metal export settings. On load, the form is placed at a saved position
' and moved to the screen centre unless it fits fully on one screen. ReadFromMatpropLib fills two
' property list views and the DXF font from the XML file named by oLayerXMLfile. AddSettings
' checks the input, copies the control values into My.Settings, saves them, and then writes the
' font, an UnfoldCheck setting and the file-naming list back into the same XML file. The
' module-level flags bLayerConfig, bTextOnDXFConfig, bCheckLinearCSV and bCheckWorkCenterCSV
' decide which extra files AddSettings rebuilds, and AddSettings clears them afterwards.
Imports System.Xml

Partial Public Class frmSheetMetalSettings
	Inherits System.Windows.Forms.Form

	Private Sub frmSheetMetalSettings_Load(sender As Object, e As EventArgs) Handles MyBase.Load
		' The saved coordinates can point at a monitor that is no longer attached, so the result
		' is checked before the form is shown.
		Me.Location = New Point(My.Settings.FormPositionSettings.X, My.Settings.FormPositionSettings.Y)
		If IsOnScreen(Me) = False Then
			Me.CenterToScreen()
		End If
	End Sub
	''' <summary>
	''' Returns True only when the whole form rectangle lies inside the working area of a single
	''' screen. A form that spans two monitors, or that partly overlaps the taskbar, returns False
	''' and is centred.
	''' </summary>
	Function IsOnScreen(form As Form) As Boolean
		For Each Screen As Screen In Screen.AllScreens
			'get screen area
			Dim formRectangle As New Rectangle(form.Left, form.Top, form.Width, form.Height)
			If Screen.WorkingArea.Contains(formRectangle) Then
				Return True
			End If
		Next
		Return False
	End Function

	''' <summary>
	''' The list views are appended to and not cleared first, so calling this twice shows each row
	''' twice. oLconfig is used only for the font lookup; both lists always come from the Default
	''' configuration.
	''' </summary>
	Sub ReadFromMatpropLib(ByVal oLconfig As String)
		' writing to frm

		'TEXT ON DXF
		Try
			Dim propList As String(,) = MatpropLib.XMLlib.readPropList(oLayerXMLfile, "Default" + "/" + "TextOnDXF")
			' Each column i of the array becomes one row: row 1 is the item text, and rows 0 and 2
			' are its two sub-items. The loop stops one column short of GetLength(1), so the last
			' column is never shown; with 4 columns, i runs from 0 to 2.
			For i = 0 To (propList.GetLength(1) - 2)
				Dim item As ListViewItem = New ListViewItem
				item.Text = propList(1, i)
				item.SubItems.Add(propList(0, i))
				item.SubItems.Add(propList(2, i))
				lvwPropertiesText.Items.Add(item)
			Next
		Catch ex As Exception

		End Try

		'Naming
		Try
			' Any exception is swallowed, so a missing node can leave the list empty or only
			' partly filled.
			Dim propList As String(,) = MatpropLib.XMLlib.readPropList(oLayerXMLfile, "Default" + "/" + "SheetMetalFileNaming")
			For i = 0 To (propList.GetLength(1) - 2)
				Dim item As ListViewItem = New ListViewItem
				item.Text = propList(1, i)
				item.SubItems.Add(propList(0, i))
				item.SubItems.Add(propList(2, i))
				lvwSheetMetalFileNaming.Items.Add(item)
			Next
		Catch ex As Exception

		End Try
		' Makes sure there is always at least one naming row, so the count check in AddSettings
		' passes unless the user removes every row.
		If lvwSheetMetalFileNaming.Items.Count < 1 Then
			Dim item As ListViewItem = New ListViewItem
			item.Text = "File Name"
			item.SubItems.Add("")
			item.SubItems.Add("")
			lvwSheetMetalFileNaming.Items.Add(item)
		End If

		'DXF FONT
		Try
			' The fallback font is used only when the lookup throws. A value that is merely absent
			' from the combo list does not reach the Catch block.
			cboDXFFont.SelectedItem = MatpropLib.XMLlib.SettingsStringWithAttributes(oLayerXMLfile, oLconfig, "Text", "Font")
		Catch ex As Exception
			cboDXFFont.SelectedItem = "monotxt"
		End Try

	End Sub

	Private Sub btnApplySettings_Click(sender As Object, e As EventArgs) Handles btnApplySettings.Click
		AddSettings()
	End Sub

	Private Sub btnOkSettings_Click(sender As Object, e As EventArgs) Handles btnOkSettings.Click
		' AddSettings returns early on several failures and leaves the buttons enabled, so the
		' form stays open to be corrected.
		AddSettings()
		' Closes only when AddSettings completed, which leaves the buttons disabled.
		If btnOkSettings.Enabled = False Then
			Me.Close()
		End If
	End Sub

	Private Sub btnCancelSettings_Click(sender As Object, e As EventArgs) Handles btnCancelSettings.Click
		Try
			' The flag is cleared before Close so that code reacting to the closing form sees that
			' it was cancelled.
			bExitFlag = False
			Me.Close()
		Catch ex As Exception
			MessageBox.Show(ex.Message, "MatPropSettings", MessageBoxButtons.OK, MessageBoxIcon.Warning)
		End Try
	End Sub


	''' <summary>
	''' Nothing is written to My.Settings before the folder check and the two list checks. Problems
	''' found later, such as a non-numeric position or an unnamed Custom field, only show a message
	''' and the method carries on. An exception thrown after My.Settings.Save leaves the settings
	''' saved but the XML file unchanged, and the buttons stay enabled.
	''' </summary>
	Sub AddSettings()
		Dim i As Integer
		Dim dVal As Double

		' Leaving here returns with nothing saved and the buttons still enabled.
		If MaakMatpropFolder() = False Then
			Exit Sub
		End If

		'check
		If lvwSheetMetalFileNaming.Items.Count < 1 Then
			MessageBox.Show(lng("No options selected") & "!" & vbNewLine & lng("Please Select at least 1 Option"), My.Resources.AppName, MessageBoxButtons.OK, MessageBoxIcon.Error)
			Exit Sub
		End If


		' The configuration name is used later to build XPath paths, so a combo left with nothing
		' selected gives oLconfig Nothing.
		Dim oLconfig As String = "Default"
		If bLayers = True Then
			'check Layer Configuration
			oLconfig = cboLayerConfig.SelectedItem 'LayerConfiguration
		End If

		'##########################################################
		'check
		If chkSTEPFileName.CheckedItems.Count < 1 Then
			MessageBox.Show(lng("No options selected") & "!" & vbNewLine & lng("Please Select at least 1 Option"), My.Resources.AppName, MessageBoxButtons.OK, MessageBoxIcon.Error)
			Exit Sub
		End If
		Dim szFileNaming As String
		szFileNaming = Nothing
		' Only the first seven entries are read, so the list needs at least seven items or
		' GetItemCheckState throws.
		For i = 0 To 6
			If chkSTEPFileName.GetItemCheckState(i) = CheckState.Checked Then
				' Adds one code per checked entry, in list order. Checking entries 0 and 3 gives
				' the two codes joined with no separator.
				szFileNaming &= iProps.LetterToNumber(chkSTEPFileName.Items(i)(chkSTEPFileName.ValueMember))
			End If
		Next
		My.Settings.FileNamingSTEP = szFileNaming 'Filenaming
		My.Settings.CustomSTEPname = cboCustomSTEPname.Text 'Custom Name STEP
		My.Settings.FileNameSeparatorSTEP = txtSeparatorSTEP.Text 'Separator
		My.Settings.CreateFoldersSTEP = chkCreateFoldersSTEP.Checked 'Create Subfolders STEP
		My.Settings.TopFolder2 = cboTopFolderSTEP.SelectedItem 'Topfolder2
		My.Settings.SubFolder2 = cboSubFolderSTEP.SelectedItem 'Subfolder2


		If bLayerConfig = True Then
			MaakLayerXML(oLconfig)
		End If

		'###################
		'Material properties
		My.Settings.Plaatuitslag = txtExtendsExpression.Text 'Extends expression
		My.Settings.CreateFolders = chkCreateFolders.Checked 'Create folders
		My.Settings.CreateExtends = chkCreateExtends.Checked ' Create Extend property
		My.Settings.DWGFormat = cboDWGFormat.SelectedItem 'DWG Version
		'############
		My.Settings.TopFolder = cboTopFolder.SelectedItem 'Top folder
		My.Settings.SubFolder = cboSubFolder.SelectedItem 'Subfolder
		My.Settings.FindDrawings = chkFindDrawings.Checked ' Find other drawings in current folder
		My.Settings.SetScale = chkSetScale.Checked ' Scale on save
		My.Settings.ScalePropertyField = cboPropertyScale.Text
		'FileNaming
		If String.IsNullOrWhiteSpace(txtSeparator.Text) Then
			If txtSeparator.Text.StartsWith(" ") Then
				My.Settings.FileNameSeparator = "WhiteSpace"
			Else
				My.Settings.FileNameSeparator = Nothing
			End If
		Else
			My.Settings.FileNameSeparator = txtSeparator.Text 'Separator
		End If
		My.Settings.SplineTol = cboLinearTol.SelectedItem 'Linear Tolerance
		'Text on dxf
		My.Settings.LinkDXF = chkLinkDXF.Checked 'Link DXF
		If bTextOnDXFConfig = True Then
			MaakTextOnDXFXML(oLconfig, "TextOnDXF", lvwPropertiesText)
		End If

		My.Settings.InsertBendInfo = chkInsertBendInfo.Checked 'Bend Txt
		My.Settings.InsertFileName = chkInsertFileName.Checked 'Insert File Name

		' When the value is not numeric, the setting keeps its old value and saving goes on.
		If IsNumeric(txtTextPosX.Text) Then
			dVal = CDbl(txtTextPosX.Text)
			My.Settings.DXFtextPosX = dVal
		Else
			MessageBox.Show("Value For Pos x Is Not numeric." & vbNewLine & "Please enter a number.", My.Resources.AppName, MessageBoxButtons.OK, MessageBoxIcon.Error)
		End If
		If IsNumeric(txtTextPosY.Text) Then
			dVal = CDbl(txtTextPosY.Text)
			My.Settings.DXFtextPosY = dVal
		Else
			MessageBox.Show("Value For Pos y Is Not numeric." & vbNewLine & "Please enter a number.", My.Resources.AppName, MessageBoxButtons.OK, MessageBoxIcon.Error)
		End If
		My.Settings.DXFMiddleText = chkDXFtextMid.Checked ' Place Text To Middle If Possible
		My.Settings.DXFtextHeightBend = CDbl(txtBendDXFsize.Value)
		My.Settings.DXFtextHeight = CDbl(txtDXFsize.Value)
		My.Settings.BendIndicator = chkDXFBendIndicator.Checked ' Bend Indicator
		My.Settings.BendIndicatorText = txtBendIndicator.Text
		My.Settings.BendDirection = chkBendDirection.Checked 'Bend Direction
		My.Settings.PrefixBendUp = txtPrefixBendUp.Text
		My.Settings.PrefixBendDown = txtPrefixBendDown.Text
		My.Settings.BendAngle = chkBendAngle.Checked ' Bend Angle
		My.Settings.BendRadius = chkBendRadius.Checked ' Bend Radius
		My.Settings.kFactor = chkKfactor.Checked ' K-Factor
		' "Custom...." is the placeholder entry. Leaving it selected keeps the previous field name
		' and shows a warning, but does not stop the method.
		If cboPropertyField.Text = "Custom...." Then
			MessageBox.Show("iProperty field For expression Is missing!" & vbNewLine & "Please enter a custom name.", My.Resources.AppName, MessageBoxButtons.OK, MessageBoxIcon.Error)
		Else
			My.Settings.PlaatuitslagField = cboPropertyField.Text
		End If
		If cboPropertyField2.Text = "Custom...." Then
			MessageBox.Show("iProperty field For DXF Is missing!" & vbNewLine & "Please enter a custom name.", My.Resources.AppName, MessageBoxButtons.OK, MessageBoxIcon.Error)
		Else
			My.Settings.DXFPropertyField = cboPropertyField2.Text
		End If
		If cboQtyPropertyField.Text = "Custom...." Then
			MessageBox.Show("iProperty field For Quantity Is missing!" & vbNewLine & "Please enter a custom name.", My.Resources.AppName, MessageBoxButtons.OK, MessageBoxIcon.Error)
		Else
			My.Settings.QtyPropertyField = cboQtyPropertyField.Text
		End If
		If cboPropertyFieldPDF1.Text = "Custom...." Then
			MessageBox.Show("iProperty field For PDF File Naming Is missing!" & vbNewLine & "Please enter a custom name.", My.Resources.AppName, MessageBoxButtons.OK, MessageBoxIcon.Error)
		Else
			My.Settings.PDFPropertyField1 = cboPropertyFieldPDF1.Text
		End If

		If cboJobNumber.Text = "Custom...." Then
			MessageBox.Show("iProperty field For Job Number Is missing!" & vbNewLine & "Please enter a custom name.", My.Resources.AppName, MessageBoxButtons.OK, MessageBoxIcon.Error)
		Else
			My.Settings.DXFJobNumberField = cboJobNumber.Text
		End If
		If cboJobNumberQty.Text = "Custom...." Then
			MessageBox.Show("iProperty field For Qty Is missing!" & vbNewLine & "Please enter a custom name.", My.Resources.AppName, MessageBoxButtons.OK, MessageBoxIcon.Error)
		Else
			My.Settings.DXFJobNumberQtyField = cboJobNumberQty.Text
		End If
		If cboPropertyOnDXF.Text = "Custom...." Then
			MessageBox.Show("iProperty field For Text On DXF Is missing!" & vbNewLine & "Please enter a custom name.", My.Resources.AppName, MessageBoxButtons.OK, MessageBoxIcon.Error)
		Else
			My.Settings.DXFJobNumberQtyField = cboJobNumberQty.Text
		End If
		' Any other text leaves ExtendsDisplayPrecision unchanged.
		Select Case cboExtendsDisplay.Text
			Case "0"
				My.Settings.ExtendsDisplayPrecision = 0
			Case "1, 1"
				My.Settings.ExtendsDisplayPrecision = 1
			Case "2, 12"
				My.Settings.ExtendsDisplayPrecision = 2
		End Select
		If rbnFractional.Checked = True Then
			My.Settings.Fractions = True
		Else
			My.Settings.Fractions = False
		End If
		If rbnPDFCurrentSheet.Checked = True Then
			My.Settings.PDFSheetRange = True
		Else
			My.Settings.PDFSheetRange = False
		End If
		' The PDF options are stored as integer flags (1 or 0), not as Booleans.
		If chkPDFColors.Checked = True Then
			My.Settings.PDFColorsBlack = 1
		Else
			My.Settings.PDFColorsBlack = 0
		End If
		If chkPDFLineWeights.Checked = True Then
			My.Settings.PDFLineWeights = 1
		Else
			My.Settings.PDFLineWeights = 0
		End If
		' Removes the last four characters and parses the rest, so "300 dpi" becomes 300. Text
		' shorter than four characters makes Substring throw, and a non-numeric remainder makes
		' ToInt32 throw, in both cases before the settings are saved.
		My.Settings.PDFResolution = Convert.ToInt32(cboPDFResolution.Text.Substring(0, cboPDFResolution.Text.Length - 4))
		My.Settings.PartsListSheetMetalInsert = chkInsertSheetMetalPartsList.Checked
		My.Settings.PartsListSheetMetal = txtInsertSheetMetalPartsList.Text
		My.Settings.CreateBendLines = chkCreateBendLines.Checked
		My.Settings.FileNamePDF = chkFileNamePDF.Checked
		My.Settings.PrintQTYtoPDF = chkPrintQTYonPDF.Checked
		My.Settings.FolderStructurePDF1 = chkFolderStructurePDF1.Checked
		My.Settings.FolderStructurePDF2 = chkFolderStructurePDF2.Checked
		My.Settings.ApprenticePrinter = cboPrinter.Text
		My.Settings.ApprenticeFolder = txtApprenticePDF.Text


		'Unfold list
		If bCheckLinearCSV = True Then CreateUnfoldList() 'checked if toegift
		bCheckLinearCSV = False

		If bCheckWorkCenterCSV = True Then CreateWorkCenterList() 'checked if toegift
		bCheckWorkCenterCSV = False

		My.Settings.HolesCreateMarker = chkHolesCreateMarker.Checked 'HolesCreateMarker
		My.Settings.HolesDecreaseSize = chkHolesDecreaseSize.Checked 'HolesDecreaseSize
		My.Settings.HolesDecrease = CDbl(txtDecreaseHoleSize.Value) 'HolesDecrease
		My.Settings.HolesPercentage = Convert.ToInt32(txtPercentsHoles.Value) 'HolesPercentage
		My.Settings.HolesThreadPercentage = Convert.ToInt32(txtPercentsThreadHoles.Value) ' HolesThreadPercentage
		My.Settings.HolesMarkerSize = CDbl(txtHolesMarkerSize.Value) ' HolesMarkerSize
		My.Settings.HolesMarkerCross = rbnHolesMarkerCross.Checked ' HolesMarkerCross
		My.Settings.ThreadHolesMarkerCross = rbnThreadHolesMarkerCross.Checked ' ThreadHolesMarkerCross
		My.Settings.ThreadHolesMarkerDecrease = rbnHolesMarkerDecrease.Checked ' ThreadHolesMarkerDecrease
		My.Settings.ThreadHolesMarker34 = rbnThreadHolesMarker34.Checked ' ThreadHolesMarker34

		' PropertiesCollect runs before Save, so anything it stores in My.Settings is saved
		' together with the values above.
		PropertiesCollect()
		My.Settings.Save()


		'#####################################################
		'Sheetmetal part Settings
		Dim xmldoc As XmlDocument = New XmlDocument
		Dim xmlnode As XmlNodeList
		Dim node As XmlNode
		' Load throws if the file is missing or is not valid XML. My.Settings has already been
		' saved by then.
		xmldoc.Load(oLayerXMLfile)

		Dim ElementRoot As XmlNode
		' Always the Default configuration, whatever oLconfig holds. UnfoldCheck is appended
		' here. If the node is missing, ElementRoot is Nothing and
		' AppendChild throws.
		ElementRoot = xmldoc.SelectSingleNode("/Configurations/Default")

		xmlnode = xmldoc.SelectNodes("/Configurations/Default/Setting")
		' nodeExist looks for an existing Setting node by name. If one is found, its Value
		' attribute is overwritten; otherwise a new node is created, so repeated saves do not add
		' duplicates.
		node = nodeExist(xmlnode, "UnfoldCheck")
		If node Is Nothing Then
			node = MaakItem(xmldoc, "UnfoldCheck", chkCorrectUnfold.Checked.ToString)
			ElementRoot.AppendChild(node)
		Else
			node.Attributes.GetNamedItem("Value").Value = chkCorrectUnfold.Checked.ToString
		End If

		' Every Text node under the selected configuration is removed before one new Text node is
		' appended under that configuration.
		xmlnode = xmldoc.SelectNodes("Configurations" & "/" & oLconfig & "/" & "Text")
		For Each xNode In xmlnode
			' Removing nodes while looping works here because SelectNodes returns a list built
			' before the loop starts.
			If xNode Is Nothing = False Then
				xNode.ParentNode.RemoveChild(xNode)
			End If
		Next

		node = MaakText(xmldoc, "Text", "Font", cboDXFFont.SelectedItem)
		' Throws if the XML file has no element named after oLconfig under Configurations.
		xmldoc.SelectSingleNode("/Configurations/" & oLconfig).AppendChild(node)

		' The document is written to disk before MaakTextOnDXFXML writes the file-naming list, so
		' the font and UnfoldCheck changes are saved first.
		xmldoc.Save(oLayerXMLfile)
		MaakTextOnDXFXML(oLconfig, "SheetMetalFileNaming", lvwSheetMetalFileNaming)
		'######################################################
		bLayerConfig = False
		' Clearing these flags stops the next Apply from rewriting the layer and text XML unless
		' the user changes them again.
		bTextOnDXFConfig = False

		' Disabled buttons are the signal btnOkSettings_Click uses to close, so this must stay the
		' last step of a complete run.
		btnOkSettings.Enabled = False
		btnApplySettings.Enabled = False


	End Sub

End Class
