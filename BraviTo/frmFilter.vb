' Shows a dialog for editing up to five pairs of filter values that belong to one named entry in a
' semicolon-delimited text file. The constructor chooses the And or Or option from a "{OR}" prefix
' on the name. It then uses FindFilterProp to fetch the matching line and spreads that line's
' fields over the paired text boxes. Change handlers are attached only after this loading, so
' filling the boxes does not trigger SetButtons. Clicking OK joins the non-empty boxes of each
' column into txtVals1 and txtVals2.
Imports System.IO
Imports Inventor

Public Class frmFilter
    Public Sub New(ByVal oFilterName As String, oWorkCenterFile As String)

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        Me.Text = "Operators and Filters"
        grpFilters.Text = "Filters for " & oFilterName
        ' whether an and / or filter exists
        If oFilterName.StartsWith("{OR}") Then
            grpFilters.Text = "Filters for " & oFilterName.Substring(4)
            rbnFilterOr.Checked = True
        Else
            grpFilters.Text = "Filters for " & oFilterName
            rbnFilterAnd.Checked = True
        End If
        Dim oFilters() As String = Nothing
        Dim oFilterStr As String = FindFilterProp(oFilterName, oWorkCenterFile)
        ' find all line entries for the workceneters
        If oFilterStr IsNot Nothing Then oFilters = oFilterStr.Split(";")
        'load the form with the values from the user defined values
        Try

            txtFilter1.Text = oFilters(1)
            txtFilter1a.Text = oFilters(2)
            txtFilter2.Text = oFilters(3)
            txtFilter2a.Text = oFilters(4)
            txtFilter3.Text = oFilters(5)
            txtFilter3a.Text = oFilters(6)
            txtFilter4.Text = oFilters(7)
            txtFilter4a.Text = oFilters(8)
            txtFilter5.Text = oFilters(9)
            txtFilter5a.Text = oFilters(10)
        Catch ex As Exception

        End Try
        SetHandlers()

    End Sub
    ''' <summary>
    ''' Returns the first line whose first field exactly equals WorkCenterName. It returns Nothing
    ''' if no line matches or if the file cannot be opened or read.
    ''' </summary>
    Public Function FindFilterProp(ByVal WorkCenterName As String, oWorkCenterFile As String)
        ' look for the values of the
        Dim WorkCenterString As String = Nothing
        Try
            Dim s As New StreamReader(oWorkCenterFile)
            Do Until s.EndOfStream
                Dim oLine As String = s.ReadLine
                Dim oName As String = oLine.Split(";")(0)
                If oName = WorkCenterName Then
                    WorkCenterString = oLine
                    Exit Do
                End If

            Loop
            s.Close()
        Catch ex As Exception
            WorkCenterString = Nothing
            Return WorkCenterString
        End Try
        Return WorkCenterString
    End Function
    Public Sub SetHandlers()
        AddHandler rbnFilterAnd.CheckedChanged, AddressOf SetButtons
        AddHandler rbnFilterOr.CheckedChanged, AddressOf SetButtons
        AddHandler txtFilter1.TextChanged, AddressOf SetButtons
        AddHandler txtFilter1a.TextChanged, AddressOf SetButtons
        AddHandler txtFilter2.TextChanged, AddressOf SetButtons
        AddHandler txtFilter2a.TextChanged, AddressOf SetButtons
        AddHandler txtFilter3.TextChanged, AddressOf SetButtons
        AddHandler txtFilter3a.TextChanged, AddressOf SetButtons
        AddHandler txtFilter4.TextChanged, AddressOf SetButtons
        AddHandler txtFilter4a.TextChanged, AddressOf SetButtons
        AddHandler txtFilter5.TextChanged, AddressOf SetButtons
        AddHandler txtFilter5a.TextChanged, AddressOf SetButtons


    End Sub
    ''' <summary>
    ''' Any edit or option change enables OK.
    ''' </summary>
    Public Sub SetButtons()
        btnOkFilter.Enabled = True
    End Sub

    Private Sub btnCancelFilter_Click(sender As Object, e As EventArgs) Handles btnCancelFilter.Click
        Close()
    End Sub

    ''' <summary>
    ''' Empty boxes are skipped, so gaps close up. For example, A, empty, C becomes "A;C". The
    ''' results go only into the two text boxes, and the form stays open.
    ''' </summary>
    Private Sub btnOkFilter_Click(sender As Object, e As EventArgs) Handles btnOkFilter.Click
        Dim lst1 As New List(Of String)
        If txtFilter1.Text <> "" Then lst1.Add(txtFilter1.Text)
        If txtFilter2.Text <> "" Then lst1.Add(txtFilter2.Text)
        If txtFilter3.Text <> "" Then lst1.Add(txtFilter3.Text)
        If txtFilter4.Text <> "" Then lst1.Add(txtFilter4.Text)
        If txtFilter5.Text <> "" Then lst1.Add(txtFilter5.Text)
        txtVals1.Text = String.Join(";", lst1)


        Dim lst2 As New List(Of String)
        If txtFilter1a.Text <> "" Then lst2.Add(txtFilter1a.Text)
        If txtFilter2a.Text <> "" Then lst2.Add(txtFilter2a.Text)
        If txtFilter3a.Text <> "" Then lst2.Add(txtFilter3a.Text)
        If txtFilter4a.Text <> "" Then lst2.Add(txtFilter4a.Text)
        If txtFilter5a.Text <> "" Then lst2.Add(txtFilter5a.Text)
        txtVals2.Text = String.Join(";", lst2)


    End Sub
End Class
