Option Explicit On

Public Class frmCustomFieldDXF

    Sub New()

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        txtCustomProp.Text = My.Settings.CustomPropDXF
        ' Attached after loading the saved value, so OK stays disabled until the user edits the
        ' text.
        SetHandlers()

    End Sub

    Sub SetHandlers()
        AddHandler txtCustomProp.TextChanged, AddressOf SetButtons
    End Sub
    Sub SetButtons()
        btnOk.Enabled = True
    End Sub
    Private Sub btnCancel_Click(sender As Object, e As EventArgs) Handles btnCancel.Click
        Me.Close()
    End Sub
End Class
