' Stand-in for the Vault client's command list (its add-in framework for Inventor): the name,
' tooltip and icon of each Vault command. Plain texts and the system's application icon.

Namespace Autodesk.DataManagement.Addin.Vault.Entry
    Public Enum Id
        HelpCmd
        LaunchVaultExplorerCmd
        LoginCmd
        LogoutCmd
        FileOpenCmd
        FilePlaceCmd
        PropertyWriteBackCmd
        ChangeCategoryCmd
        ChangeStateCmd
        GetCheckoutCmd
        ReviseCmd
        GetLatestCmd
        CheckInCmd
        CheckoutCmd
        UndoCheckoutCmd
        GetFileDetailsCmd
        OptionCmd
        RefreshSystemProperty
        DataMapping
        DataCard
        RevisionBlockCommand
        ChangeLocationCommand
        GotoWorkspaceCmd
        AddProject
    End Enum
End Namespace

Namespace Autodesk.DataManagement.Addin.Vault.Command
    Public Class Impl
        Public Property Name As String
        Public Property AlternativeName As String
        Public Property Tooltip As String
        Public Property TooltipEx As String = ""
        Public Property SmallIcon As Icon = SystemIcons.Application
        Public Property BigIcon As Icon = SystemIcons.Application
        Public Property TooltipIcon As Icon
    End Class
End Namespace

Namespace Autodesk.DataManagement.Addin.Vault
    Public Class CmdManager
        Private Shared ReadOnly Names As New Dictionary(Of Entry.Id, String) From {
            {Entry.Id.HelpCmd, "Vault Help"}, {Entry.Id.LaunchVaultExplorerCmd, "Go to Vault"}, {Entry.Id.LoginCmd, "Log In"},
            {Entry.Id.LogoutCmd, "Log Out"}, {Entry.Id.FileOpenCmd, "Open from Vault"}, {Entry.Id.FilePlaceCmd, "Place from Vault"},
            {Entry.Id.PropertyWriteBackCmd, "Update Properties"}, {Entry.Id.ChangeCategoryCmd, "Change Category"},
            {Entry.Id.ChangeStateCmd, "Change State"}, {Entry.Id.GetCheckoutCmd, "Get Revision"}, {Entry.Id.ReviseCmd, "Revise"},
            {Entry.Id.GetLatestCmd, "Get Latest"}, {Entry.Id.CheckInCmd, "Check In"}, {Entry.Id.CheckoutCmd, "Check Out"},
            {Entry.Id.UndoCheckoutCmd, "Undo Check Out"}, {Entry.Id.GetFileDetailsCmd, "Show Details"}, {Entry.Id.OptionCmd, "Options"},
            {Entry.Id.RefreshSystemProperty, "Refresh"}, {Entry.Id.DataMapping, "Data Mapping"}, {Entry.Id.DataCard, "Data Card"},
            {Entry.Id.RevisionBlockCommand, "Revision Block"}, {Entry.Id.ChangeLocationCommand, "Change Location"},
            {Entry.Id.GotoWorkspaceCmd, "Go to Workspace"}, {Entry.Id.AddProject, "Add Project"}}

        ''' <summary>
        ''' Name, alternative name and tooltip all get the same short English text from Names, and
        ''' both icons are the system application icon, unlike the Vault add-in, where each command
        ''' has its own icons.
        ''' </summary>
        Public Shared Function GetCommand(ByVal id As Entry.Id) As Command.Impl
            Return New Command.Impl With {.Name = Names(id), .AlternativeName = Names(id), .Tooltip = Names(id)}
        End Function
    End Class
End Namespace
