' Loads helper DLLs by absolute path from two configurable folders, either eagerly or on demand
' through an assembly-resolve handler. It also wraps a raw window handle so it can serve as a
' Windows Forms owner window.
Imports System.Reflection

Public Module MatpropUtilities

    Public Class Handelingen
        Property userMPFolder As String

        Property AssyFolder As String

        Public Sub LoadAssemblies()
            'Voor Load From moet het het absolute pad zijn.
            Dim itextAsm As String = Nothing
            ' The folder must end with a path separator, because the file name is appended without
            ' one.
            itextAsm = _userMPFolder & "itextsharp.dll"
            If System.IO.File.Exists(itextAsm) Then System.Reflection.Assembly.LoadFrom(itextAsm)
        End Sub
        Public Function MyResolveEventHandler(sender As Object, args As ResolveEventArgs) As [Assembly]
            ' Keeps only the simple name, so "itextsharp, Version=..." becomes "itextsharp".
            Dim reqName As String = args.Name.Split(","c)(0)
            For Each asmName As System.Reflection.AssemblyName In System.Reflection.Assembly.GetExecutingAssembly().GetReferencedAssemblies()
                ' Only simple names referenced by the executing assembly are loaded here; any
                ' other request returns Nothing.
                If asmName.FullName.Substring(0, asmName.FullName.IndexOf(",")) = reqName Then
                    Dim sAsm As String = ""
                    ' Interop.SHDocVw is loaded from AssyFolder, and every other match from
                    ' userMPFolder.
                    If reqName = "Interop.SHDocVw" Then
                        sAsm = _AssyFolder
                    Else
                        sAsm = _userMPFolder
                    End If
                    Return System.Reflection.Assembly.LoadFrom(sAsm & reqName & ".dll")
                End If
            Next
            Return Nothing
        End Function
    End Class

    Public Class WindowWrapper
        Implements System.Windows.Forms.IWin32Window

        Private _hwnd As IntPtr

        Public Sub New(handle As IntPtr)
            _hwnd = handle
        End Sub

        Public ReadOnly Property Handle() As IntPtr Implements System.Windows.Forms.IWin32Window.Handle
            Get
                Return _hwnd
            End Get
        End Property
    End Class
End Module
