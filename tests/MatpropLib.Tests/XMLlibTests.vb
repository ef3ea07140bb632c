Imports MatpropLib

''' <summary>
''' DXFlayers.xml in the shapes frmSheetMetalSettings writes (MaakLayerXML, AddSettings,
''' MaakTextOnDXFXML), read and written the way the export form does.
''' </summary>
Public Class XMLlibTests

    Const Layers As String = "<?xml version=""1.0"" encoding=""UTF-8"" standalone=""yes""?>
<Configurations><Default>
<Format DXF=""2010"" STEP=""214"" />
<InsertFileNameonExport InsertDXFlink=""True"" InsertSTEPlink=""False"" InsertSTEP2link=""True"" />
<Layer InternalName=""Contour lines"" Name=""Contour"" Status=""1"" Color=""7"" />
<DrawingTemplate Type=""SheetMetal"" File=""A3.idw"" Config=""Flat Pattern"" />
<Setting ID=""UnfoldCheck"" Value=""True"" />
<Text Font=""RomanS"" />
<TextOnDXF ID=""Mat: "" Value=""Material"" Suffix="""" />
<TextOnDXF ID="""" Value=""Qty"" Suffix="" pcs"" />
</Default></Configurations>"

    Private Function SettingsFile() As String
        Dim f As String = IO.Path.Combine(IO.Path.GetTempPath(), "DXFlayers" & Guid.NewGuid().ToString("N") & ".xml")
        IO.File.WriteAllText(f, Layers)
        Return f
    End Function

    ''' <summary>SaveMySettings: the vendor column is added once, then changed in place.</summary>
    <Fact>
    Public Sub VendorColumnRoundTrip()
        Dim f As String = SettingsFile()
        For Each vendor As String In {"Vendor", "Supplier"}
            Dim doc As New XmlDocument
            doc.Load(f)
            Dim node As XmlNode = XMLlib.nodeExist(doc, "/Configurations/Default/Setting", "VendorColumn")
            If node Is Nothing Then
                doc.SelectSingleNode("/Configurations/Default").AppendChild(XMLlib.MaakItem(doc, "VendorColumn", vendor))
            Else
                node.Attributes.GetNamedItem("Value").Value = vendor
            End If
            doc.Save(f)
            Assert.Equal(vendor, XMLlib.SettingsString(f, "Default", "Setting", "VendorColumn"))
        Next
        Dim saved As New XmlDocument
        saved.Load(f)
        Assert.Equal(1, saved.SelectNodes("/Configurations/Default/Setting[@ID='VendorColumn']").Count)
        Assert.True(EldevoLib.XMLlib.SettingsBoolean(f, "Default", "UnfoldCheck"))
    End Sub

    <Fact>
    Public Sub ReadsTheFormsShapes()
        Dim f As String = SettingsFile()
        ' Rows: prefix, property, suffix; callers stop one column before the end.
        Dim list As String(,) = XMLlib.readPropList(f, "Default/TextOnDXF")
        Assert.Equal(3, list.GetLength(1))
        Assert.Equal({"Mat: ", "Material", "", "", "Qty", " pcs"}, {list(0, 0), list(1, 0), list(2, 0), list(0, 1), list(1, 1), list(2, 1)})
        Assert.Equal("RomanS", XMLlib.SettingsStringWithAttributes(f, "Default", "Text", "Font"))
        ' 1 DXF link (SheetMetalWrite), 4 flat STEP link, 5 STEP link (GenerateSTEP), under both names.
        For Each flags As String() In {XMLlib.TrueFalseSettings(f, "Default"), EldevoLib.XMLlib.TrueFalseSettings(f, "Default")}
            Assert.Equal({"True", "False", "True"}, {flags(1), flags(4), flags(5)})
        Next
        ' No settings file yet: nothing to list, no unfold check.
        Dim missing As String = f & ".none"
        Assert.Equal(-1, XMLlib.readPropList(missing, "Default/TextOnDXF").GetLength(1) - 2)
        Assert.False(EldevoLib.XMLlib.SettingsBoolean(missing, "Default", "UnfoldCheck"))
    End Sub

End Class
