''' <summary>
''' Edits the quantity-text height and X/Y position kept in My.Settings: the constructor loads the
''' stored values, any edit enables OK, and OK writes them back.
''' </summary>
Public Class frmQtyFontSettings
    Public Sub New()
        ' Tämä kutsu vaaditaan suunnittelijalle.
        InitializeComponent()

        ' Lisää kaikki InitializeComponent()-kutsun jälkeen tehtyjä alustuksia.
        Me.Text = "QTY on drawings"
        ' If reading a value throws, that field and any after it keep their designer values, and
        ' the form still opens.
        Try
            Me.txtQTYsize.Value = My.Settings.QTYtextHeight
            Me.txtTextPosY.Text = My.Settings.QTYtextPosY
            Me.txtTextPosX.Text = My.Settings.QTYtextPosX
        Catch ex As Exception

        End Try

        ' Handlers are attached only after loading, so filling the fields above does not enable
        ' OK.
        Call SetHandlers()
    End Sub
    Public Sub SetHandlers()

        AddHandler txtTextPosX.TextChanged, Sub() SetButtons()
        AddHandler txtTextPosY.TextChanged, Sub() SetButtons()
        AddHandler txtQTYsize.ValueChanged, Sub() SetButtons()
    End Sub
    Public Sub SetButtons()

        ' Any change enables OK, even one that restores the original value.
        Me.btnOkFont.Enabled = True
    End Sub

    Private Sub btnCancelFont_Click(sender As Object, e As EventArgs) Handles btnCancelFont.Click
        Me.Close()
    End Sub

    Private Sub btnOkFont_Click(sender As Object, e As EventArgs) Handles btnOkFont.Click
        ' Settings change only here; Cancel discards edits and OK leaves the form open.
        My.Settings.QTYtextHeight = Me.txtQTYsize.Value
        My.Settings.QTYtextPosY = Me.txtTextPosY.Text
        My.Settings.QTYtextPosX = Me.txtTextPosX.Text
    End Sub
End Class
