''' <summary>The About button reaches the activation dialog of MatPropActivation through clsConnections.</summary>
Public Class AboutTests
    <Fact>
    Public Sub AboutShowsTheActivationDialogInTrial()
        Dim app As New Inventor.Application()
        Dim server As Inventor.ApplicationAddInServer = New Global.InventorEldeVo.InventorEldeVo.StandardAddInServer()
        server.Activate(New Inventor.ApplicationAddInSite(app), True)
        ' Each test starts its own host and add-in, so the About button is looked up only after
        ' Activate has registered it.
        Dim about As Inventor.ButtonDefinition = app.CommandManager.ControlDefinitions("EldeVoAboutButton")
        Dialogs.WhenShown(AddressOf about.Execute,
            Sub(f)
                Assert.Equal("frmActivation", f.GetType().Name)
                ' The dialog is expected in trial state, with the trial line in exactly this form
                ' and a serial made of digits only.
                Assert.Matches("^Trial expires in: \d+ days$", Field(Of TextBox)(f, "txtActivation").Text)
                Assert.Matches("^\d+$", Field(Of TextBox)(f, "txtSerial").Text)
            End Sub)
    End Sub
End Class
