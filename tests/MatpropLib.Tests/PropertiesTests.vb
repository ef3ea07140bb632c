Imports MatPropDXF
Imports Microsoft.Win32

Public Class PropertiesTests

    ''' <summary>Layer colours: the settings grid stores an index, the DXF export wants "R;G;B".</summary>
    <Fact>
    Public Sub ColourCodes()
        Dim p As New Properties
        ' Each pair is a colour and the index string the grid should store for it; an RGB colour
        ' with no name still gets an index.
        For Each c As Object() In {New Object() {Color.White, "7"}, New Object() {Color.Yellow, "2"}, New Object() {Color.Red, "1"}, New Object() {Color.FromArgb(60, 96, 130), "155"}}
            p.iColor = c(0)
            Assert.Equal(c(1), p.iColorIndex)
        Next
        ' Index to RGB does not give back the colour above: 155 yields 63;95;127, while 42 yields
        ' 0;0;0.
        p.iColorRGB = "155"
        Assert.Equal("63;95;127", p.iColorIndexRGB)
        p.iColorRGB = "42"
        Assert.Equal("0;0;0", p.iColorIndexRGB)
    End Sub

    ''' <summary>
    ''' STEP naming: the saved letters come first and checked in the settings list, which stores
    ''' them back through LetterToNumber; FileName3 reads F as the custom name. DXF tooltip codes.
    ''' </summary>
    <Fact>
    Public Sub NamingCodes()
        Dim p As New Properties
        ' With "FA" saved, F (5) and A (0) come first in that order, and the other hidden values
        ' follow ascending; 5 is shown as Custom.
        Dim t As DataTable = p.FindFileNamePropertiesSTEP("FA")
        Assert.Equal({5, 0, 1, 2, 3, 4, 6}, t.Rows.Cast(Of DataRow).Select(Function(r) CInt(r("HiddenValue"))).ToArray())
        Assert.Equal("Custom", t.Rows(0)("DisplayValue"))
        ' LetterToNumber turns the stored numbers back into letters, so the two first rows read
        ' "FA" again.
        Assert.Equal("FA", p.LetterToNumber(t.Rows(0)("HiddenValue")) & p.LetterToNumber(t.Rows(1)("HiddenValue")))
        Dim d As DataTable = p.FindFileNameProperties("A")
        ' Each row is a letter, the number NumberToLetter gives for it, and the display text the
        ' DXF list shows under that number.
        For Each c As String() In {New String() {"D", "3", "Item"}, New String() {"G", "6", "Thickness"}, New String() {"H", "7", "Qty"}, New String() {"I", "8", "Dimensions"}}
            Assert.Equal(c(1), p.NumberToLetter(c(0)))
            Assert.Equal(c(2), d.Select("HiddenValue = " & c(1))(0)("DisplayValue"))
        Next
    End Sub

    <Fact>
    Public Sub PropertySetOfAnIProperty()
        Dim p As New Properties
        For Each c As String() In {New String() {"Title", "{F29F85E0-4FF9-1068-AB91-08002B27B3D9}"}, New String() {"Company", "{D5CDD502-2E9C-101B-9397-08002B2CF9AE}"},
                                   New String() {"Stock Number", "{32853F0F-3444-11D1-9E93-0060B03C1CA6}"}, New String() {"Plaatuitslag", "{D5CDD505-2E9C-101B-9397-08002B2CF9AE}"}}
            ' Setting the property name fills iProp2 with the GUID of the property set it belongs
            ' to.
            p.iProp = c(0)
            Assert.Equal(c(1), p.iProp2)
        Next
    End Sub

    ''' <summary>Language and modal choice are stored where the add-in reads them.</summary>
    <Fact>
    Public Sub LanguageAndModalInRegistry()
        ' CreateSubKey opens the key or makes it, and the old values are kept so that Finally can
        ' put them back.
        Dim key As RegistryKey = Registry.CurrentUser.CreateSubKey("SOFTWARE\EldeVo\2012")
        Dim oldLng As Object = key.GetValue("Language")
        Dim oldModal As Object = key.GetValue("LoadModal")
        Try
            Dim p As New Properties
            ' True stores the choice; the False calls below read the stored value back, ignoring
            ' their first argument.
            p.GetTaalBestand("Nederlands", True)
            p.GetModalForm(False, True)
            Assert.Equal("Nederlands", CStr(Registry.CurrentUser.OpenSubKey("SOFTWARE\EldeVo\2012").GetValue("Language")))
            Assert.Equal("Nederlands", p.GetTaalBestand("nul", False))
            Assert.False(p.GetModalForm(True, False))
        Finally
            ' A value that did not exist before is deleted again; False stops DeleteValue from
            ' throwing when it is already gone.
            If oldLng Is Nothing Then key.DeleteValue("Language", False) Else key.SetValue("Language", oldLng)
            If oldModal Is Nothing Then key.DeleteValue("LoadModal", False) Else key.SetValue("LoadModal", oldModal)
        End Try
    End Sub

End Class
