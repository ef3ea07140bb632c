Imports System.IO

''' <summary>A workspace of parts and an assembly for the publish tool, and ways to read its grid.</summary>
Friend Class GridWorkspace
    Implements IDisposable

    ''' <summary>
    ''' Each workspace gets its own temporary folder, named with a GUID in N form (32 hex digits, no
    ''' dashes), so tests cannot share files.
    ''' </summary>
    Public ReadOnly Dir As String = Path.Combine(Path.GetTempPath(), "BraviToGrid" & Guid.NewGuid().ToString("N"))
    ''' <summary>
    ''' Each workspace has its own application object, and the constructor points its design project
    ''' at this workspace.
    ''' </summary>
    Public ReadOnly App As New Inventor.Application()

    Public Sub New()
        Directory.CreateDirectory(Path.Combine(Dir, "lib"))
        Directory.CreateDirectory(Path.Combine(Dir, "sub"))
        Directory.CreateDirectory(Path.Combine(Dir, "design", "Matprop"))
        ' The plate is a folded part with one bend, Laser as its work centre, Steel as its
        ' material and thickness 0.2.
        Write("plate.ipt", "<Part subType=""SheetMetal""><PropertySet name=""Inventor User Defined Properties""><Property name=""Workcenter"" value=""Laser""/></PropertySet>" &
              "<Material name=""Steel""/><Parameter name=""Thickness"" value=""0.2"" units=""mm""/>" &
              "<FlatPattern length=""12.5"" width=""8""><Bend angle=""90"" innerRadius=""0.2"" kFactor=""0.44"" up=""true"" x1=""0"" y1=""4"" x2=""8"" y2=""4""/></FlatPattern></Part>")
        Write("flat.ipt", "<Part subType=""SheetMetal""><PropertySet name=""Inventor User Defined Properties""><Property name=""Workcenter"" value=""Punch""/></PropertySet>" &
              "<Material name=""Aluminium""/><Parameter name=""Thickness"" value=""0.3"" units=""mm""/>" &
              "<FlatPattern length=""10"" width=""5""><Hole diameter=""0.6"" x=""2"" y=""2"" threaded=""true""/></FlatPattern></Part>")
        ' excl is flagged ExceptFromExport, and ph below is marked Phantom, so both are hidden
        ' until their menus are switched on.
        Write("excl.ipt", "<Part subType=""SheetMetal""><PropertySet name=""Inventor User Defined Properties""><Property name=""ExceptFromExport"" value=""True"" type=""Boolean""/></PropertySet><FlatPattern length=""4"" width=""4""/></Part>")
        Write("ph.ipt", "<Part subType=""SheetMetal"" bom=""Phantom""><FlatPattern length=""4"" width=""4""/></Part>")
        ' noflat is sheet metal without a flat pattern, which the fault and orientation tests rely
        ' on.
        Write("noflat.ipt", "<Part subType=""SheetMetal""><Material name=""Steel""/><Parameter name=""Thickness"" value=""0.1"" units=""mm""/></Part>")
        Write("bolt.ipt", "<Part><PropertySet name=""Design Tracking Properties""><Property name=""Description"" value=""Bolt""/></PropertySet>" &
              "<PropertySet name=""Inventor User Defined Properties""><Property name=""Workcenter"" value=""Laser""/></PropertySet></Part>")
        Write("lib\nut.ipt", "<Part><PropertySet name=""Design Tracking Properties""><Property name=""Description"" value=""Nut""/></PropertySet></Part>")
        Write("sub\weld.iam", "<Assembly/>")
        ' plate is placed four times: two plain occurrences, one marked Reference, and plate:4
        ' inside the inseparable weld assembly.
        Write("asm.iam", "<Assembly>" &
              "<Occurrence name=""plate:1"" file=""plate.ipt""/><Occurrence name=""plate:2"" file=""plate.ipt""/>" &
              "<Occurrence name=""plate:3"" file=""plate.ipt"" bom=""Reference""/>" &
              "<Occurrence name=""flat:1"" file=""flat.ipt""/><Occurrence name=""noflat:1"" file=""noflat.ipt""/>" &
              "<Occurrence name=""excl:1"" file=""excl.ipt""/><Occurrence name=""ph:1"" file=""ph.ipt""/><Occurrence name=""bolt:1"" file=""bolt.ipt""/><Occurrence name=""nut:1"" file=""lib/nut.ipt""/>" &
              "<Occurrence name=""weld:1"" file=""sub/weld.iam"" bom=""Inseparable""><Occurrence name=""plate:4"" file=""plate.ipt""/></Occurrence>" &
              "</Assembly>")
        Write("plate.idw", "<Drawing><Sheet name=""Sheet:1""><View name=""V1"" file=""plate.ipt"" scale=""1"" x=""15"" y=""12""/></Sheet></Drawing>")
        ' The project's workspace path is this folder, and its design-data path (design, with a
        ' trailing backslash) holds the Matprop data files.
        With App.DesignProjectManager.ActiveDesignProject
            .WorkspacePath = Dir
            .DesignDataPath = Path.Combine(Dir, "design") & "\"
        End With
    End Sub

    Public Sub Write(name As String, text As String)
        ' Backslashes become slashes so paths written Windows-style also work where the separator
        ' is "/"; the folder must already exist, which is why the constructor creates lib, sub and
        ' design/Matprop first.
        File.WriteAllText(Path.Combine(Dir, name.Replace("\", "/")), text)
    End Sub

    ''' <summary>Opens the publish tool on the assembly (or the file named) with an active trial's flags.</summary>
    Public Function Open(Optional doc As String = "asm.iam") As Global.BraviTo.frmSheetMetalExport
        ' The opened document is the one the new form reads.
        App.Documents.Open(Path.Combine(Dir, doc))
        Return New Global.BraviTo.frmSheetMetalExport(App, "1011", False)
    End Function

    ''' <summary>Each grid row as "name|qty" (qty in column 4, or 5 in the all-parts layout).</summary>
    Public Shared Function Rows(f As Form, Optional qtyCol As Integer = 4) As String()
        Dim grid As DataGridView = Field(Of DataGridView)(f, "DataGridView1")
        ' Hidden rows are skipped; Convert.ToString turns an empty cell into "", so such a row
        ' reads "weld.idw|".
        Return grid.Rows.Cast(Of DataGridViewRow)().Where(Function(r) r.Visible).Select(Function(r) CStr(r.Cells(0).Value) & "|" & Convert.ToString(r.Cells(qtyCol).Value)).ToArray()
    End Function

    ''' <summary>Chooses the filter of that name in the toolbar's combo, as the user does.</summary>
    Public Shared Sub Choose(f As Form, filter As String)
        Dim cb As ToolStripComboBox = Part(Of ToolStripComboBox)(f, "tsCB0")
        ' An unknown filter name gives -1 from FindStringExact, which clears the selection.
        cb.ComboBox.SelectedIndex = cb.ComboBox.FindStringExact(filter)
    End Sub

    Public Shared Function Part(Of T)(f As Form, name As String) As T
        ' Reads a non-public instance property of that name by reflection; a wrong name leaves
        ' GetProperty with Nothing, and the GetValue call then fails.
        Return CType(f.GetType().GetProperty(name, Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).GetValue(f), T)
    End Function

    ''' <summary>A mouse press on the grid outside its cells: the form refreshes its menus' states from the settings.</summary>
    Public Shared Sub PressGrid(f As Form)
        ' The handler gets no sender and no button at point (0, 0).
        f.GetType().GetMethod("DataGridView1_MouseDown", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).Invoke(f, {Nothing, New MouseEventArgs(MouseButtons.None, 1, 0, 0, 0)})
    End Sub

    ''' <summary>Runs work, then puts the user's settings file back as it was (the form saves its settings).</summary>
    Public Shared Sub KeepingSettings(work As Action)
        ' The folders that hold per-user settings start with the exe's file name and an
        ' underscore, so that prefix picks the test runner's user.config files.
        Dim exe As String = Path.GetFileName(Reflection.Assembly.GetEntryAssembly().Location) & "_"
        Dim files = Function() Directory.GetFiles(Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData), "user.config", SearchOption.AllDirectories).Where(Function(x) x.Contains(exe)).ToList()
        ' Keeps each user.config's bytes as they were before the work runs.
        Dim old = files().ToDictionary(Function(x) x, Function(x) File.ReadAllBytes(x))
        Try
            work()
        Finally
            ' Lists the files again, so a settings file first created during the work is deleted
            ' rather than kept.
            For Each x In files()
                If old.ContainsKey(x) Then File.WriteAllBytes(x, old(x)) Else File.Delete(x)
            Next
        End Try
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' Deletes the whole workspace tree, including files the tests wrote into it.
        Directory.Delete(Dir, True)
    End Sub
End Class
