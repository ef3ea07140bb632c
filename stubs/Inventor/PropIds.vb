' Stand-in for Inventor's API (not Inventor): the property ids of the standard property sets, by
' which PropertySet.ItemByPropId finds a property. Summary and document summary use the ids of
' the OLE property sets; an id not listed here is taken as the property's 1-based index.

Partial Public Class PropertySet
    Private Shared ReadOnly PropIds As New Dictionary(Of String, String) From {
        {"{F29F85E0-4FF9-1068-AB91-08002B27B3D9}|2", "Title"}, {"{F29F85E0-4FF9-1068-AB91-08002B27B3D9}|3", "Subject"},
        {"{F29F85E0-4FF9-1068-AB91-08002B27B3D9}|4", "Author"}, {"{F29F85E0-4FF9-1068-AB91-08002B27B3D9}|5", "Keywords"},
        {"{F29F85E0-4FF9-1068-AB91-08002B27B3D9}|6", "Comments"}, {"{F29F85E0-4FF9-1068-AB91-08002B27B3D9}|8", "Last Saved By"},
        {"{F29F85E0-4FF9-1068-AB91-08002B27B3D9}|9", "Revision Number"}, {"{F29F85E0-4FF9-1068-AB91-08002B27B3D9}|17", "Thumbnail"},
        {"{D5CDD502-2E9C-101B-9397-08002B2CF9AE}|2", "Category"}, {"{D5CDD502-2E9C-101B-9397-08002B2CF9AE}|14", "Manager"},
        {"{D5CDD502-2E9C-101B-9397-08002B2CF9AE}|15", "Company"},
        {"{32853F0F-3444-11D1-9E93-0060B03C1CA6}|5", "Part Number"}, {"{32853F0F-3444-11D1-9E93-0060B03C1CA6}|7", "Project"},
        {"{32853F0F-3444-11D1-9E93-0060B03C1CA6}|29", "Description"}, {"{32853F0F-3444-11D1-9E93-0060B03C1CA6}|30", "Vendor"},
        {"{32853F0F-3444-11D1-9E93-0060B03C1CA6}|55", "Stock Number"}}

    Private Function PropIdKey(ByVal PropId As Integer) As Object
        Dim name As String = Nothing
        If PropIds.TryGetValue(InternalName & "|" & PropId, name) Then Return name
        Return PropId
    End Function
End Class
