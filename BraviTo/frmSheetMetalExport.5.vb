' Runs a export workflow for the active Inventor document, driven by the XML file at
' strAblaufFile. Each child element of the Workflow root is one step. Its settings pick a grid
' filter, a subfolder, an export type, a prefix, a master-drawing flag and a parts-list setting.
' Each step then hands the checked grid rows to the DXF, STEP, PDF, parts-list or CSV routines,
' which write into the job folder. Progress is written to a log file through CreateLogFile, with
' seconds elapsed since Startup. Afterwards each subfolder that this run created and filled is
' archived, the Masterdrawing folder is removed and Inventor's silent mode is restored.
Option Strict Off
Option Explicit On

Imports System.IO
Imports System.Xml
Imports System.IO.Compression

Partial Public Class frmSheetMetalExport
    Inherits System.Windows.Forms.Form

    'INVENTOR
    'PROGRAMM INTERN

    Public Sub AblaufZenvelin(ByVal oSTEPaddIn As Inventor.TranslatorAddIn, ByVal PDFAddIn As Inventor.TranslatorAddIn)
        ' Declared outside the step loop and never reset, so a STEP step passes whatever an
        ' earlier DXF step assigned, or Nothing if no DXF step ran before it.
        Dim OutputFile As String = Nothing
        ' Reference time for every "<seconds>" stamp in the log and for the final message.
        Dim Startup As DateTime = Now

        'Variable declaration
        Dim FilterNumber As Integer
        ' Grid column that FindJobQuantity works on: 5 by default, 4 when the step's layout
        ' character is "1".
        Dim qtyColumn As Integer

        Dim SubFolder As String
        Dim SubFolderPath As String
        Dim Var2 As String
        Dim JobSubFolder As String
        Dim FileType As String
        Dim Prefix As String
        Dim PartsList As String
        Dim Stempel As Boolean

        ' Both toolbar values are read once here; the quantity is written back to the toolbar
        ' before every step.
        Dim sJobNumber As String = tsmJobNumber.Text
        Dim sFileQty As String = tsmUpdateQty.Text
        Dim sFolderJob As String = Nothing
        Dim bProjectFolderIsCreated As Boolean = False

        ' An empty job number becomes the literal folder name "Job Number", e.g. map "C:\Out"
        ' gives "C:\Out\Job Number". sJobNumber is replaced too, so subfolder paths and archive
        ' names match. The log file name and log messages still use the raw toolbar text.
        If Not sJobNumber = String.Empty Then
            sFolderJob = cboFlatPatternMap.Text & "\" & sJobNumber
        Else
            sFolderJob = cboFlatPatternMap.Text & "\" & "Job Number"
            sJobNumber = "Job Number"
        End If
        ' A failed creation is swallowed, so the flag stays False and the log then reports the
        ' folder as already existing.
        If Not Directory.Exists(sFolderJob) Then
            Try
                'Project-ordner erstellen
                Directory.CreateDirectory(sFolderJob)
                bProjectFolderIsCreated = True
            Catch ex As Exception

            End Try
        Else
            bProjectFolderIsCreated = False
        End If

        'Logfile
        Dim logfile As String = sFolderJob & "\" & System.IO.Path.GetFileNameWithoutExtension(IV.ActiveEditDocument.FullFileName) & "-" & tsmJobNumber.Text & ".log"

        ' Holds only subfolders created during this run; only these are archived at the end, so a
        ' subfolder that already existed is never zipped.
        Dim arrSubFolder As New List(Of String)

        ' A log left by an earlier run under the same name is removed first; if deletion fails the
        ' run continues anyway.
        If File.Exists(logfile) Then
            Try
                File.Delete(logfile)
            Catch ex As Exception

            End Try
        End If

        CreateLogFile("----START LOGFILE PUBLISH TOOL-----" & vbNewLine & _
                      "PT VERSION  " & My.Application.Info.Version.ToString & vbNewLine & _
                      "INVENTOR VERSION  " & IV.SoftwareVersion.DisplayVersion & vbNewLine & _
                      "DESIGN  " & IV.ActiveEditDocument.FullFileName & vbNewLine & _
                      "DATE  " & Now & vbNewLine & _
                      "Language  " & oLang & vbNewLine & "-------------------------------------------------", logfile)

        'Log-Message Project-folder
        If bProjectFolderIsCreated Then
            ' Elapsed time is rounded to two decimals, e.g. 3.456 s is logged as <3.46>.
            CreateLogFile("    Project folder '" & tsmJobNumber.Text & "' new created!  <" & Math.Round(Now.Subtract(Startup).TotalSeconds, 2) & ">", logfile)
        Else
            CreateLogFile("    Project folder: '" & tsmJobNumber.Text & "' already exists!  <" & Math.Round(Now.Subtract(Startup).TotalSeconds, 2) & ">", logfile)
        End If

        'xml Document - start -----
        SubFolder = Nothing
        Var2 = Nothing

        Dim ABLAUFDATEI As New XmlDocument

        ' The file must contain a Workflow root element; its child elements are run as steps in
        ' document order.
        ABLAUFDATEI.Load(strAblaufFile)

        Dim knoten As XmlNode = ABLAUFDATEI.SelectSingleNode("/Workflow")

        ' Stays on for every export below and is set back to bSilentOperation only after
        ' archiving.
        IV.SilentOperation = True
        Dim strLoop As String = Nothing
        Dim xml1 As Integer
        ' xml1 is declared outside the loop, so afterwards it equals the step count and the ZIP
        ' log entry is numbered one past the last step.
        For xml1 = 0 To knoten.ChildNodes.Count - 1
            strLoop = knoten.ChildNodes.Item(xml1).Name
            CreateLogFile(xml1 + 1 & ") --> " & strLoop & "  <" & Math.Round(Now.Subtract(Startup).TotalSeconds, 2) & ">", logfile)

            ' The step is looked up again by element name, so sibling steps sharing a name all
            ' resolve to the first of them.
            Dim auswertung As XmlNode = ABLAUFDATEI.SelectSingleNode("Workflow/" & knoten.ChildNodes.Item(xml1).Name)

            ' Per-step settings are cleared so they do not carry over between steps. FilterNumber
            ' is not cleared, so a step without a Filter setting reuses the previous step's
            ' filter.
            SubFolder = Nothing
            Var2 = Nothing
            FileType = Nothing
            Prefix = Nothing
            PartsList = Nothing
            Stempel = False

            For Each xml2 As XmlNode In auswertung
                ' Each setting element needs a Name attribute. Unknown names are ignored, and CInt
                ' or CBool throw on text they cannot convert.
                Dim settingName As String = xml2.Attributes.GetNamedItem("Name").Value

                Select Case settingName
                    Case "Filter"
                        FilterNumber = CInt(xml2.Attributes.GetNamedItem("Value").Value)

                    Case "Subfolder"
                        SubFolder = xml2.Attributes.GetNamedItem("Value").Value
                    Case "Export"
                        FileType = xml2.Attributes.GetNamedItem("Value").Value
                    Case "Prefix"
                        Prefix = xml2.Attributes.GetNamedItem("Value").Value
                    Case "Masterdwg"
                        Stempel = CBool(xml2.Attributes.GetNamedItem("Value").Value)
                    Case "Partslist"
                        PartsList = xml2.Attributes.GetNamedItem("Value").Value
                End Select

            Next xml2

            'Bestimmen, welche Pläne gemäss gewählter Filterung zu finden sind
            Dim strLayoutFilter As String = My.Settings.LayoutNumbers
            ' Picks this filter's layout character from the LayoutNumbers setting with 1-based
            ' GetChar. For example, "1212" with filter 3 gives "1". An out-of-range index throws
            ' and is caught, keeping the default "2".
            Dim LayoutNummer As Char = "2"c
            Try
                LayoutNummer = GetChar(strLayoutFilter, FilterNumber)
            Catch ex As Exception

            End Try

            Try
                ' If setting the filter throws, the step is logged as unknown and skipped
                ' entirely.
                tsCB0.ComboBox.SelectedValue = FilterNumber
                CreateLogFile("    Set filter: " & tsCB0.ComboBox.Text & "  <" & Math.Round(Now.Subtract(Startup).TotalSeconds, 2) & ">", logfile)
            Catch ex As Exception
                CreateLogFile("    Filter does not exist: " & FilterNumber, logfile)
                Continue For
            End Try
            qtyColumn = 5
            If LayoutNummer.ToString = "1" Then
                qtyColumn = 4
            End If

            'Menge schreiben
            tsmUpdateQty.Text = sFileQty

            ' The Import Parts list holds no quantities to scale.
            If FilterNumber <> 202 And Not FolderPartsFlag Then
                FindJobQuantity(sFileQty, False, qtyColumn)
            End If


            ' A step without a Subfolder setting yields the job folder followed by a double
            ' backslash, because Nothing concatenates as an empty string.
            SubFolderPath = sFolderJob & "\" & SubFolder & "\"

            ' An empty grid skips the step. The exception is a merged-PDF step, which goes on only
            ' if FindDrawingFile finds something for oAblaufDoc.
            If DataGridView1.RowCount > 0 Then
                CreateLogFile("    Number of items: " & DataGridView1.RowCount, logfile)
            Else
                CreateLogFile("    Number of items: 0", logfile)
                If FileType = "2DPDFmerged" Then
                    If FindDrawingFile(oAblaufDoc.FullFileName) = Nothing Then
                        Continue For
                    End If
                Else
                    Continue For
                End If

            End If

            'Erstellen der Ordner gemäss Ablaufliste
            If Not Directory.Exists(SubFolderPath) Then
                Try
                    Directory.CreateDirectory(SubFolderPath)
                    arrSubFolder.Add(SubFolder)
                    CreateLogFile("    Subfolder: '" & SubFolder & "' new created!  <" & Math.Round(Now.Subtract(Startup).TotalSeconds, 2) & ">", logfile)

                Catch ex As Exception

                End Try
            Else
                CreateLogFile("    Subfolder: '" & SubFolder & "' already exists!  <" & Math.Round(Now.Subtract(Startup).TotalSeconds, 2) & ">", logfile)
            End If


            'Files Selektieren
            For rowindex As Integer = 0 To DataGridView1.RowCount - 1

                ' Column 1 is the row's selection flag; checking every row makes the export
                ' routines below process all filtered items.
                If DataGridView1.Rows(rowindex).Cells(1).Value = False Then
                    DataGridView1.Rows(rowindex).Cells(1).Value = True
                End If
            Next rowindex
            CreateLogFile("    All files selected.  <" & Math.Round(Now.Subtract(Startup).TotalSeconds, 2) & ">", logfile)

            'Foldername für Speicherort der Files
            JobSubFolder = sJobNumber & "\" & SubFolder & "\"

            ' A FileType that matches no case still creates the subfolder and checks the rows, but
            ' exports nothing.
            Select Case FileType
                Case "DXF"
                    ' For layout "1" the flat-pattern DXF route is used; any other layout calls
                    ' GenerateSTEP even though the step asks for DXF.
                    OutputFile = "FLAT PATTERN DXF?AcadVersion="
                    ' PartsList is overwritten with the file extension, so a Partslist setting has no
                    ' effect on DXF or STEP steps.
                    PartsList = ".dxf"
                    If LayoutNummer.ToString = "1" Then
                        SheetMetalWrite(OutputFile, PartsList, oSTEPaddIn, FolderPartsFlag, JobSubFolder)
                        CreateLogFile("    Sheet metal DXF-files exported!  <" & Math.Round(Now.Subtract(Startup).TotalSeconds, 2) & ">", logfile)
                    Else
                        GenerateSTEP(oSTEPaddIn, JobSubFolder)
                        CreateLogFile("     ?????!", logfile)
                    End If
                    ' Progress bar is reset after each export so the next step starts from zero.
                    TSProgressBar1.Value = 0


                Case "STEP"

                    PartsList = ".stp"
                    If LayoutNummer.ToString = "1" Then
                        SheetMetalWrite(OutputFile, PartsList, oSTEPaddIn, FolderPartsFlag, JobSubFolder)
                        CreateLogFile("    Sheet metal STEP-files exported!  <" & Math.Round(Now.Subtract(Startup).TotalSeconds, 2) & ">", logfile)
                    Else
                        GenerateSTEP(oSTEPaddIn, JobSubFolder)
                        CreateLogFile("    STEP-files exported!  <" & Math.Round(Now.Subtract(Startup).TotalSeconds, 2) & ">", logfile)
                    End If
                    TSProgressBar1.Value = 0


                Case "2DPDF"

                    ' Filter 202 exports PDFs from a folder instead of the grid. Otherwise the
                    ' numeric argument is 10 for layout "1" and 8 for all others.
                    If FilterNumber = 202 Then
                        GeneratePDFfromFolder(PDFAddIn, JobSubFolder, False)
                    Else
                        If LayoutNummer.ToString = "1" Then
                            If Not GeneratePDFlist(sFolderJob, 10, JobSubFolder, strLoop, False, Stempel, logfile, Startup) Then
                                Continue For
                            End If

                        Else
                            If Not GeneratePDFlist(sFolderJob, 8, JobSubFolder, strLoop, False, Stempel, logfile, Startup) Then
                                Continue For
                            End If

                        End If
                    End If

                Case "2DPDFmerged"

                    If FilterNumber = 202 Then
                        GeneratePDFfromFolder(PDFAddIn, JobSubFolder, True)
                    Else
                        If LayoutNummer.ToString = "1" Then
                            ' The merged variant appends Prefix directly to the relative folder,
                            ' e.g. "123\PDF\" plus a prefix "A_" gives "123\PDF\A_".
                            If Not GeneratePDFlist(sFolderJob, 10, JobSubFolder & Prefix, strLoop, True, Stempel, logfile, Startup) Then
                                Continue For
                            End If

                        Else
                            If Not GeneratePDFlist(sFolderJob, 8, JobSubFolder & Prefix, strLoop, True, Stempel, logfile, Startup) Then
                                Continue For
                            End If

                        End If
                    End If
                Case "PDFpartslist"

                    Dim ABLAUF As New XmlDocument
                    ' With Option Strict Off, an empty Partslist value also counts as Nothing here
                    ' and takes the layout-based ExportPartsListPDF route. DesignDataPath is
                    ' concatenated directly, so it must end in a separator.
                    If PartsList <> Nothing Then
                        ABLAUF.Load(oDesignProjectMgr.ActiveDesignProject.DesignDataPath & "Matprop\Partslist Configuration.xml")
                        ExportPartsListPDF2(PartsList, JobSubFolder & Prefix, ABLAUF)
                    Else
                        If LayoutNummer.ToString = "1" Then
                            ExportPartsListPDF(1, JobSubFolder & Prefix)
                        Else
                            ExportPartsListPDF(0, JobSubFolder & Prefix)
                        End If
                    End If

                    TSProgressBar1.Value = 0
                    CreateLogFile("    Partslist with Prefix '" & Prefix & "' exported!  <" & Math.Round(Now.Subtract(Startup).TotalSeconds, 2) & ">", logfile)

                Case "CSV"
                    ' Column lists come from CSVlist1.txt for layout "1" and CSVlist2.txt
                    ' otherwise, in the project's Matprop folder.
                    Dim strCSVlist As String = Nothing
                    If LayoutNummer.ToString = "1" Then
                        strCSVlist = readListCSVfrmFile(oDesignProjectMgr.ActiveDesignProject.DesignDataPath & "Matprop\CSVlist1.txt")
                        ExportPartsListCSV(strCSVlist, 1, JobSubFolder & Prefix)
                    Else
                        strCSVlist = readListCSVfrmFile(oDesignProjectMgr.ActiveDesignProject.DesignDataPath & "Matprop\CSVlist2.txt")
                        ExportPartsListCSV(strCSVlist, 2, JobSubFolder & Prefix)
                    End If
                    CreateLogFile("    CSV-file with Prefix '" & Prefix & "' exported!  <" & Math.Round(Now.Subtract(Startup).TotalSeconds, 2) & ">", logfile)

            End Select

        Next

        'ZIP-files
        CreateLogFile(xml1 + 1 & ") --> ZIP-files.  <" & Math.Round(Now.Subtract(Startup).TotalSeconds, 2) & ">", logfile)
        'Subfolder archivieren
        For Each strSub As String In arrSubFolder
            Dim FolderSource As String = sFolderJob & "\" & strSub

            ' Counts only top-level files; a subfolder with no files directly in it is not
            ' archived.
            Dim iFiles As Integer = Directory.EnumerateFiles(FolderSource).Count
            If Not iFiles = 0 Then
                ' The archive path always ends in .7z. Without 7z.exe, ZipFile writes a zip
                ' archive under that name while the log reports a .zip extension.
                Dim sZipFile As String = sFolderJob & "\" & strSub & "-" & sJobNumber & ".7z"
                ' If an old archive cannot be deleted, this subfolder is skipped rather than
                ' overwritten.
                If File.Exists(sZipFile) Then
                    Try
                        File.Delete(sZipFile)
                    Catch ex As Exception
                        Continue For
                    End Try
                End If

                Threading.Thread.Sleep(2000)
                Dim sArchiveExt As String = ".zip"
                If File.Exists(AssembliesFolder & "\zipper\7z.exe") Then
                    sArchiveExt = ".7z"
                    Dim pro As New ProcessStartInfo
                    pro.FileName = AssembliesFolder & "\zipper\7z.exe"
                    ' Both paths are quoted so spaces survive. The trailing \* adds the
                    ' folder's contents, not the folder itself.
                    pro.Arguments = "a " & ControlChars.Quote & sZipFile & ControlChars.Quote & " " & ControlChars.Quote & FolderSource & ControlChars.Quote & "\*"
                    Dim p As Process = Process.Start(pro)
                    ' Waiting makes archiving sequential and ensures 7-Zip has finished before the
                    ' Masterdrawing folder is deleted.
                    p.WaitForExit()
                Else
                    ZipFile.CreateFromDirectory(FolderSource, sZipFile)
                End If

                'Log-Message ZIP
                CreateLogFile("    ZIP-file '" & strSub & "-" & sJobNumber & sArchiveExt & "' new created!  <" & Math.Round(Now.Subtract(Startup).TotalSeconds, 2) & ">", logfile)
            End If

        Next strSub

        'Masterdrawing löschen, falls vorhanden
        If (Directory.Exists(sFolderJob & "\Masterdrawing\")) Then
            ' Recursive delete runs after archiving. It is not inside a Try, so a locked file ends
            ' the method before silent mode is restored.
            Directory.Delete(sFolderJob & "\Masterdrawing\", True)
        End If
        IV.SilentOperation = bSilentOperation

        'Logfile anschauen?
        Dim answer As Integer = MessageBox.Show("Finished in " & Math.Round(Now.Subtract(Startup).TotalSeconds, 2) & " seconds!" & vbNewLine & "View log file?", strAppName, MessageBoxButtons.YesNo, MessageBoxIcon.Information)
        ' The closing log lines are written only after the user dismisses the message box.
        CreateLogFile("-------------------------------------------------" & vbNewLine & "END OF LOG FILE", logfile)
        If answer = DialogResult.Yes Then
            ' Opens the log with the shell's default application for .log files.
            System.Diagnostics.Process.Start(logfile)
        End If

    End Sub

End Class
