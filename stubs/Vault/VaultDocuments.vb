' Stand-in for the Autodesk Vault server (continued from VaultServer.vb): the search, folder,
' property and numbering calls of the Vault replacement that the Vault file functions (FindFileInVault) make.
' A search runs over the vault's vault.xml, one page at a time; a numbering scheme keeps its next
' number in vault.xml. Only the members the add-ins call are here.

Imports System.IO
Imports Conn = Autodesk.DataManagement.Client.Framework.Vault.Currency.Connections

Namespace Autodesk.Connectivity.WebServices

    Partial Public Class DocumentService
        ''' <summary>Files on one page of a search result.</summary>
        Private Const PageSize As Integer = 10

        ''' <summary>Sets the working folder every client must use (workingFolder in vault.xml).</summary>
        Public Sub SetRequiredWorkingFolderLocation(ByVal folder As String)
            Dim doc As XDocument = _conn.Store.Load()
            doc.Root.SetAttributeValue("workingFolder", folder)
            _conn.Store.Save(doc)
        End Sub

        ''' <summary>
        ''' The latest versions of the files that meet every condition, in the given folders (all
        ''' folders when Nothing), one page a call: the bookmark tells where the next page starts and
        ''' the status holds the number of hits. Operator 1 is "contains", case ignored.
        ''' </summary>
        Public Function FindFilesBySearchConditions(ByVal conditions As SrchCond(), ByVal sortConditions As Object, ByVal folderIds As Long(), ByVal recurseFolders As Boolean, ByVal latestOnly As Boolean, ByRef bookmark As String, ByRef searchstatus As SrchStatus) As File()
            Dim doc As XDocument = _conn.Store.Load()
            Dim folders As List(Of String) = If(folderIds Is Nothing, Nothing, folderIds.Select(Function(id) Conn.VaultStore.FolderPath(doc, id)).ToList())
            Dim hits As List(Of XElement) = doc.Root.Elements("File").Where(
                Function(f) (folders Is Nothing OrElse folders.Any(Function(p) InFolder(Conn.VaultStore.FolderPath(doc, CLng(f.Attribute("folder"))), p, recurseFolders))) AndAlso
                            conditions.All(Function(c) Meets(f, c))).ToList()
            Dim start As Integer = If(String.IsNullOrEmpty(bookmark), 0, CInt(bookmark))
            searchstatus = New SrchStatus With {.TotalHits = hits.Count}
            bookmark = CStr(Math.Min(start + PageSize, hits.Count))
            Return hits.Skip(start).Take(PageSize).Select(Function(f) File.FromXml(f)).ToArray()
        End Function

        Private Shared Function InFolder(ByVal folder As String, ByVal searched As String, ByVal recurse As Boolean) As Boolean
            Return folder = searched OrElse (recurse AndAlso folder.StartsWith(searched & "/"))
        End Function

        Private Shared Function Meets(ByVal f As XElement, ByVal c As SrchCond) As Boolean
            If c.PropDefId <> PropertyService.FileNameId OrElse c.SrchOper <> 1 Then
                Throw New Conn.VaultServiceErrorException("Search not in the replacement: property " & c.PropDefId & ", operator " & c.SrchOper)
            End If
            Return CStr(f.Attribute("name")).IndexOf(c.SrchTxt, StringComparison.OrdinalIgnoreCase) >= 0
        End Function

        ''' <summary>The latest versions of the files in one folder.</summary>
        Public Function GetLatestFilesByFolderId(ByVal folderId As Long, ByVal includeHidden As Boolean) As File()
            Dim doc As XDocument = _conn.Store.Load()
            Return doc.Root.Elements("File").Where(Function(f) CLng(f.Attribute("folder")) = folderId).Select(Function(f) File.FromXml(f)).ToArray()
        End Function

        ''' <summary>The scheme's next number (prefix and zero-padded counter); the counter moves on.</summary>
        Public Function GenerateFileNumber(ByVal numSchmId As Long, ByVal fieldInputs As String()) As String
            Dim doc As XDocument = _conn.Store.Load()
            Dim s As XElement = doc.Root.Elements("NumberingScheme").FirstOrDefault(Function(x) CLng(x.Attribute("id")) = numSchmId)
            If s Is Nothing Then Throw New Conn.VaultServiceErrorException("No numbering scheme " & numSchmId)
            Dim nextNumber As Long = CLng(s.Attribute("next"))
            s.SetAttributeValue("next", nextNumber + 1)
            _conn.Store.Save(doc)
            Return CStr(s.Attribute("prefix")) & nextNumber.ToString(New String("0"c, CInt(s.Attribute("digits"))))
        End Function
    End Class

    ''' <summary>The file properties the replacement searches: the file name.</summary>
    Public Class PropertyService
        Friend Const FileNameId As Long = 1

        Public Function GetPropertyDefinitionsByEntityClassId(ByVal entityClassId As String) As PropDef()
            Return {New PropDef With {.Id = FileNameId, .DispName = "File Name"}}
        End Function
    End Class

    Public Class NumberingService
        Private ReadOnly _conn As Conn.Connection

        Friend Sub New(ByVal conn As Conn.Connection)
            _conn = conn
        End Sub

        ''' <summary>The vault's numbering schemes (NumberingScheme in vault.xml).</summary>
        Public Function GetNumberingSchemes(ByVal entityClassId As String, ByVal numSchmType As Object) As NumSchm()
            Return _conn.Store.Load().Root.Elements("NumberingScheme").Select(Function(x) New NumSchm With {
                .SchmID = CLng(x.Attribute("id")), .Name = CStr(x.Attribute("name")), .IsDflt = CBool(x.Attribute("default"))}).ToArray()
        End Function
    End Class

    Public Class SrchCond
        Public Property PropDefId As Long
        Public Property PropTyp As PropertySearchType
        Public Property SrchOper As Long
        Public Property SrchTxt As String
    End Class

    Public Enum PropertySearchType
        SingleProperty
    End Enum

    Public Class SrchStatus
        Public Property TotalHits As Integer
    End Class

    Public Class PropDef
        Public Property Id As Long
        Public Property DispName As String
    End Class

    Public Class NumSchm
        Public Property SchmID As Long
        Public Property Name As String
        Public Property IsDflt As Boolean
    End Class

    Public Class FileAssocParam
    End Class

    Public Enum FileClassification
        None
    End Enum
End Namespace
