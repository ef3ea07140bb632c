' Stand-in for the Vault client library (continued from VaultServer.vb): the file, folder and
' property managers of a session on the Vault replacement. Download and check-out write the latest
' version into the working folder (read-only unless checked out to the session's user); check-in,
' undo check-out and add file work on vault.xml and the version files. Which version lies in the
' working folder is kept as localVersion in vault.xml, and the file's status (File!VaultStatus)
' compares the working copy with it. Only the members the add-ins call are here.

Imports System.IO
Imports Autodesk.DataManagement.Client.Framework.Vault.Currency.Entities
Imports Autodesk.DataManagement.Client.Framework.Vault.Currency.Properties
Imports Autodesk.DataManagement.Client.Framework.Vault.Results
Imports Autodesk.DataManagement.Client.Framework.Vault.Services
Imports Autodesk.DataManagement.Client.Framework.Vault.Settings
Imports WS = Autodesk.Connectivity.WebServices
Imports Conns = Autodesk.DataManagement.Client.Framework.Vault.Currency.Connections

Namespace Autodesk.DataManagement.Client.Framework.Vault.Currency.Connections

    Partial Public Class Connection
        Public ReadOnly Property FileManager As FileManager
            Get
                Return New FileManager(Me)
            End Get
        End Property

        Public ReadOnly Property FolderManager As FolderManager
            Get
                Return New FolderManager(Me)
            End Get
        End Property

        Public ReadOnly Property PropertyManager As PropertyManager
            Get
                Return New PropertyManager(Me)
            End Get
        End Property
    End Class

    Partial Friend Class VaultStore
        Friend Shared Function FileById(ByVal doc As XDocument, ByVal id As Long) As XElement
            Dim f As XElement = doc.Root.Elements("File").FirstOrDefault(Function(x) CLng(x.Attribute("id")) = id)
            If f Is Nothing Then Throw New VaultServiceErrorException("File not in the vault.")
            Return f
        End Function

        ''' <summary>Writes the file's latest version to its place in the working folder and notes the version there.</summary>
        Friend Function Fetch(ByVal doc As XDocument, ByVal f As XElement, ByVal writable As Boolean) As String
            Dim local As String = LocalPath(FilePath(doc, f))
            Directory.CreateDirectory(Path.GetDirectoryName(local))
            If File.Exists(local) Then File.SetAttributes(local, FileAttributes.Normal)
            File.Copy(VersionFile(doc, f), local, True)
            If Not writable Then File.SetAttributes(local, FileAttributes.ReadOnly)
            f.SetAttributeValue("localVersion", f.Elements("Version").Count())
            Return local
        End Function

        ''' <summary>The working copy against the version last fetched or checked in there.</summary>
        Friend Function Status(ByVal doc As XDocument, ByVal f As XElement) As EntityStatus
            Dim local As String = LocalPath(FilePath(doc, f))
            If Not File.Exists(local) Then Return New EntityStatus(EntityStatus.VersionStateEnum.None, EntityStatus.LocalEditsStateEnum.None)
            Dim n As Integer = If(CType(f.Attribute("localVersion"), Integer?), 0)
            Dim fetched As String = Path.Combine(DiskPath(FolderPath(doc, CLng(f.Attribute("folder")))), CStr(f.Attribute("name")) & ".v" & n)
            Dim same As Boolean = n > 0 AndAlso File.ReadAllBytes(local).SequenceEqual(File.ReadAllBytes(fetched))
            Return New EntityStatus(If(n = f.Elements("Version").Count(), EntityStatus.VersionStateEnum.Latest, EntityStatus.VersionStateEnum.Older),
                                    If(same, EntityStatus.LocalEditsStateEnum.NotEdited, EntityStatus.LocalEditsStateEnum.Edited))
        End Function
    End Class
End Namespace

Namespace Autodesk.DataManagement.Client.Framework.Vault.Services

    Public Class FileManager
        Private ReadOnly _conn As Conns.Connection

        Friend Sub New(ByVal conn As Conns.Connection)
            _conn = conn
        End Sub

        ''' <summary>
        ''' Downloads each file into the working folder, or checks it out (refused when another user
        ''' has it) and downloads it writable.
        ''' </summary>
        Public Function AcquireFiles(ByVal settings As AcquireFilesSettings) As AcquireFilesResults
            Dim doc As XDocument = _conn.Store.Load()
            Dim results As New List(Of FileAcquisitionResult)
            For Each file As FileIteration In settings.Entities
                Dim f As XElement = Conns.VaultStore.FileById(doc, file.File.Id)
                Dim user As String = CStr(f.Attribute("checkedOutBy"))
                If settings.DefaultAcquisitionOption = AcquireFilesSettings.AcquisitionOption.Checkout Then
                    If user IsNot Nothing AndAlso user <> _conn.UserName Then Throw New Conns.VaultServiceErrorException("Checked out by " & user)
                    f.SetAttributeValue("checkedOutBy", _conn.UserName)
                    f.SetAttributeValue("localPath", _conn.Store.LocalPath(Conns.VaultStore.FilePath(doc, f)))
                End If
                results.Add(New FileAcquisitionResult With {.LocalPath = _conn.Store.Fetch(doc, f, CStr(f.Attribute("checkedOutBy")) = _conn.UserName)})
            Next
            _conn.Store.Save(doc)
            Return New AcquireFilesResults With {.FileResults = results}
        End Function

        ''' <summary>
        ''' Checks in a file checked out to this user: a new version from the stream, or from the
        ''' working copy when there is none, with the comment; the working copy turns read-only.
        ''' </summary>
        Public Function CheckinFile(ByVal file As FileIteration, ByVal comment As String, ByVal keepCheckedOut As Boolean, ByVal associations As WS.FileAssocParam(),
                                    ByVal bom As Object, ByVal copyBom As Boolean, ByVal newFileName As String, ByVal classification As WS.FileClassification,
                                    ByVal hidden As Boolean, ByVal content As Stream) As FileIteration
            ' The associations, BOM, copy-BOM flag, new file name, classification and hidden flag
            ' are ignored in this stub, unlike the Vault client library, which records the
            ' associations with the new version and can rename the file on check-in.
            Dim doc As XDocument = _conn.Store.Load()
            Dim f As XElement = Conns.VaultStore.FileById(doc, file.File.Id)
            If CStr(f.Attribute("checkedOutBy")) <> _conn.UserName Then Throw New Conns.VaultServiceErrorException("Not checked out: " & CStr(f.Attribute("name")))
            Dim local As String = CStr(f.Attribute("localPath"))
            If content Is Nothing Then
                Using s As Stream = IO.File.OpenRead(local)
                    _conn.Store.AddVersion(doc, f, s, comment, _conn.UserName)
                End Using
                f.SetAttributeValue("localVersion", f.Elements("Version").Count())
            Else
                _conn.Store.AddVersion(doc, f, content, comment, _conn.UserName)
            End If
            If keepCheckedOut Then
                f.SetAttributeValue("checkedOutBy", _conn.UserName)
                f.SetAttributeValue("localPath", local)
            ElseIf local IsNot Nothing AndAlso IO.File.Exists(local) Then
                IO.File.SetAttributes(local, FileAttributes.ReadOnly)
            End If
            _conn.Store.Save(doc)
            Return New FileIteration(_conn, WS.File.FromXml(f))
        End Function

        ''' <summary>Ends this user's check-out; the working copy goes back to the latest version.</summary>
        Public Sub UndoCheckoutFile(ByVal file As FileIteration, ByVal downloadPath As Object)
            ' The download path is ignored in this stub: the working copy is always rewritten at
            ' its usual place, unlike the Vault client library, which downloads to the path it is
            ' given.
            Dim doc As XDocument = _conn.Store.Load()
            Dim f As XElement = Conns.VaultStore.FileById(doc, file.File.Id)
            If CStr(f.Attribute("checkedOutBy")) <> _conn.UserName Then Throw New Conns.VaultServiceErrorException("Not checked out: " & CStr(f.Attribute("name")))
            f.SetAttributeValue("checkedOutBy", Nothing)
            f.SetAttributeValue("localPath", Nothing)
            _conn.Store.Fetch(doc, f, False)
            _conn.Store.Save(doc)
        End Sub

        ''' <summary>Adds a new file to the folder as version 1, state "Work in Progress", revision A.</summary>
        Public Function AddFile(ByVal parent As Folder, ByVal fileName As String, ByVal comment As String, ByVal lastWrite As DateTime, ByVal associations As Object,
                                ByVal bom As Object, ByVal classification As WS.FileClassification, ByVal hidden As Boolean, ByVal content As Stream) As FileIteration
            ' The last-write time, associations, BOM, classification and hidden flag are ignored,
            ' and every new file gets the fixed state and revision below, unlike the Vault client
            ' library, where these come from the file's category and lifecycle.
            Dim doc As XDocument = _conn.Store.Load()
            If doc.Root.Elements("File").Any(Function(x) CLng(x.Attribute("folder")) = parent.Id AndAlso String.Equals(CStr(x.Attribute("name")), fileName, StringComparison.OrdinalIgnoreCase)) Then
                Throw New Conns.VaultServiceErrorException("File exists: " & parent.FullName & "/" & fileName)
            End If
            Dim f As New XElement("File", New XAttribute("id", Conns.VaultStore.NewId(doc)), New XAttribute("folder", parent.Id),
                                  New XAttribute("name", fileName), New XAttribute("state", "Work in Progress"), New XAttribute("revision", "A"))
            doc.Root.Add(f)
            _conn.Store.AddVersion(doc, f, content, comment, _conn.UserName)
            _conn.Store.Save(doc)
            Return New FileIteration(_conn, WS.File.FromXml(f))
        End Function
    End Class

    Public Class FolderManager
        Private ReadOnly _conn As Conns.Connection

        Friend Sub New(ByVal conn As Conns.Connection)
            _conn = conn
        End Sub

        Public Function GetFoldersByIds(ByVal folderIds As Long()) As IDictionary(Of Long, Folder)
            Dim doc As XDocument = _conn.Store.Load()
            Return folderIds.ToDictionary(Function(id) id, Function(id) New Folder(_conn, New WS.Folder With {.Id = id, .FullName = Conns.VaultStore.FolderPath(doc, id)}))
        End Function

        ''' <summary>The folders in a folder, and with recurse the folders in those too.</summary>
        Public Function GetChildFolders(ByVal parent As Folder, ByVal recurse As Boolean, ByVal includeHidden As Boolean) As IEnumerable(Of Folder)
            ' The hidden flag is ignored in this stub, so hidden folders are never left out,
            ' unlike the Vault client library, which honours it.
            Dim doc As XDocument = _conn.Store.Load()
            Return doc.Root.Elements("Folder").Select(Function(x) New WS.Folder With {.Id = CLng(x.Attribute("id")), .FullName = CStr(x.Attribute("path"))}).
                Where(Function(x) x.FullName.StartsWith(parent.FullName & "/") AndAlso (recurse OrElse Not x.FullName.Substring(parent.FullName.Length + 1).Contains("/"))).
                Select(Function(x) New Folder(_conn, x)).ToList()
        End Function
    End Class

    Public Class PropertyManager
        Private ReadOnly _conn As Conns.Connection

        Friend Sub New(ByVal conn As Conns.Connection)
            _conn = conn
        End Sub

        Public Function GetPropertyDefinitions(ByVal entityClassId As String, ByVal entity As Object, ByVal filter As PropertyDefinitionFilter) As PropertyDefinitionDictionary
            ' Entity class, entity and filter are ignored: this stub always gives the single Vault
            ' status definition, unlike the Vault client library, which gives every property
            ' definition of the entity class.
            Return New PropertyDefinitionDictionary From {{"File!VaultStatus", New PropertyDefinition With {.SystemName = "File!VaultStatus", .DisplayName = "Vault Status"}}}
        End Function

        ''' <summary>The value of a file's property; the replacement has its Vault status only.</summary>
        Public Function GetPropertyValue(ByVal entity As Object, ByVal propDef As PropertyDefinition, ByVal context As Object) As Object
            ' Any other property throws in this stub, unlike the Vault client library, which
            ' returns the value of any defined property.
            If propDef.SystemName <> "File!VaultStatus" Then Throw New NotSupportedException("Property not in the replacement: " & propDef.SystemName)
            Dim doc As XDocument = _conn.Store.Load()
            Return New EntityStatusImageInfo With {.Status = _conn.Store.Status(doc, Conns.VaultStore.FileById(doc, CType(entity, FileIteration).File.Id))}
        End Function
    End Class
End Namespace

Namespace Autodesk.DataManagement.Client.Framework.Vault.Currency.Entities

    ''' <summary>A file version of a session; a path not in the vault gives one with an empty File.</summary>
    Public Class FileIteration
        Friend ReadOnly File As WS.File

        Public Sub New(ByVal conn As Conns.Connection, ByVal file As WS.File)
            Me.File = file
        End Sub

        Public ReadOnly Property IsCheckedOut As Boolean
            Get
                Return File.CheckedOut
            End Get
        End Property
    End Class

    Public Class Folder
        Public Sub New(ByVal conn As Conns.Connection, ByVal folder As WS.Folder)
            Id = folder.Id
            FullName = folder.FullName
        End Sub

        Public ReadOnly Property Id As Long
        Public ReadOnly Property FullName As String
    End Class
End Namespace

Namespace Autodesk.DataManagement.Client.Framework.Vault.Settings

    Public Class AcquireFilesSettings
        Public Enum AcquisitionOption
            Download
            Checkout
        End Enum

        Friend ReadOnly Entities As New List(Of FileIteration)

        Public Sub New(ByVal conn As Conns.Connection, ByVal quiet As Boolean)
        End Sub

        Public Property DefaultAcquisitionOption As AcquisitionOption = AcquisitionOption.Download

        Public Sub AddEntityToAcquire(ByVal entity As FileIteration)
            Entities.Add(entity)
        End Sub
    End Class
End Namespace

Namespace Autodesk.DataManagement.Client.Framework.Vault.Results

    Public Class AcquireFilesResults
        Public Property FileResults As IEnumerable(Of FileAcquisitionResult)
    End Class

    Public Class FileAcquisitionResult
        Public Property LocalPath As String
    End Class
End Namespace

Namespace Autodesk.DataManagement.Client.Framework.Vault.Currency.Properties

    Public Enum PropertyDefinitionFilter
        IncludeAll
    End Enum

    Public Class PropertyDefinition
        Public Property SystemName As String
        Public Property DisplayName As String
    End Class

    Public Class PropertyDefinitionDictionary
        Inherits Dictionary(Of String, PropertyDefinition)
    End Class

    Public Class EntityStatusImageInfo
        Public Property Status As EntityStatus
    End Class

    ''' <summary>The working copy of a file: is it of the latest version, and is it edited since.</summary>
    Public Class EntityStatus
        Public Enum VersionStateEnum
            None = 0
            Older = 1
            Latest = 2
        End Enum

        Public Enum LocalEditsStateEnum
            None = 0
            NotEdited = 1
            Edited = 2
        End Enum

        Public Sub New(ByVal version As VersionStateEnum, ByVal edits As LocalEditsStateEnum)
            VersionState = version
            LocalEditsState = edits
        End Sub

        Public ReadOnly Property VersionState As VersionStateEnum
        Public ReadOnly Property LocalEditsState As LocalEditsStateEnum
    End Class
End Namespace
