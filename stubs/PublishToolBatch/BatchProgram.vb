' Stand-in for the maker's batch program PublishToolBatch.exe, not that program. The publish tool's
' GeneratePDFlist starts it with one ";"-joined argument:
'     list;ApprenticePrinter;ApprenticeFolder;outputPath;merge;jobName;masterdwg;log;timestamp
' The list file holds "---START---", or "---START1---" and the master drawing on the next line, then
' one drawing a line. Each drawing is written to PDF through the Inventor stand-in's PDF translator:
' as <outputPath><drawing>.pdf, or with merge True into one <outputPath><jobName>.pdf with a
' bookmark for each drawing. outputPath is taken under the folder holding the job folder (the list
' lies in <folder>\<job>\) unless it is rooted. With masterdwg True the master drawing's PDF is
' written to <job>\Masterdrawing\ and heads the merged file. Each file is logged in the log file.
' The printer and the Apprentice folder are not used: nothing is printed. Started without
' arguments, it only says what it is.

Imports System.IO
Imports iTextSharp.text
Imports iTextSharp.text.pdf

Module BatchProgram

    Sub Main(ByVal args As String())
        If args.Length = 0 Then
            MessageBox.Show("PublishToolBatch (stand-in): writes the drawings of a Publish Tool drawing list to PDF." & vbCrLf &
                            "The Publish Tool starts it with the list; there is nothing to edit here.", "PublishToolBatch")
            Return
        End If
        ' Started by a path joined with "\", the program's folder is not Mono's base folder: its
        ' libraries are loaded from beside the program.
        AddHandler AppDomain.CurrentDomain.AssemblyResolve,
            Function(sender, e) Reflection.Assembly.LoadFrom(Path.Combine(Path.GetDirectoryName(Reflection.Assembly.GetExecutingAssembly().Location), New Reflection.AssemblyName(e.Name).Name & ".dll"))
        Publish(args)
    End Sub

    Private Sub Publish(ByVal args As String())
        Dim a() As String = String.Join(" ", args).Split(";"c)
        Dim jobFolder As String = Path.GetDirectoryName(a(0))
        Dim outputPath As String = a(3)
        If Not Path.IsPathRooted(outputPath) Then outputPath = Path.GetDirectoryName(jobFolder) & "\" & outputPath
        Dim merge As Boolean = CBool(a(4))
        Dim logFile As String = a(7)
        Dim start As DateTime
        If Not DateTime.TryParse(a(8), start) Then start = Now

        Dim lines() As String = File.ReadAllLines(a(0))
        Dim first As Integer = If(lines(0) = "---START1---", 2, 1)
        Dim IV As New Inventor.Application()
        Dim pdfAddIn As Inventor.TranslatorAddIn = IV.ApplicationAddIns.ItemById("{0AC6FD96-2F4D-42CE-8BE0-8AEA580399E4}")
        Dim tempFolder As String = Path.Combine(Path.GetTempPath(), "PublishToolBatch" & Guid.NewGuid().ToString("N")) & "\"
        Dim pdfFiles As New List(Of String)

        If first = 2 AndAlso CBool(a(6)) Then
            pdfFiles.Add(WritePdf(IV, pdfAddIn, lines(1), jobFolder & "\Masterdrawing\", logFile, start))
        End If
        For Each drawing As String In lines.Skip(first)
            If drawing <> "" Then pdfFiles.Add(WritePdf(IV, pdfAddIn, drawing, If(merge, tempFolder, outputPath), logFile, start))
        Next
        pdfFiles.RemoveAll(Function(f) f Is Nothing)

        If merge AndAlso pdfFiles.Count > 0 Then
            Dim mergeFile As String = outputPath & a(5) & ".pdf"
            MergeWithBookmarks(pdfFiles, mergeFile)
            Log("    Merged PDF: " & Path.GetFileName(mergeFile) & " (" & pdfFiles.Count & " drawings)", logFile, start)
        End If
        If Directory.Exists(tempFolder) Then Directory.Delete(tempFolder, True)
    End Sub

    ''' <summary>Writes the drawing to &lt;folder&gt;&lt;name&gt;.pdf; Nothing when the drawing is missing.</summary>
    Private Function WritePdf(ByVal IV As Inventor.Application, ByVal pdfAddIn As Inventor.TranslatorAddIn, ByVal drawing As String, ByVal folder As String, ByVal logFile As String, ByVal start As DateTime) As String
        If Not File.Exists(drawing) Then
            Log("    Drawing not found: " & drawing, logFile, start)
            Return Nothing
        End If
        Dim oDrawDoc As Inventor.Document = IV.Documents.Open(drawing, False)
        Dim oContext As Inventor.TranslationContext = IV.TransientObjects.CreateTranslationContext
        oContext.Type = Inventor.IOMechanismEnum.kFileBrowseIOMechanism
        Dim oOptions As Inventor.NameValueMap = IV.TransientObjects.CreateNameValueMap
        Dim oDataMedium As Inventor.DataMedium = IV.TransientObjects.CreateDataMedium
        pdfAddIn.HasSaveCopyAsOptions(oDrawDoc, oContext, oOptions)
        oDataMedium.FileName = folder & Path.GetFileNameWithoutExtension(drawing) & ".pdf"
        pdfAddIn.SaveCopyAs(oDrawDoc, oContext, oOptions, oDataMedium)
        oDrawDoc.Close(True)
        Log("    PDF: " & Path.GetFileName(oDataMedium.FileName), logFile, start)
        Return oDataMedium.FileName
    End Function

    ''' <summary>Joins the PDFs into one, each file's first page bookmarked with its name.</summary>
    Private Sub MergeWithBookmarks(ByVal pdfFiles As List(Of String), ByVal mergeFile As String)
        Directory.CreateDirectory(Path.GetDirectoryName(mergeFile))
        Dim doc As New Document()
        Using fs As New FileStream(mergeFile, FileMode.Create)
            Dim writer As PdfWriter = PdfWriter.GetInstance(doc, fs)
            doc.Open()
            Dim cb As PdfContentByte = writer.DirectContent
            For Each pdfFile As String In pdfFiles
                Dim reader As New PdfReader(pdfFile)
                For i As Integer = 1 To reader.NumberOfPages
                    doc.SetPageSize(reader.GetPageSizeWithRotation(i))
                    doc.NewPage()
                    cb.AddTemplate(writer.GetImportedPage(reader, i), 0, 0)
                    If i = 1 Then
                        Dim dest As New PdfDestination(PdfDestination.FIT)
                        Dim outline As New PdfOutline(cb.RootOutline, PdfAction.GotoLocalPage(writer.PageNumber, dest, writer), Path.GetFileNameWithoutExtension(pdfFile))
                    End If
                Next
                reader.Close()
            Next
            doc.Close()
        End Using
    End Sub

    ''' <summary>Appends a line to the publish tool's log, with the seconds since the batch started.</summary>
    Private Sub Log(ByVal text As String, ByVal logFile As String, ByVal start As DateTime)
        If logFile = "" Then Return
        File.AppendAllText(logFile, vbCrLf & text & "  <" & Math.Round(Now.Subtract(start).TotalSeconds, 2) & ">")
    End Sub

End Module
