' Registers and refreshes this add-on's QBFC event subscriptions at startup, running from its own
' Main with no visible main window. Flow scans the host's registry for installed version subkeys.
' It then removes any subscription already held under the fixed subscriber ID, re-subscribes with
' message-set version 4 or 3, and records the chosen mode in the registry. Subscribing must come
' before UpdateRegistry, because a failed subscription sets bolSubscribeFailed and UpdateRegistry
' then writes nothing. When both modes are detected, Flow leaves the choice to a mode form and the
' version comes back through ReceiveTheResult; every other branch ends the process with End.
Imports QBFC5Lib
Imports Microsoft.Win32
Imports Microsoft.Win32.Registry
Imports System.Runtime.InteropServices

''' <summary>
''' Serves only as a hidden host for the subscription work. All of that work runs inside the
''' constructor through Flow, and the form itself is kept invisible.
''' </summary>
Public Class FrmMain
#Region "Const variables"

    '' QBSDK Application Name
    Public Const strAppName As String = "SourceLink"

    '' QBSDK Application ID, don't set.
    Private Const strAppID As String = ""

    '' QBSDK Subscriber ID, don't change it.
    Private Const strSubscriberID As String = "{18F99E56-7A86-4dd2-ADCA-4A71705197F7}"

    '' COMCallbackInfo App Name, must be the answer extension name you display in the Setup Panel
    Private Const strCallbackAppName As String = "SourceLink"

    '' COMCallbackInfo ProgID, must be the same with the VB ProjectName under Project Properities
    Private Const strCallbackProgID As String = "GeminiWrapperCOMEXE.GeminiWrapper"

#End Region

#Region "Private variables"

    '' QuickBooks Register key
    Private strQuickBooksRegLocation As String = "SOFTWARE\\Intuit\\QuickBooks"
    '' SourceLink Register key
    Private strSourceLinkRegLocation As String = "Software\\Personable\\SourceLink"

    ''' <summary>
    ''' When False, Flow first runs CheckOSVersion and exits with code -1 on an unsupported
    ''' platform; while True, that check is skipped.
    ''' </summary>
    Private bolAllowServer As Boolean = True

    '' Set when the subscription request fails
    Private bolSubscribeFailed As Boolean = False

#End Region

    ''' <summary>
    ''' STA is required for the QBFC COM objects and for WinForms. Constructing FrmMain runs Flow
    ''' before Application.Run starts, so branches that call End finish the process without a
    ''' message loop ever running.
    ''' </summary>
    <STAThread()> Public Shared Sub Main()
        System.Windows.Forms.Application.Run(New FrmMain())
    End Sub

    ''' <summary>
    ''' Flow runs inside the constructor, after InitializeComponent, so all detection and
    ''' subscription happens before the form is handed to Application.Run.
    ''' </summary>
    Public Sub New()
        MyBase.New()

        '' This call is required by the Windows Form Designer.
        InitializeComponent()

        Flow()

    End Sub

    ''' <summary>
    ''' Detection fills two local flags by reference, and the unsubscribe step runs before any
    ''' subscribe. Stale subscriptions under the same subscriber ID are therefore removed before new
    ''' ones are added.
    ''' </summary>
    Public Sub Flow()
        Dim fPW As New FrmPleaseWait
        Me.AddOwnedForm(fPW)
        fPW.ShowInTaskbar = False
        fPW.TopMost = True
        fPW.Visible = True
        ' Forces a repaint now, because the message loop has not started yet and the registry and
        ' COM calls that follow block the thread.
        fPW.Update()

        ' Skipped entirely while bolAllowServer is True.
        If Not bolAllowServer Then
            If Me.CheckOSVersion() = False Then
                fPW.Visible = False
                fPW.Close()
                Dim fNot As New FrmNoitce
                fNot.ShowInTaskbar = False
                fNot.lbl_Msg.Text = "SourceLink does not support Windows Server Family."
                fNot.ShowDialog()
                Me.Close()
                ' End terminates the process at once, so the exit code must be set before it.
                Environment.ExitCode = -1
                End
            End If
        End If

        Dim bolSL2004Mode As Boolean = False
        Dim bolSL2005Mode As Boolean = False

        ' Both flags start False; ReadQuickBooksVersion may set either or both. When the key is
        ' missing it leaves both False, which leads to the not-installed branch.
        ReadQuickBooksVersion(bolSL2004Mode, bolSL2005Mode)
        ' Uses the same flags to decide which message-set version to probe for an existing
        ' subscription.
        ReadAndUnsubscribe(bolSL2004Mode, bolSL2005Mode)

        ' Both modes were found, so the choice is deferred to FrmMode and Flow returns. The
        ' constructor then completes, and Application.Run keeps the hidden main form alive while
        ' FrmMode is open.
        If bolSL2004Mode And bolSL2005Mode Then
            fPW.Visible = False
            fPW.Close()
            Dim fMode As New FrmMode

            Me.AddOwnedForm(fMode)
            fMode.ShowInTaskbar = True
            fMode.Visible = True
            fMode.Activate()
        Else
            ' Reached only when at most one flag is True. The 2005 flag maps to version 4 and the
            ' 2004 flag to version 3. The exit code keeps its default unless DoSubscribeEvents set
            ' it to -1.
            If bolSL2005Mode Then
                DoSubscribeEvents(4)
                UpdateRegistry(4)
                fPW.Visible = False
                fPW.Close()
                Me.Close()
                End
            Else
                If bolSL2004Mode Then
                    DoSubscribeEvents(3)
                    UpdateRegistry(3)
                    fPW.Visible = False
                    fPW.Close()
                    Me.Close()
                    End
                Else
                    ' Neither flag is set, which includes the case where the registry key is
                    ' absent; the process exits with -1.
                    fPW.Visible = False
                    fPW.Close()
                    MsgBox("QuickBooks not installed: " & vbCrLf & _
                           "Please uninstall SourceLink and install a supported version of QuickBooks before reinstalling SourceLink.", , strAppName)
                    Me.Close()
                    Environment.ExitCode = -1
                    End
                End If
            End If
        End If

    End Sub

    ''' <summary>
    ''' Takes the version chosen after the both-modes case and runs the same subscribe-then-record
    ''' pair as Flow; End then stops the process. A value other than 3 or 4 is passed to
    ''' CreateSubscriptionMsgSetRequest as is, and UpdateRegistry writes an empty mode for it.
    ''' </summary>
    Friend Sub ReceiveTheResult(ByVal intQBVersion As Short)

        DoSubscribeEvents(intQBVersion)
        UpdateRegistry(intQBVersion)

        End

    End Sub

    ''' <summary>
    ''' Walks two levels of subkeys below the host's key. Each first-level name is a version string,
    ''' and each second-level subkey is checked for a non-empty Product value. Example: Product
    ''' under "13.0\x" sets bol2004; under "16.0\x" the name parses to 16, which is at least 15, so
    ''' bol2005 is set; "14.0" sets neither. Flags are only ever set True, never cleared.
    ''' </summary>
    Private Sub ReadQuickBooksVersion(ByRef bol2004 As Boolean, ByRef bol2005 As Boolean)

        Try
            Dim QBKey As RegistryKey = LocalMachine.OpenSubKey(strQuickBooksRegLocation, False)
            Dim i As Integer
            Dim strLocType() As String
            ' If the key does not exist, OpenSubKey returns Nothing and this call throws
            ' NullReferenceException, which the outer Catch ignores, leaving both flags unchanged.
            strLocType = QBKey.GetSubKeyNames()

            For i = 0 To strLocType.Length - 1
                Dim strLocVer() As String
                Dim ii As Integer
                Dim strLocation As String
                Dim CompanySubKey As RegistryKey
                strLocation = strQuickBooksRegLocation & "\\" & strLocType(i)
                CompanySubKey = LocalMachine.OpenSubKey(strLocation, False)
                strLocVer = CompanySubKey.GetSubKeyNames()

                For ii = 0 To strLocVer.Length - 1
                    Dim strValue As String
                    Dim strVerLocation As String
                    Dim CompanyFileSubKey As RegistryKey
                    strVerLocation = strLocation & "\\" & strLocVer(ii)
                    CompanyFileSubKey = LocalMachine.OpenSubKey(strVerLocation, False)
                    ' GetValue returns the supplied default when Product is absent, so the Length
                    ' test below skips such subkeys.
                    strValue = CompanyFileSubKey.GetValue("Product", "")
                    Try
                        If strValue.Length > 0 Then
                            ' Exact text match, so "13" or "13.00" would not count. Any other name
                            ' goes to Double.Parse, which throws on non-numeric text; the inner
                            ' Catch then shows a message for that subkey and the loop moves on.
                            If strLocType(i) = "13.0" Then
                                bol2004 = True
                            Else
                                If Double.Parse(strLocType(i)) >= 15.0 Then
                                    bol2005 = True
                                End If
                            End If

                        End If

                    Catch ex As Exception
                        MsgBox("Failed to detect QuickBooks version in your computer. " & _
                               "Please contact Contoso Tech Support for this issue.")
                    End Try

                    If Not (CompanyFileSubKey Is Nothing) Then
                        CompanyFileSubKey.Close()
                    End If
                Next ii

                If Not (CompanySubKey Is Nothing) Then
                    CompanySubKey.Close()
                End If
            Next i

            If Not (QBKey Is Nothing) Then
                QBKey.Close()
            End If
        Catch ex As Exception
            ' A NullReferenceException, raised when a key along the path is missing, is ignored
            ' without a message. Any other error is reported, and the scan stops with whatever
            ' flags were set so far.
            If TypeOf ex Is NullReferenceException Then

            Else
                MsgBox("Unexpected error: " & ex.Message & vbCrLf & _
                       "Please reinstall SourceLink.")

            End If

        End Try

    End Sub

    ''' <summary>
    ''' Removes an existing subscription at most once. With the 2005 flag it probes version 4 first
    ''' and falls back to 3; with only the 2004 flag it probes 3. Nothing is done when neither flag
    ''' is set.
    ''' </summary>
    Private Sub ReadAndUnsubscribe(ByVal bol2004 As Boolean, ByVal bol2005 As Boolean)
        If bol2005 Then
            If FindSubscribeMode(strAppName, 4) Then
                DoUnSubscribeEvents(4)
            Else
                If FindSubscribeMode(strAppName, 3) Then
                    DoUnSubscribeEvents(3)
                End If
            End If
        Else
            If bol2004 Then
                If FindSubscribeMode(strAppName, 3) Then
                    DoUnSubscribeEvents(3)
                End If
            End If
        End If

    End Sub


    ''' <summary>
    ''' Opens a session, sends a data-event subscription query for strSubscriberID, and returns True
    ''' only when the query succeeds and the callback AppName equals strProg. Status 1 returns False
    ''' quietly. Every other outcome, including a success whose AppName differs, reaches the Throw
    ''' and is shown in a message box before returning False.
    ''' </summary>
    Private Function FindSubscribeMode(ByVal strProg As String, ByVal intVersion As Short) As Boolean
        Dim bolConnected As Boolean = False
        Dim mySessionManager As QBSessionManager
        Try
            mySessionManager = New QBSessionManager
            Dim subMsgReq As ISubscriptionMsgSetRequest
            Dim dataEventSubQuery As IDataEventSubscriptionQuery

            ' The request set is built for message-set major version intVersion with minor version
            ' 0, before the connection opens.
            subMsgReq = mySessionManager.CreateSubscriptionMsgSetRequest(intVersion, 0)

            ' bolConnected is set only after OpenConnection succeeds, so the Catch closes a
            ' connection only when one is open.
            mySessionManager.OpenConnection("", strAppName)

            bolConnected = True
            dataEventSubQuery = subMsgReq.AppendDataEventSubscriptionQueryRq()
            dataEventSubQuery.SubscriberID.SetValue(strSubscriberID)

            Dim subMsgRet As ISubscriptionMsgSetResponse
            subMsgRet = mySessionManager.DoSubscriptionRequests(subMsgReq)

            ' The connection is closed before the response is inspected, and the flag is cleared
            ' so the Catch cannot close it a second time.
            mySessionManager.CloseConnection()
            bolConnected = False

            Dim response As IResponse
            ' Only one query was appended, so the single response is at index 0.
            response = subMsgRet.ResponseList.GetAt(0)

            If response.StatusCode = 0 Then
                Dim dataSubQueryRet As IDataEventSubscriptionRet
                dataSubQueryRet = response.Detail

                If dataSubQueryRet.COMCallbackInfo.AppName.GetValue = strProg Then
                    Return True
                End If

            ElseIf response.StatusCode = 1 Then
                Return False
            End If
            Throw New Exception("Unexpected Error.")

        Catch ex As Exception
            If bolConnected Then

                mySessionManager.CloseConnection()
                bolConnected = False
            End If

            MsgBox("Unexpected error: " & ex.Message & vbCrLf & _
                   "Please reinstall the SourceLink.")
        End Try
        Return False
    End Function

    ''' <summary>
    ''' Sends one message set holding three add requests (data events, menu extension, UI events)
    ''' over a single connection. Only the first response, from the data-event add, decides success.
    ''' A non-zero status or any exception sets bolSubscribeFailed and exit code -1, and shows the
    ''' status or exception text.
    ''' </summary>
    Public Sub DoSubscribeEvents(ByVal intVersion As Short)
        Dim bolConnected As Boolean
        Dim mySessionManager As QBSessionManager
        Try
            bolConnected = False

            Dim subMsgSetReq As ISubscriptionMsgSetRequest
            Dim subMsgRet As ISubscriptionMsgSetResponse
            mySessionManager = New QBSessionManager

            subMsgSetReq = mySessionManager.CreateSubscriptionMsgSetRequest(intVersion, 0)

            ' Order matters for the GetAt(0) check below: the data-event request must stay first.
            BuildDataEventSubscriptionAddRq(subMsgSetReq, intVersion)
            BuildUIExtensionSubscriptionAddRq(subMsgSetReq, intVersion)
            BuildUIEventSubscriptionAddRq(subMsgSetReq)

            mySessionManager.OpenConnection("", strAppName)

            bolConnected = True

            subMsgRet = mySessionManager.DoSubscriptionRequests(subMsgSetReq)

            mySessionManager.CloseConnection()
            bolConnected = False
            Dim response As IResponse
            response = subMsgRet.ResponseList.GetAt(0)
            If Not response.StatusCode = 0 Then
                bolSubscribeFailed = True
                Environment.ExitCode = -1
                MsgBox("Unexpected Error: " & vbCrLf & "Please reinstall the " & strAppName & vbCrLf & response.StatusMessage)
            End If
        Catch ex As Exception
            bolSubscribeFailed = True
            Environment.ExitCode = -1
            If bolConnected Then
                mySessionManager.CloseConnection()
            End If

            MsgBox("Unexpected Error: " & vbCrLf & "Please reinstall the " & strAppName & vbCrLf & ex.Message)

        End Try

    End Sub

    ''' <summary>
    ''' Deletes the data, UI-extension and UI subscriptions held under strSubscriberID in one
    ''' message set. The response is not examined; only exceptions produce a message, and this
    ''' method never sets the exit code or bolSubscribeFailed.
    ''' </summary>
    Public Sub DoUnSubscribeEvents(ByVal intVersion As Short)
        Dim bolConnected As Boolean
        Dim mySessionManager As QBSessionManager
        Try
            bolConnected = False
            Dim subMsgSetReq As ISubscriptionMsgSetRequest
            Dim subMsgRet As ISubscriptionMsgSetResponse
            mySessionManager = New QBSessionManager

            subMsgSetReq = mySessionManager.CreateSubscriptionMsgSetRequest(intVersion, 0)

            BuildDataEventSubscriptionDelRq(subMsgSetReq)
            BuildUIExtensionSubscriptionDelRq(subMsgSetReq)
            BuildUIEventSubscriptionDelRq(subMsgSetReq)

            mySessionManager.OpenConnection("", strAppName)

            bolConnected = True

            subMsgRet = mySessionManager.DoSubscriptionRequests(subMsgSetReq)

            mySessionManager.CloseConnection()
            bolConnected = False
        Catch ex As Exception
            If bolConnected Then
                mySessionManager.CloseConnection()
            End If

            MsgBox("Unexpected Error: " & vbCrLf & "Please reinstall the " & strAppName & vbCrLf & ex.Message)

        End Try
    End Sub

    ''' <summary>
    ''' Builds the single data-event add request. Each entry appended below carries one event type
    ''' with only the Add operation: 17 list entries and 19 transaction entries in all, interleaved.
    ''' </summary>
    Private Sub BuildDataEventSubscriptionAddRq(ByRef requestMsgSet As ISubscriptionMsgSetRequest, ByVal intVersion As Short)

        ' A Nothing request set makes this builder a no-op, as in each of the builders below.
        If requestMsgSet Is Nothing Then
            Return
        End If

        Dim dataEventSub As IDataEventSubscriptionAdd
        dataEventSub = requestMsgSet.AppendDataEventSubscriptionAddRq()
        dataEventSub.SubscriberID.SetValue(strSubscriberID)
        dataEventSub.COMCallbackInfo.AppName.SetValue(strCallbackAppName)
        dataEventSub.COMCallbackInfo.ORProgCLSID.ProgID.SetValue(strCallbackProgID)
        dataEventSub.DeliveryPolicy.SetValue(ENDeliveryPolicy.dpDeliverAlways)
        dataEventSub.TrackLostEvents.SetValue(ENTrackLostEvents.tleNone)
        ' DeliverOwnEvents is set only for message-set version 4 and above; version 3 requests
        ' leave the field unset.
        If intVersion >= 4 Then
            dataEventSub.DeliverOwnEvents.SetValue(False)
        End If
        Dim listEventSub As IListEventSubscription
        listEventSub = dataEventSub.ListEventSubscriptionList.Append()
        listEventSub.ListEventTypeList.Add(ENListEventType.letCustomer)
        listEventSub.ListEventOperationList.Add(ENListEventOperation.leoAdd)

        listEventSub = dataEventSub.ListEventSubscriptionList.Append()
        listEventSub.ListEventTypeList.Add(ENListEventType.letVendor)
        listEventSub.ListEventOperationList.Add(ENListEventOperation.leoAdd)

        listEventSub = dataEventSub.ListEventSubscriptionList.Append()
        listEventSub.ListEventTypeList.Add(ENListEventType.letItemDiscount)
        listEventSub.ListEventOperationList.Add(ENListEventOperation.leoAdd)

        listEventSub = dataEventSub.ListEventSubscriptionList.Append()
        listEventSub.ListEventTypeList.Add(ENListEventType.letItemFixedAsset)
        listEventSub.ListEventOperationList.Add(ENListEventOperation.leoAdd)

        listEventSub = dataEventSub.ListEventSubscriptionList.Append()
        listEventSub.ListEventTypeList.Add(ENListEventType.letItemGroup)
        listEventSub.ListEventOperationList.Add(ENListEventOperation.leoAdd)

        listEventSub = dataEventSub.ListEventSubscriptionList.Append()
        listEventSub.ListEventTypeList.Add(ENListEventType.letItemInventory)
        listEventSub.ListEventOperationList.Add(ENListEventOperation.leoAdd)

        listEventSub = dataEventSub.ListEventSubscriptionList.Append()
        listEventSub.ListEventTypeList.Add(ENListEventType.letItemInventoryAssembly)
        listEventSub.ListEventOperationList.Add(ENListEventOperation.leoAdd)

        listEventSub = dataEventSub.ListEventSubscriptionList.Append()
        listEventSub.ListEventTypeList.Add(ENListEventType.letItemNonInventory)
        listEventSub.ListEventOperationList.Add(ENListEventOperation.leoAdd)

        listEventSub = dataEventSub.ListEventSubscriptionList.Append()
        listEventSub.ListEventTypeList.Add(ENListEventType.letItemOtherCharge)
        listEventSub.ListEventOperationList.Add(ENListEventOperation.leoAdd)

        listEventSub = dataEventSub.ListEventSubscriptionList.Append()
        listEventSub.ListEventTypeList.Add(ENListEventType.letItemPayment)
        listEventSub.ListEventOperationList.Add(ENListEventOperation.leoAdd)

        listEventSub = dataEventSub.ListEventSubscriptionList.Append()
        listEventSub.ListEventTypeList.Add(ENListEventType.letItemSalesTax)
        listEventSub.ListEventOperationList.Add(ENListEventOperation.leoAdd)

        listEventSub = dataEventSub.ListEventSubscriptionList.Append()
        listEventSub.ListEventTypeList.Add(ENListEventType.letItemSalesTaxGroup)
        listEventSub.ListEventOperationList.Add(ENListEventOperation.leoAdd)

        listEventSub = dataEventSub.ListEventSubscriptionList.Append()
        listEventSub.ListEventTypeList.Add(ENListEventType.letItemService)
        listEventSub.ListEventOperationList.Add(ENListEventOperation.leoAdd)

        listEventSub = dataEventSub.ListEventSubscriptionList.Append()
        listEventSub.ListEventTypeList.Add(ENListEventType.letItemSubtotal)
        listEventSub.ListEventOperationList.Add(ENListEventOperation.leoAdd)

        Dim txnEventSub As ITxnEventSubscription
        ' Transaction entries follow the same pattern as the list entries: one type, Add only.
        txnEventSub = dataEventSub.TxnEventSubscriptionList.Append()
        txnEventSub.TxnEventTypeList.Add(ENTxnEventType.tetInvoice)
        txnEventSub.TxnEventOperationList.Add(ENTxnEventOperation.teoAdd)

        txnEventSub = dataEventSub.TxnEventSubscriptionList.Append()
        txnEventSub.TxnEventTypeList.Add(ENTxnEventType.tetSalesOrder)
        txnEventSub.TxnEventOperationList.Add(ENTxnEventOperation.teoAdd)

        txnEventSub = dataEventSub.TxnEventSubscriptionList.Append()
        txnEventSub.TxnEventTypeList.Add(ENTxnEventType.tetCheck)
        txnEventSub.TxnEventOperationList.Add(ENTxnEventOperation.teoAdd)

        txnEventSub = dataEventSub.TxnEventSubscriptionList.Append()
        txnEventSub.TxnEventTypeList.Add(ENTxnEventType.tetPurchaseOrder)
        txnEventSub.TxnEventOperationList.Add(ENTxnEventOperation.teoAdd)

        txnEventSub = dataEventSub.TxnEventSubscriptionList.Append()
        txnEventSub.TxnEventTypeList.Add(ENTxnEventType.tetBill)
        txnEventSub.TxnEventOperationList.Add(ENTxnEventOperation.teoAdd)

        txnEventSub = dataEventSub.TxnEventSubscriptionList.Append()
        txnEventSub.TxnEventTypeList.Add(ENTxnEventType.tetBillPaymentCheck)
        txnEventSub.TxnEventOperationList.Add(ENTxnEventOperation.teoAdd)

        txnEventSub = dataEventSub.TxnEventSubscriptionList.Append()
        txnEventSub.TxnEventTypeList.Add(ENTxnEventType.tetBillPaymentCreditCard)
        txnEventSub.TxnEventOperationList.Add(ENTxnEventOperation.teoAdd)

        listEventSub = dataEventSub.ListEventSubscriptionList.Append()
        listEventSub.ListEventTypeList.Add(ENListEventType.letAccount)
        listEventSub.ListEventOperationList.Add(ENListEventOperation.leoAdd)

        txnEventSub = dataEventSub.TxnEventSubscriptionList.Append()
        txnEventSub.TxnEventTypeList.Add(ENTxnEventType.tetCreditCardCharge)
        txnEventSub.TxnEventOperationList.Add(ENTxnEventOperation.teoAdd)

        txnEventSub = dataEventSub.TxnEventSubscriptionList.Append()
        txnEventSub.TxnEventTypeList.Add(ENTxnEventType.tetCreditCardCredit)
        txnEventSub.TxnEventOperationList.Add(ENTxnEventOperation.teoAdd)

        txnEventSub = dataEventSub.TxnEventSubscriptionList.Append()
        txnEventSub.TxnEventTypeList.Add(ENTxnEventType.tetCreditMemo)
        txnEventSub.TxnEventOperationList.Add(ENTxnEventOperation.teoAdd)

        txnEventSub = dataEventSub.TxnEventSubscriptionList.Append()
        txnEventSub.TxnEventTypeList.Add(ENTxnEventType.tetDeposit)
        txnEventSub.TxnEventOperationList.Add(ENTxnEventOperation.teoAdd)

        listEventSub = dataEventSub.ListEventSubscriptionList.Append()
        listEventSub.ListEventTypeList.Add(ENListEventType.letEmployee)
        listEventSub.ListEventOperationList.Add(ENListEventOperation.leoAdd)

        txnEventSub = dataEventSub.TxnEventSubscriptionList.Append()
        txnEventSub.TxnEventTypeList.Add(ENTxnEventType.tetEstimate)
        txnEventSub.TxnEventOperationList.Add(ENTxnEventOperation.teoAdd)

        txnEventSub = dataEventSub.TxnEventSubscriptionList.Append()
        txnEventSub.TxnEventTypeList.Add(ENTxnEventType.tetInventoryAdjustment)
        txnEventSub.TxnEventOperationList.Add(ENTxnEventOperation.teoAdd)

        txnEventSub = dataEventSub.TxnEventSubscriptionList.Append()
        txnEventSub.TxnEventTypeList.Add(ENTxnEventType.tetItemReceipt)
        txnEventSub.TxnEventOperationList.Add(ENTxnEventOperation.teoAdd)

        txnEventSub = dataEventSub.TxnEventSubscriptionList.Append()
        txnEventSub.TxnEventTypeList.Add(ENTxnEventType.tetJournalEntry)
        txnEventSub.TxnEventOperationList.Add(ENTxnEventOperation.teoAdd)

        listEventSub = dataEventSub.ListEventSubscriptionList.Append()
        listEventSub.ListEventTypeList.Add(ENListEventType.letOtherName)
        listEventSub.ListEventOperationList.Add(ENListEventOperation.leoAdd)

        txnEventSub = dataEventSub.TxnEventSubscriptionList.Append()
        txnEventSub.TxnEventTypeList.Add(ENTxnEventType.tetReceivePayment)
        txnEventSub.TxnEventOperationList.Add(ENTxnEventOperation.teoAdd)

        txnEventSub = dataEventSub.TxnEventSubscriptionList.Append()
        txnEventSub.TxnEventTypeList.Add(ENTxnEventType.tetSalesReceipt)
        txnEventSub.TxnEventOperationList.Add(ENTxnEventOperation.teoAdd)

        txnEventSub = dataEventSub.TxnEventSubscriptionList.Append()
        txnEventSub.TxnEventTypeList.Add(ENTxnEventType.tetSalesTaxPaymentCheck)
        txnEventSub.TxnEventOperationList.Add(ENTxnEventOperation.teoAdd)

        txnEventSub = dataEventSub.TxnEventSubscriptionList.Append()
        txnEventSub.TxnEventTypeList.Add(ENTxnEventType.tetVendorCredit)
        txnEventSub.TxnEventOperationList.Add(ENTxnEventOperation.teoAdd)

    End Sub

    ''' <summary>
    ''' Subscribes the same callback to company-file open and close UI events. It takes no version,
    ''' so the request is identical for versions 3 and 4.
    ''' </summary>
    Private Sub BuildUIEventSubscriptionAddRq(ByRef requestMsgSet As ISubscriptionMsgSetRequest)

        If requestMsgSet Is Nothing Then
            Return
        End If

        Dim uiEventSub As IUIEventSubscriptionAdd
        uiEventSub = requestMsgSet.AppendUIEventSubscriptionAddRq()
        uiEventSub.SubscriberID.SetValue(strSubscriberID)
        uiEventSub.COMCallbackInfo.AppName.SetValue(strCallbackAppName)
        uiEventSub.COMCallbackInfo.ORProgCLSID.ProgID.SetValue(strCallbackProgID)
        uiEventSub.DeliveryPolicy.SetValue(ENDeliveryPolicy.dpDeliverAlways)
        uiEventSub.CompanyFileEventSubscription.CompanyFileEventOperationList.Add(ENCompanyFileEventOperation.cfeoClose)
        uiEventSub.CompanyFileEventSubscription.CompanyFileEventOperationList.Add(ENCompanyFileEventOperation.cfeoOpen)

    End Sub

    ''' <summary>
    ''' Adds a File-menu submenu whose items are told apart by EventTag. Version 4 yields seven
    ''' items (Linked2005, Company, MyNote, ShowHotNoteList, TFViewer, Report, Config). Version 3
    ''' yields six, with Linked2004 first and no MyNote. The first item's text is the same in both,
    ''' so only the tag tells them apart.
    ''' </summary>
    Private Sub BuildUIExtensionSubscriptionAddRq(ByRef requestMsgSet As ISubscriptionMsgSetRequest, ByVal intVersion As Short)

        If requestMsgSet Is Nothing Then
            Return
        End If

        Dim uiExtensionSub As IUIExtensionSubscriptionAdd
        uiExtensionSub = requestMsgSet.AppendUIExtensionSubscriptionAddRq()
        uiExtensionSub.SubscriberID.SetValue(strSubscriberID)
        uiExtensionSub.COMCallbackInfo.AppName.SetValue(strCallbackAppName)
        uiExtensionSub.COMCallbackInfo.ORProgCLSID.ProgID.SetValue(strCallbackProgID)
        uiExtensionSub.MenuExtensionSubscription.AddToMenu.SetValue(ENAddToMenu.atmFile)
        Dim menuItem As IMenuItem

        If intVersion >= 4 Then
            ' Add 2005 Linked Files Menu
            menuItem = uiExtensionSub.MenuExtensionSubscription.ORMenuSubmenu.Submenu.MenuItemList.Append()
            menuItem.MenuText.SetValue("Start / Show Linked Files...")
            menuItem.EventTag.SetValue("Linked2005")
        Else
            ' Add 2004 Linked Files Menu
            menuItem = uiExtensionSub.MenuExtensionSubscription.ORMenuSubmenu.Submenu.MenuItemList.Append()
            menuItem.MenuText.SetValue("Start / Show Linked Files...")
            menuItem.EventTag.SetValue("Linked2004")
        End If

        ' Add Company Linked Files Menu
        menuItem = uiExtensionSub.MenuExtensionSubscription.ORMenuSubmenu.Submenu.MenuItemList.Append()
        menuItem.MenuText.SetValue("Show Company Linked Files...")
        menuItem.EventTag.SetValue("Company")

        If intVersion >= 4 Then
            ' Add MyNote menu.
            menuItem = uiExtensionSub.MenuExtensionSubscription.ORMenuSubmenu.Submenu.MenuItemList.Append()
            menuItem.MenuText.SetValue("Show MyNote...")
            menuItem.EventTag.SetValue("MyNote")
        End If

        menuItem = uiExtensionSub.MenuExtensionSubscription.ORMenuSubmenu.Submenu.MenuItemList.Append()
        menuItem.MenuText.SetValue("Show Hot Note List...")
        menuItem.EventTag.SetValue("ShowHotNoteList")

        ' Add View TurboFolder Documents menu.
        menuItem = uiExtensionSub.MenuExtensionSubscription.ORMenuSubmenu.Submenu.MenuItemList.Append()
        menuItem.MenuText.SetValue("View TurboFolder...")
        menuItem.EventTag.SetValue("TFViewer")

        ' Add Report menu.
        menuItem = uiExtensionSub.MenuExtensionSubscription.ORMenuSubmenu.Submenu.MenuItemList.Append()
        menuItem.MenuText.SetValue("Search / Report...")
        menuItem.EventTag.SetValue("Report")

        menuItem = uiExtensionSub.MenuExtensionSubscription.ORMenuSubmenu.Submenu.MenuItemList.Append()
        menuItem.MenuText.SetValue("Configuration...")
        menuItem.EventTag.SetValue("Config")

    End Sub

    ''' <summary>
    ''' Each delete builder appends one SubscriptionDel for strSubscriberID with a single
    ''' subscription type; together the three cover the data, UI and UI-extension kinds that
    ''' DoSubscribeEvents adds.
    ''' </summary>
    Private Sub BuildDataEventSubscriptionDelRq(ByRef requestMsgSet As ISubscriptionMsgSetRequest)

        If requestMsgSet Is Nothing Then
            Return
        End If

        Dim dataEventSub As ISubscriptionDel
        dataEventSub = requestMsgSet.AppendSubscriptionDelRq()
        dataEventSub.SubscriberID.SetValue(strSubscriberID)
        dataEventSub.SubscriptionType.SetValue(ENSubscriptionType.stData)

    End Sub

    ''' <summary>
    ''' The UI type matches the company-file open/close subscription added by
    ''' BuildUIEventSubscriptionAddRq.
    ''' </summary>
    Private Sub BuildUIEventSubscriptionDelRq(ByRef requestMsgSet As ISubscriptionMsgSetRequest)
        If requestMsgSet Is Nothing Then
            Return
        End If

        Dim uiEventSub As ISubscriptionDel
        uiEventSub = requestMsgSet.AppendSubscriptionDelRq()
        uiEventSub.SubscriberID.SetValue(strSubscriberID)
        uiEventSub.SubscriptionType.SetValue(ENSubscriptionType.stUI)

    End Sub

    ''' <summary>
    ''' The UI-extension type matches the File-menu submenu added by
    ''' BuildUIExtensionSubscriptionAddRq.
    ''' </summary>
    Private Sub BuildUIExtensionSubscriptionDelRq(ByRef requestMsgSet As ISubscriptionMsgSetRequest)
        If requestMsgSet Is Nothing Then
            Return
        End If

        Dim uiExtensionSub As ISubscriptionDel
        uiExtensionSub = requestMsgSet.AppendSubscriptionDelRq()
        uiExtensionSub.SubscriberID.SetValue(strSubscriberID)
        uiExtensionSub.SubscriptionType.SetValue(ENSubscriptionType.stUIExtension)

    End Sub

    ''' <summary>
    ''' Records the mode for this run: 3 writes QuickBooks2004Mode and 4 writes QuickBooks2005Mode.
    ''' It is skipped after a failed subscription, so a value written by an earlier run stays in
    ''' place.
    ''' </summary>
    Private Sub UpdateRegistry(ByVal intVersion As Short)

        Dim SLSubKey As RegistryKey

        If bolSubscribeFailed Then
            Return
        End If

        Try
            ' The QB 2005 & 2004 subscription mode is saved in the SourceLink registry.
            SLSubKey = LocalMachine.CreateSubKey(strSourceLinkRegLocation)
            If intVersion = 3 Then
                SLSubKey.SetValue("Subscription Mode", "QuickBooks2004Mode")
            ElseIf intVersion = 4 Then
                SLSubKey.SetValue("Subscription Mode", "QuickBooks2005Mode")
            Else
                SLSubKey.SetValue("Subscription Mode", "")
            End If
            SLSubKey.Close()
        Catch ex As Exception
            If Not (SLSubKey Is Nothing) Then
                SLSubKey.Close()
            End If

            MsgBox("Unexpected Error:" & ex.Message & vbCrLf & _
                   "Please reinstall SourceLink.", MsgBoxStyle.Critical, strAppName)
        End Try

    End Sub

    ''' <summary>
    ''' Tests the start of the version string. On NT, 5.0.x and 5.1.x return True; 5.2.x and any
    ''' other version return False, so 6.0.6000 gives False. On a platform that no branch names, the
    ''' function returns its default False.
    ''' </summary>
    Private Function CheckOSVersion() As Boolean
        If Environment.OSVersion.Platform = PlatformID.Win32NT Then
            If Environment.OSVersion.Version.ToString.StartsWith("5.0") Then
                CheckOSVersion = True
            ElseIf Environment.OSVersion.Version.ToString.StartsWith("5.1") Then
                CheckOSVersion = True
            ElseIf Environment.OSVersion.Version.ToString.StartsWith("5.2") Then
                CheckOSVersion = False
            Else
                '' Other version will return False(Vista)
                CheckOSVersion = False
            End If
        ElseIf Environment.OSVersion.Platform = PlatformID.Win32S Then
            '' Not support
            CheckOSVersion = False
        ElseIf Environment.OSVersion.Platform = PlatformID.Win32Windows Then
            '' Not recommended
            CheckOSVersion = True
        ElseIf Environment.OSVersion.Platform = PlatformID.WinCE Then
            '' Not support
            CheckOSVersion = False
        End If
    End Function

    ''' <summary>
    ''' Whenever the form becomes visible it is hidden again, so Application.Run keeps the process
    ''' alive without ever showing the main form.
    ''' </summary>
    Private Sub FrmMain_VisibleChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.VisibleChanged

        If Me.Visible = True Then Me.Visible = False
    End Sub
End Class
