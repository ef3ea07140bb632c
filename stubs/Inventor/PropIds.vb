' Stand-in for Autodesk Inventor's API (not Inventor): the ids by which the callers ask for standard
' iProperties (PropertySet.ItemByPropId), per property set.

Partial Public Class PropertySet
    Private Shared ReadOnly PropIds As New Dictionary(Of String, Dictionary(Of Integer, String)) From {
        {"{F29F85E0-4FF9-1068-AB91-08002B27B3D9}", New Dictionary(Of Integer, String) From {{2, "Title"}, {5, "Keywords"}, {6, "Comments"}, {9, "Revision Number"}, {17, "Thumbnail"}}},
        {"{D5CDD502-2E9C-101B-9397-08002B2CF9AE}", New Dictionary(Of Integer, String) From {{15, "Company"}}},
        {"{32853F0F-3444-11D1-9E93-0060B03C1CA6}", New Dictionary(Of Integer, String) From {{5, "Part Number"}, {7, "Project"}, {29, "Description"}, {30, "Vendor"}, {55, "Stock Number"}}}}
End Class
