' Loads sheet-metal export settings from an XML file into the form's controls and handles the
' form's buttons, list views and tabs. ReadLayerXML finds the configuration element under the
' Configurations root and fills the layer grid, the export format combos and the link check boxes
' from it. It then adds default rows for interior and text lines when the file has none.
' ReadOtherSettings reads the unfold check flag from the same file and configuration. Two list
' views hold property, prefix and suffix entries that are edited through a combo box and two text
' boxes: selecting a row copies it into these editors, and the left button writes them back.
' Tab4Select reloads drawing template choices when the tab named TabPage4 is shown, and closing
' the form stores its position in the application settings.
Imports System.IO
Imports System.Xml

Partial Public Class frmSheetMetalSettings
    Inherits System.Windows.Forms.Form

#Region "Declare"
#End Region

#Region "General LayerInfo XML procedures"
    ''' <summary>
    ''' Rows are addressed by the counter i starting at 0, so the grid must be empty on entry or the
    ''' layer values land on existing rows.
    ''' </summary>
    Sub ReadLayerXML(ByVal oFile As String, ByVal oConfig As String)
        With dgvLayers
            .Columns(0).HeaderText = lng("On")
            .Columns(1).HeaderText = lng("Description")
            .Columns(2).HeaderText = lng("Layer")
            .Columns(3).HeaderText = lng("Color")
        End With

        Dim xmlDoc As XmlDocument = New XmlDocument
        xmlDoc.Load(oFile)
        ' The configuration is an element named after oConfig directly under the Configurations
        ' root, so oConfig must be a valid XML element name and must exist in the file, or
        ' ConfigNode is Nothing.
        Dim ConfigNode As XmlNode = xmlDoc.SelectSingleNode("Configurations" + "/" + oConfig)
        Dim attribColl As XmlAttribute = ConfigNode.Attributes("Property")
        Dim i As Integer
        Dim LayerInternalName As New Generic.List(Of String)

        cboInvPropertyValue.Items.Clear()
        ' The Property attribute is optional; when present, a Value attribute must also be
        ' present. For example, Value="A;B" gives two combo items with A selected.
        If Not attribColl Is Nothing Then
            lblInvProperty.Text = attribColl.Value
            Dim myARR() As String = ConfigNode.Attributes("Value").Value.Split(";")
            For Each myValue As String In myARR
                cboInvPropertyValue.Items.Add(myValue)
            Next myValue
            cboInvPropertyValue.SelectedIndex = 0
        Else
            lblInvProperty.Text = "iProperty"
            cboInvPropertyValue.Items.Clear()
        End If

        '*** Layers ***
        i = 0
        ' Child nodes are visited in document order, and i only advances for Layer nodes, so grid
        ' row i always matches the i-th Layer element.
        For Each item As XmlNode In ConfigNode
            If item.Name = "Layer" Then
                LayerInternalName.Add(item.Attributes.GetNamedItem("InternalName").Value)
                dgvLayers.Rows.Add()
                ' Only a Status of exactly "1" switches a layer on; any other text leaves it
                ' unchecked and draws the row in grey.
                If item.Attributes.GetNamedItem("Status").Value = "1" Then
                    dgvLayers.Rows(i).Cells(0).Value = True
                Else
                    dgvLayers.Rows(i).Cells(0).Value = False
                    dgvLayers.Rows(i).DefaultCellStyle.ForeColor = Color.Gray
                End If
                dgvLayers.Rows(i).Cells(1).Value = lng(item.Attributes.GetNamedItem("InternalName").Value)
                dgvLayers.Rows(i).Cells(2).Value = item.Attributes.GetNamedItem("Name").Value
                ' The colour text is handed to iProps, and iColorIndexRGB is read back as three
                ' semicolon-separated integers for red, green and blue. For example, "255;0;0"
                ' paints the cell red. FromArgb throws if a part falls outside 0 to 255, and the
                ' cell value keeps the original attribute text.
                If item.Attributes.GetNamedItem("Color").Value <> String.Empty Then
                    iProps.iColorRGB = item.Attributes.GetNamedItem("Color").Value
                    Dim myPartArr() As String = iProps.iColorIndexRGB.Split(";")
                    Dim myValue1 As Integer = CInt(myPartArr(0))
                    Dim myValue2 As Integer = CInt(myPartArr(1))
                    Dim myValue3 As Integer = CInt(myPartArr(2))
                    dgvLayers.Rows(i).Cells(3).Style.BackColor = System.Drawing.Color.FromArgb(myValue1, myValue2, myValue3)
                    dgvLayers.Rows(i).Cells(3).Value = item.Attributes.GetNamedItem("Color").Value
                End If
                i += 1
            ElseIf item.Name = "Format" Then
                ' The DXF attribute is read without a guard, while STEP sits in a Try, so a Format
                ' element without STEP leaves cboSTEPFormat unchanged.
                If item.Attributes.GetNamedItem("DXF").Value <> Nothing Then cboDXFFormat.SelectedItem = item.Attributes.GetNamedItem("DXF").Value
                Try
                    If item.Attributes.GetNamedItem("STEP").Value <> Nothing Then cboSTEPFormat.SelectedItem = item.Attributes.GetNamedItem("STEP").Value
                Catch ex As Exception
                End Try
            ElseIf item.Name = "InsertFileNameonExport" Then
                ' The three check boxes share one Try, so a missing or unparsable attribute stops
                ' the remaining boxes from being set. CBool accepts "True", "False" or numeric
                ' text.
                Try
                    chkInsertDXFlink.Checked = CBool(item.Attributes.GetNamedItem("InsertDXFlink").Value)
                    chkInsertSTEPlink.Checked = CBool(item.Attributes.GetNamedItem("InsertSTEPlink").Value)
                    chkInsertSTEP2link.Checked = CBool(item.Attributes.GetNamedItem("InsertSTEP2link").Value)
                Catch ex As Exception
                End Try
            End If
        Next item

        ' The first row's switch is locked so the first layer cannot be turned off. This step
        ' needs at least one Layer element, otherwise Rows(0) does not exist.
        dgvLayers.Rows(0).Cells(0).ReadOnly = True
        ' When no layer has the internal name "Interior lines", a row is appended that copies its
        ' layer name, colour text and back colour from the first row, and is switched on.
        If LayerInternalName.Contains("Interior lines") = False Then
            dgvLayers.Rows.Add()
            dgvLayers.Rows(i).Cells(1).Value = lng("Interior lines")
            dgvLayers.Rows(i).Cells(2).Value = dgvLayers.Rows(0).Cells(2).Value
            dgvLayers.Rows(i).Cells(3).Value = dgvLayers.Rows(0).Cells(3).Value
            dgvLayers.Rows(i).Cells(3).Style.BackColor = dgvLayers.Rows(0).Cells(3).Style.BackColor
            dgvLayers.Rows(i).Cells(0).Value = True
            i += 1
        End If

        ' When no "Text lines" layer exists, one is appended on layer "Text" in yellow. The cell
        ' value is whatever iColorIndex yields after iColor is set to yellow, while the back
        ' colour is set directly.
        If LayerInternalName.Contains("Text lines") = False Then
            dgvLayers.Rows.Add()
            dgvLayers.Rows(i).Cells(1).Value = lng("Text lines")
            dgvLayers.Rows(i).Cells(2).Value = "Text"
            iProps.iColor = Color.Yellow
            dgvLayers.Rows(i).Cells(3).Value = iProps.iColorIndex
            dgvLayers.Rows(i).Cells(3).Style.BackColor = System.Drawing.Color.Yellow
            dgvLayers.Rows(i).Cells(0).Value = True
            i += 1
        End If
    End Sub

    ''' <summary>
    ''' The first Setting element whose ID is UnfoldCheck decides the check box. If there is no such
    ''' element, or its Value is not Boolean text, the Catch leaves the box unchecked.
    ''' </summary>
    Sub ReadOtherSettings(ByVal oFile As String, ByVal oConfig As String)
        Dim xmlDoc As XmlDocument = New XmlDocument
        xmlDoc.Load(oFile)

        Dim myNodeList As XmlNodeList = xmlDoc.SelectNodes("/Configurations" + "/" + oConfig + "/" + "Setting[@ID='UnfoldCheck']")
        Dim nodeUnfoldCheck As XmlNode = Nothing
        ' The loop assigns to the outer variable and exits on the first element. An empty node
        ' list leaves nodeUnfoldCheck as Nothing, which then falls into the Catch below.
        For Each nodeUnfoldCheck In myNodeList
            If nodeUnfoldCheck Is Nothing Then Exit For
            Exit For
        Next

        Try
            chkCorrectUnfold.Checked = CBool(nodeUnfoldCheck.Attributes.GetNamedItem("Value").Value)
        Catch ex As Exception
            chkCorrectUnfold.Checked = False
        End Try
    End Sub

#Region "Shared"
    ''' <summary>
    ''' Returns the first node whose ID attribute equals oNode by exact, case-sensitive comparison,
    ''' or Nothing when none matches. Every node in the list needs an ID attribute.
    ''' </summary>
    Public Function nodeExist(ByVal objNode2 As XmlNodeList, ByVal oNode As String) As XmlNode
        For Each node As XmlNode In objNode2
            If node.Attributes.GetNamedItem("ID").Value = oNode Then
                Return node
            End If
        Next
        Return Nothing
    End Function

    ''' <summary>
    ''' Builds a Setting element with ID and Value attributes, the same shape that nodeExist and
    ''' ReadOtherSettings look up. The element is created by xmlDoc but not attached, so the caller
    ''' must append it.
    ''' </summary>
    Private Function MaakItem(ByVal xmlDoc As XmlDocument, ByVal Name As String, ByVal Value As String) As XmlNode
        Dim xmlE As XmlElement = xmlDoc.CreateElement("Setting")
        Dim xmlAttrID As XmlAttribute = xmlDoc.CreateAttribute("ID")
        Dim xmlAttrValue As XmlAttribute = xmlDoc.CreateAttribute("Value")
        xmlAttrID.Value = Name
        xmlAttrValue.Value = Value

        xmlE.Attributes.Append(xmlAttrID)
        xmlE.Attributes.Append(xmlAttrValue)
        Return xmlE
    End Function
#End Region
#End Region

#Region "General Data tab"
    Private Sub btnDesignData_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDesignData.Click
        ' The path is joined without a separator, so DesignDataPath must already end with one.
        Dim matPropFolder As String = oDesignProjectMgr.ActiveDesignProject.DesignDataPath & "Matprop"
        Try
            If System.IO.Directory.Exists(matPropFolder) = False Then
                System.IO.Directory.CreateDirectory(matPropFolder)
            End If
        Catch ex As Exception
            MessageBox.Show("Unable to create Matprop folder" + vbCrLf + "Create a folder 'Matprop' by hand in your 'Design Data' folder", My.Resources.AppName, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

        Dim AlreadyOpen As Boolean = False
        Dim shellOpen As SHDocVw.ShellWindows = New SHDocVw.ShellWindows()
        For Each oShellWindow As SHDocVw.InternetExplorer In shellOpen
            ' Shell windows include browser windows, so only those run by explorer.exe are checked
            ' for the folder.
            If oShellWindow.FullName.EndsWith("explorer.exe") Then
                Try
                    ' An empty or non-file location makes the Uri constructor throw; the empty
                    ' Catch skips that window. LocalPath must match the folder text exactly, so a
                    ' different case or a trailing separator counts as not open.
                    Dim myUrl As Uri = New Uri(oShellWindow.LocationURL)
                    If myUrl.LocalPath = matPropFolder Then
                        ' folder is already opened by windows explorer, so show the window that is already open
                        ' SW_RESTORE       ' Activates and displays a window. If the window is minimized or maximized, the system restores it to its original size and position. 
                        ShowWindow(oShellWindow.HWND, 9)
                        ' Restoring the existing window and skipping the launch below keeps a
                        ' second explorer window from opening on the same folder.
                        AlreadyOpen = True
                        Exit For
                    End If
                Catch
                End Try
            End If
        Next

        ' Quoting keeps a folder path with spaces as a single argument to explorer.
        If AlreadyOpen = False Then Process.Start("explorer.exe", ControlChars.Quote & matPropFolder & ControlChars.Quote)

        ' The settings form closes whether or not the folder could be created or opened.
        Close()
    End Sub

    Private Sub btnBrowse_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBrowse.Click
        With fbdApprentice
            .Description = "Select PDF Output Folder"
            .ShowNewFolderButton = False
            .RootFolder = Environment.SpecialFolder.Desktop
            .ShowDialog()
            ' The dialog result is not checked, so cancelling still applies any path left from an
            ' earlier selection. Comparing a String with Nothing in VB treats an empty path as
            ' Nothing.
            If .SelectedPath <> Nothing Then
                txtApprenticePDF.Text = .SelectedPath
                SetButtons()
            End If
        End With
    End Sub

    Public Function PropertiesCollect() As String
        Return Nothing
    End Function

    ''' <summary>
    ''' My.Settings is saved only when the font dialog returns OK.
    ''' </summary>
    Private Sub btnPrintQtySettings_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPrintQtySettings.Click
        Dim oFrmQtyFontSettings As New frmQtyFontSettings
        If oFrmQtyFontSettings.ShowDialog() = DialogResult.OK Then
            My.Settings.Save()
        End If
    End Sub

    ''' <summary>
    ''' If the selected row already holds the property shown in the combo, only its prefix and
    ''' suffix are updated. Otherwise a new row is appended at the end. For example, with "Material"
    ''' selected and "Mass" in the combo, a new Mass row is added.
    ''' </summary>
    Private Sub btnPropLeft_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPropLeft.Click
        Dim lvi As ListViewItem

        If lvwPropertiesText.SelectedItems.Count > 0 Then
            Dim selectedIndex As Integer = lvwPropertiesText.SelectedIndices(0)
            If lvwPropertiesText.Items.Item(selectedIndex).Text = cboPropertyOnDXF.Text Then
                lvwPropertiesText.Items.Item(selectedIndex).SubItems(1).Text = txtPrefixOnDXF.Text
                lvwPropertiesText.Items.Item(selectedIndex).SubItems(2).Text = txtSuffixOnDXF.Text
                Return
            End If
        End If

        lvi = New ListViewItem
        lvi.Text = cboPropertyOnDXF.Text
        lvi.SubItems.Add(txtPrefixOnDXF.Text)
        lvi.SubItems.Add(txtSuffixOnDXF.Text)
        lvwPropertiesText.Items.Insert(lvwPropertiesText.Items.Count, lvi)
    End Sub

    ''' <summary>
    ''' Only the first selected item moves. It is removed and reinserted one place higher, and the
    ''' first row stays where it is.
    ''' </summary>
    Private Sub btnPropMoveUp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPropMoveUp.Click
        If lvwPropertiesText.SelectedItems.Count = 0 Then Exit Sub

        If lvwPropertiesText.SelectedItems(0).Index <> 0 Then
            Dim oldPosition As Integer

            oldPosition = lvwPropertiesText.SelectedItems(0).Index
            Dim selItem As ListViewItem = lvwPropertiesText.SelectedItems(0)
            Me.lvwPropertiesText.Items.Remove(selItem)
            Me.lvwPropertiesText.Items.Insert(oldPosition - 1, selItem)
        End If
    End Sub

    Private Sub btnPropMoveDown_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPropMoveDown.Click
        If lvwPropertiesText.SelectedItems.Count = 0 Then Exit Sub

        ' An index one less than the count marks the last row, which cannot move further down.
        If lvwPropertiesText.SelectedItems(0).Index + 1 = lvwPropertiesText.Items.Count Then Exit Sub 'last one

        Dim oldPosition As Integer

        oldPosition = lvwPropertiesText.SelectedItems(0).Index
        Dim selItem As ListViewItem = lvwPropertiesText.SelectedItems(0)
        Me.lvwPropertiesText.Items.Remove(selItem)
        Me.lvwPropertiesText.Items.Insert(oldPosition + 1, selItem)
    End Sub

    ''' <summary>
    ''' The editors are cleared after removal, so a later add does not reuse the removed entry's
    ''' values.
    ''' </summary>
    Private Sub btnPropRemove_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPropRemove.Click
        If lvwPropertiesText.SelectedItems.Count = 0 Then Exit Sub
        lvwPropertiesText.Items.Remove(lvwPropertiesText.SelectedItems(0))
        cboPropertyOnDXF.SelectedIndex = -1
        txtPrefixOnDXF.Text = ""
        txtSuffixOnDXF.Text = ""
    End Sub

    ''' <summary>
    ''' Copies the selected row into the editors for btnPropLeft to write back. When the selection
    ''' is cleared the editors keep their text.
    ''' </summary>
    Private Sub lvwPropertiesText_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lvwPropertiesText.SelectedIndexChanged
        If lvwPropertiesText.SelectedItems.Count = 0 Then Exit Sub
        Dim selectedItem As Integer = lvwPropertiesText.SelectedIndices(0)
        cboPropertyOnDXF.Text = lvwPropertiesText.Items.Item(selectedItem).Text
        txtPrefixOnDXF.Text = lvwPropertiesText.Items.Item(selectedItem).SubItems(1).Text
        txtSuffixOnDXF.Text = lvwPropertiesText.Items.Item(selectedItem).SubItems(2).Text
    End Sub

    ''' <summary>
    ''' Same update-or-append rule as btnPropLeft, applied to the file naming list and its own
    ''' editors.
    ''' </summary>
    Private Sub btnSmFileNamingLeft_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSmFileNamingLeft.Click
        Dim lvi As ListViewItem

        If lvwSheetMetalFileNaming.SelectedItems.Count > 0 Then
            Dim selectedIndex As Integer = lvwSheetMetalFileNaming.SelectedIndices(0)
            If lvwSheetMetalFileNaming.Items.Item(selectedIndex).Text = cboPropertySmFileNaming.Text Then
                lvwSheetMetalFileNaming.Items.Item(selectedIndex).SubItems(1).Text = txtPrefixSmFileNaming.Text
                lvwSheetMetalFileNaming.Items.Item(selectedIndex).SubItems(2).Text = txtSuffixSmFileNaming.Text
                Return
            End If
        End If

        lvi = New ListViewItem
        lvi.Text = cboPropertySmFileNaming.Text
        lvi.SubItems.Add(txtPrefixSmFileNaming.Text)
        lvi.SubItems.Add(txtSuffixSmFileNaming.Text)
        lvwSheetMetalFileNaming.Items.Insert(lvwSheetMetalFileNaming.Items.Count, lvi)
    End Sub

    ''' <summary>
    ''' Moves the first selected file naming entry up one place, as btnPropMoveUp does.
    ''' </summary>
    Private Sub btnSmFileNamingMoveUp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSmFileNamingMoveUp.Click
        If lvwSheetMetalFileNaming.SelectedItems.Count = 0 Then Exit Sub

        If lvwSheetMetalFileNaming.SelectedItems(0).Index <> 0 Then
            Dim oldPosition As Integer

            oldPosition = lvwSheetMetalFileNaming.SelectedItems(0).Index
            Dim selItem As ListViewItem = lvwSheetMetalFileNaming.SelectedItems(0)
            Me.lvwSheetMetalFileNaming.Items.Remove(selItem)
            Me.lvwSheetMetalFileNaming.Items.Insert(oldPosition - 1, selItem)
        End If
    End Sub

    ''' <summary>
    ''' Moves the first selected file naming entry down one place, unless it is already the last
    ''' row.
    ''' </summary>
    Private Sub btnSmFileNamingMoveDown_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSmFileNamingMoveDown.Click
        If lvwSheetMetalFileNaming.SelectedItems.Count = 0 Then Exit Sub

        If lvwSheetMetalFileNaming.SelectedItems(0).Index + 1 = lvwSheetMetalFileNaming.Items.Count Then Exit Sub 'last one

        Dim oldPosition As Integer

        oldPosition = lvwSheetMetalFileNaming.SelectedItems(0).Index
        Dim selItem As ListViewItem = lvwSheetMetalFileNaming.SelectedItems(0)
        Me.lvwSheetMetalFileNaming.Items.Remove(selItem)
        Me.lvwSheetMetalFileNaming.Items.Insert(oldPosition + 1, selItem)
    End Sub

    ''' <summary>
    ''' Removes the first selected file naming entry and clears its editors.
    ''' </summary>
    Private Sub btnSmFileNamingRemove_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSmFileNamingRemove.Click
        If lvwSheetMetalFileNaming.SelectedItems.Count = 0 Then Exit Sub
        lvwSheetMetalFileNaming.Items.Remove(lvwSheetMetalFileNaming.SelectedItems(0))
        cboPropertySmFileNaming.SelectedIndex = -1
        txtPrefixSmFileNaming.Text = ""
        txtSuffixSmFileNaming.Text = ""
    End Sub

    ''' <summary>
    ''' Loads the selected file naming entry into its editors.
    ''' </summary>
    Private Sub lvwSheetMetalFileNaming_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lvwSheetMetalFileNaming.SelectedIndexChanged
        If lvwSheetMetalFileNaming.SelectedItems.Count = 0 Then Exit Sub
        Dim selectedItem As Integer = lvwSheetMetalFileNaming.SelectedIndices(0)
        cboPropertySmFileNaming.Text = lvwSheetMetalFileNaming.Items.Item(selectedItem).Text
        txtPrefixSmFileNaming.Text = lvwSheetMetalFileNaming.Items.Item(selectedItem).SubItems(1).Text
        txtSuffixSmFileNaming.Text = lvwSheetMetalFileNaming.Items.Item(selectedItem).SubItems(2).Text
    End Sub
#End Region

    ''' <summary>
    ''' The form's position is stored and saved on every close, including the close that
    ''' btnDesignData triggers.
    ''' </summary>
    Private Sub frmSheetMetalSettings_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        My.Settings.FormPositionSettings = New Point(Me.Location.X, Me.Location.Y)

        My.Settings.Save()
    End Sub

    Private Sub TabControl1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TabControl1.SelectedIndexChanged
        ' The tab is matched by its Name, so renaming TabPage4 stops Tab4Select from running.
        Select Case TabControl1.SelectedTab.Name
            Case Is = "TabPage4"
                Tab4Select()
        End Select
    End Sub

    ''' <summary>
    ''' The configuration combos are rebuilt on every visit to the tab. Templates are always read
    ''' from the Default configuration, whatever configuration the grid shows. If several
    ''' DrawingTemplate elements share a Type, the last one wins, and if the file is missing,
    ''' nothing is selected.
    ''' </summary>
    Sub Tab4Select()
        cboDrawingConfig1.Items.Clear()
        cboDrawingConfig2.Items.Clear()
        cboDrawingConfig1.Items.Add("Standard")
        cboDrawingConfig1.Items.Add("Flat Pattern")
        cboDrawingConfig2.Items.Add("Standard")
        cboDrawingConfig2.Items.Add("Flat Pattern")

        If System.IO.File.Exists(oLayerXMLfile) = True Then
            Dim myXMLdoc As XmlDocument = New XmlDocument
            myXMLdoc.Load(oLayerXMLfile)
            Dim myNodeList As XmlNodeList = Nothing
            If Not myXMLdoc Is Nothing Then
                myNodeList = myXMLdoc.SelectNodes("/Configurations" + "/" + "Default" + "/" + "DrawingTemplate")
            End If

            For Each node As XmlNode In myNodeList
                If Not node Is Nothing Then
                    ' SheetMetal entries drive the first template and configuration pair, and
                    ' Standard entries drive the second. Each element needs Type, File and Config
                    ' attributes.
                    If node.Attributes.GetNamedItem("Type").Value = "SheetMetal" Then
                        cboDrawingTemplates1.SelectedItem = node.Attributes.GetNamedItem("File").Value
                        cboDrawingConfig1.SelectedItem = node.Attributes.GetNamedItem("Config").Value
                    End If
                    If node.Attributes.GetNamedItem("Type").Value = "Standard" Then
                        cboDrawingTemplates2.SelectedItem = node.Attributes.GetNamedItem("File").Value
                        cboDrawingConfig2.SelectedItem = node.Attributes.GetNamedItem("Config").Value
                    End If
                End If
            Next
        End If
    End Sub
End Class
