' Runs online product activation: it checks that the form's Desktop or Server type matches the
' Windows version, classifies the CD key by its first letter, and for Server keys also checks the
' typed server code against the key. It then sends the registration details through
' ManagedASPLock.ActivateLicenseManually, retrying through ProxyForm when the library reports
' error 52. ValidKey records the tier in strUserType, and GenerateUserFile reads that tier after a
' successful activation to write the encrypted user file. Callers read the outcome through
' DialogResult and Success().
Imports Microsoft.Win32

Partial Public Class OnlineForm
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Read from ManagedASPLock on load, shown to the user, and sent with the registration.
    ''' </summary>
    Private intHostID As UInteger
    ''' <summary>
    ''' Holds the proxy last returned by ProxyForm, and is passed on the retry only when its
    ''' IPAddress is not empty.
    ''' </summary>
    Private webProxy As New ManagedASPLock.WebProxyInfo
    ''' <summary>
    ''' Shared with every ActivateLicenseManually call in ActivateProduct; its ErrorCode after the
    ''' last call decides the outcome.
    ''' </summary>
    Private activateLicRes As New ManagedASPLock.ActivateLicenseResult
    Private strType As String
    ''' <summary>
    ''' Set only by ValidKey to Unlimited, 5User, 10User or Desktop, and read by GenerateUserFile to
    ''' pick what to write.
    ''' </summary>
    Private strUserType As String
    Private isValidated As Boolean
    Private noProxy As Boolean
    Private strUserOS As String
    ''' <summary>
    ''' Encrypted pipe-separated user file in the system directory; GenerateUserFile creates or
    ''' rewrites it.
    ''' </summary>
    Private strRegUserFile As String = Environment.SystemDirectory & "\SCUcontroller.dat"
    Private strProductNameLoc As String = "Software\\Microsoft\\Windows NT\\CurrentVersion"

    ''' <summary>
    ''' Key passed to every Encryption call in GenerateUserFile, so the same value must be used
    ''' wherever the file is decrypted.
    ''' </summary>
    Friend Const STR_SKEY As String = "CHANGEME"

    ''' <summary>
    ''' The type must be exactly "Desktop" or "Server"; the load handler, ValidKey and the platform
    ''' check all compare against these literals.
    ''' </summary>
    Public Sub New(ByVal type As String)
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call
        Me.strType = type
        isValidated = False
        noProxy = False
    End Sub

    Private Sub OnlineForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        intHostID = ManagedASPLock.GetHostID()
        tbx_HostID.Text = intHostID.ToString

        ' The server-code box stays visible only for Server, and btn_Activate_Click uses that
        ' visibility to decide which fields are required.
        If strType = "Desktop" Then
            tbx_ServerCode.Visible = False
            lbl_ServerCodeDash.Visible = False
        ElseIf strType = "Server" Then
            tbx_ServerCode.Visible = True
            lbl_ServerCodeDash.Visible = True
        Else
            MsgBox("Error: Unexpected software type value.", MsgBoxStyle.Exclamation, "Error")
        End If
    End Sub

    Private Sub btn_Activate_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_Activate.Click
        If tbx_ServerCode.Visible = True Then
            ' Every test uses Or, so all six checks run and any single empty field stops
            ' activation.
            If tbx_FirstName.Text.Equals("") Or tbx_LastName.Text.Equals("") Or tbx_Phone.Text.Equals("") Or tbx_Email.Text.Equals("") Or tbx_CDKey.Text.Equals("") Or tbx_ServerCode.Text.Equals("") Then
                MsgBox("Please fill in all required fields.", MsgBoxStyle.Exclamation, "Missing Fields")
                Exit Sub
            End If
        Else
            If Not tbx_ServerCode.Visible Then
                If tbx_FirstName.Text.Equals("") Or tbx_LastName.Text.Equals("") Or tbx_Phone.Text.Equals("") Or tbx_Email.Text.Equals("") Or tbx_CDKey.Text.Equals("") Then
                    MsgBox("Please fill in all required fields.", MsgBoxStyle.Exclamation, "Missing Fields")
                    Exit Sub
                End If
            End If
        End If

        Dim strKeyCheck As String
        Dim strOSPlatform As String = PlatformType()

        ' PlatformType maps the running OS to Desktop or Server, and a mismatch with the form's
        ' type blocks activation. An OS version it does not list makes it return Nothing, which VB
        ' compares as an empty string, so that also counts as a mismatch.
        If strType <> PlatformType() Then
            MsgBox("Incorrect Platform: A Desktop Version cannnot be installed on a Server Machine. Please install a Server Version of this software.", MsgBoxStyle.Exclamation, "Incorrect Platform")
        ElseIf PlatformType() = "Error" Then
            'PlatformType shows its own message and ends this pathway
        Else
            ' The empty-field check above guarantees the CD key has at least one character, which
            ' ValidKey needs for key.Chars(0).
            strKeyCheck = ValidKey(tbx_CDKey.Text)
            If strKeyCheck = "Valid" And strType = "Desktop" Then
                ActivateDesktop()
            ElseIf strKeyCheck = "Valid" And strType = "Server" Then
                Call ActivateServer()
            ElseIf strKeyCheck = "Error" Then
                MsgBox("Incorrect CD Key. Please re-enter the key and try again.", MsgBoxStyle.Exclamation, "Incorrect CD Key")
            ElseIf strKeyCheck = "Demo" Then
                ' A trial key closes the form with Cancel and never contacts the activation
                ' service.
                MsgBox("This is a Trial key. Product will not be activated.", MsgBoxStyle.Exclamation, "Trial CD Key Notice")
                Me.DialogResult = DialogResult.Cancel
                Me.Visible = False
            Else
                MsgBox("Error: Unexpected key check value. Please call Contoso, Inc. at 1-800-555-0100.", MsgBoxStyle.Exclamation, "Error")
            End If
        End If
    End Sub

    Private Sub btn_Cancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_Cancel.Click
        Me.DialogResult = DialogResult.Cancel
        Call Me.Close()
    End Sub

    Private Sub ActivateDesktop()
        Call ActivateProduct()
    End Sub

    ''' <summary>
    ''' A Server key needs a matching server code; without one, ActivateProduct is not reached.
    ''' </summary>
    Private Sub ActivateServer()
        If HashCheck(tbx_CDKey.Text, tbx_ServerCode.Text) Then
            Call ActivateProduct()
        Else
            MsgBox("Invalid CD Key. Please re-enter the CD Key and try again.", MsgBoxStyle.Exclamation, "Incorrect CD Key")
        End If
    End Sub

    Private Sub ActivateProduct()
        'Assign program unique information
        Dim compInfo As New ManagedASPLock.CompanyInformation
        Dim licInfo As New ManagedASPLock.LicenseInformation
        ' ErrorReason is given a 256-character string before the first call, and its content is
        ' shown to the user when activation fails.
        activateLicRes.ErrorReason = New String("a"c, 256)
        compInfo.Name = "Contoso"
        compInfo.MainPhoneNumber = "555-555-0100"
        compInfo.SupportEmail = "support@contoso.example"
        compInfo.SupportPhoneNumber = "555-555-0100"
        compInfo.WebsiteURL = "http://www.contoso.example"
        licInfo.CompanyInformation = compInfo
        licInfo.LicenseFileName = "SourceLinkActivationFile.dat"
        licInfo.NumberOfDemoDays = 15
        licInfo.ProductID = 0
        licInfo.ProductPassword = "<PRODUCT_PASSWORD>"
        licInfo.ProductWebsiteURL = "http://www.contoso.example"
        licInfo.ProgramDisplayName = "SourceLink"
        licInfo.ProgramName = "SourceLink"
        licInfo.VersionNumber = "1.6.8"

        Dim reg As New ManagedASPLock.ManualRegistration
        reg.salutation = cbx_Salutation.Text
        reg.firstName = tbx_FirstName.Text
        reg.middleInitial = tbx_MiddleName.Text
        reg.lastName = tbx_LastName.Text
        reg.streetAddress = tbx_Address.Text
        reg.city = tbx_City.Text
        reg.state = tbx_State.Text
        reg.zipCode = tbx_Zip.Text
        reg.phoneNumber = tbx_Phone.Text
        reg.faxNumber = tbx_Fax.Text
        reg.email = tbx_Email.Text
        reg.CDKey = tbx_CDKey.Text
        reg.hostID = intHostID
        reg.productID = 0
        reg.productPassword = "<PRODUCT_PASSWORD>"

        ' The first attempt passes 0 for the proxy argument, so it runs without a proxy.
        ManagedASPLock.ActivateLicenseManually(licInfo, reg, activateLicRes, 0)
        Dim i As Integer
        Dim ret As Integer
        Dim ProxyThing As ProxyForm
        Dim DialogResultThing As DialogResult

        ' The loop runs at most twice, so it allows two retries after the first call. For example:
        ' the first call returns 52, the user enters a proxy and the retry also returns 52, so the
        ' user is asked again for the second retry. If that one also fails, the loop ends with 52
        ' still set.
        For i = 2 To 1 Step -1
            ret = activateLicRes.ErrorCode
            If ret = 52 Then
                ProxyThing = New ProxyForm()
                ProxyThing.TopMost = True
                DialogResultThing = ProxyThing.ShowDialog()
                If DialogResultThing = DialogResult.OK Then
                    Dim proxy As ManagedASPLock.WebProxyInfo = ProxyThing.GetProxy
                    ' An OK with an empty IPAddress is treated like no proxy, and the retry passes
                    ' 0.
                    If proxy.IPAddress = "" Then
                        ManagedASPLock.ActivateLicenseManually(licInfo, reg, activateLicRes, 0)
                    Else
                        webProxy = ProxyThing.GetProxy
                        ManagedASPLock.ActivateLicenseManually(licInfo, reg, activateLicRes, webProxy)
                    End If
                ElseIf DialogResultThing = DialogResult.Cancel Then
                    ManagedASPLock.ActivateLicenseManually(licInfo, reg, activateLicRes, 0)
                End If
            Else
                Exit For
            End If
        Next

        Dim intErrorCode As Integer
        intErrorCode = activateLicRes.ErrorCode

        ' A 52 here means the first call and every retry in the loop failed to connect.
        If intErrorCode = 52 Then 'their internet connection failed.
            MsgBox("Internet connection failed due to either incorrect Proxy settings or faulty internet connection." & Chr(13) & Chr(10) & "Please try again or use the phone activation option.", MsgBoxStyle.Exclamation, "Proxy Error")
            isValidated = False
            Me.DialogResult = DialogResult.Cancel
            Me.Visible = False
        ElseIf intErrorCode = 0 Then 'registration passed and the product has been activated
            GenerateUserFile()
            isValidated = True
            MsgBox("Activation Successful." & Chr(13) & Chr(10) & "Thank you for purchasing this product.", MsgBoxStyle.Information, "Product Activated")
            Me.DialogResult = DialogResult.OK
            Me.Visible = False
        ElseIf intErrorCode > 0 Then 'something went wrong and the activation failed
            Dim strErrorMessage As String
            strErrorMessage = "Error Code: " & intErrorCode.ToString & Chr(13) & Chr(10)
            strErrorMessage = strErrorMessage & "Error: " & activateLicRes.ErrorReason
            MsgBox(strErrorMessage, MsgBoxStyle.Exclamation, "Activation Failed")
            isValidated = False
            Me.DialogResult = DialogResult.Cancel
            Me.Visible = False
        End If
    End Sub

    Friend Function SetProxyInfo(ByVal proxy As ManagedASPLock.WebProxyInfo) As ManagedASPLock.WebProxyInfo
        webProxy = proxy
    End Function

    Friend Sub NotProxy(ByVal ret As Boolean)
        noProxy = ret
    End Sub

    ''' <summary>
    ''' Returns Demo, Valid or Error based only on the first character. For a Valid key it also sets
    ''' strUserType from that letter and the form's type. The key is passed ByVal, so ToUpper
    ''' changes only this copy, and HashCheck still receives the text as typed.
    ''' </summary>
    Private Function ValidKey(ByVal key As String) As String
        Dim FirstLetter As String
        key = key.ToUpper
        ' Chars(0) returns a Char that is widened to String, so the Equals calls below compare
        ' one-letter strings.
        FirstLetter = key.Chars(0)
        If FirstLetter.Equals("A") Then
            Return "Demo"
        ElseIf FirstLetter.Equals("B") Then
            ' On a Desktop form every valid letter gives the Desktop tier. The Server tier depends
            ' on the letter: B gives Unlimited, C and E give 5User, and D gives 10User.
            If strType = "Server" Then
                strUserType = "Unlimited"
            Else
                strUserType = "Desktop"
            End If
            Return "Valid"
        ElseIf FirstLetter.Equals("C") Then
            If strType = "Server" Then
                strUserType = "5User"
            Else
                strUserType = "Desktop"
            End If
            Return "Valid"
        ElseIf FirstLetter.Equals("D") Then
            If strType = "Server" Then
                strUserType = "10User"
            Else
                strUserType = "Desktop"
            End If
            Return "Valid"
        ElseIf FirstLetter.Equals("E") Then
            If strType = "Server" Then
                strUserType = "5User"
            Else
                strUserType = "Desktop"
            End If
            Return "Valid"
        Else
            Return "Error"
        End If
    End Function

    ''' <summary>
    ''' The server code is valid only when it equals the output of KeyGenerator.Convert for the CD
    ''' key text, including case.
    ''' </summary>
    Private Function HashCheck(ByVal key As String, ByVal serverCode As String) As Boolean
        Dim keygen As String ''keygenerator
        keygen = KeyGenerator.Convert(key)
        If keygen = serverCode Then
            Return True
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' Replaces the first pipe-separated field of the user file with the tier tag and keeps the
    ''' remaining fields. For example, decrypted "Server5UserVersion|Administrator|Guest" with tier
    ''' 10User is rewritten as "Server10UserVersion|Administrator|Guest". When no file exists, a new
    ''' one is written with the tag and the Administrator entry.
    ''' </summary>
    Private Sub GenerateUserFile()
        Dim strWriteString As String
        Dim strUserFile As String
        Dim i As Integer

        If strUserType = "Unlimited" Then
            If IO.File.Exists(strRegUserFile) Then
                Encryption.DecryptFile(strRegUserFile, strUserFile, STR_SKEY)
                strWriteString = "ServerUnlimitedUserVersionAllUser"
                Dim strArray As String() = strUserFile.Split("|")
                ' The loop starts at index 1 so the old tier tag at index 0 is dropped.
                For i = 1 To strArray.Length - 1
                    strWriteString = strWriteString & "|" & strArray(i)
                Next
                Encryption.EncryptFile(strWriteString, strRegUserFile, STR_SKEY)
            Else
                ' When the Unlimited tier finds no existing file, it writes the 5User tag with
                ' Administrator, not the Unlimited tag.
                strWriteString = "Server5UserVersion|Administrator"
                Encryption.EncryptFile(strWriteString, strRegUserFile, STR_SKEY)
            End If
        ElseIf strUserType = "5User" Then
            If IO.File.Exists(strRegUserFile) Then
                Encryption.DecryptFile(strRegUserFile, strUserFile, STR_SKEY)
                strWriteString = "Server5UserVersion"
                Dim strArray As String() = strUserFile.Split("|")
                For i = 1 To strArray.Length - 1
                    strWriteString = strWriteString & "|" & strArray(i)
                Next
                Encryption.EncryptFile(strWriteString, strRegUserFile, STR_SKEY)
            Else
                strWriteString = "Server5UserVersion|Administrator"
                Encryption.EncryptFile(strWriteString, strRegUserFile, STR_SKEY)
            End If
        ElseIf strUserType = "10User" Then
            If IO.File.Exists(strRegUserFile) Then
                Encryption.DecryptFile(strRegUserFile, strUserFile, STR_SKEY)
                strWriteString = "Server10UserVersion"
                Dim strArray As String() = strUserFile.Split("|")
                For i = 1 To strArray.Length - 1
                    strWriteString = strWriteString & "|" & strArray(i)
                Next
                Encryption.EncryptFile(strWriteString, strRegUserFile, STR_SKEY)
            Else
                strWriteString = "Server10UserVersion|Administrator"
                Encryption.EncryptFile(strWriteString, strRegUserFile, STR_SKEY)
            End If
        ElseIf strUserType = "Desktop" Then
            ' The Desktop tier writes the file only when it is absent, so an existing file is left
            ' untouched.
            If Not IO.File.Exists(strRegUserFile) Then
                strWriteString = "DesktopSingleUserVersion|"
                Encryption.EncryptFile(strWriteString, strRegUserFile, STR_SKEY)
            End If
        Else
            MsgBox("Error: Unexpected user value. Please call Contoso, Inc. at 1-800-555-0100.", MsgBoxStyle.Exclamation, "Incorrect CD Key")
        End If
    End Sub

    ''' <summary>
    ''' True only after an activation that returned error code 0, so callers check it after the form
    ''' closes.
    ''' </summary>
    Public Function Success() As Boolean
        Return isValidated
    End Function

    Private Function is2003or64Bit() As Boolean
        Dim strVersion As Boolean
        strVersion = Environment.OSVersion.Version.ToString().StartsWith("5.2")
        Return strVersion
    End Function

    Private Function GetOSVersion() As String
        Dim strMajorMinorVersion As String
        ' Keeps the first three characters of the version string, for example "5.1" from
        ' "5.1.2600.0", which PlatformType then compares against known values.
        strMajorMinorVersion = Environment.OSVersion.Version.ToString().Substring(0, 3)
        Return strMajorMinorVersion
    End Function

    ''' <summary>
    ''' Version 5.2 needs a registry lookup to separate desktop from server editions. Every other
    ''' listed version maps directly to a type.
    ''' </summary>
    Private Function PlatformType() As String
        If GetOSVersion() = "4.1" Then
            Return "Desktop"
        ElseIf GetOSVersion() = "4.9" Then
            Return "Desktop"
        ElseIf GetOSVersion() = "5.0" Then
            Return "Server"
        ElseIf GetOSVersion() = "5.1" Then
            Return "Desktop"
        ElseIf GetOSVersion() = "4.0" Then
            Return "Server"
        ElseIf GetOSVersion() = "5.2" Then
            Return Check64Bit()
        End If
    End Function

    Private Function Check64Bit() As String
        Dim RegistryKey As RegistryKey
        RegistryKey = Microsoft.Win32.Registry.LocalMachine.OpenSubKey(strProductNameLoc, False)
        If Not RegistryKey Is Nothing Then
            Dim ProductName As String
            ProductName = CType(RegistryKey.GetValue("ProductName"), String)
            RegistryKey.Close()
            ' Only an exact ProductName of "Microsoft Windows XP" counts as Desktop. Any other
            ' name, or a missing value, is treated as Server.
            If ProductName = "Microsoft Windows XP" Then
                Return "Desktop"
            Else
                Return "Server"
            End If
        Else
            ' If the registry key is missing, this shows its own message and returns Error, which
            ' does not match either form type.
            MsgBox("Incorrect Platform: Unable to locate Windows version. Please contact your system administrator.", MsgBoxStyle.Exclamation, "Incorrect Windows Version")
            Return "Error"
        End If
    End Function

End Class
