Imports Autodesk.DataManagement.Client.Framework.Vault.Currency.Connections

Namespace LoginByCode

    ''' <summary>
    ''' Logs in to Vault without the login dialog, on first use, and keeps that connection. Server
    ''' and vault come from the environment (VAULT_SERVER, VAULT_NAME), the user is the Windows user.
    ''' </summary>
    Public Class clsLoginByCode
        Private Shared mConn As Connection

        Public Shared ReadOnly Property VaultConnection As Connection
            Get
                If mConn Is Nothing Then
                    mConn = Connection.LogIn(System.Environment.GetEnvironmentVariable("VAULT_SERVER"), System.Environment.GetEnvironmentVariable("VAULT_NAME"),
                                             System.Environment.UserName, "")
                End If
                Return mConn
            End Get
        End Property
    End Class
End Namespace
