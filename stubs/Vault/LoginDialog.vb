' Stand-in for the Vault sign-in dialog: a plain form with server, vault, user name and password
' that signs in to the Vault replacement (VaultServer.vb). The server field starts with the
' environment variable VAULT_SERVER (the folder that holds the vaults).

Namespace Autodesk.DataManagement.Client.Framework.Vault.Forms.Currency.Connections

    Public Class LoginDialog
        Inherits Form

        Public ReadOnly txtServer As New TextBox With {.Width = 260}
        Public ReadOnly txtVault As New TextBox With {.Width = 260}
        Public ReadOnly txtUser As New TextBox With {.Width = 260, .Text = System.Environment.UserName}
        Public ReadOnly txtPassword As New TextBox With {.Width = 260, .UseSystemPasswordChar = True}
        Public ReadOnly btnOK As New Button With {.Text = "OK"}
        Public ReadOnly btnCancel As New Button With {.Text = "Cancel", .DialogResult = DialogResult.Cancel}
        Public ReadOnly lblError As New Label With {.AutoSize = True, .ForeColor = Color.Red}

        Public Sub New()
            Text = "Log In"
            FormBorderStyle = FormBorderStyle.FixedDialog
            StartPosition = FormStartPosition.CenterScreen
            AutoSize = True
            txtServer.Text = System.Environment.GetEnvironmentVariable("VAULT_SERVER")
            Dim grid As New TableLayoutPanel With {.ColumnCount = 2, .AutoSize = True, .Dock = DockStyle.Fill}
            For Each row In {Tuple.Create("Server", txtServer), Tuple.Create("Vault", txtVault),
                             Tuple.Create("User Name", txtUser), Tuple.Create("Password", txtPassword)}
                grid.Controls.Add(New Label With {.Text = row.Item1, .AutoSize = True})
                grid.Controls.Add(row.Item2)
            Next
            grid.Controls.Add(lblError)
            grid.SetColumnSpan(lblError, 2)
            Dim buttons As New FlowLayoutPanel With {.AutoSize = True}
            buttons.Controls.AddRange({btnOK, btnCancel})
            grid.Controls.Add(buttons)
            Controls.Add(grid)
            AcceptButton = btnOK
            CancelButton = btnCancel
            AddHandler btnOK.Click, AddressOf OkClick
        End Sub

        ''' <summary>The session after OK; Nothing until a sign-in succeeded.</summary>
        Public Property Connection As Vault.Currency.Connections.Connection

        ''' <summary>A refused sign-in shows the server's message and the dialog stays open.</summary>
        Private Sub OkClick(ByVal sender As Object, ByVal e As EventArgs)
            Try
                Connection = Vault.Currency.Connections.Connection.LogIn(txtServer.Text, txtVault.Text, txtUser.Text, txtPassword.Text)
                DialogResult = DialogResult.OK
            Catch ex As Vault.Currency.Connections.VaultServiceErrorException
                lblError.Text = ex.Message
            End Try
        End Sub
    End Class
End Namespace
