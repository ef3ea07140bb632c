' Maps lowercase keys to text strings read from ".lng" files in a languages folder under the
' application path. Setting CurrentFile, directly or through FromLanguageName, reloads two
' parallel collections and then raises LanguageFileChanged; the value for the key at index i of
' Keys is at index i of Values. The indexer looks up a key case-insensitively and returns the key
' itself when it is not loaded. GetLanguages lists the names that FromLanguageName accepts.
Imports System.Collections.ObjectModel

Namespace LanguagesLib
    Public Class Languages
        Private _appPath As String = ""
        Private _languagesFolder As String = ""
        Private _currentFile As String = ""

        Public Sub New(appPath As String, languagesFolder As String)
            ' Drops one trailing backslash so that Folder can join the parts with a single "\".
            _appPath = If(appPath.EndsWith("\"), appPath.Substring(0, appPath.LastIndexOf("\")), appPath)
            _languagesFolder = languagesFolder
            _lngKeys = New Collection(Of String)()
            _lngValues = New Collection(Of String)()
            Dim exists = IO.Directory.Exists(_appPath & "\" & languagesFolder)
        End Sub

        Public ReadOnly Property Folder() As String
            Get
                Return _appPath & "\" & _languagesFolder
            End Get
        End Property

        Public Function GetLanguages() As String()
            Dim result As String() = IO.Directory.GetFiles(Folder, "*.lng")

            For i As Integer = 0 To result.GetUpperBound(0)
                ' Strips the folder prefix and then the extension, so "C:\App\Lng\English.lng"
                ' with Folder "C:\App\Lng" becomes "English".
                result(i) = result(i).Substring(Folder.Length + 1)
                result(i) = result(i).Substring(0, result(i).LastIndexOf(".lng"))
            Next

            Return result
        End Function

        Public Property CurrentFile() As String
            Get
                Return _currentFile
            End Get
            Set
                ' A path that does not exist is silently ignored, and the previous file and its
                ' strings stay loaded; loading finishes before the event fires, so handlers see
                ' the new strings.
                If IO.File.Exists(value) Then
                    _currentFile = value
                    LoadFile()
                    RaiseEvent LanguageFileChanged(Me, EventArgs.Empty)
                End If
            End Set
        End Property

        Private Sub LoadFile()
            _lngKeys.Clear()
            _lngValues.Clear()
            Dim reader As New IO.StreamReader(CurrentFile)

            Dim line As String
            ' A blank line or a line without "=" is skipped through the catch; reading stops at
            ' end of file.
            Do
                Dim twoParts As String() = New String(1) {}
                line = reader.ReadLine()
                Try
                    If line.StartsWith("//") Then Continue Do
                    ' Also removes one space before "//", so "ok=Yes //note" gives "ok=Yes".
                    If line.Contains("//") Then
                        Dim cut As Integer = line.IndexOf("//")
                        If line(cut - 1) = " "c Then cut -= 1
                        line = line.Remove(cut)
                    End If

                    twoParts = line.Split(New Char() {"="c}, 2)
                    ' The value is added before the key, but a line without "=" throws here before
                    ' either Add, so both collections always keep the same length.
                    _lngValues.Add(twoParts(1))
                    ' Keys are lowercased but not trimmed, and values are kept as written; a
                    ' repeated key is added again, but lookups only ever find its first
                    ' occurrence.
                    _lngKeys.Add(twoParts(0).ToLower())
                Catch
                End Try
            Loop While line IsNot Nothing

            reader.Close()
        End Sub

        Public Sub FromLanguageName(name As String)
            CurrentFile = Folder & "\" & name & ".lng"
        End Sub

        Default Public ReadOnly Property Item(key As String) As String
            Get
                Try
                    Return getLangString(key)
                Catch
                    ' For a key that is not loaded, IndexOf returns -1 and the collection indexer
                    ' throws, so the key itself is shown instead.
                    Return key
                End Try
            End Get
        End Property

        Private Function getLangString(key As String) As String
            Return _lngValues(_lngKeys.IndexOf(key.ToLower()))
        End Function

        Private _lngKeys As Collection(Of String)
        ''' <summary>
        ''' All keys (short name) of the current language.
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public ReadOnly Property Keys() As Collection(Of String)
            Get
                Return _lngKeys
            End Get
        End Property

        Private _lngValues As Collection(Of String)
        ''' <summary>
        ''' All values (description) of the current language.
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public ReadOnly Property Values() As Collection(Of String)
            Get
                Return _lngValues
            End Get
        End Property

        Public Event LanguageFileChanged As EventHandler
    End Class
End Namespace
