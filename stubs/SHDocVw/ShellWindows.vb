' Stand-in for the Windows shell's ShellWindows (SHDocVw): the open Explorer and browser windows.
' There is no Windows shell here, so the list is empty.

Public Class ShellWindows
    Implements IEnumerable

    Protected ReadOnly Windows As New List(Of InternetExplorer)

    Public ReadOnly Property Count As Integer
        Get
            Return Windows.Count
        End Get
    End Property

    Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
        Return Windows.GetEnumerator()
    End Function
End Class

Public Class ShellWindowsClass
    Inherits ShellWindows
End Class

''' <summary>One shell window: its program, the location it shows and its window handle.</summary>
Public Class InternetExplorer
    Public Property FullName As String = ""
    Public Property LocationURL As String = ""
    Public Property HWND As Integer
End Class
