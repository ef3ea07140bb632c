' Stand-in for one member of the Visual Basic runtime, Interaction.CreateObject, for a project
' whose assembly is loaded from bytes (BraviTo: InventorEldeVo loads it that way). Mono's CreateObject looks
' for the class with the ProgId beside the calling assembly's Location, which is "" for such an
' assembly, and so throws "Cannot create ActiveX component". This one looks in the add-in folder
' (the program's folder and the application domain's base folder) for a class marked with that
' ProgId, and otherwise hands on to the runtime's CreateObject. A project compiles it in through
' a linked Compile item; unqualified calls to CreateObject then reach it.

Imports System.Reflection
Imports System.Runtime.InteropServices

Friend Module ActiveXComponents
    Friend Function CreateObject(ProgId As String, Optional ServerName As String = "") As Object
        For Each folder As String In New String() {My.Application.Info.DirectoryPath, AppDomain.CurrentDomain.BaseDirectory}.Distinct()
            For Each file As String In IO.Directory.GetFiles(folder, "*.dll").Concat(IO.Directory.GetFiles(folder, "*.exe"))
                Dim types As Type()
                Try
                    types = Assembly.LoadFrom(file).GetTypes()
                Catch ex As ReflectionTypeLoadException
                    types = ex.Types
                Catch
                    Continue For
                End Try
                For Each t As Type In types
                    If t Is Nothing Then Continue For
                    Dim id As ProgIdAttribute = t.GetCustomAttribute(Of ProgIdAttribute)()
                    If id IsNot Nothing AndAlso String.Equals(id.Value, ProgId, StringComparison.OrdinalIgnoreCase) Then
                        Return Activator.CreateInstance(t)
                    End If
                Next
            Next
        Next
        Return Microsoft.VisualBasic.Interaction.CreateObject(ProgId, ServerName)
    End Function
End Module
