Imports System.IO
Imports System.Xml.Linq

''' <summary>The publish tool's settings form: each tab loads and saves, Cancel, export and import, the licence.</summary>
Public Class SettingsFormTests

    ''' <summary>
    ''' This calls a method by name, private or public, so event handlers run without a mouse event.
    ''' GetMethod throws when the name is overloaded, so it suits only single handlers.
    ''' </summary>
    Private Shared Sub Invoke(target As Object, method As String, ParamArray args As Object())
        target.GetType().GetMethod(method, Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Public).Invoke(target, args)
    End Sub

    ''' <summary>
    ''' A setting is read as an Object, so assertions also compare its stored type: 60 must be an
    ''' Integer and 4.5 a Double.
    ''' </summary>
    Private Shared Function S(name As String) As Object
        Return SettingsFormRun.Settings(name)
    End Function

    ''' <summary>
    ''' This is reloaded from disk on each call, so it always shows what the last save wrote under
    ''' the Default element.
    ''' </summary>
    Private Shared Function Xml(run As SettingsFormRun) As XElement
        Return XElement.Load(run.DesignData("Matprop\DXFlayers.xml")).Element("Default")
    End Function

    Private Shared Function Cbo(f As Form, name As String) As ComboBox
        Return Dialogs.Field(Of ComboBox)(f, name)
    End Function

    Private Shared Function Chk(f As Form, name As String) As CheckBox
        Return Dialogs.Field(Of CheckBox)(f, name)
    End Function

    ''' <summary>
    ''' The search covers all nested controls. Single fails unless exactly one control has the name,
    ''' and the result is typed Control because group boxes are fetched too.
    ''' </summary>
    Private Shared Function Txt(f As Form, name As String) As Control
        Return f.Controls.Find(name, True).Single()
    End Function

    ''' <summary>
    ''' The walk is depth-first, yielding each child before its own children, in Controls order; the
    ''' starting control itself is not yielded.
    ''' </summary>
    Private Shared Iterator Function AllControls(c As Control) As IEnumerable(Of Control)
        For Each x As Control In c.Controls
            Yield x
            For Each y In AllControls(x)
                Yield y
            Next
        Next
    End Function

    <Fact>
    Public Sub ASavedDefaultReadsBackAsItsDefault()
        ' SettingsFormRun puts the user.config files back and reloads on dispose, so saving here
        ' lasts only for this run.
        Using New SettingsFormRun()
            ' One setting is changed and saved. After Reload, settings left alone must still read
            ' their declared defaults, "111222" and "0;True".
            SettingsFormRun.Settings("FilterIndex") = 2
            SettingsFormRun.Settings.Save()
            SettingsFormRun.Settings.Reload()
            Assert.Equal("111222", S("LayoutNumbers"))
            Assert.Equal("0;True", S("SortingListSM"))
        End Using
    End Sub

    <Fact>
    Public Sub LayersColoursAndFormatsAreSavedToDXFlayersXmlAndShownAgain()
        Using run As New SettingsFormRun()
            Dim f As Form = run.Open()
            Dim layers As DataGridView = Dialogs.Field(Of DataGridView)(f, "dgvLayers")
            ' Row 1 is the Bend-up lines layer found below; column 0 is its on/off tick.
            layers.Rows(1).Cells(0).Value = True
            ' Clicking column 3 of row 1 opens the colour dialog, and the reply picks the swatch
            ' labelled 1 and confirms.
            Dialogs.WhenShown(Sub() Invoke(f, "dgvLayers_CellClick", layers, New DataGridViewCellEventArgs(3, 1)),
                Sub(c)
                    Dialogs.Field(Of FlowLayoutPanel)(c, "FloLayPAn").Controls.Cast(Of Button)().Single(Function(b) b.Text = "1").PerformClick()
                    Dialogs.Field(Of Button)(c, "btnOK").PerformClick()
                End Sub)
            Cbo(f, "cboDXFFormat").SelectedItem = "2007"
            Cbo(f, "cboSTEPFormat").SelectedItem = "242"
            Cbo(f, "cboDWGFormat").SelectedItem = "2004"
            Cbo(f, "cboLinearTol").SelectedItem = "Fine"
            ' OK writes layers and the DXF and STEP formats to DXFlayers.xml, while the DWG format
            ' and spline tolerance go to the user settings.
            SettingsFormRun.Ok(f)

            Dim layer As XElement = Xml(run).Elements("Layer").Single(Function(x) x.@InternalName = "Bend-up lines")
            Assert.Equal({"1", "1"}, {layer.@Status, layer.@Color})
            Assert.Equal({"2007", "242"}, {Xml(run).Element("Format").@DXF, Xml(run).Element("Format").@STEP})
            Assert.Equal({"2004", "Fine"}, {S("DWGFormat"), S("SplineTol")})

            ' A fresh form is opened, so these checks show the values are loaded again, not merely
            ' kept by the old form.
            f = run.Open()
            layers = Dialogs.Field(Of DataGridView)(f, "dgvLayers")
            Assert.Equal({True, "1"}, {layers.Rows(1).Cells(0).Value, layers.Rows(1).Cells(3).Value})
            ' Colour 1 is shown as a pure red cell background.
            Assert.Equal(Drawing.Color.FromArgb(255, 0, 0).ToArgb(), layers.Rows(1).Cells(3).Style.BackColor.ToArgb())
            Assert.Equal({"2007", "242", "2004", "Fine"}, {Cbo(f, "cboDXFFormat").Text, Cbo(f, "cboSTEPFormat").Text, Cbo(f, "cboDWGFormat").Text, Cbo(f, "cboLinearTol").Text})
            f.Close()
        End Using
    End Sub

    ''' <summary>The publish tool opens the settings on the Drawings tab when a template is missing.</summary>
    <Fact>
    Public Sub DrawingTemplatesAndScaleAreSavedAndKeptWhenAnotherTabIsSaved()
        Using run As New SettingsFormRun()
            ' Opening with 4 selects TabPage4, so the tab argument maps directly to the page name.
            Dim f As Form = run.Open(4)
            Assert.Equal("TabPage4", Dialogs.Field(Of TabControl)(f, "TabControl1").SelectedTab.Name)
            ' Template entries are paths relative to the Templates folder made by SettingsFormRun,
            ' written with a forward slash.
            Cbo(f, "cboDrawingTemplates1").SelectedItem = "Sheet/Plate.dwg"
            Cbo(f, "cboDrawingConfig1").SelectedItem = "Flat Pattern"
            Cbo(f, "cboDrawingTemplates2").SelectedItem = "Standard.idw"
            Cbo(f, "cboDrawingConfig2").SelectedItem = "Standard"
            Chk(f, "chkInsertSheetMetalPartsList").Checked = True
            Txt(f, "txtInsertSheetMetalPartsList").Text = "Parts List"
            Chk(f, "chkCreateBendLines").Checked = True
            Chk(f, "chkFindDrawings").Checked = True
            Cbo(f, "cboQtyPropertyField").Text = "Stock Number"
            Chk(f, "chkSetScale").Checked = True
            Cbo(f, "cboPropertyScale").Text = "Authority"
            SettingsFormRun.Ok(f)

            ' Opening on the default tab and saving only a DXF format change must keep the drawing
            ' templates and settings from the earlier save.
            f = run.Open()
            Cbo(f, "cboDXFFormat").SelectedItem = "2004"
            SettingsFormRun.Ok(f)
            Dim t As XElement = Xml(run).Elements("DrawingTemplate").Single(Function(x) x.@Type = "SheetMetal")
            Assert.Equal({"Sheet/Plate.dwg", "Flat Pattern"}, {t.@File, t.@Config})
            ' The form's check boxes and boxes map to these settings, e.g. cboPropertyScale to
            ' ScalePropertyField and chkInsertSheetMetalPartsList to PartsListSheetMetalInsert.
            Assert.Equal({True, "Parts List", True, True, "Stock Number", True, "Authority"},
                         {S("PartsListSheetMetalInsert"), S("PartsListSheetMetal"), S("CreateBendLines"), S("FindDrawings"), S("QtyPropertyField"), S("SetScale"), S("ScalePropertyField")})

            f = run.Open(4)
            Assert.Equal({"Sheet/Plate.dwg", "Flat Pattern", "Standard.idw", "Standard"},
                         {Cbo(f, "cboDrawingTemplates1").Text, Cbo(f, "cboDrawingConfig1").Text, Cbo(f, "cboDrawingTemplates2").Text, Cbo(f, "cboDrawingConfig2").Text})
            Assert.True(Chk(f, "chkSetScale").Checked)
            Assert.Equal("Authority", Cbo(f, "cboPropertyScale").Text)
            f.Close()
        End Using
    End Sub

    <Fact>
    Public Sub TextOnDXFFontAndQtyFontAreSaved()
        Using run As New SettingsFormRun()
            ' Tab 7 holds the text-on-DXF options; holes, bend information and extents are set on
            ' the same tab further below.
            Dim f As Form = run.Open(7)
            Chk(f, "chkInsertFileName").Checked = True
            Cbo(f, "cboPropertyOnDXF").Text = "Part Number"
            Txt(f, "txtPrefixOnDXF").Text = "P-"
            Txt(f, "txtSuffixOnDXF").Text = "-x"
            ' btnPropLeft moves the chosen property with its prefix and suffix into the list that
            ' is read back after reopening.
            Dialogs.Field(Of Button)(f, "btnPropLeft").PerformClick()
            Cbo(f, "cboDXFFont").SelectedItem = "RomanS"
            Dialogs.Field(Of NumericUpDown)(f, "txtDXFsize").Value = 5
            Txt(f, "txtTextPosX").Text = "12.5"
            ' The Qty-on-PDF group shows where itextsharp is laid out (install.sh).
            Dialogs.Field(Of TabControl)(f, "TabControl1").SelectTab("TabPage2")
            ' The Qty font dialog is modal; the reply sets size 20 and X position 30, then
            ' confirms with btnOkFont.
            Dialogs.WhenShown(AddressOf Dialogs.Field(Of Button)(f, "btnPrintQtySettings").PerformClick,
                Sub(q)
                    Dialogs.Field(Of NumericUpDown)(q, "txtQTYsize").Value = 20
                    Txt(q, "txtTextPosX").Text = "30"
                    Dialogs.Field(Of Button)(q, "btnOkFont").PerformClick()
                End Sub)
            SettingsFormRun.Ok(f)

            Dim text As XElement = Xml(run).Element("TextOnDXF")
            ' The prefix is stored in ID, the property in Value and the suffix in Suffix.
            Assert.Equal({"P-", "Part Number", "-x"}, {text.@ID, text.@Value, text.@Suffix})
            Assert.Equal("RomanS", Xml(run).Element("Text").@Font)
            ' Number settings compare as Double: 5 comes from the NumericUpDown and 12.5 is parsed
            ' from the text box.
            Assert.Equal({True, 5.0, 12.5, 20.0, 30.0}, {S("InsertFileName"), S("DXFtextHeight"), S("DXFtextPosX"), S("QTYtextHeight"), S("QTYtextPosX")})

            f = run.Open(7)
            Dim lvw As ListView = Dialogs.Field(Of ListView)(f, "lvwPropertiesText")
            Assert.Equal({"Part Number", "P-", "-x"}, lvw.Items.Cast(Of ListViewItem)().Single().SubItems.Cast(Of ListViewItem.ListViewSubItem)().Select(Function(x) x.Text).ToArray())
            Assert.Equal("RomanS", Cbo(f, "cboDXFFont").Text)
            ' The X position shows "12.5" again, unchanged by the round trip.
            Assert.Equal("12.5", Txt(f, "txtTextPosX").Text)
            f.Close()
        End Using
    End Sub

    <Fact>
    Public Sub TheDXFFontIsSavedUnderTheChosenLayerConfiguration()
        Using run As New SettingsFormRun()
            Dim f As Form = run.Open(7)
            ' A first save with one change creates DXFlayers.xml with only its Default
            ' configuration.
            Chk(f, "chkInsertFileName").Checked = True
            SettingsFormRun.Ok(f)
            Dim layers As XElement = XElement.Load(run.DesignData("Matprop\DXFlayers.xml"))
            ' A copy of Default named Laser is added to the file directly, so the next open has a
            ' second configuration to choose.
            layers.Add(New XElement(layers.Element("Default")) With {.Name = "Laser"})
            layers.Save(run.DesignData("Matprop\DXFlayers.xml"))
            f = run.Open(7)
            ' Laser is picked before the font, so the font is saved under Laser only.
            Cbo(f, "cboLayerConfig").SelectedItem = "Laser"
            Cbo(f, "cboDXFFont").SelectedItem = "RomanS"
            SettingsFormRun.Ok(f)
            layers = XElement.Load(run.DesignData("Matprop\DXFlayers.xml"))
            Assert.Equal({"RomanS"}, layers.Element("Laser").Elements("Text").Select(Function(x) x.@Font).ToArray())
            ' Default keeps the font monotxt that the first save wrote.
            Assert.Equal({"monotxt"}, layers.Element("Default").Elements("Text").Select(Function(x) x.@Font).ToArray())
            ' The file naming list is written anew under the chosen configuration, and the Default one stays.
            Assert.Equal({"File Name"}, layers.Element("Laser").Elements("SheetMetalFileNaming").Select(Function(x) x.@Value).ToArray())
            Assert.Equal({"File Name"}, layers.Element("Default").Elements("SheetMetalFileNaming").Select(Function(x) x.@Value).ToArray())
        End Using
    End Sub

    <Fact>
    Public Sub ALayerFileWithoutTheConfigurationGetsItOnSave()
        Using run As New SettingsFormRun()
            Directory.CreateDirectory(run.DesignData("Matprop"))
            ' The file holds only an empty Configurations root, with no Default element.
            File.WriteAllText(run.DesignData("Matprop\DXFlayers.xml"), "<?xml version=""1.0"" encoding=""UTF-8"" standalone=""yes""?><Configurations />")
            Dim f As Form = run.Open(6)
            Cbo(f, "cboPropertySmFileNaming").Text = "Part Number"
            Dialogs.Field(Of Button)(f, "btnSmFileNamingLeft").PerformClick()
            ' Apply saves without closing, so the form is closed by hand afterwards.
            Dialogs.Field(Of Button)(f, "btnApplySettings").PerformClick()
            f.Close()
            Dim layers As XElement = XElement.Load(run.DesignData("Matprop\DXFlayers.xml"))
            ' The save adds exactly one configuration, Default, and fills it with layer entries.
            Assert.Equal({"Default"}, layers.Elements().Select(Function(x) x.Name.LocalName).ToArray())
            Assert.NotEmpty(layers.Element("Default").Elements("Layer"))
        End Using
    End Sub

    <Fact>
    Public Sub FileNamingAndFolderStructuresForDXFPDFAndSTEPAreSaved()
        Using run As New SettingsFormRun()
            Dim f As Form = run.Open(6)
            Cbo(f, "cboPropertySmFileNaming").Text = "Part Number"
            Txt(f, "txtSuffixSmFileNaming").Text = "_r"
            ' Part Number with suffix _r joins the naming list after its first entry, File Name.
            Dialogs.Field(Of Button)(f, "btnSmFileNamingLeft").PerformClick()
            Txt(f, "txtSeparator").Text = "-"
            Chk(f, "chkCreateFolders").Checked = True
            Cbo(f, "cboTopFolder").SelectedItem = "Thickness"
            Cbo(f, "cboSubFolder").SelectedItem = "Material"
            Chk(f, "chkFileNamePDF").Checked = True
            Cbo(f, "cboPropertyFieldPDF1").Text = "Part Number"
            Chk(f, "chkFolderStructurePDF1").Checked = True
            Dim stepNaming As CheckedListBox = Dialogs.Field(Of CheckedListBox)(f, "chkSTEPFileName")
            ' A second item of the STEP naming list is ticked. The stored value is compared whole
            ' as AB, and reopening counts two ticked items.
            stepNaming.SetItemChecked(1, True)
            Txt(f, "txtSeparatorSTEP").Text = "+"
            Chk(f, "chkCreateFoldersSTEP").Checked = True
            Cbo(f, "cboTopFolderSTEP").SelectedItem = "Stock number"
            SettingsFormRun.Ok(f)

            ' Naming entries keep list order: File Name first, then the added Part Number.
            Assert.Equal({"File Name", "Part Number"}, Xml(run).Elements("SheetMetalFileNaming").Select(Function(x) x.@Value).ToArray())
            Assert.Equal({"-", True, "Thickness", "Material", True, "Part Number", True},
                         {S("FileNameSeparator"), S("CreateFolders"), S("TopFolder"), S("SubFolder"), S("FileNamePDF"), S("PDFPropertyField1"), S("FolderStructurePDF1")})
            Assert.Equal({"AB", "+", True, "Stock number"}, {S("FileNamingSTEP"), S("FileNameSeparatorSTEP"), S("CreateFoldersSTEP"), S("TopFolder2")})

            f = run.Open(6)
            Assert.Equal(2, Dialogs.Field(Of ListView)(f, "lvwSheetMetalFileNaming").Items.Count)
            Assert.Equal({"-", "Thickness", "Stock number"}, {Txt(f, "txtSeparator").Text, Cbo(f, "cboTopFolder").Text, Cbo(f, "cboTopFolderSTEP").Text})
            Assert.Equal(2, Dialogs.Field(Of CheckedListBox)(f, "chkSTEPFileName").CheckedItems.Count)
            f.Close()
        End Using
    End Sub

    <Fact>
    Public Sub HolesBendInformationAndExtentsAreSaved()
        Using run As New SettingsFormRun()
            Dim f As Form = run.Open(7)
            Chk(f, "chkHolesCreateMarker").Checked = True
            Dialogs.Field(Of RadioButton)(f, "rbnHolesMarkerCross").Checked = True
            Dialogs.Field(Of NumericUpDown)(f, "txtPercentsHoles").Value = 60
            Chk(f, "chkInsertBendInfo").Checked = True
            Chk(f, "chkBendDirection").Checked = True
            Txt(f, "txtPrefixBendUp").Text = "OP"
            Chk(f, "chkBendAngle").Checked = True
            Chk(f, "chkKfactor").Checked = True
            ' The extents precision is stored as the list index, the integer 2.
            Cbo(f, "cboExtendsDisplay").SelectedIndex = 2
            Chk(f, "chkCreateExtends").Checked = True
            ' The extents expression is stored under the setting Plaatuitslag.
            Txt(f, "txtExtendsExpression").Text = "<G_L>x<XB>"
            Dialogs.Field(Of RadioButton)(f, "rbnFractional").Checked = True
            SettingsFormRun.Ok(f)

            Assert.Equal({True, True, 60, True, True, "OP", True, True, 2, True, "<G_L>x<XB>", True},
                         {S("HolesCreateMarker"), S("HolesMarkerCross"), S("HolesPercentage"), S("InsertBendInfo"), S("BendDirection"), S("PrefixBendUp"),
                          S("BendAngle"), S("kFactor"), S("ExtendsDisplayPrecision"), S("CreateExtends"), S("Plaatuitslag"), S("Fractions")})

            ' Opening on tab 3 still loads the controls of tab 7, as the checks read them.
            f = run.Open(3)
            Assert.Equal(2, Cbo(f, "cboExtendsDisplay").SelectedIndex)
            Assert.True(Dialogs.Field(Of RadioButton)(f, "rbnHolesMarkerCross").Checked)
            Assert.Equal("OP", Txt(f, "txtPrefixBendUp").Text)
            f.Close()
        End Using
    End Sub

    <Fact>
    Public Sub KFactorGridAndUnfoldCheckAreSavedAndAWrongNumberIsRefused()
        Using run As New SettingsFormRun()
            ' The bend table has one line per material, material;k-factor, here with a decimal
            ' point.
            File.WriteAllText(run.DesignData("Bend Tables\Linear.csv"), "Steel;0.44" & vbCrLf)
            Dim f As Form = run.Open(5)
            Dim grid As DataGridView = Dialogs.Field(Of DataGridView)(f, "DataGridView2")
            Assert.Equal({"Steel", "0.44"}, {grid.Rows(0).Cells(0).Value, grid.Rows(0).Cells(1).Value})
            grid.CurrentCell = grid.Rows(0).Cells(1)
            ' BeginEdit returns True only when the cell can enter edit mode, so this shows the
            ' k-factor column is editable.
            Assert.True(grid.BeginEdit(False))
            grid.Rows(0).Cells(1).Value = "0.40"
            ' A new row is appended to the file after the existing ones.
            grid.Rows.Add("Alu", "0.35")
            Chk(f, "chkCorrectUnfold").Checked = True
            SettingsFormRun.Ok(f)
            ' The file is rewritten whole in grid order, with the edited value 0.40.
            Assert.Equal({"Steel;0.40", "Alu;0.35"}, File.ReadAllLines(run.DesignData("Bend Tables\Linear.csv")))
            ' The unfold check is a Setting element with ID UnfoldCheck in the XML, not a user
            ' setting.
            Assert.Equal("True", Xml(run).Elements("Setting").Single(Function(x) x.@ID = "UnfoldCheck").@Value)

            f = run.Open(5)
            Assert.True(Chk(f, "chkCorrectUnfold").Checked)
            ' A non-numeric k-factor is entered, and OK must refuse it.
            Dialogs.Field(Of DataGridView)(f, "DataGridView2").Rows(1).Cells(1).Value = "abc"
            Dim message As String = Nothing
            ' The reply only records the message; the file read afterwards shows the refused save
            ' wrote nothing.
            Dialogs.WhenShown(Sub() SettingsFormRun.Ok(f), Sub(m) message = Dialogs.MessageText(m))
            Assert.Equal("Value is not numeric." & vbCrLf & "Please enter a number.", message)
            Assert.Equal({"Steel;0.40", "Alu;0.35"}, File.ReadAllLines(run.DesignData("Bend Tables\Linear.csv")))
        End Using
    End Sub

    <Fact>
    Public Sub WorkCentresWithAndOrFiltersAndLibraryFoldersRoundTripThroughTheirFiles()
        Using run As New SettingsFormRun()
            Directory.CreateDirectory(run.DesignData("Matprop"))
            ' A line is a name followed by property;value pairs. A leading {Or} marks the pairs as
            ' alternatives, and the save writes it back as {OR}.
            File.WriteAllText(run.DesignData("Matprop\Workcenters.csv"), "Laser;Material;Steel" & vbCrLf & "{Or}Bend;Thickness;2;Thickness;3" & vbCrLf)
            File.WriteAllText(run.DesignData("Matprop\Libraryfolders.txt"), "C:\Lib\A" & vbCrLf & "C:\Lib\B" & vbCrLf)
            Dim f As Form = run.Open(8)
            Dim grid As DataGridView = Dialogs.Field(Of DataGridView)(f, "dgvWorkCenters")
            ' Rows loaded from the file begin at row 8. Bend's two pairs show joined per column,
            ' Thickness;Thickness and 2;3, while row 7 opens the library folders.
            Assert.Equal({"Bend", "Thickness;Thickness", "2;3"}, {grid.Rows(9).Cells(1).Value, grid.Rows(9).Cells(2).Value, grid.Rows(9).Cells(3).Value})
            ' Laser becomes an OR filter with a second pair; Bend opens as OR.
            Dialogs.WhenShown(Sub() Invoke(f, "dgvWorkCenters_CellClick", grid, New DataGridViewCellEventArgs(2, 8)),
                Sub(w)
                    ' Laser becomes OR and gains the pair Material=Alu.
                    Dialogs.Field(Of RadioButton)(w, "rbnFilterOr").Checked = True
                    Txt(w, "txtFilter2").Text = "Material"
                    Txt(w, "txtFilter2a").Text = "Alu"
                    Dialogs.Field(Of Button)(w, "btnOkFilter").PerformClick()
                End Sub)
            ' The Bend row opens with OR already chosen because its line began with {Or}.
            Dialogs.WhenShown(Sub() Invoke(f, "dgvWorkCenters_CellClick", grid, New DataGridViewCellEventArgs(2, 9)),
                Sub(w) Assert.True(Dialogs.Field(Of RadioButton)(w, "rbnFilterOr").Checked))
            ' Column 2 of row 7 opens the library folder list. The first folder is removed and the
            ' excluded-folders box is ticked.
            Dialogs.WhenShown(Sub() Invoke(f, "dgvWorkCenters_CellClick", grid, New DataGridViewCellEventArgs(2, 7)),
                Sub(w)
                    Dim list As ListBox = Dialogs.Field(Of ListBox)(w, "ListBox1")
                    list.SelectedIndex = 0
                    Dialogs.Field(Of Button)(w, "btnDeleteItem").PerformClick()
                    Chk(w, "chkExcludedFolders").Checked = True
                    Dialogs.Field(Of Button)(w, "btnOkWorkCenters").PerformClick()
                End Sub)
            ' Row 2's tick in column 0 is set through the current cell; reopening shows it kept.
            grid.CurrentCell = grid.Rows(2).Cells(0)
            grid.Rows(2).Cells(0).Value = True
            SettingsFormRun.Ok(f)

            ' Both lines now begin with {OR} in upper case, and Laser's line carries the added
            ' pair.
            Assert.Equal({"{OR}Laser;Material;Steel;Material;Alu", "{OR}Bend;Thickness;2;Thickness;3"}, File.ReadAllLines(run.DesignData("Matprop\Workcenters.csv")))
            ' Only the folder that was not deleted remains.
            Assert.Equal({"C:\Lib\B"}, File.ReadAllLines(run.DesignData("Matprop\Libraryfolders.txt")))
            ' FilterIndex moves from its default to 3, LayoutNumbers grows from the default 111222
            ' to eight digits, and IgnoreLibrariesEx follows the excluded-folders tick.
            Assert.Equal({3, "11112222", True}, {S("FilterIndex"), S("LayoutNumbers"), S("IgnoreLibrariesEx")})

            f = run.Open(8)
            grid = Dialogs.Field(Of DataGridView)(f, "dgvWorkCenters")
            ' On reload the cell's Tag holds the {OR} marker while its Value shows the plain name.
            Assert.Equal({"Laser", "{OR}", True}, {grid.Rows(8).Cells(1).Value, grid.Rows(8).Cells(1).Tag, grid.Rows(2).Cells(0).Value})
            f.Close()
        End Using
    End Sub

    <Fact>
    Public Sub AWorkCentreWithoutFilterIsSavedBesideTheOthers()
        Using run As New SettingsFormRun()
            Directory.CreateDirectory(run.DesignData("Matprop"))
            File.WriteAllText(run.DesignData("Matprop\Workcenters.csv"), "Laser;Material;Steel" & vbCrLf)
            Dim f As Form = run.Open(8)
            Dim grid As DataGridView = Dialogs.Field(Of DataGridView)(f, "dgvWorkCenters")
            ' Rows.Add returns the new row's index, so the name lands in the row just added, with
            ' no filter set.
            grid.Rows(grid.Rows.Add()).Cells(1).Value = "Bender"
            ' Answer returns no texts, so OK shows no message for a work centre without filter.
            Assert.Empty(PublishToolRun.Answer(Sub() SettingsFormRun.Ok(f)))
            ' The entry is written with empty property and value fields, Bender;;, after the
            ' existing line.
            Assert.Equal({"Laser;Material;Steel", "Bender;;"}, File.ReadAllLines(run.DesignData("Matprop\Workcenters.csv")))
        End Using
    End Sub

    ''' <summary>The publish tool's own dialogs for the CSV columns, the flat-pattern checks and the sorting, as its menus open them.</summary>
    <Fact>
    Public Sub CsvColumnsFlatPatternChecksAndSortingAreSaved()
        Using run As New SettingsFormRun()
            Dim matprop As String = run.DesignData("Matprop") & "/"
            Directory.CreateDirectory(matprop)
            ' frmCSVlist gets 1 and the Matprop folder with a trailing slash, and it writes
            ' CSVlist1.txt into that folder.
            Dim csv As New Global.BraviTo.frmCSVlist(1, matprop)
            Dialogs.WhenShown(Sub() csv.ShowDialog(),
                Sub(c)
                    Cbo(c, "cboNewField").Text = "Qty"
                    ' The final order shows that Qty was inserted after Part Number and then moved
                    ' up to index 0.
                    Dialogs.Field(Of Button)(c, "btnInsertFieldCSV").PerformClick()
                    Dialogs.Field(Of ListBox)(c, "ListBox1").SelectedIndex = 1
                    Dialogs.Field(Of Button)(c, "btnMoveUp2").PerformClick()
                    Dialogs.Field(Of Button)(c, "btnOkcsv").PerformClick()
                End Sub)
            Assert.Equal({"Qty", "Part Number"}, File.ReadAllLines(matprop & "CSVlist1.txt"))
            ' The dialog's text box shows the columns joined by semicolons, like the CSV header.
            Assert.Equal("Qty;Part Number", Txt(csv, "txtCSVstring").Text)

            ' Call is needed because a statement cannot begin with New; the form is shown modally
            ' for the reply.
            Dialogs.WhenShown(Sub() Call New Global.BraviTo.frmSheetMetalCheck().ShowDialog(),
                Sub(c)
                    Chk(c, "chkCheckFlatPattern2").Checked = False
                    Chk(c, "chkCheckPunches1").Checked = True
                    Dialogs.Field(Of Button)(c, "btnOk").PerformClick()
                End Sub)
            ' The flat-pattern checks are stored together as one string, compared here whole.
            Assert.Equal("101001000", S("CheckFlatPattern"))

            Dialogs.WhenShown(Sub() Call New Global.BraviTo.frmTableSort(0, "Sheet Metal Parts", True).ShowDialog(),
                Sub(c)
                    Cbo(c, "cboSortby1").SelectedValue = 5
                    Dialogs.Field(Of RadioButton)(c, "rbnSortby1a").Checked = True
                    Dialogs.Field(Of Button)(c, "btnOkSort").PerformClick()
                End Sub)
            ' The sort is stored as the chosen value and a Boolean joined by a semicolon.
            Assert.Equal("5;False", S("SortingListSM"))
        End Using
    End Sub

    <Fact>
    Public Sub InTheTrialTheLicensedGroupsAreEnabled()
        Using run As New SettingsFormRun()
            Dim f As Form = run.Open()
            ' And rather than AndAlso evaluates every operand; under the default licence 1011,
            ' each group must be enabled.
            Assert.True(Chk(f, "chkCreateExtends").Enabled And Chk(f, "chkInsertBendInfo").Enabled And Chk(f, "chkLinkDXF").Enabled)
            Assert.True(Txt(f, "grpFolderStructure").Enabled And Txt(f, "grpFolderStructurePDF").Enabled And Txt(f, "grpSplineSim").Enabled And Txt(f, "grpSetScale").Enabled)
            f.Close()
        End Using
    End Sub

    <Fact>
    Public Sub CancelLeavesSettingsAndFilesAsTheyWere()
        Using run As New SettingsFormRun()
            Dim f As Form = run.Open(6)
            Txt(f, "txtSeparator").Text = "-"
            Cbo(f, "cboDXFFormat").SelectedItem = "2007"
            Dialogs.Field(Of Button)(f, "btnCancelSettings").PerformClick()
            Assert.Equal("_", S("FileNameSeparator"))
            ' Cancel writes nothing, so DXFlayers.xml is not even created.
            Assert.False(File.Exists(run.DesignData("Matprop\DXFlayers.xml")))
        End Using
    End Sub

    <Fact>
    Public Sub DeletingEveryLibraryFolderEmptiesItsFile()
        Using run As New SettingsFormRun()
            Directory.CreateDirectory(run.DesignData("Matprop"))
            File.WriteAllText(run.DesignData("Matprop\Libraryfolders.txt"), "C:\Lib\A" & vbCrLf)
            Dim f As Form = run.Open(8)
            Dialogs.WhenShown(Sub() Invoke(f, "dgvWorkCenters_CellClick", Dialogs.Field(Of DataGridView)(f, "dgvWorkCenters"), New DataGridViewCellEventArgs(2, 7)),
                Sub(w)
                    Dialogs.Field(Of ListBox)(w, "ListBox1").SelectedIndex = 0
                    Dialogs.Field(Of Button)(w, "btnDeleteItem").PerformClick()
                    Dialogs.Field(Of Button)(w, "btnOkWorkCenters").PerformClick()
                End Sub)
            ' Deleting the last folder leaves the file in place but empty; ReadAllLines would
            ' throw if it were removed.
            Assert.Empty(File.ReadAllLines(run.DesignData("Matprop\Libraryfolders.txt")))
            f.Close()
        End Using
    End Sub

    <Fact>
    Public Sub AnEmptyNamingListIsRefusedWithTheCodesMessage()
        Using run As New SettingsFormRun()
            Dim f As Form = run.Open(6)
            Dim lvw As ListView = Dialogs.Field(Of ListView)(f, "lvwSheetMetalFileNaming")
            ' Removing File Name, the list's only entry, empties the naming list.
            lvw.Items(0).Selected = True
            Dialogs.Field(Of Button)(f, "btnSmFileNamingRemove").PerformClick()
            Dim message As String = Nothing
            ' The list buttons mark the form changed on a mouse click, which PerformClick does not raise.
            Dialogs.Field(Of Button)(f, "btnOkSettings").Enabled = True
            ' The handler is invoked directly; the reply records the refusal message.
            Dialogs.WhenShown(Sub() Invoke(f, "btnOkSettings_Click", Nothing, EventArgs.Empty), Sub(m) message = Dialogs.MessageText(m))
            ' LF is turned into CRLF and the doubled CR collapsed, so the message compares the
            ' same whichever line endings the message box gives.
            Assert.Equal("No options selected!" & vbCrLf & "Please Select at least 1 Option", message.Replace(vbLf, vbCrLf).Replace(vbCr & vbCrLf, vbCrLf))
            ' The form stays open after the refusal.
            Assert.True(f.Visible)
        End Using
    End Sub

    ''' <summary>Mono's file dialog: the file name typed in, then Save or Open.</summary>
    Private Shared Function FileName(file As String, button As String) As Action(Of Form)
        ' The one combo box whose text is empty or ends with .EldeVoSettings is the file name box.
        ' It gets the path, then the button with the given caption is clicked.
        Return Sub(d)
                   AllControls(d).OfType(Of ComboBox)().Single(Function(c) c.Text.EndsWith(".EldeVoSettings") Or c.Text = "").Text = file
                   AllControls(d).OfType(Of Button)().Single(Function(b) b.Text = button).PerformClick()
               End Sub
    End Function

    <Fact>
    Public Sub SettingsExportToAFileAndImportBack()
        Using run As New SettingsFormRun()
            Dim file As String = Path.Combine(run.Folder, "Publish Tool.EldeVoSettings")
            ' Values of four types are set before the form opens, so the export shows each type
            ' name.
            SettingsFormRun.Settings("TopFolder") = "Thickness"
            SettingsFormRun.Settings("HolesPercentage") = 60
            SettingsFormRun.Settings("DXFtextHeight") = 4.5
            SettingsFormRun.Settings("PDFSheetRange") = False
            SettingsFormRun.Settings("Plaatuitslag") = "=<G_L>x<XB>mm; t=<Thickness>mm"
            Dim f As Form = run.Open()
            ' The save dialog is answered with the path and Save; texts(1) is the message shown
            ' after it.
            Dim texts = PublishToolRun.Answer(Sub() Dialogs.Field(Of Button)(f, "btnExportSettings").PerformClick(), FileName(file, "Save"))
            Assert.Equal("Settings has been saved to the specified file", texts(1))
            Dim lines As String() = IO.File.ReadAllLines(file)
            ' Each exported line reads type;name;value, with the full .NET type name.
            Assert.Contains("System.String;TopFolder;Thickness", lines)
            Assert.Contains("System.Int32;HolesPercentage;60", lines)
            Assert.Contains("System.Double;DXFtextHeight;4.5", lines)
            Assert.Contains("System.Boolean;PDFSheetRange;False", lines)
            f.Close()
            ' Reset puts every setting back at its default, so values read after the import must
            ' come from the file.
            SettingsFormRun.Settings.Reset()
            f = run.Open()
            texts = PublishToolRun.Answer(Sub() Dialogs.Field(Of Button)(f, "btnImportSettings").PerformClick(), FileName(file, "Open"))
            Assert.Equal("Import of settings successfull", texts(1))
            SettingsFormRun.Settings.Reload()
            ' The expression holds a semicolon, the export's field separator, yet reads back
            ' whole; LayoutNumbers, left alone, keeps its default.
            Assert.Equal({"Thickness", 60, 4.5, False, "111222", "=<G_L>x<XB>mm; t=<Thickness>mm"}, {S("TopFolder"), S("HolesPercentage"), S("DXFtextHeight"), S("PDFSheetRange"), S("LayoutNumbers"), S("Plaatuitslag")})
        End Using
    End Sub
End Class
