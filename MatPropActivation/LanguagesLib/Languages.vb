Imports System.IO
Imports System.Collections.ObjectModel

Namespace LanguagesLib

Public Class Languages

#Region "Private Fields"

    Dim _appPath As String = ""
    Dim _languagesFolder As String = ""
    Dim _currentFile As String = ""

    ' Language Dictionary
    ' Works like a dictionary with items keys and values
    ' _lngKeys --> keys collection
    ' _lngValues --> values collection
    ' Attaching the collections with the line's index
    Dim _lngKeys, _lngValues As Collection(Of String)

#End Region

#Region "Constructor"

    Public Sub New(ByVal appPath As String, ByVal languagesFolder As String)
        ' Set the application's path
        _appPath = If(appPath.EndsWith("\") = True,
            appPath.Substring(0, appPath.LastIndexOf("\")),
            appPath)

        ' Set the languages folder
        _languagesFolder = languagesFolder

        ' Initialize Collections
        _lngKeys = New Collection(Of String)
        _lngValues = New Collection(Of String)

        ' Check whether languages folder exists
        With Directory.Exists(_appPath & "\" & languagesFolder)

        End With
    End Sub

#End Region

#Region "Public Methods"

    Public ReadOnly Property Folder() As String
        Get
            ' Return the path of the Languages Folder
            Return _appPath & "\" & _languagesFolder
        End Get
    End Property

    Public Function GetLanguages() As String()
        ' Get all the *.lng Files of the Folder
        ' Due to the fact that there is no way to get regardless the file's extension applied to the filename,
        ' we need to remove it ourselves
        ' Also, the search pattern specifies files with *.lng extensions only
        ' Return all the *.lng Files
        Dim arrFiles As String() = Directory.GetFiles(Folder, "*.lng")
        Dim i As Integer
        For i = 0 To arrFiles.GetUpperBound(0)
            arrFiles(i) = arrFiles(i).Substring(Folder.Length + 1)
            arrFiles(i) = arrFiles(i).Substring(0, arrFiles(i).LastIndexOf(".lng"))
        Next i
        Return arrFiles
    End Function

    Event LanguageFileChanged As EventHandler

    Public Property CurrentFile() As String
        Get
            ' Return the current file
            Return _currentFile
        End Get
        Set(ByVal value As String)
            ' Set current file
            ' Check if file exists
            ' If exists --> set it as current file and raise the event
            If System.IO.File.Exists(value) = True Then
                _currentFile = value
                LoadFile()
                RaiseEvent LanguageFileChanged(Me, EventArgs.Empty)
            End If
        End Set
    End Property

    Private Sub LoadFile()
        ' Load the current File
        ' First, clear past files data
        _lngKeys.Clear()
        _lngValues.Clear()

        ' Open the file to read from
        Dim reader As System.IO.StreamReader
        reader = New System.IO.StreamReader(CurrentFile)
        Dim ln As String

        Do
            Dim tmpString() As String = New String(1) {}

            ' Read per line
            ln = reader.ReadLine

            Try
                ' Check whether ln is commented (let's keep it free to write in .lng files)
                ' There are two ways:
                ' the line begins with //, or
                ' there is text that contains a //
                If ln.StartsWith("//") = True Then Continue Do
                If ln.Contains("//") = True Then ln = ln.Remove(ln.IndexOf("//")).TrimEnd()

                tmpString = ln.Split(New Char() {"="c}, 2)
                _lngValues.Add(tmpString(1))
                _lngKeys.Add(tmpString(0).ToLower())
            Catch
                ' Do not worry about errors
                ' Ignore line
            End Try

        Loop Until ln Is Nothing

        ' Close the file
        reader.Close()
    End Sub

    Public Sub FromLanguageName(ByVal name As String)
        CurrentFile = Folder & "\" & name & ".lng"
    End Sub

    Default Public ReadOnly Property Item(ByVal key As String) As String
        Get
            ' Returns the string value of the specified key in the current language
            Try
                Return getLangString(key)
            Catch
                Return key
            End Try
        End Get
    End Property

#End Region

#Region "Private Methods"

    Private Function getLangString(ByVal key As String) As String
        ' Return the specific value from the specific key
        ' Base on the key collection's index
        Return _lngValues.Item(_lngKeys.IndexOf(key.ToLower))
    End Function

#End Region

End Class

End Namespace
