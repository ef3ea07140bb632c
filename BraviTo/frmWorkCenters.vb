' Edits a list of folder paths kept one per line in a text file inside the given data folder,
' together with two Boolean settings. The constructor loads the file into ListBox1 and the
' checkboxes from My.Settings, and only then attaches the change handlers. Adding a folder,
' deleting an entry or toggling a checkbox enables OK and Apply. addSettings stores both flags and
' rewrites the file. OK saves and closes, and Cancel closes without calling addSettings.
Imports System.IO
Public Class frmWorkCenters

    Dim LibPath As String = Nothing

    Public Sub New(sFolderPath As String)

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        Me.Text = "Publish Tool Work Centers"
        btnDeleteItem.Image = My.Resources.Delete.ToBitmap()
        btnAddItem.Image = My.Resources.SearchFolder16.ToBitmap()
        ' The folder path is joined without adding a separator, so it must already end with one:
        ' "C:\Data\" gives "C:\Data\Matprop\Libraryfolders.txt".
        LibPath = sFolderPath & "Matprop\Libraryfolders.txt"
        grpWorkCenters.Text = "Design Data Folder: [" & sFolderPath & "]"
        If File.Exists(LibPath) Then
            For Each line As String In File.ReadLines(LibPath)
                ListBox1.Items.Add(line)
            Next
        End If
        chkExcludedFolders.Checked = My.Settings.IgnoreLibrariesEx
        chkIncludedFolders.Checked = My.Settings.IgnoreLibrariesIn
        ' The handlers are attached after the checkboxes are set, so loading the saved values does
        ' not enable OK and Apply.
        SetHandlers()
    End Sub

    Private Sub btnOkWorkCenters_Click(sender As Object, e As EventArgs) Handles btnOkWorkCenters.Click
        addSettings()
        Me.Close()
    End Sub

    Private Sub btnCancelWorkCenters_Click(sender As Object, e As EventArgs) Handles btnCancelWorkCenters.Click
        Me.Close()
    End Sub

    Private Sub btnApplyWorkCenters_Click(sender As Object, e As EventArgs) Handles btnApplyWorkCenters.Click
        addSettings()
    End Sub

    Private Sub btnDeleteItem_Click(sender As Object, e As EventArgs) Handles btnDeleteItem.Click
        ListBox1.Items.Remove(ListBox1.SelectedItem)
        btnOkWorkCenters.Enabled = True
        btnApplyWorkCenters.Enabled = True
    End Sub

    Private Sub btnAddItem_Click(sender As Object, e As EventArgs) Handles btnAddItem.Click
        With fdbSelectFolders
            .Description = "Select folder to exclude/include"
            .ShowNewFolderButton = False
            .RootFolder = Environment.SpecialFolder.MyComputer
            ' Only a non-empty path confirmed with OK is added; duplicates are not checked.
            If .ShowDialog() = DialogResult.OK AndAlso Not .SelectedPath = Nothing Then
                ListBox1.Items.Add(.SelectedPath)
                btnOkWorkCenters.Enabled = True
                btnApplyWorkCenters.Enabled = True
            End If
        End With
    End Sub

    Public Sub addSettings()
        My.Settings.IgnoreLibrariesEx = chkExcludedFolders.Checked
        My.Settings.IgnoreLibrariesIn = chkIncludedFolders.Checked
        ' The buttons are disabled before the write, so they stay disabled even if writing fails.
        btnOkWorkCenters.Enabled = False
        btnApplyWorkCenters.Enabled = False

        ' The file is written when the list has items or the file already exists. An emptied list
        ' therefore truncates an existing file to nothing, while an empty list creates no new
        ' file.
        If (ListBox1.Items.Count <> 0) OrElse File.Exists(LibPath) Then
            Try
                ' Passing False overwrites the file instead of appending to it.
                Dim objWriter As New System.IO.StreamWriter(LibPath, False)

                Dim i As Integer
                For i = 0 To ListBox1.Items.Count - 1
                    objWriter.WriteLine(ListBox1.Items(i))
                Next i
                objWriter.Close()
            Catch ex As Exception
                ' Any failure to open or write the file ends up here.
                MessageBox.Show("Unable update work center list" & vbNewLine & "File is read only or in use.", My.Resources.AppName, MessageBoxButtons.OK, MessageBoxIcon.Error)
            End Try
        End If

    End Sub

    Public Sub SetHandlers()
        AddHandler chkExcludedFolders.CheckedChanged, AddressOf SetButtons
        AddHandler chkIncludedFolders.CheckedChanged, AddressOf SetButtons
    End Sub

    ''' <summary>
    ''' SetButtons takes no parameters, and Visual Basic's relaxed delegate conversion still lets
    ''' AddHandler bind it to CheckedChanged.
    ''' </summary>
    Public Sub SetButtons()
        btnOkWorkCenters.Enabled = True
        btnApplyWorkCenters.Enabled = True
    End Sub

    Private Sub ListBox1_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ListBox1.SelectedIndexChanged
        btnDeleteItem.Enabled = True
    End Sub
End Class
