' Maps local paths under the Vault working folder to Vault paths and acts on the matching files
' and folders: download, check out, check in, upload, undo checkout, status queries, folder sync
' and file numbering. Each entry point first gets a connection. VaultConnection either preloads
' Vault DLLs from a per-user folder or registers an assembly-resolve handler, then takes the
' connection held by EdmSecurity.Instance; with CodeLogin the connection comes from clsLoginByCode
' instead. Paths are translated by replacing the working-folder prefix with the Vault root "$" and
' turning backslashes into slashes. Results pass back through the shared oResult, and folder sync
' writes progress to a log in the temp folder.
Imports Autodesk.Connectivity.WebServices
Imports Autodesk.DataManagement.Client.Framework.Vault.Currency.Connections
Imports Autodesk.DataManagement.Client.Framework.Vault.Settings
Imports Autodesk.DataManagement.Client.Framework.Vault.Results
Imports Autodesk.DataManagement.Client.Framework.Vault.Currency.Entities
Imports Autodesk.DataManagement.Client.Framework
Imports System.IO
Imports System.Reflection
Imports Autodesk.DataManagement.Client.Framework.Vault
Imports Autodesk.DataManagement.Client.Framework.Vault.Currency
Imports Autodesk.DataManagement.Client.Framework.Vault.Currency.Properties
Imports Connectivity.InventorAddin.EdmAddin
Imports FindFileInVault.LoginByCode

Public Module SearchForDrawing

    ''' <summary>
    ''' Module-level; each call starts it empty. Download (0) and checkout (1) assign it, and an
    ''' upload (4) through its download of the added file; the other actions return Nothing.
    ''' </summary>
    Private oResult As String
    ''' <summary>
    ''' CreateLogFile creates this file on first use and appends after that; only the subfolder sync
    ''' writes to it.
    ''' </summary>
    Private LogFile As String = Path.Combine(Path.GetTempPath, "FindFileInVault.log")
    Private WelkeHandler As Boolean
    ''' <summary>
    ''' The current user's roaming application-data folder, the base of the DLL folder used by
    ''' MyResolveEventHandler and LoadAssemblies.
    ''' </summary>
    Private userEldevoFolder As String = System.Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData)

    ''' <summary>
    ''' Passes False for dialog suppression, so a missing connection shows the message box; the
    ''' late-bound call on a Nothing connection then raises an exception to the caller.
    ''' </summary>
    Public Function GetVaultWorkingFolder(WelkeHandler As Boolean) As String
        Dim mConn As Object = VaultConnection(False, WelkeHandler)

        ' get login folder
        Return mConn.WebServiceManager.DocumentService.GetRequiredWorkingFolderLocation


    End Function

    ''' <summary>
    ''' oAction selects the operation: 0 download, 1 check out, 2 check in, 3 nothing, 4 upload, 5
    ''' undo checkout. oDialogSupress hides both the no-connection message and the check-in comment
    ''' form. CodeLogin switches to the clsLoginByCode connection.
    ''' </summary>
    Public Function CheckIfFileExistInVault(VaultFileName As String, oAction As Integer, oDialogSupress As Boolean, WelkeHandler As Boolean, Optional ByVal CodeLogin As Boolean = False) As String
        oResult = Nothing
        Dim mConn As Object
        If CodeLogin Then
            mConn = clsLoginByCode.VaultConnection
        Else
            mConn = VaultConnection(oDialogSupress, WelkeHandler)
        End If
        ' Only the dialog path can return Nothing here; the caller sees the same Nothing as for a
        ' failed lookup.
        If mConn Is Nothing Then Return Nothing
        Dim VaultWorkingFolder As String = mConn.WebServiceManager.DocumentService.GetRequiredWorkingFolderLocation
        Dim myVaultFile As FileIteration
        Dim extension As String = Path.GetExtension(VaultFileName)

        Try
            Dim tempVaultFileName As String = VaultFileName
            ' Example: with working folder "C:\Work\" and file "C:\Work\Proj\A.idw" this gives
            ' "$/Proj\A.idw", and the next line turns it into "$/Proj/A.idw".
            tempVaultFileName = tempVaultFileName.Replace(VaultWorkingFolder, "$/")
            tempVaultFileName = tempVaultFileName.Replace("\", "/")
            tempVaultFileName = tempVaultFileName.Substring(0, tempVaultFileName.Length - extension.Length)
            tempVaultFileName = tempVaultFileName & extension

            Dim aFileArr() As String = New String() {tempVaultFileName}
            ' The call takes an array of paths and returns one File per path, so element 0 belongs
            ' to the single path sent.
            Dim aFile As Autodesk.Connectivity.WebServices.File = mConn.WebServiceManager.DocumentService.FindLatestFilesByPaths(aFileArr)(0)
            ' The Framework FileManager calls used below take a FileIteration rather than the raw
            ' web-service File.
            myVaultFile = New Autodesk.DataManagement.Client.Framework.Vault.Currency.Entities.FileIteration(mConn, aFile)

            If myVaultFile Is Nothing Then
                Return Nothing
            End If

            ' Case 3 has no body, so it, like any value outside 0 to 5, returns Nothing.
            Select Case oAction
                Case 0
                    ' download file
                    oResult = downloadFile(mConn, myVaultFile, Nothing)
                Case 1
                    'check out file
                    oResult = checkoutFile(mConn, myVaultFile)
                Case 2
                    'check in file
                    checkinFile(mConn, myVaultFile, VaultFileName, oDialogSupress)
                Case 3
                Case 4
                    'upload file
                    uploadFile(mConn, VaultFileName, WelkeHandler)
                Case 5
                    'UNDO CheckOut
                    undoCheckOut(mConn, myVaultFile)
            End Select
        Catch ex As Exception
            ' Any failure, including a path not found, returns Nothing. The working-folder call
            ' above runs outside this Try.
            Return Nothing
        End Try

        Return oResult
    End Function

    ''' <summary>
    ''' oAction 0 reports "IsCheckedOut" or "IsNotCheckedOut", 1 the lifecycle state name, 2 the
    ''' revision label; any other value returns Nothing. Unlike CheckIfFileExistInVault, the
    ''' no-connection message is never suppressed here.
    ''' </summary>
    Public Function CheckFileLifeCycleState(VaultFileName As String, oAction As Integer, WelkeHandler As Boolean, Optional ByVal CodeLogin As Boolean = False) As String
        oResult = Nothing
        Dim mConn As Object
        If CodeLogin Then
            mConn = clsLoginByCode.VaultConnection
        Else
            mConn = VaultConnection(False, WelkeHandler)
        End If
        If mConn Is Nothing Then Return Nothing
        Dim VaultWorkingFolder As String = mConn.WebServiceManager.DocumentService.GetRequiredWorkingFolderLocation
        Dim myVaultFile As FileIteration
        Try

            ' Same path mapping as CheckIfFileExistInVault: "C:\Work\Proj\A.idw" under "C:\Work\"
            ' becomes "$/Proj/A.idw".
            Dim tempVaultFileName As String = VaultFileName
            tempVaultFileName = tempVaultFileName.Replace(VaultWorkingFolder, "$/")
            tempVaultFileName = tempVaultFileName.Replace("\", "/")

            Dim aFileArr() As String = New String() {tempVaultFileName}
            Dim aFile As Autodesk.Connectivity.WebServices.File = mConn.WebServiceManager.DocumentService.FindLatestFilesByPaths(aFileArr)(0)
            myVaultFile = New Autodesk.DataManagement.Client.Framework.Vault.Currency.Entities.FileIteration(mConn, aFile)

            If myVaultFile Is Nothing Then
                Return Nothing
            End If

            ' A string compared with = Nothing in Visual Basic is also true for an empty string,
            ' so a File with an empty name counts as not in the vault too.
            If aFile.Name = Nothing Then
                Return "IsNotInVault"
            End If

            Select Case oAction
                Case 0
                    'CheckOut?
                    If aFile.CheckedOut = True Then
                        oResult = "IsCheckedOut"
                    Else
                        oResult = "IsNotCheckedOut"
                    End If
                Case 1
                    'LifeCycleState?
                    oResult = aFile.FileLfCyc.LfCycStateName
                Case 2
                    'Revision?
                    oResult = aFile.FileRev.Label
            End Select

        Catch ex As Exception
            'file not found
            Return Nothing
        End Try

        Return oResult
    End Function

    ''' <summary>
    ''' Searches the whole vault on the "File Name" property, pages through every hit, then keeps
    ''' only results whose name equals nameOfFile exactly. With several exact matches the last one
    ''' wins; with none it returns Nothing.
    ''' </summary>
    Public Function getFileIteration(nameOfFile As String, connection As Connection) As FileIteration
        Dim searchConditions(0) As SrchCond
        Dim searchOperator As Long = 1
        Dim propDefs As PropDef() = _
            connection.WebServiceManager.PropertyService.
            GetPropertyDefinitionsByEntityClassId("FILE")
        Dim propDef As PropDef = Nothing
        ' Definitions are matched by display name; the last match is kept. If none matches,
        ' propDef stays Nothing and reading its Id on the next step throws.
        For Each prop As PropDef In propDefs
            If prop.DispName = "File Name" Then
                propDef = prop
            End If
        Next
        Dim searchCondition As New SrchCond()
        searchCondition.PropDefId = propDef.Id
        searchCondition.PropTyp = PropertySearchType.SingleProperty
        searchCondition.SrchOper = searchOperator
        searchCondition.SrchTxt = nameOfFile
        searchConditions(0) = searchCondition

        Dim files As New List(Of Autodesk.Connectivity.WebServices.File)()
        Dim bookmark As String = String.Empty
        Dim status As SrchStatus = Nothing
        ' status starts as Nothing to force the first call; the search updates bookmark and status
        ' by reference. Example: with TotalHits 250 and pages of 100, the loop runs three times
        ' and ends when 250 files are collected.
        While status Is Nothing OrElse files.Count < status.TotalHits
            ''' The bookmark structure allows you to page results 
            ''' into the client in small groups by telling the server
            ''' where you are in fetching the results.
            Dim fileResults As Autodesk.Connectivity.WebServices.File() = _
                connection.WebServiceManager.DocumentService.
                FindFilesBySearchConditions(searchConditions, Nothing,
                Nothing, True, True, bookmark, status)
            ' A page with no results adds nothing but still counts as one pass of the loop.
            If fileResults IsNot Nothing Then
                files.AddRange(fileResults)
            End If
        End While

        ''' Translate the Web Service Entity to an Entity Iteration object.
        Dim fl_ As FileIteration = Nothing
        ' The loop does not stop at the first match, which is why the last exact match is the one
        ' returned.
        For i As Integer = 0 To files.Count - 1 Step 1
            If files(i).Name = nameOfFile Then
                fl_ = New FileIteration(connection, files(i))
            End If
        Next

        Return fl_
    End Function

    ''' <summary>
    ''' Looks up the Vault folder for a local folder, falling back to its parent, and refreshes
    ''' local copies of its files; oAction 1 also processes the child folders found below it.
    ''' </summary>
    Public Function CheckIfFolderExistInVault(nameOfFolder As String, oAction As Integer, WelkeHandler As Boolean) As Object
        Dim mConn As Object = VaultConnection(False, WelkeHandler)
        Dim VaultWorkingFolder As String = mConn.WebServiceManager.DocumentService.GetRequiredWorkingFolderLocation

        Dim tempVaultFolderName As String = nameOfFolder
        ' Trailing separators are trimmed so the replacement keeps one slash: "C:\Work\" becomes
        ' "C:\Work", and "C:\Work\Proj" becomes "$\Proj", then "$/Proj".
        tempVaultFolderName = tempVaultFolderName.Replace(VaultWorkingFolder.TrimEnd("\"c, "/"c), "$")
        tempVaultFolderName = tempVaultFolderName.Replace("\", "/")
        Dim vaultFolder As Autodesk.Connectivity.WebServices.Folder = Nothing
        ' A lookup failure is swallowed so the parent fallback below can run.
        Try
            vaultFolder = mConn.WebServiceManager.DocumentService.GetFolderByPath(tempVaultFolderName)
        Catch ex As Exception
        End Try
        If vaultFolder Is Nothing Then
            ' Example: "$/Proj/Sub" falls back to "$/Proj". A path with no "/" gives LastIndexOf
            ' -1, and Substring then throws.
            Dim newName = tempVaultFolderName.Substring(0, tempVaultFolderName.LastIndexOf("/"))
            vaultFolder = mConn.WebServiceManager.DocumentService.GetFolderByPath(newName)
        End If

        ' print all files
        PrintFilesInFolder(vaultFolder.Id, mConn, nameOfFolder)

        ' Only action 1 goes below the folder; any other value handles the folder's own files
        ' only.
        If oAction = 1 Then
            PrintFilesInSubFolder(vaultFolder.Id, mConn, nameOfFolder)

        End If
    End Function

    ''' <summary>
    ''' For each latest file in the Vault folder, reads its "File!VaultStatus" value. If
    ''' VersionState equals 2 and LocalEditsState equals 2, the local copy is deleted and downloaded
    ''' again; if VersionState is not 2, the file is downloaded; otherwise it is left alone.
    ''' </summary>
    Private Sub PrintFilesInFolder(ByVal FolderID As Long, connection As Autodesk.DataManagement.Client.Framework.Vault.Currency.Connections.Connection, nameOfFolder As String)

        ' Print all files in folder
        Dim files As Autodesk.Connectivity.WebServices.File() = connection.WebServiceManager.DocumentService.GetLatestFilesByFolderId(FolderID, False)
        If files IsNot Nothing AndAlso files.Any() Then
            For Each aFile As Autodesk.Connectivity.WebServices.File In files
                Dim vaultFile As FileIteration = New FileIteration(connection, aFile)
                Dim propDefs2 As PropertyDefinitionDictionary = connection.PropertyManager.GetPropertyDefinitions("FILE", Nothing, PropertyDefinitionFilter.IncludeAll)
                Dim propDef2 As PropertyDefinition = propDefs2("File!VaultStatus")
                ' TryCast yields Nothing when the value is not an EntityStatusImageInfo, and
                ' reading Status on the next step would then throw out of the loop.
                Dim val2 As EntityStatusImageInfo = TryCast(connection.PropertyManager.GetPropertyValue(vaultFile, propDef2, Nothing), EntityStatusImageInfo)

                If val2.Status.VersionState = CType(2, EntityStatus.VersionStateEnum) Then
                    ' checkedin 
                    If val2.Status.LocalEditsState = CType(2, EntityStatus.LocalEditsStateEnum) Then
                        ' check local file
                        Dim fileLocalPath As String = nameOfFolder & "\" & aFile.Name
                        ' Clearing the attributes first removes a read-only flag that would block
                        ' Delete; a missing file or a failed delete is ignored and the download
                        ' still runs.
                        Try
                            System.IO.File.SetAttributes(fileLocalPath, IO.FileAttributes.Normal)
                            System.IO.File.Delete(fileLocalPath)
                        Catch ex As Exception
                        End Try
                        ' copy file
                        downloadFile(connection, vaultFile, Nothing)


                    End If
                Else
                    ' not checked in 
                    downloadFile(connection, vaultFile, Nothing)
                End If

            Next

        End If

    End Sub

    ''' <summary>
    ''' Fetches the Framework folder for the id, lists its child folders and runs PrintFilesInFolder
    ''' on each one, logging the count and each outcome. Each MsgBox call blocks until the user
    ''' dismisses it.
    ''' </summary>
    Private Sub PrintFilesInSubFolder(ByVal FolderID As Long, connection As Autodesk.DataManagement.Client.Framework.Vault.Currency.Connections.Connection, nameOfFolder As String)
        MsgBox("A")

        Dim vaultFolderDic = connection.FolderManager.GetFoldersByIds(New Long() {FolderID})
        Dim vaultFolder = vaultFolderDic.First.Value
        MsgBox("B")

        Dim ChildFolders = connection.FolderManager.GetChildFolders(vaultFolder, True, False)
        MsgBox(ChildFolders.Count)

        ' The first log entry of a run is the number of child folders.
        CreateLogFile(ChildFolders.Count, LogFile)

        If ChildFolders IsNot Nothing AndAlso ChildFolders.Any() Then
            Dim i As Integer
            For Each Folder As Autodesk.DataManagement.Client.Framework.Vault.Currency.Entities.Folder In ChildFolders
                Try
                    ' The local path is nameOfFolder plus the part of the child's Vault name after
                    ' the parent's. Example: parent "$/Proj", child "$/Proj/Sub/Deep" and
                    ' nameOfFolder "C:\Work\Proj" give "C:\Work\Proj/Sub/Deep".
                    PrintFilesInFolder(Folder.Id, connection, nameOfFolder & Folder.FullName.Substring(vaultFolder.FullName.Length))

                    ' i starts at 0 and goes up after every folder, failed ones included, so the
                    ' numbers in the log follow the list position.
                    CreateLogFile(i & ")" & " SUCCES  " & Folder.FullName, LogFile)
                Catch ex As Exception
                    ' A failing folder is logged and skipped so the remaining folders are still
                    ' processed.
                    CreateLogFile("         MISLUKT  " & Folder.FullName, LogFile)
                End Try
                i += 1

            Next
        End If

    End Sub


    ''' <summary>
    ''' Takes the directory of the given path, maps it to a Vault folder (or its parent) and shows
    ''' that folder's full name with its id as the caption. allFileIterations is never assigned, so
    ''' the function returns Nothing.
    ''' </summary>
    Function GetAllFilesInFolder(nameOfFolder As String, connection As Connection) As FileIteration
        MsgBox(nameOfFolder, , "nameOfFolder")
        Dim allFileIterations As FileIteration
        Dim foldersInside As New List(Of Autodesk.Connectivity.WebServices.File)()
        Dim VaultWorkingFolder As String = connection.WebServiceManager.DocumentService.GetRequiredWorkingFolderLocation

        Dim tempVaultFolderName As String = nameOfFolder
        ' Example: "C:\Work\Proj\A.idw" becomes "C:\Work\Proj", which maps to "$/Proj" when the
        ' working folder is "C:\Work\".
        tempVaultFolderName = System.IO.Path.GetDirectoryName(tempVaultFolderName)

        tempVaultFolderName = tempVaultFolderName.Replace(VaultWorkingFolder, "$/")
        tempVaultFolderName = tempVaultFolderName.Replace("\", "/")
        Dim vaultFolder As Autodesk.Connectivity.WebServices.Folder = Nothing
        Try
            vaultFolder = connection.WebServiceManager.DocumentService.GetFolderByPath(tempVaultFolderName)
        Catch ex As Exception
        End Try
        If vaultFolder Is Nothing Then
            Dim newName = tempVaultFolderName.Substring(0, tempVaultFolderName.LastIndexOf("/"))
            vaultFolder = connection.WebServiceManager.DocumentService.GetFolderByPath(newName)
        End If


        Dim FullNames As List(Of String)
        MsgBox(vaultFolder.FullName, , vaultFolder.Id)

        Return allFileIterations
    End Function

    ''' <summary>
    ''' No As clause, so the return type is Object. Returns the local path of the first acquired
    ''' file; with no results ElementAtOrDefault gives Nothing and reading LocalPath throws.
    ''' </summary>
    Function downloadFile(connection As Connection, file As FileIteration, folderPath As String)
        Dim downloadSettings As AcquireFilesSettings = New AcquireFilesSettings(connection, True)
        downloadSettings.AddEntityToAcquire(file)
        Dim acquireResult As AcquireFilesResults = connection.FileManager.AcquireFiles(downloadSettings)
        Return acquireResult.FileResults.ElementAtOrDefault(0).LocalPath.ToString
    End Function
    ''' <summary>
    ''' The Checkout option also brings the file down locally, so this returns the local path just
    ''' like downloadFile.
    ''' </summary>
    Function checkoutFile(connection As Connection, file As FileIteration)
        Dim checkOutSettings As AcquireFilesSettings = New AcquireFilesSettings(connection, True)
        checkOutSettings.DefaultAcquisitionOption =
         AcquireFilesSettings.AcquisitionOption.Checkout
        checkOutSettings.AddEntityToAcquire(file)
        Dim acquireResult As AcquireFilesResults = connection.FileManager.AcquireFiles(checkOutSettings)
        Return acquireResult.FileResults.ElementAtOrDefault(0).LocalPath.ToString
    End Function
    ''' <summary>
    ''' Does nothing unless the file is checked out. With dialogs suppressed, the fixed comment
    ''' "Increment Numbers" is used; otherwise the form supplies the comment.
    ''' </summary>
    Sub checkinFile(connection As Connection, file As FileIteration, oFileName As String, DialogSupress As Boolean)
        If file.IsCheckedOut = True Then
            Dim oComments As String
            If DialogSupress = True Then
                oComments = "Increment Numbers"
            Else
                Dim frmCheckin As New frmCheckin(oFileName)
                frmCheckin.TopMost = True
                If frmCheckin.ShowDialog = Windows.Forms.DialogResult.OK Then
                    oComments = frmCheckin.txtComments.Text
                Else
                    ' Cancelling the form returns without checking in, so the file stays checked
                    ' out.
                    Exit Sub
                End If
            End If
            connection.FileManager.CheckinFile(file, oComments, False, New FileAssocParam() {}, Nothing, False, Nothing,
                                               Autodesk.Connectivity.WebServices.FileClassification.None, False, Nothing)
        End If
    End Sub

    ''' <summary>
    ''' Files that are not checked out are left as they are.
    ''' </summary>
    Sub undoCheckOut(connection As Connection, file As FileIteration)
        If file.IsCheckedOut = True Then
            connection.FileManager.UndoCheckoutFile(file, Nothing)
        End If

    End Sub

    ''' <summary>
    ''' Maps the file's directory to a Vault folder and creates that folder if only its last level
    ''' is missing. It then adds the file with the comment "Initial release", deletes the local file
    ''' and reacquires it through CheckIfFileExistInVault action 0. That last call does not pass
    ''' CodeLogin, so it always goes through VaultConnection.
    ''' </summary>
    Sub uploadFile(connection As Connection, filePath As String, WelkeHandler As Boolean)
        ' Path to add file
        Dim VaultWorkingFolder As String = connection.WebServiceManager.DocumentService.GetRequiredWorkingFolderLocation
        Dim tempVaultFolderName As String = filePath
        tempVaultFolderName = System.IO.Path.GetDirectoryName(tempVaultFolderName)
        ' Example: "C:\Work\Proj\New\A.idw" with working folder "C:\Work\" gives
        ' "C:\Work\Proj\New", then "$\Proj\New", then "$/Proj/New".
        tempVaultFolderName = tempVaultFolderName.Replace(VaultWorkingFolder.TrimEnd("\"c, "/"c), "$")
        tempVaultFolderName = tempVaultFolderName.Replace("\", "/")
        Dim vaultFolder As Autodesk.Connectivity.WebServices.Folder = Nothing
        Try
            vaultFolder = connection.WebServiceManager.DocumentService.GetFolderByPath(tempVaultFolderName)
        Catch ex As Exception
        End Try
        ' Only one missing level is created: "New" under "$/Proj". If the parent is missing too,
        ' GetFolderByPath throws out of this Sub and the caller's Try returns Nothing.
        If vaultFolder Is Nothing Then
            Dim newName = tempVaultFolderName.Substring(0, tempVaultFolderName.LastIndexOf("/"))
            vaultFolder = connection.WebServiceManager.DocumentService.GetFolderByPath(newName)
            ' The new folder gets the missing folder's last path segment as its name.
            connection.WebServiceManager.DocumentService.AddFolder(tempVaultFolderName.Substring(tempVaultFolderName.LastIndexOf("/") + 1), vaultFolder.Id, True)
            vaultFolder = connection.WebServiceManager.DocumentService.GetFolderByPath(tempVaultFolderName)
        End If
        Dim addFolder As New Autodesk.DataManagement.Client.Framework.Vault.Currency.Entities.Folder(connection, vaultFolder)

        ' Upload file

        Dim file As FileIteration = Nothing
        ' The stream is opened read-only and closed by Using before the delete below, which could
        ' not remove the file while it was still open.
        Using stream As System.IO.Stream = New System.IO.FileStream(filePath, System.IO.FileMode.Open,
    System.IO.FileAccess.Read)
            file = connection.FileManager.AddFile(
                addFolder,
                System.IO.Path.GetFileName(filePath),
                "Initial release",
                System.DateTime.Now,
                Nothing,
                Nothing,
                Autodesk.Connectivity.WebServices.FileClassification.None,
                False,
                stream)
        End Using

        ' After the delete, the only copy of the file is the one just added to Vault.
        System.IO.File.Delete(filePath)

        CheckIfFileExistInVault(filePath, 0, False, WelkeHandler)

    End Sub
    ''' <summary>
    ''' Assembly loading has to come before the first use of EdmSecurity, whose library is among the
    ''' DLLs LoadAssemblies loads. Each call with WelkeHandler False adds the resolve handler again.
    ''' </summary>
    Public Function VaultConnection(ByVal oDialogSupress As Boolean, WelkeHandler As Boolean) As Connection

        If WelkeHandler = True Then
            LoadAssemblies()
        Else
            AddHandler AppDomain.CurrentDomain.AssemblyResolve, AddressOf MyResolveEventHandler
        End If

        ' No login happens here; the connection is whatever EdmSecurity.Instance currently holds,
        ' possibly Nothing.
        Dim mConn As Object = EdmSecurity.Instance.VaultConnection

        ' With dialogs suppressed, the message is skipped and Nothing still comes back from the
        ' final Return.
        If mConn Is Nothing And oDialogSupress = False Then
            System.Windows.Forms.MessageBox.Show("No Vault connection." & vbCrLf &
                                                 "Login to Vault to save your settings.", "Publish Tool",
                                                 MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Return Nothing
        End If

        Return mConn
    End Function

    ''' <summary>
    ''' Runs when the runtime cannot find an assembly. It loads a DLL of the requested simple name
    ''' from the Vault subfolder of the per-user folder, but only for assemblies this one
    ''' references.
    ''' </summary>
    Public Function MyResolveEventHandler(sender As Object, args As ResolveEventArgs) As Assembly

        Dim oPfad As String = IO.Path.Combine(userEldevoFolder, "Eldevo\Buttonizer")

        ' Example: "Autodesk.Connectivity.WebServices, Version=..., Culture=neutral" gives
        ' "Autodesk.Connectivity.WebServices".
        Dim reqName As String = args.Name.Split(","c)(0)
        Dim executingAssembly As Assembly = Assembly.GetExecutingAssembly
        For Each referencedAssembly In executingAssembly.GetReferencedAssemblies
            ' Compares simple names only, the text before the first comma, so any version of a
            ' referenced assembly matches. The first match returns even when the DLL is absent,
            ' and the result is then Nothing.
            If referencedAssembly.FullName.Substring(0, referencedAssembly.FullName.IndexOf(",")) = reqName Then
                Dim struserfolder = oPfad & "\Vault\"

                Dim oDLL As String = struserfolder & reqName & ".dll"

                Dim myAssembly As Assembly = Nothing

                If IO.File.Exists(oDLL) Then myAssembly = Assembly.LoadFrom(oDLL)

                Return myAssembly  'Load dll
            End If
        Next referencedAssembly

        ' Returning Nothing lets the runtime carry on with its normal failure for assemblies that
        ' are not referenced.
        Return Nothing
    End Function

    ''' <summary>
    ''' Loads a fixed list of Vault and add-in DLLs from the per-user Vault folder with
    ''' Assembly.LoadFrom. Missing files are skipped, and each load has its own Try, so one failing
    ''' DLL does not stop the rest.
    ''' </summary>
    Public Sub LoadAssemblies()
        Dim myAssembly As Assembly
        Dim strPath As String = Nothing
        Dim oPfad As String = IO.Path.Combine(userEldevoFolder, "Eldevo\Buttonizer")
        strPath = oPfad & "\Vault\AdskLicensingSDK_5.dll"
        If IO.File.Exists(strPath) Then
            Try
                myAssembly = Assembly.LoadFrom(strPath)
            Catch ex As Exception
            End Try
        End If

        strPath = oPfad & "\Vault\AdSSOServices.dll"
        If IO.File.Exists(strPath) Then
            Try
                myAssembly = Assembly.LoadFrom(strPath)
            Catch ex As Exception
            End Try
        End If


        strPath = oPfad & "\Vault\Autodesk.Connectivity.Extensibility.Framework.dll"
        If IO.File.Exists(strPath) Then
            Try
                myAssembly = Assembly.LoadFrom(strPath)
            Catch ex As Exception
            End Try
        End If

        strPath = oPfad & "\Vault\Autodesk.Connectivity.LicenseWrapper.dll"
        If IO.File.Exists(strPath) Then
            Try
                myAssembly = Assembly.LoadFrom(strPath)
            Catch ex As Exception
            End Try
        End If

        strPath = oPfad & "\Vault\Autodesk.Connectivity.WebServices.dll"
        If IO.File.Exists(strPath) Then
            Try
                myAssembly = Assembly.LoadFrom(strPath)
            Catch ex As Exception
            End Try
        End If

        strPath = oPfad & "\Vault\Autodesk.Connectivity.WebServices.WCF.dll"
        If IO.File.Exists(strPath) Then
            Try
                myAssembly = Assembly.LoadFrom(strPath)
            Catch ex As Exception
            End Try
        End If

        strPath = oPfad & "\Vault\Autodesk.DataManagement.Client.Framework.dll"
        If IO.File.Exists(strPath) Then
            Try
                myAssembly = Assembly.LoadFrom(strPath)
            Catch ex As Exception
            End Try
        End If

        strPath = oPfad & "\Vault\Autodesk.DataManagement.Client.Framework.Forms.dll"
        If IO.File.Exists(strPath) Then
            Try
                myAssembly = Assembly.LoadFrom(strPath)
            Catch ex As Exception
            End Try
        End If

        strPath = oPfad & "\Vault\Autodesk.DataManagement.Client.Framework.Vault.dll"
        If IO.File.Exists(strPath) Then
            Try
                myAssembly = Assembly.LoadFrom(strPath)
            Catch ex As Exception
            End Try
        End If

        strPath = oPfad & "\Vault\Autodesk.DataManagement.Client.Framework.Vault.Forms.dll"
        If IO.File.Exists(strPath) Then
            Try
                myAssembly = Assembly.LoadFrom(strPath)
            Catch ex As Exception
            End Try
        End If

        strPath = oPfad & "\Vault\Connectivity.InventorAddin.EdmAddin.dll"
        If IO.File.Exists(strPath) Then
            Try
                myAssembly = Assembly.LoadFrom(strPath)
            Catch ex As Exception
            End Try
        End If

    End Sub

    ''' <summary>
    ''' The first write creates the file without a separator; later writes put CRLF before the text.
    ''' Example: entries "3" and "0) SUCCES $/A" give "3", a line break, then "0) SUCCES $/A", with
    ''' no trailing newline.
    ''' </summary>
    Public Sub CreateLogFile(strLogText As String, strLogFile As String)
        If IO.File.Exists(strLogFile) = True Then
            Dim objWriter As New System.IO.StreamWriter(strLogFile, True)
            objWriter.Write(vbCrLf & strLogText)
            objWriter.Close()
        Else
            Dim objWriter1 As New System.IO.StreamWriter(strLogFile, False)
            objWriter1.Write(strLogText)
            objWriter1.Close()
        End If
    End Sub

    ''' <summary>
    ''' Uses a suppressed-dialog connection, so without a connection the late-bound call raises an
    ''' exception instead of showing a message. An empty scheme array gives an empty list.
    ''' </summary>
    Public Function NumberingSchemes() As List(Of String)
        Dim numberingSchemas As NumSchm()
        Dim numberingSchemeLIST As New List(Of String)
        Dim mConn As Object = VaultConnection(True, False)

        numberingSchemas = mConn.WebServiceManager.NumberingService.GetNumberingSchemes("FILE", Nothing)
        If numberingSchemas.Length > 0 Then
            For Each NumSchm As NumSchm In numberingSchemas
                numberingSchemeLIST.Add(NumSchm.Name)
            Next
        End If
        Return numberingSchemeLIST
    End Function

    ''' <summary>
    ''' Generates a number from the first scheme marked IsDflt and returns it, or Nothing when there
    ''' are no schemes or none is marked default.
    ''' </summary>
    Public Function NumberGenerator() As String
        Dim NumberGeneratorstring As String = ""
        Dim Number As String = Nothing
        Dim mConn As Object

        mConn = VaultConnection(True, False)
        Dim numberingSchemas As NumSchm()
        numberingSchemas = mConn.WebServiceManager.NumberingService.GetNumberingSchemes("FILE", Nothing)

        If numberingSchemas.Length > 0 Then


            For Each NumSchm As NumSchm In numberingSchemas
                If NumSchm.IsDflt Then
                    ' Selects the first scheme with the default scheme's name. This is the same
                    ' scheme unless an earlier one shares the name.
                    Dim defaultFileNumberingScheme As NumSchm =
                (From sch As NumSchm In numberingSchemas
                Where sch.Name = NumSchm.Name
                Select sch).FirstOrDefault()
                    ' The current string is sent as the only field input; the result also becomes
                    ' the return value, and Exit For stops after the first default scheme.
                    NumberGeneratorstring =
                    mConn.WebServiceManager.DocumentService.GenerateFileNumber(defaultFileNumberingScheme.SchmID, {NumberGeneratorstring})
                    Number = NumberGeneratorstring
                    Exit For
                End If
            Next


        End If

        Return Number
    End Function

End Module
