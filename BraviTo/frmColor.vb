' Shows a palette of 26 color buttons and reports the index, RGB and hexadecimal values of the one
' clicked. The constructor maps each position to a color index with FindGetal, gets its components
' and hex text from FindColorIndex, and stores the index as the button text and the hex text in
' Tag. ClicMe reads those back into the labels and text boxes and enables OK.
Imports System.Windows.Forms

''' <summary>
''' This form contains all the color to select between them the color that the user wants.
''' the RGB values and hex code of a color index are found using the function frmColor.FindColorIndex
''' </summary>
Public Class frmColor

    Dim buttons() As Button

    ''' <summary>
    ''' transColor is compared with the button position, not the color index, so only 0 to 25
    ''' preselect a button; for 21 to 25 the labels show the position while the button stands for
    ''' index 40, 70, 105, 135 or 155.
    ''' </summary>
    Public Sub New(ByVal transColor As Integer)

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        Me.Icon = My.Resources.LogoPT

        ' Add any initialization after the InitializeComponent() call.
        ' Dynamically create controls.
        For j As Integer = 0 To 25
            Dim btn As New Button
            AddHandler btn.Click, AddressOf ClicMe
            btn.Width = 42
            btn.Height = 24
            btn.FlatStyle = FlatStyle.Flat
            btn.Font = New Drawing.Font("Microsoft Sans Serif", 8.25, Drawing.FontStyle.Bold, GraphicsUnit.Point, 0)
            ' The text holds the color index, which ClicMe later shows and copies into txt1.
            btn.Text = FindGetal(j)
            Dim IndexColor As Integer = FindGetal(j)
            Dim strNameCol As String
            ' Filled through ByRef by FindColorIndex; every index FindGetal returns has a case
            ' there.
            Dim R, G, B As Integer
            strNameCol = FindColorIndex(IndexColor, R, G, B)
            btn.BackColor = Color.FromArgb(R, G, B)
            ' White text goes on any button whose red component is 0, 65, 104 or 79, which covers
            ' black, the dark gray and dark reds, and also green, cyan and blue.
            If R = 0 Or R = 65 Or R = 104 Or R = 79 Then
                btn.ForeColor = Color.White
            End If
            btn.Visible = True
            btn.Tag = strNameCol
            FloLayPAn.Controls.Add(btn)

            ' Fills the labels as a click would, but leaves the text boxes and the OK button
            ' untouched.
            If j = transColor Then
                btn.Select()
                Me.lblACI.Text = "Index color:  " & transColor
                Me.lblRGB.Text = "Red, Green, Blue:  " & R & ", " & G & ", " & B
                Me.lblHEX.Text = "Hexadecimal:  " & strNameCol
            End If
        Next


    End Sub

    ''' <summary>
    ''' Every value shown comes from the clicked button: index from Text, components from BackColor,
    ''' hex text from Tag.
    ''' </summary>
    Private Sub ClicMe(ByVal Sendr As Object, ByVal e As EventArgs)
        Dim B As Button = CType(Sendr, Button)
        Me.lblACI.Text = "Index color:  " & B.Text
        Me.lblRGB.Text = "Red, Green, Blue:  " & B.BackColor.R.ToString() & ", " & B.BackColor.G.ToString() & ", " & B.BackColor.B.ToString()
        Me.lblHEX.Text = "Hexadecimal:  " & B.Tag
        Me.txt1.Text = B.Text
        Me.txt2.Text = B.Tag
        Me.txtRed.Text = B.BackColor.R.ToString()
        Me.txtGreen.Text = B.BackColor.G.ToString()
        Me.txtBlue.Text = B.BackColor.B.ToString()
        Me.btnOK.Enabled = True
    End Sub

    ''' <summary>
    ''' Positions 0 to 20 map to the same index, 21 to 25 to 40, 70, 105, 135 and 155, and any other
    ''' position to 0.
    ''' </summary>
    Function FindGetal(ByVal oIndex As Integer) As Integer
        Dim ByIndex As Integer = 0
        If oIndex < 21 Then
            ByIndex = oIndex
        Else
            Select Case oIndex
                Case 21
                    ByIndex = 40
                Case 22
                    ByIndex = 70
                Case 23
                    ByIndex = 105
                Case 24
                    ByIndex = 135
                Case 25
                    ByIndex = 155
            End Select
        End If
        Return ByIndex
    End Function

    ''' <summary>
    ''' Sets the components through the ByRef parameters and returns the hex text as an Object; an
    ''' index with no case leaves the components as passed and returns Nothing.
    ''' </summary>
    Function FindColorIndex(ByVal Input1 As Integer, ByRef strR As Integer, ByRef strG As Integer, ByRef strB As Integer)
        Dim RGB As String = Nothing

        ' Index 10 repeats index 1 and index 255 repeats index 11.
        Select Case Input1
            Case 0     ' Not found
                strR = 0 : strG = 0 : strB = 0
                RGB = "000"
            Case 1     ' Red
                strR = 255 : strG = 0 : strB = 0
                RGB = "FF00"
            Case 2     ' Yellow         
                strR = 255 : strG = 255 : strB = 0
                RGB = "FFFF0"
            Case 3     ' Green 
                strR = 0 : strG = 255 : strB = 0
                RGB = "0FF0"
            Case 4     ' Cyan  
                strR = 0 : strG = 255 : strB = 255
                RGB = "0FFFF"
            Case 5     ' Blue 
                strR = 0 : strG = 0 : strB = 255
                RGB = "00FF"
            Case 6     ' Magenta 
                strR = 255 : strG = 0 : strB = 255
                RGB = "FF0FF"
            Case 7     ' White 
                strR = 255 : strG = 255 : strB = 255
                RGB = "FFFFFF"
            Case 8    ' Gray   
                strR = 65 : strG = 65 : strB = 65
                RGB = "414141"
            Case 9    ' Gray   
                strR = 128 : strG = 128 : strB = 128
                RGB = "808080"
            Case 10
                strR = 255 : strG = 0 : strB = 0
                RGB = "FF00"
            Case 11
                strR = 255 : strG = 170 : strB = 170
                RGB = "FFAAAA"
            Case 12
                strR = 189 : strG = 0 : strB = 0
                RGB = "BD00"
            Case 13
                strR = 189 : strG = 126 : strB = 126
                RGB = "BD7E7E"
            Case 14
                strR = 129 : strG = 0 : strB = 0
                RGB = "8100"
            Case 15
                strR = 129 : strG = 86 : strB = 86
                RGB = "815656"
            Case 16
                strR = 104 : strG = 0 : strB = 0
                RGB = "6800"
            Case 17
                strR = 104 : strG = 69 : strB = 69
                RGB = "684545"
            Case 18
                strR = 79 : strG = 0 : strB = 0
                RGB = "4F00"
            Case 19
                strR = 79 : strG = 53 : strB = 53
                RGB = "4F3535"
            Case 20
                strR = 255 : strG = 63 : strB = 0
                RGB = "FF3F0"
            Case 40
                strR = 255 : strG = 191 : strB = 0
                RGB = "FFBF00"
            Case 70
                strR = 127 : strG = 255 : strB = 0
                RGB = "7FFF00"
            Case 105
                strR = 63 : strG = 127 : strB = 79
                RGB = "3F7F4F"
            Case 135
                strR = 63 : strG = 127 : strB = 127
                RGB = "3F7F7F"
            Case 155
                strR = 63 : strG = 95 : strB = 127
                RGB = "3F5F7F"
            Case 255
                strR = 255 : strG = 170 : strB = 170
                RGB = "FFAAAA"
        End Select
        ' Rebuilds the text as two hex digits per component, replacing the short literals above,
        ' e.g. index 1 gives "FF0000" and index 0 gives "000000".
        If RGB IsNot Nothing Then RGB = strR.ToString("X2") & strG.ToString("X2") & strB.ToString("X2")
        FindColorIndex = RGB
    End Function

    ''' <summary>
    ''' An exception while closing is shown in a message box instead of propagating.
    ''' </summary>
    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
        Try


            Me.Close()
        Catch ex As Exception
            MessageBox.Show(ex.Message, "MatPropSettings", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)

        End Try
    End Sub
End Class
