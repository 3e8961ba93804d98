' Checks the product license through ManagedASPLock and, when the check does not pass, walks the
' user through the activation dialogs. StartValidation calls CheckValidation, which fills a
' LicenseInformation and passes it, along with the outDaysLeft and outDaysTotal fields, to
' CheckLicense. StartValidation then reads the return code together with outDaysTotal to choose a
' message and decide whether to open StartDemoWindow. SetSoftwareType and SetTopMost should be
' called before StartValidation, because each dialog takes strTypeName and bolTopMost when it is
' created. GetHostID stands apart from this flow.
Option Strict On

Public Class MelveRo
    Private objWebProxy As ManagedASPLock.WebProxyInfo
    Private outDaysTotal As Integer
    Private outDaysLeft As Integer
    Private intDemoLeft As Integer
    Private strTypeName As String
    Private bolTopMost As Boolean = False
    Friend Const STR_SKEY As String = "******"
    Dim strDemoFile As String = Environment.SystemDirectory & "\SLTCsource.dat"

    ''' <summary>
    ''' Server_Valid and Desktop_Valid share the values of Server and Desktop, so SetSoftwareType
    ''' treats each pair alike; for example, passing Desktop_Valid sets strTypeName to "Desktop".
    ''' </summary>
    Public Enum SoftwareType
        Server
        Desktop
        Server_Valid = Server
        Desktop_Valid = Desktop
    End Enum

    ''' <summary>
    ''' Returns True for a zero return code, or otherwise whatever StartDemoWindow returns.
    ''' outDaysTotal is tested before the sign of the code, so a code of -1 with outDaysTotal 0
    ''' shows the tampering message and opens the dialogs instead of the contact message. A positive
    ''' code with outDaysTotal neither above 0 nor -1 (say -2) matches no branch and reaches End
    ''' Function, so the Boolean default False is returned.
    ''' </summary>
    Public Function StartValidation() As Boolean
        Dim intRetVal As Integer
        Dim ret_val As Boolean
        Dim bolSuccess As Boolean

        intRetVal = CheckValidation()

        If intRetVal = 0 Then
            bolSuccess = True
            Return bolSuccess

        Else
            If outDaysTotal = 0 Then
                MsgBox("Validation Failed: License tampered with." & vbCr & _
                "Please contact Contoso, Inc. at support@contoso.example")
                ret_val = StartDemoWindow()
                Return ret_val

            ElseIf intRetVal > 0 Then

                If outDaysTotal > 0 Then
                    MsgBox("Activation Failed: License previously activated" & vbCr & _
                    "License expired")
                    ret_val = StartDemoWindow()
                    Return ret_val

                ElseIf outDaysTotal = -1 Then
                    ret_val = StartDemoWindow()
                    Return ret_val

                End If

            ElseIf intRetVal < 0 Then
                MsgBox("Cannot Validate the software. Please contact Contoso, Inc. at 1-800-555-0100.", MsgBoxStyle.OkOnly)
                Return False
            End If
        End If


    End Function

    ''' <summary>
    ''' Builds a fresh LicenseInformation on every call and returns the CheckLicense code unchanged;
    ''' StartValidation treats 0 as licensed and handles positive and negative codes as separate
    ''' failure kinds.
    ''' </summary>
    Private Function CheckValidation() As Integer
        Dim ret_val As Integer
        Dim li As ManagedASPLock.LicenseInformation
        li = New ManagedASPLock.LicenseInformation()
        li.CompanyInformation = New ManagedASPLock.CompanyInformation()
        li.CompanyInformation.Name = "Contoso"
        li.CompanyInformation.MainPhoneNumber = "555-0100"
        li.CompanyInformation.SupportEmail = "support@contoso.example"
        li.CompanyInformation.SupportPhoneNumber = "555-0100"
        li.CompanyInformation.WebsiteURL = "http://www.contoso.example"

        li.LicenseFileName = "SourceLinkActivationFile.dat"
        li.NumberOfDemoDays = 15

        li.ProductID = 0
        li.ProductPassword = "<PRODUCT_PASSWORD>"
        li.ProductWebsiteURL = "http://www.contoso.example"

        li.ProgramDisplayName = "SourceLink"
        li.ProgramName = "SourceLink"

        li.VersionNumber = "1.6.8"


        ' The outDaysLeft and outDaysTotal fields are passed here so that StartValidation can read
        ' outDaysTotal after this call returns; outDaysLeft is not read anywhere else in this
        ' class.
        ret_val = ManagedASPLock.CheckLicense(li, _
                  2, outDaysLeft, outDaysTotal, 0)
        CheckValidation = ret_val

    End Function

    ''' <summary>
    ''' OK on the main dialog opens ActivateProduct. There, Yes leads to online activation and OK to
    ''' phone activation. The method returns the chosen form's Success value, True for Ignore on the
    ''' main dialog, and False for Cancel.
    ''' </summary>
    Private Function StartDemoWindow() As Boolean
        Dim bReExit As Boolean = False
        Dim bKeepgoing As Boolean = True
        Dim objForm As ActivationMain
        Dim objForm2 As PhoneForm
        Dim objForm3 As OnlineForm
        Dim objForm4 As ActivateProduct

        Dim objResult As DialogResult
        Dim result2 As DialogResult
        Dim result3 As DialogResult
        Dim result4 As DialogResult


        objForm = New ActivationMain(strTypeName)
        objForm.TopMost = bolTopMost


        ' Only OK on OnlineForm or PhoneForm, or Ignore or Cancel on the main dialog, set
        ' bKeepgoing False. Cancel or any other result on a sub-form, or an unhandled result on
        ' the main dialog, shows ActivationMain again.
        Do While bKeepgoing

            objResult = objForm.ShowDialog()
            If objResult = DialogResult.OK Then

                objForm4 = New ActivateProduct
                objForm4.TopMost = bolTopMost
                result4 = objForm4.ShowDialog()
                If result4 = DialogResult.Yes Then
                    objForm3 = New OnlineForm(strTypeName)
                    objForm3.TopMost = bolTopMost
                    result3 = objForm3.ShowDialog()

                    If result3 = DialogResult.OK Then
                        bReExit = objForm3.Success()
                        bKeepgoing = False
                    ElseIf result3 = DialogResult.Cancel Then
                        bKeepgoing = True
                    End If

                ElseIf result4 = DialogResult.OK Then

                    objForm2 = New PhoneForm(strTypeName)
                    objForm2.TopMost = bolTopMost
                    result2 = objForm2.ShowDialog()

                    If result2 = DialogResult.OK Then
                        bReExit = objForm2.Success()
                        bKeepgoing = False

                    ElseIf result2 = DialogResult.Cancel Then
                        bKeepgoing = True
                    End If

                ElseIf result4 = DialogResult.Cancel Then
                    bKeepgoing = True

                End If

            ElseIf objResult = DialogResult.Ignore Then
                bReExit = True
                bKeepgoing = False

            ElseIf objResult = DialogResult.Cancel Then
                bKeepgoing = False
                objForm.Close()
            End If

        Loop
        ' Shutdown runs once after the loop on every exit path, whether activation finished, was
        ' skipped with Ignore or was cancelled.
        ManagedASPLock.Shutdown()
        Return bReExit

    End Function

    ''' <summary>
    ''' A value matching neither Desktop nor Server leaves strTypeName unchanged. If this is never
    ''' called, strTypeName is still Nothing when the dialogs are constructed.
    ''' </summary>
    Public Sub SetSoftwareType(ByVal enumType As SoftwareType)
        If enumType = SoftwareType.Desktop Then
            strTypeName = "Desktop"
        ElseIf enumType = SoftwareType.Server Then
            strTypeName = "Server"
        End If

    End Sub

    Public Function GetHostID() As String
        Dim strHostID As String
        strHostID = ManagedASPLock.GetHostID().ToString()
        Return strHostID

    End Function

    ''' <summary>
    ''' If the TopMost property of the dialog box is set to 'True',
    ''' the dialog will appear above all Windows.
    ''' Setting it to 'False' will set the dialog to appear behind opened apps
    ''' </summary>
    ''' <param name="bolTopMostSetting">Set to 'True' to show the boxes over the apps
    ''' False to show the box behind opened apps</param>
    Public Sub SetTopMost(ByVal bolTopMostSetting As Boolean)
        bolTopMost = bolTopMostSetting
    End Sub

End Class
