' Stand-in for Autodesk Inventor's API: add-ins and file translators. A translator writes a small
' file made from the document's data (its name, sheets, properties and the options it was given),
' not a real export.

Partial Public Class ApplicationAddIns
    Implements IEnumerable

    Private ReadOnly _addIns As New List(Of ApplicationAddIn)

    Friend Sub New()
        Add(New TranslatorAddIn("{0AC6FD96-2F4D-42CE-8BE0-8AEA580399E4}", "Translator: PDF", AddressOf PdfFile.WriteDocument))
        AddDrawingTranslators()
    End Sub

    ''' <summary>The host registers each add-in it loads here.</summary>
    Public Sub Add(ByVal addIn As ApplicationAddIn)
        _addIns.Add(addIn)
    End Sub

    Public ReadOnly Property Count As Integer
        Get
            Return _addIns.Count
        End Get
    End Property

    Default Public ReadOnly Property Item(ByVal Index As Integer) As ApplicationAddIn
        Get
            Return _addIns(Index - 1)
        End Get
    End Property

    Public Function ItemById(ByVal ClientId As String) As ApplicationAddIn
        Dim a As ApplicationAddIn = _addIns.FirstOrDefault(Function(x) String.Equals(x.ClassIdString, ClientId, StringComparison.OrdinalIgnoreCase))
        If a Is Nothing Then Throw New ArgumentException("No add-in " & ClientId)
        Return a
    End Function

    Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
        Return _addIns.ToList().GetEnumerator()
    End Function
End Class

Partial Public Class ApplicationAddIn
    Public Sub New(ByVal classId As String, ByVal displayName As String, Optional ByVal server As Object = Nothing)
        ClassIdString = classId
        Me.DisplayName = displayName
        Me.Server = server
        Activated = True
    End Sub

    Public ReadOnly Property ClassIdString As String
    Public ReadOnly Property DisplayName As String
    Public Property Activated As Boolean
    ''' <summary>The add-in server object the host created.</summary>
    Public ReadOnly Property Server As Object

    Public ReadOnly Property Automation As Object
        Get
            Dim s As ApplicationAddInServer = TryCast(Server, ApplicationAddInServer)
            Return If(s Is Nothing, Nothing, s.Automation)
        End Get
    End Property
End Class

Partial Public Class TranslatorAddIn
    Inherits ApplicationAddIn

    Private ReadOnly _writer As Action(Of Object, NameValueMap, String)

    Friend Sub New(ByVal classId As String, ByVal displayName As String, ByVal writer As Action(Of Object, NameValueMap, String))
        MyBase.New(classId, displayName)
        _writer = writer
    End Sub

    Public Function HasSaveCopyAsOptions(ByVal SourceObject As Object, ByVal Context As TranslationContext, ByVal Options As NameValueMap) As Boolean
        Return SourceObject IsNot Nothing
    End Function

    Public Sub SaveCopyAs(ByVal SourceObject As Object, ByVal Context As TranslationContext, ByVal Options As NameValueMap, ByVal TargetData As DataMedium)
        ' SaveCopyAs never reads Context or TargetData.MediumType, and the file holds only what
        ' this add-in's writer lists. For the PDF add-in that is PdfFile's text listing, not
        ' Inventor's drawn export.
        Dim path As String = Document.NormalPath(TargetData.FileName)
        Dim dir As String = IO.Path.GetDirectoryName(path)
        If dir <> "" Then IO.Directory.CreateDirectory(dir)
        _writer(SourceObject, Options, path)
    End Sub
End Class

Partial Public Class TranslationContext
    Public Property Type As IOMechanismEnum = IOMechanismEnum.kUnspecifiedIOMechanism
    Public Property OpenIntoExisting As Object
End Class

Partial Public Class DataMedium
    Public Property FileName As String = ""
    Public Property MediumType As MediumTypeEnum = MediumTypeEnum.kFileNameMedium
End Class

''' <summary>A plain text PDF: one page per sheet (or one page) listing the document's data.</summary>
Public NotInheritable Class PdfFile
    Private Sub New()
    End Sub

    Friend Shared Sub WriteDocument(ByVal source As Object, ByVal options As NameValueMap, ByVal path As String)
        Dim doc As _Document = CType(source, _Document)
        Dim header As New List(Of String) From {doc.DisplayName}
        For i As Integer = 1 To options.Count
            header.Add(options.Name(i) & "=" & Convert.ToString(options.Item(i), Globalization.CultureInfo.InvariantCulture))
        Next
        Dim pages As New List(Of List(Of String))
        Dim drawing As DrawingDocument = TryCast(doc, DrawingDocument)
        If drawing IsNot Nothing Then
            For Each s As Sheet In drawing.Sheets
                Dim lines As New List(Of String)(header) From {s.Name}
                For Each v As XElement In s.Xml.Elements()
                    lines.Add(v.Name.LocalName & " " & String.Join(" ", v.Attributes().Select(Function(a) a.Name.LocalName & "=" & a.Value)))
                Next
                pages.Add(lines)
            Next
        Else
            pages.Add(header)
        End If
        Write(path, pages)
    End Sub

    ''' <summary>Writes a PDF of the given pages, each a list of text lines.</summary>
    Public Shared Sub Write(ByVal path As String, ByVal pages As List(Of List(Of String)))
        Dim objects As New List(Of String)
        Dim kids As New List(Of String)
        objects.Add("<< /Type /Catalog /Pages 2 0 R >>")
        objects.Add("") ' the page tree, filled in below
        objects.Add("<< /Type /Font /Subtype /Type1 /BaseFont /Helvetica >>")
        For Each page As List(Of String) In pages
            Dim text As New Text.StringBuilder("BT /F1 11 Tf 40 800 Td 14 TL")
            For Each l As String In page
                text.Append(" (" & l.Replace("\", "\\").Replace("(", "\(").Replace(")", "\)") & ") '")
            Next
            text.Append(" ET")
            objects.Add("<< /Length " & text.Length & " >>" & vbLf & "stream" & vbLf & text.ToString() & vbLf & "endstream")
            objects.Add("<< /Type /Page /Parent 2 0 R /MediaBox [0 0 595 842] /Resources << /Font << /F1 3 0 R >> >> /Contents " & objects.Count & " 0 R >>")
            kids.Add(objects.Count & " 0 R")
        Next
        objects(1) = "<< /Type /Pages /Kids [" & String.Join(" ", kids) & "] /Count " & kids.Count & " >>"
        Dim pdf As New Text.StringBuilder("%PDF-1.4" & vbLf)
        Dim offsets As New List(Of Integer)
        For i As Integer = 0 To objects.Count - 1
            offsets.Add(pdf.Length)
            pdf.Append((i + 1) & " 0 obj" & vbLf & objects(i) & vbLf & "endobj" & vbLf)
        Next
        Dim xref As Integer = pdf.Length
        pdf.Append("xref" & vbLf & "0 " & (objects.Count + 1) & vbLf & "0000000000 65535 f " & vbLf)
        For Each o As Integer In offsets
            pdf.Append(o.ToString("0000000000") & " 00000 n " & vbLf)
        Next
        pdf.Append("trailer" & vbLf & "<< /Size " & (objects.Count + 1) & " /Root 1 0 R >>" & vbLf & "startxref" & vbLf & xref & vbLf & "%%EOF" & vbLf)
        ' Encoding.ASCII turns every character outside ASCII into a question mark, so accented
        ' names or property values come out changed. Inventor's own PDF export keeps them.
        IO.File.WriteAllText(path, pdf.ToString(), Text.Encoding.ASCII)
    End Sub
End Class

Public Enum IOMechanismEnum
    kUnspecifiedIOMechanism = 13057
    kFileBrowseIOMechanism = 13058
    kDataDropIOMechanism = 13059
End Enum

Public Enum MediumTypeEnum
    kFileNameMedium = 56577
    kDataObjectMedium = 56578
End Enum
