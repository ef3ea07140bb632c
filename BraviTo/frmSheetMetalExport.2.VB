Imports Microsoft.Win32
Imports System.Runtime.InteropServices
Imports Inventor
Imports System.IO
Imports System.Reflection
Imports System.Type
Imports System.Array
Imports System.Activator
Imports System.Xml
Imports System.Math
Imports System.DBNull
Imports System.Text.UTF8Encoding
Imports MatPropDXF
Imports System.Globalization.CultureInfo
Imports System.Text

Imports System.Drawing.Color
Imports Inventor.NameValueMap
Imports System.Drawing.Image
Imports System.Xml.XPath
Imports System.Windows.Forms.TreeViewEventArgs
Imports System.Windows.Forms.ListViewItem
Imports System.Globalization
Imports System.ComponentModel
Imports System.Configuration

Partial Public Class frmSheetMetalExport
    Inherits System.Windows.Forms.Form

#Region "Variables"

    Private iProps As Properties = New Properties
    Dim bExitFlag As Boolean = False
    Private pdfFlag As Boolean = False
    Private partFlag As Boolean = False
    Private FolderPartsFlag As Boolean = False
    Dim FilterUpdate As Boolean = False
    Dim Parameter As Parameters = New Parameters
    Dim AllPartsList As ArrayList = New ArrayList
    Dim CountDrawingsList As ArrayList = New ArrayList
    Dim FindDrawingList As ArrayList = New ArrayList

    Dim pdfQTYlist As ArrayList = New ArrayList
    Dim MultiBodylist As ArrayList = New ArrayList

    ReadOnly imgCheck2 As Icon = My.Resources.Yes
    ReadOnly imgUncheck2 As Icon = My.Resources._Nothing
    Private ReadOnly ImgDWG As System.Drawing.Icon = My.Resources.InventorDwg
    Private ReadOnly ImgIDW As Icon = My.Resources.InventorIDW

    Dim strAppName As String = My.Resources.AppName & " Lite"
    Dim bOverWriteFiles As Boolean = True

    Dim itextExist As Boolean = False

    Public bBOMstructure As Byte = 1

    Dim intCountRowsBom As Integer = 0
    Dim iJobNumber As Integer = 1

    Dim utf8WithoutBom As New System.Text.UTF8Encoding(False)
    Dim sep As String = System.Globalization.CultureInfo.CurrentCulture.NumberFormat.NumberDecimalSeparator
    Private lng As Object = New LanguagesLib.Languages(My.Application.Info.DirectoryPath, "Languages")

#End Region

#Region "Form_Load"
    Public Sub New(ByVal g_inventorApplication As Inventor.Application, ByVal SheetMetalLic As String, ByVal NoDocsOpen As Boolean)

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call.
        IV = g_inventorApplication
        oLang = IV.LanguageCode
        bSilentOperation = IV.SilentOperation
        oDoc = IV.ActiveEditDocument

        Try
            WelkeHandler = IV.ApplicationAddIns.ItemById("{3AD251E3-02DD-4B8C-8882-86C97C80E00C}").Activated
        Catch ex As Exception
        End Try

        Dim AssemblyFolder As String = System.Environment.GetFolderPath(System.Environment.SpecialFolder.CommonApplicationData).ToString + "\GalroroMD\Assemblies\"
        Dim AddinFolder As String = My.Application.Info.DirectoryPath + "\"
        Dim oHandels As New MatpropUtilities.Handelingen
        oHandels.userMPFolder = AssemblyFolder
        oHandels.AssyFolder = AddinFolder

        If WelkeHandler Then
            oHandels.LoadAssemblies()
        Else
            AddHandler AppDomain.CurrentDomain.AssemblyResolve, AddressOf oHandels.MyResolveEventHandler
        End If

        '--------------------------------------------------------------------------------------------------

        Dim strReadOnlyMark As String = ""
        Dim strFullFileName As String = ""

        Dim oDesignProject As Inventor.DesignProject = IV.DesignProjectManager.ActiveDesignProject
        Me.Icon = My.Resources.LogoPT

        tsmiHelp.Image = My.Resources.Help_symbol.ToBitmap
        tsmResetDisplayName.Image = My.Resources.Sync.ToBitmap
        tsmiOpenPart.Image = My.Resources.InventorPart.ToBitmap
        tsmiPrintDrawing.Image = My.Resources.PrinterSmall.ToBitmap
        tsmiQtyField.Image = My.Resources.Qty.ToBitmap
        tsmiPartsListExcel.Image = My.Resources.Excel.ToBitmap

        tsmiOpenDrawing.Image = ImgDWG.ToBitmap
        tsmiSetFilter.Image = My.Resources.Filter.ToBitmap
        tsmiSettings.Image = My.Resources.Application.ToBitmap
        tsmiAbout.Image = My.Resources.About.ToBitmap
        cmsiAddToFile.Image = My.Resources.Modify.ToBitmap
        cmsiDeleteFromFile.Image = My.Resources.Delete.ToBitmap
        cmsiOpenFile.Image = My.Resources.Text.ToBitmap
        btnHelp.Image = My.Resources.Help_symbol.ToBitmap
        btnToggle.Image = My.Resources.Visible.ToBitmap
        tsmiCreateDrawings.Image = ImgDWG.ToBitmap
        tsmiCreateDrawing.Image = ImgDWG.ToBitmap


        AssembliesFolder = System.Environment.GetFolderPath(System.Environment.SpecialFolder.CommonApplicationData).ToString + "\GalroroMD\Assemblies"

        If My.Settings.FindDrawings Then
            FindDrawingList.Clear()
            If Not FillDrawingList() Then
                MessageBox.Show("Error found in your ipj file" & vbCrLf & "There is no workspace", strAppName, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End If

        oDesignProjectMgr = IV.DesignProjectManager
        oLayerXMLfile = oDesignProjectMgr.ActiveDesignProject.DesignDataPath & "Matprop\DXFlayers.xml"

        '-------------------------------------------------------------------------------------
        strSheetMetalLic = SheetMetalLic

        If SheetMetalLic.Chars(0) = "1" And SheetMetalLic.Chars(1) = "0" Then
            strAppName = My.Resources.AppName & " " & lng("Trial")
        End If

        If SheetMetalLic.Chars(0) = "0" And SheetMetalLic.Chars(1) = "0" Then
            strAppName = My.Resources.AppName & " Lite"
        End If

        If SheetMetalLic.Chars(0) = "0" And SheetMetalLic.Chars(1) = "1" Then
            strAppName = My.Resources.AppName & " Pro"
        End If

        If SheetMetalLic.Chars(0) = "1" And SheetMetalLic.Chars(1) = "1" Then
            strAppName = My.Resources.AppName & " Pro"
        End If


        If SheetMetalLic.Chars(0) = "1" Or SheetMetalLic.Chars(1) = "1" Then
            bSheetMetalLic = True
            cmsiAddToFile.Enabled = True
            cmsiDeleteFromFile.Enabled = True
            If oDesignProject.ProjectType = DesignProjectTypeEnum.kVaultMode Then
                tsmSeparator2.Visible = True
                tsmAddToVault.Visible = True
            End If

            For Each iAddIn As ApplicationAddIn In IV.ApplicationAddIns
                If iAddIn.ClassIdString = "{3EE52B28-D6E0-4EA4-8AA6-C2A266DEBB88}" Then
                    rbnExportOptions3DPDF.Enabled = True
                    Exit For
                End If
            Next

            chkInclMasterDrawing.Checked = My.Settings.InclMasterDrawing

            'Batch
            strAblaufFile = oDesignProjectMgr.ActiveDesignProject.DesignDataPath & "Matprop\Batch Configuration.xml"
            If System.IO.File.Exists(strAblaufFile) Then
                rbnExportOptionsBatch.Visible = True
            End If

        Else
            If My.Settings.InclMasterDrawing Then
                My.Settings.InclMasterDrawing = False
            End If
            chkInclMasterDrawing.Enabled = False

            If My.Settings.CreateFolders Then
                My.Settings.CreateFolders = False
            End If

            If Not My.Settings.UseSuffixFilenaming Then
                My.Settings.UseSuffixFilenaming = True
            End If

            If My.Settings.CreateExtends Then
                My.Settings.CreateExtends = False
            End If

            If My.Settings.InsertBendInfo Then
                My.Settings.InsertBendInfo = False
            End If

            If My.Settings.LinkDXF Then
                My.Settings.LinkDXF = False
            End If

            If My.Settings.SetScale Then
                My.Settings.SetScale = False
            End If

            My.Settings.InseparableParts = True

            My.Settings.Save()
        End If

        If Not System.IO.File.Exists(AssembliesFolder & "\itextsharp.dll") Then
            btnExpand.Visible = False
            tsmPartsListPDF.Visible = False

            chkPDFMergeFrontSheet.Checked = False
            chkPDFMergeAll.Checked = False
            CHKPDFDeleteMerge.Checked = False

            itextExist = False
        Else
            itextExist = True
        End If


        If NoDocsOpen Then

            bNoDocsOpen = True

            tsImage1.Image = ImgDWG.ToBitmap

            tsSeparator2.Visible = False
            tsSeparator3.Visible = False
            tsLabel2.Visible = False
            tsLabel3.Visible = False
            tsmJobNumber.Visible = False
            tsmUpdateQty.Visible = False
            tsbUpdateQty.Visible = False
            TSDropDownButton1.Enabled = False
            tsmSetDim.Enabled = False
            tsmiQtyField.Enabled = False
            tsmResetDisplayName.Enabled = False
            tsmToggleUnitsToIN.Enabled = False
            tsmToggleUnitsToMM.Enabled = False
            tsmPartsListCSV.Enabled = False
            tsmPartsListPDF.Enabled = False
            tsmiCreateDrawings.Enabled = False
            rbnFlatPatternFolder.Checked = True
            rbnFlatPatternLocation.Enabled = False
            grpExportProperties.Visible = False
            tsmiSetFilter.Enabled = False

            Me.Text = strAppName & " [" & oDesignProject.Name & "]"
            DrawingFolders(oDesignProject.WorkspacePath)
        Else

            strFullFileName = oDoc.FullFileName

            Try
                If (GetAttr(strFullFileName) And FileAttribute.ReadOnly) = FileAttribute.ReadOnly Then
                    strReadOnlyMark = " [" & lng("READ ONLY") & "]"
                End If
            Catch ex As Exception
            End Try

            If strFullFileName = "" Then
                Me.Text = strAppName & " - [" & oDoc.DisplayName & "]"
            Else
                Me.Text = strAppName & " - [" & System.IO.Path.GetFileName(strFullFileName) & "]" & strReadOnlyMark
            End If

            Select Case oDoc.DocumentSubType.DocumentSubTypeID
                Case "{4D29B490-49B2-11D0-93C3-7E0706000000}"
                    tsImage1.Image = My.Resources.InventorPart.ToBitmap
                Case "{9C464203-9BAE-11D3-8BAD-0060B0CE6BB4}"
                    tsImage1.Image = My.Resources.InventorSheetMetal.ToBitmap
                Case "{E60F81E1-49B3-11D0-93C3-7E0706000000}"
                    tsImage1.Image = My.Resources.InventorAssembly.ToBitmap
                Case "{28EC8354-9024-440F-A8A2-0E0E55D635B0}"
                    tsImage1.Image = My.Resources.InventorWeldment.ToBitmap
            End Select

            Try
                Dim strof As String = Nothing

                Dim strTaalBestand As String = iProps.GetTaalBestand(strof, False)

                lng.FromLanguageName(strTaalBestand)
                SetTextLanguages()
            Catch ex As Exception
            End Try
            WorkCenters()


            '---------------------PART------------------------
            If IV.ActiveEditDocument.DocumentType = DocumentTypeEnum.kPartDocumentObject Then

                tsmSelectAllRows.Visible = False
                tsCB0.Enabled = False
                bIsPart = True

                btnExpand.Enabled = False

                If strFullFileName = "" Then
                    MessageBox.Show("Part is not saved" & vbCrLf & "Please save part first.", strAppName, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    Dim otDoc As Inventor.FileDialog = Nothing
                    IV.CreateFileDialog(otDoc)
                    otDoc.Filter = "Inventor Files (*.ipt)|*.ipt"
                    otDoc.DialogTitle = "Save sheet metal part"
                    otDoc.FileName = IV.ActiveEditDocument.DisplayName
                    otDoc.OptionsEnabled = True
                    otDoc.CancelError = False
                    otDoc.ShowSave()
                    If Not otDoc.FileName = "" Then
                        IV.ActiveEditDocument.SaveAs(otDoc.FileName, False)
                    End If
                End If

                Try
                    chkEnableBendLines.Checked = invCustomPropertySet.Item("Bendlines").Value
                Catch ex As Exception
                End Try
                Try
                    chkEnableFeatureLines.Checked = invCustomPropertySet.Item("Featurelines").Value
                Catch ex As Exception
                End Try
                Try
                    chkEnableTangentLines.Checked = invCustomPropertySet.Item("Tangentlines").Value
                Catch ex As Exception
                End Try
                Try
                    chkPolyLine.Checked = invCustomPropertySet.Item("Polylines").Value
                Catch ex As Exception
                End Try
                Try
                    chkExceptFromExport.Checked = invCustomPropertySet.Item("ExceptFromExport").Value
                Catch ex As Exception
                End Try

                SelectFilter(1, False)
                tsCB0.ComboBox.SelectedValue = 1
                '---------------------ASSEMBLY------------------------
            Else
                tsCB0.ComboBox.SelectedValue = My.Settings.FilterIndex
                If tsCB0.ComboBox.SelectedValue = Nothing Then
                    tsCB0.ComboBox.SelectedValue = 1
                End If
                Dim Index As Integer = tsCB0.ComboBox.SelectedValue
                SelectFilter(Index, False)
                oAblaufDoc = oDoc
            End If

            FilterUpdate = True

            If bIsPart Then
                'is part remove stuf
                tsmiPartsLists.Visible = False
                tsmResetDisplayName.Visible = False
                ConvertPartUnitsToolStripMenuItem.Visible = False
                tsmAddToVault.Visible = False
                tsmSeparator2.Visible = False
                tsmSeparator3.Visible = False
                tsmSeparator4.Visible = False
            End If
        End If

        If System.IO.File.Exists(AssembliesFolder & "\PublishToolBatch.exe") Then
            tsmSeparator2.Visible = True
            tsmBatchEditor.Visible = True
        End If
        cboFlatPatternMap.Text = My.Settings.FlatPatternLocatie
        txtFlatPatternSubFolder.Text = My.Settings.FlatPatternSubFolder

        If My.Settings.FlatPatternCheck Then
            rbnFlatPatternLocation.Checked = True
            rbnFlatPatternFolder.Checked = False
            If My.Settings.FlatPatternSubFolderCheck Then
                chkFlatPatternSubFolders.Checked = True
                txtFlatPatternSubFolder.Enabled = True
            Else
                chkFlatPatternSubFolders.Checked = False
                txtFlatPatternSubFolder.Enabled = False
            End If
        Else
            rbnFlatPatternLocation.Checked = False
            rbnFlatPatternFolder.Checked = True
            If My.Settings.FlatPatternSubFolderCheck Then
                chkFlatPatternSubFolders.Checked = True
                txtFlatPatternSubFolder.Enabled = False
            Else
                chkFlatPatternSubFolders.Checked = False
                txtFlatPatternSubFolder.Enabled = False
            End If
        End If

        chkPDFMergeFrontSheet.Checked = My.Settings.PDFMergeFrontSheet
        txtFrontSheetFolder.Text = My.Settings.PDFFrontFile
        chkPDFMergeAll.Checked = My.Settings.PDFMergeAll
        CHKPDFDeleteMerge.Checked = My.Settings.PDFDeleteMerge

        If chkPDFMergeFrontSheet.Checked Then
            txtFrontSheetFolder.Enabled = True
            btnFrontSheetFolder.Enabled = True
        Else
            txtFrontSheetFolder.Enabled = False
            btnFrontSheetFolder.Enabled = False
        End If


        '----------Show beta version in Label -----------------------
        Dim fVersion As FileVersionInfo = FileVersionInfo.GetVersionInfo(My.Application.Info.DirectoryPath & "\BraviTo.dll")
        If fVersion.FilePrivatePart Then
            tslVersion.Visible = True
            tslVersion.Text = "Beta version " & fVersion.FileVersion

            Dim currentDate As Date = Now
            Dim expDate As Date = #01/01/2018#
            Dim ExpDiff As Integer = currentDate.Subtract(expDate).Ticks / 10 ^ 7
            If ExpDiff > 27736600 Then
                MessageBox.Show("Your beta software has expired" & vbCrLf & "Reinstall the official release from www.product-downloads.example", strAppName, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Me.Close()
            End If
        End If


        ' Mono sizes the box to its text, so an empty job number would leave it no width to type
        ' in; it keeps at least its designer width.
        tsmJobNumber.TextBox.MinimumSize = New System.Drawing.Size(82, 0)
        Try
            iProps.iProp = My.Settings.DXFJobNumberField
            Dim InvGrouPropDef As String = iProps.iProp2
            tsmJobNumber.Text = oDoc.PropertySets.Item(InvGrouPropDef).Item(My.Settings.DXFJobNumberField).Value
        Catch ex As Exception
        End Try


        UpdateQty()
        SetHandlers()
    End Sub

    Private Sub frmSheetMetalExport_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Me.Location = New System.Drawing.Point(My.Settings.FormPositionMain.X, My.Settings.FormPositionMain.Y)
        If Not IsOnScreen(Me) Then
            Me.CenterToScreen()
        End If
    End Sub

    Public Function IsOnScreen(ByVal form As Form) As Boolean
        For Each oScreen As Screen In Screen.AllScreens
            Dim formRectangle As New Rectangle(form.Left, form.Top, form.Width, form.Height)
            If oScreen.WorkingArea.Contains(formRectangle) Then
                Return True
            End If
        Next
        Return False
    End Function

#End Region


End Class
