' Example of the Vault file functions (FindFileInVault.SearchForDrawing): logs in to the Vault
' replacement by code, hands that connection to the Vault add-in's sign-in state (as its login
' would), sets the vault's working folder and runs one job:
'   FindFileInVaultExample.exe <vault folder> <working folder> <job> [<file, folder or name>]
' Jobs: workingfolder, find <name>, download, checkout, checkin (asks for a comment),
' checkin-default, upload, undo, state <file>; getlatest, getlatest-sub <folder>; numbers.
Imports System.IO
Imports Connectivity.InventorAddin.EdmAddin
Imports FindFileInVault
Imports FindFileInVault.LoginByCode

Module Example
    Sub Main(ByVal args As String())
        Dim vault As String = Path.GetFullPath(args(0)).TrimEnd("/"c)
        Directory.CreateDirectory(vault)
        System.Environment.SetEnvironmentVariable("VAULT_SERVER", Path.GetDirectoryName(vault))
        System.Environment.SetEnvironmentVariable("VAULT_NAME", Path.GetFileName(vault))
        Dim conn = clsLoginByCode.VaultConnection
        EdmSecurity.Instance.SignIn(conn)
        conn.WebServiceManager.DocumentService.SetRequiredWorkingFolderLocation(Path.GetFullPath(args(1)))
        Dim target As String = If(args.Length > 3, Path.GetFullPath(args(3)), Nothing)

        Select Case args(2)
            Case "workingfolder" : Console.WriteLine(SearchForDrawing.GetVaultWorkingFolder(False))
            Case "find" : Console.WriteLine(If(SearchForDrawing.getFileIteration(args(3), conn) Is Nothing, "not found", "found"))
            Case "download" : Console.WriteLine(SearchForDrawing.CheckIfFileExistInVault(target, 0, True, False, True))
            Case "checkout" : Console.WriteLine(SearchForDrawing.CheckIfFileExistInVault(target, 1, True, False, True))
            Case "checkin" : Console.WriteLine(SearchForDrawing.CheckIfFileExistInVault(target, 2, False, False, True))
            Case "checkin-default" : Console.WriteLine(SearchForDrawing.CheckIfFileExistInVault(target, 2, True, False, True))
            Case "upload" : Console.WriteLine(SearchForDrawing.CheckIfFileExistInVault(target, 4, True, False, True))
            Case "undo" : Console.WriteLine(SearchForDrawing.CheckIfFileExistInVault(target, 5, True, False, True))
            Case "state"
                For oAction As Integer = 0 To 2
                    Console.WriteLine(SearchForDrawing.CheckFileLifeCycleState(target, oAction, False, True))
                Next
            Case "getlatest" : SearchForDrawing.CheckIfFolderExistInVault(target, 0, False)
            Case "getlatest-sub" : SearchForDrawing.CheckIfFolderExistInVault(target, 1, False)
            Case "numbers"
                Console.WriteLine(String.Join(", ", SearchForDrawing.NumberingSchemes()))
                Console.WriteLine(SearchForDrawing.NumberGenerator())
        End Select
    End Sub
End Module
