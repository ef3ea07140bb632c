' Handles the save and load work behind a sheet metal settings form. It stores a work-center grid
' in a semicolon-separated CSV and puts a filter index and a layout string into My.Settings. It
' exports and imports every application setting as "type;name;value" text lines, and it opens the
' bend tables folder in Explorer. It also writes one named configuration into the layer XML file
' at oLayerXMLfile. MaakLayerXML and MaakTextOnDXFXML both work on that file: each one removes the
' child elements it is about to rewrite, appends fresh ones made by the small element-building
' functions, and saves. MaakTextOnDXFXML neither creates the file nor adds the configuration
' element, so it relies on MaakLayerXML having done so.
Imports System.Windows.Forms
Imports Microsoft.Win32
Imports System.IO
Imports Inventor
Imports System.Runtime.InteropServices
Imports System.Text
Imports System.Xml
Imports System.Configuration
Imports SHDocVw


Partial Public Class frmSheetMetalSettings
    Inherits System.Windows.Forms.Form


    '================================================================================================================
    'oLconfig voor de Configuratie selecteren van DXF layers in XML-bestand.
    'Als op het XML-bestand een rechtermuisklik wordt gedaan dan verschijnen in het menu de naam van de configuraties.
    'Op het oLConfig vastzetten na het Formmaken en dan met dit configName de juiste selectie voor layers en Drawing Een Formattemplate selecteren.
    'Stap1 : Bij selectie van de configuratie wordt een functie aanroepen om op basis van configuratie naam en voortarbeiden de layers weer te geven, drawing template te zoeken en dxf sweaks drawing template weergeven
    '        Deze aangeroepen functie maakt ook de panels.settings aan.
    'Stap2 : Een setting functie welke bij het laden van formulier (frmSettingNieuw) het eerste deel van de code uitvoert (XML-lezen) als bij deze load is 'Current' geselecteerd.
    'Stap3 : fnRunImportDXF uitbreiden met functie om layers naar XML-bestand te schrijven voor de configuratie naam welke in DD-file wordt meegegevens
    '================================================================================================================

    Public Sub CreateWorkCenterList()
        '------------------------------------------------------
        'Actieve rij in DGV ophalen
        '------------------------------------------------------
        For Each row As DataGridViewRow In dgvWorkCenters.Rows
            ' The first row with a ticked checkbox in column 0 decides the filter index, and Exit
            ' For ignores any later ticked rows. If no row is ticked, FilterIndex keeps its
            ' previous value.
            If row.Cells(0).Value = True Then
                ' Row positions 1 to 3 are stored as they are, and positions 4 to 6 map to fixed
                ' codes (position 5, Index 4, stores 4). Positions past 6 match no Case, so the
                ' setting is left unchanged.
                Select Case row.Index + 1
                    Case Is < 4
                        My.Settings.FilterIndex = row.Index + 1
                    Case 4
                        My.Settings.FilterIndex = 203
                    Case 5
                        My.Settings.FilterIndex = 4
                    Case 6
                        My.Settings.FilterIndex = 200
                End Select
                Exit For
            End If
        Next

        '------------------------------------------------------------------
        'Get all active routings
        '------------------------------------------------------------------
        Dim layoutNumbers As String = "111122"
        ' Only grid rows from index 8 up to RowCount-2 count as routings, the same range the CSV
        ' below writes. Each row's column 4 is appended to the fixed prefix; for example, values
        ' "3" and "1" in rows 8 and 9 give "11112231".
        For i = 8 To dgvWorkCenters.RowCount - 2
            layoutNumbers = layoutNumbers & dgvWorkCenters.Rows.Item(i).Cells.Item(4).Value
        Next
        ' This only assigns the setting in memory; nothing in this method calls My.Settings.Save.
        My.Settings.LayoutNumbers = layoutNumbers
        'Folder aanmaken als deze nog niet bestaat
        Dim strPath As String = System.IO.Path.GetDirectoryName(CSVfileWorkCenters)
        ' A failure here only shows a message and the method goes on, so the CSV write below then
        ' fails too and shows its own message.
        Try
            If IO.Directory.Exists(strPath) = False Then
                IO.Directory.CreateDirectory(strPath)
            End If
        Catch ex As Exception
            MessageBox.Show("Unable to create Eldevo folder" & vbCrLf & "Create a new folder 'Eldevo' in your 'Design Data' folder", My.Resources.AppName, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

        '------------------------------------------------------------------
        'WorkCenters in csv bestand opslaan
        '------------------------------------------------------------------
        Try
            ' Passing False overwrites the file each time, so it holds exactly the current grid
            ' rows and none from earlier saves.
            Using objWriter As New System.IO.StreamWriter(CSVfileWorkCenters, False, utf8WithoutBom)
            For row As Integer = 8 To dgvWorkCenters.RowCount - 2
                ' Columns 2 and 3 hold parallel ";"-separated lists that are interleaved by
                ' position. For example, column 1 Tag "T" and Value "Laser", codes "C1;C2" and
                ' separators "S1;S2" give the line "TLaser;C1;S1;C2;S2".
                Dim strArrayCodeTemp() As String = Convert.ToString(dgvWorkCenters.Rows(row).Cells(2).Value).Split(";")
                Dim strArraySepTemp() As String = Convert.ToString(dgvWorkCenters.Rows(row).Cells(3).Value).Split(";")

                Dim csvFields As New List(Of String)
                csvFields.Add(dgvWorkCenters.Rows(row).Cells(1).Tag & dgvWorkCenters.Rows(row).Cells(1).Value)
                For i As Integer = 0 To strArrayCodeTemp.Count - 1
                    csvFields.Add(strArrayCodeTemp(i))
                    csvFields.Add(strArraySepTemp(i))
                Next
                objWriter.WriteLine(String.Join(";", csvFields))
            Next
            End Using
        Catch ex As Exception
            ' Any exception inside the Using lands here, not only file access errors. Lines
            ' written before the exception stay in the file because Using still closes the writer.
            MessageBox.Show("Unable update work center list" & vbCrLf & "File is read only or in use.", My.Resources.AppName, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Brings forward an open Explorer window already showing the Bend Tables folder, or starts a
    ''' new Explorer on that folder if there is none; the form closes in both cases.
    ''' </summary>
    Private Sub btnOpenBendFolder_Click(sender As Object, e As EventArgs) Handles btnOpenBendFolder.Click
        ' DesignDataPath is joined without a separator, so it has to end with a backslash. The
        ' same holds for the "Eldevo\" path in the export dialog.
        Dim sCheck As String = oDesignProjectMgr.ActiveDesignProject.DesignDataPath & "Bend Tables"
        Dim bFoundFolder As Boolean = False
        Dim shw As SHDocVw.ShellWindows = New ShellWindows
        ' ShellWindows lists both browser and File Explorer windows, so only windows whose
        ' executable path ends in explorer.exe are checked.
        For Each ie As InternetExplorer In shw
            If ie.FullName.EndsWith("explorer.exe") Then
                Try
                    ' LocationURL is a file URI, and LocalPath turns it back into a path for an
                    ' exact, case-sensitive string comparison with sCheck. The empty Catch skips
                    ' windows whose URL cannot be parsed, such as an empty one.
                    Dim oPath As New Uri(ie.LocationURL)
                    If oPath.LocalPath = sCheck Then
                        ShowWindow(ie.HWND, 9)
                        bFoundFolder = True
                        Exit For
                    End If
                Catch ex As Exception
                End Try
            End If
        Next
        If Not bFoundFolder Then
            ' The quotes keep a path with spaces, such as the "Bend Tables" part, as a single
            ' argument.
            System.Diagnostics.Process.Start("explorer.exe", ControlChars.Quote & sCheck & ControlChars.Quote)
        End If
        Me.Close()
    End Sub

    ''' <summary>
    ''' Writes every loaded setting as "full type name;setting name;value", one line each, in the
    ''' format btnImportSettings_Click parses.
    ''' </summary>
    Private Sub btnExportSettings_Click(sender As Object, e As EventArgs) Handles btnExportSettings.Click
        Dim dlgSaveFile As New SaveFileDialog
        dlgSaveFile.DefaultExt = ".EldeVoSettings"
        dlgSaveFile.Filter = "EldeVo Publish Tool Settings (*.EldeVoSettings)|*EldeVoSettings"
        dlgSaveFile.FileName = "Publish Tool.EldeVoSettings"
        dlgSaveFile.InitialDirectory = oDesignProjectMgr.ActiveDesignProject.DesignDataPath + "Eldevo\"

        If dlgSaveFile.ShowDialog = DialogResult.OK Then
            Dim Seperating As String = ";"

            ' Creates a new file, write the contents to it, then closes the file
            Using objWriter As New System.IO.StreamWriter(dlgSaveFile.FileName)
                For Each OneSetting As SettingsPropertyValue In My.Settings.PropertyValues
                    ' Colors are written as the signed integer from ToArgb, and the import turns
                    ' that back with Color.FromArgb; for example, opaque red is written as -65536.
                    If OneSetting.Property.PropertyType.ToString = "System.Drawing.Color" Then
                        objWriter.WriteLine(OneSetting.Property.PropertyType.ToString & Seperating & OneSetting.Name & Seperating & OneSetting.PropertyValue.toargb.ToString)
                    Else
                        ' Fields are separated by ";"; the import takes all after the second ";"
                        ' as the value, so a value that contains ";" comes back whole.
                        objWriter.WriteLine(OneSetting.Property.PropertyType.ToString & Seperating & OneSetting.Name & Seperating & OneSetting.SerializedValue)
                    End If
                Next
            End Using
            MessageBox.Show("Settings has been saved to the specified file", "Publish Tool Export", MessageBoxButtons.OK, MessageBoxIcon.Information)
        End If
    End Sub

    ''' <summary>
    ''' Replaces all settings with the contents of the chosen file: everything is reset first, then
    ''' each line is applied by its type name.
    ''' </summary>
    Private Sub btnImportSettings_Click(sender As Object, e As EventArgs) Handles btnImportSettings.Click
        Dim OpenFileDialog1 As New OpenFileDialog
        OpenFileDialog1.Filter = "EldeVo Publish Tool Settings (*.EldeVoSettings)|*EldeVoSettings"
        If OpenFileDialog1.ShowDialog = DialogResult.OK Then
            Dim Punt As String = System.Globalization.CultureInfo.CurrentCulture.NumberFormat.NumberDecimalSeparator
            ' Reset followed by Save returns every setting to its default, so a setting missing
            ' from the file ends up at its default rather than its earlier value.
            My.Settings.Reset()
            My.Settings.Save()
            Using sr As New System.IO.StreamReader(OpenFileDialog1.FileName)
                ' Reads lines until Peek reports that no characters remain.
                While sr.Peek() > 0
                    Dim Regel() As String = sr.ReadLine.Split(";".ToCharArray, 3)
                    ' Lines whose type is not one of these five are skipped, so those settings
                    ' stay at the defaults restored above.
                    Select Case Regel(0)
                        Case "System.Boolean"
                            My.Settings.Item(Regel(1)) = CBool(Regel(2))
                        Case "System.String"
                            My.Settings.Item(Regel(1)) = Regel(2)
                        Case "System.Int32"
                            My.Settings.Item(Regel(1)) = CInt(Regel(2))
                        Case "System.Double"
                            ' Both "." and "," are replaced with the current culture's decimal
                            ' separator before CDbl, which parses with that culture. For example,
                            ' "2.5" becomes "2,5" on a comma culture and parses as 2.5.
                            My.Settings.Item(Regel(1)) = CDbl(Regel(2).Replace(".", Punt).Replace(",", Punt))
                        Case "System.Drawing.Color"
                            My.Settings.Item(Regel(1)) = System.Drawing.Color.FromArgb(CInt(Regel(2)))
                    End Select
                End While
            End Using
            ' Saves the imported values; the form then closes so it does not keep showing values
            ' loaded before the import.
            My.Settings.Save()
            MessageBox.Show("Import of settings successfull", "Publish Tool Import", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Me.Close()
        End If
    End Sub

    ''' <summary>
    ''' Shows the active project's design data path as a tooltip while the pointer rests on the
    ''' work-center group.
    ''' </summary>
    Private Sub grpWorkCenters_MouseHover(sender As Object, e As EventArgs) Handles grpWorkCenters.MouseHover
        tt2.ToolTipTitle = "Design Data Folder"
        tt2.ToolTipIcon = System.Windows.Forms.ToolTipIcon.Info
        tt2.SetToolTip(grpWorkCenters, oDesignProjectMgr.ActiveDesignProject.DesignDataPath)
    End Sub


    ''' <summary>
    ''' Makes an element named after the configuration; the name must be a valid XML element name,
    ''' or CreateElement throws an XmlException.
    ''' </summary>
    Private Function MaakConfiguratie(ByVal xmlDoc As System.Xml.XmlDocument, ByVal ConfigName As String)
        'Create the configuration element.
        Return (xmlDoc.CreateElement(ConfigName))
    End Function
    ''' <summary>
    ''' Builds an unattached Layer element with InternalName, Name, Status and Color attributes in
    ''' that order; the caller appends it under the configuration element.
    ''' </summary>
    Private Function MaakLayer(ByVal xmlDoc As System.Xml.XmlDocument, ByVal InternalName As String, ByVal Name As String, ByVal Status As String, ByVal Kleurnummer As String)
        'Create a layer element.
        Dim layerElement As System.Xml.XmlElement = xmlDoc.CreateElement("Layer")
        Dim InternalNameAttribute As System.Xml.XmlAttribute = xmlDoc.CreateAttribute("InternalName")
        Dim NameAttribute As System.Xml.XmlAttribute = xmlDoc.CreateAttribute("Name")
        Dim StatusAttribute As System.Xml.XmlAttribute = xmlDoc.CreateAttribute("Status")
        Dim ColorAttribute As System.Xml.XmlAttribute = xmlDoc.CreateAttribute("Color")

        InternalNameAttribute.Value = InternalName
        NameAttribute.Value = Name
        StatusAttribute.Value = Status
        ColorAttribute.Value = Kleurnummer

        layerElement.Attributes.Append(InternalNameAttribute)
        layerElement.Attributes.Append(NameAttribute)
        layerElement.Attributes.Append(StatusAttribute)
        layerElement.Attributes.Append(ColorAttribute)
        Return layerElement

    End Function
    ''' <summary>
    ''' Builds an unattached Format element whose DXF and STEP attributes hold the chosen export
    ''' formats.
    ''' </summary>
    Private Function MaakFormat(ByVal xmlDoc As System.Xml.XmlDocument, ByVal DXF As String, ByVal STEP1 As String) As System.Xml.XmlNode
        Dim formatElement As System.Xml.XmlElement
        Dim DXFAttribute As System.Xml.XmlAttribute
        Dim STEP1Attribute As System.Xml.XmlAttribute


        'Create a format element.
        formatElement = xmlDoc.CreateElement("Format")
        DXFAttribute = xmlDoc.CreateAttribute("DXF")
        STEP1Attribute = xmlDoc.CreateAttribute("STEP")

        DXFAttribute.Value = DXF
        STEP1Attribute.Value = STEP1
        formatElement.Attributes.Append(DXFAttribute)
        formatElement.Attributes.Append(STEP1Attribute)

        Return formatElement
    End Function
    ''' <summary>
    ''' Builds an unattached element of any name that carries one attribute with the given value.
    ''' </summary>
    Private Function MaakText(ByVal xmlDoc As System.Xml.XmlDocument, ByVal _element As String, ByVal _attribute As String, ByVal _value As String) As System.Xml.XmlNode
        Dim oElement As System.Xml.XmlElement
        Dim oAttribute As System.Xml.XmlAttribute

        oElement = xmlDoc.CreateElement(_element)
        oAttribute = xmlDoc.CreateAttribute(_attribute)

        oAttribute.Value = _value

        oElement.Attributes.Append(oAttribute)

        Return oElement
    End Function

    ''' <summary>
    ''' Builds the InsertFileNameonExport element; MaakLayerXML passes Boolean.ToString results, so
    ''' the attributes hold "True" or "False".
    ''' </summary>
    Private Function InsertFileNameonExport(ByVal xmlDoc As System.Xml.XmlDocument, ByVal DXFlink As String, ByVal STEPlink As String, ByVal STEP2link As String) As System.Xml.XmlNode
        Dim oElement As System.Xml.XmlElement
        Dim oAttributeDXF As System.Xml.XmlAttribute
        Dim oAttributeSTEP As System.Xml.XmlAttribute
        Dim oAttributeSTEP2 As System.Xml.XmlAttribute

        oElement = xmlDoc.CreateElement("InsertFileNameonExport")
        oAttributeDXF = xmlDoc.CreateAttribute("InsertDXFlink")
        oAttributeSTEP = xmlDoc.CreateAttribute("InsertSTEPlink")
        oAttributeSTEP2 = xmlDoc.CreateAttribute("InsertSTEP2link")

        oAttributeDXF.Value = DXFlink
        oAttributeSTEP.Value = STEPlink
        oAttributeSTEP2.Value = STEP2link

        oElement.Attributes.Append(oAttributeDXF)
        oElement.Attributes.Append(oAttributeSTEP)
        oElement.Attributes.Append(oAttributeSTEP2)

        Return oElement
    End Function
    ''' <summary>
    ''' The element is named after Location, so each location gets its own kind of element, each
    ''' with ID, Value and Suffix attributes.
    ''' </summary>
    Private Function MaakTextOnDXF(ByVal xmlDoc As System.Xml.XmlDocument, ByVal strID As String, ByVal strValue As String, ByVal strSuffix As String, ByVal Location As String)
        Dim textElement As System.Xml.XmlElement
        Dim IDAttribute As System.Xml.XmlAttribute
        Dim ValueAttribute As System.Xml.XmlAttribute
        Dim SuffixAttribute As System.Xml.XmlAttribute
        'Create element
        textElement = xmlDoc.CreateElement(Location)
        IDAttribute = xmlDoc.CreateAttribute("ID")
        ValueAttribute = xmlDoc.CreateAttribute("Value")
        SuffixAttribute = xmlDoc.CreateAttribute("Suffix")

        'Vul Value
        IDAttribute.Value = strID
        ValueAttribute.Value = strValue
        SuffixAttribute.Value = strSuffix

        'set attributes
        textElement.Attributes.Append(IDAttribute)
        textElement.Attributes.Append(ValueAttribute)
        textElement.Attributes.Append(SuffixAttribute)

        Return textElement
    End Function

    ''' <summary>
    ''' Rewrites one configuration in the layer XML file. Its Format, InsertFileNameonExport, Layer
    ''' and DrawingTemplate children are replaced by values taken from the form controls, appended
    ''' in that order.
    ''' </summary>
    Public Sub MaakLayerXML(ByVal oLconf As String)
        Dim oXMLpath As String
        Dim oXML As System.Xml.XmlDocument
        Dim xmlNode As System.Xml.XmlNode
        Dim xmlSubNode As System.Xml.XmlNode
        Dim xmlNodeList As System.Xml.XmlNodeList
        Dim i As Integer
        Dim LayerInternName As String
        Dim LayerName As String
        Dim LayerStatus As String
        Dim LayerColor As String

        oXMLpath = Me.oLayerXMLfile
        oXML = New System.Xml.XmlDocument

        'aanmaak XML en indien DXF-layer.xml reeds bestaat eerste node(regel) verwijderen.
        If Not IO.File.Exists(oXMLpath) Then
            ' A new file gets a declaration, a Configurations root and an empty element for this
            ' configuration, and is saved so the reload below reads it from disk.
            oXML.AppendChild(oXML.CreateXmlDeclaration("1.0", "UTF-8", "yes"))
            xmlNode = oXML.CreateElement("Configurations")
            oXML.AppendChild(xmlNode)
            xmlSubNode = MaakConfiguratie(oXML, oLconf)
            xmlNode.AppendChild(xmlSubNode)
            oXML.Save(oXMLpath)
        Else
            oXML.Load(oXMLpath)

            ' In a file that has a declaration, FirstChild is that declaration and its Name is
            ' "xml"; otherwise one is inserted before the root element.
            If oXML.FirstChild.Name <> "xml" Then
                Dim xmlDeclaration As XmlDeclaration = oXML.CreateXmlDeclaration("1.0", Nothing, Nothing)
                xmlDeclaration.Encoding = "UTF-8"
                xmlDeclaration.Standalone = "yes"
                Dim root As XmlElement = oXML.DocumentElement
                oXML.InsertBefore(xmlDeclaration, root)
                oXML.Save(oXMLpath)
            End If
        End If


        'Verwijderen Bestaande Layers
        oXML.Load(oXMLpath)
        Dim xmlLayerNodeEmpty As XmlNode = Nothing

        ' The configuration name is joined straight into the XPath, so it must be a plain element
        ' name. Removing the old Layer, Format and InsertFileNameonExport children stops repeated
        ' saves from piling up duplicates.
        xmlNodeList = oXML.SelectNodes("Configurations/" & oLconf & "/Layer")
        For Each xmlLayerNodeEmpty In xmlNodeList
            If xmlLayerNodeEmpty IsNot Nothing Then
                xmlLayerNodeEmpty.ParentNode.RemoveChild(xmlLayerNodeEmpty)
            End If
        Next

        xmlNodeList = oXML.SelectNodes("Configurations/" & oLconf & "/Format")
        For Each xmlLayerNodeEmpty In xmlNodeList
            If xmlLayerNodeEmpty IsNot Nothing Then
                xmlLayerNodeEmpty.ParentNode.RemoveChild(xmlLayerNodeEmpty)
            End If
        Next

        xmlNodeList = oXML.SelectNodes("Configurations/" & oLconf & "/InsertFileNameonExport")
        For Each xmlLayerNodeEmpty In xmlNodeList
            If xmlLayerNodeEmpty IsNot Nothing Then
                xmlLayerNodeEmpty.ParentNode.RemoveChild(xmlLayerNodeEmpty)
            End If
        Next

        ' Saves the cleared configuration before the new elements are added; the final save below
        ' stores the additions.
        oXML.Save(oXMLpath)

        'zoeken node voor aanpassing waarin gaan schrijven (Configuraties/default)
        xmlNode = oXML.SelectSingleNode("Configurations/" & oLconf)
        ' A file without this configuration gets an empty element for it, as a new file does.
        If xmlNode Is Nothing Then xmlNode = oXML.DocumentElement.AppendChild(MaakConfiguratie(oXML, oLconf))

        'Reset update for every new action
        LayerInternName = Nothing
        LayerName = Nothing
        LayerStatus = Nothing
        LayerColor = Nothing


        '=========================================================================================
        'Secion to insert Format code
        '=========================================================================================
        xmlSubNode = Nothing
        ' The formats come from SelectedItem, so text typed into the combo boxes without selecting
        ' an item is not used.
        xmlSubNode = MaakFormat(oXML, cboDXFFormat.SelectedItem, cboSTEPFormat.SelectedItem)

        'attach to Top-node Default
        xmlNode.AppendChild(xmlSubNode)
        xmlSubNode = InsertFileNameonExport(oXML, chkInsertDXFlink.Checked.ToString, chkInsertSTEPlink.Checked.ToString, chkInsertSTEP2link.Checked.ToString)

        'attach to Top-node Default
        xmlNode.AppendChild(xmlSubNode)
        '=========================================================================================


        For i = 0 To dgvLayers.Rows.Count - 1
            ' Each row starts as off ("0") and becomes "1" only when its checkbox in column 0 is
            ' ticked.
            LayerStatus = "0"
            ' The internal name comes from the row position, for example row 2 gives "Bend-down
            ' lines". Rows past index 10 get Nothing and fall back to the text in grid column 1.
            LayerInternName = oLayerInternalName(i)
            'Replace Empty value by default text
            If LayerInternName = Nothing Then
                LayerInternName = dgvLayers.Rows(i).Cells(1).Value
            End If
            ' Name and Color are taken from grid columns 2 and 3 without any checks and stored as
            ' attribute text.
            LayerName = dgvLayers.Rows(i).Cells(2).Value
            LayerColor = dgvLayers.Rows(i).Cells(3).Value
            If dgvLayers.Rows(i).Cells(0).Value = True Then LayerStatus = "1"

            'Maak nieuwe Layer
            xmlSubNode = MaakLayer(oXML, LayerInternName, LayerName, LayerStatus, LayerColor)
            'attach to Top-node Default
            xmlNode.AppendChild(xmlSubNode)
        Next

        'Remove Drawing Template size
        xmlNodeList = oXML.SelectNodes("Configurations/" & oLconf & "/DrawingTemplate")
        ' Drawing templates are removed only after the layers have been added, so the two new
        ' DrawingTemplate elements always come last in the configuration.
        For Each xmlLayerNodeEmpty In xmlNodeList
            If xmlLayerNodeEmpty IsNot Nothing Then
                xmlLayerNodeEmpty.ParentNode.RemoveChild(xmlLayerNodeEmpty)
            End If
        Next

        'Make new node for Drawing template size
        xmlSubNode = DrawingTemplate(oXML, "SheetMetal", cboDrawingTemplates1.Text, cboDrawingConfig1.Text)
        'attach to Top-node Default
        xmlNode.AppendChild(xmlSubNode)
        ' Two template entries are written, "SheetMetal" and "Standard", from the Text of two
        ' pairs of combo boxes, so typed text is stored as well.
        xmlSubNode = DrawingTemplate(oXML, "Standard", cboDrawingTemplates2.Text, cboDrawingConfig2.Text)
        'attach to Top-node Default
        xmlNode.AppendChild(xmlSubNode)

        ' Only this save writes the new Format, link, Layer and template elements to disk.
        oXML.Save(oXMLpath)

    End Sub

    ''' <summary>
    ''' Replaces every element named Location under the configuration with one element per list
    ''' item. ID comes from subitem 1, Value from the item text and Suffix from subitem 2, so each
    ''' item needs at least three subitems.
    ''' </summary>
    Public Sub MaakTextOnDXFXML(ByVal oLconf As String, ByVal Location As String, ByVal lvw1 As ListView)


        Dim oXML As System.Xml.XmlDocument
        Dim xmlNode As System.Xml.XmlNode
        Dim xmlSubNode As System.Xml.XmlNode
        Dim xmlNodeList As System.Xml.XmlNodeList
        Dim lvi1 As ListViewItem


        oXML = New System.Xml.XmlDocument
        ' The file must already exist, because Load here throws if it is missing, unlike
        ' MaakLayerXML, which creates it.
        oXML.Load(oLayerXMLfile)

        'Verwijderen Bestaande elementen
        xmlNodeList = oXML.SelectNodes("Configurations/" & oLconf & "/" & Location)
        For Each xmlLayerNodeEmpty As XmlNode In xmlNodeList
            If xmlLayerNodeEmpty IsNot Nothing Then
                xmlLayerNodeEmpty.ParentNode.RemoveChild(xmlLayerNodeEmpty)
            End If
        Next
        ' Saving after the removal means that an empty ListView still clears the location's
        ' elements from the file.
        oXML.Save(oLayerXMLfile)

        'zoeken node voor aanpassing waarin gaan schrijven (Configuraties/default)
        xmlNode = oXML.SelectSingleNode("Configurations/" & oLconf)

        For Each lvi1 In lvw1.Items
            'attach to Top-node Default
            xmlSubNode = MaakTextOnDXF(oXML, lvi1.SubItems(1).Text, lvi1.Text, lvi1.SubItems(2).Text, Location)
            ' If the configuration element is absent, xmlNode is Nothing and the first item throws
            ' here; MaakLayerXML is the code that creates that element.
            xmlNode.AppendChild(xmlSubNode)
        Next
        oXML.Save(oLayerXMLfile)
    End Sub

    ''' <summary>
    ''' Builds an unattached DrawingTemplate element whose Type, File and Config attributes identify
    ''' the template for that part type.
    ''' </summary>
    Private Function DrawingTemplate(ByVal xmlDoc As System.Xml.XmlDocument, ByVal oType As String, ByVal oFile As String, ByVal oConfig As String) As System.Xml.XmlNode
        Dim oElement As System.Xml.XmlElement
        Dim oAttributeType As System.Xml.XmlAttribute
        Dim oAttributeFile As System.Xml.XmlAttribute
        Dim oAttributeConfig As System.Xml.XmlAttribute

        oElement = xmlDoc.CreateElement("DrawingTemplate")
        oAttributeType = xmlDoc.CreateAttribute("Type")
        oAttributeFile = xmlDoc.CreateAttribute("File")
        oAttributeConfig = xmlDoc.CreateAttribute("Config")

        oAttributeType.Value = oType
        oAttributeFile.Value = oFile
        oAttributeConfig.Value = oConfig

        oElement.Attributes.Append(oAttributeType)
        oElement.Attributes.Append(oAttributeFile)
        oElement.Attributes.Append(oAttributeConfig)

        Return oElement
    End Function
    ''' <summary>
    ''' Maps a layer grid row index (0 to 10) to a fixed internal layer name. Any other index
    ''' returns Nothing, which makes MaakLayerXML use the grid's own text instead.
    ''' </summary>
    Public Function oLayerInternalName(ByVal xRow As Integer) As String
        oLayerInternalName = Nothing
        'Index of Layer name
        '0 Selected 1 = Internal Name 2= Layer Name 3=Color

        Select Case xRow
            Case 0
                oLayerInternalName = "Contour lines"
            Case 1
                oLayerInternalName = "Bend-up lines"
            Case 2
                oLayerInternalName = "Bend-down lines"
            Case 3
                oLayerInternalName = "Feature lines front"
            Case 4
                oLayerInternalName = "Feature lines back"
            Case 5
                oLayerInternalName = "Punch lines"
            Case 6
                oLayerInternalName = "Sketch lines"
            Case 7
                oLayerInternalName = "Tangent lines"
            Case 8
                oLayerInternalName = "Hole lines"
            Case 9
                oLayerInternalName = "Interior lines"
            Case 10
                oLayerInternalName = "Text lines"
            Case Else
                oLayerInternalName = Nothing
        End Select

    End Function


End Class
