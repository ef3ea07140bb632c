''' <summary>
''' Shows nine check options whose on/off states are stored as a nine-character string of "0" and
''' "1" flags in the CheckFlatPattern setting. The constructor reads that string, ticks each box
''' whose position holds "1" and then attaches the change handlers. Any later change enables OK. Box
''' 1 controls whether box 5 is enabled, and box 3 does the same for box 4. OK rebuilds the flag
''' string from the boxes and saves the settings.
''' </summary>
Public Class frmSheetMetalCheck

    Public Sub New()

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        Text = "Sheet Metal Checks"

        Dim checks As String
        checks = My.Settings.CheckFlatPattern

        ' The loop covers only the characters actually stored, so a shorter string leaves the
        ' remaining boxes unticked and characters past the ninth are ignored. GetChar is 1-based,
        ' so position i maps directly to the i-th box in the order below.
        For i As Integer = 1 To checks.Length
            Select Case i
                Case 1
                    If GetChar(checks, i) = "1" Then
                        chkCheckFlatPattern1.Checked = True
                        ' Box 5 becomes usable only when box 1 is ticked, which is the same rule
                        ' SetButtons3 enforces after loading.
                        chkCheckFlatPattern5.Enabled = True
                    End If
                Case 2
                    If GetChar(checks, i) = "1" Then chkCheckFlatPattern2.Checked = True
                Case 3
                    If GetChar(checks, i) = "1" Then
                        chkCheckFlatPattern3.Checked = True
                        chkCheckFlatPattern4.Enabled = True
                    End If
                Case 4
                    If GetChar(checks, i) = "1" Then chkCheckFlatPattern4.Checked = True
                Case 5
                    If GetChar(checks, i) = "1" Then chkCheckFlatPattern5.Checked = True

                Case 6
                    If GetChar(checks, i) = "1" Then chkCheckPunches1.Checked = True
                Case 7
                    If GetChar(checks, i) = "1" Then chkCheckPunches2.Checked = True

                Case 8
                    If GetChar(checks, i) = "1" Then chkCheckMisc1.Checked = True
                Case 9
                    If GetChar(checks, i) = "1" Then chkCheckMisc2.Checked = True

            End Select

        Next

        ' Handlers are attached after loading, so ticking boxes from the saved string does not run
        ' them.
        SetHandlers()
    End Sub

    Sub SetHandlers()
        AddHandler chkCheckFlatPattern1.CheckedChanged, AddressOf SetButtons3
        AddHandler chkCheckFlatPattern2.CheckedChanged, AddressOf SetButtons
        AddHandler chkCheckFlatPattern4.CheckedChanged, AddressOf SetButtons
        AddHandler chkCheckFlatPattern3.CheckedChanged, AddressOf SetButtons2
        AddHandler chkCheckFlatPattern5.CheckedChanged, AddressOf SetButtons
        AddHandler chkCheckPunches1.CheckedChanged, AddressOf SetButtons
        AddHandler chkCheckPunches2.CheckedChanged, AddressOf SetButtons
        AddHandler chkCheckMisc1.CheckedChanged, AddressOf SetButtons
        AddHandler chkCheckMisc2.CheckedChanged, AddressOf SetButtons
    End Sub

    Sub SetButtons()
        btnOk.Enabled = True
    End Sub

    Sub SetButtons2()
        ' Unticking box 3 disables box 4 but leaves its Checked value unchanged, and btnOk_Click
        ' still writes that value.
        If chkCheckFlatPattern3.Checked Then chkCheckFlatPattern4.Enabled = True Else chkCheckFlatPattern4.Enabled = False
        btnOk.Enabled = True
    End Sub

    Sub SetButtons3()
        If chkCheckFlatPattern1.Checked Then chkCheckFlatPattern5.Enabled = True Else chkCheckFlatPattern5.Enabled = False
        btnOk.Enabled = True
    End Sub

    Private Sub btnCancel_Click(sender As Object, e As EventArgs) Handles btnCancel.Click
        Me.Close()
    End Sub

    Private Sub btnOk_Click(sender As Object, e As EventArgs) Handles btnOk.Click
        ' Starts with all nine flags off and sets each ticked box's zero-based position to "1".
        ' For example, ticking boxes 1 and 7 gives "100000100".
        Dim newSetting As String = "000000000"


        If chkCheckFlatPattern1.Checked Then newSetting = newSetting.Remove(0, 1).Insert(0, "1")

        If chkCheckFlatPattern2.Checked Then newSetting = newSetting.Remove(1, 1).Insert(1, "1")

        If chkCheckFlatPattern3.Checked Then newSetting = newSetting.Remove(2, 1).Insert(2, "1")

        If chkCheckFlatPattern4.Checked Then newSetting = newSetting.Remove(3, 1).Insert(3, "1")

        If chkCheckFlatPattern5.Checked Then newSetting = newSetting.Remove(4, 1).Insert(4, "1")


        If chkCheckPunches1.Checked Then newSetting = newSetting.Remove(5, 1).Insert(5, "1")

        If chkCheckPunches2.Checked Then newSetting = newSetting.Remove(6, 1).Insert(6, "1")


        If chkCheckMisc1.Checked Then newSetting = newSetting.Remove(7, 1).Insert(7, "1")

        If chkCheckMisc2.Checked Then newSetting = newSetting.Remove(8, 1).Insert(8, "1")


        My.Settings.CheckFlatPattern = newSetting
        ' Persists the string that the constructor reads the next time the form opens.
        My.Settings.Save()
    End Sub

End Class
