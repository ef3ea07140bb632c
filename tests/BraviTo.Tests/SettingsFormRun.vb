Imports System.IO

''' <summary>
''' The publish tool's settings form on a project whose design data lie in a folder of its own;
''' the user's settings file is put back and the settings reloaded when the run ends.
''' </summary>
Friend Class SettingsFormRun
    Implements IDisposable

    Friend ReadOnly Folder As String = Path.Combine(Path.GetTempPath(), "SettingsFormTests" & Guid.NewGuid().ToString("N"))
    Friend ReadOnly App As New Inventor.Application()
    Friend Shared ReadOnly Settings As Configuration.ApplicationSettingsBase = CType(GetType(Global.BraviTo.frmSheetMetalSettings).Assembly.
        GetType("BraviTo.My.MySettings").GetProperty("Default").GetValue(Nothing), Configuration.ApplicationSettingsBase)
    Private ReadOnly saved As Dictionary(Of String, Byte())

    Friend Sub New()
        saved = ConfigFiles().ToDictionary(Function(x) x, Function(x) File.ReadAllBytes(x))
        Directory.CreateDirectory(Path.Combine(Folder, "Design Data", "Bend Tables"))
        Directory.CreateDirectory(Path.Combine(Folder, "Templates", "Sheet"))
        File.WriteAllText(Path.Combine(Folder, "Templates", "Standard.idw"), "<Drawing/>")
        File.WriteAllText(Path.Combine(Folder, "Templates", "Sheet", "Plate.dwg"), "<Drawing/>")
        App.DesignProjectManager.ActiveDesignProject.DesignDataPath = Path.Combine(Folder, "Design Data") & "\"
        App.FileOptions.TemplatesPath = Path.Combine(Folder, "Templates") & "\"
    End Sub

    Private Shared Function ConfigFiles() As List(Of String)
        Dim root As String = Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData)
        If Not Directory.Exists(root) Then Return New List(Of String)
        Return Directory.GetFiles(root, "user.config", SearchOption.AllDirectories).ToList()
    End Function

    ''' <summary>A file of the design data, e.g. "Matprop\DXFlayers.xml".</summary>
    Friend Function DesignData(name As String) As String
        Return Path.Combine(Folder, "Design Data", name.Replace("\", "/"))
    End Function

    ''' <summary>The form as the publish tool's menus open it, shown; licence flags as clsDefaultClass gives them.</summary>
    Friend Function Open(Optional tab As Integer = 1, Optional licence As String = "1011") As Global.BraviTo.frmSheetMetalSettings
        Dim f As New Global.BraviTo.frmSheetMetalSettings(App, licence, tab)
        f.Show()
        Application.DoEvents()
        Return f
    End Function

    ''' <summary>OK; the form closes.</summary>
    Friend Shared Sub Ok(f As Form)
        Dialogs.Field(Of Button)(f, "btnOkSettings").PerformClick()
        Application.DoEvents()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        For Each x In ConfigFiles()
            If saved.ContainsKey(x) Then File.WriteAllBytes(x, saved(x)) Else File.Delete(x)
        Next
        Settings.Reload()
        Directory.Delete(Folder, True)
    End Sub
End Class
