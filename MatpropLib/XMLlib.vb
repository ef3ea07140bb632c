Namespace MatpropLib

    ''' <summary>
    ''' Reads and writes the settings in DXFlayers.xml: /Configurations/&lt;configuration&gt; holds
    ''' Format, InsertFileNameonExport, Layer, DrawingTemplate, Setting (ID, Value), Text (Font),
    ''' TextOnDXF and SheetMetalFileNaming (ID, Value, Suffix), as frmSheetMetalSettings writes them.
    ''' A missing file or node reads as no setting.
    ''' </summary>
    Public Module XMLlib

        ''' <summary>
        ''' Slots of TrueFalseSettings: 1 DXF link, 4 STEP link of the flat pattern, 5 STEP link
        ''' of the part. The other slots are not written by the settings form.
        ''' </summary>
        ReadOnly TrueFalseNames As String() = {Nothing, "InsertDXFlink", Nothing, Nothing, "InsertSTEPlink", "InsertSTEP2link"}

        Private Function LeesXML(ByVal xmlFile As String) As XmlDocument
            If Not IO.File.Exists(xmlFile) Then Return Nothing
            Dim xmlDoc As New XmlDocument
            xmlDoc.XmlResolver = Nothing
            xmlDoc.Load(xmlFile)
            Return xmlDoc
        End Function

        ''' <summary>
        ''' Value of &lt;element ID="strID" Value=".."/&gt; under the configuration, or Nothing.
        ''' </summary>
        Public Function SettingsString(ByVal xmlFile As String, ByVal oConfig As String, ByVal oElement As String, ByVal strID As String) As String
            Dim xmlDoc As XmlDocument = LeesXML(xmlFile)
            If xmlDoc Is Nothing Then Return Nothing
            Dim node As XmlNode = nodeExist(xmlDoc, "/Configurations/" & oConfig & "/" & oElement, strID)
            If node Is Nothing Then Return Nothing
            Return node.Attributes.GetNamedItem("Value").Value
        End Function

        ''' <summary>
        ''' Attribute of the first &lt;element&gt; under the configuration, e.g. Text/@Font. A missing
        ''' file or attribute throws: the settings form then takes its default font.
        ''' </summary>
        Public Function SettingsStringWithAttributes(ByVal xmlFile As String, ByVal oConfig As String, ByVal oElement As String, ByVal oAttribute As String) As String
            Dim xmlDoc As XmlDocument = LeesXML(xmlFile)
            Return xmlDoc.SelectSingleNode("/Configurations/" & oConfig & "/" & oElement & "/@" & oAttribute).Value
        End Function

        ''' <summary>
        ''' List under relPath (e.g. "Default/TextOnDXF"): row 0 ID (prefix), row 1 Value (property),
        ''' row 2 Suffix, one column per element plus an empty last column.
        ''' </summary>
        Public Function readPropList(ByVal xmlFile As String, ByVal relPath As String) As String(,)
            Dim xmlDoc As XmlDocument = LeesXML(xmlFile)
            If xmlDoc Is Nothing Then
                Dim leeg(2, 0) As String
                Return leeg
            End If
            Dim nodes As XmlNodeList = xmlDoc.SelectNodes("/Configurations/" & relPath)
            Dim strList(2, nodes.Count) As String
            For i As Integer = 0 To nodes.Count - 1
                strList(0, i) = nodes(i).Attributes("ID")?.Value
                strList(1, i) = nodes(i).Attributes("Value")?.Value
                strList(2, i) = nodes(i).Attributes("Suffix")?.Value
            Next
            Return strList
        End Function

        ''' <summary>
        ''' The True/False flags of InsertFileNameonExport under the configuration, in fixed slots
        ''' (see TrueFalseNames); a flag that is not set reads "False".
        ''' </summary>
        Public Function TrueFalseSettings(ByVal xmlFile As String, ByVal oConfig As String) As String()
            Dim settings(TrueFalseNames.Length - 1) As String
            Dim xmlDoc As XmlDocument = LeesXML(xmlFile)
            Dim node As XmlNode = Nothing
            If xmlDoc IsNot Nothing Then node = xmlDoc.SelectSingleNode("/Configurations/" & oConfig & "/InsertFileNameonExport")
            For i As Integer = 0 To TrueFalseNames.Length - 1
                settings(i) = "False"
                If node IsNot Nothing And TrueFalseNames(i) IsNot Nothing Then
                    Dim attr As XmlAttribute = node.Attributes(TrueFalseNames(i))
                    If attr IsNot Nothing Then settings(i) = attr.Value
                End If
            Next
            Return settings
        End Function

        ''' <summary>
        ''' First node of the XPath whose ID is strID, or Nothing.
        ''' </summary>
        Public Function nodeExist(ByVal xmlDoc As XmlDocument, ByVal xPath As String, ByVal strID As String) As XmlNode
            For Each node As XmlNode In xmlDoc.SelectNodes(xPath)
                If node.Attributes("ID")?.Value = strID Then Return node
            Next
            Return Nothing
        End Function

        ''' <summary>
        ''' New &lt;Setting ID="Name" Value="Value"/&gt;, not yet attached.
        ''' </summary>
        Public Function MaakItem(ByVal xmlDoc As XmlDocument, ByVal Name As String, ByVal Value As String) As XmlNode
            Dim xmlE As XmlElement = xmlDoc.CreateElement("Setting")
            xmlE.SetAttribute("ID", Name)
            xmlE.SetAttribute("Value", Value)
            Return xmlE
        End Function

    End Module

End Namespace

Namespace EldevoLib

    ''' <summary>
    ''' The same settings file, read under the EldevoLib name.
    ''' </summary>
    Public Module XMLlib

        ''' <summary>
        ''' Setting ID="strID" under the configuration as Boolean; False when absent.
        ''' </summary>
        Public Function SettingsBoolean(ByVal xmlFile As String, ByVal oConfig As String, ByVal strID As String) As Boolean
            Dim bValue As Boolean = False
            Boolean.TryParse(MatpropLib.XMLlib.SettingsString(xmlFile, oConfig, "Setting", strID), bValue)
            Return bValue
        End Function

        Public Function TrueFalseSettings(ByVal xmlFile As String, ByVal oConfig As String) As String()
            Return MatpropLib.XMLlib.TrueFalseSettings(xmlFile, oConfig)
        End Function

    End Module

End Namespace
