' Builds the licensing and about window for an Inventor add-in. The constructor loads the
' interface language and the stored license key, asks SecurityManager for the license and trial
' state, and lists the file versions of DLLs in the application folder and in a shared common-data
' folder. btnActivate_Click checks a typed key with SecurityManager.CheckKey and writes it to the
' license file that LicenseKey reads back, or renews the trial when a fixed keyword is typed. The
' auto-update checkbox keeps a folder and an on/off flag under a second per-user registry key.
Imports System.IO
Imports Microsoft.Win32

Public Class frmActivation
    Private _invApp As Inventor.Application
    Private _started As Boolean = False
    Dim bExitFlag As Boolean = False
    Dim lng = New LanguagesLib.Languages(My.Application.Info.DirectoryPath, "Languages")

    ''' <summary>
    ''' 0 after an activation attempt, 1 after a key press in the key box, 2 after a key press in
    ''' the special key box.
    ''' </summary>
    Dim WelkeKnop As Integer = 0

    ''' <summary>
    ''' Holds the 2012 key during construction, then the 2018 key; AutoUpdate reopens and closes it
    ''' on every change.
    ''' </summary>
    Dim regVersion As RegistryKey = Nothing
    Dim oUpdatePath As String = Nothing

    Public Sub New(g_inventorApplication As Inventor.Application)
        MyBase.New()
        'This call is required by the windows form designer
        InitializeComponent()
        _invApp = g_inventorApplication

        btnCopySerial.Image = My.Resources.CopyFile.ToBitmap

        Dim foldercommon As String = System.Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData).ToString & "\ValreRia\Assemblies"
        regVersion = Registry.CurrentUser.OpenSubKey("SOFTWARE\\MatProp\\2012", False)
        Try
            Dim sTaalNaam As String = Nothing
            ' GetTaalBestand returns the registry's Language value, or Nothing if the key is
            ' absent; any failure here leaves the designer texts in place.
            lng.FromLanguageName(GetTaalBestand(sTaalNaam, False, regVersion))
            SetTextLanguages()
        Catch ex As Exception
        End Try
        Dim sSoftwareVersion As String = g_inventorApplication.SoftwareVersion.DisplayVersion
        Dim sKey As String = Nothing
        Dim bCheckDate As Boolean
        Dim TheSecurityManager1 As New SecurityManager
        Dim _Serial As Long = TheSecurityManager1.GetSerial()
        txtSerial.Text = _Serial
        ' LicenseKey returns Nothing when no license file exists, and VB treats Nothing as equal
        ' to "", so a missing file shows the trial text. Tag "1" marks a key that was loaded from
        ' the file.
        If LicenseKey(sKey) = "" Then ' Then not activated
            txtKey.Text = lng("Trial version")
        Else
            txtKey.Text = LicenseKey(sKey)
            txtKey.Tag = "1"
        End If
        ' The trial branch runs only when LicenseCheck fails for this Inventor version, even if a
        ' key file exists.
        If TheSecurityManager1.LicenseCheck(sSoftwareVersion) Then
            txtActivation.Text = lng("License expiration: No expiration") 'licensed
        Else
            If TheSecurityManager1.CheckDate(bCheckDate) Then
                ' The key is read afresh: CheckDate above may just have made it, and closing its handle
                ' there empties other open handles to it under Mono.
                Dim oEerstKeerStart As Integer = CType((Registry.CurrentUser.OpenSubKey("SOFTWARE\\MatProp\\2012", False).GetValue("Version", 0)), Integer)
                ' Works in seconds: with Version 1,000,000, 30 trial days and GetTrialStart
                ' 3,000,000, the result is (1,000,000 + 2,592,000 - 3,000,000) / 86400 = 6.85,
                ' which rounds up to 7 days.
                txtActivation.Text = lng("Trial expires in") & ": " & Math.Ceiling(((oEerstKeerStart + TheSecurityManager1.GetTrialDays * 86400) - TheSecurityManager1.GetTrialStart) / 86400) & " " & lng("days")
            Else
                txtActivation.Text = lng("Trial expired. Some functions are disabled.")
                ' A key loaded from the file is hidden again when the trial has run out.
                If txtKey.Tag = "1" Then txtKey.Text = lng("Trial version")
            End If
        End If

        Dim sServicePack As String = Nothing

        ' The service pack suffix is shown only for major versions below 21.
        If g_inventorApplication.SoftwareVersion.Major < 21 Then
            sServicePack = " SP" & g_inventorApplication.SoftwareVersion.ServicePack
        End If

        grpInventorVersion.Text = "Inventor " & g_inventorApplication.SoftwareVersion.DisplayVersion & sServicePack
        tsCopyright.Text = My.Application.Info.Copyright
        Me.PictureBox1.Image = My.Resources.LogoPublishTool.ToBitmap

        Dim di As New IO.DirectoryInfo(My.Application.Info.DirectoryPath)
        Dim diCommonAssembly As New IO.DirectoryInfo(foldercommon)
        Dim sDllVersion As String = String.Empty
        Dim sDllInternalName As String = String.Empty
        Try
            ' A folder that cannot be read skips the whole list, and a file whose version info
            ' fails is skipped alone, so the grid can be partial.
            Dim aryFi As IO.FileInfo() = di.GetFiles("*.dll")
            Dim fi As IO.FileInfo

            For Each fi In aryFi
                Try
                    sDllVersion = FileVersionInfo.GetVersionInfo(My.Application.Info.DirectoryPath & "\" & fi.Name).FileVersion
                    sDllInternalName = FileVersionInfo.GetVersionInfo(My.Application.Info.DirectoryPath & "\" & fi.Name).InternalName
                    ' The window title takes its version from the DLL with this internal name, so
                    ' the title keeps the designer text if that DLL is absent.
                    If sDllInternalName = "BraviTo.dll" Then Me.Text = My.Resources.AppName & "  " & sDllVersion
                    Dim row As String() = New String() {sDllInternalName, sDllVersion}

                    Me.DataGridView1.Rows.Add(row)
                Catch ex As Exception
                End Try
            Next 'fi
        Catch ex As Exception
        End Try

        Try
            Dim aryFi As IO.FileInfo() = diCommonAssembly.GetFiles("*.dll")
            Dim fi As IO.FileInfo

            For Each fi In aryFi
                Try
                    sDllVersion = FileVersionInfo.GetVersionInfo(foldercommon & "\" & fi.Name).FileVersion
                    sDllInternalName = FileVersionInfo.GetVersionInfo(foldercommon & "\" & fi.Name).InternalName
                    Dim row As String() = New String() {sDllInternalName, sDllVersion}

                    Me.DataGridView1.Rows.Add(row)
                Catch ex As Exception
                End Try
            Next 'fi
        Catch ex As Exception
        End Try

        Dim JMSCLVersion As Integer
        Dim sSPSheetmetalpath As String = My.Application.Info.DirectoryPath & "\BraviTo.dll"
        Dim SSdll As Boolean = False
        If File.Exists(sSPSheetmetalpath) Then
            ' A nonzero private build number on this DLL is what makes the special key field
            ' appear.
            If (FileVersionInfo.GetVersionInfo(sSPSheetmetalpath).FilePrivatePart) <> 0 Then
                SSdll = True
            End If
        End If

        If SSdll Then
            Const sSPSheetmetalKey As String = "JMSCL"
            ' This reads through the 2012 key opened above. A stored value of 0 means no beta date
            ' has been recorded.
            JMSCLVersion = CType((regVersion.GetValue(sSPSheetmetalKey, 0)), Integer)
            Dim bCheckSSdate As Boolean = TheSecurityManager1.TempLicense(False)
            If bCheckSSdate Then
                Me.txtSpecialKey.Enabled = False
                ' Same day arithmetic as the trial message, but it starts from the JMSCL value and
                ' uses GetTrialStart1.
                txtSpecialKey.Text = (Math.Ceiling(((JMSCLVersion + TheSecurityManager1.GetTrialDays * 86400) - TheSecurityManager1.GetTrialStart1) / 86400)) & " " & lng("days left")
            Else
                If JMSCLVersion <> 0 Then
                    txtSpecialKey.Text = "Beta expired"
                    txtSpecialKey.Enabled = False
                End If
            End If
            lblSpecialKey.Visible = True
            txtSpecialKey.Visible = True
        End If

        ' regVersion is replaced by the 2018 key here, and this handle is closed after the update
        ' settings are read.
        regVersion = Microsoft.Win32.Registry.CurrentUser.OpenSubKey("SOFTWARE\\MatProp\\2018", False)
        If (regVersion IsNot Nothing) Then
            oUpdatePath = CStr(regVersion.GetValue("PT_UpdatePath"))
            ' AutoUpdate stores the flag as the string "1", and the late-bound comparison with the
            ' number 1 converts it.
            If regVersion.GetValue("PT_Update") = 1 Then chkAutoUpdate.Checked = True
            regVersion.Close()
        End If
        ' The handler is attached only after the checkbox has been set from the registry, so
        ' restoring a checked state does not open the folder dialog.
        SetHandlers()
    End Sub


    ''' <summary>
    ''' The Key argument is returned unchanged when the file is missing, and the file's whole text
    ''' is returned otherwise, including the line break that btnActivate_Click writes.
    ''' </summary>
    Public Function LicenseKey(ByVal Key As String) As String
        Dim sFolder As String = System.Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData).ToString & "\ValreRia\MatProp"
        Dim sLicDirectory As String = sFolder & "\Licensekey.mplic"
        If File.Exists(sLicDirectory) Then
            Dim objReader As New StreamReader(sLicDirectory, False)
            Key = objReader.ReadToEnd
            objReader.Close()
        End If
        Return Key
    End Function

    Private Sub btnActivate_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnActivate.Click
        Dim LicKey As String = txtKey.Text
        Dim bNoExpire As Boolean = False
        Dim sFolder As String = System.Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData).ToString & "\ValreRia\Matprop"

        Dim TheSecurityManager1 As New SecurityManager
        If TheSecurityManager1.CheckKey(LicKey) Then
            Dim sLicDirectory As String = sFolder & "\Licensekey.mplic"
            ' An existing file is deleted first, so a failed delete reports missing write
            ' permission and stops before any write.
            If File.Exists(sLicDirectory) Then
                Try
                    File.Delete(sLicDirectory)
                Catch ex As Exception
                    MessageBox.Show("You have no write permissions in folder:" & vbCrLf & sFolder & vbCrLf & "Enable write permissions and retry.", "MatProp Activation", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    Exit Sub
                End Try
            Else
                ' A failure to create the folder is ignored here; the StreamWriter below then
                ' fails if the folder still does not exist.
                Dim diRoot As New DirectoryInfo(sFolder)
                Try
                    If diRoot.Exists = False Then
                        diRoot.Create()
                    End If
                Catch ex As Exception
                End Try
            End If

            Dim objWriter As New StreamWriter(sFolder & "\Licensekey.mplic", False)
            objWriter.WriteLine(LicKey)
            objWriter.Close()

            txtActivation.Text = "This product is activated now!"
            btnActivate.Enabled = False
            MessageBox.Show("Activation was successful" & vbCrLf & "Please restart Inventor", "MatProp", MessageBoxButtons.OK, MessageBoxIcon.Information)
        Else
            ' A key that fails CheckKey but equals this exact text renews the trial instead of
            ' activating.
            If txtKey.Text = "trial+30" Then
                If TheSecurityManager1.RenewTrial(bNoExpire) Then
                    MessageBox.Show("Trial renewed!" & vbCrLf & "Please restart Inventor", "MatProp", MessageBoxButtons.OK, MessageBoxIcon.Information)
                    btnActivate.Enabled = False
                    txtActivation.Text = lng("Trial expires in") & ": 30 " & lng("days")
                Else
                    MessageBox.Show(lng("Renew trial failed"), "MatProp", MessageBoxButtons.OK, MessageBoxIcon.Error)
                End If
            Else
                MessageBox.Show(lng("Activation failed"), "MatProp", MessageBoxButtons.OK, MessageBoxIcon.Error)
            End If
        End If
        ' The reset runs after every attempt, whether it succeeded or failed.
        WelkeKnop = 0
    End Sub

    Private Sub btnCancelActivate_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancelActivate.Click
        Try
            bExitFlag = False
            Me.Close()
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Activation1", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Exit Sub
        End Try
    End Sub

    Private Sub txtKey_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtKey.KeyPress
        ' Typing is ignored while the box still holds the stored key text.
        If txtKey.Text = LicenseKey(Nothing) Then Exit Sub
        ' Character 22 with only Ctrl held is a paste. It enables the button without setting
        ' WelkeKnop.
        If (Control.ModifierKeys = Keys.Control) AndAlso (Asc(e.KeyChar) = 22) Then '22 = ctrl+v   
            btnActivate.Enabled = True
            Exit Sub
        Else
            btnActivate.Enabled = True
            WelkeKnop = 1
        End If
    End Sub

    Private Sub txtSpecialKey_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtSpecialKey.KeyPress
        btnActivate.Enabled = True
        WelkeKnop = 2
    End Sub

    Private Sub btnBuy_Click() Handles btnBuy.Click
        System.Diagnostics.Process.Start("https://www.licensing.example/buy-license")
    End Sub

    Sub SetTextLanguages()
        btnBuy.Text = lng("Buy")
        btnActivate.Text = lng("Activate")
        btnCancelActivate.Text = lng("Cancel")
        lbl1.Text = lng("Serial number")
        lbl2.Text = lng("Activation key")
        chkAutoUpdate.Text = lng("Auto Update")
    End Sub

    ''' <summary>
    ''' strLng and bLngChange are not read from the caller; the result is the registry's Language
    ''' value or Nothing.
    ''' </summary>
    Private Function GetTaalBestand(ByVal strLng As String, ByVal bLngChange As Boolean, ByVal regVersion As Microsoft.Win32.RegistryKey) As String
        If (regVersion IsNot Nothing) Then
            strLng = CStr(regVersion.GetValue("Language"))
        End If
        Return strLng
    End Function

    ''' <summary>
    ''' Each pair of hex digits becomes one character, so "41" gives Chr(65) = "A". A trailing odd
    ''' digit is ignored because the loop stops at Length - 2.
    ''' </summary>
    Function HexToString(ByVal hex As String) As String
        Dim sb As New System.Text.StringBuilder(hex.Length \ 2)
        For i As Integer = 0 To hex.Length - 2 Step 2
            sb.Append(Chr(Convert.ToByte(hex.Substring(i, 2), 16)))
        Next
        Return sb.ToString()
    End Function

    Public Sub SetHandlers()
        AddHandler chkAutoUpdate.CheckedChanged, AddressOf AutoUpdate
    End Sub
    ''' <summary>
    ''' Runs on every CheckedChanged. It writes PT_Update as "1" only when a rooted folder was
    ''' chosen, and as "0" otherwise.
    ''' </summary>
    Public Sub AutoUpdate()
        regVersion = Microsoft.Win32.Registry.CurrentUser.OpenSubKey("SOFTWARE\\MatProp\\2018", True)
        Dim sAutoUpdate As String = "0"
        If chkAutoUpdate.Checked Then
            With FolderBrowserDialog1
                .Description = "Select folder for new dll"
                .ShowNewFolderButton = True
                .SelectedPath = oUpdatePath
                .RootFolder = Environment.SpecialFolder.Desktop
                ' The dialog result is not checked: on Cancel, SelectedPath keeps the preset saved
                ' path, so only an empty path counts as no choice.
                .ShowDialog()
                If .SelectedPath <> Nothing Then
                    If Not (Path.IsPathRooted(.SelectedPath)) Then
                        ' The box stays checked after this message, but the flag is still written
                        ' as "0" below.
                        MessageBox.Show("Relative path is not allowed." & vbCrLf & "Select an absolute path.", "Publish Tool Updater", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    Else
                        oUpdatePath = .SelectedPath
                        sAutoUpdate = "1"
                    End If
                Else
                    If (regVersion IsNot Nothing) Then regVersion.Close()
                    ' Unchecking raises CheckedChanged again, so AutoUpdate runs once more through
                    ' the unchecked branch and writes "0" with the old path.
                    chkAutoUpdate.Checked = False
                    Exit Sub
                End If
            End With
        End If


        ' A 2018 key that cannot be opened for writing is created here with both values.
        If (regVersion IsNot Nothing) Then
            Try
                regVersion.SetValue("PT_UpdatePath", oUpdatePath)
                regVersion.SetValue("PT_Update", sAutoUpdate)
            Catch ex As Exception
                Exit Sub
            End Try
        Else
            regVersion = Microsoft.Win32.Registry.CurrentUser.CreateSubKey("SOFTWARE\\MatProp\\2018")
            regVersion.SetValue("PT_UpdatePath", oUpdatePath)
            regVersion.SetValue("PT_Update", sAutoUpdate)
        End If
        regVersion.Close()

    End Sub

    Private Sub btnCopySerial_Click(sender As Object, e As EventArgs) Handles btnCopySerial.Click
        ' The clipboard is left untouched when no serial is shown.
        If txtSerial.Text <> String.Empty Then Clipboard.SetText(txtSerial.Text)
    End Sub
End Class
