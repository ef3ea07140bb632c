''' <summary>Lets a test look at a modal form that the code under test opens, then closes it.</summary>
Friend Module Dialogs
    Friend Sub WhenShown(work As Action, inspect As Action(Of Form))
        Dim seen As Boolean = False
        Dim timer As New Timer With {.Interval = 100}
        AddHandler timer.Tick, Sub()
                                   Dim f As Form = Application.OpenForms.Cast(Of Form)().LastOrDefault(Function(x) x.Modal)
                                   If f Is Nothing Then Return
                                   timer.Stop()
                                   seen = True
                                   Try
                                       inspect(f)
                                   Finally
                                       f.Close()
                                   End Try
                               End Sub
        timer.Start()
        work()
        timer.Dispose()
        Assert.True(seen, "no dialog was shown")
    End Sub

    ''' <summary>The text of a message box (Mono's message box draws it, it is no control).</summary>
    Friend Function MessageText(box As Form) As String
        Return CStr(box.GetType().GetField("msgbox_text", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).GetValue(box))
    End Function

    Friend Function Field(Of T As Control)(f As Form, name As String) As T
        Return CType(f.Controls.Find(name, True).Single(), T)
    End Function
End Module
