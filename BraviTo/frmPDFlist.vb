Option Explicit On

Public Class frmPDFlist
    Private bLic As Boolean
    Private iListType As Integer

    ''' <summary>
    ''' Asks before the PDF parts list is made: change the thumbnails first (chkChangeThumbs), in
    ''' the display mode typed in txtDisplayMode. lic and listType are kept as the export hands them.
    ''' </summary>
    Sub New(ByVal lic As Boolean, ByVal listType As Integer)

        ' This call is required by the designer.
        InitializeComponent()

        bLic = lic
        iListType = listType
    End Sub

End Class
