' Stand-in for Autodesk Inventor's API: the property ids of the standard iProperties, as
' PropertySet.ItemByPropId reads them.

Partial Public Class PropertySet
    Private Shared ReadOnly PropIds As New Dictionary(Of String, String()) From {
        {"{F29F85E0-4FF9-1068-AB91-08002B27B3D9}", {"2|Title", "3|Subject", "4|Author", "5|Keywords", "6|Comments", "8|Last Saved By", "9|Revision Number", "17|Thumbnail"}},
        {"{D5CDD502-2E9C-101B-9397-08002B2CF9AE}", {"2|Category", "14|Manager", "15|Company"}},
        {"{32853F0F-3444-11D1-9E93-0060B03C1CA6}", {"4|Creation Time", "5|Part Number", "7|Project", "9|Cost Center", "10|Checked By", "11|Date Checked",
            "12|Engr Approved By", "13|Engr Date Approved", "17|User Status", "20|Material", "23|Catalog Web Link", "29|Description", "30|Vendor",
            "31|Document SubType", "32|Document SubType Name", "35|Mfg Approved By", "36|Mfg Date Approved", "37|Cost", "38|Standard", "40|Design Status",
            "41|Designer", "42|Engineer", "43|Authority", "55|Stock Number", "58|Mass", "59|SurfaceArea", "60|Volume", "61|Density"}}}

    ''' <summary>The name of a standard property by its id in this set, else the id itself (an index).</summary>
    Private Function PropIdName(ByVal PropId As Integer) As Object
        If Not PropIds.ContainsKey(InternalName) Then Return PropId
        Dim p As String = PropIds(InternalName).FirstOrDefault(Function(x) x.StartsWith(PropId & "|"))
        Return If(p Is Nothing, CObj(PropId), p.Substring(p.IndexOf("|"c) + 1))
    End Function
End Class
