' Removes the SourceLink subscriptions from QuickBooks and then resets the stored subscription
' mode in the registry. Main runs the unsubscribe step first. That step reads the "Subscription
' Mode" value under HKEY_LOCAL_MACHINE to pick qbXML 4.0 when the value is "QuickBooks2005Mode"
' and 3.0 otherwise. It then appends three deletion requests for the same subscriber ID (data, UI
' extension, UI events) to one message set and sends them in a single session. Afterwards the mode
' value is overwritten with "None", so a later read of it selects version 3.0.
Imports Microsoft.Win32

Module Unsubscribe

    Private bolQuickBooks2004 As Boolean = False ' This application can build for either
    Private bolQuickBooks2005 As Boolean = False ' QB 2004 or QB 2005.

    ''' <summary>
    ''' Key path under HKEY_LOCAL_MACHINE, shared by the read in IsThisQuickBooks2005Mode and the
    ''' write in UpdateRegistry.
    ''' </summary>
    Private strSourceLinkRegLocation As String = "Software\\Personable\\SourceLink"

    Private requestXMLStr, responseXMLStr As String

    ' These are values that need to match values set in the 
    ' GeminiWrapper EXE
    Public Const strAppName = "SourceLink"
    Public Const strAppID = ""
    ''' <summary>
    ''' All three deletion requests send this same subscriber ID, so it decides which subscriptions
    ''' QuickBooks removes.
    ''' </summary>
    Private Const strSubscriberID = "{18F99E56-7A86-4dd2-ADCA-4A71705197F7}"
    Private Const strCallbackAppName = "SourceLink"
    Private Const strCallbackProgID = "GeminiWrapperCOMEXE.GeminiWrapper"


    Sub Main()

        DoUnSubscribeEvents()
        UpdateRegistry()


    End Sub

    Sub DoUnSubscribeEvents()
        Dim bMarkConnectionOpen As Boolean
        Dim QBSessionManager As New QBFC5Lib.QBSessionManager
        Dim requestMsgSet As QBFC5Lib.ISubscriptionMsgSetRequest
        Dim responseMsgSet As QBFC5Lib.ISubscriptionMsgSetResponse
        Dim response As QBFC5Lib.IResponse

        On Error GoTo ErrorHandler

        ' Set once the connection is open and cleared after it is closed, so the error handler
        ' calls CloseConnection only when a connection is actually open.
        bMarkConnectionOpen = False

        If IsThisQuickBooks2005Mode() Then
            ' Get the RequestMsgSet for qbXML version 4.0
            requestMsgSet = QBSessionManager.CreateSubscriptionMsgSetRequest(4, 0)
        Else
            ' Get the RequestMsgSet for qbXML version 3.0
            requestMsgSet = QBSessionManager.CreateSubscriptionMsgSetRequest(3, 0)
        End If

        ' Requests are appended in this order, so the first entry of the response list answers the
        ' data-event deletion, and only that entry is checked below.
        BuildDataEventSubscriptionDelRq(requestMsgSet)
        BuildUIExtensionSubscriptionDelRq(requestMsgSet)
        BuildUIEventSubscriptionDelRq(requestMsgSet)

        ' Connect to QuickBooks and begin a session
        QBSessionManager.OpenConnection("", strAppName)
        bMarkConnectionOpen = True

        ' All three deletions travel in one call, and the connection is closed right after, before
        ' the response is examined.
        responseMsgSet = QBSessionManager.DoSubscriptionRequests(requestMsgSet)
        QBSessionManager.CloseConnection()
        bMarkConnectionOpen = False

        response = responseMsgSet.ResponseList.GetAt(0)

        If response.StatusCode = 1 Or response.StatusCode = 3120 Then
            ' if it was already taken off, we won't bother the user
            MsgBox("SourceLink was already unsubscribed.")
        ElseIf response.StatusCode <> 0 Then
            ' do nothing unless we failed
            MsgBox("Unexpected error: " & vbCrLf & "SourceLink was not completely taken off.")

            requestXMLStr = requestMsgSet.ToXMLString()
            responseXMLStr = responseMsgSet.ToXMLString()
        End If

        ' Releases the COM response set on the normal path; a jump to ErrorHandler does not pass
        ' this line.
        If System.Runtime.InteropServices.Marshal.IsComObject(responseMsgSet) Then System.Runtime.InteropServices.Marshal.ReleaseComObject(responseMsgSet)

        Exit Sub

ErrorHandler:
        If bMarkConnectionOpen = True Then QBSessionManager.CloseConnection()
        MsgBox("Unexpected error:" & vbCrLf & "SourceLink was not completely taken off.")

    End Sub

    Private Sub BuildDataEventSubscriptionDelRq(ByRef requestMsgSet As QBFC5Lib.ISubscriptionMsgSetRequest)

        ' Each builder returns without appending anything when no message set exists.
        If requestMsgSet Is Nothing Then Exit Sub

        ' Unsubscribe from data events
        Dim SubscriptionDel As QBFC5Lib.ISubscriptionDel
        SubscriptionDel = requestMsgSet.AppendSubscriptionDelRq()
        SubscriptionDel.SubscriberID.SetValue(strSubscriberID)
        SubscriptionDel.SubscriptionType.SetValue(QBFC5Lib.ENSubscriptionType.stData)

    End Sub

    Private Sub BuildUIEventSubscriptionDelRq(ByRef requestMsgSet As QBFC5Lib.ISubscriptionMsgSetRequest)

        If requestMsgSet Is Nothing Then Exit Sub

        ' Unsubscribe from UI Events
        Dim SubscriptionDel As QBFC5Lib.ISubscriptionDel
        SubscriptionDel = requestMsgSet.AppendSubscriptionDelRq()
        SubscriptionDel.SubscriberID.SetValue(strSubscriberID)
        SubscriptionDel.SubscriptionType.SetValue(QBFC5Lib.ENSubscriptionType.stUI)

    End Sub

    Private Sub BuildUIExtensionSubscriptionDelRq(ByRef requestMsgSet As QBFC5Lib.ISubscriptionMsgSetRequest)

        If requestMsgSet Is Nothing Then Exit Sub

        ' Unsubscribe from the UI extension
        Dim SubscriptionDel As QBFC5Lib.ISubscriptionDel
        SubscriptionDel = requestMsgSet.AppendSubscriptionDelRq()
        SubscriptionDel.SubscriberID.SetValue(strSubscriberID)
        SubscriptionDel.SubscriptionType.SetValue(QBFC5Lib.ENSubscriptionType.stUIExtension)

    End Sub

    Private Function IsThisQuickBooks2005Mode() As Boolean

        Dim bolIsThisQuickBooks2005Mode As Boolean
        Dim regKey As RegistryKey

        Try
            regKey = Registry.LocalMachine.OpenSubKey(strSourceLinkRegLocation)

            ' A missing value yields "None", which selects version 3.0. A missing key leaves
            ' regKey as Nothing, so GetValue throws, and the Catch reports the error and returns
            ' False, which also selects 3.0.
            Dim strSubscriptionMode As String = CType(regKey.GetValue("Subscription Mode", "None"), String)

            If strSubscriptionMode = "QuickBooks2005Mode" Then
                bolIsThisQuickBooks2005Mode = True
            Else
                bolIsThisQuickBooks2005Mode = False
            End If

            regKey.Close()

            Return bolIsThisQuickBooks2005Mode
        Catch ex As Exception
            If regKey IsNot Nothing Then
                regKey.Close()
            End If
            MsgBox("Unexpected Error:" & vbCrLf & ex.Message)
            Return False
        End Try

    End Function


    Private Sub UpdateRegistry()

        Dim key As RegistryKey
        Try

            ' CreateSubKey opens the key or creates it if absent, so the write works even when the
            ' key was never made. Storing "None" makes later mode checks choose qbXML 3.0.
            key = Registry.LocalMachine.CreateSubKey(strSourceLinkRegLocation)
            ' Save the QuickBooks mode (2004 or 2005) in the registry
            key.SetValue("Subscription Mode", "None")

            key.Close()
        Catch ex As Exception
            If key IsNot Nothing Then
                key.Close()
            End If
            MsgBox("Unexpected Error:" & vbCrLf & ex.Message)
        End Try


    End Sub

End Module
