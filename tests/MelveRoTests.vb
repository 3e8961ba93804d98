Imports System.Reflection
Imports MelveRo
Imports Xunit

' MelveRo against the ASPLock stand-in, which refuses every licence and activation. Dialogs and
' message boxes are answered by DialogDriver. On this machine Environment.OSVersion is the Linux
' kernel's (6.x), which PlatformType does not know, so the forms' Activate buttons stop at
' "Incorrect Platform"; the checks behind that (CD key, server code, the activation calls) are
' reached by calling the forms' own private steps.
Public Class MelveRoTests

    Private Const STR_PLATFORM As String = "Incorrect Platform: Incorrect Platform: A Desktop Version cannnot be installed on a Server Machine. Please install a Server Version of this software."

    Private Shared Function NewLicCheck(ByVal enmType As MelveRo.MelveRo.SoftwareType) As MelveRo.MelveRo
        Dim objLicCheck As New MelveRo.MelveRo
        objLicCheck.SetTopMost(True)
        objLicCheck.SetSoftwareType(enmType)
        Return objLicCheck
    End Function

    Private Shared Function CallPrivate(ByVal objForm As Form, ByVal strMethod As String, ParamArray args() As Object) As Object
        Return objForm.GetType().GetMethod(strMethod, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(objForm, args)
    End Function

    Private Shared Sub FillOnline(ByVal objForm As OnlineForm, ByVal strCDKey As String, ByVal strServerCode As String)
        objForm.tbx_FirstName.Text = "Ann"
        objForm.tbx_LastName.Text = "Lee"
        objForm.tbx_Phone.Text = "555-0100"
        objForm.tbx_Email.Text = "ann@example.org"
        objForm.tbx_CDKey.Text = strCDKey
        objForm.tbx_ServerCode.Text = strServerCode
    End Sub

    Private Shared Sub FillPhone(ByVal objForm As PhoneForm, ByVal strCDKey As String, ByVal strServerCode As String)
        objForm.tbx_CDKey.Text = strCDKey
        objForm.tbx_ServerCode.Text = strServerCode
        For Each objBox As TextBox In {objForm.tbx_AC1, objForm.tbx_AC2, objForm.tbx_AC3, objForm.tbx_AC4, objForm.tbx_AC5, objForm.tbx_AC6, objForm.tbx_AC7}
            objBox.Text = "12"
        Next
    End Sub

    ' M1: CheckLicense refuses with no licence (a total of -1 days): no message, the trial dialog
    ' opens, and Exit answers False.
    <Fact>
    Public Sub StartValidation_RefusedLicence_OpensTrialDialog_ExitAnswersFalse()
        Using d As New DialogDriver()
            d.Click("ActivationMain", "Exit")
            Assert.False(NewLicCheck(MelveRo.MelveRo.SoftwareType.Desktop_Valid).StartValidation())
            Assert.Equal({"Trial Notification - Registration: "}, d.Seen)
        End Using
    End Sub

    ' M2: no trial uses are left here, so Continue Trial is disabled; Buy hands the purchase page to
    ' the desktop's opener.
    <Fact>
    Public Sub TrialDialog_NoUsesLeft_BuyOpensThePurchasePage()
        Dim strNotice As String = Nothing
        Dim bolTrial As Boolean = True
        Dim strOpened As String = TestHost.UseStubLog("xdg-open", "XDG_OPEN_LOG")
        Using d As New DialogDriver()
            d.On("ActivationMain", Sub(f)
                                       strNotice = CType(f, ActivationMain).lbl_DemoCounterNotice.Text
                                       bolTrial = CType(f, ActivationMain).btn_ContinueDemo.Enabled
                                       CType(f, ActivationMain).btn_Buy.PerformClick()
                                   End Sub)
            d.Click("ActivationMain", "Exit")
            Assert.Equal(DialogResult.Cancel, New ActivationMain("Desktop").ShowDialog())
            Assert.Equal(0, d.Pending)
            Assert.Equal("http://www.vendor.example/sourcelink/purchase2.asp", TestHost.WaitForLine(strOpened))
        End Using
        Assert.Equal("Your trial period has ended." & vbCrLf & "Please purchase and/or activate this software.", strNotice)
        Assert.False(bolTrial)
    End Sub

    ' M3: Activate opens ActivateProduct: Back returns to the trial dialog, Online opens OnlineForm
    ' and Phone opens PhoneForm, both for the Server edition that SetSoftwareType(Server_Valid) set.
    <Fact>
    Public Sub ActivateProduct_BackOnlineAndPhone()
        Dim lstServerCode As New List(Of Boolean)
        Using d As New DialogDriver()
            d.Click("ActivationMain", "Activate").Click("ActivateProduct", "Back")
            d.Click("ActivationMain", "Activate").Click("ActivateProduct", "Online")
            d.On("OnlineForm", Sub(f)
                                   lstServerCode.Add(CType(f, OnlineForm).tbx_ServerCode.Visible)
                                   CType(f, OnlineForm).btn_Cancel.PerformClick()
                               End Sub)
            d.Click("ActivationMain", "Activate").Click("ActivateProduct", "Phone")
            d.On("PhoneForm", Sub(f)
                                  lstServerCode.Add(CType(f, PhoneForm).tbx_ServerCode.Visible)
                                  CType(f, PhoneForm).btn_Cancel.PerformClick()
                              End Sub)
            d.Click("ActivationMain", "Exit")
            Assert.False(NewLicCheck(MelveRo.MelveRo.SoftwareType.Server_Valid).StartValidation())
            Assert.Equal(0, d.Pending)
        End Using
        Assert.Equal({True, True}, lstServerCode)
    End Sub

    ' M4: Activate checks the required fields, then the platform.
    <Fact>
    Public Sub OnlineForm_Activate_ChecksRequiredFieldsThenPlatform()
        Using d As New DialogDriver()
            d.Click("OnlineForm", "btn_Activate").Click("Missing Fields", "OK")
            d.On("OnlineForm", Sub(f)
                                   FillOnline(CType(f, OnlineForm), "C123", "")
                                   CType(f, OnlineForm).btn_Activate.PerformClick()
                               End Sub)
            d.Click("Incorrect Platform", "OK").Click("OnlineForm", "btn_Cancel")
            Assert.Equal(DialogResult.Cancel, New OnlineForm("Desktop").ShowDialog())
            Assert.Equal({"Registration: ", "Missing Fields: Please fill in all required fields.", "Registration: ", STR_PLATFORM, "Registration: "}, d.Seen)
        End Using
    End Sub

    ' M5: Activate checks the CD key, then the activation code, then the platform.
    <Fact>
    Public Sub PhoneForm_Activate_ChecksCDKeyActivationCodeThenPlatform()
        Using d As New DialogDriver()
            d.Click("PhoneForm", "btn_Activate").Click("Missing Fields", "OK")
            d.On("PhoneForm", Sub(f)
                                  CType(f, PhoneForm).tbx_CDKey.Text = "C123"
                                  CType(f, PhoneForm).btn_Activate.PerformClick()
                              End Sub)
            d.Click("Missing Fields", "OK")
            d.On("PhoneForm", Sub(f)
                                  FillPhone(CType(f, PhoneForm), "C123", "")
                                  CType(f, PhoneForm).btn_Activate.PerformClick()
                              End Sub)
            d.Click("Incorrect Platform", "OK").Click("PhoneForm", "btn_Cancel")
            Assert.Equal(DialogResult.Cancel, New PhoneForm("Desktop").ShowDialog())
            Assert.Equal({"Registration: ", "Missing Fields: CD Key not entered. Please enter a CD Key to activate.", "Registration: ",
                          "Missing Fields: Avtivation Code is invalid. Please enter the correct Activation Code.", "Registration: ", STR_PLATFORM, "Registration: "}, d.Seen)
        End Using
    End Sub

    ' M6: the online activation's first call fails to connect (52), so the code asks for a proxy;
    ' through the proxy entered, the stand-in refuses and its reason is shown.
    <Fact>
    Public Sub OnlineActivation_ConnectionFails_AsksForProxy_ThenRefused()
        Dim objForm As New OnlineForm("Desktop")
        Using d As New DialogDriver()
            d.On("OnlineForm", Sub(f)
                                   FillOnline(CType(f, OnlineForm), "C123", "")
                                   CallPrivate(f, "ActivateDesktop")
                               End Sub)
            d.On("ProxyForm", Sub(f)
                                  CType(f, ProxyForm).tbx_IP.Text = "10.0.0.1"
                                  CType(f, ProxyForm).tbx_Port.Text = "8080"
                                  CType(f, ProxyForm).btn_OK.PerformClick()
                              End Sub)
            d.Click("Activation Failed", "OK")
            Assert.Equal(DialogResult.Cancel, objForm.ShowDialog())
            Assert.Equal("Activation Failed: Error Code: 1" & vbCrLf & "Error: Activation refused: this licence library activates no CD key.", d.Seen(2))
        End Using
        Assert.False(objForm.Success())
    End Sub

    ' M7: the host ID is the stand-in's number for this machine, the one PhoneForm shows.
    <Fact>
    Public Sub GetHostID_IsTheNumberTheFormsShow()
        Dim strShown As String = Nothing
        Using d As New DialogDriver()
            d.On("PhoneForm", Sub(f)
                                  strShown = CType(f, PhoneForm).tbx_HostID.Text
                                  f.Close()
                              End Sub)
            Dim objForm As New PhoneForm("Desktop")
            objForm.ShowDialog()
        End Using
        Assert.Equal(New MelveRo.MelveRo().GetHostID(), strShown)
        Assert.NotEqual(0UI, UInteger.Parse(strShown))
    End Sub

    ' Server edition: the server code is one more required field in both forms.
    <Fact>
    Public Sub ServerEdition_RequiresTheServerCode()
        Using d As New DialogDriver()
            d.On("OnlineForm", Sub(f)
                                   FillOnline(CType(f, OnlineForm), "C123", "")
                                   CType(f, OnlineForm).btn_Activate.PerformClick()
                               End Sub)
            d.Click("Missing Fields", "OK").Click("OnlineForm", "btn_Cancel")
            d.On("PhoneForm", Sub(f)
                                  FillPhone(CType(f, PhoneForm), "C123", "")
                                  CType(f, PhoneForm).btn_Activate.PerformClick()
                              End Sub)
            d.Click("Missing Fields", "OK").Click("PhoneForm", "btn_Cancel")
            Call New OnlineForm("Server").ShowDialog()
            Call New PhoneForm("Server").ShowDialog()
            Assert.Equal(0, d.Pending)
            Assert.Equal("Missing Fields: Please fill in all required fields.", d.Seen(1))
            Assert.Equal("Missing Fields: CD Key not entered. Please enter a CD Key to activate.", d.Seen(4))
        End Using
    End Sub

    ' CD keys: the first letter decides, A is a trial key, B-E are valid, anything else is wrong.
    <Fact>
    Public Sub ValidKey_TrialWrongAndValidKeys()
        For Each objForm As Form In New Form() {New OnlineForm("Desktop"), New PhoneForm("Server")}
            Assert.Equal("Demo", CStr(CallPrivate(objForm, "ValidKey", "a-1")))
            Assert.Equal("Error", CStr(CallPrivate(objForm, "ValidKey", "Z-1")))
            Assert.Equal("Error", CStr(CallPrivate(objForm, "ValidKey", "F-1")))
            Assert.Equal("Valid", CStr(CallPrivate(objForm, "ValidKey", "e-1")))
        Next
    End Sub

    ' The server code must be KeyGenerator's code for the CD key as typed; a right one goes on to the
    ' activation call, which the stand-in refuses: online after a failed connection and proxy prompt
    ' (cancelled twice), by phone because no activation code matches.
    <Fact>
    Public Sub ServerCodeCheck_ThenActivationRefused()
        Dim strCode As String = KeyGenerator.Convert("C123")
        Dim objOnline As New OnlineForm("Server")
        Dim objPhone As New PhoneForm("Server")
        Using d As New DialogDriver()
            d.On("OnlineForm", Sub(f)
                                   FillOnline(CType(f, OnlineForm), "C123", "0000")
                                   CallPrivate(f, "ActivateServer")
                                   CType(f, OnlineForm).tbx_ServerCode.Text = strCode
                                   CallPrivate(f, "ActivateServer")
                               End Sub)
            d.Click("Incorrect CD Key", "OK").Click("ProxyForm", "Cancel").Click("ProxyForm", "Cancel").Click("Proxy Error", "OK")
            d.On("PhoneForm", Sub(f)
                                  FillPhone(CType(f, PhoneForm), "C123", "0000")
                                  CallPrivate(f, "ActivateServer")
                                  CType(f, PhoneForm).tbx_ServerCode.Text = strCode
                                  CallPrivate(f, "ActivateServer")
                                  f.Close()
                              End Sub)
            d.Click("Incorrect CD Key", "OK").Click("Incorrect Activation Code", "OK")
            Assert.Equal(DialogResult.Cancel, objOnline.ShowDialog())
            objPhone.ShowDialog()
            Assert.Equal(0, d.Pending)
            Assert.Equal({"Registration: ", "Incorrect CD Key: Invalid CD Key. Please re-enter the CD Key and try again.", "Proxy - Registration: ", "Proxy - Registration: ",
                          "Proxy Error: Internet connection failed due to either incorrect Proxy settings or faulty internet connection." & vbCrLf & "Please try again or use the phone activation option.",
                          "Registration: ", "Incorrect CD Key: Invalid CD Key. Please re-enter the CD Key and try again.",
                          "Incorrect Activation Code: This Activation Code does not match the CD Key. Please re-enter the Activation Code."}, d.Seen)
        End Using
        Assert.False(objOnline.Success())
        Assert.False(objPhone.Success())
    End Sub

End Class
