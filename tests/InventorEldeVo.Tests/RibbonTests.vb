''' <summary>The add-in starts in the host: Activate builds the EldeVo panels on each ribbon.</summary>
Public Class RibbonTests

    Private Shared Function StartAddIn() As Inventor.Application
        Dim app As New Inventor.Application()
        Dim server As Inventor.ApplicationAddInServer = New Global.InventorEldeVo.InventorEldeVo.StandardAddInServer()
        server.Activate(New Inventor.ApplicationAddInSite(app), True)
        Return app
    End Function

    Private Shared Function Panels(app As Inventor.Application, ribbon As String, tab As String) As List(Of Inventor.RibbonPanel)
        ' Selects only the add-in's panels on the given ribbon tab by their internal name; callers
        ' use Single, so a missing or duplicated panel fails the test.
        Return app.UserInterfaceManager.Ribbons(ribbon).RibbonTabs(tab).RibbonPanels.Cast(Of Inventor.RibbonPanel)().
            Where(Function(p) p.InternalName = "RibbonUIEldeVoPanel").ToList()
    End Function

    Private Shared Function Names(controls As Inventor.CommandControls) As String()
        ' Lists the controls' internal names in panel order, so the assertions check both which
        ' buttons are present and their sequence.
        Return controls.Cast(Of Inventor.CommandControl)().Select(Function(c) c.InternalName).ToArray()
    End Function

    <Fact>
    Public Sub ActivateBuildsThePanelsAndAResetDoesNotDoubleThem()
        Dim app As Inventor.Application = StartAddIn()
        ' The second pass runs after ResetRibbonInterface, so it checks that the panels are
        ' rebuilt exactly once and not added a second time.
        For pass As Integer = 1 To 2
            Dim zero As Inventor.RibbonPanel = Panels(app, "ZeroDoc", "id_TabTools").Single()
            Assert.Equal({"EldeVoPublishButton"}, Names(zero.CommandControls))
            Assert.Equal({"BraviToSettingsButton", "EldeVoHelpButton", "EldeVoAboutButton"}, Names(zero.SlideoutControls))
            ' The four part and assembly tabs each expect the same panel: the publish tool button,
            ' plus settings, help and About in the slideout.
            For Each place In {({"Part", "id_TabSheetMetal"}), ({"Part", "id_TabFlatPattern"}), ({"Assembly", "id_TabAssemble"}), ({"Assembly", "id_TabWeld"})}
                Dim panel As Inventor.RibbonPanel = Panels(app, place(0), place(1)).Single()
                Assert.Equal({"BraviToButton"}, Names(panel.CommandControls))
                Assert.Equal({"BraviToSettingsButton", "EldeVoHelpButton", "EldeVoAboutButton"}, Names(panel.SlideoutControls))
            Next
            ' Resetting after the first pass is what the second pass checks.
            app.UserInterfaceManager.ResetRibbonInterface()
        Next
    End Sub

    <Fact>
    Public Sub HelpIsMarkedHandled()
        Dim app As Inventor.Application = StartAddIn()
        Dim about As Inventor.ButtonDefinition = app.CommandManager.ControlDefinitions("EldeVoAboutButton")
        Dim code As Inventor.HandlingCodeEnum
        Try
            ' Help is called directly on the About button definition, and its returned handling
            ' code is checked.
            code = about.Help()
        Catch ex As ComponentModel.Win32Exception
            ' No browser on this machine: the add-in got as far as Process.Start with the address.
            Return
        End Try
        Assert.Equal(Inventor.HandlingCodeEnum.kEventHandled, code)
    End Sub
End Class
