' Fills the layer and work-center grids of the sheet metal settings form and rebuilds the shared
' strProperties list. LoadSettingsLayers writes eleven fixed layer rows and then grays out and
' clears the colour of every row after the first whose On cell is not True.
' LoadSettingsWorkCenters adds eight fixed rows, appends one row per line of Workcenters.csv under
' the active Inventor project's design data path, and takes each row's type digit from
' My.Settings.LayoutNumbers. It then ticks a row chosen by My.Settings.FilterIndex and locks the
' fixed rows. PropertiesList refills strProperties with standard property names, adds extra names
' for type 1, sorts, and appends "Custom....".
Imports Microsoft.Win32
Imports System.IO
Imports System.Security.Cryptography
Imports System.Net.Mail
Imports System.ComponentModel
Imports Inventor
Imports System.Runtime.InteropServices.Marshal
Imports stdole
Imports System.Threading.Thread

Partial Public Class frmSheetMetalSettings
    Inherits System.Windows.Forms.Form

#Region "Global variables"
#End Region

    Public Sub LoadSettingsLayers()

        ' Cells are addressed by position from here on: 0 is On, 1 is Description, 2 is Layer name
        ' and 3 is Color, so reordering the designer columns breaks every row below. Row indices 0
        ' to 10 assume the grid is empty when this runs.
        dgvLayers.Columns(0).HeaderText = lng("On")
        dgvLayers.Columns(1).HeaderText = lng("Description")
        dgvLayers.Columns(2).HeaderText = lng("Layer")
        dgvLayers.Columns(3).HeaderText = lng("Color")

        dgvLayers.Rows.Add()
        ' Only the contour row has its On cell made read-only, so it cannot be unticked from the
        ' grid.
        dgvLayers.Rows(0).Cells(0).Value = True
        dgvLayers.Rows(0).Cells(0).ReadOnly = True
        dgvLayers.Rows(0).Cells(1).Value = lng("Contour lines")
        dgvLayers.Rows(0).Cells(2).Value = "Contour"
        ' iProps.iColor is assigned just before iColorIndex is read, and the same steps repeat for
        ' each row, so each cell stores whatever index iProps reports right after that assignment.
        iProps.iColor = System.Drawing.Color.White
        dgvLayers.Rows(0).Cells(3).Value = iProps.iColorIndex
        dgvLayers.Rows(0).Cells(3).Style.BackColor = System.Drawing.Color.White


        ' Rows 1 to 8 never set their On cell, so it stays Nothing; the loop at the end treats
        ' them as switched off.
        dgvLayers.Rows.Add()
        dgvLayers.Rows(1).Cells(1).Value = lng("Bend-up lines")
        dgvLayers.Rows(1).Cells(2).Value = "Bend_up"
        iProps.iColor = System.Drawing.Color.White
        dgvLayers.Rows(1).Cells(3).Value = iProps.iColorIndex
        dgvLayers.Rows(1).Cells(3).Style.BackColor = System.Drawing.Color.White


        dgvLayers.Rows.Add()
        dgvLayers.Rows(2).Cells(1).Value = lng("Bend-down lines")
        dgvLayers.Rows(2).Cells(2).Value = "Bend_down"
        iProps.iColor = System.Drawing.Color.White
        dgvLayers.Rows(2).Cells(3).Value = iProps.iColorIndex
        dgvLayers.Rows(2).Cells(3).Style.BackColor = System.Drawing.Color.White


        dgvLayers.Rows.Add()
        dgvLayers.Rows(3).Cells(1).Value = lng("Feature lines front")
        dgvLayers.Rows(3).Cells(2).Value = "Etch_back"
        iProps.iColor = System.Drawing.Color.Yellow
        dgvLayers.Rows(3).Cells(3).Value = iProps.iColorIndex
        dgvLayers.Rows(3).Cells(3).Style.BackColor = System.Drawing.Color.Yellow


        dgvLayers.Rows.Add()
        dgvLayers.Rows(4).Cells(1).Value = lng("Feature lines back")
        dgvLayers.Rows(4).Cells(2).Value = "Etch"
        iProps.iColor = System.Drawing.Color.Yellow
        dgvLayers.Rows(4).Cells(3).Value = iProps.iColorIndex
        dgvLayers.Rows(4).Cells(3).Style.BackColor = System.Drawing.Color.Yellow


        dgvLayers.Rows.Add()
        dgvLayers.Rows(5).Cells(1).Value = lng("Punch lines")
        dgvLayers.Rows(5).Cells(2).Value = "Punch"
        iProps.iColor = System.Drawing.Color.White
        dgvLayers.Rows(5).Cells(3).Value = iProps.iColorIndex
        dgvLayers.Rows(5).Cells(3).Style.BackColor = System.Drawing.Color.White

        dgvLayers.Rows.Add()
        dgvLayers.Rows(6).Cells(1).Value = lng("Sketch lines")
        dgvLayers.Rows(6).Cells(2).Value = "Sketch"
        iProps.iColor = System.Drawing.Color.Yellow
        dgvLayers.Rows(6).Cells(3).Value = iProps.iColorIndex
        dgvLayers.Rows(6).Cells(3).Style.BackColor = System.Drawing.Color.Yellow

        dgvLayers.Rows.Add()
        dgvLayers.Rows(7).Cells(1).Value = lng("Tangent lines")
        dgvLayers.Rows(7).Cells(2).Value = "Tangent"
        iProps.iColor = System.Drawing.Color.White
        dgvLayers.Rows(7).Cells(3).Value = iProps.iColorIndex
        dgvLayers.Rows(7).Cells(3).Style.BackColor = System.Drawing.Color.White

        dgvLayers.Rows.Add()
        dgvLayers.Rows(8).Cells(1).Value = lng("Hole lines")
        dgvLayers.Rows(8).Cells(2).Value = "Holes"
        iProps.iColor = System.Drawing.Color.Red
        dgvLayers.Rows(8).Cells(3).Value = iProps.iColorIndex
        dgvLayers.Rows(8).Cells(3).Style.BackColor = System.Drawing.Color.Red


        dgvLayers.Rows.Add()
        dgvLayers.Rows(9).Cells(0).Value = True
        dgvLayers.Rows(9).Cells(1).Value = lng("Interior lines")
        ' Interior lines go to the same "Contour" layer name as row 0, but unlike row 0 their On
        ' cell stays editable.
        dgvLayers.Rows(9).Cells(2).Value = "Contour"
        iProps.iColor = System.Drawing.Color.White
        dgvLayers.Rows(9).Cells(3).Value = iProps.iColorIndex
        dgvLayers.Rows(9).Cells(3).Style.BackColor = System.Drawing.Color.White

        dgvLayers.Rows.Add()
        dgvLayers.Rows(10).Cells(0).Value = True
        dgvLayers.Rows(10).Cells(1).Value = lng("Text lines")
        dgvLayers.Rows(10).Cells(2).Value = "Text"
        iProps.iColor = System.Drawing.Color.Yellow
        dgvLayers.Rows(10).Cells(3).Value = iProps.iColorIndex
        dgvLayers.Rows(10).Cells(3).Style.BackColor = System.Drawing.Color.Yellow

        ' Starting at 1 leaves row 0 untouched. A cell left at Nothing compares equal to False in
        ' VB's late-bound comparison, so rows 1 to 8 end gray with a white, empty colour cell. For
        ' example, Hole lines is first set to Red and index, then reset here to White and "". Rows
        ' 9 and 10 keep their colours.
        For intRow = 1 To dgvLayers.Rows.Count - 1
            If dgvLayers.Rows(intRow).Cells(0).Value = False Then
                dgvLayers.Rows(intRow).DefaultCellStyle.ForeColor = System.Drawing.Color.Gray
                dgvLayers.Rows(intRow).Cells(3).Style.BackColor = System.Drawing.Color.White
                dgvLayers.Rows(intRow).Cells(3).Value = ""
            End If
        Next

        dgvLayers.Columns(3).DefaultCellStyle.SelectionBackColor = System.Drawing.Color.Transparent
    End Sub

#Region "Fill DataGridView "
    ''' <summary>
    ''' Rows 0 to 7 are fixed entries and CSV rows start at index 8, so this must run on an empty
    ''' grid. Column 4 holds a type digit as text: "1" for the four sheet metal rows and "2" for the
    ''' rest.
    ''' </summary>
    Public Sub LoadSettingsWorkCenters()

        dgvWorkCenters.Rows.Add()
        dgvWorkCenters.Rows(0).Cells(1).Value = lng("Sheet Metal Parts")
        dgvWorkCenters.Rows(0).Cells(4).Value = "1"
        dgvWorkCenters.Rows(0).DefaultCellStyle.ForeColor = System.Drawing.Color.Gray

        dgvWorkCenters.Rows.Add()
        dgvWorkCenters.Rows(1).Cells(1).Value = lng("Folded Sheet Metal Parts")
        dgvWorkCenters.Rows(1).Cells(4).Value = "1"
        dgvWorkCenters.Rows(1).DefaultCellStyle.ForeColor = System.Drawing.Color.Gray

        dgvWorkCenters.Rows.Add()
        dgvWorkCenters.Rows(2).Cells(1).Value = lng("Flat Sheet Metal Parts")
        dgvWorkCenters.Rows(2).Cells(4).Value = "1"
        dgvWorkCenters.Rows(2).DefaultCellStyle.ForeColor = System.Drawing.Color.Gray

        dgvWorkCenters.Rows.Add()
        dgvWorkCenters.Rows(3).Cells(1).Value = lng("Threaded Sheet Metal Parts")
        dgvWorkCenters.Rows(3).Cells(4).Value = "1"
        dgvWorkCenters.Rows(3).DefaultCellStyle.ForeColor = System.Drawing.Color.Gray

        dgvWorkCenters.Rows.Add()
        dgvWorkCenters.Rows(4).Cells(1).Value = lng("Library Parts")
        dgvWorkCenters.Rows(4).Cells(4).Value = "2"
        dgvWorkCenters.Rows(4).DefaultCellStyle.ForeColor = System.Drawing.Color.Gray

        dgvWorkCenters.Rows.Add()
        dgvWorkCenters.Rows(5).Cells(1).Value = lng("All Parts")
        dgvWorkCenters.Rows(5).Cells(4).Value = "2"
        dgvWorkCenters.Rows(5).DefaultCellStyle.ForeColor = System.Drawing.Color.Gray

        dgvWorkCenters.Rows.Add()
        dgvWorkCenters.Rows(6).Cells(1).Value = lng("Included Folders")
        dgvWorkCenters.Rows(6).Cells(4).Value = "2"
        dgvWorkCenters.Rows(6).DefaultCellStyle.ForeColor = System.Drawing.Color.Gray


        dgvWorkCenters.Rows.Add()
        dgvWorkCenters.Rows(7).Cells(1).Value = lng("Excluded Folders")
        dgvWorkCenters.Rows(7).Cells(4).Value = "2"
        dgvWorkCenters.Rows(7).DefaultCellStyle.ForeColor = System.Drawing.Color.Gray


        ' Rows 6 and 7 each get their own button cell in column 2, since one cell object cannot
        ' sit in two rows.
        Dim BCell As System.Windows.Forms.DataGridViewButtonCell = New DataGridViewButtonCell
        Dim ECell As System.Windows.Forms.DataGridViewButtonCell = New DataGridViewButtonCell
        BCell.FlatStyle = FlatStyle.Standard
        ECell.FlatStyle = FlatStyle.Standard
        BCell.Value = "Edit Folder List"
        ECell.Value = "Edit Folder list"
        dgvWorkCenters.Rows(6).Cells(2) = BCell
        dgvWorkCenters.Rows(7).Cells(2) = ECell

        ' The file names are appended straight to DesignDataPath, so that path must already end
        ' with a folder separator.
        CSVfileWorkCenters = oDesignProjectMgr.ActiveDesignProject.DesignDataPath + "Matprop\Workcenters.csv"

        ' The two folder-list rows stay gray unless Libraryfolders.txt exists.
        If IO.File.Exists(oDesignProjectMgr.ActiveDesignProject.DesignDataPath + "Matprop\Libraryfolders.txt") = True Then
            dgvWorkCenters.Rows(6).DefaultCellStyle.ForeColor = System.Drawing.SystemColors.WindowText
            dgvWorkCenters.Rows(7).DefaultCellStyle.ForeColor = System.Drawing.SystemColors.WindowText

        End If


        If IO.File.Exists(CSVfileWorkCenters) = True Then
            ' For CSV line i the type digit is the character at 1-based position i + 7 of
            ' LayoutNumbers, so the first line reads the seventh character. sText starts as "2"
            ' and is not reset between rows.
            Dim sTyp As String = My.Settings.LayoutNumbers
            Dim c As Char
            Dim sText As String = "2"
            Try
                Dim AllLines As List(Of String) = IO.File.ReadAllLines(CSVfileWorkCenters).ToList

                For i = 0 To AllLines.Count - 1
                    ' Field 0 is the row name. Odd-indexed fields are joined into column 2 and
                    ' even-indexed fields from 2 onward into column 3. A line with no semicolon
                    ' gives two empty cells.
                    Dim words As String() = AllLines(i).Split(";"c)
                    ' The new row is addressed as i + 8, which holds only while the grid had
                    ' exactly the eight fixed rows before the loop.
                    dgvWorkCenters.Rows.Add()

                    ' An "{OR}" prefix (any case) is cut off the shown name and kept in the cell Tag instead,
                    ' so the name cell holds only the text after the four prefix characters.
                    If words(0).ToUpper.StartsWith("{OR}") Then
                        dgvWorkCenters.Rows(i + 8).Cells(1).Value = words(0).Substring(4)
                        dgvWorkCenters.Rows(i + 8).Cells(1).Tag = "{OR}"
                    Else
                        dgvWorkCenters.Rows(i + 8).Cells(1).Value = words(0)
                        dgvWorkCenters.Rows(i + 8).Cells(1).Tag = Nothing
                    End If
                    Dim groupedString As String = Nothing
                    Dim groups As New List(Of String)
                    ' Example: "Laser;A;x;B;y" takes n = 1 and 3, so column 2 becomes "A;B".
                    For n = 0 To words.Count - 1
                        If n Mod 2 > 0 Then
                            groups.Add(words(n))
                        End If
                    Next
                    groupedString = String.Join(";", groups)
                    dgvWorkCenters.Rows(i + 8).Cells(2).Value = groupedString
                    groups.Clear()
                    ' Starting at 1 skips the name field; with the same example, z = 2 and 4 give
                    ' "x;y" for column 3.
                    For z = 1 To words.Count - 1
                        If z Mod 2 <= 0 Then
                            groups.Add(words(z))
                        End If
                    Next
                    groupedString = String.Join(";", groups)
                    dgvWorkCenters.Rows(i + 8).Cells(3).Value = groupedString


                    Try
                        ' GetChar throws when LayoutNumbers is shorter than i + 7. The empty catch
                        ' then keeps the previous row's digit, or "2" for the first row.
                        c = GetChar(sTyp, i + 7)
                        sText = c.ToString
                    Catch ex As Exception

                    End Try
                    dgvWorkCenters.Rows(i + 8).Cells(4).Value = sText


                Next

                ' Columns 1 to 4 become editable and the group title is set only with read-write
                ' styles library access; otherwise their ReadOnly state is left as it was. The
                ' fixed rows are locked again cell by cell at the end.
                If oDesignProjectMgr.ActiveDesignProject.StylesLibraryAccess = StylesLibraryAccessEnum.kReadWriteStylesLibraryAccess Then
                    dgvWorkCenters.Columns(1).ReadOnly = False
                    dgvWorkCenters.Columns(2).ReadOnly = False
                    dgvWorkCenters.Columns(3).ReadOnly = False
                    dgvWorkCenters.Columns(4).ReadOnly = False
                    grpWorkCenters.Text = lng("Work Centers")
                End If


            Catch ex As Exception
                ' Any read or parse failure replaces the group title, and rows added before the
                ' failure stay in the grid.
                grpWorkCenters.Text = lng("Unable To read from list")

            End Try


        Else
            If oDesignProjectMgr.ActiveDesignProject.StylesLibraryAccess = StylesLibraryAccessEnum.kReadWriteStylesLibraryAccess Then
                dgvWorkCenters.Columns(1).ReadOnly = False
                dgvWorkCenters.Columns(2).ReadOnly = False
                dgvWorkCenters.Columns(3).ReadOnly = False
                dgvWorkCenters.Columns(4).ReadOnly = False
                grpWorkCenters.Text = lng("Work Centers")
            End If

        End If
        Try
            ' Values 1 to 3 tick row FilterIndex - 1, for example 2 ticks row 1. Zero or a
            ' negative value gives a row index of -1 or lower, which throws and falls back to
            ' ticking row 0. Values not listed here tick nothing.
            Select Case My.Settings.FilterIndex
                Case Is < 4
                    dgvWorkCenters.Rows(My.Settings.FilterIndex - 1).Cells(0).Value = True
                Case 4
                    dgvWorkCenters.Rows(4).Cells(0).Value = True 'Library Parts
                Case 200
                    dgvWorkCenters.Rows(5).Cells(0).Value = True 'All Parts
                Case 203
                    dgvWorkCenters.Rows(3).Cells(0).Value = True 'Threaded Sheet Metal Parts
            End Select
        Catch ex As Exception
            dgvWorkCenters.Rows(0).Cells(0).Value = True  'Sheet Metal Parts
        End Try

        ' Cell-level ReadOnly keeps the eight fixed rows locked even after whole columns were
        ' unlocked above, so only CSV rows stay editable. Column 0 is left alone so the tick can
        ' still change.
        dgvWorkCenters.Rows(0).Cells(1).ReadOnly = True
        dgvWorkCenters.Rows(0).Cells(2).ReadOnly = True
        dgvWorkCenters.Rows(0).Cells(3).ReadOnly = True
        dgvWorkCenters.Rows(0).Cells(4).ReadOnly = True

        dgvWorkCenters.Rows(1).Cells(1).ReadOnly = True
        dgvWorkCenters.Rows(1).Cells(2).ReadOnly = True
        dgvWorkCenters.Rows(1).Cells(3).ReadOnly = True
        dgvWorkCenters.Rows(1).Cells(4).ReadOnly = True

        dgvWorkCenters.Rows(2).Cells(1).ReadOnly = True
        dgvWorkCenters.Rows(2).Cells(2).ReadOnly = True
        dgvWorkCenters.Rows(2).Cells(3).ReadOnly = True
        dgvWorkCenters.Rows(2).Cells(4).ReadOnly = True

        dgvWorkCenters.Rows(3).Cells(1).ReadOnly = True
        dgvWorkCenters.Rows(3).Cells(2).ReadOnly = True
        dgvWorkCenters.Rows(3).Cells(3).ReadOnly = True
        dgvWorkCenters.Rows(3).Cells(4).ReadOnly = True

        dgvWorkCenters.Rows(4).Cells(1).ReadOnly = True
        dgvWorkCenters.Rows(4).Cells(2).ReadOnly = True
        dgvWorkCenters.Rows(4).Cells(3).ReadOnly = True
        dgvWorkCenters.Rows(4).Cells(4).ReadOnly = True

        dgvWorkCenters.Rows(5).Cells(1).ReadOnly = True
        dgvWorkCenters.Rows(5).Cells(2).ReadOnly = True
        dgvWorkCenters.Rows(5).Cells(3).ReadOnly = True
        dgvWorkCenters.Rows(5).Cells(4).ReadOnly = True

        dgvWorkCenters.Rows(6).Cells(1).ReadOnly = True
        dgvWorkCenters.Rows(6).Cells(2).ReadOnly = True
        dgvWorkCenters.Rows(6).Cells(3).ReadOnly = True
        dgvWorkCenters.Rows(6).Cells(4).ReadOnly = True

        dgvWorkCenters.Rows(7).Cells(1).ReadOnly = True
        dgvWorkCenters.Rows(7).Cells(2).ReadOnly = True
        dgvWorkCenters.Rows(7).Cells(3).ReadOnly = True
        dgvWorkCenters.Rows(7).Cells(4).ReadOnly = True
    End Sub
#End Region


#Region "Properties List"
    ''' <summary>
    ''' oType 0 sorts the 22 standard names; oType 1 first adds seven more and then sorts. In both
    ''' cases "Custom...." is added after sorting so it always comes last. Any other oType leaves
    ''' the 22 names unsorted and without "Custom....".
    ''' </summary>
    Public Sub PropertiesList(oType As Integer)

        ' Clearing first keeps repeated calls from adding the names twice.
        strProperties.Clear()

        strProperties.Add("Title")
        strProperties.Add("Subject")
        strProperties.Add("Author")
        strProperties.Add("Keywords")
        strProperties.Add("Comments")
        strProperties.Add("Revision Number")
        strProperties.Add("Category")
        strProperties.Add("Manager")
        strProperties.Add("Company")
        strProperties.Add("Part Number")
        strProperties.Add("Project")
        strProperties.Add("Cost Center")
        strProperties.Add("Checked By")
        strProperties.Add("Engr Approved By")
        strProperties.Add("User Status")
        strProperties.Add("Description")
        strProperties.Add("Vendor")
        strProperties.Add("Mfg Approved By")
        strProperties.Add("Designer")
        strProperties.Add("Engineer")
        strProperties.Add("Authority")
        strProperties.Add("Stock Number")

        If oType = 0 Then
            strProperties.Sort()
            strProperties.Add("Custom....")

        ElseIf oType = 1 Then

            strProperties.Add("Qty")
            strProperties.Add("Thickness")
            strProperties.Add("Job Number")
            strProperties.Add("Item")
            strProperties.Add("Material")
            strProperties.Add("File Name")
            strProperties.Add("Dimensions")
            strProperties.Sort()
            strProperties.Add("Custom....")

        End If


    End Sub
#End Region

End Class
