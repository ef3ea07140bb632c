Imports System.Windows

Public Class frmThumbnailPreview

    Public Sub New(oImage As Image, oTitle As String)

        ' This call is required by the designer.
        InitializeComponent()

        Text = oTitle
        picPreviewBig.Image = oImage
        ' Add any initialization after the InitializeComponent() call.

    End Sub
    ''' <summary>
    ''' Replaces the shown image and title in place; the picture box stretches the image to fill the
    ''' window.
    ''' </summary>
    Public Sub ParentEventFired(oImage As Image, oTitle As String)
        Text = oTitle
        picPreviewBig.Image = oImage
    End Sub


    Public Sub ParentEventClosing()
        Me.Close()
    End Sub

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        Me.Close()
    End Sub
End Class
