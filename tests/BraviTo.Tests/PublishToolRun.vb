Imports System.IO
Imports System.Reflection

''' <summary>
''' An assembly of sheet-metal parts in a folder of its own, its design data beside it, and the
''' publish tool opened on it; menu items are clicked and the dialogs they open are answered in turn.
''' </summary>
Friend Class PublishToolRun
    Implements IDisposable

    Friend ReadOnly Folder As String = Path.Combine(Path.GetTempPath(), "BraviToTests" & Guid.NewGuid().ToString("N"))
    Friend ReadOnly App As New Inventor.Application()
    Friend Form As Global.BraviTo.frmSheetMetalExport

    Friend Shared Function Plate(material As String, thicknessCm As String, Optional extra As String = "") As String
        Return "<Part subType=""SheetMetal"" lengthUnits=""mm""><Material name=""" & material & """/>" &
            "<Parameter name=""Thickness"" value=""" & thicknessCm & """ units=""mm""/><FlatPattern length=""12.5"" width=""8""/>" & extra & "</Part>"
    End Function

    ''' <summary>Writes the parts (name, xml) and an assembly with count occurrences of each.</summary>
    Friend Sub New(parts As (Name As String, Xml As String, Count As Integer)(), Optional asmProps As String = "")
        Directory.CreateDirectory(Path.Combine(Folder, "Design Data", "Matprop"))
        Directory.CreateDirectory(Path.Combine(Folder, "out"))
        Dim occ As String = ""
        For Each p In parts
            File.WriteAllText(Path.Combine(Folder, p.Name & ".ipt"), p.Xml)
            For n As Integer = 1 To p.Count
                occ &= "<Occurrence name=""" & p.Name & ":" & n & """ file=""" & p.Name & ".ipt""/>"
            Next
        Next
        File.WriteAllText(Path.Combine(Folder, "asm.iam"), "<Assembly>" & asmProps & occ & "</Assembly>")
        App.DesignProjectManager.ActiveDesignProject.DesignDataPath = Path.Combine(Folder, "Design Data") & "\"
        App.DesignProjectManager.ActiveDesignProject.WorkspacePath = Folder
        DefaultSettings()
    End Sub

    ''' <summary>
    ''' Puts the publish tool's settings at their defaults for this run: under Mono, a settings
    ''' file that an earlier save wrote holds empty values for them.
    ''' </summary>
    Private Shared Sub DefaultSettings()
        Dim settings As Configuration.ApplicationSettingsBase = CType(GetType(Global.BraviTo.frmSheetMetalExport).Assembly.GetType("BraviTo.My.MySettings").GetProperty("Default").GetValue(Nothing), Configuration.ApplicationSettingsBase)
        For Each p As Configuration.SettingsProperty In settings.Properties
            Try
                settings(p.Name) = ComponentModel.TypeDescriptor.GetConverter(p.PropertyType).ConvertFromInvariantString(CStr(p.DefaultValue))
            Catch
            End Try
        Next
    End Sub

    Friend Function DesignData(name As String) As String
        Return Path.Combine(Folder, "Design Data", "Matprop", name)
    End Function

    Friend Function Open(Optional licence As String = "1011", Optional document As String = "asm.iam") As Global.BraviTo.frmSheetMetalExport
        App.Documents.Open(Path.Combine(Folder, document))
        Form = New Global.BraviTo.frmSheetMetalExport(App, licence, False)
        Form.Show()
        Control(Of ComboBox)("cboFlatPatternMap").Text = Path.Combine(Folder, "out")
        Return Form
    End Function

    ''' <summary>Runs a menu item's handler as its click does (a context menu item is enabled only by the mouse).</summary>
    Friend Function Handle(item As String, ParamArray replies As Action(Of Form)()) As List(Of String)
        Dim handler As MethodInfo = Form.GetType().GetMethod(item & "_Click", BindingFlags.Instance Or BindingFlags.NonPublic)
        Return Answer(Sub() handler.Invoke(Form, {Control(Of ToolStripItem)(item), EventArgs.Empty}), replies)
    End Function

    Friend Function Control(Of T)(name As String) As T
        Return CType(Form.GetType().GetProperty(name, BindingFlags.Instance Or BindingFlags.NonPublic Or BindingFlags.Public).GetValue(Form), T)
    End Function

    Friend ReadOnly Property Grid As DataGridView
        Get
            Return Control(Of DataGridView)("DataGridView1")
        End Get
    End Property

    Friend Sub TickAll(ticked As Boolean)
        For Each r As DataGridViewRow In Grid.Rows
            r.Cells(1).Value = ticked
        Next
    End Sub

    ''' <summary>Clicks the menu item; each modal form it opens in turn goes to the next reply, then closes.</summary>
    Friend Function Click(item As String, ParamArray replies As Action(Of Form)()) As List(Of String)
        Return Answer(Sub() Control(Of ToolStripItem)(item).PerformClick(), replies)
    End Function

    ''' <summary>Runs work; answers each modal form it opens with the next reply. Returns the forms' texts.</summary>
    Friend Shared Function Answer(work As Action, ParamArray replies As Action(Of Form)()) As List(Of String)
        Dim seen As New List(Of Form)
        Dim texts As New List(Of String)
        Dim timer As New Timer With {.Interval = 100}
        AddHandler timer.Tick, Sub()
                                   Dim f As Form = Application.OpenForms.Cast(Of Form)().LastOrDefault(Function(x) x.Modal AndAlso Not seen.Contains(x))
                                   If f Is Nothing Then Return
                                   seen.Add(f)
                                   texts.Add(If(f.GetType().Name = "MessageBoxForm", Dialogs.MessageText(f), f.Text))
                                   If seen.Count <= replies.Length Then replies(seen.Count - 1)(f)
                                   If Not f.IsDisposed AndAlso f.Visible Then f.Close()
                               End Sub
        timer.Start()
        Try
            work()
        Finally
            timer.Dispose()
        End Try
        Return texts
    End Function

    ''' <summary>A reply that clicks the named button.</summary>
    Friend Shared Function Press(button As String) As Action(Of Form)
        Return Sub(f) Dialogs.Field(Of Button)(f, button).PerformClick()
    End Function

    Friend Shared ReadOnly Close As Action(Of Form) = Sub(f) f.Close()

    Public Sub Dispose() Implements IDisposable.Dispose
        If Form IsNot Nothing Then Form.Dispose()
        Try
            Directory.Delete(Folder, True)
        Catch
        End Try
    End Sub
End Class
