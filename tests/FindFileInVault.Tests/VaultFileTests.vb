Imports System.IO
Imports Autodesk.DataManagement.Client.Framework.Vault.Currency.Connections
Imports Connectivity.InventorAddin.EdmAddin
Imports FindFileInVault
Imports FindFileInVault.LoginByCode
Imports WS = Autodesk.Connectivity.WebServices

''' <summary>
''' The Vault file functions on a vault of the Vault replacement in a temp folder, logged in by code
''' and handed to the Vault add-in's sign-in state; each test works on its own files in $/Parts.
''' </summary>
Public Class VaultFileTests
    ''' <summary>
    ''' The GUID gives each test process its own server folder under temp; Work sits beside it as
    ''' the local working folder.
    ''' </summary>
    Private Shared ReadOnly Server As String = Path.Combine(Path.GetTempPath(), "vault-" & Guid.NewGuid().ToString("N"))
    Private Shared ReadOnly Work As String = Server & ".work"
    ''' <summary>
    ''' One connection is shared by every test, so each test uses its own file names to keep clear
    ''' of the others.
    ''' </summary>
    Private Shared ReadOnly Conn As Connection

    ''' <summary>
    ''' Runs once before the first test: the vault folder and its name are placed in the environment
    ''' before the connection is fetched, the connection is signed into the add-in, and $/Parts is
    ''' created for the tests to seed into.
    ''' </summary>
    Shared Sub New()
        Directory.CreateDirectory(Path.Combine(Server, "Engineering"))
        System.Environment.SetEnvironmentVariable("VAULT_SERVER", Server)
        System.Environment.SetEnvironmentVariable("VAULT_NAME", "Engineering")
        Conn = clsLoginByCode.VaultConnection
        EdmSecurity.Instance.SignIn(Conn)
        Conn.WebServiceManager.DocumentService.SetRequiredWorkingFolderLocation(Work)
        ' Parent id 1 is the one the tests use for top-level folders, as $/Parts, $/Lib and $/Own.
        Conn.WebServiceManager.DocumentService.AddFolder("Parts", 1, False)
    End Sub

    ''' <summary>
    ''' Local copy of a $/Parts file, mirroring the vault path under the working folder.
    ''' </summary>
    Private Shared Function Local(name As String) As String
        Return Path.Combine(Work, "Parts", name)
    End Function

    ''' <summary>Puts a file into $/Parts (or the folder given) through the replacement, as version 1.</summary>
    Private Shared Sub Seed(name As String, content As String, Optional folder As String = "$/Parts")
        Dim target As WS.Folder = Conn.WebServiceManager.DocumentService.GetFolderByPath(folder)
        Using s As New MemoryStream(Text.Encoding.UTF8.GetBytes(content))
            Conn.FileManager.AddFile(New Autodesk.DataManagement.Client.Framework.Vault.Currency.Entities.Folder(Conn, target), name, "seed", DateTime.Now,
                                     Nothing, Nothing, WS.FileClassification.None, False, s)
        End Using
    End Sub

    Private Shared Function InVault(name As String) As WS.File
        Return Conn.WebServiceManager.DocumentService.FindLatestFilesByPaths({"$/Parts/" & name})(0)
    End Function

    ''' <summary>
    ''' Downloaded copies are read-only, so the attribute is cleared before writing a local change.
    ''' </summary>
    Private Shared Sub Edit(name As String, content As String)
        IO.File.SetAttributes(Local(name), FileAttributes.Normal)
        IO.File.WriteAllText(Local(name), content)
    End Sub

    <Fact>
    Public Sub WorkingFolderIsTheVaultsRequiredFolder()
        ' The working folder is reported with a trailing separator.
        Assert.Equal(Work & Path.DirectorySeparatorChar, SearchForDrawing.GetVaultWorkingFolder(False))
    End Sub

    <Fact>
    Public Sub GetFileIterationFindsTheExactNameBeyondTheFirstPage()
        ' Twelve decoys, 1Find.ipt to 12Find.ipt, all end in Find.ipt, so a substring or
        ' first-page match would pick the wrong file.
        For i As Integer = 1 To 12
            Seed(i & "Find.ipt", "other")
        Next
        Seed("Find.ipt", "wanted")
        Assert.NotNull(SearchForDrawing.getFileIteration("Find.ipt", Conn))
        ' ind.ipt matches only as a substring and must give Nothing, so the lookup has to compare
        ' whole names.
        Assert.Null(SearchForDrawing.getFileIteration("ind.ipt", Conn))
    End Sub

    <Fact>
    Public Sub DownloadWritesTheLatestVersionReadOnlyIntoTheWorkingFolder()
        Seed("Download.ipt", "v1")
        ' With option 0 the call downloads and returns the local path; the copy arrives read-only,
        ' which is why Edit clears that flag.
        Assert.Equal(Local("Download.ipt"), SearchForDrawing.CheckIfFileExistInVault(Local("Download.ipt"), 0, True, False, True))
        Assert.Equal("v1", IO.File.ReadAllText(Local("Download.ipt")))
        Assert.True(IO.File.GetAttributes(Local("Download.ipt")).HasFlag(FileAttributes.ReadOnly))
    End Sub

    <Fact>
    Public Sub CheckOutMarksTheFileAndLeavesAWritableCopy()
        Seed("Checkout.ipt", "v1")
        ' Option 1 checks out: the vault marks the file and the local copy is made writable.
        Assert.Equal(Local("Checkout.ipt"), SearchForDrawing.CheckIfFileExistInVault(Local("Checkout.ipt"), 1, True, False, True))
        Assert.True(InVault("Checkout.ipt").CheckedOut)
        Assert.False(IO.File.GetAttributes(Local("Checkout.ipt")).HasFlag(FileAttributes.ReadOnly))
    End Sub

    <Fact>
    Public Sub CheckInAsksForTheCommentOrUsesTheDefaultWhenSuppressed()
        Seed("Checkin.ipt", "v1")
        SearchForDrawing.CheckIfFileExistInVault(Local("Checkin.ipt"), 1, True, False, True)
        Edit("Checkin.ipt", "v2")
        ' Option 2 with the third argument False shows the check-in dialog; the handler types a
        ' comment and confirms it.
        Dialogs.WhenShown(Sub() SearchForDrawing.CheckIfFileExistInVault(Local("Checkin.ipt"), 2, False, False, True),
                          Sub(f)
                              Field(Of TextBox)(f, "txtComments").Text = "Hole moved"
                              Field(Of Button)(f, "btnOK").PerformClick()
                          End Sub)
        ' CObj makes the array one of Object so the version number, comment and flag compare
        ' together: version 2, the typed comment, no longer checked out.
        Assert.Equal({2, "Hole moved", False}, {CObj(InVault("Checkin.ipt").VerNum), InVault("Checkin.ipt").Comm, InVault("Checkin.ipt").CheckedOut})

        SearchForDrawing.CheckIfFileExistInVault(Local("Checkin.ipt"), 1, True, False, True)
        Edit("Checkin.ipt", "v3")
        ' With the third argument True no dialog appears and the default comment Increment Numbers
        ' is used.
        SearchForDrawing.CheckIfFileExistInVault(Local("Checkin.ipt"), 2, True, False, True)
        Assert.Equal({3, "Increment Numbers", False}, {CObj(InVault("Checkin.ipt").VerNum), InVault("Checkin.ipt").Comm, InVault("Checkin.ipt").CheckedOut})
        ' The server folder holds version 3 as Checkin.ipt.v3, and that file must carry the v3
        ' text.
        Assert.Equal("v3", IO.File.ReadAllText(Path.Combine(Server, "Engineering", "Parts", "Checkin.ipt.v3")))
    End Sub

    <Fact>
    Public Sub UploadAddsTheFileToItsFolderAndFetchesItBack()
        Directory.CreateDirectory(Path.Combine(Work, "Parts"))
        IO.File.WriteAllText(Local("New.ipt"), "new")
        ' Option 4 adds a file that is only local: it becomes version 1 with the comment Initial
        ' release and is fetched back read-only.
        SearchForDrawing.CheckIfFileExistInVault(Local("New.ipt"), 4, True, False, True)
        Assert.Equal({1, "Initial release"}, {CObj(InVault("New.ipt").VerNum), InVault("New.ipt").Comm})
        Assert.Equal("new", IO.File.ReadAllText(Local("New.ipt")))
        Assert.True(IO.File.GetAttributes(Local("New.ipt")).HasFlag(FileAttributes.ReadOnly))
    End Sub

    <Fact>
    Public Sub UploadIntoAFolderNotYetInTheVaultMakesThatFolder()
        Directory.CreateDirectory(Path.Combine(Work, "Parts", "Brackets"))
        IO.File.WriteAllText(Path.Combine(Work, "Parts", "Brackets", "B1.ipt"), "b1")
        ' The Brackets folder exists only locally, so the upload must create $/Parts/Brackets
        ' before adding B1.ipt.
        Assert.Equal(Path.Combine(Work, "Parts", "Brackets", "B1.ipt"), SearchForDrawing.CheckIfFileExistInVault(Path.Combine(Work, "Parts", "Brackets", "B1.ipt"), 4, True, False, True))
        Assert.Equal(1, Conn.WebServiceManager.DocumentService.FindLatestFilesByPaths({"$/Parts/Brackets/B1.ipt"})(0).VerNum)
    End Sub

    <Fact>
    Public Sub UndoCheckOutReleasesTheFileAndRestoresTheCopy()
        Seed("Undo.ipt", "v1")
        SearchForDrawing.CheckIfFileExistInVault(Local("Undo.ipt"), 1, True, False, True)
        Edit("Undo.ipt", "scratch")
        ' Option 5 undoes the check-out: the local edit is discarded, the copy goes back to v1 and
        ' the version stays 1.
        SearchForDrawing.CheckIfFileExistInVault(Local("Undo.ipt"), 5, True, False, True)
        Assert.False(InVault("Undo.ipt").CheckedOut)
        Assert.Equal(1, InVault("Undo.ipt").VerNum)
        Assert.Equal("v1", IO.File.ReadAllText(Local("Undo.ipt")))
    End Sub

    <Fact>
    Public Sub LifeCycleStateCheckOutStateAndRevision()
        Seed("State.ipt", "v1")
        ' The option picks what is reported: 0 the check-out state, 1 the life cycle state name, 2
        ' the revision.
        Assert.Equal("IsNotCheckedOut", SearchForDrawing.CheckFileLifeCycleState(Local("State.ipt"), 0, False, True))
        Assert.Equal("Work in Progress", SearchForDrawing.CheckFileLifeCycleState(Local("State.ipt"), 1, False, True))
        Assert.Equal("A", SearchForDrawing.CheckFileLifeCycleState(Local("State.ipt"), 2, False, True))
        ' After a check-out, option 0 must report IsCheckedOut instead.
        SearchForDrawing.CheckIfFileExistInVault(Local("State.ipt"), 1, True, False, True)
        Assert.Equal("IsCheckedOut", SearchForDrawing.CheckFileLifeCycleState(Local("State.ipt"), 0, False, True))
    End Sub

    <Fact>
    Public Sub GetLatestOfAFolderReplacesEditedAndMissingCopiesAndWalksSubFolders()
        Dim docs As WS.DocumentService = Conn.WebServiceManager.DocumentService
        Dim lib_ As WS.Folder = docs.AddFolder("Lib", 1, False)
        Dim subFolder As WS.Folder = docs.AddFolder("Sub", lib_.Id, False)
        ' Seeds $/Lib/Edited.ipt, $/Lib/Missing.ipt and $/Lib/Sub/Deep.ipt, each with the content
        ' vault.
        For Each entry In {Tuple.Create(lib_, "Edited.ipt"), Tuple.Create(lib_, "Missing.ipt"), Tuple.Create(subFolder, "Deep.ipt")}
            Using s As New MemoryStream(Text.Encoding.UTF8.GetBytes("vault"))
                Conn.FileManager.AddFile(New Autodesk.DataManagement.Client.Framework.Vault.Currency.Entities.Folder(Conn, entry.Item1), entry.Item2, "seed", DateTime.Now,
                                         Nothing, Nothing, WS.FileClassification.None, False, s)
            End Using
        Next
        Dim libLocal As String = Path.Combine(Work, "Lib")
        ' Only Edited.ipt is downloaded and then changed locally, so the folder fetch has one
        ' stale copy and one absent copy to repair.
        SearchForDrawing.CheckIfFileExistInVault(Path.Combine(libLocal, "Edited.ipt"), 0, True, False, True)
        IO.File.SetAttributes(Path.Combine(libLocal, "Edited.ipt"), FileAttributes.Normal)
        IO.File.WriteAllText(Path.Combine(libLocal, "Edited.ipt"), "local edit")

        ' Option 0 fetches the folder's own files only: both top-level copies are restored but Sub
        ' is not walked.
        SearchForDrawing.CheckIfFolderExistInVault(libLocal, 0, False)
        Assert.Equal("vault", IO.File.ReadAllText(Path.Combine(libLocal, "Edited.ipt")))
        Assert.Equal("vault", IO.File.ReadAllText(Path.Combine(libLocal, "Missing.ipt")))
        Assert.False(IO.File.Exists(Path.Combine(libLocal, "Sub", "Deep.ipt")))

        Dim logFile As String = Path.Combine(Path.GetTempPath(), "FindFileInVault.log")
        IO.File.Delete(logFile)
        ' Option 1 walks sub-folders and shows message boxes, which AnswerMessageBoxes closes.
        AnswerMessageBoxes(Sub() SearchForDrawing.CheckIfFolderExistInVault(libLocal, 1, False))
        Assert.Equal("vault", IO.File.ReadAllText(Path.Combine(libLocal, "Sub", "Deep.ipt")))
        Assert.Equal("1" & vbCrLf & "0) SUCCES  $/Lib/Sub", IO.File.ReadAllText(logFile))
    End Sub

    <Fact>
    Public Sub ACheckInThatDoesNothingReturnsNotTheEarlierDownload()
        Seed("Own.ipt", "v1")
        SearchForDrawing.CheckIfFileExistInVault(Local("Own.ipt"), 0, True, False, True)
        ' The file was only downloaded, never checked out, so the check-in does nothing and must
        ' return Nothing rather than the path of that earlier download.
        Assert.Null(SearchForDrawing.CheckIfFileExistInVault(Local("Own.ipt"), 2, True, False, True))
    End Sub

    <Fact>
    Public Sub UploadOfAFileDirectlyInTheWorkingFolderGoesIntoTheVaultRoot()
        Directory.CreateDirectory(Work)
        IO.File.WriteAllText(Path.Combine(Work, "Root.ipt"), "root")
        ' A file directly in the working folder maps to the vault root, $/Root.ipt.
        Assert.Equal(Path.Combine(Work, "Root.ipt"), SearchForDrawing.CheckIfFileExistInVault(Path.Combine(Work, "Root.ipt"), 4, True, False, True))
        Assert.Equal(1, Conn.WebServiceManager.DocumentService.FindLatestFilesByPaths({"$/Root.ipt"})(0).VerNum)
    End Sub

    <Fact>
    Public Sub GetLatestOfTheWorkingFolderWithoutTrailingSeparatorFetchesItsFiles()
        Seed("Top.ipt", "top", "$")
        ' Work is passed without the trailing separator that GetVaultWorkingFolder reports, and
        ' the root's file must still be fetched.
        SearchForDrawing.CheckIfFolderExistInVault(Work, 0, False)
        Assert.Equal("top", IO.File.ReadAllText(Path.Combine(Work, "Top.ipt")))
    End Sub

    <Fact>
    Public Sub GetLatestWithSubFoldersLeavesTheTopFolderFileOfTheSameName()
        Dim top As WS.Folder = Conn.WebServiceManager.DocumentService.AddFolder("Own", 1, False)
        Conn.WebServiceManager.DocumentService.AddFolder("Sub", top.Id, False)
        Seed("Same.ipt", "vault", "$/Own/Sub")
        Dim deep As String = Path.Combine(Work, "Own", "Sub", "Same.ipt")
        SearchForDrawing.CheckIfFileExistInVault(deep, 0, True, False, True)
        IO.File.SetAttributes(deep, FileAttributes.Normal)
        IO.File.WriteAllText(deep, "local edit")
        ' This copy exists only locally, beside a Sub folder holding a vault file of the same
        ' name; the walk must leave it untouched.
        IO.File.WriteAllText(Path.Combine(Work, "Own", "Same.ipt"), "not in the vault")
        AnswerMessageBoxes(Sub() SearchForDrawing.CheckIfFolderExistInVault(Path.Combine(Work, "Own"), 1, False))
        Assert.Equal("not in the vault", IO.File.ReadAllText(Path.Combine(Work, "Own", "Same.ipt")))
    End Sub

    ''' <summary>Closes each message box the work shows (the sub-folder walk shows three).</summary>
    Private Shared Sub AnswerMessageBoxes(work As Action)
        ' Every 100 ms the tick closes the most recently opened visible modal form; the ticks can
        ' fire while the work's own dialogs are showing, because those dialogs run their message
        ' loop on the same thread.
        Dim timer As New Timer With {.Interval = 100}
        AddHandler timer.Tick, Sub()
                                   Dim f As Form = Application.OpenForms.Cast(Of Form)().LastOrDefault(Function(x) x.Modal AndAlso x.Visible)
                                   If f IsNot Nothing Then f.Close()
                               End Sub
        timer.Start()
        work()
        timer.Dispose()
    End Sub

    <Fact>
    Public Sub NumberingSchemesAndTheGeneratedNumberCountsOn()
        Assert.Equal({"Sequential"}, SearchForDrawing.NumberingSchemes())
        ' Numbers are six digits and the next call gives the previous one plus one, zero-padded,
        ' so 000041 would be followed by 000042.
        Dim first As String = SearchForDrawing.NumberGenerator()
        Assert.Matches("^\d{6}$", first)
        Assert.Equal((CInt(first) + 1).ToString("000000"), SearchForDrawing.NumberGenerator())
    End Sub

    <Fact>
    Public Sub AFileNotInTheVaultIsReportedAndGivesNothing()
        Assert.Equal("IsNotInVault", SearchForDrawing.CheckFileLifeCycleState(Local("Nope.ipt"), 0, False, True))
        Assert.Null(SearchForDrawing.CheckIfFileExistInVault(Local("Nope.ipt"), 0, True, False, True))
    End Sub

    <Fact>
    Public Sub WithoutSignInTheFileFunctionsGiveNothing()
        Seed("Out.ipt", "v1")
        ' Signed out, the file call must give Nothing even for a seeded file.
        EdmSecurity.Instance.SignOut()
        Try
            Assert.Null(SearchForDrawing.CheckIfFileExistInVault(Local("Out.ipt"), 0, True, False))
        Finally
            ' Signing back in inside Finally keeps the shared connection usable for the tests that
            ' run after this one.
            EdmSecurity.Instance.SignIn(Conn)
        End Try
    End Sub
End Class
