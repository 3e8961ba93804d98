Option Explicit On 
Imports Microsoft.Win32

Public Class PhoneForm

    ''' <summary>
    ''' Computed once when the form is built. It is shown to the user on load and passed to
    ''' CompareHashCode, so the activation code is checked against the same host ID the user read
    ''' out.
    ''' </summary>
    Dim intHostID As UInt32 = ManagedASPLock.GetHostID()
    ''' <summary>
    ''' Filled through the output arguments of CompareHashCode. Nothing else in this form reads
    ''' them.
    ''' </summary>
    Dim outDaysLeft, outDaysTotal As Integer
    Dim strType As String
    ''' <summary>
    ''' Set only by ValidKey when a key is accepted, and read by GenerateUserFile. A valid key check
    ''' must therefore come before activation for the user file to get the right header.
    ''' </summary>
    Dim strUserType As String
    ''' <summary>
    ''' Becomes True only after both the hash comparison and the manual activation succeed. Callers
    ''' read it through Success.
    ''' </summary>
    Dim isValidated As Boolean
    ''' <summary>
    ''' Passed to every Encryption.DecryptFile and Encryption.EncryptFile call on the user file, so
    ''' reading and rewriting that file use the same value.
    ''' </summary>
    Friend Const STR_SKEY As String = "CHANGEME"
    ''' <summary>
    ''' The user file sits in the Windows system directory and holds pipe-separated fields: a
    ''' version header first, then account names.
    ''' </summary>
    Dim strRegUserFile As String = System.Environment.SystemDirectory & "\SCUcontroller.dat"
    Dim strProductNameLoc As String = "Software\\Microsoft\\Windows NT\\CurrentVersion"

    ''' <summary>
    ''' Expects "Desktop" or "Server". The load handler and the activate handler compare against
    ''' these exact strings, and any other value shows an error on load.
    ''' </summary>
    Sub New(ByVal type As String)
        MyBase.New()

        InitializeComponent()
        isValidated = False
        strType = type

    End Sub

    Private Sub PhoneForm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' The user needs this host ID to get an activation code by phone, which is why it is shown
        ' before any input.
        tbx_HostID.Text = intHostID.ToString
        ' The server code box is visible only for a Server build. The activate handler tests that
        ' visibility to decide whether the server code is required.
        If strType = "Desktop" Then
            tbx_ServerCode.Visible = False
            lbl_ServerCodeDash.Visible = False
        ElseIf (strType = "Server") Then
            tbx_ServerCode.Visible = True
            lbl_ServerCodeDash.Visible = True
        Else
            MsgBox("Error: Unexpected software type value.", MsgBoxStyle.Exclamation, "Error")
        End If
    End Sub

    Private Sub btn_Activate_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_Activate.Click


        ' With the server code box visible, both the CD key and the server code must be filled in.
        ' Otherwise only the CD key is required. This also guarantees that ValidKey never sees an
        ' empty key.
        If tbx_ServerCode.Visible = True Then
            If tbx_CDKey.Text = "" Or tbx_ServerCode.Text = "" Then
                MsgBox("CD Key not entered. Please enter a CD Key to activate.", MsgBoxStyle.Exclamation, "Missing Fields")
                Exit Sub
            End If
        Else
            If tbx_CDKey.Text = "" Then
                MsgBox("CD Key not entered. Please enter a CD Key to activate.", MsgBoxStyle.Exclamation, "Missing Fields")
                Exit Sub
            End If
        End If

        ' All seven activation code boxes must be non-empty before any platform or key check runs.
        If tbx_AC1.Text.Equals("") Or tbx_AC2.Text.Equals("") Or tbx_AC3.Text.Equals("") Or tbx_AC4.Text.Equals("") Or tbx_AC5.Text.Equals("") Or tbx_AC6.Text.Equals("") Or tbx_AC7.Text.Equals("") Then
            MsgBox("Avtivation Code is invalid. Please enter the correct Activation Code.", MsgBoxStyle.Exclamation, "Missing Fields")
            Exit Sub
        End If

        Dim currentPlatform As String = PlatformType()

        Dim keyCheck
        ' The build type given to the constructor must match the platform detected from the OS
        ' version. For example, a "Desktop" build on version 5.0 gets "Server" here and is
        ' rejected.
        If strType <> PlatformType() Then
            MsgBox("Incorrect Platform: A Desktop Version cannnot be installed on a Server Machine. Please install a Server Version of this software.", MsgBoxStyle.Exclamation, "Incorrect Platform")
        Else
            If PlatformType() = "Error" Then
                Exit Sub
            End If
            ' ValidKey also sets strUserType as a side effect. ActivateDesktop and ActivateServer
            ' rely on that when they reach GenerateUserFile.
            keyCheck = ValidKey(tbx_CDKey.Text)
            If keyCheck = "Valid" And strType = "Desktop" Then
                ActivateDesktop()
            ElseIf keyCheck = "Valid" And strType = "Server" Then
                ActivateServer()
            ElseIf keyCheck = "Error" Then
                MsgBox("Incorrect CD Key. Please re-enter the key and try again.", MsgBoxStyle.Exclamation, "Incorrect CD Key")
            ElseIf keyCheck = "Demo" Then
                MsgBox("This is a Trial key. Product will not be activated.", MsgBoxStyle.Exclamation, "Trial CD Key Notice")
                Me.DialogResult = Windows.Forms.DialogResult.Cancel
                Me.Visible = False
            Else
                MsgBox("Error: Unexpected key check value. Please call Fabrikam Software, Inc. at 1-800-555-0199.", MsgBoxStyle.Exclamation, "Error")
            End If
        End If

    End Sub

    Private Sub btn_Cancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_Cancel.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    ''' <summary>
    ''' Only the first character of the uppercased key decides the result. For example, "b7x..."
    ''' becomes "B7X...", and in a Server build that gives strUserType "Unlimited" and returns
    ''' "Valid". Unknown first letters return "Error".
    ''' </summary>
    Private Function ValidKey(ByVal key As String) As String
        key = key.ToUpper

        Select Case key.Chars(0)
            Case "A"
                Return "Demo"
            Case "B"
                If strType = "Server" Then
                    strUserType = "Unlimited"
                Else
                    strUserType = "Desktop"
                End If
                Return "Valid"
            Case "C"
                If strType = "Server" Then
                    strUserType = "5User"
                Else
                    strUserType = "Desktop"
                End If
                Return "Valid"
            Case "D"
                If strType = "Server" Then
                    strUserType = "10User"
                Else
                    strUserType = "Desktop"
                End If
                Return "Valid"
            Case "E"
                If strType = "Server" Then
                    strUserType = "5User"
                Else
                    strUserType = "Desktop"
                End If
                Return "Valid"
            Case Else
                Return "Error"
        End Select

    End Function

    ''' <summary>
    ''' The server code is accepted only if it equals KeyGenerator.Convert applied to the CD key as
    ''' typed. The comparison is case-sensitive.
    ''' </summary>
    Private Function HashCheck(ByVal key As String, ByVal serverCode As String) As Boolean
        Dim tempKey As String = KeyGenerator.Convert(key)
        If tempKey = serverCode Then Return True
        Return False
    End Function

    Private Sub GenerateUserFile()
        'This function write initial data to the .dat file
        'It's assumed that that at most only the Administrator or 5 User account will be needed to initialize the file. Therefore there shouldn't be a need for an Enterprise Version selection screen.


        If strUserType = "Unlimited" Then

            If IO.File.Exists(strRegUserFile) Then
                Dim data As String = Nothing
                Encryption.DecryptFile(strRegUserFile, data, PhoneForm.STR_SKEY)
                Dim toWrite As String = "ServerUnlimitedUserVersionAllUser"
                ' Index 0 is the old version header and is replaced, and every later field is
                ' kept. For example, existing data "Server5UserVersion|Administrator|UserA" is
                ' rewritten as "Server10UserVersion|Administrator|UserA" on a 10User upgrade.
                Dim toAdd() As String = data.Split(CChar("|"))
                For i As Integer = 1 To toAdd.Length - 1
                    toWrite = toWrite & "|" & toAdd(i)
                Next
                Encryption.EncryptFile(toWrite, strRegUserFile, PhoneForm.STR_SKEY)
            Else
                Dim toWrite As String = "Server5UserVersion|Administrator"
                Encryption.EncryptFile(toWrite, strRegUserFile, PhoneForm.STR_SKEY)
            End If

        ElseIf strUserType = "5User" Then
            If IO.File.Exists(strRegUserFile) Then
                Dim data As String = Nothing
                Encryption.DecryptFile(strRegUserFile, data, PhoneForm.STR_SKEY)
                Dim toWrite As String = "Server5UserVersion"
                Dim toAdd() As String = data.Split(CChar("|"))
                For i As Integer = 1 To toAdd.Length - 1
                    toWrite = toWrite & "|" & toAdd(i)
                Next
                Encryption.EncryptFile(toWrite, strRegUserFile, PhoneForm.STR_SKEY)
            Else
                Dim toWrite As String = "Server5UserVersion|Administrator"
                Encryption.EncryptFile(toWrite, strRegUserFile, PhoneForm.STR_SKEY)
            End If

        ElseIf strUserType = "10User" Then
            If IO.File.Exists(strRegUserFile) Then
                Dim data As String = Nothing
                Encryption.DecryptFile(strRegUserFile, data, PhoneForm.STR_SKEY)
                Dim toWrite As String = "Server10UserVersion"
                Dim toAdd() As String = data.Split(CChar("|"))
                For i As Integer = 1 To toAdd.Length - 1
                    toWrite = toWrite & "|" & toAdd(i)
                Next
                Encryption.EncryptFile(toWrite, strRegUserFile, PhoneForm.STR_SKEY)
            Else
                Dim toWrite As String = "Server10UserVersion|Administrator"
                Encryption.EncryptFile(toWrite, strRegUserFile, PhoneForm.STR_SKEY)
            End If

        ElseIf strUserType = "Desktop" Then
            ' For Desktop keys, an existing user file is left untouched. A new one gets the
            ' single-user header and an empty account field.
            If Not IO.File.Exists(strRegUserFile) Then
                Dim toWrite As String = "DesktopSingleUserVersion|"
                Encryption.EncryptFile(toWrite, strRegUserFile, PhoneForm.STR_SKEY)
            End If
        Else
            MsgBox("Error: Unexpected user value. Please call Fabrikam Software, Inc. at 1-800-555-0199.", MsgBoxStyle.Exclamation, "Incorrect CD Key")
        End If

    End Sub

    Private Sub ActivateDesktop()
        ActivateProduct()
    End Sub

    Private Sub ActivateServer()
        ' A server activation needs the CD key and server code pair to match before the phone
        ' activation runs at all.
        Dim check As Boolean = HashCheck(tbx_CDKey.Text, tbx_ServerCode.Text)
        If check = True Then
            ActivateProduct()
        Else
            MsgBox("Invalid CD Key. Please re-enter the CD Key and try again.", MsgBoxStyle.Exclamation, "Incorrect CD Key")
        End If
    End Sub

    ''' <summary>
    ''' Two steps run in order. CompareHashCode checks the typed code against the host ID and
    ''' product code. Only if that passes does ActivateLicenseManuallyFromPhone record the licence.
    ''' The user file is written only after both succeed.
    ''' </summary>
    Private Sub ActivateProduct()
        Dim newLicenseInfo As New ManagedASPLock.LicenseInformation
        Dim otherOptions As New ManagedASPLock.AdditionalOptions
        Dim companyInfo As New ManagedASPLock.CompanyInformation

        Dim returnCode As Integer
        ' Parsed to the same number that is assigned to ProductID below. The hash comparison and
        ' the licence therefore refer to one product number.
        Dim codeValue As UInt32 = UInt32.Parse("11456710")

        companyInfo.Name = "Fabrikam Software"
        companyInfo.MainPhoneNumber = "555-555-0100"
        companyInfo.SupportEmail = "support@fabrikam.example"
        companyInfo.SupportPhoneNumber = "555-555-0100"
        companyInfo.WebsiteURL = "http://www.fabrikam.example"
        newLicenseInfo.CompanyInformation = companyInfo
        newLicenseInfo.LicenseFileName = "SourceLinkActivationFile.dat"
        newLicenseInfo.NumberOfDemoDays = 15
        newLicenseInfo.ProductID = 11456710
        newLicenseInfo.ProductPassword = "PRODUCT_PASSWORD"
        newLicenseInfo.ProductWebsiteURL = "http://www.fabrikam.example"
        newLicenseInfo.ProgramDisplayName = "SourceLink"
        newLicenseInfo.ProgramName = "SourceLink"
        newLicenseInfo.VersionNumber = "1.6.8"


        ' The seven boxes are joined with dashes. For example, "11","22","33","44","55","66","77"
        ' becomes "11-22-33-44-55-66-77". The same string goes to both library calls.
        Dim userInput As String = tbx_AC1.Text & "-" & tbx_AC2.Text & "-" & tbx_AC3.Text & "-" & tbx_AC4.Text & "-" & tbx_AC5.Text & "-" & tbx_AC6.Text & "-" & tbx_AC7.Text

        ' outDaysLeft and outDaysTotal are filled here as output arguments.
        returnCode = ManagedASPLock.CompareHashCode(intHostID, codeValue, userInput, outDaysLeft, outDaysTotal)
        If returnCode = ManagedASPLock.RegistryValidation.Success Then

            returnCode = ManagedASPLock.ActivateLicenseManuallyFromPhone(newLicenseInfo, userInput)
            If returnCode = ManagedASPLock.LicensingActivationCodes.Success Then

                MsgBox("Activation Successful." & vbCrLf & "Thank you for purchasing this product.", MsgBoxStyle.Information, "Product Activated")
                GenerateUserFile()
                isValidated = True
                Me.DialogResult = Windows.Forms.DialogResult.OK
                Me.Visible = False
            Else
                MsgBox("Error occurred. Could not activate software." & vbCrLf & "Please check the Activation Code and try again.", MsgBoxStyle.Exclamation, "Activation Error")
                isValidated = False
                ' The dialog still returns OK when activation fails. Callers must check Success
                ' rather than DialogResult alone.
                Me.DialogResult = Windows.Forms.DialogResult.OK
                Me.Visible = False
            End If
        Else
            ' The form stays open here, so the user can correct the activation code and press
            ' Activate again.
            MsgBox("This Activation Code does not match the CD Key. Please re-enter the Activation Code.", MsgBoxStyle.Exclamation, "Incorrect Activation Code")
            isValidated = False
        End If

    End Sub

    ''' <summary>
    ''' Reports whether the last activation attempt fully succeeded. It is False before any attempt
    ''' and after a trial key.
    ''' </summary>
    Function Success() As Boolean
        Return isValidated
    End Function

    Private Function is2003or64Bit() As Boolean

        ' True when the version string begins with "5.2", for example "5.2.3790.0". PlatformType
        ' then uses the registry to tell the systems sharing that version apart.
        Return Environment.OSVersion.Version.ToString.StartsWith("5.2")

    End Function

    ''' <summary>
    ''' Takes the first three characters of the version string. For example, "5.1.2600.0" gives
    ''' "5.1", which is the form PlatformType matches against.
    ''' </summary>
    Private Function GetOSVersion() As String
        'Returns string of the version number
        Dim osType As String = Environment.OSVersion.Version.ToString.Substring(0, 3)
        Return (osType)
    End Function

    Private Function PlatformType() As String
        ' Each known major.minor pair maps directly to "Desktop" or "Server". Only "5.2" needs the
        ' extra registry lookup.
        Select Case GetOSVersion()
            Case "4.1"
                Return "Desktop" 'Microsoft Windows 98
            Case "4.9"
                Return "Desktop"   'Microsoft Windows Me
            Case "5.0"
                Return "Server" 'Microsoft Windows 2000 (all versions)
            Case "5.1"
                Return "Desktop"   'Microsoft Windows XP (all versions, including Windows XP x64)
            Case "4.0"
                Return "Server"   'Microsoft Windows 95 or Microsoft Windows NT 4.0
            Case "5.2"
                Return Check64Bit() 'Microsoft Windows Server 2003
        End Select
    End Function

    ''' <summary>
    ''' Reads ProductName from the CurrentVersion key under HKEY_LOCAL_MACHINE, opened read-only. It
    ''' returns "Error" after showing a message if the key cannot be opened.
    ''' </summary>
    Private Function Check64Bit() As String

        'Local Machine classifies what is the main group location for all user data for the computer
        Dim rName As RegistryKey = Registry.LocalMachine.OpenSubKey(strProductNameLoc, False)
        If rName IsNot Nothing Then
            'Retrieves the product name of the installed Windows version
            Dim keyValue As String = CStr(rName.GetValue("ProductName"))
            ' The key is closed as soon as the value is read, before the comparison, so no path
            ' leaves it open.
            rName.Close()
            ' Only an exact match on this product name counts as Desktop. Any other name,
            ' including a missing value, is treated as Server.
            If keyValue = "Microsoft Windows XP" Then
                Return "Desktop"   'Microsoft Windows XP x64
            Else
                Return "Server"  ' Microsoft Windows Server 2003 (all versions), including Microsoft Windows Server 2003 R2
            End If
        Else
            MsgBox("Incorrect Platform: Unable to locate Windows version. Please contact your system administrator.", MsgBoxStyle.Exclamation, "Incorrect Windows Version")
            Return "Error"
        End If
    End Function


End Class
