' Stand-in for the Autodesk Vault server and its client library: a small working replacement that
' keeps a vault in a local folder. The "server" is a folder, each vault a folder in it; the vault's
' folders are real folders, each file version is stored beside them as "<name>.v<N>", and the
' state (files, versions, check-out, lifecycle state, revision, numbering schemes) is kept in
' vault.xml in the vault's folder. Only the members the add-ins call are here.

Imports System.IO
Imports Conn = Autodesk.DataManagement.Client.Framework.Vault.Currency.Connections

Namespace Autodesk.DataManagement.Client.Framework.Vault.Currency.Connections

    ''' <summary>A signed-in session on one vault of the replacement.</summary>
    Public Class Connection
        Friend ReadOnly Store As VaultStore

        Private Sub New(ByVal server As String, ByVal vault As String, ByVal user As String)
            Me.Server = server
            Me.Vault = vault
            UserName = user
            Store = New VaultStore(Path.Combine(server, vault))
            WebServiceManager = New Global.Autodesk.Connectivity.WebServicesTools.WebServiceManager(Me)
        End Sub

        Public ReadOnly Property Server As String
        Public ReadOnly Property Vault As String
        Public ReadOnly Property UserName As String
        Public ReadOnly Property WebServiceManager As Global.Autodesk.Connectivity.WebServicesTools.WebServiceManager

        ''' <summary>
        ''' Signs in: the server is a local folder and the vault a folder in it. An unknown server or
        ''' vault, or no user name, is refused with a VaultServiceErrorException. There are no accounts.
        ''' </summary>
        Public Shared Function LogIn(ByVal server As String, ByVal vault As String, ByVal user As String, ByVal password As String) As Connection
            If String.IsNullOrEmpty(server) OrElse Not Directory.Exists(server) Then Throw New VaultServiceErrorException("Server not found: " & server)
            If String.IsNullOrEmpty(vault) OrElse vault.Contains("/") OrElse vault.Contains("\") OrElse Not Directory.Exists(Path.Combine(server, vault)) Then
                Throw New VaultServiceErrorException("Vault not found: " & vault)
            End If
            If String.IsNullOrEmpty(user) Then Throw New VaultServiceErrorException("No user name.")
            Return New Connection(server, vault, user)
        End Function
    End Class

    Public Class VaultServiceErrorException
        Inherits Exception
        Public Sub New(ByVal message As String)
            MyBase.New(message)
        End Sub
    End Class

    ''' <summary>The vault's folder and its vault.xml.</summary>
    Friend Class VaultStore
        Friend ReadOnly Root As String
        Private ReadOnly _xmlPath As String

        Friend Sub New(ByVal root As String)
            Me.Root = root
            _xmlPath = Path.Combine(root, "vault.xml")
        End Sub

        ''' <summary>Read fresh on each call, so two sessions on one vault see each other's work.</summary>
        Friend Function Load() As XDocument
            If File.Exists(_xmlPath) Then Return XDocument.Load(_xmlPath)
            Return New XDocument(New XElement("Vault", New XAttribute("nextId", 2),
                New XElement("Folder", New XAttribute("id", 1), New XAttribute("path", "$")),
                New XElement("NumberingScheme", New XAttribute("id", 1), New XAttribute("name", "Sequential"),
                             New XAttribute("default", True), New XAttribute("prefix", ""), New XAttribute("digits", 6), New XAttribute("next", 1))))
        End Function

        Friend Sub Save(ByVal doc As XDocument)
            doc.Save(_xmlPath)
        End Sub

        Friend Shared Function NewId(ByVal doc As XDocument) As Long
            Dim id As Long = CLng(doc.Root.Attribute("nextId"))
            doc.Root.SetAttributeValue("nextId", id + 1)
            Return id
        End Function

        ''' <summary>The working folder every client must use: vault.xml's workingFolder, else "&lt;vault&gt;.work" beside the vault.</summary>
        Friend Function WorkingFolder() As String
            Dim w As String = CStr(Load().Root.Attribute("workingFolder"))
            If String.IsNullOrEmpty(w) Then w = Root.TrimEnd(Path.DirectorySeparatorChar) & ".work"
            Return w.TrimEnd(Path.DirectorySeparatorChar) & Path.DirectorySeparatorChar
        End Function

        ''' <summary>"$/A/b.idw" to the vault's own path of its folder, "&lt;vault&gt;/A".</summary>
        Friend Function DiskPath(ByVal vaultPath As String) As String
            Dim rel As String = vaultPath.TrimStart("$"c).Trim("/"c).Replace("/"c, Path.DirectorySeparatorChar)
            Return If(rel = "", Root, Path.Combine(Root, rel))
        End Function

        Friend Function LocalPath(ByVal vaultPath As String) As String
            Return WorkingFolder() & vaultPath.TrimStart("$"c).Trim("/"c).Replace("/"c, Path.DirectorySeparatorChar)
        End Function

        Friend Shared Function FolderPath(ByVal doc As XDocument, ByVal folderId As Long) As String
            Return CStr(doc.Root.Elements("Folder").First(Function(f) CLng(f.Attribute("id")) = folderId).Attribute("path"))
        End Function

        Friend Shared Function FilePath(ByVal doc As XDocument, ByVal f As XElement) As String
            Return FolderPath(doc, CLng(f.Attribute("folder"))) & "/" & CStr(f.Attribute("name"))
        End Function

        ''' <summary>Adds a file's first version, or a new version of a file; returns its element.</summary>
        Friend Function AddVersion(ByVal doc As XDocument, ByVal f As XElement, ByVal content As Stream, ByVal comment As String, ByVal user As String) As XElement
            Dim n As Integer = f.Elements("Version").Count() + 1
            Dim disk As String = DiskPath(FolderPath(doc, CLng(f.Attribute("folder"))))
            Directory.CreateDirectory(disk)
            Using s As FileStream = File.Create(Path.Combine(disk, CStr(f.Attribute("name")) & ".v" & n))
                content.CopyTo(s)
            End Using
            f.Add(New XElement("Version", New XAttribute("n", n), New XAttribute("comment", If(comment, "")),
                               New XAttribute("by", user), New XAttribute("date", DateTime.Now.ToString("s"))))
            f.SetAttributeValue("checkedOutBy", Nothing)
            f.SetAttributeValue("localPath", Nothing)
            Return f
        End Function

        Friend Function VersionFile(ByVal doc As XDocument, ByVal f As XElement) As String
            Return Path.Combine(DiskPath(FolderPath(doc, CLng(f.Attribute("folder")))), CStr(f.Attribute("name")) & ".v" & f.Elements("Version").Count())
        End Function
    End Class
End Namespace

Namespace Autodesk.Connectivity.WebServicesTools
    Public Class WebServiceManager
        Friend Sub New(ByVal conn As Global.Autodesk.DataManagement.Client.Framework.Vault.Currency.Connections.Connection)
            DocumentService = New Global.Autodesk.Connectivity.WebServices.DocumentService(conn)
            PropertyService = New Global.Autodesk.Connectivity.WebServices.PropertyService()
            NumberingService = New Global.Autodesk.Connectivity.WebServices.NumberingService(conn)
        End Sub
        Public ReadOnly Property DocumentService As Global.Autodesk.Connectivity.WebServices.DocumentService
        Public ReadOnly Property PropertyService As Global.Autodesk.Connectivity.WebServices.PropertyService
        Public ReadOnly Property NumberingService As Global.Autodesk.Connectivity.WebServices.NumberingService
    End Class
End Namespace

Namespace Autodesk.Connectivity.WebServices

    ''' <summary>One version of a file as the server reports it; Name is Nothing for a path not in the vault.</summary>
    Public Class File
        Public Property Id As Long
        Public Property Name As String
        Public Property FolderId As Long
        Public Property VerNum As Integer
        Public Property Comm As String
        Public Property CheckedOut As Boolean
        Public Property CkOutUserName As String
        Public Property FileLfCyc As New FileLfCyc()
        Public Property FileRev As New FileRev()

        Friend Shared Function FromXml(ByVal f As XElement) As File
            If f Is Nothing Then Return New File()
            Dim last As XElement = f.Elements("Version").Last()
            Return New File With {.Id = CLng(f.Attribute("id")), .Name = CStr(f.Attribute("name")), .FolderId = CLng(f.Attribute("folder")),
                .VerNum = CInt(last.Attribute("n")), .Comm = CStr(last.Attribute("comment")),
                .CheckedOut = f.Attribute("checkedOutBy") IsNot Nothing, .CkOutUserName = CStr(f.Attribute("checkedOutBy")),
                .FileLfCyc = New FileLfCyc With {.LfCycStateName = CStr(f.Attribute("state"))},
                .FileRev = New FileRev With {.Label = CStr(f.Attribute("revision"))}}
        End Function
    End Class

    Public Class FileLfCyc
        Public Property LfCycStateName As String
    End Class

    Public Class FileRev
        Public Property Label As String
    End Class

    Public Class Folder
        Public Property Id As Long
        Public Property FullName As String
    End Class

    Public Class DocumentService
        Private ReadOnly _conn As Conn.Connection

        Friend Sub New(ByVal conn As Conn.Connection)
            _conn = conn
        End Sub

        Public Function GetRequiredWorkingFolderLocation() As String
            Return _conn.Store.WorkingFolder()
        End Function

        ''' <summary>One File for each path, with no Name where the path is not in the vault.</summary>
        Public Function FindLatestFilesByPaths(ByVal filePaths As String()) As File()
            Dim doc As XDocument = _conn.Store.Load()
            Return filePaths.Select(Function(p) File.FromXml(doc.Root.Elements("File").FirstOrDefault(
                Function(f) String.Equals(Conn.VaultStore.FilePath(doc, f), p, StringComparison.OrdinalIgnoreCase)))).ToArray()
        End Function

        ''' <summary>The folder at "$/A/B"; a path that is no folder is refused.</summary>
        Public Function GetFolderByPath(ByVal path As String) As Folder
            Dim doc As XDocument = _conn.Store.Load()
            Dim f As XElement = doc.Root.Elements("Folder").FirstOrDefault(Function(x) String.Equals(CStr(x.Attribute("path")), path.TrimEnd("/"c), StringComparison.OrdinalIgnoreCase))
            If f Is Nothing Then Throw New Conn.VaultServiceErrorException("No folder " & path)
            Return New Folder With {.Id = CLng(f.Attribute("id")), .FullName = CStr(f.Attribute("path"))}
        End Function

        Public Function AddFolder(ByVal folderName As String, ByVal parentId As Long, ByVal isLibrary As Boolean) As Folder
            Dim doc As XDocument = _conn.Store.Load()
            Dim full As String = Conn.VaultStore.FolderPath(doc, parentId) & "/" & folderName
            If doc.Root.Elements("Folder").Any(Function(x) CStr(x.Attribute("path")) = full) Then Throw New Conn.VaultServiceErrorException("Folder exists: " & full)
            Dim id As Long = Conn.VaultStore.NewId(doc)
            doc.Root.Add(New XElement("Folder", New XAttribute("id", id), New XAttribute("path", full)))
            IO.Directory.CreateDirectory(_conn.Store.DiskPath(full))
            _conn.Store.Save(doc)
            Return New Folder With {.Id = id, .FullName = full}
        End Function

        ''' <summary>
        ''' Checks a local file in: a new file is added (into its folder, made where missing) as
        ''' version 1; a file checked out is given a new version and checked in. Anything else is
        ''' refused. The stand-in Vault client's Check In command calls this.
        ''' </summary>
        Public Function CheckinLocalFile(ByVal localPath As String, ByVal comment As String) As File
            Dim work As String = GetRequiredWorkingFolderLocation()
            Dim vaultPath As String = "$/" & If(localPath.StartsWith(work), localPath.Substring(work.Length), IO.Path.GetFileName(localPath)).Replace("\"c, "/"c)
            Dim doc As XDocument = _conn.Store.Load()
            Dim f As XElement = doc.Root.Elements("File").FirstOrDefault(Function(x) String.Equals(Conn.VaultStore.FilePath(doc, x), vaultPath, StringComparison.OrdinalIgnoreCase))
            If f Is Nothing Then
                Dim parent As Long = 1
                Dim parts As String() = vaultPath.Split("/"c)
                For i As Integer = 1 To parts.Length - 2
                    Dim sub_ As String = String.Join("/", parts, 0, i + 1)
                    Dim x As XElement = doc.Root.Elements("Folder").FirstOrDefault(Function(e) CStr(e.Attribute("path")) = sub_)
                    If x Is Nothing Then
                        x = New XElement("Folder", New XAttribute("id", Conn.VaultStore.NewId(doc)), New XAttribute("path", sub_))
                        doc.Root.Add(x)
                    End If
                    parent = CLng(x.Attribute("id"))
                Next
                f = New XElement("File", New XAttribute("id", Conn.VaultStore.NewId(doc)), New XAttribute("folder", parent),
                                 New XAttribute("name", parts.Last()), New XAttribute("state", "Work in Progress"), New XAttribute("revision", "A"))
                doc.Root.Add(f)
            ElseIf f.Attribute("checkedOutBy") Is Nothing Then
                Throw New Conn.VaultServiceErrorException("Not checked out: " & vaultPath)
            End If
            Using s As IO.Stream = IO.File.OpenRead(localPath)
                _conn.Store.AddVersion(doc, f, s, comment, _conn.UserName)
            End Using
            _conn.Store.Save(doc)
            Return File.FromXml(f)
        End Function
    End Class
End Namespace
