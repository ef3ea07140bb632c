' Fills a column of DataGridView1 with BOM item numbers from the active assembly, builds export
' folder paths, and counts occurrence ancestors with a given BOM structure. ColumnBomStructure
' builds the grid's context menu; its items reach BOMMenuItemClick or BOMsettingsClick, which call
' FindItem. FindItem picks a BOM view, calls QueryBOMRowProperties once per grid row to search the
' BOM row tree by file name, then shows or hides rows. The shared fields bBOMstructure (1
' Structured, 3 Parts Only) and oTableLayout (target column and hiding rule) tie these steps
' together, and intCountRowsBom records how many rows FindItem hid.
Imports Inventor

Partial Public Class frmSheetMetalExport
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' When column 12 of row i is checked, the result is True only if either flag is "1". When it
    ''' is unchecked, the result is True whatever the flags hold.
    ''' </summary>
    Public Function CheckIfFeatureLinesAreEnabled(strFeatUp As String, strFeatDown As String, i As Integer) As Boolean
        If DataGridView1.Rows(i).Cells(12).Value Then
            Try
                If strFeatUp = "1" Or strFeatDown = "1" Then
                    CheckIfFeatureLinesAreEnabled = True
                Else
                    CheckIfFeatureLinesAreEnabled = False
                End If
            Catch ex As Exception
                CheckIfFeatureLinesAreEnabled = False
            End Try
        Else
            CheckIfFeatureLinesAreEnabled = True
        End If
    End Function

    ''' <summary>
    ''' A True oLic gives False at once. Otherwise every row's columns 11 and 12 are counted, so
    ''' three rows with only one box ticked give a count of 1 and a result of True.
    ''' </summary>
    Public Function CheckIfLinesChecked(oLic As Boolean) As Boolean
        'returns false if there are no features checked in datagridview
        If oLic = True Then
            Return False
        End If

        Dim iChecked As Integer
        iChecked = 0
        For counter = 0 To DataGridView1.RowCount - 1
            If DataGridView1.Rows(counter).Cells(12).Value = True Then
                iChecked = iChecked + 1
            End If
            If DataGridView1.Rows(counter).Cells(11).Value = True Then
                iChecked = iChecked + 1
            End If
        Next
        If iChecked = 0 Then
            CheckIfLinesChecked = False
        Else
            CheckIfLinesChecked = True
        End If
    End Function

    ''' <summary>
    ''' Builds a top folder named by TF under FileName, then a subfolder named by SF inside it,
    ''' creating each if absent, and returns the inner path.
    ''' </summary>
    Function CreateFolderStructure(Material As String, Thickness As String, custom As String, StockNumber As String, FileName As String, ByVal TF As String, ByVal SF As String) As String
        'filename  to save as
        Dim foldersFileSave As String = Nothing
        Dim subfolder As String = ""
        Dim finalSubfolder As String = ""

        ' Example: with FileName "D:\Export\", TF "Material", Material "Steel", SF "Thickness" and
        ' Thickness "2", the code creates D:\Export\Steel and then D:\Export\Steel\2, which it
        ' returns. An empty or "-" material falls back to the translated undefined label.
        Select Case TF
            Case "Material"
                If Material = "" Or Material = "-" Then
                    foldersFileSave = lng("Undefined Material")
                Else
                    foldersFileSave = Material
                End If
            Case "Thickness"
                foldersFileSave = Thickness
            Case "Custom"
                If custom = "" Then
                    foldersFileSave = lng("Undefined Property")
                Else
                    foldersFileSave = custom
                End If
            Case "Stock number"
                If StockNumber = "" Then
                    foldersFileSave = lng("Undefined Stock Number")
                Else
                    foldersFileSave = StockNumber
                End If
            Case "Nothing"
                foldersFileSave = ""
        End Select
        ' FileName is joined directly with no separator added, so it must end in a path separator
        ' for the top folder to sit inside it. A TF that matches no case leaves the value Nothing,
        ' and the top folder becomes FileName itself.
        foldersFileSave = FileName & foldersFileSave
        If IO.Directory.Exists(foldersFileSave) = False Then
            IO.Directory.CreateDirectory(foldersFileSave)
        End If

        Select Case SF
            Case "Nothing"
                finalSubfolder = foldersFileSave

            Case "Material"
                If Material = "" Or Material = "-" Then
                    finalSubfolder = foldersFileSave & "\" & lng("Undefined Material")
                Else
                    finalSubfolder = foldersFileSave & "\" & Material
                End If

            Case "Thickness"
                finalSubfolder = foldersFileSave & "\" & Thickness

            Case "Thickness-Material"
                finalSubfolder = foldersFileSave & "\" & Thickness & "-" & Material

            Case "Material-Thickness"
                finalSubfolder = foldersFileSave & "\" & Material & "-" & Thickness
        End Select

        If IO.Directory.Exists(finalSubfolder) = False Then
            IO.Directory.CreateDirectory(finalSubfolder)
        End If

        CreateFolderStructure = finalSubfolder

    End Function

    ''' <summary>
    ''' iFirstLevelOnly selects the first-level-only flag: 0 turns it off, 1 turns it on, and 2
    ''' keeps the BOM's current setting.
    ''' </summary>
    Public Sub FindItem(mytextBOM As String, iFirstLevelOnly As Integer, intColumn As Integer)
        Dim bFlo As Boolean
        ' Counts the rows hidden by this call, so it starts at zero on each run.
        intCountRowsBom = 0


        Dim oBOM As BOM
        oBOM = CType(IV.ActiveEditDocument, AssemblyDocument).ComponentDefinition.BOM

        Dim oBOMView As BOMView = Nothing

        'change structuredviewfirstlevelonly setting based on iFirstLevelOnly
        'FLO is changed not set

        Select Case iFirstLevelOnly
            Case 0
                bFlo = False
            Case 1
                bFlo = True
            Case 2
                bFlo = oBOM.StructuredViewFirstLevelOnly
        End Select

        If mytextBOM = "Structured" Then
            If oBOM.StructuredViewEnabled = False Then
                oBOM.StructuredViewEnabled = True
            End If
            ' Writes the flag into the assembly's BOM, so the change remains after the grid is
            ' refreshed.
            oBOM.StructuredViewFirstLevelOnly = bFlo

            Try
                ' If several views match, the last one found is kept.
                For Each oView As BOMView In oBOM.BOMViews
                    If oView.ViewType = BOMViewTypeEnum.kStructuredBOMViewType Then
                        oBOMView = oView
                    End If
                Next
            Catch ex As Exception

            End Try
        ElseIf mytextBOM = "Parts Only" Then
            If oBOM.PartsOnlyViewEnabled = False Then
                oBOM.PartsOnlyViewEnabled = True
            End If
            Try
                For Each oView As BOMView In oBOM.BOMViews
                    If oView.ViewType = BOMViewTypeEnum.kPartsOnlyBOMViewType Then
                        oBOMView = oView
                    End If
                Next
            Catch ex As Exception

            End Try
        Else
            ' Any other view name leaves the grid untouched.
            GoTo ExitWithoutQuestion
        End If

        ' Each cell is cleared and its text colour reset to column 2's before the search. Item
        ' numbers and blue lock marks from an earlier run do not remain on rows that no longer
        ' match.
        For i = 0 To DataGridView1.RowCount - 1
            DataGridView1.Rows(i).Cells(intColumn).Value = ""
            DataGridView1.Rows(i).Cells(intColumn).Style.ForeColor = DataGridView1.Rows(i).Cells(2).Style.ForeColor
            QueryBOMRowProperties(oBOMView.BOMRows, i, intColumn, mytextBOM)
        Next


        ' The Parts Only view shows every row, including rows that got no item number.
        If mytextBOM = "Parts Only" Then


            For i = 0 To DataGridView1.RowCount - 1

                DataGridView1.Rows(i).Visible = True
                DataGridView1.Rows(i).Cells(intColumn).Style.BackColor = DataGridView1.Rows(i).Cells(2).Style.BackColor
            Next
            GoTo ExitWithoutQuestion
        End If

        'hide flo items
        If bFlo = True Then


            ' With first level only, rows without an item number are hidden, cell 1 is set False,
            ' and the hidden rows are counted. Matched cells are marked pink.
            For i = 0 To DataGridView1.RowCount - 1

                If DataGridView1.Rows(i).Cells(intColumn).Value = "" Then
                    DataGridView1.Rows(i).Visible = False
                    DataGridView1.Rows(i).Cells(1).Value = False
                    intCountRowsBom = intCountRowsBom + 1
                Else
                    DataGridView1.Rows(i).Visible = True
                    DataGridView1.Rows(i).Cells(intColumn).Style.BackColor = System.Drawing.Color.Pink
                End If

            Next
            GoTo ExitWithoutQuestion
        Else
            ' With all levels, every row is shown. Rows with no item number are hidden and counted
            ' only when oTableLayout is nonzero.
            For i = 0 To DataGridView1.RowCount - 1

                DataGridView1.Rows(i).Visible = True
                DataGridView1.Rows(i).Cells(intColumn).Style.BackColor = DataGridView1.Rows(i).Cells(2).Style.BackColor

                If DataGridView1.Rows(i).Cells(intColumn).Value = "" Then
                    If Not oTableLayout = 0 Then
                        DataGridView1.Rows(i).Visible = False
                        DataGridView1.Rows(i).Cells(1).Value = False
                        intCountRowsBom = intCountRowsBom + 1
                    End If

                End If
            Next
            GoTo ExitWithoutQuestion
        End If

ExitWithoutQuestion:
    End Sub
    ''' <summary>
    ''' Starts at the parent of occurrence x1. A parent whose structure equals oBomStruc adds one to
    ''' the count; otherwise FindParentsRecursive climbs further. Example: a count of 5 with a
    ''' matching grandparent returns 6.
    ''' </summary>
    Public Function FindParents(oOccs As Inventor.ComponentOccurrencesEnumerator, x1 As Integer, oOccsStructured As Integer, oBomStruc As BOMStructureEnum) As Integer
        'used in dxfreport
        Dim occParent As ComponentOccurrence = Nothing
        Try
            occParent = oOccs.Item(x1).ParentOccurrence
        Catch ex As Exception
            FindParents = oOccsStructured
            Exit Function
        End Try

        If occParent.BOMStructure = oBomStruc Then
            oOccsStructured = oOccsStructured + 1
        Else
            Try
                oOccsStructured = FindParentsRecursive(occParent, oOccsStructured, oBomStruc)
            Catch ex As Exception
                FindParents = oOccsStructured
                Exit Function
            End Try
        End If
        FindParents = oOccsStructured
    End Function

    ''' <summary>
    ''' Each call climbs one level. At the top, ParentOccurrence is Nothing, so reading BOMStructure
    ''' throws and the Catch returns the count unchanged. The count therefore rises by at most one.
    ''' </summary>
    Public Function FindParentsRecursive(oParentRecurs As Inventor.ComponentOccurrence, oOccsStructured As Integer, oBomStruc As BOMStructureEnum) As Integer
        Try
            oParentRecurs = oParentRecurs.ParentOccurrence

            If oParentRecurs.BOMStructure = oBomStruc Then
                oOccsStructured = oOccsStructured + 1
            Else
                oOccsStructured = FindParentsRecursive(oParentRecurs, oOccsStructured, oBomStruc)
            End If
        Catch ex As Exception
            FindParentsRecursive = oOccsStructured
            Exit Function
        End Try

        FindParentsRecursive = oOccsStructured

    End Function


    ''' <summary>
    ''' Searches depth-first. A row matches when the file name of its first component definition's
    ''' document, without the extension, equals cell 0 of grid row iTabel. The match writes the item
    ''' number to the target column, in blue if the number is locked.
    ''' </summary>
    Public Sub QueryBOMRowProperties(oBOMRows As BOMRowsEnumerator, iTabel As Integer, intColumn As Integer, mytextBOM As String)
        Dim oCompDef As Inventor.ComponentDefinition = Nothing

        For counter = 1 To oBOMRows.Count
            Dim oBOMRow As BOMRow = oBOMRows.Item(counter)
            Try
                ' A row with no component definition ends the search at this level only; callers
                ' higher in the tree continue.
                oCompDef = oBOMRow.ComponentDefinitions.Item(1)
            Catch
                Exit Sub
            End Try

            If System.IO.Path.GetFileNameWithoutExtension(CType(oCompDef.Document, Document).FullFileName) = DataGridView1.Rows(iTabel).Cells(0).Value Then
                DataGridView1.Rows(iTabel).Cells(intColumn).Value = oBOMRow.ItemNumber
                If oBOMRow.ItemNumberLocked = True Then
                    DataGridView1.Rows(iTabel).Cells(intColumn).Style.ForeColor = System.Drawing.Color.Blue
                End If
                ' Exit For stops only the current level. Outer levels keep looping, so a later
                ' match elsewhere in the tree can overwrite the cell.
                Exit For
            End If

            ' Child rows under purchased rows are not searched.
            If oBOMRow.ChildRows IsNot Nothing And Not oBOMRow.BOMStructure = BOMStructureEnum.kPurchasedBOMStructure Then
                QueryBOMRowProperties(oBOMRow.ChildRows, iTabel, intColumn, mytextBOM)
            End If
        Next
    End Sub

    ''' <summary>
    ''' Replaces the grid's context menu on each call. The two view labels gain "(Disabled)" when
    ''' that view is off, and these exact texts are what BOMMenuItemClick matches on.
    ''' </summary>
    Public Sub ColumnBomStructure()
        Dim oCMenu As New ContextMenuStrip
        oCMenu.RenderMode = ToolStripRenderMode.System
        DataGridView1.ContextMenuStrip = oCMenu
        oCMenu.Items.Clear()

        Dim oBOM As BOM
        oBOM = CType(IV.ActiveEditDocument, AssemblyDocument).ComponentDefinition.BOM
        Dim strStructured As String
        If oBOM.StructuredViewEnabled = True Then
            strStructured = "Structured"
        Else
            strStructured = "Structured (Disabled)"
        End If
        Dim strPartsOnly As String
        If oBOM.PartsOnlyViewEnabled = True Then
            strPartsOnly = "Parts Only"
        Else
            strPartsOnly = "Parts Only (Disabled)"
        End If

        Dim myItm As New ToolStripMenuItem(strStructured, Nothing, AddressOf BOMMenuItemClick)
        oCMenu.Items.Add(myItm)
        Dim myItm2 As New ToolStripMenuItem(strPartsOnly, Nothing, AddressOf BOMMenuItemClick)
        oCMenu.Items.Add(myItm2)

        Dim item As ToolStripMenuItem
        For Each item In oCMenu.Items
            item.CheckOnClick = True
            ' The tick follows bBOMstructure: 1 ticks Structured and 3 ticks Parts Only.
            If item.Text.Contains("Structured") And bBOMstructure = 1 Then
                item.Checked = True
            End If
            If item.Text.Contains("Parts Only") And bBOMstructure = 3 Then
                item.Checked = True
            End If
        Next
        oCMenu.Items.Add(New ToolStripSeparator())
        Dim myItm3 As New ToolStripMenuItem("View Properties", Nothing, AddressOf BOMsettingsClick)
        oCMenu.Items.Add(myItm3)
        ' View Properties runs a Structured search, so it is enabled only while the structured
        ' view is on.
        If oBOM.StructuredViewEnabled = True Then
            myItm3.Enabled = True
        Else
            myItm3.Enabled = False
        End If
    End Sub

    Private Sub BOMMenuItemClick(sender As Object, e As EventArgs)
        ' The item number goes into column 3, or into column 4 when oTableLayout is nonzero.
        ' BOMsettingsClick uses the same rule.
        Dim iCol As Integer = 3
        If Not oTableLayout = 0 Then
            iCol = 4
        End If

        Dim item As ToolStripMenuItem
        item = CType(sender, ToolStripMenuItem)
        Dim strChosen As String = item.Text
        Dim oBOM As BOM
        oBOM = CType(IV.ActiveEditDocument, AssemblyDocument).ComponentDefinition.BOM

        Select Case strChosen
            Case "Structured"
                ' Updates the document first when the BOM reports it is stale, so the item numbers
                ' read afterward are current.
                If oBOM.RequiresUpdate Then
                    IV.ActiveDocument.Update()
                End If

                bBOMstructure = 1
                ' Passing 2 keeps the BOM's existing first-level-only setting.
                FindItem(strChosen, 2, iCol)

            ' Disabled labels match a case but do nothing.
            Case "Structured (Disabled)"

            Case "Parts Only"
                If oBOM.RequiresUpdate Then
                    IV.ActiveDocument.Update()
                End If
                bBOMstructure = 3
                FindItem(strChosen, 2, iCol)

            Case "Parts Only (Disabled)"

        End Select
    End Sub

    Private Sub BOMsettingsClick(sender As Object, e As EventArgs)
        Dim iCol As Integer = 3
        If Not oTableLayout = 0 Then
            iCol = 4
        End If

        ' Switches to Structured, then asks the user. Yes searches all levels (0) and No searches
        ' the first level only (1).
        bBOMstructure = 1
        Select Case MessageBox.Show("Show all levels?", "Structured Properties", MessageBoxButtons.YesNo, MessageBoxIcon.Question)
            Case DialogResult.Yes
                FindItem("Structured", 0, iCol)
            Case DialogResult.No
                FindItem("Structured", 1, iCol)
        End Select
    End Sub

End Class
