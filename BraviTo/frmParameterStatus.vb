''' <summary>
''' Dialog that lists the files passed in ParamErrorString under a count label, whose verb is
''' "checked in:" for Description "Add Drawings to Vault" and "updated:" otherwise. Description is
''' the title and ButtonText labels the button, which is disabled for an empty list; chkKeepOpen
''' appears only for "Create Drawings".
''' </summary>
Public Class frmParameterStatus
    Public Sub New(ParamErrorString() As String, Description As String, ButtonText As String)

        ' This call is required by the designer.
        InitializeComponent()


        ' Add any initialization after the InitializeComponent() call.
        Me.Text = Description
        Dim DoAction As String = "updated:"
        btnUpdateParameters.Text = "Update"
        If ParamErrorString.Length = 0 Then
            btnUpdateParameters.Enabled = False
        End If

        If Description = "Add Drawings to Vault" Then
            DoAction = "checked in:"

        End If
        If Description = "Create Drawings" Then
            chkKeepOpen.Visible = True
        End If
        btnUpdateParameters.Text = ButtonText
        lblCountFiles.Text = ParamErrorString.Length & " file(s) need to be " & DoAction
        For f As Integer = 0 To ParamErrorString.Length - 1
            Me.ListBox1.Items.Add(ParamErrorString(f))
        Next
    End Sub
End Class
