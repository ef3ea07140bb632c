Public Class frmCheckin

    Public Sub New(ByVal oFileName As String)

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        lblFileName.Text = oFileName
    End Sub

End Class
