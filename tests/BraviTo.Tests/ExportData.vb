Imports System.Configuration
Imports System.Windows.Forms

''' <summary>An assembly of two sheet-metal parts with its project's DXFlayers.xml, and the tool's settings.</summary>
Friend Class ExportData
    Implements IDisposable

    ''' <summary>
    ''' Each instance gets its own folder under the temp path, named by a fresh GUID in "N" form (32
    ''' hex digits, no dashes), so tests never share files; Dispose deletes it.
    ''' </summary>
    Friend ReadOnly Dir As String = IO.Path.Combine(IO.Path.GetTempPath(), "BraviToExport" & Guid.NewGuid().ToString("N"))
    ''' <summary>
    ''' Output is Dir\out; Tool points the folder box at it, and OutputFiles and Dxf read the
    ''' exported files back from it.
    ''' </summary>
    Friend ReadOnly Output As String
    Friend ReadOnly App As New Inventor.Application()
    ''' <summary>
    ''' Values of the settings as they were before the test first changed them, keyed by setting
    ''' name; Dispose writes them back.
    ''' </summary>
    Private ReadOnly _saved As New Dictionary(Of String, Object)

    Friend Shared ReadOnly Property Settings As ApplicationSettingsBase
        Get
            ' The tool's generated settings class is Friend to its own assembly, so it is found by
            ' reflection, and its shared Default property is read with no instance.
            Return CType(GetType(Global.BraviTo.frmSheetMetalExport).Assembly.GetType("BraviTo.My.MySettings").GetProperty("Default").GetValue(Nothing), ApplicationSettingsBase)
        End Get
    End Property

    ''' <summary>Layers as the settings form writes them; Custom lines 1 and 2 take the bends of 100 to 135 and 135 to 155 degrees.</summary>
    Friend Const Layers As String =
        "<Configurations><Default><Format DXF=""2010"" STEP=""214""/>" &
        "<InsertFileNameonExport InsertDXFlink=""True"" InsertSTEPlink=""False"" InsertSTEP2link=""True""/>" &
        "<Layer InternalName=""Contour lines"" Name=""CUT"" Status=""1"" Color=""7""/>" &
        "<Layer InternalName=""Bend-up lines"" Name=""BEND_UP"" Status=""1"" Color=""3""/>" &
        "<Layer InternalName=""Bend-down lines"" Name=""BEND_DOWN"" Status=""1"" Color=""4""/>" &
        "<Layer InternalName=""Feature lines front"" Name=""ETCH"" Status=""0"" Color=""""/>" &
        "<Layer InternalName=""Feature lines back"" Name=""ETCH_BACK"" Status=""0"" Color=""""/>" &
        "<Layer InternalName=""Punch lines"" Name=""PUNCH"" Status=""0"" Color=""""/>" &
        "<Layer InternalName=""Sketch lines"" Name=""SKETCH"" Status=""0"" Color=""""/>" &
        "<Layer InternalName=""Tangent lines"" Name=""TANGENT"" Status=""0"" Color=""""/>" &
        "<Layer InternalName=""Hole lines"" Name=""MARK"" Status=""1"" Color=""6""/>" &
        "<Layer InternalName=""Interior lines"" Name=""INNER"" Status=""1"" Color=""5""/>" &
        "<Layer InternalName=""Text lines"" Name=""TEXT"" Status=""1"" Color=""2""/>" &
        "<Layer InternalName=""Custom lines 1"" Name=""BEND_120"" Status=""1"" Color=""1""/>" &
        "<Layer InternalName=""Custom lines 2"" Name=""BEND_150"" Status=""1"" Color=""30""/>" &
        "<Text Font=""monotxt""/>" &
        "<TextOnDXF ID=""Part: "" Value=""File Name""/><TextOnDXF ID=""Material: "" Value=""Material""/><TextOnDXF ID=""t = "" Value=""Thickness""/><TextOnDXF ID=""Qty: "" Value=""Qty""/>" &
        "<SheetMetalFileNaming ID="""" Value=""File Name"" Suffix=""""/><SheetMetalFileNaming ID="""" Value=""Thickness"" Suffix=""mm""/>" &
        "</Default></Configurations>"

    ''' <summary>plate: 200 x 100 mm, 3 mm, one up bend of 120 degrees at x = 100, a 2 mm and a 10 mm hole; cover: flat, 2 mm, one 4 mm hole.</summary>
    Friend Sub New(Optional ByVal material As String = "Steel", Optional ByVal extra As Integer = 0)
        Output = IO.Path.Combine(Dir, "out")
        ' Design Data\Matprop is where the project's DXFlayers.xml sits; tests that want other
        ' layers or naming overwrite the file here before calling Tool.
        IO.Directory.CreateDirectory(IO.Path.Combine(Dir, "Design Data", "Matprop"))
        IO.Directory.CreateDirectory(Output)
        IO.File.WriteAllText(IO.Path.Combine(Dir, "Design Data", "Matprop", "DXFlayers.xml"), Layers)
        ' The flat-pattern values are a tenth of the mm sizes in the summary: thickness 0.3 gives
        ' 3 mm, length 20 gives 200 mm, and the bend at x1 = 10 lies at 100 mm, as the tests read
        ' it back.
        Part("plate", material, "0.3", "<FlatPattern length=""20"" width=""10""><Bend angle=""120"" innerRadius=""0.3"" kFactor=""0.44"" up=""true"" x1=""10"" y1=""0"" x2=""10"" y2=""10""/>" &
             "<Hole diameter=""0.2"" x=""3"" y=""3""/><Hole diameter=""1"" x=""15"" y=""5""/></FlatPattern>")
        Part("cover", "Aluminium", "0.2", "<FlatPattern length=""10"" width=""5""><Hole diameter=""0.4"" x=""5"" y=""2.5""/></FlatPattern>")
        Dim more As String = ""
        ' Each extra part is a 1 mm steel strip of 100 x 20 mm with one occurrence; with extra = 0
        ' the loop does not run and more stays empty.
        For i As Integer = 1 To extra
            Part("strip" & i, "Steel", "0.1", "<FlatPattern length=""10"" width=""2""/>")
            more &= "<Occurrence name=""strip" & i & ":1"" file=""strip" & i & ".ipt""/>"
        Next
        ' plate is placed twice, so its quantity comes out as 2 (the "Qty: 2" text); cover and
        ' each strip are placed once.
        IO.File.WriteAllText(IO.Path.Combine(Dir, "asm.iam"),
            "<Assembly><Occurrence name=""plate:1"" file=""plate.ipt""/><Occurrence name=""plate:2"" file=""plate.ipt""/><Occurrence name=""cover:1"" file=""cover.ipt""/>" & more & "</Assembly>")
        ' Each setting set once, so that Mono's Save, which the export calls, keeps its value.
        For Each p As SettingsProperty In Settings.Properties
            Settings(p.Name) = Settings(p.Name)
        Next
        ' The project's paths point at this folder, so the DXFlayers.xml and any Batch
        ' Configuration.xml written under it are the files in use.
        App.DesignProjectManager.ActiveDesignProject.DesignDataPath = IO.Path.Combine(Dir, "Design Data") & "\"
        App.DesignProjectManager.ActiveDesignProject.WorkspacePath = Dir
    End Sub

    ''' <summary>
    ''' Writes a minimal sheet-metal .ipt as XML: the part number is the upper-cased name with "-01"
    ''' (plate gives PLATE-01), the description is the name with " of the box", then material,
    ''' thickness and the given flat pattern.
    ''' </summary>
    Private Sub Part(ByVal name As String, ByVal material As String, ByVal thickness As String, ByVal flat As String)
        IO.File.WriteAllText(IO.Path.Combine(Dir, name & ".ipt"),
            "<Part subType=""SheetMetal"" lengthUnits=""mm""><PropertySet name=""Design Tracking Properties""><Property name=""Part Number"" value=""" & name.ToUpper() & "-01""/>" &
            "<Property name=""Description"" value=""" & name & " of the box""/></PropertySet><Material name=""" & material & """/>" &
            "<Parameter name=""Thickness"" value=""" & thickness & """ units=""mm""/>" & flat & "</Part>")
    End Sub

    ''' <summary>Sets a setting of the tool for this test; Dispose puts it back.</summary>
    Friend Sub SetSetting(ByVal name As String, ByVal value As Object)
        ' Only the first call for a name stores the old value, so setting it twice still restores
        ' the value from before the test.
        If Not _saved.ContainsKey(name) Then _saved(name) = Settings(name)
        Settings(name) = value
    End Sub

    ''' <summary>Opens the document and the publish tool on it, exporting to the folder Output.</summary>
    Friend Function Tool(ByVal doc As String, Optional ByVal lic As String = "1011") As Global.BraviTo.frmSheetMetalExport
        ' These settings are stored without being changed, so that whatever the tool writes to
        ' them during the test is undone by Dispose.
        For Each n As String In {"FlatPatternLocatie", "FlatPatternCheck", "FlatPatternSubFolder", "FlatPatternSubFolderCheck", "PDFMergeFrontSheet", "PDFFrontFile", "PDFMergeAll", "PDFDeleteMerge", "InclMasterDrawing"}
            SetSetting(n, Settings(n))
        Next
        App.Documents.Open(IO.Path.Combine(Dir, doc))
        Dim f As New Global.BraviTo.frmSheetMetalExport(App, lic, False)
        f.Show()
        ' Exports go to a chosen folder, Output, rather than next to the parts; a test that wants
        ' the other mode switches the radio buttons itself.
        Field(Of RadioButton)(f, "rbnFlatPatternFolder").Checked = True
        Field(Of ComboBox)(f, "cboFlatPatternMap").Text = Output
        Return f
    End Function

    ''' <summary>Ticks every row, and the Bend column of the sheet-metal table.</summary>
    Friend Shared Sub TickAll(ByVal f As Form)
        For Each r As DataGridViewRow In Field(Of DataGridView)(f, "DataGridView1").Rows
            ' Column 1 holds the tick; only the sheet-metal table has a twelfth cell, the Bend
            ' column, and rows of other tables are left with their other cells unchanged.
            r.Cells(1).Value = True
            If r.Cells.Count > 11 Then r.Cells(11).Value = True
        Next
    End Sub

    ''' <summary>Clicks Export and returns the text of the message box it shows.</summary>
    Friend Shared Function Export(ByVal f As Form) As String
        ' Stays Nothing if the handler passed to WhenShown is never called.
        Dim text As String = Nothing
        WhenShown(Sub() Field(Of Button)(f, "btnExportFlatPattern").PerformClick(), Sub(box) text = MessageText(box))
        Return text
    End Function

    ''' <summary>Clicks Tools ▸ Import Parts or Import Drawings (menu "tsmImportParts" or "tsmImportDrawings") with the folder chosen.</summary>
    Friend Shared Sub Import(ByVal f As Form, ByVal menu As String, ByVal folder As String)
        ' The path is set on the dialog beforehand, so the menu command imports from this folder.
        GridWorkspace.Part(Of FolderBrowserDialog)(f, "fdbFlatPatternExport").SelectedPath = folder
        ' The empty handler takes whatever box the import shows without reading it.
        WhenShown(Sub() GridWorkspace.Part(Of ToolStripMenuItem)(f, menu).PerformClick(), Sub(box)
                                                                                         End Sub)
    End Sub

    ''' <summary>The names of the files exported into Output, or into its sub folder, in order.</summary>
    Friend Function OutputFiles(Optional ByVal folder As String = "") As IEnumerable(Of String)
        ' The names are sorted so tests can compare them with a fixed array; with folder empty,
        ' Path.Combine returns Output itself.
        Return IO.Directory.GetFiles(IO.Path.Combine(Output, folder)).Select(Function(x) IO.Path.GetFileName(x)).OrderBy(Function(x) x)
    End Function

    Friend Function Dxf(ByVal name As String) As String()
        ' Reads any exported file as lines, DWG included, which the DWG test searches for a text
        ' tag.
        Return IO.File.ReadAllLines(IO.Path.Combine(Output, name))
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        ' Restores every changed setting and saves, so the next test starts from the stored
        ' values.
        For Each kv In _saved
            Settings(kv.Key) = kv.Value
        Next
        Settings.Save()
        ' A failure to delete the folder is ignored, so Dispose does not throw.
        Try
            IO.Directory.Delete(Dir, True)
        Catch
        End Try
    End Sub
End Class
