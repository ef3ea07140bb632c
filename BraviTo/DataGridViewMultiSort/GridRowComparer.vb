' Orders DataGridView rows by several columns in priority order. Compare casts both objects to
' rows and starts compareResult at the first list entry. A tie at one column moves on to the next,
' so list order sets priority and each Boolean flag picks ascending (True) or descending (False).
Imports System.Collections
Imports System.Windows.Forms

Namespace DataGridViewMultiSort
Public Class GridRowComparer
    Implements IComparer

    ''' <summary>
    ''' Each pair holds a column and its direction flag, with index 0 as the primary key. The list
    ''' needs at least one entry, because compareResult always reads index 0.
    ''' </summary>
    Private _columnList As List(Of KeyValuePair(Of DataGridViewColumn, Boolean))

    Public Sub New(ByVal columnList As List(Of KeyValuePair(Of DataGridViewColumn, Boolean)))
        _columnList = columnList
    End Sub


    Public Function Compare(ByVal x As Object, ByVal y As Object) As Integer Implements IComparer.Compare
        ' Both arguments must be DataGridViewRow instances, or the cast throws.
        Dim DataGridViewRow1 As DataGridViewRow = CType(x, DataGridViewRow)
        Dim DataGridViewRow2 As DataGridViewRow = CType(y, DataGridViewRow)

        Return compareResult(DataGridViewRow1, DataGridViewRow2, 0)
    End Function


    Public Function compareResult(ByVal DataGridViewRow1 As DataGridViewRow, ByVal DataGridViewRow2 As DataGridViewRow, ByVal i As Integer) As Integer
        Dim dgvColumn As DataGridViewColumn = _columnList(i).Key
        Dim comparison As Integer

        Dim sortNegation As Integer = 0
        ' The sign multiplies every result below: +1 keeps the natural order and -1 reverses it.
        If _columnList(i).Value Then
            sortNegation = 1
        Else
            sortNegation = -1
        End If

        Dim dt1 = DataGridViewRow1.Cells(dgvColumn.Index).Value
        Dim dt2 = DataGridViewRow2.Cells(dgvColumn.Index).Value
        Dim X As String = Convert.ToString(DataGridViewRow1.Cells(dgvColumn.Index).Value)
        Dim Y As String = Convert.ToString(DataGridViewRow2.Cells(dgvColumn.Index).Value)

        ' A cell whose text is empty (a Nothing value converts to an empty string) ranks below any
        ' non-empty cell before the sign is applied. Ascending order puts blanks first and
        ' descending order puts them last.
        If (X Is Nothing OrElse X = String.Empty) AndAlso Not (Y Is Nothing OrElse Y = String.Empty) Then
            comparison = -1 * sortNegation
        ElseIf Not (X Is Nothing OrElse X = String.Empty) AndAlso (Y Is Nothing OrElse Y = String.Empty) Then
            comparison = 1 * sortNegation
        ElseIf (X Is Nothing OrElse X = String.Empty) AndAlso (Y Is Nothing OrElse Y = String.Empty) Then
            ' Two blank cells count as equal and return at once, without checking later columns.
            comparison = 0
        Else
            If dgvColumn.ValueType Is GetType(Double) Then
                Dim a As Double = Convert.ToDouble(X)
                Dim b As Double = Convert.ToDouble(Y)

                If a > b Then
                    comparison = 1
                ElseIf a < b Then
                    comparison = -1
                Else
                    comparison = 0
                End If
            Else
                comparison = String.Compare(X, Y)
            End If
            comparison = comparison * sortNegation
            ' For example, with keys (Name ascending, Size descending) and two rows equal in Name,
            ' the call recurses with i=1 and compares Size with the sign flipped. The last
            ' column's result is final, even when it is 0.
            If comparison = 0 AndAlso i <> _columnList.Count - 1 Then
                i = i + 1
                comparison = compareResult(DataGridViewRow1, DataGridViewRow2, i)
            End If
        End If

        Return comparison
    End Function
End Class
End Namespace
