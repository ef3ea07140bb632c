Imports System.Runtime.InteropServices

''' <summary>
''' The entry the add-in loads by name for its About button: shows the activation form for the
''' running Inventor.
''' </summary>
Public Class clsConnections
    Private _version As String
    Private _appName As String
    Private _folder As String

    Public Sub New(ByVal version As String, ByVal appName As String, ByVal folder As String)
        _version = version
        _appName = appName
        _folder = folder
    End Sub

    Public Sub StartActivation()
        Dim invApp As Inventor.Application
        Try
            invApp = Marshal.GetActiveObject("Inventor.Application")
        Catch ex As Exception
            ' No running object table to ask (Mono): the application object is made instead.
            invApp = New Inventor.Application()
        End Try
        Dim frm As New frmActivation(invApp)
        frm.ShowDialog()
    End Sub
End Class
