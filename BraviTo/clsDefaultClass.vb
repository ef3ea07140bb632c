Namespace Global.EldevoPublishTool

    ''' <summary>
    ''' The entry the add-in loads by name: opens the publish tool or its settings for Inventor.
    ''' The add-in's licence text "PTlic;PTBlic" becomes the four flags the forms read: 0 trial or
    ''' licence, 1 Pro (batch), 2 settings extras, 3 print PDF.
    ''' </summary>
    Public Class clsDefaultClass
        Private ReadOnly IV As Inventor.Application
        Private ReadOnly strSheetMetalLic As String
        Private ReadOnly bNoDocsOpen As Boolean
        Private ReadOnly strAssemblyFolder As String

        Public Sub New(ByVal g_inventorApplication As Inventor.Application, ByVal _lic As String, ByVal NoDocsOpen As Boolean, ByVal AssemblyFolder As String)
            IV = g_inventorApplication
            bNoDocsOpen = NoDocsOpen
            strAssemblyFolder = AssemblyFolder
            Dim lic As String() = _lic.Split(";"c)
            Dim PTlic As String = If(CBool(lic(0)), "1", "0")
            Dim PTBlic As String = If(CBool(lic(1)), "1", "0")
            strSheetMetalLic = PTlic & PTBlic & PTlic & PTlic
        End Sub

        Public Sub StartPublishTool()
            Dim frm As New BraviTo.frmSheetMetalExport(IV, strSheetMetalLic, bNoDocsOpen)
            If New MatPropDXF.Properties().GetModalForm(True, False) Then
                frm.ShowDialog(New BraviTo.WindowWrapper(New IntPtr(IV.MainFrameHWND)))
            Else
                frm.Show(New BraviTo.WindowWrapper(New IntPtr(IV.MainFrameHWND)))
            End If
        End Sub

        Public Sub StartPublishToolSettings()
            Dim frm As New BraviTo.frmSheetMetalSettings(IV, strSheetMetalLic, 1)
            frm.ShowDialog(New BraviTo.WindowWrapper(New IntPtr(IV.MainFrameHWND)))
        End Sub
    End Class

End Namespace
