' Lets the user pick up to three sort columns, each with a direction flag, for either the sheet
' metal table (type 0) or the normal frame table. The choice is stored in application settings as
' a semicolon-separated list of column-code and Boolean pairs, where code 1 means None. The
' constructor fills the first combo box, restores the saved list into the three boxes in order,
' and attaches the change handlers only after that. Each later box is filled by FillComboBoxes
' with the columns not already chosen in earlier boxes, and the handlers refill and enable the
' next box in the chain. The OK button writes the boxes back in the same pair format.
Imports System.Collections.Generic
Imports System.IO
Imports System.Linq
Imports BraviTo.LanguagesLib

Public Class frmTableSort
    Dim items As New ArrayList
    ''' <summary>
    ''' 0 selects the sheet metal column set and the SortingListSM setting; any other value selects
    ''' the normal frame set and SortingList.
    ''' </summary>
    Dim oTableType As Integer
    Dim bSheetMetalLic As Boolean
    ''' <summary>
    ''' Indexed by an English label; the result becomes the dictionary key that the combo boxes
    ''' display.
    ''' </summary>
    Dim lng = New LanguagesLib.Languages(My.Application.Info.DirectoryPath, "Languages")
    Sub New(oTable As Integer, oTableName As String, SheetMetalLic As Boolean)
        InitializeComponent()
        Me.Text = "Sort Table [" & oTableName & "]"
        bSheetMetalLic = SheetMetalLic
        Dim sortlist As String = Nothing
        'list from settings
        If oTable = 0 Then
            sortlist = My.Settings.SortingListSM '"0;False;5;True;6;False"
        Else
            sortlist = My.Settings.SortingList '"0;False;5;True;6;False"
        End If
        ' Without the sheet metal licence, the then-by groups are disabled and the stored string
        ' is cut to its first three characters. With single-character codes this keeps only the
        ' first code and its separator, so the blocks below that need more than two entries are
        ' skipped.
        If SheetMetalLic = False Then
            grpThenby1.Enabled = False
            grpThenby2.Enabled = False
            sortlist = Truncate(sortlist, 3)
        End If
        ' Entries alternate column code, direction flag: "0;False;5;True" gives code 0
        ' descending-partner, then code 5 with the plain radio checked.
        Dim array() As String = sortlist.Split(";"c)
        oTableType = oTable
        'get table fields
        If oTable = 0 Then '0 sheet metal
            ' The first box must be bound before its SelectedValue is set, or the stored code has
            ' nothing to select.
            FillComboBoxes(11, 0, 0)
        Else 'normal frame
            FillComboBoxes(1, 0, 0)
        End If
        ' A missing entry or a value that CInt or CBool cannot convert aborts the rest of this
        ' block silently, leaving the boxes at their defaults.
        Try
            'pick entries from settings and set comboboxes
            cboSortby1.SelectedValue = CInt(array(0))
            If cboSortby1.SelectedValue <> 1 Then
                rbnSortby1.Checked = CBool(array(1))
                ' The stored flag is the Checked state of the plain radio; "False" explicitly
                ' checks its partner so one of the pair is always selected.
                If array(1) = "False" Then
                    rbnSortby1a.Checked = True
                End If
                cboSortby2.Enabled = True
                If oTable = 0 Then '0 sheet metal
                    FillComboBoxes(12, CInt(array(0)), 0)
                Else '1 normal frame
                    FillComboBoxes(2, CInt(array(0)), 0)
                End If
                ' The second box starts at None here and is overwritten below when the list holds
                ' a second pair.
                cboSortby2.SelectedValue = 1
            Else
                rbnSortby1.Enabled = False
                rbnSortby1a.Enabled = False
            End If
        Catch ex As Exception
        End Try
        ' More than two entries means a second column was saved; the second box is refilled
        ' without the first column's code before its value is restored.
        If Enumerable.Count(array) > 2 Then
            If oTable = 0 Then '0 sheet metal
                FillComboBoxes(12, cboSortby1.SelectedValue, 0) ' add field
            Else '1 normal frame
                FillComboBoxes(2, cboSortby1.SelectedValue, 0) ' add field
            End If
            Try
                cboSortby2.SelectedValue = CInt(array(2))
                rbnSortby2.Enabled = True
                rbnSortby2a.Enabled = True
                rbnSortby2.Checked = CBool(array(3))
                If array(3) = "False" Then
                    rbnSortby2a.Checked = True
                End If
                ' The third box is opened only when the restored second column is not None.
                If cboSortby2.SelectedValue <> 1 Then
                    cboSortby3.Enabled = True
                    If oTable = 0 Then '0 sheet metal
                        FillComboBoxes(13, CInt(array(0)), CInt(array(2)))
                    Else '1 normal frame
                        FillComboBoxes(3, CInt(array(0)), CInt(array(2)))
                    End If
                    cboSortby3.SelectedValue = 1
                End If
            Catch ex As Exception

            End Try
        End If
        ' More than four entries means a third pair; the third box is refilled excluding the first
        ' two chosen codes.
        If Enumerable.Count(array) > 4 Then
            If oTable = 0 Then '0 sheet metal
                FillComboBoxes(13, cboSortby1.SelectedValue, cboSortby2.SelectedValue)
            Else '1 normal frame
                FillComboBoxes(3, cboSortby1.SelectedValue, cboSortby2.SelectedValue)
            End If
            Try
                cboSortby3.SelectedValue = CInt(array(4))
                rbnSortby3.Enabled = True
                rbnSortby3a.Enabled = True
                rbnSortby3.Checked = CBool(array(5))
                If array(5) = "False" Then
                    rbnSortby3a.Checked = True
                End If
            Catch ex As Exception
            End Try
        End If
        ' Handlers are attached last so that restoring the saved values does not run SetButtons
        ' and enable the OK button before the user changes anything.
        SetHandlers()
    End Sub

    Sub SetHandlers()
        AddHandler cboSortby1.SelectedIndexChanged, AddressOf SetButtons
        AddHandler cboSortby2.SelectedIndexChanged, AddressOf SetButtons2
        AddHandler cboSortby3.SelectedIndexChanged, AddressOf SetButtons3
        AddHandler rbnSortby1.CheckedChanged, AddressOf SetButtons4
        AddHandler rbnSortby1a.CheckedChanged, AddressOf SetButtons4
        AddHandler rbnSortby2.CheckedChanged, AddressOf SetButtons4
        AddHandler rbnSortby2a.CheckedChanged, AddressOf SetButtons4
        AddHandler rbnSortby3.CheckedChanged, AddressOf SetButtons4
        AddHandler rbnSortby3a.CheckedChanged, AddressOf SetButtons4
    End Sub

    ''' <summary>
    ''' A real first column refills the second box without that column and resets it to None.
    ''' Choosing None disables the first direction pair and the second box.
    ''' </summary>
    Sub SetButtons()
        If cboSortby1.SelectedValue <> 1 Then
            rbnSortby1.Enabled = True
            rbnSortby1a.Enabled = True
            cboSortby2.Enabled = True
            If oTableType = 0 Then '0 sheet metal
                FillComboBoxes(12, cboSortby1.SelectedValue, 0) ' add field
            Else '1 normal frame
                FillComboBoxes(2, cboSortby1.SelectedValue, 0) ' add field
            End If
            cboSortby2.SelectedValue = 1
        Else
            rbnSortby1.Enabled = False
            rbnSortby1a.Enabled = False
            cboSortby1.SelectedValue = 1
            cboSortby2.Enabled = False
        End If
        btnOkSort.Enabled = True
    End Sub
    ''' <summary>
    ''' The third box is filled only while it is still disabled. Once enabled, a later change of the
    ''' second column leaves its contents as they are.
    ''' </summary>
    Sub SetButtons2()
        If cboSortby2.SelectedValue <> 1 Then
            rbnSortby2.Enabled = True
            rbnSortby2a.Enabled = True
            If cboSortby3.Enabled = False Then
                cboSortby3.Enabled = True
                If oTableType = 0 Then '0 sheet metal
                    FillComboBoxes(13, cboSortby1.SelectedValue, cboSortby2.SelectedValue)
                Else '1 normal frame
                    FillComboBoxes(3, cboSortby1.SelectedValue, cboSortby2.SelectedValue)
                End If
                cboSortby3.SelectedValue = 1
            End If
        Else
            rbnSortby2.Enabled = False
            rbnSortby2a.Enabled = False
            cboSortby2.SelectedValue = 1
            cboSortby3.Enabled = False
        End If
        btnOkSort.Enabled = True
    End Sub
    Sub SetButtons3()
        If cboSortby3.SelectedValue <> 1 Then
            rbnSortby3.Enabled = True
            rbnSortby3a.Enabled = True
        Else
            rbnSortby3.Enabled = False
            rbnSortby3a.Enabled = False
        End If
        btnOkSort.Enabled = True
    End Sub
    Sub SetButtons4()
        btnOkSort.Enabled = True
    End Sub
    ''' <summary>
    ''' Returns value unchanged when length is larger than its length, otherwise its first length
    ''' characters; value must not be Nothing.
    ''' </summary>
    Public Function Truncate(ByVal value As String, ByVal length As Integer) As String
        If length > value.Length Then
            Return value
        End If
        Return value.Substring(0, length)
    End Function
    Private Sub btnCancelSort_Click(sender As Object, e As EventArgs) Handles btnCancelSort.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Writes only the leading chain of non-None boxes. For example, 5 with the plain radio
    ''' checked, then 6 unchecked, then None gives "5;True;6;False". A None in an earlier box ends
    ''' the list, so later boxes are ignored.
    ''' </summary>
    Private Sub btnOkSort_Click(sender As Object, e As EventArgs) Handles btnOkSort.Click
        Dim SortList As New List(Of String)
        SortList.Clear()
        If cboSortby1.SelectedValue <> 1 Then
            SortList.Add(cboSortby1.SelectedValue)
            SortList.Add(rbnSortby1.Checked.ToString)
            If cboSortby2.SelectedValue <> 1 Then
                SortList.Add(cboSortby2.SelectedValue)
                SortList.Add(rbnSortby2.Checked.ToString)
                If cboSortby3.SelectedValue <> 1 Then
                    SortList.Add(cboSortby3.SelectedValue)
                    SortList.Add(rbnSortby3.Checked.ToString)
                End If
            End If
        Else
            ' With no first column the setting becomes just "1", which the constructor reads as
            ' None.
            SortList.Add(1)
        End If
        If oTableType = 0 Then '0 sheet metal
            My.Settings.SortingListSM = String.Join(";", SortList.ToArray()) 'save list to settings
        Else
            My.Settings.SortingList = String.Join(";", SortList.ToArray()) 'save list to settings
        End If

        My.Settings.Save()
    End Sub
    ''' <summary>
    ''' oRange 1–3 fill the normal frame boxes and 11–13 the sheet metal boxes; F1 and F2 are codes
    ''' already chosen in earlier boxes and are left out of the list. For example, oRange 3 with F1
    ''' = 0 and F2 = 6 gives None, Description, Revision, Vendor.
    ''' </summary>
    Sub FillComboBoxes(oRange As Integer, F1 As Integer, F2 As Integer)
        Dim ColumnList As New Dictionary(Of String, Integer)
        Select Case oRange
            Case 1 'fill list1 columns
                cboSortby1.Items.Clear()
                cboSortby1.DisplayMember = "Key"
                cboSortby1.ValueMember = "Value"
                ' Dictionary keys must be unique, so each label must look up to a distinct text or
                ' Add throws. None always has code 1, and the codes skip 1 for real columns.
                ColumnList.Add(lng("None"), 1)
                ColumnList.Add(lng("File Name"), 0)
                ColumnList.Add(lng("Description"), 2)
                ColumnList.Add(lng("Revision"), 3)
                ColumnList.Add(lng("Material"), 6)
                ColumnList.Add(lng("Vendor"), 7)
                cboSortby1.DataSource = New BindingSource(ColumnList, Nothing)
            Case 2 'fill list2 columns filtered by selection one
                ' The box is unbound first because its Items collection cannot be cleared while a
                ' DataSource is set.
                cboSortby2.DataSource = Nothing
                cboSortby2.Items.Clear()
                cboSortby2.DisplayMember = "Key"
                cboSortby2.ValueMember = "Value"
                ColumnList.Add(lng("None"), 1)
                If F1 <> 0 Then
                    ColumnList.Add(lng("File Name"), 0)
                End If
                If F1 <> 2 Then
                    ColumnList.Add(lng("Description"), 2)
                End If
                If F1 <> 3 Then
                    ColumnList.Add(lng("Revision"), 3)
                End If
                If F1 <> 6 Then
                    ColumnList.Add(lng("Material"), 6)
                End If
                If F1 <> 7 Then
                    ColumnList.Add(lng("Vendor"), 7)
                End If
                cboSortby2.DataSource = New BindingSource(ColumnList, Nothing)
            Case 3 'fill list3 columns filtered by selection two
                cboSortby3.DataSource = Nothing
                cboSortby3.Items.Clear()
                cboSortby3.DisplayMember = "Key"
                cboSortby3.ValueMember = "Value"
                ColumnList.Add(lng("None"), 1)
                ' And is used as a plain Boolean here: a column is listed only if it differs from
                ' both earlier choices.
                If F1 <> 0 And F2 <> 0 Then
                    ColumnList.Add(lng("File Name"), 0)
                End If
                If F1 <> 2 And F2 <> 2 Then
                    ColumnList.Add(lng("Description"), 2)
                End If
                If F1 <> 3 And F2 <> 3 Then
                    ColumnList.Add(lng("Revision"), 3)
                End If
                If F1 <> 6 And F2 <> 6 Then
                    ColumnList.Add(lng("Material"), 6)
                End If
                If F1 <> 7 And F2 <> 7 Then
                    ColumnList.Add(lng("Vendor"), 7)
                End If
                cboSortby3.DataSource = New BindingSource(ColumnList, Nothing)
            ' The sheet metal set uses different codes from the normal frame set; here Revision is
            ' 2 and Thickness, Dimensions and Unfold add 5, 7 and 8. Stored lists are therefore
            ' kept apart per table type.
            Case 11 'fill sheet metal sort columns 1st box
                cboSortby1.Items.Clear()
                cboSortby1.DisplayMember = "Key"
                cboSortby1.ValueMember = "Value"
                ColumnList.Add(lng("None"), 1)
                ColumnList.Add(lng("File Name"), 0)
                ColumnList.Add(lng("Revision"), 2)
                ColumnList.Add(lng("Thickness"), 5)
                ColumnList.Add(lng("Material"), 6)
                ColumnList.Add(lng("Dimensions"), 7)
                ColumnList.Add(lng("Unfold"), 8)
                cboSortby1.DataSource = New BindingSource(ColumnList, Nothing)
            Case 12 'fill sheet metal sort columns 2nd box
                cboSortby2.DataSource = Nothing
                cboSortby2.Items.Clear()
                cboSortby2.DisplayMember = "Key"
                cboSortby2.ValueMember = "Value"
                ColumnList.Add(lng("None"), 1)
                If F1 <> 0 Then
                    ColumnList.Add(lng("File Name"), 0)
                End If
                If F1 <> 2 Then
                    ColumnList.Add(lng("Revision"), 2)
                End If
                If F1 <> 5 Then
                    ColumnList.Add(lng("Thickness"), 5)
                End If
                If F1 <> 6 Then
                    ColumnList.Add(lng("Material"), 6)
                End If
                If F1 <> 7 Then
                    ColumnList.Add(lng("Dimensions"), 7)
                End If
                If F1 <> 8 Then
                    ColumnList.Add(lng("Unfold"), 8)
                End If
                cboSortby2.DataSource = New BindingSource(ColumnList, Nothing)
            Case 13 'fill sheet metal sort columns 3rd box
                cboSortby3.DataSource = Nothing
                cboSortby3.Items.Clear()
                cboSortby3.DisplayMember = "Key"
                cboSortby3.ValueMember = "Value"
                ColumnList.Add(lng("None"), 1)
                ' For example, with F1 = 5 and F2 = 8, the third box offers None, File Name,
                ' Revision, Material and Dimensions.
                If F1 <> 0 And F2 <> 0 Then
                    ColumnList.Add(lng("File Name"), 0)
                End If
                If F1 <> 2 And F2 <> 2 Then
                    ColumnList.Add(lng("Revision"), 2)
                End If
                If F1 <> 5 And F2 <> 5 Then
                    ColumnList.Add(lng("Thickness"), 5)
                End If
                If F1 <> 6 And F2 <> 6 Then
                    ColumnList.Add(lng("Material"), 6)
                End If
                If F1 <> 7 And F2 <> 7 Then
                    ColumnList.Add(lng("Dimensions"), 7)
                End If
                If F1 <> 8 And F2 <> 8 Then
                    ColumnList.Add(lng("Unfold"), 8)
                End If
                cboSortby3.DataSource = New BindingSource(ColumnList, Nothing)
        End Select
    End Sub

End Class
