Imports Microsoft.Win32

Namespace MatPropDXF

    ''' <summary>
    ''' iProps helper of the publish tool: property set of an iProperty, language and modal choice,
    ''' AutoCAD colour index and the file naming codes.
    ''' </summary>
    Public Class Properties

        Const RegKey As String = "SOFTWARE\EldeVo\2012"

        ''' <summary>
        ''' AutoCAD colour index table of frmColor: index, R, G, B.
        ''' </summary>
        Shared ReadOnly ACI As Integer(,) = {
            {0, 0, 0, 0}, {1, 255, 0, 0}, {2, 255, 255, 0}, {3, 0, 255, 0}, {4, 0, 255, 255}, {5, 0, 0, 255},
            {6, 255, 0, 255}, {7, 255, 255, 255}, {8, 65, 65, 65}, {9, 128, 128, 128}, {10, 255, 0, 0},
            {11, 255, 170, 179}, {12, 189, 0, 0}, {13, 189, 126, 126}, {14, 129, 0, 0}, {15, 129, 86, 86},
            {16, 104, 0, 0}, {17, 104, 69, 69}, {18, 79, 0, 0}, {19, 79, 53, 53}, {20, 255, 63, 0},
            {40, 255, 191, 0}, {70, 127, 255, 0}, {105, 63, 127, 79}, {135, 63, 127, 127}, {155, 63, 95, 127},
            {255, 255, 170, 170}}

        ''' <summary>
        ''' File naming codes, the letter A is position 0. DXF: 3 pos, 6 thickness, 7 qty, 8 length/dia.
        ''' STEP: the order of FileName3 (A to G), 5 is the custom iProperty.
        ''' </summary>
        Shared ReadOnly NamingDXF As String() = {"File Name", "Part Number", "Job Number", "Item", "Material", "Stock Number", "Thickness", "Qty", "Dimensions"}
        Shared ReadOnly NamingSTEP As String() = {"File Name", "Part Number", "Job Number", "Item", "Stock Number", "Custom", "Thickness"}

        Private m_ColorIndex As Integer = 7

        ''' <summary>
        ''' Name of an iProperty; iProp2 then gives the property set that holds it.
        ''' </summary>
        Public Property iProp As String

        ''' <summary>
        ''' Internal name of the property set for iProp, for PropertySets.Item(). Every name that
        ''' is not a standard iProperty is custom.
        ''' </summary>
        Public ReadOnly Property iProp2 As String
            Get
                Select Case iProp
                    Case "Title", "Subject", "Author", "Keywords", "Comments", "Last Saved By", "Revision Number", "Thumbnail"
                        Return "{F29F85E0-4FF9-1068-AB91-08002B27B3D9}" 'Summary Information
                    Case "Category", "Manager", "Company"
                        Return "{D5CDD502-2E9C-101B-9397-08002B2CF9AE}" 'Document Summary Information
                    Case "Creation Time", "Part Number", "Project", "Cost Center", "Checked By", "Date Checked", "Engr Approved By",
                         "Engr Date Approved", "User Status", "Material", "Catalog Web Link", "Description", "Vendor",
                         "Mfg Approved By", "Mfg Date Approved", "Cost", "Standard", "Design Status", "Designer", "Engineer",
                         "Authority", "Stock Number", "Mass", "SurfaceArea", "Volume", "Density"
                        Return "{32853F0F-3444-11D1-9E93-0060B03C1CA6}" 'Design Tracking Properties
                    Case Else
                        Return "{D5CDD505-2E9C-101B-9397-08002B2CF9AE}" 'User Defined Properties
                End Select
            End Get
        End Property

#Region "Registry"
        ''' <summary>
        ''' Language name (the .lng file without extension). With bLngChange True strLng is stored;
        ''' else the stored one is returned, or strLng when nothing is stored.
        ''' </summary>
        Public Function GetTaalBestand(ByVal strLng As String, ByVal bLngChange As Boolean) As String
            If bLngChange Then
                Registry.CurrentUser.CreateSubKey(RegKey).SetValue("Language", strLng)
                Return strLng
            End If
            Dim regsubkey As RegistryKey = Registry.CurrentUser.OpenSubKey(RegKey, False)
            If regsubkey IsNot Nothing AndAlso regsubkey.GetValue("Language") IsNot Nothing Then
                strLng = CStr(regsubkey.GetValue("Language"))
            End If
            Return strLng
        End Function

        ''' <summary>
        ''' Modal or modeless forms. With bWrite True bModal is stored; else the stored choice is
        ''' returned, or bModal when nothing is stored.
        ''' </summary>
        Public Function GetModalForm(ByVal bModal As Boolean, ByVal bWrite As Boolean) As Boolean
            If bWrite Then
                Registry.CurrentUser.CreateSubKey(RegKey).SetValue("LoadModal", bModal.ToString)
                Return bModal
            End If
            Dim regsubkey As RegistryKey = Registry.CurrentUser.OpenSubKey(RegKey, False)
            If regsubkey IsNot Nothing AndAlso regsubkey.GetValue("LoadModal") IsNot Nothing Then
                bModal = CBool(regsubkey.GetValue("LoadModal"))
            End If
            Return bModal
        End Function
#End Region

#Region "Color"
        ''' <summary>
        ''' A colour; iColorIndex gives the nearest AutoCAD colour index of the table.
        ''' </summary>
        Public Property iColor As Color
            Get
                Return Color.FromArgb(ACI(Rij(m_ColorIndex), 1), ACI(Rij(m_ColorIndex), 2), ACI(Rij(m_ColorIndex), 3))
            End Get
            Set(value As Color)
                Dim best As Integer = Integer.MaxValue
                For i As Integer = 0 To ACI.GetLength(0) - 1
                    Dim d As Integer = (ACI(i, 1) - value.R) ^ 2 + (ACI(i, 2) - value.G) ^ 2 + (ACI(i, 3) - value.B) ^ 2
                    If d < best Then best = d : m_ColorIndex = ACI(i, 0)
                Next
            End Set
        End Property

        Public ReadOnly Property iColorIndex As String
            Get
                Return m_ColorIndex.ToString
            End Get
        End Property

        ''' <summary>
        ''' An AutoCAD colour index as text (the Color attribute of a layer, empty for a layer that
        ''' is off, which reads as 0); iColorIndexRGB gives its "R;G;B".
        ''' </summary>
        Public Property iColorRGB As String
            Get
                Return m_ColorIndex.ToString
            End Get
            Set(value As String)
                m_ColorIndex = CInt(Val(value))
            End Set
        End Property

        ''' <summary>
        ''' "R;G;B" of the colour index, "0;0;0" for an index the table does not hold.
        ''' </summary>
        Public ReadOnly Property iColorIndexRGB As String
            Get
                Dim i As Integer = Rij(m_ColorIndex)
                Return ACI(i, 1) & ";" & ACI(i, 2) & ";" & ACI(i, 3)
            End Get
        End Property

        Private Shared Function Rij(ByVal index As Integer) As Integer
            For i As Integer = 0 To ACI.GetLength(0) - 1
                If ACI(i, 0) = index Then Return i
            Next
            Return 0
        End Function
#End Region

#Region "File naming"
        ''' <summary>
        ''' Naming parts for DXF: the chosen codes (letters) first, in their order, then the others.
        ''' Columns DisplayValue and HiddenValue (the position).
        ''' </summary>
        Public Function FindFileNameProperties(ByVal strCodes As String) As DataTable
            Return MaakTabel(NamingDXF, strCodes)
        End Function

        Public Function FindFileNamePropertiesSTEP(ByVal strCodes As String) As DataTable
            Return MaakTabel(NamingSTEP, strCodes)
        End Function

        ''' <summary>
        ''' Position (HiddenValue) to its letter: 0 = A.
        ''' </summary>
        Public Function LetterToNumber(ByVal oHidden As Object) As String
            Return Chr(Asc("A") + CInt(oHidden))
        End Function

        ''' <summary>
        ''' Letter to its position as text: A = "0".
        ''' </summary>
        Public Function NumberToLetter(ByVal strLetter As String) As String
            Return CStr(Asc(strLetter.ToUpper) - Asc("A"))
        End Function

        Private Function MaakTabel(ByVal names As String(), ByVal strCodes As String) As DataTable
            Dim myTable As New DataTable
            myTable.Columns.Add("DisplayValue", GetType(String))
            myTable.Columns.Add("HiddenValue", GetType(Integer))
            Dim order As New List(Of Integer)
            For Each c As Char In If(strCodes, "")
                Dim i As Integer = CInt(NumberToLetter(c))
                If i >= 0 And i < names.Length AndAlso Not order.Contains(i) Then order.Add(i)
            Next
            For i As Integer = 0 To names.Length - 1
                If Not order.Contains(i) Then order.Add(i)
            Next
            For Each i As Integer In order
                myTable.Rows.Add(names(i), i)
            Next
            Return myTable
        End Function
#End Region

    End Class

End Namespace
