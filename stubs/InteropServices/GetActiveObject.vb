' Stand-in for one member of .NET's System.Runtime.InteropServices.Marshal, GetActiveObject, which
' Mono does not implement (NotImplementedException). There is no running object table here: this
' one returns the object that the Inventor stand-in's running-object registry holds under the
' ProgId, and throws a COMException (MK_E_UNAVAILABLE) as the real one does when none is running.
' A project compiles it in through a linked Compile item; in its root namespace this Marshal is
' found before the imported one, so unqualified calls to Marshal.GetActiveObject reach it.

Imports System.Runtime.InteropServices

Friend NotInheritable Class Marshal
    Friend Shared Function GetActiveObject(progID As String) As Object
        Dim obj As Object = Inventor.RunningObjects.Find(progID)
        If obj Is Nothing Then Throw New COMException("Operation unavailable (Exception from HRESULT: 0x800401E3 (MK_E_UNAVAILABLE))", &H800401E3)
        Return obj
    End Function
End Class
