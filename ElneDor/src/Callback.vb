' Connects QuickBooks event callbacks to the add-in's main form. Each event XML passed to inform
' first goes through a licence gate that runs once. It is then parsed with QBFC into an events
' message set and routed by event kind and record type to a method on frmGeminiBase. The first
' event that gets past the gates also runs InitializeSourceLink, which takes the company file name
' and note folders from the event, migrates the note folder, loads configuration, and brings the
' company file's data extension definitions up to the layout flagged "DefinedFor3.6". Every
' QuickBooks request opens its own session, sends one batched message set and closes the session,
' while bolQBConnection tells CloseQBSessionAfterError whether cleanup is still owed. Failures are
' reported through modal notice windows captioned with CB- codes, not thrown.
Imports System.IO
Imports Microsoft.Win32
Imports System.Windows.Forms
Imports MelveRo
Imports QBWorkHelper
Imports QBFC5Lib
''' <summary>
''' An instance holds the main form, the licence checker and the licence and initialisation flags,
''' so licence validation and InitializeSourceLink happen at most once per instance. The Shared
''' fields carry paths, the machine ID and mode flags to the rest of the program.
''' </summary>
Public Class Callback

    ''' <summary>
    ''' Result of reading the company-level flag data extension in ReadCompanyFileInfo;
    ''' InitializeSourceLink picks its create, upgrade or check path from this value. NoDefinition
    ''' means no flag element with this owner came back, and _Unknown_ means the flag held a value
    ''' none of the comparisons matched or an element could not be read.
    ''' </summary>
    Private Enum DataExtDefined
        _Unknown_ = 0
        ''' <summary>
        ''' Set for the value "DefinedFor4.0". InitializeSourceLink has no branch of its own for it,
        ''' so it reaches that method's final Else together with _Unknown_.
        ''' </summary>
        Record25_Company1_TurboFolderHistory_1PermissionChecker = 1 'SourceLink 4.0
        Record25_Company1_TurboFolderHistory = 2 'SourceLink 3.6
        Record25_Company1 = 3 'SourceLink 2.6, 3.0 and 3.5
        ''' <summary>
        ''' Set for the plain value "Defined". These files first get their ten line definitions
        ''' widened, and only then receive the TurboFolder definitions.
        ''' </summary>
        Record25 = 4
        ''' <summary>
        ''' Default before the scan in ReadCompanyFileInfo. It survives only when no element named
        ''' by STR_DATAEXT_COMAPNY_FILE_FLAG is returned, and leads to creating every definition
        ''' from scratch.
        ''' </summary>
        NoDefinition = 5
    End Enum

    ''' <summary>
    ''' Selects how inform gates events. Desktop_SingleUser validates the licence key,
    ''' Server_MultiUser validates the key and then the server user, Server_Personable skips every
    ''' check, and _Nothing_ or _Unknown_ block all events with the invalid-licence notice. The
    ''' constructor also maps it onto the licence checker's software type.
    ''' </summary>
    Friend Enum SourceLinkVersion
        _Nothing_ = 0
        Desktop_SingleUser = 1
        Server_MultiUser = 2
        Server_Personable = 3
        _Unknown_ = 4
    End Enum
    ''' <summary>
    ''' Folder and file name of the licence file. The name starts with a backslash so that plain
    ''' concatenation gives a full path; for example, a system folder of C:\Windows\System32 gives
    ''' C:\Windows\System32\SCUcontroller.dat.
    ''' </summary>
    Friend Shared strLicenseFileLocation As String = Environment.SystemDirectory
    Friend Shared strLicenseFileName As String = "\SCUcontroller.dat"
    ''' <summary>
    ''' Shared, so the whole program sees one edition. The constructor reads it to pick the software
    ''' type and every inform call reads it to choose the licence gate, so it has to be set before a
    ''' Callback is constructed if the two are to agree.
    ''' </summary>
    Friend Shared enmSourceLinkVersion As SourceLinkVersion = SourceLinkVersion.Desktop_SingleUser

    'Task Prefix of Callback (CB-000)

    Private Const STR_COMPANY_EVENT_LINKED_2004 As String = "Linked2004"
    ''' <summary>
    ''' Each EventTag constant here, like Linked2004 above, is compared by exact string equality in
    ''' inform. A UI extension event whose tag matches none of them produces no action at all.
    ''' </summary>
    Private Const STR_COMPANY_EVENT_LINKED_2005 As String = "Linked2005"
    Private Const STR_COMPANY_EVENT_COMPANY As String = "Company"
    Private Const STR_COMPANY_EVENT_CONFIG As String = "Config"
    Private Const STR_COMPANY_EVENT_REPORT As String = "Report"
    Private Const STR_COMPANY_EVENT_MYNOTE As String = "MyNote"
    Private Const STR_COMPANY_EVENT_SHOWHOTNOTELIST As String = "ShowHotNoteList"
    Private Const STR_COMPANY_EVENT_TFVIEWER As String = "TFViewer"
    Private Const STR_OPERATION_MOD As String = "Modify"
    Private Const STR_OPERATION_ADD As String = "Add"
    Private Const STR_OPERATION_DEL As String = "Delete"

    Friend Const STR_SKEY As String = "CHANGEME"
    ''' <summary>
    ''' Names of the ten line data extensions, each a 1024-character string field attached to many
    ''' list and transaction types. CreateDataExtDef and UpdateDataExtDefModFrom16To26 both loop 0
    ''' To 9 over this array, so its length and those loop bounds must change together. Unlike the
    ''' neighbouring names, it is a per-instance field, not Const or Shared.
    ''' </summary>
    Friend STR_DATAEXT_NAME_LINE() As String = {"LinkedFile01", "LinkedFile02", "LinkedFile03", _
                                                "LinkedFile04", "LinkedFile05", "LinkedFile06", _
                                                "LinkedFile07", "LinkedFile08", "LinkedFile09", _
                                                "LinkedFile10"}
    ''' <summary>
    ''' Name of the company-level data extension whose value records which definition layout the
    ''' company file already carries; ReadCompanyFileInfo maps that value onto DataExtDefined.
    ''' </summary>
    Friend Const STR_DATAEXT_COMAPNY_FILE_FLAG As String = "DataExtDefinedAlreadyForGemini"
    ''' <summary>
    ''' Flag values as read back by ReadCompanyFileInfo: "Defined" gives Record25, "DefinedFor2.6"
    ''' gives Record25_Company1, "DefinedFor3.6" gives Record25_Company1_TurboFolderHistory, and
    ''' "DefinedFor4.0" gives the permission-checker value. Both the creation path and the upgrade
    ''' path write "DefinedFor3.6", so a fully set-up file carries that value.
    ''' </summary>
    Friend Const STR_DATAEXT_COMAPNY_FILE_DEFINED As String = "Defined"
    Friend Const STR_DATAEXT_COMAPNY_FILE_DEFINED_FOR_2_6 As String = "DefinedFor2.6"
    Friend Const STR_DATAEXT_COMAPNY_FILE_DEFINED_FOR_3_6 As String = "DefinedFor3.6"
    Friend Const STR_DATAEXT_COMAPNY_FILE_DEFINED_FOR_4_0 As String = "DefinedFor4.0"
    ''' <summary>
    ''' Company data extension that holds a Boolean as text. It is written as Boolean.FalseString
    ''' and read back with Boolean.Parse, so any text Parse rejects turns into False after notice
    ''' CB-306.
    ''' </summary>
    Friend Const STR_DATAEXT_TURBOFOLDER_HISTORY_FLAG As String = "TurboFolderHistory"
    ''' <summary>
    ''' Company data extension holding the TurboFolder root path. The add requests store the literal
    ''' "Empty" in it, and ReadCompanyFileInfo turns that literal back into an empty string.
    ''' </summary>
    Friend Const STR_DATAEXT_ROOT_OF_TURBOFOLDER As String = "RootOfTurboFolder"
    Friend Const STR_DATAEXT_ROOT_OF_TURBOFOLDER_EMPTY As String = "Empty"

    ''' <summary>
    ''' Main form that every dispatched event calls into. It is created once in the constructor and
    ''' reused for every event this instance handles.
    ''' </summary>
    Dim frmGeminiBase As FrmSLBase
    ''' <summary>
    ''' True from just before a QuickBooks connection is opened until it is closed normally.
    ''' CloseQBSessionAfterError uses it to decide whether an exception left a session to tear down.
    ''' </summary>
    Dim bolQBConnection As Boolean

    ''' <summary>
    ''' Set once in the constructor from the registry; it chooses the events message-set version
    ''' passed to ToEventsMsgSet in inform.
    ''' </summary>
    Friend Shared bolQuickBooks2005Mode As Boolean
    ''' <summary>
    ''' Checked by inform after the licence gate; while it is True every event is dropped before
    ''' parsing. Because it is Shared, ChangeTheBlockStatus affects all instances at once, and each
    ''' new Callback resets it to False in its constructor.
    ''' </summary>
    Private Shared bolBlockFlag As Boolean

    ''' <summary>
    ''' Host product name, taken from the first handled event by InitializeSourceLink.
    ''' </summary>
    Friend Shared strQuickBooksInfo As String
    ''' <summary>
    ''' Note folders computed by ReadCompanyFilePathAndName. The old one is named after the company
    ''' file and the new one after the absolute hash of that name; UpdateMyNoteFolder moves notes
    ''' from the old folder to the new one.
    ''' </summary>
    Friend Shared strOldMyNotePath As String, strNewMyNotePath As String
    ''' <summary>
    ''' Company file folder, ending in a backslash, and the file name without .QBW or .QBA. Both are
    ''' set by ReadCompanyFilePathAndName on the first handled event.
    ''' </summary>
    Friend Shared strCompanyFilePath As String, strCompanyFileName As String
    Friend Shared strPrintFilePath As String, strInstallPath As String
    ''' <summary>
    ''' Host ID from the licence checker, read once in the constructor.
    ''' </summary>
    Friend Shared strMachineID As String

    Friend Const strLicenseAllUsers As String = "_ALLUSER_"
    ''' <summary>
    ''' Owner ID on every data extension definition and value this class creates, modifies or
    ''' queries. ReadCompanyFileInfo filters by it, so with a different value an already set-up file
    ''' would read back as NoDefinition and go down the full creation path.
    ''' </summary>
    Friend Const STR_GUID As String = "{3F58E43C-3980-440D-A918-538380654C0E}"
    ''' <summary>
    ''' Application name passed to OpenConnection for every session, and the caption of the
    ''' one-argument large notice and of the message boxes.
    ''' </summary>
    Friend Const STR_APP_NAME As String = "SourceLink"
    ''' <summary>
    ''' Registry path under HKEY_LOCAL_MACHINE that IsThisQuickBooks2005Mode reads for its
    ''' Subscription Mode value.
    ''' </summary>
    Private Const strSourceLinkRegLocation As String = "Software\\Personable\\SourceLink"
    ''' <summary>
    ''' Registry key whose presence under HKEY_LOCAL_MACHINE bolDoesThisSystemHaveTwainDriver takes
    ''' as proof that the scanner control is registered; the key's values are never read.
    ''' </summary>
    Private Const strTwainControlXRegLocation As String = "SOFTWARE\Classes\CLSID\{C46A890E-8107-11D8-8671-00C1261173F0}"
    ''' <summary>
    ''' Registry path holding the ValidUserNameArray multi-string value read by bolIsThisValidUser.
    ''' </summary>
    Private Const strSrouceLinkUserArrayRegLocation As String = "Software\\Personable\\SourceLink for Server"

    ''' <summary>
    ''' Licence checker created and configured in the constructor. inform calls StartValidation on
    ''' it only the first time a licence check is needed.
    ''' </summary>
    Dim objLicCheck As MelveRo.MelveRo
    ''' <summary>
    ''' False until the first event that passes the licence and block gates has run
    ''' InitializeSourceLink. It is set True afterwards whether or not initialisation succeeded, so
    ''' initialisation is never retried by this instance.
    ''' </summary>
    Dim bolFinishIntialization As Boolean

    ''' <summary>
    ''' True when the OS version string begins with "5.1"; set in the constructor.
    ''' </summary>
    Friend Shared bolWindowsXP As Boolean
    Friend Const STR_MYNOTE_EXTENSION As String = ".SL"
    Friend Const STR_HIGH_PRIORITY_LIST_FILENAME As String = "HotList.xml"

    ''' <summary>
    ''' Licence state cached for the life of this instance: bolLicenseCheck records that a check has
    ''' run and bolValidLicense records its outcome. Once checked, inform never validates again, and
    ''' an invalid result blocks every later event until a new instance is created.
    ''' </summary>
    Dim bolLicenseCheck As Boolean = False
    Dim bolValidLicense As Boolean = False
    ''' <summary>
    ''' When True, inform calls StartValidation on the licence checker; the False case is described
    ''' where it is tested.
    ''' </summary>
    Dim bolCheckTALDANEX As Boolean = True


    ''' <summary>
    ''' Prepares everything inform needs. It registers the scanner control if its registry key is
    ''' missing, creates the main form, reads the 2005 mode, raises the process priority, and
    ''' configures the licence checker for the edition in enmSourceLinkVersion. An exception at any
    ''' step shows CB-101 and leaves the later fields at their defaults. For example, if objLicCheck
    ''' was never created, the first licence check in inform fails into CB-201.
    ''' </summary>
    Sub New()
        Try
            ' Runs before FrmSLBase is constructed. Shell does not wait for regsvr32 to finish, so
            ' registration may still be in progress while the form is being built.
            If bolDoesThisSystemHaveTwainDriver() = False Then SetupTwainDriver()

            frmGeminiBase = New FrmSLBase
            bolQBConnection = False
            ' Resets the Shared block flag, so creating a new Callback re-enables event handling
            ' even if an earlier instance left it blocked.
            bolBlockFlag = False
            bolQuickBooks2005Mode = IsThisQuickBooks2005Mode()
            bolWindowsXP = bolDoesThisSystemHaveWindowsXP()

            ' Raises the scheduling priority of the current process for the rest of its lifetime,
            ' not just during this call.
            Process.GetCurrentProcess.PriorityClass = ProcessPriorityClass.High

            objLicCheck = New MelveRo.MelveRo
            objLicCheck.SetTopMost(True)
            ' Server_Personable maps to the same server type as Server_MultiUser. _Nothing_ and
            ' _Unknown_ fall back to the desktop type, although inform rejects those editions
            ' outright.
            If enmSourceLinkVersion = SourceLinkVersion.Desktop_SingleUser Then
                objLicCheck.SetSoftwareType(MelveRo.MelveRo.SoftwareType.Desktop_Valid)
            ElseIf enmSourceLinkVersion = SourceLinkVersion.Server_MultiUser Then
                objLicCheck.SetSoftwareType(MelveRo.MelveRo.SoftwareType.Server_Valid)
            ElseIf enmSourceLinkVersion = SourceLinkVersion.Server_Personable Then
                objLicCheck.SetSoftwareType(MelveRo.MelveRo.SoftwareType.Server_Valid)
            Else
                objLicCheck.SetSoftwareType(MelveRo.MelveRo.SoftwareType.Desktop_Valid)
            End If
            ' Read after the software type is set, so the ID comes from a checker already
            ' configured for this edition.
            strMachineID = objLicCheck.GetHostID()

            ' Makes the first event that gets past the gates in inform run InitializeSourceLink
            ' before being dispatched.
            bolFinishIntialization = False

        Catch ex As Exception
            ShowLargeNoticeWindow("Unexpected error has occurred:" & vbNewLine & ex.Message, "Warning [CB-101]")
        End Try
    End Sub

    ''' <summary>
    ''' Entry point for each QuickBooks event XML, handled in a fixed order: licence gate for the
    ''' edition, block-flag check, parsing into an events message set, one-time initialisation, then
    ''' dispatch on the event kind. UI extension events are routed by menu tag, company file events
    ''' by open or close, and data event lists one change at a time. Every branch ends in a call on
    ''' frmGeminiBase or a notice; nothing is returned, and any exception is shown as CB-201 instead
    ''' of propagating to the host.
    ''' </summary>
    Public Sub inform(ByVal strXML As String)
        Try
            ' Desktop edition: the key is validated only on the first call. Later calls either go
            ' on to processing or repeat the invalid-licence notice from the cached result.
            If enmSourceLinkVersion = SourceLinkVersion.Desktop_SingleUser Then
                If bolLicenseCheck = False Then
                    ' With bolCheckTALDANEX False the key is not validated and the licence is recorded
                    ' as valid.
                    If bolCheckTALDANEX = True Then
                        ' On failure the result is cached as invalid before leaving, so
                        ' StartValidation is not called again and every later event shows the same
                        ' notice.
                        If objLicCheck.StartValidation() = True Then
                            bolLicenseCheck = True
                            bolValidLicense = True
                        Else
                            ShowLargeNoticeWindow("The license is not valid." & vbNewLine & vbNewLine & "Please close and open your QuickBooks company file in order to submit new license information.")
                            bolLicenseCheck = True
                            bolValidLicense = False
                            Exit Sub
                        End If
                    Else
                        bolLicenseCheck = True
                        bolValidLicense = True
                    End If
                Else
                    ' Already checked: a cached invalid result blocks this event with the same
                    ' notice, and a valid one falls through to processing.
                    If bolValidLicense = False Then
                        ShowLargeNoticeWindow("The license is not valid." & vbNewLine & vbNewLine & "Please close and open your QuickBooks company file in order to submit new license information.")
                        Exit Sub
                    End If
                End If
            ElseIf (enmSourceLinkVersion = SourceLinkVersion.Server_MultiUser) Then
                If bolLicenseCheck = False Then
                    If bolCheckTALDANEX = True Then
                        If (objLicCheck.StartValidation() = True) Then
                            Dim strLicenseMessage As String = ""
                            ' The user check runs only after the key has validated. Both outcomes
                            ' are cached, so a rejected user sees the form's own message once and
                            ' the generic invalid-licence notice on every later event.
                            If frmGeminiBase.bolIsThisValidServerUser(strLicenseMessage) Then
                                bolLicenseCheck = True
                                bolValidLicense = True
                            Else
                                bolLicenseCheck = True
                                bolValidLicense = False
                                ShowLargeNoticeWindow(strLicenseMessage)
                                Exit Sub
                            End If
                        Else
                            ShowLargeNoticeWindow("The license is not valid." & vbNewLine & vbNewLine & "Please close and open your QuickBooks company file in order to submit new license information.")
                            bolLicenseCheck = True
                            bolValidLicense = False
                            Exit Sub
                        End If
                    Else
                        bolLicenseCheck = True
                        bolValidLicense = True
                    End If
                Else
                    If bolValidLicense = False Then
                        ShowLargeNoticeWindow("The license is not valid." & vbNewLine & vbNewLine & "Please close and open your QuickBooks company file in order to submit new license information.")
                        Exit Sub
                    End If
                End If

            ElseIf (enmSourceLinkVersion = SourceLinkVersion.Server_Personable) Then

            Else
                ' Reached only for _Nothing_ and _Unknown_, because the Server_Personable branch
                ' above is empty and lets processing continue without any check.
                ShowLargeNoticeWindow("The license is not valid." & vbNewLine & vbNewLine & "Please close and open your QuickBooks company file in order to submit new license information.")
                Exit Sub
            End If


            Dim qbEventsMsgSet As IEventsMsgSet

            ' Checked after the licence gate, so licence notices still appear while events are
            ' blocked; a blocked event is dropped before parsing or initialisation.
            If bolBlockFlag = True Then Exit Sub

            ' Used here only to parse the XML; no connection or session is opened on this manager
            ' in this method.
            Dim qbsessionmanager As New QBSessionManagerClass

            ' The two trailing arguments are the major and minor version of the events message
            ' set: 4.0 in 2005 mode and 3.0 otherwise.
            If bolQuickBooks2005Mode = True Then
                qbEventsMsgSet = qbsessionmanager.ToEventsMsgSet(strXML, 4, 0)
            Else
                qbEventsMsgSet = qbsessionmanager.ToEventsMsgSet(strXML, 3, 0)
            End If

            ' Initialisation needs the company file path, which only arrives inside an event. It
            ' therefore runs on the first parsed event of any kind, before that same event is
            ' dispatched below.
            If bolFinishIntialization = False Then
                InitializeSourceLink(qbEventsMsgSet)
                bolFinishIntialization = True
            End If

            ' UI extension events come from the add-in's menu items, and the EventTag string picks
            ' the action.
            If qbEventsMsgSet.OREvent.ortype = ENOREvent.oreUIExtensionEvent Then
                ' Linked2004 ignores the current window and always opens the quick search.
                If qbEventsMsgSet.OREvent.UIExtensionEvent.EventTag.GetValue = STR_COMPANY_EVENT_LINKED_2004 Then
                    frmGeminiBase.ShowGeminiWindowWithQuickSearch()
                ElseIf qbEventsMsgSet.OREvent.UIExtensionEvent.EventTag.GetValue = STR_COMPANY_EVENT_LINKED_2005 Then
                    If qbEventsMsgSet.OREvent.UIExtensionEvent.CurrentWindow Is Nothing Then
                        frmGeminiBase.ShowGeminiWindowWithNewQBRecord()
                    ElseIf qbEventsMsgSet.OREvent.UIExtensionEvent.CurrentWindow.ORCurrentWindow.ortype = ENORCurrentWindow.orcwNone Then
                        frmGeminiBase.ShowGeminiWindowWithNewQBRecord()
                    ElseIf qbEventsMsgSet.OREvent.UIExtensionEvent.CurrentWindow.ORCurrentWindow.ortype = ENORCurrentWindow.orcwListWindow Then
                        ' A missing ListID is handled like having no record. A list type that
                        ' matches none of the branches below produces no action.
                        If qbEventsMsgSet.OREvent.UIExtensionEvent.CurrentWindow.ORCurrentWindow.ListTypeID.ListID Is Nothing Then
                            frmGeminiBase.ShowGeminiWindowWithNewQBRecord()
                        Else
                            If qbEventsMsgSet.OREvent.UIExtensionEvent.CurrentWindow.ORCurrentWindow.ListTypeID.ListType.GetValue = ENListType.ltCustomer Then
                                ' Declared As Object and converted with CStr, where the other
                                ' branches assign GetValue to a String directly; either way the ID
                                ' string is passed on.
                                Dim strListID As Object = qbEventsMsgSet.OREvent.UIExtensionEvent.CurrentWindow.ORCurrentWindow.ListTypeID.ListID.GetValue
                                frmGeminiBase.ShowGeminiWithShowLinkedPrompt(CStr(strListID), QBRecordType.Customer)
                            ElseIf qbEventsMsgSet.OREvent.UIExtensionEvent.CurrentWindow.ORCurrentWindow.ListTypeID.ListType.GetValue = ENListType.ltVendor Then
                                Dim strListID As String = qbEventsMsgSet.OREvent.UIExtensionEvent.CurrentWindow.ORCurrentWindow.ListTypeID.ListID.GetValue
                                frmGeminiBase.ShowGeminiWithShowLinkedPrompt(strListID, QBRecordType.Vendor)
                            ElseIf qbEventsMsgSet.OREvent.UIExtensionEvent.CurrentWindow.ORCurrentWindow.ListTypeID.ListType.GetValue = ENListType.ltItemDiscount Or _
                                   qbEventsMsgSet.OREvent.UIExtensionEvent.CurrentWindow.ORCurrentWindow.ListTypeID.ListType.GetValue = ENListType.ltItemFixedAsset Or _
                                   qbEventsMsgSet.OREvent.UIExtensionEvent.CurrentWindow.ORCurrentWindow.ListTypeID.ListType.GetValue = ENListType.ltItemGroup Or _
                                   qbEventsMsgSet.OREvent.UIExtensionEvent.CurrentWindow.ORCurrentWindow.ListTypeID.ListType.GetValue = ENListType.ltItemInventory Or _
                                   qbEventsMsgSet.OREvent.UIExtensionEvent.CurrentWindow.ORCurrentWindow.ListTypeID.ListType.GetValue = ENListType.ltItemInventoryAssembly Or _
                                   qbEventsMsgSet.OREvent.UIExtensionEvent.CurrentWindow.ORCurrentWindow.ListTypeID.ListType.GetValue = ENListType.ltItemNonInventory Or _
                                   qbEventsMsgSet.OREvent.UIExtensionEvent.CurrentWindow.ORCurrentWindow.ListTypeID.ListType.GetValue = ENListType.ltItemOtherCharge Or _
                                   qbEventsMsgSet.OREvent.UIExtensionEvent.CurrentWindow.ORCurrentWindow.ListTypeID.ListType.GetValue = ENListType.ltItemPayment Or _
                                   qbEventsMsgSet.OREvent.UIExtensionEvent.CurrentWindow.ORCurrentWindow.ListTypeID.ListType.GetValue = ENListType.ltItemSalesTax Or _
                                   qbEventsMsgSet.OREvent.UIExtensionEvent.CurrentWindow.ORCurrentWindow.ListTypeID.ListType.GetValue = ENListType.ltItemSalesTaxGroup Or _
                                   qbEventsMsgSet.OREvent.UIExtensionEvent.CurrentWindow.ORCurrentWindow.ListTypeID.ListType.GetValue = ENListType.ltItemService Or _
                                   qbEventsMsgSet.OREvent.UIExtensionEvent.CurrentWindow.ORCurrentWindow.ListTypeID.ListType.GetValue = ENListType.ltItemSubtotal Then
                                ' All twelve item list types collapse into QBRecordType.Item. Or
                                ' does not short-circuit, so every one of the twelve comparisons
                                ' calls GetValue again, even after an earlier one matched.
                                Dim strListID As String = qbEventsMsgSet.OREvent.UIExtensionEvent.CurrentWindow.ORCurrentWindow.ListTypeID.ListID.GetValue
                                frmGeminiBase.ShowGeminiWithShowLinkedPrompt(strListID, QBRecordType.Item)
                            ElseIf qbEventsMsgSet.OREvent.UIExtensionEvent.CurrentWindow.ORCurrentWindow.ListTypeID.ListType.GetValue = ENListType.ltAccount Then
                                Dim strListID As String = qbEventsMsgSet.OREvent.UIExtensionEvent.CurrentWindow.ORCurrentWindow.ListTypeID.ListID.GetValue
                                frmGeminiBase.ShowGeminiWithShowLinkedPrompt(strListID, QBRecordType.Account)
                            ElseIf qbEventsMsgSet.OREvent.UIExtensionEvent.CurrentWindow.ORCurrentWindow.ListTypeID.ListType.GetValue = ENListType.ltEmployee Then
                                Dim strListID As String = qbEventsMsgSet.OREvent.UIExtensionEvent.CurrentWindow.ORCurrentWindow.ListTypeID.ListID.GetValue
                                frmGeminiBase.ShowGeminiWithShowLinkedPrompt(strListID, QBRecordType.Employee)
                            ElseIf qbEventsMsgSet.OREvent.UIExtensionEvent.CurrentWindow.ORCurrentWindow.ListTypeID.ListType.GetValue = ENListType.ltOtherName Then
                                Dim strListID As String = qbEventsMsgSet.OREvent.UIExtensionEvent.CurrentWindow.ORCurrentWindow.ListTypeID.ListID.GetValue
                                frmGeminiBase.ShowGeminiWithShowLinkedPrompt(strListID, QBRecordType.OtherName)
                            End If
                        End If
                    ElseIf qbEventsMsgSet.OREvent.UIExtensionEvent.CurrentWindow.ORCurrentWindow.ortype = ENORCurrentWindow.orcwTxnWindow Then
                        ' Transaction windows follow the list case: a missing TxnID is handled
                        ' like a new record, and a transaction type with no branch below does
                        ' nothing.
                        If qbEventsMsgSet.OREvent.UIExtensionEvent.CurrentWindow.ORCurrentWindow.TxnTypeID.TxnID Is Nothing Then
                            frmGeminiBase.ShowGeminiWindowWithNewQBRecord()
                        Else
                            ' Each transaction type maps one to one onto the QBRecordType of the
                            ' same name; the MyNote branch and the data event branch below repeat
                            ' this mapping.
                            If qbEventsMsgSet.OREvent.UIExtensionEvent.CurrentWindow.ORCurrentWindow.TxnTypeID.TxnType.GetValue = ENTxnType.ttInvoice Then
                                Dim strTxnID As Object = qbEventsMsgSet.OREvent.UIExtensionEvent.CurrentWindow.ORCurrentWindow.TxnTypeID.TxnID.GetValue
                                frmGeminiBase.ShowGeminiWithShowLinkedPrompt(CStr(strTxnID), QBRecordType.Invoice)

                            ElseIf qbEventsMsgSet.OREvent.UIExtensionEvent.CurrentWindow.ORCurrentWindow.TxnTypeID.TxnType.GetValue = ENTxnType.ttSalesOrder Then
                                Dim strTxnID As String = qbEventsMsgSet.OREvent.UIExtensionEvent.CurrentWindow.ORCurrentWindow.TxnTypeID.TxnID.GetValue
                                frmGeminiBase.ShowGeminiWithShowLinkedPrompt(strTxnID, QBRecordType.SalesOrder)
                            ElseIf qbEventsMsgSet.OREvent.UIExtensionEvent.CurrentWindow.ORCurrentWindow.TxnTypeID.TxnType.GetValue = ENTxnType.ttCheck Then
                                Dim strTxnID As String = qbEventsMsgSet.OREvent.UIExtensionEvent.CurrentWindow.ORCurrentWindow.TxnTypeID.TxnID.GetValue
                                frmGeminiBase.ShowGeminiWithShowLinkedPrompt(strTxnID, QBRecordType.Check)
                            ElseIf qbEventsMsgSet.OREvent.UIExtensionEvent.CurrentWindow.ORCurrentWindow.TxnTypeID.TxnType.GetValue = ENTxnType.ttPurchaseOrder Then
                                Dim strTxnID As String = qbEventsMsgSet.OREvent.UIExtensionEvent.CurrentWindow.ORCurrentWindow.TxnTypeID.TxnID.GetValue
                                frmGeminiBase.ShowGeminiWithShowLinkedPrompt(strTxnID, QBRecordType.PurchaseOrder)
                            ElseIf qbEventsMsgSet.OREvent.UIExtensionEvent.CurrentWindow.ORCurrentWindow.TxnTypeID.TxnType.GetValue = ENTxnType.ttBill Then
                                Dim strTxnID As String = qbEventsMsgSet.OREvent.UIExtensionEvent.CurrentWindow.ORCurrentWindow.TxnTypeID.TxnID.GetValue
                                frmGeminiBase.ShowGeminiWithShowLinkedPrompt(strTxnID, QBRecordType.Bill)
                            ElseIf qbEventsMsgSet.OREvent.UIExtensionEvent.CurrentWindow.ORCurrentWindow.TxnTypeID.TxnType.GetValue = ENTxnType.ttBillPaymentCheck Then
                                Dim strTxnID As String = qbEventsMsgSet.OREvent.UIExtensionEvent.CurrentWindow.ORCurrentWindow.TxnTypeID.TxnID.GetValue
                                frmGeminiBase.ShowGeminiWithShowLinkedPrompt(strTxnID, QBRecordType.BillPaymentCheck)
                            ElseIf qbEventsMsgSet.OREvent.UIExtensionEvent.CurrentWindow.ORCurrentWindow.TxnTypeID.TxnType.GetValue = ENTxnType.ttBillPaymentCreditCard Then
                                Dim strTxnID As String = qbEventsMsgSet.OREvent.UIExtensionEvent.CurrentWindow.ORCurrentWindow.TxnTypeID.TxnID.GetValue
                                frmGeminiBase.ShowGeminiWithShowLinkedPrompt(strTxnID, QBRecordType.BillPaymentCreditCard)
                            ElseIf qbEventsMsgSet.OREvent.UIExtensionEvent.CurrentWindow.ORCurrentWindow.TxnTypeID.TxnType.GetValue = ENTxnType.ttCreditCardCharge Then
                                Dim strTxnID As String = qbEventsMsgSet.OREvent.UIExtensionEvent.CurrentWindow.ORCurrentWindow.TxnTypeID.TxnID.GetValue
                                frmGeminiBase.ShowGeminiWithShowLinkedPrompt(strTxnID, QBRecordType.CreditCardCharge)
                            ElseIf qbEventsMsgSet.OREvent.UIExtensionEvent.CurrentWindow.ORCurrentWindow.TxnTypeID.TxnType.GetValue = ENTxnType.ttCreditCardCredit Then
                                Dim strTxnID As String = qbEventsMsgSet.OREvent.UIExtensionEvent.CurrentWindow.ORCurrentWindow.TxnTypeID.TxnID.GetValue
                                frmGeminiBase.ShowGeminiWithShowLinkedPrompt(strTxnID, QBRecordType.CreditCardCredit)
                            ElseIf qbEventsMsgSet.OREvent.UIExtensionEvent.CurrentWindow.ORCurrentWindow.TxnTypeID.TxnType.GetValue = ENTxnType.ttCreditMemo Then
                                Dim strTxnID As String = qbEventsMsgSet.OREvent.UIExtensionEvent.CurrentWindow.ORCurrentWindow.TxnTypeID.TxnID.GetValue
                                frmGeminiBase.ShowGeminiWithShowLinkedPrompt(strTxnID, QBRecordType.CreditMemo)
                            ElseIf qbEventsMsgSet.OREvent.UIExtensionEvent.CurrentWindow.ORCurrentWindow.TxnTypeID.TxnType.GetValue = ENTxnType.ttDeposit Then
                                Dim strTxnID As String = qbEventsMsgSet.OREvent.UIExtensionEvent.CurrentWindow.ORCurrentWindow.TxnTypeID.TxnID.GetValue
                                frmGeminiBase.ShowGeminiWithShowLinkedPrompt(strTxnID, QBRecordType.Deposit)
                            ElseIf qbEventsMsgSet.OREvent.UIExtensionEvent.CurrentWindow.ORCurrentWindow.TxnTypeID.TxnType.GetValue = ENTxnType.ttEstimate Then
                                Dim strTxnID As String = qbEventsMsgSet.OREvent.UIExtensionEvent.CurrentWindow.ORCurrentWindow.TxnTypeID.TxnID.GetValue
                                frmGeminiBase.ShowGeminiWithShowLinkedPrompt(strTxnID, QBRecordType.Estimate)
                            ElseIf qbEventsMsgSet.OREvent.UIExtensionEvent.CurrentWindow.ORCurrentWindow.TxnTypeID.TxnType.GetValue = ENTxnType.ttInventoryAdjustment Then
                                Dim strTxnID As String = qbEventsMsgSet.OREvent.UIExtensionEvent.CurrentWindow.ORCurrentWindow.TxnTypeID.TxnID.GetValue
                                frmGeminiBase.ShowGeminiWithShowLinkedPrompt(strTxnID, QBRecordType.InventoryAdjustment)
                            ElseIf qbEventsMsgSet.OREvent.UIExtensionEvent.CurrentWindow.ORCurrentWindow.TxnTypeID.TxnType.GetValue = ENTxnType.ttItemReceipt Then
                                Dim strTxnID As String = qbEventsMsgSet.OREvent.UIExtensionEvent.CurrentWindow.ORCurrentWindow.TxnTypeID.TxnID.GetValue
                                frmGeminiBase.ShowGeminiWithShowLinkedPrompt(strTxnID, QBRecordType.ItemReceipt)
                            ElseIf qbEventsMsgSet.OREvent.UIExtensionEvent.CurrentWindow.ORCurrentWindow.TxnTypeID.TxnType.GetValue = ENTxnType.ttJournalEntry Then
                                Dim strTxnID As String = qbEventsMsgSet.OREvent.UIExtensionEvent.CurrentWindow.ORCurrentWindow.TxnTypeID.TxnID.GetValue
                                frmGeminiBase.ShowGeminiWithShowLinkedPrompt(strTxnID, QBRecordType.JournalEntry)
                            ElseIf qbEventsMsgSet.OREvent.UIExtensionEvent.CurrentWindow.ORCurrentWindow.TxnTypeID.TxnType.GetValue = ENTxnType.ttReceivePayment Then
                                Dim strTxnID As String = qbEventsMsgSet.OREvent.UIExtensionEvent.CurrentWindow.ORCurrentWindow.TxnTypeID.TxnID.GetValue
                                frmGeminiBase.ShowGeminiWithShowLinkedPrompt(strTxnID, QBRecordType.ReceivePayment)
                            ElseIf qbEventsMsgSet.OREvent.UIExtensionEvent.CurrentWindow.ORCurrentWindow.TxnTypeID.TxnType.GetValue = ENTxnType.ttSalesReceipt Then
                                Dim strTxnID As String = qbEventsMsgSet.OREvent.UIExtensionEvent.CurrentWindow.ORCurrentWindow.TxnTypeID.TxnID.GetValue
                                frmGeminiBase.ShowGeminiWithShowLinkedPrompt(strTxnID, QBRecordType.SalesReceipt)
                            ElseIf qbEventsMsgSet.OREvent.UIExtensionEvent.CurrentWindow.ORCurrentWindow.TxnTypeID.TxnType.GetValue = ENTxnType.ttSalesTaxPaymentCheck Then
                                Dim strTxnID As String = qbEventsMsgSet.OREvent.UIExtensionEvent.CurrentWindow.ORCurrentWindow.TxnTypeID.TxnID.GetValue
                                frmGeminiBase.ShowGeminiWithShowLinkedPrompt(strTxnID, QBRecordType.SalesTaxPaymentCheck)
                            ElseIf qbEventsMsgSet.OREvent.UIExtensionEvent.CurrentWindow.ORCurrentWindow.TxnTypeID.TxnType.GetValue = ENTxnType.ttVendorCredit Then
                                Dim strTxnID As String = qbEventsMsgSet.OREvent.UIExtensionEvent.CurrentWindow.ORCurrentWindow.TxnTypeID.TxnID.GetValue
                                frmGeminiBase.ShowGeminiWithShowLinkedPrompt(strTxnID, QBRecordType.VendorCredit)
                            End If
                        End If
                    End If
                ElseIf qbEventsMsgSet.OREvent.UIExtensionEvent.EventTag.GetValue = STR_COMPANY_EVENT_MYNOTE Then
                    'We need to know the QBRecordType as well as the ID
                    If qbEventsMsgSet.OREvent.UIExtensionEvent.CurrentWindow Is Nothing Then
                        ' A note needs an existing record, so every case that opens a new record
                        ' for Linked2005 shows this notice instead.
                        ShowNoticeWindow("Please open a QuickBooks record before selecting 'Show MyNote'")
                    ElseIf qbEventsMsgSet.OREvent.UIExtensionEvent.CurrentWindow.ORCurrentWindow.ortype = ENORCurrentWindow.orcwNone Then
                        ShowNoticeWindow("Please open a QuickBooks record before selecting 'Show MyNote'")
                    ElseIf qbEventsMsgSet.OREvent.UIExtensionEvent.CurrentWindow.ORCurrentWindow.ortype = ENORCurrentWindow.orcwListWindow Then
                        If qbEventsMsgSet.OREvent.UIExtensionEvent.CurrentWindow.ORCurrentWindow.ListTypeID.ListID Is Nothing Then
                            ShowNoticeWindow("Please open a QuickBooks record before selecting 'Show MyNote'")
                        Else
                            ' Same list-type mapping as the Linked2005 branch, but the ID and type
                            ' go to ShowMyNote. The two ladders must be kept in step when a record
                            ' type is added.
                            If qbEventsMsgSet.OREvent.UIExtensionEvent.CurrentWindow.ORCurrentWindow.ListTypeID.ListType.GetValue = ENListType.ltCustomer Then
                                Dim strListID As Object = qbEventsMsgSet.OREvent.UIExtensionEvent.CurrentWindow.ORCurrentWindow.ListTypeID.ListID.GetValue
                                frmGeminiBase.ShowMyNote(CStr(strListID), QBRecordType.Customer)
                            ElseIf qbEventsMsgSet.OREvent.UIExtensionEvent.CurrentWindow.ORCurrentWindow.ListTypeID.ListType.GetValue = ENListType.ltVendor Then
                                Dim strListID As String = qbEventsMsgSet.OREvent.UIExtensionEvent.CurrentWindow.ORCurrentWindow.ListTypeID.ListID.GetValue
                                frmGeminiBase.ShowMyNote(strListID, QBRecordType.Vendor)
                            ElseIf qbEventsMsgSet.OREvent.UIExtensionEvent.CurrentWindow.ORCurrentWindow.ListTypeID.ListType.GetValue = ENListType.ltItemDiscount Or _
                                   qbEventsMsgSet.OREvent.UIExtensionEvent.CurrentWindow.ORCurrentWindow.ListTypeID.ListType.GetValue = ENListType.ltItemFixedAsset Or _
                                   qbEventsMsgSet.OREvent.UIExtensionEvent.CurrentWindow.ORCurrentWindow.ListTypeID.ListType.GetValue = ENListType.ltItemGroup Or _
                                   qbEventsMsgSet.OREvent.UIExtensionEvent.CurrentWindow.ORCurrentWindow.ListTypeID.ListType.GetValue = ENListType.ltItemInventory Or _
                                   qbEventsMsgSet.OREvent.UIExtensionEvent.CurrentWindow.ORCurrentWindow.ListTypeID.ListType.GetValue = ENListType.ltItemInventoryAssembly Or _
                                   qbEventsMsgSet.OREvent.UIExtensionEvent.CurrentWindow.ORCurrentWindow.ListTypeID.ListType.GetValue = ENListType.ltItemNonInventory Or _
                                   qbEventsMsgSet.OREvent.UIExtensionEvent.CurrentWindow.ORCurrentWindow.ListTypeID.ListType.GetValue = ENListType.ltItemOtherCharge Or _
                                   qbEventsMsgSet.OREvent.UIExtensionEvent.CurrentWindow.ORCurrentWindow.ListTypeID.ListType.GetValue = ENListType.ltItemPayment Or _
                                   qbEventsMsgSet.OREvent.UIExtensionEvent.CurrentWindow.ORCurrentWindow.ListTypeID.ListType.GetValue = ENListType.ltItemSalesTax Or _
                                   qbEventsMsgSet.OREvent.UIExtensionEvent.CurrentWindow.ORCurrentWindow.ListTypeID.ListType.GetValue = ENListType.ltItemSalesTaxGroup Or _
                                   qbEventsMsgSet.OREvent.UIExtensionEvent.CurrentWindow.ORCurrentWindow.ListTypeID.ListType.GetValue = ENListType.ltItemService Or _
                                   qbEventsMsgSet.OREvent.UIExtensionEvent.CurrentWindow.ORCurrentWindow.ListTypeID.ListType.GetValue = ENListType.ltItemSubtotal Then
                                Dim strListID As String = qbEventsMsgSet.OREvent.UIExtensionEvent.CurrentWindow.ORCurrentWindow.ListTypeID.ListID.GetValue
                                frmGeminiBase.ShowMyNote(strListID, QBRecordType.Item)
                            ElseIf qbEventsMsgSet.OREvent.UIExtensionEvent.CurrentWindow.ORCurrentWindow.ListTypeID.ListType.GetValue = ENListType.ltAccount Then
                                Dim strListID As String = qbEventsMsgSet.OREvent.UIExtensionEvent.CurrentWindow.ORCurrentWindow.ListTypeID.ListID.GetValue
                                frmGeminiBase.ShowMyNote(strListID, QBRecordType.Account)
                            ElseIf qbEventsMsgSet.OREvent.UIExtensionEvent.CurrentWindow.ORCurrentWindow.ListTypeID.ListType.GetValue = ENListType.ltEmployee Then
                                Dim strListID As String = qbEventsMsgSet.OREvent.UIExtensionEvent.CurrentWindow.ORCurrentWindow.ListTypeID.ListID.GetValue
                                frmGeminiBase.ShowMyNote(strListID, QBRecordType.Employee)
                            ElseIf qbEventsMsgSet.OREvent.UIExtensionEvent.CurrentWindow.ORCurrentWindow.ListTypeID.ListType.GetValue = ENListType.ltOtherName Then
                                Dim strListID As String = qbEventsMsgSet.OREvent.UIExtensionEvent.CurrentWindow.ORCurrentWindow.ListTypeID.ListID.GetValue
                                frmGeminiBase.ShowMyNote(strListID, QBRecordType.OtherName)
                            End If
                        End If
                    ElseIf qbEventsMsgSet.OREvent.UIExtensionEvent.CurrentWindow.ORCurrentWindow.ortype = ENORCurrentWindow.orcwTxnWindow Then
                        If qbEventsMsgSet.OREvent.UIExtensionEvent.CurrentWindow.ORCurrentWindow.TxnTypeID.TxnID Is Nothing Then
                            ShowNoticeWindow("Please open a QuickBooks record before selecting 'Show MyNote'")
                        Else
                            ' Mirrors the transaction mapping of the Linked2005 branch, this time
                            ' sending the ID to ShowMyNote.
                            If qbEventsMsgSet.OREvent.UIExtensionEvent.CurrentWindow.ORCurrentWindow.TxnTypeID.TxnType.GetValue = ENTxnType.ttInvoice Then
                                Dim strTxnID As Object = qbEventsMsgSet.OREvent.UIExtensionEvent.CurrentWindow.ORCurrentWindow.TxnTypeID.TxnID.GetValue
                                frmGeminiBase.ShowMyNote(CStr(strTxnID), QBRecordType.Invoice)

                            ElseIf qbEventsMsgSet.OREvent.UIExtensionEvent.CurrentWindow.ORCurrentWindow.TxnTypeID.TxnType.GetValue = ENTxnType.ttSalesOrder Then
                                Dim strTxnID As String = qbEventsMsgSet.OREvent.UIExtensionEvent.CurrentWindow.ORCurrentWindow.TxnTypeID.TxnID.GetValue
                                frmGeminiBase.ShowMyNote(strTxnID, QBRecordType.SalesOrder)
                            ElseIf qbEventsMsgSet.OREvent.UIExtensionEvent.CurrentWindow.ORCurrentWindow.TxnTypeID.TxnType.GetValue = ENTxnType.ttCheck Then
                                Dim strTxnID As String = qbEventsMsgSet.OREvent.UIExtensionEvent.CurrentWindow.ORCurrentWindow.TxnTypeID.TxnID.GetValue
                                frmGeminiBase.ShowMyNote(strTxnID, QBRecordType.Check)
                            ElseIf qbEventsMsgSet.OREvent.UIExtensionEvent.CurrentWindow.ORCurrentWindow.TxnTypeID.TxnType.GetValue = ENTxnType.ttPurchaseOrder Then
                                Dim strTxnID As String = qbEventsMsgSet.OREvent.UIExtensionEvent.CurrentWindow.ORCurrentWindow.TxnTypeID.TxnID.GetValue
                                frmGeminiBase.ShowMyNote(strTxnID, QBRecordType.PurchaseOrder)
                            ElseIf qbEventsMsgSet.OREvent.UIExtensionEvent.CurrentWindow.ORCurrentWindow.TxnTypeID.TxnType.GetValue = ENTxnType.ttBill Then
                                Dim strTxnID As String = qbEventsMsgSet.OREvent.UIExtensionEvent.CurrentWindow.ORCurrentWindow.TxnTypeID.TxnID.GetValue
                                frmGeminiBase.ShowMyNote(strTxnID, QBRecordType.Bill)
                            ElseIf qbEventsMsgSet.OREvent.UIExtensionEvent.CurrentWindow.ORCurrentWindow.TxnTypeID.TxnType.GetValue = ENTxnType.ttBillPaymentCheck Then
                                Dim strTxnID As String = qbEventsMsgSet.OREvent.UIExtensionEvent.CurrentWindow.ORCurrentWindow.TxnTypeID.TxnID.GetValue
                                frmGeminiBase.ShowMyNote(strTxnID, QBRecordType.BillPaymentCheck)
                            ElseIf qbEventsMsgSet.OREvent.UIExtensionEvent.CurrentWindow.ORCurrentWindow.TxnTypeID.TxnType.GetValue = ENTxnType.ttBillPaymentCreditCard Then
                                Dim strTxnID As String = qbEventsMsgSet.OREvent.UIExtensionEvent.CurrentWindow.ORCurrentWindow.TxnTypeID.TxnID.GetValue
                                frmGeminiBase.ShowMyNote(strTxnID, QBRecordType.BillPaymentCreditCard)
                            ElseIf qbEventsMsgSet.OREvent.UIExtensionEvent.CurrentWindow.ORCurrentWindow.TxnTypeID.TxnType.GetValue = ENTxnType.ttCreditCardCharge Then
                                Dim strTxnID As String = qbEventsMsgSet.OREvent.UIExtensionEvent.CurrentWindow.ORCurrentWindow.TxnTypeID.TxnID.GetValue
                                frmGeminiBase.ShowMyNote(strTxnID, QBRecordType.CreditCardCharge)
                            ElseIf qbEventsMsgSet.OREvent.UIExtensionEvent.CurrentWindow.ORCurrentWindow.TxnTypeID.TxnType.GetValue = ENTxnType.ttCreditCardCredit Then
                                Dim strTxnID As String = qbEventsMsgSet.OREvent.UIExtensionEvent.CurrentWindow.ORCurrentWindow.TxnTypeID.TxnID.GetValue
                                frmGeminiBase.ShowMyNote(strTxnID, QBRecordType.CreditCardCredit)
                            ElseIf qbEventsMsgSet.OREvent.UIExtensionEvent.CurrentWindow.ORCurrentWindow.TxnTypeID.TxnType.GetValue = ENTxnType.ttCreditMemo Then
                                Dim strTxnID As String = qbEventsMsgSet.OREvent.UIExtensionEvent.CurrentWindow.ORCurrentWindow.TxnTypeID.TxnID.GetValue
                                frmGeminiBase.ShowMyNote(strTxnID, QBRecordType.CreditMemo)
                            ElseIf qbEventsMsgSet.OREvent.UIExtensionEvent.CurrentWindow.ORCurrentWindow.TxnTypeID.TxnType.GetValue = ENTxnType.ttDeposit Then
                                Dim strTxnID As String = qbEventsMsgSet.OREvent.UIExtensionEvent.CurrentWindow.ORCurrentWindow.TxnTypeID.TxnID.GetValue
                                frmGeminiBase.ShowMyNote(strTxnID, QBRecordType.Deposit)
                            ElseIf qbEventsMsgSet.OREvent.UIExtensionEvent.CurrentWindow.ORCurrentWindow.TxnTypeID.TxnType.GetValue = ENTxnType.ttEstimate Then
                                Dim strTxnID As String = qbEventsMsgSet.OREvent.UIExtensionEvent.CurrentWindow.ORCurrentWindow.TxnTypeID.TxnID.GetValue
                                frmGeminiBase.ShowMyNote(strTxnID, QBRecordType.Estimate)
                            ElseIf qbEventsMsgSet.OREvent.UIExtensionEvent.CurrentWindow.ORCurrentWindow.TxnTypeID.TxnType.GetValue = ENTxnType.ttInventoryAdjustment Then
                                Dim strTxnID As String = qbEventsMsgSet.OREvent.UIExtensionEvent.CurrentWindow.ORCurrentWindow.TxnTypeID.TxnID.GetValue
                                frmGeminiBase.ShowMyNote(strTxnID, QBRecordType.InventoryAdjustment)
                            ElseIf qbEventsMsgSet.OREvent.UIExtensionEvent.CurrentWindow.ORCurrentWindow.TxnTypeID.TxnType.GetValue = ENTxnType.ttItemReceipt Then
                                Dim strTxnID As String = qbEventsMsgSet.OREvent.UIExtensionEvent.CurrentWindow.ORCurrentWindow.TxnTypeID.TxnID.GetValue
                                frmGeminiBase.ShowMyNote(strTxnID, QBRecordType.ItemReceipt)
                            ElseIf qbEventsMsgSet.OREvent.UIExtensionEvent.CurrentWindow.ORCurrentWindow.TxnTypeID.TxnType.GetValue = ENTxnType.ttJournalEntry Then
                                Dim strTxnID As String = qbEventsMsgSet.OREvent.UIExtensionEvent.CurrentWindow.ORCurrentWindow.TxnTypeID.TxnID.GetValue
                                frmGeminiBase.ShowMyNote(strTxnID, QBRecordType.JournalEntry)
                            ElseIf qbEventsMsgSet.OREvent.UIExtensionEvent.CurrentWindow.ORCurrentWindow.TxnTypeID.TxnType.GetValue = ENTxnType.ttReceivePayment Then
                                Dim strTxnID As String = qbEventsMsgSet.OREvent.UIExtensionEvent.CurrentWindow.ORCurrentWindow.TxnTypeID.TxnID.GetValue
                                frmGeminiBase.ShowMyNote(strTxnID, QBRecordType.ReceivePayment)
                            ElseIf qbEventsMsgSet.OREvent.UIExtensionEvent.CurrentWindow.ORCurrentWindow.TxnTypeID.TxnType.GetValue = ENTxnType.ttSalesReceipt Then
                                Dim strTxnID As String = qbEventsMsgSet.OREvent.UIExtensionEvent.CurrentWindow.ORCurrentWindow.TxnTypeID.TxnID.GetValue
                                frmGeminiBase.ShowMyNote(strTxnID, QBRecordType.SalesReceipt)
                            ElseIf qbEventsMsgSet.OREvent.UIExtensionEvent.CurrentWindow.ORCurrentWindow.TxnTypeID.TxnType.GetValue = ENTxnType.ttSalesTaxPaymentCheck Then
                                Dim strTxnID As String = qbEventsMsgSet.OREvent.UIExtensionEvent.CurrentWindow.ORCurrentWindow.TxnTypeID.TxnID.GetValue
                                frmGeminiBase.ShowMyNote(strTxnID, QBRecordType.SalesTaxPaymentCheck)
                            ElseIf qbEventsMsgSet.OREvent.UIExtensionEvent.CurrentWindow.ORCurrentWindow.TxnTypeID.TxnType.GetValue = ENTxnType.ttVendorCredit Then
                                Dim strTxnID As String = qbEventsMsgSet.OREvent.UIExtensionEvent.CurrentWindow.ORCurrentWindow.TxnTypeID.TxnID.GetValue
                                frmGeminiBase.ShowMyNote(strTxnID, QBRecordType.VendorCredit)
                            End If
                        End If
                    End If
                ElseIf qbEventsMsgSet.OREvent.UIExtensionEvent.EventTag.GetValue = STR_COMPANY_EVENT_COMPANY Then
                    ' Company-level actions have no record ID, so an empty string is passed
                    ' together with QBRecordType.Company.
                    frmGeminiBase.ShowGeminiWithShowLinkedPrompt("", QBRecordType.Company)
                ElseIf qbEventsMsgSet.OREvent.UIExtensionEvent.EventTag.GetValue = STR_COMPANY_EVENT_SHOWHOTNOTELIST Then
                    ' These remaining tags open windows that do not depend on the current window
                    ' or record.
                    frmGeminiBase.ShowHighPriorityNoteList()
                ElseIf qbEventsMsgSet.OREvent.UIExtensionEvent.EventTag.GetValue = STR_COMPANY_EVENT_CONFIG Then
                    frmGeminiBase.ShowConfigWindow()
                ElseIf qbEventsMsgSet.OREvent.UIExtensionEvent.EventTag.GetValue = STR_COMPANY_EVENT_TFVIEWER Then
                    frmGeminiBase.ShowTurboFolderViewer()
                ElseIf qbEventsMsgSet.OREvent.UIExtensionEvent.EventTag.GetValue = STR_COMPANY_EVENT_REPORT Then
                    frmGeminiBase.ShowTxnListSeach()
                End If
                'Company file event
            ElseIf qbEventsMsgSet.OREvent.ortype = ENOREvent.oreUIEvent Then

                ' Open needs no work here, because initialisation has already run for the first
                ' event above. Close saves the open notes, and any other operation is ignored.
                If qbEventsMsgSet.OREvent.UIEvent.CompanyFileEvent.CompanyFileEventOperation.GetValue = ENCompanyFileEventOperation.cfeoOpen Then
                    Exit Sub
                ElseIf qbEventsMsgSet.OREvent.UIEvent.CompanyFileEvent.CompanyFileEventOperation.GetValue = ENCompanyFileEventOperation.cfeoClose Then
                    ' Saves every open note while the company file is closing.
                    frmGeminiBase.CloseAndSaveAllMyNote()
                End If
                'QB data Modification event
            ElseIf qbEventsMsgSet.OREvent.ortype = ENOREvent.oreDataEventList Then
                ' One data event list can carry several change events. Each is handled in order,
                ' so a single callback can raise several add or modify prompts one after another.
                Dim iIndex As Integer
                For iIndex = 0 To qbEventsMsgSet.OREvent.DataEventList.Count - 1
                    Dim qbDataEvent As IDataEvent = qbEventsMsgSet.OREvent.DataEventList.GetAt(iIndex)
                    If qbDataEvent.ORListTxnEvent.ortype = ENORListTxnEvent.oreListEvent Then
                        ' The ID is read before the type is checked. List event types without a
                        ' branch below are skipped silently.
                        Dim qbListID As String = qbDataEvent.ORListTxnEvent.ListEvent.ListID.GetValue
                        If qbDataEvent.ORListTxnEvent.ListEvent.ListEventType.GetValue() = ENListEventType.letCustomer Then
                            frmGeminiBase.ShowGeminiWithAddModLinkedPrompt(qbListID, QBRecordType.Customer)
                        ElseIf qbDataEvent.ORListTxnEvent.ListEvent.ListEventType.GetValue() = ENListEventType.letVendor Then
                            frmGeminiBase.ShowGeminiWithAddModLinkedPrompt(qbListID, QBRecordType.Vendor)
                        ElseIf qbDataEvent.ORListTxnEvent.ListEvent.ListEventType.GetValue() = ENListEventType.letItemDiscount Then
                            ' Each of the item event types maps to QBRecordType.Item, matching the
                            ' grouping used for item list windows above.
                            frmGeminiBase.ShowGeminiWithAddModLinkedPrompt(qbListID, QBRecordType.Item)
                        ElseIf qbDataEvent.ORListTxnEvent.ListEvent.ListEventType.GetValue() = ENListEventType.letItemFixedAsset Then
                            frmGeminiBase.ShowGeminiWithAddModLinkedPrompt(qbListID, QBRecordType.Item)
                        ElseIf qbDataEvent.ORListTxnEvent.ListEvent.ListEventType.GetValue() = ENListEventType.letItemGroup Then
                            frmGeminiBase.ShowGeminiWithAddModLinkedPrompt(qbListID, QBRecordType.Item)
                        ElseIf qbDataEvent.ORListTxnEvent.ListEvent.ListEventType.GetValue() = ENListEventType.letItemInventory Then
                            frmGeminiBase.ShowGeminiWithAddModLinkedPrompt(qbListID, QBRecordType.Item)
                        ElseIf qbDataEvent.ORListTxnEvent.ListEvent.ListEventType.GetValue() = ENListEventType.letItemInventoryAssembly Then
                            frmGeminiBase.ShowGeminiWithAddModLinkedPrompt(qbListID, QBRecordType.Item)
                        ElseIf qbDataEvent.ORListTxnEvent.ListEvent.ListEventType.GetValue() = ENListEventType.letItemNonInventory Then
                            frmGeminiBase.ShowGeminiWithAddModLinkedPrompt(qbListID, QBRecordType.Item)
                        ElseIf qbDataEvent.ORListTxnEvent.ListEvent.ListEventType.GetValue() = ENListEventType.letItemOtherCharge Then
                            frmGeminiBase.ShowGeminiWithAddModLinkedPrompt(qbListID, QBRecordType.Item)
                        ElseIf qbDataEvent.ORListTxnEvent.ListEvent.ListEventType.GetValue() = ENListEventType.letItemPayment Then
                            frmGeminiBase.ShowGeminiWithAddModLinkedPrompt(qbListID, QBRecordType.Item)
                        ElseIf qbDataEvent.ORListTxnEvent.ListEvent.ListEventType.GetValue() = ENListEventType.letItemSalesTax Then
                            frmGeminiBase.ShowGeminiWithAddModLinkedPrompt(qbListID, QBRecordType.Item)
                        ElseIf qbDataEvent.ORListTxnEvent.ListEvent.ListEventType.GetValue() = ENListEventType.letItemSalesTaxGroup Then
                            frmGeminiBase.ShowGeminiWithAddModLinkedPrompt(qbListID, QBRecordType.Item)
                        ElseIf qbDataEvent.ORListTxnEvent.ListEvent.ListEventType.GetValue() = ENListEventType.letItemService Then
                            frmGeminiBase.ShowGeminiWithAddModLinkedPrompt(qbListID, QBRecordType.Item)
                        ElseIf qbDataEvent.ORListTxnEvent.ListEvent.ListEventType.GetValue() = ENListEventType.letItemSubtotal Then
                            frmGeminiBase.ShowGeminiWithAddModLinkedPrompt(qbListID, QBRecordType.Item)
                        ElseIf qbDataEvent.ORListTxnEvent.ListEvent.ListEventType.GetValue() = ENListEventType.letAccount Then
                            frmGeminiBase.ShowGeminiWithAddModLinkedPrompt(qbListID, QBRecordType.Account)
                        ElseIf qbDataEvent.ORListTxnEvent.ListEvent.ListEventType.GetValue() = ENListEventType.letEmployee Then
                            frmGeminiBase.ShowGeminiWithAddModLinkedPrompt(qbListID, QBRecordType.Employee)
                        ElseIf qbDataEvent.ORListTxnEvent.ListEvent.ListEventType.GetValue() = ENListEventType.letOtherName Then
                            frmGeminiBase.ShowGeminiWithAddModLinkedPrompt(qbListID, QBRecordType.OtherName)
                        End If
                    ElseIf qbDataEvent.ORListTxnEvent.ortype = ENORListTxnEvent.oreTxnEvent Then
                        ' Transaction events map one to one onto QBRecordType values, and an
                        ' unlisted type is ignored.
                        Dim qbTxnID As String = qbDataEvent.ORListTxnEvent.TxnEvent.TxnID.GetValue
                        If qbDataEvent.ORListTxnEvent.TxnEvent.TxnEventType.GetValue() = ENTxnEventType.tetInvoice Then
                            frmGeminiBase.ShowGeminiWithAddModLinkedPrompt(qbTxnID, QBRecordType.Invoice)
                        ElseIf qbDataEvent.ORListTxnEvent.TxnEvent.TxnEventType.GetValue() = ENTxnEventType.tetSalesOrder Then
                            frmGeminiBase.ShowGeminiWithAddModLinkedPrompt(qbTxnID, QBRecordType.SalesOrder)
                        ElseIf qbDataEvent.ORListTxnEvent.TxnEvent.TxnEventType.GetValue() = ENTxnEventType.tetCheck Then
                            frmGeminiBase.ShowGeminiWithAddModLinkedPrompt(qbTxnID, QBRecordType.Check)
                        ElseIf qbDataEvent.ORListTxnEvent.TxnEvent.TxnEventType.GetValue() = ENTxnEventType.tetPurchaseOrder Then
                            frmGeminiBase.ShowGeminiWithAddModLinkedPrompt(qbTxnID, QBRecordType.PurchaseOrder)
                        ElseIf qbDataEvent.ORListTxnEvent.TxnEvent.TxnEventType.GetValue() = ENTxnEventType.tetBill Then
                            frmGeminiBase.ShowGeminiWithAddModLinkedPrompt(qbTxnID, QBRecordType.Bill)
                        ElseIf qbDataEvent.ORListTxnEvent.TxnEvent.TxnEventType.GetValue() = ENTxnEventType.tetBillPaymentCheck Then
                            frmGeminiBase.ShowGeminiWithAddModLinkedPrompt(qbTxnID, QBRecordType.BillPaymentCheck)
                        ElseIf qbDataEvent.ORListTxnEvent.TxnEvent.TxnEventType.GetValue() = ENTxnEventType.tetBillPaymentCreditCard Then
                            frmGeminiBase.ShowGeminiWithAddModLinkedPrompt(qbTxnID, QBRecordType.BillPaymentCreditCard)
                        ElseIf qbDataEvent.ORListTxnEvent.TxnEvent.TxnEventType.GetValue() = ENTxnEventType.tetCreditCardCharge Then
                            frmGeminiBase.ShowGeminiWithAddModLinkedPrompt(qbTxnID, QBRecordType.CreditCardCharge)
                        ElseIf qbDataEvent.ORListTxnEvent.TxnEvent.TxnEventType.GetValue() = ENTxnEventType.tetCreditCardCredit Then
                            frmGeminiBase.ShowGeminiWithAddModLinkedPrompt(qbTxnID, QBRecordType.CreditCardCredit)
                        ElseIf qbDataEvent.ORListTxnEvent.TxnEvent.TxnEventType.GetValue() = ENTxnEventType.tetCreditMemo Then
                            frmGeminiBase.ShowGeminiWithAddModLinkedPrompt(qbTxnID, QBRecordType.CreditMemo)
                        ElseIf qbDataEvent.ORListTxnEvent.TxnEvent.TxnEventType.GetValue() = ENTxnEventType.tetDeposit Then
                            frmGeminiBase.ShowGeminiWithAddModLinkedPrompt(qbTxnID, QBRecordType.Deposit)
                        ElseIf qbDataEvent.ORListTxnEvent.TxnEvent.TxnEventType.GetValue() = ENTxnEventType.tetEstimate Then
                            frmGeminiBase.ShowGeminiWithAddModLinkedPrompt(qbTxnID, QBRecordType.Estimate)
                        ElseIf qbDataEvent.ORListTxnEvent.TxnEvent.TxnEventType.GetValue() = ENTxnEventType.tetInventoryAdjustment Then
                            frmGeminiBase.ShowGeminiWithAddModLinkedPrompt(qbTxnID, QBRecordType.InventoryAdjustment)
                        ElseIf qbDataEvent.ORListTxnEvent.TxnEvent.TxnEventType.GetValue() = ENTxnEventType.tetItemReceipt Then
                            frmGeminiBase.ShowGeminiWithAddModLinkedPrompt(qbTxnID, QBRecordType.ItemReceipt)
                        ElseIf qbDataEvent.ORListTxnEvent.TxnEvent.TxnEventType.GetValue() = ENTxnEventType.tetJournalEntry Then
                            frmGeminiBase.ShowGeminiWithAddModLinkedPrompt(qbTxnID, QBRecordType.JournalEntry)
                        ElseIf qbDataEvent.ORListTxnEvent.TxnEvent.TxnEventType.GetValue() = ENTxnEventType.tetReceivePayment Then
                            frmGeminiBase.ShowGeminiWithAddModLinkedPrompt(qbTxnID, QBRecordType.ReceivePayment)
                        ElseIf qbDataEvent.ORListTxnEvent.TxnEvent.TxnEventType.GetValue() = ENTxnEventType.tetSalesReceipt Then
                            frmGeminiBase.ShowGeminiWithAddModLinkedPrompt(qbTxnID, QBRecordType.SalesReceipt)
                        ElseIf qbDataEvent.ORListTxnEvent.TxnEvent.TxnEventType.GetValue() = ENTxnEventType.tetSalesTaxPaymentCheck Then
                            frmGeminiBase.ShowGeminiWithAddModLinkedPrompt(qbTxnID, QBRecordType.SalesTaxPaymentCheck)
                        ElseIf qbDataEvent.ORListTxnEvent.TxnEvent.TxnEventType.GetValue() = ENTxnEventType.tetVendorCredit Then
                            frmGeminiBase.ShowGeminiWithAddModLinkedPrompt(qbTxnID, QBRecordType.VendorCredit)
                        End If
                    End If
                Next
            End If

        Catch ex As Exception
            ' Any exception ends this event with CB-201, including one from the licence checker or
            ' from reading a missing part of the event. Flags already set earlier in this call
            ' stay set.
            ShowLargeNoticeWindow("Unexpected error has occurred:" & vbNewLine & ex.Message, "Warning [CB-201]")
        End Try
    End Sub

#Region "Gemini Private Function"

    ''' <summary>
    ''' Queries the company record for the data extensions owned by STR_GUID and reports four
    ''' results through ByRef arguments: whether the file is a sample, which definition layout the
    ''' flag names, the TurboFolder history flag and the TurboFolder root. It returns True only when
    ''' the request succeeded. bolTurboFolderHistory and strRootOfTurboFolder are written only when
    ''' their element is present, so otherwise the caller's initial values stand. Each value is read
    ''' inside its own Try, so a bad element shows a notice (CB-304 to CB-306) and gets a default
    ''' without stopping the scan.
    ''' </summary>
    Private Function ReadCompanyFileInfo(ByRef bolIsThisSampleFile As Boolean, ByRef enmDataExtDefined As DataExtDefined, ByRef bolTurboFolderHistory As Boolean, ByRef strRootOfTurboFolder As String) As Boolean
        Dim objQBSessionManager As QBSessionManager = Nothing
        Try
            ' Set before the session manager exists, so a failure anywhere from here up to
            ' CloseConnection leaves the flag True for the cleanup in the Catch.
            bolQBConnection = True
            objQBSessionManager = New QBSessionManager
            ' The first argument is the application ID, left empty, and STR_APP_NAME is the name
            ' QuickBooks shows for the connection.
            objQBSessionManager.OpenConnection("", STR_APP_NAME)
            ' An empty file name begins a session on the company file already open in QuickBooks,
            ' and omDontCare accepts whichever open mode that file uses.
            objQBSessionManager.BeginSession("", ENOpenMode.omDontCare)
            ' Country US and message set version 3.0; every request in this class is built the
            ' same way.
            Dim objMsgSetRequest As IMsgSetRequest = objQBSessionManager.CreateMsgSetRequest("US", 3, 0)

            'Custom Field
            objMsgSetRequest.ClearRequests()
            ' With roeStop QuickBooks stops processing any later request once one fails; this
            ' message set holds only the one query.
            objMsgSetRequest.Attributes.OnError = ENRqOnError.roeStop
            Dim qbDataExtDefAdd As ICompanyQuery = objMsgSetRequest.AppendCompanyQueryRq()
            ' Asking for this owner ID makes the company response include the data extensions with
            ' that owner, which the scan below reads.
            qbDataExtDefAdd.OwnerIDList.Add(STR_GUID)

            Dim objQBMsgSetResponse As IMsgSetResponse = objQBSessionManager.DoRequests(objMsgSetRequest)
            ' The session is closed before the response is examined, so bolQBConnection is already
            ' False while the results below are parsed.
            objQBSessionManager.EndSession()
            objQBSessionManager.CloseConnection()
            bolQBConnection = False

            ' Only the first response is read, matching the single query appended above; any
            ' nonzero status is treated as failure.
            Dim objResponse As IResponse = objQBMsgSetResponse.ResponseList.GetAt(0)
            If objResponse.StatusCode <> 0 Then
                ShowNoticeWindow("Unexpected error has occurred." & vbNewLine & _
                                 "Error code: " & objResponse.StatusCode.ToString, _
                                 "Warning [CB-303]")
                bolIsThisSampleFile = False
                ' The caller checks the False return before looking at enmDataExtDefined, so this
                ' value is not acted on.
                enmDataExtDefined = DataExtDefined._Unknown_
                Return False
            End If

            Dim qbCompanyRet As ICompanyRet
            qbCompanyRet = objResponse.Detail
            bolIsThisSampleFile = qbCompanyRet.IsSampleCompany.GetValue()

            Dim iIndex As Integer
            ' Default before the scan: if the list is Nothing or holds no flag element, the result
            ' stays NoDefinition.
            enmDataExtDefined = DataExtDefined.NoDefinition
            If qbCompanyRet.DataExtRetList IsNot Nothing Then
                For iIndex = 0 To qbCompanyRet.DataExtRetList.Count - 1
                    ' Names are compared with case-sensitive Equals, and an element with any other
                    ' name is skipped.
                    If qbCompanyRet.DataExtRetList.GetAt(iIndex).DataExtName.GetValue.Equals(STR_DATAEXT_COMAPNY_FILE_FLAG) = True Then
                        Try
                            ' Example: a flag value of "DefinedFor2.6" sets Record25_Company1,
                            ' while "defined" in lower case matches none of the four values and
                            ' gives _Unknown_.
                            If qbCompanyRet.DataExtRetList.GetAt(iIndex).DataExtValue.GetValue.Equals(STR_DATAEXT_COMAPNY_FILE_DEFINED) = True Then
                                enmDataExtDefined = DataExtDefined.Record25
                            ElseIf qbCompanyRet.DataExtRetList.GetAt(iIndex).DataExtValue.GetValue.Equals(STR_DATAEXT_COMAPNY_FILE_DEFINED_FOR_2_6) = True Then
                                enmDataExtDefined = DataExtDefined.Record25_Company1
                            ElseIf qbCompanyRet.DataExtRetList.GetAt(iIndex).DataExtValue.GetValue.Equals(STR_DATAEXT_COMAPNY_FILE_DEFINED_FOR_3_6) = True Then
                                enmDataExtDefined = DataExtDefined.Record25_Company1_TurboFolderHistory
                            ElseIf qbCompanyRet.DataExtRetList.GetAt(iIndex).DataExtValue.GetValue.Equals(STR_DATAEXT_COMAPNY_FILE_DEFINED_FOR_4_0) = True Then
                                enmDataExtDefined = DataExtDefined.Record25_Company1_TurboFolderHistory_1PermissionChecker
                            Else
                                enmDataExtDefined = DataExtDefined._Unknown_
                            End If
                        Catch ex As Exception
                            ShowLargeNoticeWindow("Unexpected error has occurred:" & vbNewLine & ex.Message, "Warning [CB-304]")
                            enmDataExtDefined = DataExtDefined._Unknown_
                        End Try
                    ElseIf qbCompanyRet.DataExtRetList.GetAt(iIndex).DataExtName.GetValue.Equals(STR_DATAEXT_ROOT_OF_TURBOFOLDER) = True Then
                        Try
                            If qbCompanyRet.DataExtRetList.GetAt(iIndex).DataExtValue.GetValue.Equals(STR_DATAEXT_ROOT_OF_TURBOFOLDER_EMPTY) = True Then
                                ' The literal "Empty" written by the add requests reads back as an
                                ' empty root path.
                                strRootOfTurboFolder = ""
                            Else
                                strRootOfTurboFolder = qbCompanyRet.DataExtRetList.GetAt(iIndex).DataExtValue.GetValue
                            End If
                        Catch ex As Exception
                            ShowLargeNoticeWindow("Unexpected error has occurred:" & vbNewLine & ex.Message, "Warning [CB-305]")
                            strRootOfTurboFolder = ""
                        End Try
                    ElseIf qbCompanyRet.DataExtRetList.GetAt(iIndex).DataExtName.GetValue.Equals(STR_DATAEXT_TURBOFOLDER_HISTORY_FLAG) = True Then
                        Try
                            ' The stored text "False" parses to False and "True" to True;
                            ' Boolean.Parse ignores case and surrounding white space, and any
                            ' other text throws into CB-306.
                            bolTurboFolderHistory = Boolean.Parse(qbCompanyRet.DataExtRetList.GetAt(iIndex).DataExtValue.GetValue)
                        Catch ex As Exception
                            ShowLargeNoticeWindow("Unexpected error has occurred:" & vbNewLine & ex.Message, "Warning [CB-306]")
                            bolTurboFolderHistory = False
                        End Try
                    End If
                Next
            End If

            Return True

        Catch ex As Exception
            If ex IsNot Nothing Then
                ' A message starting with "A modal dialog" gets the dedicated window; any other
                ' error shows CB-302.
                If ex.Message.StartsWith("A modal dialog") = True Then
                    ShowErrorOpeningQBFileWindow("Cannot start SourceLink properly:" & _
                                                 vbNewLine & vbNewLine & _
                                                 "QuickBooks may have a special window opened, such as 'Add New User' or 'Learning Center'. Please check off at 'Show this window at startup' and restart QuickBooks.", _
                                                 "Warning [CB-301]")
                Else
                    ShowLargeNoticeWindow("Unexpected error has occurred:" & vbNewLine & ex.Message, "Warning [CB-302]")
                End If
            Else
                ShowLargeNoticeWindow("Unexpected error has occurred:" & vbNewLine & ex.Message, "Warning [CB-303]")
            End If

            ' Closes only when the failure happened before the session was closed above.
            CloseQBSessionAfterError(objQBSessionManager)
        End Try

        ' Reached only after an exception; at that point the ByRef results may be partly filled.
        Return False
    End Function

    ''' <summary>
    ''' Creates, in one batch, every definition a new company file needs: the flag, TurboFolder root
    ''' and TurboFolder history definitions on the company record, then the ten line definitions.
    ''' That is thirteen add requests, and it returns True only when every response has status 0; on
    ''' failure the comma-separated codes are shown. No values are written here;
    ''' AddDataExtForCompany stores them afterwards.
    ''' </summary>
    Private Function CreateDataExtDef() As Boolean
        Dim objQBSessionManager As QBSessionManager = Nothing
        Try
            bolQBConnection = True
            objQBSessionManager = New QBSessionManager
            objQBSessionManager.OpenConnection("", STR_APP_NAME)
            objQBSessionManager.BeginSession("", ENOpenMode.omDontCare)
            Dim objMsgSetRequest As IMsgSetRequest = objQBSessionManager.CreateMsgSetRequest("US", 3, 0)

            'Custom Field
            objMsgSetRequest.ClearRequests()
            objMsgSetRequest.Attributes.OnError = ENRqOnError.roeStop
            Dim qbDataExtDefAdd As IDataExtDefAdd = objMsgSetRequest.AppendDataExtDefAddRq()
            qbDataExtDefAdd.OwnerID.SetValue(STR_GUID)
            qbDataExtDefAdd.DataExtName.SetValue(STR_DATAEXT_COMAPNY_FILE_FLAG)
            ' The three company-level fields are STR255 strings; the line fields below use
            ' STR1024.
            qbDataExtDefAdd.DataExtType.SetValue(ENDataExtType.dteSTR255TYPE)
            qbDataExtDefAdd.AssignToObjectList.Add(ENAssignToObject.atoCompany)

            qbDataExtDefAdd = objMsgSetRequest.AppendDataExtDefAddRq()
            qbDataExtDefAdd.OwnerID.SetValue(STR_GUID)
            qbDataExtDefAdd.DataExtName.SetValue(STR_DATAEXT_ROOT_OF_TURBOFOLDER)
            qbDataExtDefAdd.DataExtType.SetValue(ENDataExtType.dteSTR255TYPE)
            qbDataExtDefAdd.AssignToObjectList.Add(ENAssignToObject.atoCompany)

            qbDataExtDefAdd = objMsgSetRequest.AppendDataExtDefAddRq()
            qbDataExtDefAdd.OwnerID.SetValue(STR_GUID)
            qbDataExtDefAdd.DataExtName.SetValue(STR_DATAEXT_TURBOFOLDER_HISTORY_FLAG)
            qbDataExtDefAdd.DataExtType.SetValue(ENDataExtType.dteSTR255TYPE)
            qbDataExtDefAdd.AssignToObjectList.Add(ENAssignToObject.atoCompany)

            Dim iIndex As Integer
            ' 0 To 9 walks STR_DATAEXT_NAME_LINE. Each line definition is assigned to the record
            ' types listed below, the same list that UpdateDataExtDefModFrom16To26 applies to
            ' existing definitions.
            For iIndex = 0 To 9
                qbDataExtDefAdd = objMsgSetRequest.AppendDataExtDefAddRq()
                qbDataExtDefAdd.OwnerID.SetValue(STR_GUID)
                qbDataExtDefAdd.DataExtName.SetValue(STR_DATAEXT_NAME_LINE(iIndex))
                qbDataExtDefAdd.DataExtType.SetValue(ENDataExtType.dteSTR1024TYPE)
                qbDataExtDefAdd.AssignToObjectList.Add(ENAssignToObject.atoInvoice)
                qbDataExtDefAdd.AssignToObjectList.Add(ENAssignToObject.atoSalesOrder)
                qbDataExtDefAdd.AssignToObjectList.Add(ENAssignToObject.atoCustomer)
                qbDataExtDefAdd.AssignToObjectList.Add(ENAssignToObject.atoCheck)
                qbDataExtDefAdd.AssignToObjectList.Add(ENAssignToObject.atoPurchaseOrder)
                qbDataExtDefAdd.AssignToObjectList.Add(ENAssignToObject.atoBill)
                qbDataExtDefAdd.AssignToObjectList.Add(ENAssignToObject.atoVendor)
                qbDataExtDefAdd.AssignToObjectList.Add(ENAssignToObject.atoBillPaymentCheck)
                qbDataExtDefAdd.AssignToObjectList.Add(ENAssignToObject.atoBillPaymentCreditCard)
                qbDataExtDefAdd.AssignToObjectList.Add(ENAssignToObject.atoItem)
                qbDataExtDefAdd.AssignToObjectList.Add(ENAssignToObject.atoAccount)
                qbDataExtDefAdd.AssignToObjectList.Add(ENAssignToObject.atoCharge)
                qbDataExtDefAdd.AssignToObjectList.Add(ENAssignToObject.atoCreditCardCharge)
                qbDataExtDefAdd.AssignToObjectList.Add(ENAssignToObject.atoCreditCardCredit)
                qbDataExtDefAdd.AssignToObjectList.Add(ENAssignToObject.atoCreditMemo)
                qbDataExtDefAdd.AssignToObjectList.Add(ENAssignToObject.atoDeposit)
                qbDataExtDefAdd.AssignToObjectList.Add(ENAssignToObject.atoEmployee)
                qbDataExtDefAdd.AssignToObjectList.Add(ENAssignToObject.atoEstimate)
                qbDataExtDefAdd.AssignToObjectList.Add(ENAssignToObject.atoInventoryAdjustment)
                qbDataExtDefAdd.AssignToObjectList.Add(ENAssignToObject.atoItemReceipt)
                qbDataExtDefAdd.AssignToObjectList.Add(ENAssignToObject.atoJournalEntry)
                qbDataExtDefAdd.AssignToObjectList.Add(ENAssignToObject.atoOtherName)
                qbDataExtDefAdd.AssignToObjectList.Add(ENAssignToObject.atoReceivePayment)
                qbDataExtDefAdd.AssignToObjectList.Add(ENAssignToObject.atoSalesReceipt)
                qbDataExtDefAdd.AssignToObjectList.Add(ENAssignToObject.atoSalesTaxPaymentCheck)
                qbDataExtDefAdd.AssignToObjectList.Add(ENAssignToObject.atoVendorCredit)
                qbDataExtDefAdd.AssignToObjectList.Add(ENAssignToObject.atoCompany)
            Next iIndex


            Dim objQBMsgSetResponse As IMsgSetResponse = objQBSessionManager.DoRequests(objMsgSetRequest)
            objQBSessionManager.EndSession()
            objQBSessionManager.CloseConnection()
            bolQBConnection = False

            Dim strStatusCodes As String = ""

            ' Checks every response instead of fixed indexes, so all thirteen status codes appear
            ' in the notice when any of them fails.
            If bolAllResponsesSucceeded(objQBMsgSetResponse, strStatusCodes) = True Then
                Return True
            Else
                ShowNoticeWindow("Unexpected error has occurred." & vbNewLine & _
                                 "Error code: " & strStatusCodes)
                Return False
            End If

        Catch ex As Exception
            ShowNoticeWindow("Unexpected error has occurred:" & vbNewLine & ex.Message, "Warning [CB-311]")
            CloseQBSessionAfterError(objQBSessionManager)
        End Try

        Return False
    End Function

    ''' <summary>
    ''' Used for files whose flag reads "Defined". It sends a modify request for each of the ten
    ''' line definitions carrying the full list of record types used by CreateDataExtDef, and
    ''' returns True only if all ten report status 0. Names and field types are not changed.
    ''' </summary>
    Private Function UpdateDataExtDefModFrom16To26() As Boolean
        Dim objQBSessionManager As QBSessionManager = Nothing
        Try
            bolQBConnection = True
            objQBSessionManager = New QBSessionManager
            objQBSessionManager.OpenConnection("", STR_APP_NAME)
            objQBSessionManager.BeginSession("", ENOpenMode.omDontCare)
            Dim objMsgSetRequest As IMsgSetRequest = objQBSessionManager.CreateMsgSetRequest("US", 3, 0)

            'Custom Field
            objMsgSetRequest.ClearRequests()
            objMsgSetRequest.Attributes.OnError = ENRqOnError.roeStop
            Dim qbDataExtDefMod As IDataExtDefMod

            Dim iIndex As Integer
            ' Must cover the same ten names and the same record types as the loop in
            ' CreateDataExtDef, so that upgraded and newly created files end up with matching
            ' definitions.
            For iIndex = 0 To 9
                qbDataExtDefMod = objMsgSetRequest.AppendDataExtDefModRq()
                qbDataExtDefMod.OwnerID.SetValue(STR_GUID)
                qbDataExtDefMod.DataExtName.SetValue(STR_DATAEXT_NAME_LINE(iIndex))
                qbDataExtDefMod.AssignToObjectList.Add(ENAssignToObject.atoInvoice)
                qbDataExtDefMod.AssignToObjectList.Add(ENAssignToObject.atoSalesOrder)
                qbDataExtDefMod.AssignToObjectList.Add(ENAssignToObject.atoCustomer)
                qbDataExtDefMod.AssignToObjectList.Add(ENAssignToObject.atoCheck)
                qbDataExtDefMod.AssignToObjectList.Add(ENAssignToObject.atoPurchaseOrder)
                qbDataExtDefMod.AssignToObjectList.Add(ENAssignToObject.atoBill)
                qbDataExtDefMod.AssignToObjectList.Add(ENAssignToObject.atoVendor)
                qbDataExtDefMod.AssignToObjectList.Add(ENAssignToObject.atoBillPaymentCheck)
                qbDataExtDefMod.AssignToObjectList.Add(ENAssignToObject.atoBillPaymentCreditCard)
                qbDataExtDefMod.AssignToObjectList.Add(ENAssignToObject.atoItem)
                qbDataExtDefMod.AssignToObjectList.Add(ENAssignToObject.atoAccount)
                qbDataExtDefMod.AssignToObjectList.Add(ENAssignToObject.atoCharge)
                qbDataExtDefMod.AssignToObjectList.Add(ENAssignToObject.atoCreditCardCharge)
                qbDataExtDefMod.AssignToObjectList.Add(ENAssignToObject.atoCreditCardCredit)
                qbDataExtDefMod.AssignToObjectList.Add(ENAssignToObject.atoCreditMemo)
                qbDataExtDefMod.AssignToObjectList.Add(ENAssignToObject.atoDeposit)
                qbDataExtDefMod.AssignToObjectList.Add(ENAssignToObject.atoEmployee)
                qbDataExtDefMod.AssignToObjectList.Add(ENAssignToObject.atoEstimate)
                qbDataExtDefMod.AssignToObjectList.Add(ENAssignToObject.atoInventoryAdjustment)
                qbDataExtDefMod.AssignToObjectList.Add(ENAssignToObject.atoItemReceipt)
                qbDataExtDefMod.AssignToObjectList.Add(ENAssignToObject.atoJournalEntry)
                qbDataExtDefMod.AssignToObjectList.Add(ENAssignToObject.atoOtherName)
                qbDataExtDefMod.AssignToObjectList.Add(ENAssignToObject.atoReceivePayment)
                qbDataExtDefMod.AssignToObjectList.Add(ENAssignToObject.atoSalesReceipt)
                qbDataExtDefMod.AssignToObjectList.Add(ENAssignToObject.atoSalesTaxPaymentCheck)
                qbDataExtDefMod.AssignToObjectList.Add(ENAssignToObject.atoVendorCredit)
                qbDataExtDefMod.AssignToObjectList.Add(ENAssignToObject.atoCompany)
            Next iIndex

            Dim objQBMsgSetResponse As IMsgSetResponse = objQBSessionManager.DoRequests(objMsgSetRequest)
            objQBSessionManager.EndSession()
            objQBSessionManager.CloseConnection()
            bolQBConnection = False

            Dim strStatusCodes As String = ""
            If bolAllResponsesSucceeded(objQBMsgSetResponse, strStatusCodes) = True Then
                Return True
            Else
                ShowNoticeWindow("Unexpected error has occurred." & vbNewLine & _
                                 "Error code: " & strStatusCodes)
                Return False
            End If

        Catch ex As Exception
            ShowNoticeWindow("Unexpected error has occurred:" & vbNewLine & ex.Message, "Warning [CB-316]")
            CloseQBSessionAfterError(objQBSessionManager)
        End Try

        Return False
    End Function

    ''' <summary>
    ''' Adds the two company definitions that files flagged "Defined" or "DefinedFor2.6" lack: the
    ''' TurboFolder root and history fields. Exactly two responses are read by index, so the request
    ''' list and the status check must change together.
    ''' </summary>
    Private Function CreateDataExtDefFrom26To36() As Boolean
        Dim objQBSessionManager As QBSessionManager = Nothing
        Try
            bolQBConnection = True
            objQBSessionManager = New QBSessionManager
            objQBSessionManager.OpenConnection("", STR_APP_NAME)
            objQBSessionManager.BeginSession("", ENOpenMode.omDontCare)
            Dim objMsgSetRequest As IMsgSetRequest = objQBSessionManager.CreateMsgSetRequest("US", 3, 0)

            'Custom Field
            objMsgSetRequest.ClearRequests()
            objMsgSetRequest.Attributes.OnError = ENRqOnError.roeStop
            Dim qbDataExtDefAdd As IDataExtDefAdd

            qbDataExtDefAdd = objMsgSetRequest.AppendDataExtDefAddRq()
            qbDataExtDefAdd.OwnerID.SetValue(STR_GUID)
            qbDataExtDefAdd.DataExtName.SetValue(STR_DATAEXT_ROOT_OF_TURBOFOLDER)
            qbDataExtDefAdd.DataExtType.SetValue(ENDataExtType.dteSTR255TYPE)
            qbDataExtDefAdd.AssignToObjectList.Add(ENAssignToObject.atoCompany)

            qbDataExtDefAdd = objMsgSetRequest.AppendDataExtDefAddRq()
            qbDataExtDefAdd.OwnerID.SetValue(STR_GUID)
            qbDataExtDefAdd.DataExtName.SetValue(STR_DATAEXT_TURBOFOLDER_HISTORY_FLAG)
            qbDataExtDefAdd.DataExtType.SetValue(ENDataExtType.dteSTR255TYPE)
            qbDataExtDefAdd.AssignToObjectList.Add(ENAssignToObject.atoCompany)

            Dim objQBMsgSetResponse As IMsgSetResponse = objQBSessionManager.DoRequests(objMsgSetRequest)
            objQBSessionManager.EndSession()
            objQBSessionManager.CloseConnection()
            bolQBConnection = False

            Dim objResponse1 As IResponse = objQBMsgSetResponse.ResponseList.GetAt(0)
            Dim objResponse2 As IResponse = objQBMsgSetResponse.ResponseList.GetAt(1)

            ' Both status codes are shown, comma-separated, when either one is nonzero.
            If objResponse1.StatusCode = 0 And objResponse2.StatusCode = 0 Then
                Return True
            Else
                ShowNoticeWindow("Unexpected error has occurred." & vbNewLine & _
                                 "Error code: " & objResponse1.StatusCode.ToString & ", " & objResponse2.StatusCode.ToString)
                Return False
            End If

        Catch ex As Exception
            ShowNoticeWindow("Unexpected error has occurred:" & vbNewLine & ex.Message, "Warning [CB-]")
            CloseQBSessionAfterError(objQBSessionManager)
        End Try

        Return False
    End Function

    ''' <summary>
    ''' Stores the initial values of the two new company fields: the root as the literal "Empty" and
    ''' the history flag as "False", which ReadCompanyFileInfo later reads as an empty root and
    ''' False. The function declares no return type, so it returns an Object holding the Boolean,
    ''' and the caller's If converts it back.
    ''' </summary>
    Private Function AddDataExtForCompanyFrom26To36()
        Dim objQBSessionManager As QBSessionManager = Nothing
        Try
            bolQBConnection = True
            objQBSessionManager = New QBSessionManager
            objQBSessionManager.OpenConnection("", STR_APP_NAME)
            objQBSessionManager.BeginSession("", ENOpenMode.omDontCare)
            Dim objMsgSetRequest As IMsgSetRequest = objQBSessionManager.CreateMsgSetRequest("US", 3, 0)

            objMsgSetRequest.ClearRequests()
            objMsgSetRequest.Attributes.OnError = ENRqOnError.roeStop

            Dim qbDataExtAdd As IDataExtAdd

            qbDataExtAdd = objMsgSetRequest.AppendDataExtAddRq()
            qbDataExtAdd.OwnerID.SetValue(STR_GUID)
            qbDataExtAdd.DataExtName.SetValue(STR_DATAEXT_ROOT_OF_TURBOFOLDER)
            qbDataExtAdd.DataExtValue.SetValue(STR_DATAEXT_ROOT_OF_TURBOFOLDER_EMPTY)
            qbDataExtAdd.ORListTxnWithMacro.OtherDataExtType.SetValue(ENOtherDataExtType.odetCompany)

            qbDataExtAdd = objMsgSetRequest.AppendDataExtAddRq()
            qbDataExtAdd.OwnerID.SetValue(STR_GUID)
            qbDataExtAdd.DataExtName.SetValue(STR_DATAEXT_TURBOFOLDER_HISTORY_FLAG)
            qbDataExtAdd.DataExtValue.SetValue(Boolean.FalseString)
            qbDataExtAdd.ORListTxnWithMacro.OtherDataExtType.SetValue(ENOtherDataExtType.odetCompany)

            ' Responses are read before the session ends here, while CreateDataExtDefFrom26To36
            ' reads them after.
            Dim objQBMsgSetResponse As IMsgSetResponse = objQBSessionManager.DoRequests(objMsgSetRequest)

            Dim objResponse As IResponse = objQBMsgSetResponse.ResponseList.GetAt(0)
            Dim objResponse2 As IResponse = objQBMsgSetResponse.ResponseList.GetAt(1)

            objQBSessionManager.EndSession()
            objQBSessionManager.CloseConnection()
            bolQBConnection = False

            If objResponse.StatusCode = 0 And objResponse2.StatusCode = 0 Then
                Return True
            Else
                ShowNoticeWindow("Unexpected error has occurred." & vbNewLine & "Error Code: " & objResponse.StatusCode.ToString & ", " & objResponse2.StatusCode.ToString)
                Return False
            End If

        Catch ex As Exception
            ' Cleanup runs before the notice, so the connection is released before the modal
            ' window waits for the user.
            CloseQBSessionAfterError(objQBSessionManager)
            ShowNoticeWindow("Unexpected error has occurred:" & vbNewLine & ex.Message, "Warning [CB-]")
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Writes the three company values for a newly defined file. The flag is set straight to
    ''' "DefinedFor3.6", so no upgrade runs on the next open; the root is stored as "Empty" and the
    ''' history flag as "False". It must run after CreateDataExtDef, because a value can be added
    ''' only for a definition that exists.
    ''' </summary>
    Private Function AddDataExtForCompany() As Boolean
        Dim objQBSessionManager As QBSessionManager = Nothing
        Try
            bolQBConnection = True
            objQBSessionManager = New QBSessionManager
            objQBSessionManager.OpenConnection("", STR_APP_NAME)
            objQBSessionManager.BeginSession("", ENOpenMode.omDontCare)
            Dim objMsgSetRequest As IMsgSetRequest = objQBSessionManager.CreateMsgSetRequest("US", 3, 0)

            objMsgSetRequest.ClearRequests()
            objMsgSetRequest.Attributes.OnError = ENRqOnError.roeStop

            Dim qbDataExtAdd As IDataExtAdd

            qbDataExtAdd = objMsgSetRequest.AppendDataExtAddRq()
            qbDataExtAdd.OwnerID.SetValue(STR_GUID)
            qbDataExtAdd.DataExtName.SetValue(STR_DATAEXT_COMAPNY_FILE_FLAG)
            qbDataExtAdd.DataExtValue.SetValue(STR_DATAEXT_COMAPNY_FILE_DEFINED_FOR_3_6)
            qbDataExtAdd.ORListTxnWithMacro.OtherDataExtType.SetValue(ENOtherDataExtType.odetCompany)

            qbDataExtAdd = objMsgSetRequest.AppendDataExtAddRq()
            qbDataExtAdd.OwnerID.SetValue(STR_GUID)
            qbDataExtAdd.DataExtName.SetValue(STR_DATAEXT_ROOT_OF_TURBOFOLDER)
            qbDataExtAdd.DataExtValue.SetValue(STR_DATAEXT_ROOT_OF_TURBOFOLDER_EMPTY)
            qbDataExtAdd.ORListTxnWithMacro.OtherDataExtType.SetValue(ENOtherDataExtType.odetCompany)

            qbDataExtAdd = objMsgSetRequest.AppendDataExtAddRq()
            qbDataExtAdd.OwnerID.SetValue(STR_GUID)
            qbDataExtAdd.DataExtName.SetValue(STR_DATAEXT_TURBOFOLDER_HISTORY_FLAG)
            qbDataExtAdd.DataExtValue.SetValue(Boolean.FalseString)
            qbDataExtAdd.ORListTxnWithMacro.OtherDataExtType.SetValue(ENOtherDataExtType.odetCompany)

            Dim objQBMsgSetResponse As IMsgSetResponse = objQBSessionManager.DoRequests(objMsgSetRequest)

            Dim objResponse1 As IResponse = objQBMsgSetResponse.ResponseList.GetAt(0)
            Dim objResponse2 As IResponse = objQBMsgSetResponse.ResponseList.GetAt(1)
            Dim objResponse3 As IResponse = objQBMsgSetResponse.ResponseList.GetAt(2)

            objQBSessionManager.EndSession()
            objQBSessionManager.CloseConnection()
            bolQBConnection = False

            If objResponse1.StatusCode = 0 And _
               objResponse2.StatusCode = 0 And _
               objResponse3.StatusCode = 0 Then
                Return True
            Else
                ShowNoticeWindow("Unexpected error has occurred." & vbNewLine & _
                                  "Error Code: " & objResponse1.StatusCode.ToString & ", " & _
                                  objResponse2.StatusCode.ToString & ", " & _
                                  objResponse3.StatusCode.ToString)
                Return False
            End If

        Catch ex As Exception
            CloseQBSessionAfterError(objQBSessionManager)
            ShowNoticeWindow("Unexpected error has occurred:" & vbNewLine & ex.Message, "Warning [CB-321]")
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Final upgrade step: rewrites the existing flag value to "DefinedFor3.6", so the next open
    ''' reads Record25_Company1_TurboFolderHistory and skips the upgrade. It modifies instead of
    ''' adding because upgraded files already carry a flag value.
    ''' </summary>
    Private Function ModDataExtForCompany() As Boolean
        Dim objQBSessionManager As QBSessionManager = Nothing
        Try
            bolQBConnection = True
            objQBSessionManager = New QBSessionManager
            objQBSessionManager.OpenConnection("", STR_APP_NAME)
            objQBSessionManager.BeginSession("", ENOpenMode.omDontCare)
            Dim objMsgSetRequest As IMsgSetRequest = objQBSessionManager.CreateMsgSetRequest("US", 3, 0)

            objMsgSetRequest.ClearRequests()
            objMsgSetRequest.Attributes.OnError = ENRqOnError.roeStop
            Dim qbDataExtMod As IDataExtMod

            qbDataExtMod = objMsgSetRequest.AppendDataExtModRq()
            qbDataExtMod.OwnerID.SetValue(STR_GUID)
            qbDataExtMod.DataExtName.SetValue(STR_DATAEXT_COMAPNY_FILE_FLAG)
            qbDataExtMod.DataExtValue.SetValue(STR_DATAEXT_COMAPNY_FILE_DEFINED_FOR_3_6)
            ' Modify requests reach the company record through ORListTxn, where the add requests
            ' used ORListTxnWithMacro.
            qbDataExtMod.ORListTxn.OtherDataExtType.SetValue(ENOtherDataExtType.odetCompany)

            Dim objQBMsgSetResponse As IMsgSetResponse = objQBSessionManager.DoRequests(objMsgSetRequest)
            Dim objResponse1 As IResponse = objQBMsgSetResponse.ResponseList.GetAt(0)

            objQBSessionManager.EndSession()
            objQBSessionManager.CloseConnection()
            bolQBConnection = False

            If objResponse1.StatusCode = 0 Then
                Return True
            Else
                ShowNoticeWindow("Unexpected error has occurred." & vbNewLine & _
                                  "Error Code: " & objResponse1.StatusCode.ToString)
                Return False
            End If

        Catch ex As Exception
            CloseQBSessionAfterError(objQBSessionManager)
            ShowNoticeWindow("Unexpected error has occurred:" & vbNewLine & ex.Message, "Warning [CB-326]")
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Ends the session and closes the connection while ignoring errors from either call, so a
    ''' half-opened session still gets its connection closed.
    ''' </summary>
    Private Sub CloseQBSessionAfterError(ByVal objQBSessionManager As QBSessionManager)
        ' There is nothing to close when the flag is False, meaning the session was already closed
        ' normally, or when the manager was never constructed.
        If bolQBConnection = False OrElse objQBSessionManager Is Nothing Then Exit Sub
        Try
            objQBSessionManager.EndSession()
        Catch ex As Exception
        End Try
        Try
            objQBSessionManager.CloseConnection()
        Catch ex As Exception
        End Try
        bolQBConnection = False
    End Sub

    ''' <summary>
    ''' True when every response in the set has status 0; the codes are returned comma-separated.
    ''' </summary>
    Private Function bolAllResponsesSucceeded(ByVal objQBMsgSetResponse As IMsgSetResponse, ByRef strStatusCodes As String) As Boolean
        Dim bolSucceeded As Boolean = True
        Dim iIndex As Integer
        strStatusCodes = ""
        ' Example: statuses 0, 0 and 1 give False with "0, 0, 1"; an empty response list gives
        ' True with an empty string.
        For iIndex = 0 To objQBMsgSetResponse.ResponseList.Count - 1
            Dim objResponse As IResponse = objQBMsgSetResponse.ResponseList.GetAt(iIndex)
            If objResponse.StatusCode <> 0 Then bolSucceeded = False
            If iIndex > 0 Then strStatusCodes = strStatusCodes & ", "
            strStatusCodes = strStatusCodes & objResponse.StatusCode.ToString
        Next iIndex
        Return bolSucceeded
    End Function

    ''' <summary>
    ''' Reads Subscription Mode from the add-in's HKEY_LOCAL_MACHINE key. Only the exact string
    ''' "QuickBooks2005Mode" returns True, and a missing value reads as "None" and returns False. If
    ''' the key itself is missing, OpenSubKey gives Nothing, the GetValue call throws, and the Catch
    ''' shows CB-331 and returns False.
    ''' </summary>
    Private Function IsThisQuickBooks2005Mode() As Boolean
        Dim regLocalMachine As RegistryKey = Nothing

        Try
            regLocalMachine = Registry.LocalMachine.OpenSubKey(strSourceLinkRegLocation, False)
            Dim strQB2005Mode As String = regLocalMachine.GetValue("Subscription Mode", "None")

            Dim bolQuickBooks2005ModeValue As Boolean
            ' The comparison is case-sensitive under the default Option Compare Binary.
            If (strQB2005Mode = "QuickBooks2005Mode") Then
                bolQuickBooks2005ModeValue = True
            Else
                bolQuickBooks2005ModeValue = False
            End If

            regLocalMachine.Close()

            Return bolQuickBooks2005ModeValue
        Catch ex As Exception
            If Not (regLocalMachine Is Nothing) Then regLocalMachine.Close()
            ShowNoticeWindow("Unexpected error has occurred:" & vbNewLine & ex.Message, "Warning [CB-331]")
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Lets other code suspend or resume event handling in inform. The flag is Shared, so the
    ''' change applies to every Callback instance at once.
    ''' </summary>
    Friend Shared Sub ChangeTheBlockStatus(ByVal bolNewValue As Boolean)
        bolBlockFlag = bolNewValue
    End Sub

    ''' <summary>
    ''' Splits the full company file path on either slash style and sets the shared path, name and
    ''' both note folder fields. Example: "C:\Data\Books.QBW" gives name "Books", path "C:\Data\",
    ''' the old note folder "C:\Data\" plus "Books" and the fixed suffix, and the new note folder
    ''' "C:\Data\" plus the absolute hash of "Books" and a backslash. The folder is rebuilt with
    ''' backslashes even when the input used forward slashes.
    ''' </summary>
    Private Sub ReadCompanyFilePathAndName(ByVal strFullPath As String)
        Dim strFilePathInfo() As String = strFullPath.Split("\"c, "/"c)
        strCompanyFileName = strFilePathInfo(strFilePathInfo.Length - 1)
        ' The extension match ignores case and strips exactly four characters; a name with any
        ' other extension, or with none, is kept whole.
        If strCompanyFileName.ToUpper.EndsWith(".QBW") = True Then
            strCompanyFileName = strCompanyFileName.Substring(0, strCompanyFileName.Length - 4)
        ElseIf strCompanyFileName.ToUpper.EndsWith(".QBA") = True Then
            strCompanyFileName = strCompanyFileName.Substring(0, strCompanyFileName.Length - 4)
        End If

        Dim iIndex As Integer
        strCompanyFilePath = ""
        ' Stops at Length - 2 so the last piece, the file name, is left out; a path with no
        ' separator gives an empty folder string.
        For iIndex = 0 To strFilePathInfo.Length - 2
            strCompanyFilePath = strCompanyFilePath & strFilePathInfo(iIndex) & "\"
        Next

        strOldMyNotePath = strCompanyFilePath & strCompanyFileName & " - SourceLink\"
        ' The new folder name depends only on the file name's hash, so two company files with the
        ' same name in one folder share a note folder.
        strNewMyNotePath = strCompanyFilePath & Math.Abs(strCompanyFileName.GetHashCode).ToString & "\"
    End Sub

    Private Function bolDoesThisSystemHaveWindowsXP() As Boolean
        ' A prefix match on the version string, for example "5.1.2600.0", the version number of
        ' Windows XP.
        Return Environment.OSVersion.Version.ToString.StartsWith("5.1")
    End Function

    ''' <summary>
    ''' Checks only whether the registry key exists, closing it at once. Any exception shows CB-341
    ''' and returns False, which makes the constructor attempt registration.
    ''' </summary>
    Private Function bolDoesThisSystemHaveTwainDriver() As Boolean
        Dim regLocalMachine As RegistryKey = Nothing
        Try
            regLocalMachine = Registry.LocalMachine.OpenSubKey(strTwainControlXRegLocation, False)
            If regLocalMachine IsNot Nothing Then
                regLocalMachine.Close()
            End If
            ' regLocalMachine is still non-Nothing after Close, so this still reports whether the
            ' key was found.
            Return regLocalMachine IsNot Nothing

        Catch ex As Exception
            If Not (regLocalMachine Is Nothing) Then regLocalMachine.Close()
            ShowNoticeWindow("Unexpected error has occurred in Scanner Setting.", "Warning [CB-341]")
            Return False
        End Try
    End Function

    Private Sub SetupTwainDriver()
        Try
            ' Runs regsvr32 silently (/s) in a hidden window. Shell starts the process and returns
            ' without waiting for it, so only an exception from starting it reaches CB-351.
            Shell("regsvr32 TwainControlX.ocx /s", AppWinStyle.Hide)
        Catch ex As Exception
            ShowLargeNoticeWindow("Unexpected error has occurred:" & vbNewLine & "Please re-install SourceLink.", "Warning [CB-351]")
        End Try
    End Sub

    ''' <summary>
    ''' Compares the Windows user name, ignoring case, with each entry of the ValidUserNameArray
    ''' value. It returns False when the key is missing, when the value is absent (the empty default
    ''' array) or when no entry matches. For example, entries {"USER1", "User2"} and user "user2"
    ''' give True.
    ''' </summary>
    Private Function bolIsThisValidUser() As Boolean
        Dim regLocalMachine As RegistryKey = Nothing
        Try
            Dim strUserName As String = SystemInformation.UserName
            regLocalMachine = Registry.LocalMachine.OpenSubKey(strSrouceLinkUserArrayRegLocation, False)
            If (regLocalMachine Is Nothing) Then
                Return False
            End If
            Dim strValidUser() As String = New String() {}
            ' CType throws if the value exists but is not a string array, and the Catch turns that
            ' into CB-361 and False.
            strValidUser = CType(regLocalMachine.GetValue("ValidUserNameArray", strValidUser), String())
            regLocalMachine.Close()

            Dim iIndex As Integer
            For iIndex = 0 To strValidUser.Length - 1
                If strValidUser(iIndex).ToUpper = strUserName.ToUpper Then
                    Return True
                End If
            Next iIndex
            Return False
        Catch ex As Exception
            If Not (regLocalMachine Is Nothing) Then regLocalMachine.Close()
            ShowLargeNoticeWindow("Unexpected error has occurred:" & vbNewLine & ex.Message, "Warning [CB-361]")
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Migrates notes to the new folder once. Only when the new folder is missing is it created,
    ''' marked hidden and filled with the top-level files of the old folder, after which the old
    ''' folder and anything left in it are deleted. If the new folder already exists nothing
    ''' happens, even when an old folder is still present. Any IO error stops the migration and
    ''' shows CB-371.
    ''' </summary>
    Private Sub UpdateMyNoteFolder()
        Try
            If Directory.Exists(strNewMyNotePath) = False Then
                Dim objDirInfo As DirectoryInfo = Directory.CreateDirectory(strNewMyNotePath)
                ' Adds Hidden to the attributes of the folder just created.
                objDirInfo.Attributes = objDirInfo.Attributes + FileAttributes.Hidden

                If Directory.Exists(strOldMyNotePath) Then
                    Dim strFiles() As String = Directory.GetFiles(strOldMyNotePath)
                    Dim iIndex As Integer
                    For iIndex = 0 To strFiles.Length - 1
                        Dim strFileInfo() As String = strFiles(iIndex).Split("\"c, "/"c)
                        ' Each file keeps its name: the last piece after either slash is appended
                        ' to the new folder.
                        Dim strNewFilePath As String = strNewMyNotePath & strFileInfo(strFileInfo.Length - 1)
                        File.Move(strFiles(iIndex), strNewFilePath)
                    Next iIndex
                    ' The recursive delete runs only after every file has been moved; an exception
                    ' from File.Move skips it and leaves the old folder in place.
                    Directory.Delete(strOldMyNotePath, True)
                End If
            End If

        Catch ex As Exception
            ShowLargeNoticeWindow("Unexpected error has occurred:" & vbNewLine & ex.Message, "Warning [CB-371]")
        End Try
    End Sub

    ''' <summary>
    ''' Modal, topmost, centred notice with a fixed "Warning" caption and the message aligned
    ''' middle-left. ShowDialog blocks the calling event until the user closes it.
    ''' </summary>
    Private Sub ShowNoticeWindow(ByVal strMessage As String)
        Dim objForm As New FrmNotice
        objForm.Text = "Warning"
        objForm.TopMost = True
        objForm.FormBorderStyle = Windows.Forms.FormBorderStyle.FixedDialog
        objForm.StartPosition = FormStartPosition.CenterScreen
        objForm.Label.Text = strMessage
        objForm.Label.TextAlign = ContentAlignment.MiddleLeft
        objForm.MinimizeBox = False
        objForm.MaximizeBox = False
        objForm.ShowDialog()
    End Sub

    ''' <summary>
    ''' Same as the one-argument overload but with a caption supplied by the caller, used to show
    ''' CB- codes.
    ''' </summary>
    Private Sub ShowNoticeWindow(ByVal strMessage As String, ByVal strWindowsCaption As String)
        Dim objForm As New FrmNotice
        objForm.Text = strWindowsCaption
        objForm.TopMost = True
        objForm.FormBorderStyle = Windows.Forms.FormBorderStyle.FixedDialog
        objForm.StartPosition = FormStartPosition.CenterScreen
        objForm.Label.Text = strMessage
        objForm.Label.TextAlign = ContentAlignment.MiddleLeft
        objForm.MinimizeBox = False
        objForm.MaximizeBox = False
        objForm.ShowDialog()
    End Sub

    ''' <summary>
    ''' Large notice captioned with STR_APP_NAME and with the text aligned top-left for longer
    ''' messages; modal like the others.
    ''' </summary>
    Private Sub ShowLargeNoticeWindow(ByVal strMessage As String)
        Dim objForm As New FrmLargeNotice
        objForm.Text = STR_APP_NAME
        objForm.TopMost = True
        objForm.FormBorderStyle = Windows.Forms.FormBorderStyle.FixedDialog
        objForm.StartPosition = FormStartPosition.CenterScreen
        objForm.Label.Text = strMessage
        objForm.Label.TextAlign = ContentAlignment.TopLeft
        objForm.MinimizeBox = False
        objForm.MaximizeBox = False
        objForm.ShowDialog()
    End Sub

    ''' <summary>
    ''' Large notice with a caption supplied by the caller, used for most CB- warnings in this
    ''' class.
    ''' </summary>
    Private Sub ShowLargeNoticeWindow(ByVal strMessage As String, ByVal strWindowsCaption As String)
        Dim objForm As New FrmLargeNotice
        objForm.Text = strWindowsCaption
        objForm.TopMost = True
        objForm.FormBorderStyle = Windows.Forms.FormBorderStyle.FixedDialog
        objForm.StartPosition = FormStartPosition.CenterScreen
        objForm.Label.Text = strMessage
        objForm.Label.TextAlign = ContentAlignment.TopLeft
        objForm.MinimizeBox = False
        objForm.MaximizeBox = False
        objForm.ShowDialog()
    End Sub

    ''' <summary>
    ''' Dedicated form for the case where a QuickBooks dialog blocks the connection; only
    ''' ReadCompanyFileInfo shows it.
    ''' </summary>
    Private Sub ShowErrorOpeningQBFileWindow(ByVal strMessage As String, ByVal strWindowsCaption As String)
        Dim objForm As New FrmErrorOpeningQBFile
        objForm.Text = strWindowsCaption
        objForm.TopMost = True
        objForm.FormBorderStyle = Windows.Forms.FormBorderStyle.FixedDialog
        objForm.StartPosition = FormStartPosition.CenterScreen
        objForm.Label.Text = strMessage
        objForm.Label.TextAlign = ContentAlignment.TopLeft
        objForm.MinimizeBox = False
        objForm.MaximizeBox = False
        objForm.ShowDialog()
    End Sub

    ''' <summary>
    ''' One-time setup run from inform on the first processed event. It takes the company file path
    ''' and host product name from whichever event kind arrived, migrates the note folder, and has
    ''' the main form load its path mappings and configuration. It then reads the company's data
    ''' extension state and creates, upgrades or checks it. Each upgrade step uses its own session,
    ''' and a failing step shows a notice but does not undo earlier steps.
    ''' </summary>
    Private Sub InitializeSourceLink(ByVal qbEventsMsgSet As IEventsMsgSet)
        If qbEventsMsgSet.OREvent.ortype = ENOREvent.oreDataEventList Then
            ' With an empty list no path is read, so the shared path and folder fields keep
            ' whatever values they already had.
            If qbEventsMsgSet.OREvent.DataEventList.Count > 0 Then
                ReadCompanyFilePathAndName(qbEventsMsgSet.OREvent.DataEventList.GetAt(0).CompanyFilePath.GetValue)
                strQuickBooksInfo = qbEventsMsgSet.OREvent.DataEventList.GetAt(0).HostInfo.ProductName.GetValue
            End If
        ElseIf qbEventsMsgSet.OREvent.ortype = ENOREvent.oreUIEvent Then
            ReadCompanyFilePathAndName(qbEventsMsgSet.OREvent.UIEvent.CompanyFilePath.GetValue)
            strQuickBooksInfo = qbEventsMsgSet.OREvent.UIEvent.HostInfo.ProductName.GetValue
        ElseIf qbEventsMsgSet.OREvent.ortype = ENOREvent.oreUIExtensionEvent Then
            ReadCompanyFilePathAndName(qbEventsMsgSet.OREvent.UIExtensionEvent.CompanyFilePath.GetValue)
            strQuickBooksInfo = qbEventsMsgSet.OREvent.UIExtensionEvent.HostInfo.ProductName.GetValue
        End If

        ' Must follow ReadCompanyFilePathAndName, which supplies both note folder paths.
        UpdateMyNoteFolder()
        ' Configuration is loaded before the data extension check because the TurboFolder branch
        ' below reads it through GetGeminiConfig.
        frmGeminiBase.ReadFilePathMappingCondition()
        frmGeminiBase.ReadConfigFromFile()

        Dim bolIsThisSampleFile As Boolean
        ' Defaults used when the company record lacks the history or root element, since
        ' ReadCompanyFileInfo writes these only when the element is present.
        Dim bolTurboFolderHistory As Boolean = False
        Dim enmDataExtDefined As DataExtDefined
        Dim strRootOfTurboFolder As String = ""

        If ReadCompanyFileInfo(bolIsThisSampleFile, enmDataExtDefined, bolTurboFolderHistory, strRootOfTurboFolder) = True Then
            ' A sample company gets only this notice; no definitions are created or checked.
            If bolIsThisSampleFile Then
                ShowNoticeWindow("QuickBooks Sample file is opened." & vbNewLine & "SourceLink does not support QuickBooks Sample file.")
            ElseIf enmDataExtDefined = DataExtDefined.NoDefinition Then
                Dim objForm As New FrmPleaseWait
                objForm.lbl_Message.Text = "Please wait: Initialization..."
                objForm.ShowInTaskbar = False
                objForm.TopMost = True
                ' The wait form is shown non-modally and Update paints it at once, since the
                ' QuickBooks calls below block this thread until they finish.
                objForm.Visible = True
                objForm.Activate()
                objForm.Update()

                ' And evaluates both sides, so AddDataExtForCompany runs even when
                ' CreateDataExtDef reported failure; any failing call shows its own notice first,
                ' then this generic one appears.
                If CreateDataExtDef() = True And AddDataExtForCompany() = True Then
                Else
                    ShowNoticeWindow("Unexpected error has occurred." & vbNewLine & _
                                     "Please reinstall the SourceLink.")
                End If
                objForm.Close()

            ElseIf enmDataExtDefined = DataExtDefined.Record25 Then
                Dim objForm As New FrmPleaseWait
                objForm.lbl_Message.Text = "Please wait: Initialization..."
                objForm.ShowInTaskbar = False
                objForm.TopMost = True
                objForm.Visible = True
                objForm.Activate()
                objForm.Update()

                ' Files flagged "Defined" take three steps in order: widen the line definitions,
                ' add the two TurboFolder definitions and their values, then rewrite the flag to
                ' "DefinedFor3.6". Each step runs only if the one before succeeded, and the flag
                ' is rewritten last, so a failed step leaves the old flag value in the file.
                If UpdateDataExtDefModFrom16To26() = True Then
                    ' Both calls in this And run even if the first fails, and the Object returned
                    ' by AddDataExtForCompanyFrom26To36 is converted to Boolean here.
                    If CreateDataExtDefFrom26To36() And AddDataExtForCompanyFrom26To36() Then
                        If ModDataExtForCompany() = True Then
                        Else
                            ShowNoticeWindow("Unexpected error has occurred. [Unable to ModFlag]" & vbNewLine & _
                                             "Please reinstall the SourceLink.")
                        End If
                    Else
                        ShowNoticeWindow("Unexpected error has occurred. [Unable to ExtAdd]" & vbNewLine & _
                   "Please reinstall the SourceLink.")
                    End If

                Else
                    ShowNoticeWindow("Unexpected error has occurred. [Unable to ExtDefine]" & vbNewLine & _
                                     "Please reinstall the SourceLink.")
                End If
                objForm.Close()

            ElseIf enmDataExtDefined = DataExtDefined.Record25_Company1 Then
                Dim objForm As New FrmPleaseWait
                objForm.lbl_Message.Text = "Please wait: Initialization..."
                objForm.ShowInTaskbar = False
                objForm.TopMost = True
                objForm.Visible = True
                objForm.Activate()
                objForm.Update()

                ' Files flagged "DefinedFor2.6" already have widened line definitions, so they
                ' start at the TurboFolder step.
                If CreateDataExtDefFrom26To36() And AddDataExtForCompanyFrom26To36() Then
                    If ModDataExtForCompany() = True Then
                    Else
                        ShowNoticeWindow("Unexpected error has occurred. [Unable to ModFlag]" & vbNewLine & _
                                         "Please reinstall the SourceLink.")
                    End If
                Else
                    ShowNoticeWindow("Unexpected error has occurred. [Unable to ExtDefine]" & vbNewLine & _
                   "Please reinstall the SourceLink.")
                End If
                objForm.Close()
            ElseIf enmDataExtDefined = DataExtDefined.Record25_Company1_TurboFolderHistory Then
                ' Fully set-up file: copy the stored history flag and root into the configuration,
                ' then, if TurboFolder is enabled, check the folder structure either at the
                ' mapping root or at the stored root, depending on EnableTurboFolderMapping.
                frmGeminiBase.GetGeminiConfig().TurboFolderHistory = bolTurboFolderHistory
                frmGeminiBase.GetGeminiConfig().RootOfTurboFolder = strRootOfTurboFolder
                If frmGeminiBase.GetGeminiConfig().EnableTurboFolder = True Then
                    If frmGeminiBase.GetGeminiConfig().EnableTurboFolderMapping = True Then

                        ' The helper checks the folder structure for this company file name under
                        ' the mapping root from the configuration.
                        Dim objTFHelper As New TurboFolderHelper
                        objTFHelper.CompanyFileName = strCompanyFileName
                        objTFHelper.RootOfTurboFolder = frmGeminiBase.GetGeminiConfig().RootOfTurboFolderMapping
                        ' CheckTurboFolderStr is called again for each comparison, and Or
                        ' evaluates both sides. NoTFStructure and _Unknown_ are both taken to mean
                        ' the location is unusable and lead to the invalid-location prompt.
                        If objTFHelper.CheckTurboFolderStr() = TurboFolderHelper.enmTFStructureResult.NoTFStructure Or _
                           objTFHelper.CheckTurboFolderStr() = TurboFolderHelper.enmTFStructureResult._Unknown_ Then
                            Dim objForm As New FrmInvalidTFStructure
                            objForm.StartPosition = FormStartPosition.CenterScreen
                            objForm.TopMost = True

                            objForm.lbl_Msg1.Text = "The specified TurboFolder Mapping location is not a valid location."
                            objForm.lbl_Path.Text = "Location: " & frmGeminiBase.GetGeminiConfig().RootOfTurboFolderMapping
                            objForm.lbl_Msg2.Text = "Please either specify valid location or disable the TurboFolder feature."
                            objForm.lbl_Msg3.Text = "Do you want to open SourceLink configuration window?"
                            ' Yes opens the configuration window; any other answer only shows an
                            ' informational box, and startup carries on either way.
                            If objForm.ShowDialog = Windows.Forms.DialogResult.Yes Then
                                frmGeminiBase.ShowConfigWindow()
                            Else
                                Dim strMsg As String = "The TurboFolder Mapping is not properly configured." & vbNewLine & _
                                                       "Please correct this issue at the Configuration before using TurboFolder feature in the SourceLink."
                                MsgBox(strMsg, MsgBoxStyle.Information, STR_APP_NAME)
                            End If
                        ElseIf objTFHelper.CheckTurboFolderStr() = TurboFolderHelper.enmTFStructureResult.DamagedTFStructure Then
                            ' A damaged structure gets its own modal form, with no further action
                            ' here.
                            Dim objForm As New FrmDamagedTFStructure
                            objForm.StartPosition = FormStartPosition.CenterScreen
                            objForm.TopMost = True
                            objForm.ShowDialog()
                        End If

                    Else
                        ' Without mapping, the root stored in the company data extension is
                        ' checked instead; the flow matches the mapping branch, only the wording
                        ' differs.
                        Dim objTFHelper As New TurboFolderHelper
                        objTFHelper.CompanyFileName = strCompanyFileName
                        objTFHelper.RootOfTurboFolder = frmGeminiBase.GetGeminiConfig().RootOfTurboFolder
                        If objTFHelper.CheckTurboFolderStr() = TurboFolderHelper.enmTFStructureResult.NoTFStructure Or _
                           objTFHelper.CheckTurboFolderStr() = TurboFolderHelper.enmTFStructureResult._Unknown_ Then

                            Dim objForm As New FrmInvalidTFStructure
                            objForm.StartPosition = FormStartPosition.CenterScreen
                            objForm.TopMost = True
                            objForm.lbl_Msg1.Text = "The specified TurboFolder location is not a valid location."
                            objForm.lbl_Path.Text = "Location: " & frmGeminiBase.GetGeminiConfig().RootOfTurboFolder
                            objForm.lbl_Msg2.Text = "Please either specify valid location or disable the TurboFolder feature."
                            objForm.lbl_Msg3.Text = "Do you want to open SourceLink configuration window?"
                            If objForm.ShowDialog = Windows.Forms.DialogResult.Yes Then
                                frmGeminiBase.ShowConfigWindow()
                            Else
                                Dim strMsg As String = "The TurboFolder is not properly configured." & vbNewLine & _
                                                       "Please correct this issue at the Configuration before using TurboFolder feature in the SourceLink."
                                MsgBox(strMsg, MsgBoxStyle.Information, STR_APP_NAME)
                            End If
                        ElseIf objTFHelper.CheckTurboFolderStr() = TurboFolderHelper.enmTFStructureResult.DamagedTFStructure Then
                            Dim objForm As New FrmDamagedTFStructure
                            objForm.StartPosition = FormStartPosition.CenterScreen
                            objForm.TopMost = True
                            objForm.ShowDialog()
                        End If
                    End If
                End If
            Else
                ' Reached for _Unknown_ and for the permission-checker layout, neither of which
                ' has a branch of its own above.
                ShowNoticeWindow("Unexpected error has occurred." & vbNewLine & _
                                 "Please reinstall the SourceLink.")
            End If
        Else
            ' ReadCompanyFileInfo returned False, and in every such case it has already shown its
            ' own notice; this one adds the advice to reopen the file.
            ShowNoticeWindow("Error opening QuickBooks company file." & vbNewLine & _
                             "Please close and open the company file again.")
        End If
    End Sub
#End Region
End Class
