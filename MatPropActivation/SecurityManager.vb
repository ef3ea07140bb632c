Imports Microsoft.Win32
Imports System.Windows.Forms
''' <summary>
''' Enforces a per-user trial, a temporary license window and key-file licensing, all from values
''' kept under one registry key in the current-user hive. CheckDate must run first, because it
''' creates that key with a first-run timestamp and a random GUID. GetSerial folds the GUID into a
''' number, and CheckKey and CheckKeyYear turn that number into the expected license key.
''' LicenseCheck compares the first line of a license file with that key, caps the product version
''' and then passes the serial to SerialDisabler for the final result. RenewTrial, TempLicense and
''' ActivateTempLicense manage further time windows in the same key, and UpdateSoftware separately
''' offers to copy a newer assembly from an update folder.
''' </summary>
Public Class SecurityManager

    ''' <summary>
    ''' Holds seconds since 1970 from the last CheckDate or RenewTrial call, rounded into an
    ''' Integer; GetDate exposes it as text and can overwrite it.
    ''' </summary>
    Private TrialStart As Integer
    ''' <summary>
    ''' Holds the same clock reading, taken by the temporary-license methods so that TrialStart is
    ''' left untouched.
    ''' </summary>
    Private TrialStart1 As Integer
    ''' <summary>
    ''' Every method reuses this one handle, opening the key itself and closing it before it
    ''' returns.
    ''' </summary>
    Private regVersion As RegistryKey
    ''' <summary>
    ''' Holds the first-run timestamp that CheckDate reads from, or writes to, the Version value.
    ''' </summary>
    Private TrialReg As Integer = 0
    ''' <summary>
    ''' Sets the window length shared by the trial and the temporary license; multiplied by 86400 it
    ''' gives 2,592,000 seconds.
    ''' </summary>
    Private Trialdays As Integer = 30
    Private regGUID As String = ""
    Private regRenew As String = ""
    Public Property GetDate() As String
        Get
            Dim dateText As String = CStr(TrialStart)
            Return dateText
        End Get
        Set(ByVal value As String)
            ' CInt throws on text that is not a number.
            TrialStart = CInt(value)
        End Set
    End Property
    Public ReadOnly Property GetTrialStart() As Integer
        Get
            Return TrialStart
        End Get
    End Property
    Public ReadOnly Property GetTrialStart1() As Integer
        Get
            Return TrialStart1
        End Get
    End Property
    Public ReadOnly Property GetTrialDays() As Integer
        Get
            Return Trialdays
        End Get
    End Property
    Public Function GetSerial() As Long
        ' The key and its GUID value must already exist, which CheckDate ensures; otherwise
        ' GetValue is called on a null handle.
        regVersion = Registry.CurrentUser.OpenSubKey("SOFTWARE\\MatProp\\2012", False)
        regGUID = CStr(regVersion.GetValue("GUID"))
        Dim oSerial As Long = 0
        For Each s As Char In regVersion.GetValue("GUID")
            If Char.IsDigit(s) Then
                ' Each recognised hex digit doubles the running total and then adds its own value,
                ' so "1A" gives 1 and then 2*1+10 = 12; characters outside 0-9 and A-F leave the
                ' total unchanged.
                oSerial += oSerial + (Integer.Parse(s))
            ElseIf Char.IsLetter(s) Then
                Select Case s.ToString().ToUpper()
                    Case "A" : oSerial += oSerial + (10)
                    Case "B" : oSerial += oSerial + (11)
                    Case "C" : oSerial += oSerial + (12)
                    Case "D" : oSerial += oSerial + (13)
                    Case "E" : oSerial += oSerial + (14)
                    Case "F" : oSerial += oSerial + (15)
                    Case "-" : oSerial += oSerial
                End Select
            End If
        Next
        regVersion.Close()
        Return oSerial
    End Function

    Public Function CheckKey(ByVal key As String) As Boolean
        Dim u As Long
        u = GetSerial()
        ' The / operator divides in floating point and CLng rounds to the nearest whole number.
        ' For serial 100000, 91436/5 = 18287.2, plus 100000/3524 ≈ 28.38, gives 18315.58, so the
        ' code is "18316".
        Dim AktCode As String = CStr(CLng((u - 8564) / 5 + u / 3524))
        Dim result As String = String.Empty
        Dim newChar As Char
        ' The third digit is swapped for a letter, so in "18316" the '3' becomes 'G'; the code
        ' needs at least four characters for the Insert below, or it throws.
        Select Case AktCode.Chars(2)
            Case "0"
                NewChar = "X"c
            Case "1"
                NewChar = "F"c
            Case "2"
                NewChar = "X"c
            Case "3"
                NewChar = "G"c
            Case "4"
                NewChar = "K"c
            Case "5"
                NewChar = "M"c
            Case "6"
                NewChar = "P"c
            Case "7"
                NewChar = "R"c
            Case "8"
                NewChar = "C"c
            Case "9"
                NewChar = "A"c
        End Select
        For Each c As Char In AktCode
            result += c
        Next
        result = result.Remove(2, 1).Insert(2, NewChar)
        ' Continuing the example, "18G16" becomes "18G1-6"; the comparison with the key is exact
        ' and case-sensitive.
        result = result.Insert(4, "-")
        Return result = key
    End Function
    ''' <summary>Set by the add-in that loads this class by name before it asks CheckDate.</summary>
    Public Property InventorVersion As String
    Public Property App As String
    Public Function CheckDate(Optional ByVal expDate As Boolean = False) As Boolean
        ' Ticks are 100-nanosecond units, so dividing by 10,000,000 gives seconds since 1970 on
        ' the local clock; the Double is rounded into the Integer.
        TrialStart = DateAndTime.Now.Subtract(New Date(1970, 1, 1)).Ticks / 10000000
        regVersion = Registry.CurrentUser.OpenSubKey("SOFTWARE\\MatProp\\2012", False)
        If regVersion IsNot Nothing Then
            TrialReg = regVersion.GetValue("Version")
            regGUID = CStr(regVersion.GetValue("GUID"))
            ' A missing GUID value is recreated through a writable handle, so GetSerial finds one
            ' after this method has run.
            If regGUID Is Nothing Then
                regVersion = Registry.CurrentUser.OpenSubKey("SOFTWARE\\MatProp\\2012", True)
                Dim g As Guid = Guid.NewGuid()
                ' SetValue stores the Guid as its string form, with hyphens and lowercase hex, and
                ' GetSerial uppercases it before folding.
                regVersion.SetValue("GUID", g)
            End If
            regVersion.Close()
        Else
            Dim g As Guid = Guid.NewGuid()
            ' On first run the current time becomes the trial start.
            regVersion = Registry.CurrentUser.CreateSubKey("SOFTWARE\\MatProp\\2012")
            Dim varTestString As Integer = 0
            varTestString = TrialStart
            regVersion.SetValue("Version", CInt(varTestString))
            regVersion.SetValue("GUID", g)
            regVersion.Close()
            TrialReg = varTestString
        End If
        ' True means the trial is still running: with a start S, any time before S + 2,592,000
        ' passes. The argument has no effect, because both branches overwrite it.
        If TrialStart < TrialReg + (Trialdays * 86400) Then
            expDate = True
        Else
            expDate = False
        End If

        Return expDate
    End Function
    Public Function RenewTrial(ByVal expTrial As Boolean) As Boolean
        TrialStart = DateAndTime.Now.Subtract(New Date(1970, 1, 1)).Ticks / 10000000
        regVersion = Registry.CurrentUser.OpenSubKey("SOFTWARE\\MatProp\\2012", True)
        regRenew = CStr(regVersion.GetValue("GLUYWI"))
        Dim s As Object = "w8463r524t39"
        ' Renewal works once. The marker is written on the first call, and its presence makes
        ' every later call return False. Resetting Version restarts the window that CheckDate
        ' measures.
        If regRenew Is Nothing Then
            regVersion.SetValue("GLUYWI", s)
            regVersion.SetValue("Version", TrialStart)
            ' If the value read back differs, the caller's argument is returned unchanged.
            If TrialStart = regVersion.GetValue("Version") Then
                expTrial = True
            End If
        Else
            expTrial = False
        End If

        regVersion.Close()
        Return expTrial
    End Function

    Public Function LicenseCheck(ByVal oVersion As String) As Boolean
        ' Only the first four characters count, and they must parse as an integer; a shorter or
        ' non-numeric string throws.
        oVersion = oVersion.Substring(0, 4)
        Dim oVersionInt As Integer
        oVersionInt = CInt(oVersion)

        Dim result As Boolean = False
        Dim Path As String = Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData).ToString() + "\ValreRia\MatProp"
        ' The permanent key file takes precedence; the yearly file is read only when the permanent
        ' one is absent.
        If System.IO.File.Exists(Path + "\Licensekey.mplic") Then
            Using reader As System.IO.StreamReader = New System.IO.StreamReader(Path + "\Licensekey.mplic", False)
                ' Splitting on both CR and LF keeps only the text before the first line break, so
                ' any later lines are ignored.
                Dim stringSeparators() As Char = System.Environment.NewLine.ToCharArray()
                Dim splitlic As String = reader.ReadToEnd().Split(stringSeparators, StringSplitOptions.None)(0)
                ' An exception during key derivation is swallowed and leaves result False.
                Try
                    If CheckKey(splitlic) Then
                        result = True
                    End If
                Catch exc As System.Exception
                    reader.Close()
                End Try
                reader.Close()
            End Using
        ElseIf System.IO.File.Exists(Path + "\LicensekeyY.mplic") Then
            Using reader As System.IO.StreamReader = New System.IO.StreamReader(Path + "\LicensekeyY.mplic", False)
                Dim stringSeparators() As Char = System.Environment.NewLine.ToCharArray()
                Dim splitlic As String = reader.ReadToEnd().Split(stringSeparators, StringSplitOptions.None)(0)
                Try
                    If CheckKeyYear(splitlic) Then
                        result = True
                    End If
                Catch exc As System.Exception
                    reader.Close()
                End Try
                reader.Close()
            End Using
        End If

        ' Versions above this fixed limit are refused even when the key matches.
        If oVersionInt > 2024 Then
            result = False
        End If

        If result = True Then
            ' Only a key that has already passed is checked by SerialDisabler, which receives the
            ' same GUID-derived serial.
            Dim SerialDis As New MatPropActivation.SerialDisabler()
            result = SerialDis.checkForValidSerial(GetSerial())
        End If

        Return result
    End Function

    Public Function TempLicense(ByVal TempLicenceStatus As Boolean) As Boolean
        TrialStart1 = DateAndTime.Now.Subtract(New Date(1970, 1, 1)).Ticks / 10000000
        regVersion = Registry.CurrentUser.OpenSubKey("SOFTWARE\\MatProp\\2012", False)
        Dim LTime As String = CStr(regVersion.GetValue("JMSCL"))
        ' Only reads the stored value: a missing start means no temporary license, and an expired
        ' one returns the caller's argument unchanged.
        If LTime Is Nothing Then
            TempLicenceStatus = False
        ElseIf TrialStart1 < CDbl(LTime) + (Trialdays * 86400) Then
            TempLicenceStatus = True
        End If
        regVersion.Close()
        Return TempLicenceStatus
    End Function
    Public Function ActivateTempLicense(ByVal TempLicenceStatus As Boolean) As Boolean
        TrialStart1 = DateAndTime.Now.Subtract(New Date(1970, 1, 1)).Ticks / 10000000
        regVersion = Registry.CurrentUser.OpenSubKey("SOFTWARE\\MatProp\\2012", True)
        Dim LTime As String = CStr(regVersion.GetValue("JMSCL"))
        ' The first activation records the current seconds, and later calls keep that original
        ' start, so this method cannot restart the window.
        If LTime Is Nothing Then
            regVersion.SetValue("JMSCL", CInt(TrialStart1))
            LTime = CStr(regVersion.GetValue("JMSCL"))
        End If
        If TrialStart1 < CDbl(LTime) + (Trialdays * 86400) Then
            TempLicenceStatus = True
        Else
            TempLicenceStatus = False
        End If
        regVersion.Close()
        Return TempLicenceStatus
    End Function
    ''' <summary>
    ''' Uses the same derivation as CheckKey, so a given serial yields one key for both checks; only
    ''' the file LicenseCheck reads it from differs.
    ''' </summary>
    Public Function CheckKeyYear(ByVal key As String) As Boolean
        Dim u As Long
        u = GetSerial()
        Dim AktCode As String = CStr(CLng((u - 8564) / 5 + u / 3524))
        Dim result As String = String.Empty
        Dim newChar As Char
        Select Case AktCode.Chars(2)
            Case "0"
                NewChar = "X"c
            Case "1"
                NewChar = "F"c
            Case "2"
                NewChar = "X"c
            Case "3"
                NewChar = "G"c
            Case "4"
                NewChar = "K"c
            Case "5"
                NewChar = "M"c
            Case "6"
                NewChar = "P"c
            Case "7"
                NewChar = "R"c
            Case "8"
                NewChar = "C"c
            Case "9"
                NewChar = "A"c
        End Select
        For Each c As Char In AktCode
            result += c
        Next
        result = result.Remove(2, 1).Insert(2, NewChar)
        result = result.Insert(4, "-")
        Return result = key
    End Function
    Public Function UpdateSoftware(ByVal chSum As String, ByVal BetonmallenExist As String) As Boolean
        Dim oVersion As String = Nothing
        Dim mVersion As String = "0"
        Try
            ' The update settings live under a separate key from the licensing values.
            regVersion = Registry.CurrentUser.OpenSubKey("SOFTWARE\\MatProp\\2018", False)
            If regVersion IsNot Nothing Then
                If regVersion.GetValue("PT_Update") = "1" Then
                    oVersion = CStr(regVersion.GetValue("PT_UpdatePath") & "\BraviTo.dll")
                    ' Major, minor and build are joined as text, not added, so version 1.2.30
                    ' gives "1230", which is then compared numerically with chSum.
                    mVersion = CStr(FileVersionInfo.GetVersionInfo(oVersion).FileMajorPart) + CStr(FileVersionInfo.GetVersionInfo(oVersion).FileMinorPart) + CStr(FileVersionInfo.GetVersionInfo(oVersion).FileBuildPart)
                End If
                regVersion.Close()
            End If
        Catch ex As Exception
            ' Any registry or file-version failure ends the function, which then returns False.
            Exit Function
        End Try
        ' regVersion is still set after Close when the key existed, so this block runs only when
        ' the update key is present.
        If regVersion IsNot Nothing Then
            ' For example, with chSum "1229" and an update at 1.2.30, 1230 > 1229 and the user is
            ' prompted.
            If CInt(mVersion) > CInt(chSum) Then
                Dim result1 As DialogResult = MessageBox.Show("A new version of Publish Tool is available." & vbCrLf & "Do you want to install it?", "Publish Tool Updater", MessageBoxButtons.YesNo, MessageBoxIcon.Question)
                If (result1 = DialogResult.Yes) Then
                    Try
                        System.IO.File.Copy(oVersion, BetonmallenExist, True)
                        ' Assigning to the function name sets the return value, so True is
                        ' returned only after the user accepts and a copy is made or the fallback
                        ' copy runs.
                        UpdateSoftware = True
                    Catch ex As Exception
                        ' The fallback copy shows only error dialogs and does nothing if the user
                        ' cancels.
                        My.Computer.FileSystem.CopyFile(oVersion, BetonmallenExist, FileIO.UIOption.OnlyErrorDialogs, FileIO.UICancelOption.DoNothing)
                        UpdateSoftware = True
                    End Try
                End If

            End If
            ' The PDF library is taken from the same update folder as the assembly.
            Dim fromItextFile = System.IO.Path.GetDirectoryName(oVersion) & "\itextsharp.dll"
            If System.IO.File.Exists(fromItextFile) Then
                Dim toItextFile = Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData).ToString() + "\ValreRia\Assemblies\itextsharp.dll"
                If Not System.IO.Directory.Exists(System.IO.Path.GetDirectoryName(toItextFile)) Then
                    Try
                        System.IO.Directory.CreateDirectory(System.IO.Path.GetDirectoryName(toItextFile))
                    Catch ex As Exception
                    End Try
                End If

                ' An existing copy in the shared folder is never overwritten; a failed directory
                ' creation is ignored and later appears as the copy error message.
                If Not System.IO.File.Exists(toItextFile) Then
                    Try
                        System.IO.File.Copy(fromItextFile, toItextFile, False)
                    Catch ex As Exception
                        MessageBox.Show("Copy PDF library failed!" & vbCrLf & "Please contact your IT department for help.", "Publish Tool PDF export", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    End Try
                End If
            End If
        End If

    End Function
End Class
