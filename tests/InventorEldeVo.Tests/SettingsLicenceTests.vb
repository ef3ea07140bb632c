''' <summary>The publish tool's settings from the add-in's Settings button, with the trial expired.</summary>
Public Class SettingsLicenceTests

    Private Shared Function Settings(f As Form) As Configuration.ApplicationSettingsBase
        ' Takes the settings from the assembly that defined the shown form, so they are the same
        ' Default instance the form itself reads and writes.
        Return CType(f.GetType().Assembly.GetType("BraviTo.My.MySettings").GetProperty("Default").GetValue(Nothing), Configuration.ApplicationSettingsBase)
    End Function

    Private Shared Sub ClickSettings(inspect As Action(Of Form))
        ' Each call starts a new host and add-in, so the second call reads the licence state from
        ' the registry afresh.
        Dim app As New Inventor.Application()
        Dim server As Inventor.ApplicationAddInServer = New Global.InventorEldeVo.InventorEldeVo.StandardAddInServer()
        server.Activate(New Inventor.ApplicationAddInSite(app), True)
        Dim def As Inventor.ButtonDefinition = app.CommandManager.ControlDefinitions("BraviToSettingsButton")
        Dialogs.WhenShown(AddressOf def.Execute, inspect)
    End Sub

    <Fact>
    Public Sub WithTheTrialExpiredTheLicensedSettingsAreSwitchedOffAndSaved()
        Dim root As String = Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData)
        ' An empty array is returned when the folder does not exist, so the snapshot and the
        ' restore both work on a machine with no settings yet.
        Dim files As Func(Of String()) = Function() If(IO.Directory.Exists(root), IO.Directory.GetFiles(root, "user.config", IO.SearchOption.AllDirectories), {})
        Dim old As Dictionary(Of String, Byte()) = files().ToDictionary(Function(p) p, Function(p) IO.File.ReadAllBytes(p))
        Dim reg As Microsoft.Win32.RegistryKey = Microsoft.Win32.Registry.CurrentUser.CreateSubKey("SOFTWARE\MatProp\2012")
        Dim version As Object = reg.GetValue("Version")
        reg.Close()
        Try
            ClickSettings(Sub(f)
                              ' While the trial is still valid, licensed settings are set away
                              ' from the values the test expects later, and saved to disk.
                              Settings(f)("CreateFolders") = True
                              Settings(f)("SuffixQty") = "st"
                              Settings(f).Save()
                          End Sub)
            reg = Microsoft.Win32.Registry.CurrentUser.CreateSubKey("SOFTWARE\MatProp\2012")
            reg.SetValue("Version", 1000000000)
            reg.Close()
            ClickSettings(Sub(f)
                              Assert.False(Dialogs.Field(Of GroupBox)(f, "grpFolderStructure").Enabled)
                              ' Reload reads back what is on disk, so the assertion checks that
                              ' the settings were saved as switched off, not just changed in
                              ' memory.
                              Settings(f).Reload()
                              ' After expiry, CreateFolders is expected False and SuffixQty "pcs",
                              ' replacing the True and "st" saved in the first run.
                              Assert.Equal({False, "pcs"}, {Settings(f)("CreateFolders"), Settings(f)("SuffixQty")})
                          End Sub)
        Finally
            reg = Microsoft.Win32.Registry.CurrentUser.CreateSubKey("SOFTWARE\MatProp\2012")
            If version IsNot Nothing Then reg.SetValue("Version", version)
            reg.Close()
            ' Without a trial before, the key goes again, as on a new machine.
            If version Is Nothing Then Microsoft.Win32.Registry.CurrentUser.DeleteSubKeyTree("SOFTWARE\MatProp\2012", False)
            ' As in PublishToolTests, user.config files that existed before are written back, and
            ' any new ones are deleted.
            For Each p As String In files()
                If old.ContainsKey(p) Then IO.File.WriteAllBytes(p, old(p)) Else IO.File.Delete(p)
            Next
        End Try
    End Sub
End Class
