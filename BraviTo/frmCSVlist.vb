' Edits an ordered list of field names stored one per line in a text file in the given folder;
' filter 1 picks one file and any other value picks the other. The constructor creates the file
' with a single default line if it is missing, then loads each line into the list box. The move,
' delete and insert handlers change the list and set the change flag. OK joins the items with
' semicolons into the text box, and rewrites the whole file from the list only when that flag is
' set.
Option Explicit On

Imports System.IO


Public Class frmCSVlist
    ''' <summary>
    ''' Full path chosen in the constructor; OK writes the list back to this same file.
    ''' </summary>
    Dim oFolderFile As String = Nothing
    ''' <summary>
    ''' Starts False, and the edit handlers set it.
    ''' </summary>
    Private bOKchange As Boolean

    Sub New(ByVal oFilter As Integer, ByVal oFolder As String)

        ' This call is required by the designer.
        InitializeComponent()

        btnMoveUp2.Image = My.Resources.Up.ToBitmap
        btnMoveDown2.Image = My.Resources.Down.ToBitmap
        btnDelete.Image = My.Resources.Delete.ToBitmap

        If oFilter = 1 Then
            oFolderFile = oFolder & "CSVlist1.txt"
            Text = "Sheet Metal"
        Else
            oFolderFile = oFolder & "CSVlist2.txt"
            Text = "All Parts"
        End If
        'If No "CSVList.txt" file create one, Default Data
        If File.Exists(oFolderFile) = False Then
            ' Disposing releases the handle from Create so the writer can open the now-empty file;
            ' appending then leaves exactly one line.
            File.Create(oFolderFile).Dispose()
            Dim sw As New StreamWriter(oFolderFile, True)
            sw.WriteLine("Part Number")
            sw.Close()
        End If

        'Read CSV file and populate ListBox
        Dim strTemp As String = Nothing
        ' Read errors are swallowed, so the list may come up empty or partial.
        Try

            Dim oFiler As StreamReader = New StreamReader(oFolderFile)
            While (oFiler.Peek() >= 0)
                strTemp = oFiler.ReadLine
                ListBox1.Items.Add(strTemp)
            End While
            oFiler.Close()
        Catch e As Exception
        End Try
    End Sub

    Private Sub btnCancelCSV_Click(sender As System.Object, e As System.EventArgs) Handles btnCancelCSV.Click
        Me.Close()

    End Sub

    Private Sub btnMoveUp2_Click(sender As System.Object, e As System.EventArgs) Handles btnMoveUp2.Click
        If ListBox1.SelectedIndex > 0 Then
            Dim i As Integer = ListBox1.SelectedIndex - 1
            ListBox1.Items.Insert(i, ListBox1.SelectedItem)
            ' The moved item now stands at i + 2 (Mono's list box leaves the selection where it was).
            ListBox1.Items.RemoveAt(i + 2)
            ListBox1.SelectedIndex = i
        End If
        bOKchange = True

    End Sub

    Private Sub btnMoveDown2_Click(sender As System.Object, e As System.EventArgs) Handles btnMoveDown2.Click
        If ListBox1.SelectedItems.Count = 0 Then

        Else
            If ListBox1.SelectedIndex < ListBox1.Items.Count - 1 Then
                ' Example: with index 2 selected, the copy goes in at 4, the original at 2 is
                ' removed, and the moved item ends at 3, which is i - 1.
                Dim i As Integer = ListBox1.SelectedIndex + 2
                ListBox1.Items.Insert(i, ListBox1.SelectedItem)
                ListBox1.Items.RemoveAt(ListBox1.SelectedIndex)
                ListBox1.SelectedIndex = i - 1
            End If
            bOKchange = True
        End If

    End Sub

    Private Sub btnDelete_Click(sender As System.Object, e As System.EventArgs) Handles btnDelete.Click
        ListBox1.Items.Remove(ListBox1.SelectedItem)
        bOKchange = True
    End Sub

    Private Sub btnOkcsv_Click(sender As System.Object, e As System.EventArgs) Handles btnOkcsv.Click
        'make combo list of string
        MakeListOfSTring()
        If bOKchange Then
            Dim oLine As String = ""
            For Each sItem As String In ListBox1.Items
                oLine = oLine & sItem & vbNewLine
            Next
            ' Overwrites rather than appends; every item, the last included, ends with a newline.
            My.Computer.FileSystem.WriteAllText(oFolderFile, oLine, False)
        End If

    End Sub

    Sub MakeListOfSTring()

        Dim myList As New List(Of String)
        For Each sItem As String In ListBox1.Items
            myList.Add(sItem)
        Next
        ' Example: items "Part Number" and "Qty" give "Part Number;Qty"; an empty list gives an
        ' empty string.
        txtCSVstring.Text = String.Join(";", myList)
    End Sub

    Private Sub btnInsertFieldCSV_Click(sender As System.Object, e As System.EventArgs) Handles btnInsertFieldCSV.Click
        ' Exact-match check, so an existing name is not added twice.
        If ListBox1.Items.Contains(cboNewField.Text) = False Then
            ListBox1.Items.Add(cboNewField.Text)
            bOKchange = True
        End If

    End Sub

End Class
