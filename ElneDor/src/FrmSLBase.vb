' Acts as the hidden controller form behind the linked-files main window. It holds the current
' accounting record (objQBRecordItem) and that record's list of linked files (lstLinkedFiles).
' Each Show* entry point follows the same path: it looks the record up through QBWorkHelper, turns
' error modes into messages, remaps and tags the links, and then uses the unsaved-change flag to
' decide whether to replace, merge or prompt before it refreshes the main window. Record changes
' made through UpdateBaseQBRecordAndPushTheCurrent feed a back/forward history kept in two stacks.
' Settings go to and from the registry and encrypted per-company, per-user files, and link paths
' are written back to records as QBFC data extensions.
Imports System.IO
Imports Microsoft.Win32

Friend Class FrmSLBase

    ''' <summary>
    ''' Upper bound shared by several rules. More than ten combined links sends the user to a
    ''' selection dialog. A config file needs more than ten fields to be read in the full format.
    ''' The ten-user licence keeps at most ten names.
    ''' </summary>
    Const INT_MAX_NUM As Integer = 10

    ''' <summary>
    ''' Single main-window instance. CloseFrmMainWindow replaces it with a fresh hidden form instead
    ''' of reusing the closed one, so other members must always read it through this field.
    ''' </summary>
    Dim frmFrmMainWindow As FrmMainWindow
    Dim frmConfigWindow As FrmConfiguration
    Dim frmTxnListSearchWindow As FrmTxnListSearch
    Dim frmVerifyLinkWindow As FrmVerifyLink
    ''' <summary>
    ''' Holds every setting read from the registry and the config file. It must exist before any
    ''' Read* call in doInitialize, because those calls fill it in place rather than returning
    ''' values.
    ''' </summary>
    Dim objGeminiConfig As GeminiConfig
    ''' <summary>
    ''' Links currently shown for objQBRecordItem. Its EverChanged flag is what every Show* path
    ''' consults before it replaces the list or asks the user to discard.
    ''' </summary>
    Dim lstLinkedFiles As ListOfLinkedItems
    ''' <summary>
    ''' Record currently loaded. A mode of _Empty_ means no record is loaded; such records, and
    ''' _NotFound_ ones, are never pushed into the history stacks.
    ''' </summary>
    Dim objQBRecordItem As QBRecordItem
    Dim objMyNoteController As MyNoteController
    Dim frmReLinkWindow As FrmReLink
    Dim frmFilePathMappingWindow As FrmFilePathMapping
    ''' <summary>
    ''' Path rewrite rules filled by ReadFilePathMappingCondition. The permanent fix applies them to
    ''' stored links, and the verify window uses their count to choose its column mode.
    ''' </summary>
    Dim objFileMappingCondition As FilePathMappingCondition
    Dim frmScannerSelectionWindow As FrmScannerSelection
    ''' <summary>
    ''' Created at declaration and not yet visible, so the first ShowTurboFolderViewer call takes
    ''' its not-visible branch and builds a replacement instance.
    ''' </summary>
    Dim frmFolderView As FrmTurboFolderViewer = New FrmTurboFolderViewer
    ''' <summary>
    ''' Subkey path used under LocalMachine for the installation path and scanner choice, and under
    ''' CurrentUser for window geometry.
    ''' </summary>
    Dim strRegLocation As String = "Software\\Personable\\SourceLink"

    ''' <summary>
    ''' Data-extension names for the link slots. Link index i is stored under entry i, so the stored
    ''' names run from LinkedFile01 to LinkedFile10 and indexes 0 to 9.
    ''' </summary>
    Friend STR_DATAEXT_NAME_LINE() As String = New String() _
                        {"LinkedFile01", "LinkedFile02", "LinkedFile03", _
                         "LinkedFile04", "LinkedFile05", "LinkedFile06", _
                         "LinkedFile07", "LinkedFile08", "LinkedFile09", _
                         "LinkedFile10"}

    ''' <summary>
    ''' Owner ID attached to every data-extension read or write in this class, which scopes the
    ''' stored values to this application's extensions.
    ''' </summary>
    Friend Const STR_GUID As String = "{3F58E43C-3980-440D-A918-538380654C0E}"
    Friend Const STR_NO_LINK As String = "_NoLink_"
    ''' <summary>
    ''' Prefixes that open each stored link value, formatted as prefix|max link number|path. E marks
    ''' the last link of a record and C any earlier link. N marks a record whose list is empty, and
    ''' that value carries nothing after the second separator.
    ''' </summary>
    Friend Const STR_END_PREFIX As String = "E"
    Friend Const STR_CONTINUE_PREFIX As String = "C"
    Friend Const STR_NOLINK_PREFIX As String = "N"
    Friend Const STR_DUMMY_PREFIX As String = "D"

    ''' <summary>
    ''' Markers of the encrypted path-mapping file. Items are split on '*'. A condition item starts
    ''' with CDTN: and holds From: and To: parts separated by '|'. An item exactly equal to EOF
    ''' stops the scan.
    ''' </summary>
    Friend Const STR_FPMC_EOF As String = "EOF"
    Friend Const STR_FPMC_CONDITION As String = "CDTN:"
    Friend Const STR_FPMC_FROM As String = "From:"
    Friend Const STR_FPMC_TO As String = "To:"

    Friend Enum ConfigTabType
        General
        Advanced
        _Unknown_
    End Enum

    ''' <summary>
    ''' Records which entry point last drove the window. Lookups of an existing record set
    ''' ShowLinked, and the add/modify prompt sets AddMod.
    ''' </summary>
    Friend Enum GeminiBaseCallMode
        _Nothing_
        AddMod
        ShowLinked
    End Enum

    ''' <summary>
    ''' Result type of PermissionCheck, which returns only FullPermission or NoPermission.
    ''' </summary>
    Friend Enum PermissionCheckMode
        FullPermission
        NoPermission
        _Unknown_
    End Enum

    Dim intLocationX As Integer
    Dim intLocationY As Integer
    ''' <summary>
    ''' Set True while a QBFC session is open in PerformReLink and PerformPermanentFixForCurrRecord.
    ''' It returns to False once the session is closed, on the normal path and on each error-code
    ''' exit.
    ''' </summary>
    Dim bolConnectionOpen As Boolean
    ''' <summary>
    ''' Txn/list ID and record type that a Show* call last requested. The add/modify path clears
    ''' both after showing its record; the other paths leave them set.
    ''' </summary>
    Dim strTempTxnListID As String
    Dim enmTempQBMode As QBWorkHelper.QBRecordType
    Dim enmGeminiBaseCallMode As GeminiBaseCallMode

    ''' <summary>
    ''' Back/forward navigation history. UpdateBaseQBRecordAndPushTheCurrent pushes the outgoing
    ''' record onto stkPrevious and empties stkNext, much like following a new link.
    ''' OpenPreviousQBRecord and OpenNextQBRecord move records between the two stacks.
    ''' </summary>
    Dim stkPrevious As QBRecordItemStack
    Dim stkNext As QBRecordItemStack

    ''' <summary>
    ''' Runs the designer setup first so the form's controls exist, then builds the working state in
    ''' doInitialize.
    ''' </summary>
    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call
        doInitialize()
    End Sub

#Region "Initialization"

    ''' <summary>
    ''' Order matters here. The config object must exist before ReadConfigInReg fills it. The
    ''' scanner driver is reset only after the stored scanner index and name are read. Both stacks
    ''' must exist before any record change pushes into them. An exception part way shows a notice
    ''' and leaves every later field unset, so members that rely on those fields will fail
    ''' afterwards.
    ''' </summary>
    Private Sub doInitialize()
        Try
            lstLinkedFiles = New ListOfLinkedItems()

            frmFrmMainWindow = New FrmMainWindow
            ' Owned forms stay above this form and are minimised and closed together with it; the
            ' same call is made for every dialog created in this class.
            AddOwnedForm(frmFrmMainWindow)

            frmConfigWindow = New FrmConfiguration
            AddOwnedForm(frmConfigWindow)

            objQBRecordItem = New QBRecordItem
            enmGeminiBaseCallMode = GeminiBaseCallMode._Nothing_
            objMyNoteController = New MyNoteController(Me)
            objGeminiConfig = New GeminiConfig()

            ReadConfigInReg()
            objGeminiConfig.ResetTwainDriver()
            stkPrevious = New QBRecordItemStack()
            stkNext = New QBRecordItemStack()

            objFileMappingCondition = New FilePathMappingCondition()
            ' Geometry is read from CurrentUser, so each Windows user keeps their own window
            ' positions and sizes.
            ReadFormSizeAndLocInReg()

        Catch ex As Exception
            ShowNoticeWindow("Unexpected error has occurred." & vbCrLf & ex.Message, "[FSLB-101]")
        End Try
    End Sub

#End Region

#Region "Show SourceLink Window"
    ''' <summary>
    ''' Starts a blank session. It asks before discarding edited links, then clears the list, pushes
    ''' the current record into history and shows the main window at its saved geometry and stacking
    ''' setting.
    ''' </summary>
    Friend Sub ShowGeminiWindowWithNewQBRecord()
        '---[Show Pleaes wait: Processing...]---'
        Dim frmPleaseWait As FrmPleaseWait = New FrmPleaseWait
        frmPleaseWait.lbl_Message.Text = "Please wait: Processing..."
        frmPleaseWait.ShowInTaskbar = False
        frmPleaseWait.TopMost = True
        frmPleaseWait.Visible = True
        frmPleaseWait.Activate()
        frmPleaseWait.Update()

        ' Asks only when there is something to lose and it was edited. With an _Empty_ record and
        ' zero files the left part is False, so even a changed empty list is cleared silently.
        ' Example: a loaded record with 2 links and EverChanged True asks first, while the same
        ' record with EverChanged False is replaced at once.
        If Not (objQBRecordItem.GetQBRecordMode() = QBWorkHelper.QBRecordType._Empty_ And lstLinkedFiles.GetNumberofFiles() = 0) And lstLinkedFiles.GetEverChanged() Then
            UpdateGeminiWindow()

            Dim frmCallee As FrmCallee
            Dim strTempMessage As String

            strTempMessage = "Would you like to discard existing linked file(s) in SourceLink?"
            'Show user prompt
            frmCallee = New FrmCallee
            AddOwnedForm(frmCallee)
            frmCallee.TopMost = True
            frmCallee.FormBorderStyle = Windows.Forms.FormBorderStyle.FixedDialog
            frmCallee.StartPosition = FormStartPosition.CenterScreen
            frmCallee.ControlBox = False
            frmCallee.ShowInTaskbar = False
            frmCallee.lblMsg.Text = strTempMessage
            frmCallee.btnYes.Text = "Yes"
            frmCallee.btnNo.Text = "Cancel"

            frmCallee.Activate()
            frmPleaseWait.Visible = False
            ' A No result keeps the current record and links and ends the call. Any other result
            ' goes on to clear them.
            If frmCallee.ShowDialog(Me) = DialogResult.No Then
                UpdateGeminiWindow()
                Exit Sub
            End If
            '---[Pop Answer]---'
        End If
        frmPleaseWait.Visible = False
        frmPleaseWait.Close()

        UpdateBaseLinkedFilesList(New ListOfLinkedItems)
        ' The outgoing record goes onto the back stack and the forward stack is cleared, as for
        ' any new navigation step.
        UpdateBaseQBRecordAndPushTheCurrent(New QBRecordItem())

        UpdateGeminiWindow()

        ' Position and size come from the values ReadFormSizeAndLocInReg loaded, which
        ' CloseFrmMainWindow saves again.
        frmFrmMainWindow.Height = objGeminiConfig.SLMainHeight
        frmFrmMainWindow.Width = objGeminiConfig.SLMainWidth
        frmFrmMainWindow.Top = objGeminiConfig.SLMainTop
        frmFrmMainWindow.Left = objGeminiConfig.SLMainLeft

        ' Turning TopMost on while activating brings the window in front of other applications
        ' even when always-on-top is off. The configured value is applied afterwards. The same
        ' sequence recurs in the other show paths.
        frmFrmMainWindow.TopMost = True
        frmFrmMainWindow.Visible = True
        frmFrmMainWindow.Activate()
        frmFrmMainWindow.TopMost = objGeminiConfig.GetAlwaysTopMost()
        UpdateGeminiWindow()
    End Sub

    ''' <summary>
    ''' Looks a search result's record up again by its ID and type so that the current stored links
    ''' are shown. It loads the record directly when the current list has no unsaved edits, and
    ''' after a discard prompt when it does. If the main window is hidden, the result replaces the
    ''' state and the window is opened.
    ''' </summary>
    Friend Sub ShowGeminiWithNewlySearchedQBRecordAndList(ByVal objOldQBRecordAndList As QBRecordAndItsList)
        '---[Show Pleaes wait: Processing...]---'
        Dim frmPleaseWait As FrmPleaseWait = New FrmPleaseWait
        frmPleaseWait.lbl_Message.Text = "Please wait: Processing..."
        frmPleaseWait.ShowInTaskbar = False
        frmPleaseWait.TopMost = True
        frmPleaseWait.Visible = True
        frmPleaseWait.Activate()
        frmPleaseWait.Update()

        enmGeminiBaseCallMode = GeminiBaseCallMode.ShowLinked
        strTempTxnListID = objOldQBRecordAndList.GetQBRecordItem().GetListTxnID()
        enmTempQBMode = objOldQBRecordAndList.GetQBRecordItem().GetQBRecordMode()
        Dim objQBRecordAndList As QBRecordAndItsList

        ' The search returns a record whose mode can also signal failure
        ' (_InsufficientPermission_, _NotFound_, _UnexpectedError_). CheckErrorCode turns those
        ' modes into a message and False.
        objQBRecordAndList = QBWorkHelper.SearchQBRecordAndItsList(objOldQBRecordAndList.GetQBRecordItem().GetListTxnID(), objOldQBRecordAndList.GetQBRecordItem().GetQBRecordMode())

        If CheckErrorCode(objQBRecordAndList) = False Then
            frmPleaseWait.Visible = False
            frmPleaseWait.Close()
            Exit Sub
        End If

        ' Both steps modify the list inside the search result before it is shown. First, paths
        ' under the turbo folder root are rewritten to the mapped root. Then each link is tagged
        ' with its copy/move destination when per-link selection is configured.
        AdjustTheLinkForTFMapping(objQBRecordAndList)
        AdjustAfterLinkOption(objQBRecordAndList)

        ' With the window already open the user's current work must be respected. When the window
        ' is hidden, the result simply replaces whatever state was left behind.
        If frmFrmMainWindow.Visible = True Then
            UpdateGeminiWindow()
            '---[If the user have their own files]---'
            If lstLinkedFiles.GetEverChanged() = False Then
                '---[If the user doesn't have their own files yet]---'
                UpdateBaseLinkedFilesList(objQBRecordAndList.GetListOfLinkedFiles())
                UpdateBaseQBRecordAndPushTheCurrent(objQBRecordAndList.GetQBRecordItem())
                UpdateGeminiWindow()
            Else
                '---[Show Prompt: Save Changes?]---'
                Dim frmCallee As FrmCallee
                Dim strTempMessage As String

                strTempMessage = "Would you like to discard change(s) in SourceLink?"
                'Show user prompt
                frmCallee = New FrmCallee
                AddOwnedForm(frmCallee)
                frmCallee.TopMost = True
                frmCallee.FormBorderStyle = Windows.Forms.FormBorderStyle.FixedDialog
                frmCallee.StartPosition = FormStartPosition.CenterScreen
                frmCallee.ControlBox = False
                frmCallee.ShowInTaskbar = False
                frmCallee.lblMsg.Text = strTempMessage
                frmCallee.btnYes.Text = "Yes"
                frmCallee.btnNo.Text = "Cancel"

                frmCallee.Activate()
                frmPleaseWait.Visible = False
                '---[Yes: Show Verify Window]---'
                If frmCallee.ShowDialog(Me) = DialogResult.Yes Then
                    'Show the results
                    UpdateBaseLinkedFilesList(objQBRecordAndList.GetListOfLinkedFiles())
                    UpdateBaseQBRecordAndPushTheCurrent(objQBRecordAndList.GetQBRecordItem())
                    UpdateGeminiWindow()
                Else
                    UpdateGeminiWindow()
                End If
            End If
        Else
            '---[If Window is not opened]---'
            UpdateBaseLinkedFilesList(objQBRecordAndList.GetListOfLinkedFiles())
            UpdateBaseQBRecordAndPushTheCurrent(objQBRecordAndList.GetQBRecordItem())
            frmFrmMainWindow.Height = objGeminiConfig.SLMainHeight
            frmFrmMainWindow.Width = objGeminiConfig.SLMainWidth
            frmFrmMainWindow.Top = objGeminiConfig.SLMainTop
            frmFrmMainWindow.Left = objGeminiConfig.SLMainLeft

            frmFrmMainWindow.Visible = True
            frmFrmMainWindow.TopMost = True
            frmFrmMainWindow.Activate()
            frmFrmMainWindow.TopMost = objGeminiConfig.GetAlwaysTopMost()
            UpdateGeminiWindow()
        End If

        frmPleaseWait.Visible = False
        frmPleaseWait.Close()
    End Sub

    ''' <summary>
    ''' Entry for the add/modify prompt. The configuration decides through AllowPrompt whether this
    ''' record type prompts at all. On Yes the record is looked up, adjusted and handed to
    ''' ShowGeminiWithNewQBRecordAndList, which starts an empty add list for it while the window is
    ''' open.
    ''' </summary>
    Friend Sub ShowGeminiWithAddModLinkedPrompt(ByVal strTxnListID As String, ByVal enmQBMode As QBWorkHelper.QBRecordType)
        If QBWorkHelper.AllowPrompt(enmQBMode, objGeminiConfig) = False Then Exit Sub
        enmGeminiBaseCallMode = GeminiBaseCallMode.AddMod
        strTempTxnListID = strTxnListID
        enmTempQBMode = enmQBMode

        Dim frmQuestion As FrmQuestion
        Dim strTempMessage As String

        strTempMessage = "Would you like to add link(s) to this " & enmQBMode.ToString() & "?"
        'Show user prompt
        frmQuestion = New FrmQuestion()
        AddOwnedForm(frmQuestion)
        frmQuestion.TopMost = True
        frmQuestion.FormBorderStyle = Windows.Forms.FormBorderStyle.FixedSingle
        frmQuestion.StartPosition = FormStartPosition.CenterScreen
        frmQuestion.lblMsg.Text = strTempMessage
        frmQuestion.MyToolTip.SetToolTip(frmQuestion.btnYes, "Please review the link(s) before you save in SourceLink.")
        ' Zero delays make the tooltip on Yes appear as soon as the pointer reaches the button, so
        ' the review hint is seen before clicking.
        frmQuestion.MyToolTip.InitialDelay = 0
        frmQuestion.MyToolTip.AutomaticDelay = 0
        frmQuestion.Activate()
        ' Any result other than Yes, including closing the dialog, abandons the prompt without
        ' touching the current state.
        If frmQuestion.ShowDialog(Me) <> DialogResult.Yes Then
            UpdateGeminiWindow()
            Exit Sub
        Else
            '---[Show Pleaes wait: Processing...]---'
            Dim frmPleaseWait As FrmPleaseWait = New FrmPleaseWait
            frmPleaseWait.lbl_Message.Text = "Please wait: Processing..."
            frmPleaseWait.ShowInTaskbar = False
            frmPleaseWait.TopMost = True
            frmPleaseWait.Visible = True
            frmPleaseWait.Activate()
            frmPleaseWait.Update()

            Dim objQBRecordAndList As QBRecordAndItsList
            objQBRecordAndList = QBWorkHelper.SearchQBRecordAndItsList(strTempTxnListID, enmTempQBMode)

            If CheckErrorCode(objQBRecordAndList) = False Then
                frmPleaseWait.Visible = False
                frmPleaseWait.Close()
                Exit Sub
            End If

            AdjustTheLinkForTFMapping(objQBRecordAndList)
            AdjustAfterLinkOption(objQBRecordAndList)

            frmPleaseWait.Visible = False
            frmPleaseWait.Close()

            ShowGeminiWithNewQBRecordAndList(objQBRecordAndList)
            ' The temporary ID and mode are cleared only on this successful path; the early exits
            ' above leave them set to this record.
            strTempTxnListID = ""
            enmTempQBMode = QBWorkHelper.QBRecordType._Empty_
            UpdateGeminiWindow()
        End If
    End Sub

    ''' <summary>
    ''' Decides how a freshly looked-up record enters the window. When the window is open, the
    ''' record's stored links are not loaded and the list starts empty with the record's max link
    ''' number. The exception is when no record was loaded but the user had already gathered links.
    ''' Those links are carried over and marked as changed, so they will be saved onto the new
    ''' record.
    ''' </summary>
    Private Sub ShowGeminiWithNewQBRecordAndList(ByVal objNewQBRecordAndList As QBRecordAndItsList)
        '---[If Window is opened]---'
        If frmFrmMainWindow.Visible = True Then
            '---[If user currently does not have own QB record]---'
            If objQBRecordItem.GetQBRecordMode() = QBWorkHelper.QBRecordType._Empty_ Then
                '---[If user currently does not have own linked file]---'
                If lstLinkedFiles.GetNumberofFiles() = 0 Then
                    Dim objTempList As ListOfLinkedItems
                    objTempList = New ListOfLinkedItems()
                    ' The new list takes the record's max link number instead of the value a fresh
                    ' list starts with.
                    objTempList.SetMaxLinkNumber(objNewQBRecordAndList.GetListOfLinkedFiles().GetMaxLinkNumber())
                    ' EverChanged False means that switching away again will not trigger a discard
                    ' prompt.
                    objTempList.SetEverChanged(False)

                    UpdateBaseLinkedFilesList(objTempList)
                    UpdateBaseQBRecord(objNewQBRecordAndList.GetQBRecordItem())
                    UpdateGeminiWindow()
                Else
                    Dim objTempList As ListOfLinkedItems
                    Dim i As Integer
                    objTempList = New ListOfLinkedItems()

                    ' Only File and Folder items are copied; an item of any other link type is
                    ' dropped from the carried list.
                    For i = 0 To lstLinkedFiles.GetNumberofFiles() - 1
                        If lstLinkedFiles.GetItemType(i) = ListOfLinkedItems.LinkType.File Then
                            objTempList.AddFileLink(lstLinkedFiles.GetFullPath(i))
                        ElseIf lstLinkedFiles.GetItemType(i) = ListOfLinkedItems.LinkType.Folder Then
                            objTempList.AddFolderLink(lstLinkedFiles.GetFullPath(i))
                        End If
                    Next
                    objTempList.SetMaxLinkNumber(objNewQBRecordAndList.GetListOfLinkedFiles().GetMaxLinkNumber())
                    ' Marked as changed so that later prompts treat the carried links as unsaved
                    ' work.
                    objTempList.SetEverChanged(True)

                    UpdateBaseLinkedFilesList(objTempList)
                    ' The record is set without a history push because the outgoing state had no
                    ' record worth remembering.
                    UpdateBaseQBRecord(objNewQBRecordAndList.GetQBRecordItem())
                    UpdateGeminiWindow()
                End If
            Else
                ' A record was already loaded. It is pushed into history, and the window switches
                ' to an empty list for the new record.
                Dim objTempList As ListOfLinkedItems
                objTempList = New ListOfLinkedItems()
                objTempList.SetMaxLinkNumber(objNewQBRecordAndList.GetListOfLinkedFiles().GetMaxLinkNumber())
                objTempList.SetEverChanged(False)

                UpdateBaseLinkedFilesList(objTempList)
                UpdateBaseQBRecordAndPushTheCurrent(objNewQBRecordAndList.GetQBRecordItem())
                UpdateGeminiWindow()
            End If
        Else
            ' Window hidden: the record is shown with its stored links, unlike the open-window
            ' cases above.
            UpdateBaseLinkedFilesList(objNewQBRecordAndList.GetListOfLinkedFiles())
            UpdateBaseQBRecordAndPushTheCurrent(objNewQBRecordAndList.GetQBRecordItem())
            frmFrmMainWindow.UpdateFrmMainWindowDisplay()
            frmFrmMainWindow.Height = objGeminiConfig.SLMainHeight
            frmFrmMainWindow.Width = objGeminiConfig.SLMainWidth
            frmFrmMainWindow.Top = objGeminiConfig.SLMainTop
            frmFrmMainWindow.Left = objGeminiConfig.SLMainLeft
            frmFrmMainWindow.Visible = True
            frmFrmMainWindow.Activate()
        End If
    End Sub

    ''' <summary>
    ''' Main entry for showing the links stored on a record. After the lookup it branches on four
    ''' things: whether the window is open, whether the current list was edited, whether the list
    ''' holds files, and whether a record is loaded. The outcome is direct replacement, a discard
    ''' prompt, or an offer to merge the user's loose links into the looked-up record. Any exception
    ''' is reported, and the wait form is still closed afterwards.
    ''' </summary>
    Friend Sub ShowGeminiWithShowLinkedPrompt(ByVal strTxnListID As String, ByVal enmQBMode As QBWorkHelper.QBRecordType)
        '---[Show Pleaes wait: Processing...]---'
        Dim frmPleaseWait As FrmPleaseWait = New FrmPleaseWait
        frmPleaseWait.lbl_Message.Text = "Please wait: Processing..."
        frmPleaseWait.ShowInTaskbar = False
        frmPleaseWait.TopMost = True
        frmPleaseWait.Visible = True
        frmPleaseWait.Activate()
        frmPleaseWait.Update()

        Try

            enmGeminiBaseCallMode = GeminiBaseCallMode.ShowLinked
            strTempTxnListID = strTxnListID
            enmTempQBMode = enmQBMode

            Dim objQBRecordAndList As QBRecordAndItsList
            objQBRecordAndList = QBWorkHelper.SearchQBRecordAndItsList(strTxnListID, enmQBMode)

            If CheckErrorCode(objQBRecordAndList) = False Then
                frmPleaseWait.Visible = False
                frmPleaseWait.Close()
                Exit Sub
            End If

            AdjustTheLinkForTFMapping(objQBRecordAndList)
            AdjustAfterLinkOption(objQBRecordAndList)

            If frmFrmMainWindow.Visible = True Then
                UpdateGeminiWindow()
                '---[If the user have their own files]---'
                If lstLinkedFiles.GetEverChanged() = False Then
                    '---[If the user hasn't changed yet]---'
                    UpdateBaseLinkedFilesList(objQBRecordAndList.GetListOfLinkedFiles())
                    UpdateBaseQBRecordAndPushTheCurrent(objQBRecordAndList.GetQBRecordItem())
                    UpdateGeminiWindow()
                ElseIf lstLinkedFiles.GetNumberofFiles() = 0 Then
                    '---[If the user is currently working on new QB Record]---'
                    If objQBRecordItem.GetQBRecordMode() = QBWorkHelper.QBRecordType._Empty_ Then
                        UpdateBaseLinkedFilesList(objQBRecordAndList.GetListOfLinkedFiles())
                        UpdateBaseQBRecord(objQBRecordAndList.GetQBRecordItem())
                        UpdateGeminiWindow()

                    Else
                        Dim frmCallee As FrmCallee
                        Dim strTempMessage As String

                        strTempMessage = "Would you like to discard existing linked file(s) in SourceLink?"
                        'Show user prompt
                        frmCallee = New FrmCallee
                        AddOwnedForm(frmCallee)
                        frmCallee.TopMost = True
                        frmCallee.FormBorderStyle = Windows.Forms.FormBorderStyle.FixedDialog
                        frmCallee.StartPosition = FormStartPosition.CenterScreen
                        frmCallee.ControlBox = False
                        frmCallee.ShowInTaskbar = False
                        frmCallee.lblMsg.Text = strTempMessage
                        frmCallee.btnYes.Text = "Yes"
                        frmCallee.btnNo.Text = "Cancel"

                        frmCallee.Activate()
                        frmPleaseWait.Visible = False
                        '---[Yes: Show the linked files]---'
                        If frmCallee.ShowDialog(Me) = DialogResult.Yes Then
                            'Show the results
                            UpdateBaseLinkedFilesList(objQBRecordAndList.GetListOfLinkedFiles())
                            UpdateBaseQBRecordAndPushTheCurrent(objQBRecordAndList.GetQBRecordItem())
                            UpdateGeminiWindow()
                        Else
                            UpdateGeminiWindow()
                        End If
                    End If
                Else
                    ' Edited list with files. With no record loaded those links are loose work, so
                    ' the user is offered to keep them on the looked-up record. With a record
                    ' loaded the edits would be lost, so a discard prompt is shown instead.
                    If objQBRecordItem.GetQBRecordMode() = QBWorkHelper.QBRecordType._Empty_ Then
                        Dim frmCallee As FrmCallee
                        Dim strTempMessage As String

                        ' This prompt keeps the dialog's own button captions, since they are not
                        ' set on this path.
                        strTempMessage = "Would you like to keep existing linked file(s) in SourceLink to " & objQBRecordAndList.GetQBRecordItem().GetQBRecordMode().ToString() & "?"

                        'Show user prompt
                        frmCallee = New FrmCallee
                        AddOwnedForm(frmCallee)
                        frmCallee.TopMost = True
                        frmCallee.FormBorderStyle = Windows.Forms.FormBorderStyle.FixedDialog
                        frmCallee.StartPosition = FormStartPosition.CenterScreen
                        frmCallee.ControlBox = False
                        frmCallee.ShowInTaskbar = False
                        frmCallee.lblMsg.Text = strTempMessage

                        frmCallee.Activate()
                        frmPleaseWait.Visible = False
                        If frmCallee.ShowDialog(Me) = DialogResult.Yes Then
                            ' A merged total above ten goes to a selection dialog that receives
                            ' both lists. Example: 6 stored links plus 5 loose ones is 11, so the
                            ' user chooses; 4 plus 3 is 7, and the lists are merged directly
                            ' below.
                            If objQBRecordAndList.GetListOfLinkedFiles().GetNumberofFiles() + lstLinkedFiles.GetNumberofFiles() > INT_MAX_NUM Then
                                Dim frmListViewSelection As FrmListViewSelection = New FrmListViewSelection()
                                frmListViewSelection.PassTwoLists(objQBRecordAndList.GetListOfLinkedFiles(), objQBRecordAndList.GetQBRecordItem().GetQBRecordMode().ToString(), lstLinkedFiles, "SourceLink")
                                frmListViewSelection.TopMost = True
                                frmListViewSelection.ControlBox = False
                                frmListViewSelection.Activate()
                                ' On Yes only the record is switched and pushed here;
                                ' lstLinkedFiles is not reassigned in this branch.
                                If frmListViewSelection.ShowDialog(Me) = DialogResult.Yes Then
                                    UpdateBaseQBRecordAndPushTheCurrent(objQBRecordAndList.GetQBRecordItem())
                                    UpdateGeminiWindow()
                                Else
                                    UpdateGeminiWindow()
                                End If
                            Else
                                ' The merged list puts the record's stored links first and the
                                ' user's links after them, copying only File and Folder items.
                                ' Example: stored A and B plus loose C gives A, B, C at indexes 0
                                ' to 2.
                                Dim objTempList As ListOfLinkedItems
                                Dim i As Integer
                                objTempList = New ListOfLinkedItems()
                                For i = 0 To objQBRecordAndList.GetListOfLinkedFiles().GetNumberofFiles() - 1
                                    If objQBRecordAndList.GetListOfLinkedFiles().GetItemType(i) = ListOfLinkedItems.LinkType.File Then
                                        objTempList.AddFileLink(objQBRecordAndList.GetListOfLinkedFiles().GetFullPath(i))
                                    ElseIf objQBRecordAndList.GetListOfLinkedFiles().GetItemType(i) = ListOfLinkedItems.LinkType.Folder Then
                                        objTempList.AddFolderLink(objQBRecordAndList.GetListOfLinkedFiles().GetFullPath(i))
                                    End If
                                Next
                                For i = 0 To lstLinkedFiles.GetNumberofFiles() - 1
                                    If lstLinkedFiles.GetItemType(i) = ListOfLinkedItems.LinkType.File Then
                                        objTempList.AddFileLink(lstLinkedFiles.GetFullPath(i))
                                    ElseIf lstLinkedFiles.GetItemType(i) = ListOfLinkedItems.LinkType.Folder Then
                                        objTempList.AddFolderLink(lstLinkedFiles.GetFullPath(i))
                                    End If
                                Next
                                ' The merged list takes the stored record's max link number and is
                                ' marked as changed, so the merge still has to be saved.
                                objTempList.SetMaxLinkNumber(objQBRecordAndList.GetListOfLinkedFiles().GetMaxLinkNumber())
                                objTempList.SetEverChanged(True)
                                ' Stored back into the search result so that the next line reads
                                ' the merged list.
                                objQBRecordAndList.SetListOfLinkedFiles(objTempList)

                                UpdateBaseLinkedFilesList(objQBRecordAndList.GetListOfLinkedFiles())
                                UpdateBaseQBRecordAndPushTheCurrent(objQBRecordAndList.GetQBRecordItem())
                                UpdateGeminiWindow()
                            End If
                        Else
                            ' Declining the merge drops the loose links and shows only the
                            ' record's stored ones.
                            UpdateBaseLinkedFilesList(objQBRecordAndList.GetListOfLinkedFiles())
                            UpdateBaseQBRecordAndPushTheCurrent(objQBRecordAndList.GetQBRecordItem())
                            UpdateGeminiWindow()
                        End If
                    Else
                        Dim frmCallee As FrmCallee
                        Dim strTempMessage As String

                        strTempMessage = "Would you like to discard existing linked file(s) in SourceLink?"
                        'Show user prompt
                        frmCallee = New FrmCallee
                        AddOwnedForm(frmCallee)
                        frmCallee.TopMost = True
                        frmCallee.FormBorderStyle = Windows.Forms.FormBorderStyle.FixedDialog
                        frmCallee.StartPosition = FormStartPosition.CenterScreen
                        frmCallee.ControlBox = False
                        frmCallee.ShowInTaskbar = False
                        frmCallee.lblMsg.Text = strTempMessage
                        frmCallee.btnYes.Text = "Yes"
                        frmCallee.btnNo.Text = "Cancel"

                        frmCallee.Activate()
                        frmPleaseWait.Visible = False
                        If frmCallee.ShowDialog(Me) = DialogResult.Yes Then
                            'Show the results
                            UpdateBaseLinkedFilesList(objQBRecordAndList.GetListOfLinkedFiles())
                            UpdateBaseQBRecordAndPushTheCurrent(objQBRecordAndList.GetQBRecordItem())
                            UpdateGeminiWindow()
                        Else
                            UpdateGeminiWindow()
                        End If
                    End If
                End If
            Else
                '---[If Window is not opened]---'
                UpdateBaseLinkedFilesList(objQBRecordAndList.GetListOfLinkedFiles())
                UpdateBaseQBRecordAndPushTheCurrent(objQBRecordAndList.GetQBRecordItem())
                frmFrmMainWindow.UpdateFrmMainWindowDisplay()
                frmFrmMainWindow.Height = objGeminiConfig.SLMainHeight
                frmFrmMainWindow.Width = objGeminiConfig.SLMainWidth
                frmFrmMainWindow.Top = objGeminiConfig.SLMainTop
                frmFrmMainWindow.Left = objGeminiConfig.SLMainLeft
                frmFrmMainWindow.Visible = True
                frmFrmMainWindow.TopMost = True
                frmFrmMainWindow.Activate()
                frmFrmMainWindow.TopMost = objGeminiConfig.GetAlwaysTopMost()
                UpdateGeminiWindow()
            End If

            'Finished
        Catch ex As Exception
            ' The statements after the handler close the wait form on both the normal and the
            ' error path.
            ShowNoticeWindow("Unexpected error has occurred:" & vbCrLf & ex.Message, "Warning [FSLB-321]")
        End Try

        frmPleaseWait.Visible = False
        frmPleaseWait.Close()

    End Sub

    ''' <summary>
    ''' Makes sure the main window is visible at its saved geometry, then opens the quick-search
    ''' dialog modally on top of it.
    ''' </summary>
    Friend Sub ShowGeminiWindowWithQuickSearch()
        If frmFrmMainWindow.Visible = False Then
            frmFrmMainWindow.Height = objGeminiConfig.SLMainHeight
            frmFrmMainWindow.Width = objGeminiConfig.SLMainWidth
            frmFrmMainWindow.Top = objGeminiConfig.SLMainTop
            frmFrmMainWindow.Left = objGeminiConfig.SLMainLeft

            frmFrmMainWindow.Visible = True
            frmFrmMainWindow.Activate()
            frmFrmMainWindow.UpdateFrmMainWindowDisplay()
        End If

        '---[Show Quick Search]---'
        Dim frmQuickSearch As New FrmQuickSearch
        AddOwnedForm(frmQuickSearch)
        frmQuickSearch.TopMost = objGeminiConfig.GetAlwaysTopMost()
        frmQuickSearch.StartPosition = FormStartPosition.CenterScreen
        ' ShowDialog is called without an owner argument; the ownership set by AddOwnedForm above
        ' still applies.
        frmQuickSearch.ShowDialog()
    End Sub

    ''' <summary>
    ''' Reloads the current record from the company file, discarding local edits after confirmation,
    ''' so the window matches what is stored. The record is set without a history push because it is
    ''' the same record.
    ''' </summary>
    Friend Sub ShowGeminiWithRevert()
        ' These locals share their names with the fields and capture the current record before it
        ' is replaced. The Me. qualifier below is what reaches the fields.
        Dim strTempTxnListID As String = objQBRecordItem.GetListTxnID()
        Dim enmTempQBMode As QBWorkHelper.QBRecordType = objQBRecordItem.GetQBRecordMode()

        '---[Show Pleaes wait: Processing...]---'
        Dim frmPleaseWait As FrmPleaseWait = New FrmPleaseWait
        frmPleaseWait.lbl_Message.Text = "Please wait: Processing..."
        frmPleaseWait.ShowInTaskbar = False
        frmPleaseWait.TopMost = True
        frmPleaseWait.Visible = True
        frmPleaseWait.Activate()
        frmPleaseWait.Update()

        enmGeminiBaseCallMode = GeminiBaseCallMode.ShowLinked
        Me.strTempTxnListID = strTempTxnListID
        Me.enmTempQBMode = enmTempQBMode

        Dim objQBRecordAndList As QBRecordAndItsList
        objQBRecordAndList = QBWorkHelper.SearchQBRecordAndItsList(strTempTxnListID, enmTempQBMode)

        If CheckErrorCode(objQBRecordAndList) = False Then
            frmPleaseWait.Visible = False
            frmPleaseWait.Close()
            Exit Sub
        End If

        AdjustTheLinkForTFMapping(objQBRecordAndList)
        AdjustAfterLinkOption(objQBRecordAndList)

        '---[This qb record is not found when posting the list]---'
        If objQBRecordAndList.GetQBRecordItem().GetQBRecordMode() = QBWorkHelper.QBRecordType._NotFound_ Then
            frmPleaseWait.Visible = False
            frmPleaseWait.Close()
            ShowNoticeWindow("This record is not found in QuickBooks." & vbCrLf & _
                              "Please check if this record has been deleted in QuickBooks.")
            UpdateBaseLinkedFilesList(New ListOfLinkedItems())
            UpdateBaseQBRecord(New QBRecordItem())
            UpdateGeminiWindow()
        Else
            If frmFrmMainWindow.Visible = True Then
                UpdateGeminiWindow()
                '---[If the user have their own files]---'
                If lstLinkedFiles.GetEverChanged() = False Then
                    UpdateBaseLinkedFilesList(objQBRecordAndList.GetListOfLinkedFiles())
                    UpdateBaseQBRecord(objQBRecordAndList.GetQBRecordItem())
                    UpdateGeminiWindow()
                Else
                    '---[Show Prompt: Save Changes?]---'
                    Dim frmCallee As FrmCallee
                    Dim strTempMessage As String

                    strTempMessage = "Would you like to revert linked file(s) in SourceLink?"
                    'Show user prompt
                    frmCallee = New FrmCallee
                    AddOwnedForm(frmCallee)
                    frmCallee.TopMost = True
                    frmCallee.FormBorderStyle = Windows.Forms.FormBorderStyle.FixedDialog
                    frmCallee.StartPosition = FormStartPosition.CenterScreen
                    frmCallee.ControlBox = False
                    frmCallee.ShowInTaskbar = False
                    frmCallee.lblMsg.Text = strTempMessage
                    frmCallee.btnYes.Text = "Yes"
                    frmCallee.btnNo.Text = "Cancel"

                    frmCallee.Activate()
                    frmPleaseWait.Visible = False
                    '---[Yes: Show Verify Window]---'
                    If frmCallee.ShowDialog(Me) = DialogResult.Yes Then
                        'Show the results
                        UpdateBaseLinkedFilesList(objQBRecordAndList.GetListOfLinkedFiles())
                        UpdateBaseQBRecord(objQBRecordAndList.GetQBRecordItem())
                        UpdateGeminiWindow()
                    Else
                        UpdateGeminiWindow()
                    End If
                End If
            Else
                '---[If Window is not opened]---'
                UpdateBaseLinkedFilesList(objQBRecordAndList.GetListOfLinkedFiles())
                UpdateBaseQBRecord(objQBRecordAndList.GetQBRecordItem())
                frmFrmMainWindow.UpdateFrmMainWindowDisplay()
                frmFrmMainWindow.Height = objGeminiConfig.SLMainHeight
                frmFrmMainWindow.Width = objGeminiConfig.SLMainWidth
                frmFrmMainWindow.Top = objGeminiConfig.SLMainTop
                frmFrmMainWindow.Left = objGeminiConfig.SLMainLeft
                frmFrmMainWindow.Visible = True
                frmFrmMainWindow.TopMost = True
                frmFrmMainWindow.Activate()
                frmFrmMainWindow.TopMost = objGeminiConfig.GetAlwaysTopMost()
            End If

            frmPleaseWait.Visible = False
            frmPleaseWait.Close()
        End If
    End Sub

    ''' <summary>
    ''' Loads a record for back/forward navigation and reports whether the caller may move the
    ''' history stacks. It returns True when the record was loaded into the open window, with or
    ''' without a discard prompt, or when a not-found record cleared the window. It returns False
    ''' when the lookup fails, the user cancels, or the window was hidden.
    ''' </summary>
    Friend Function ShowGeminiWithPrevNext(ByVal strTxnListID As String, ByVal enmQBMode As QBWorkHelper.QBRecordType) As Boolean
        Dim bolIsConfirmed As Boolean = False
        '---[Show Pleaes wait: Processing...]---'
        Dim frmPleaseWait As FrmPleaseWait = New FrmPleaseWait
        frmPleaseWait.lbl_Message.Text = "Please wait: Processing..."
        frmPleaseWait.ShowInTaskbar = False
        frmPleaseWait.TopMost = True
        frmPleaseWait.Visible = True
        frmPleaseWait.Activate()
        frmPleaseWait.Update()

        enmGeminiBaseCallMode = GeminiBaseCallMode.ShowLinked
        strTempTxnListID = strTxnListID
        enmTempQBMode = enmQBMode

        Dim objQBRecordAndList As QBRecordAndItsList
        objQBRecordAndList = QBWorkHelper.SearchQBRecordAndItsList(strTxnListID, enmQBMode)

        If CheckErrorCode(objQBRecordAndList) = False Then
            frmPleaseWait.Visible = False
            frmPleaseWait.Close()
            Exit Function
        End If

        AdjustTheLinkForTFMapping(objQBRecordAndList)
        AdjustAfterLinkOption(objQBRecordAndList)

        '---[This qb record is not found when posting the list]---'
        If objQBRecordAndList.GetQBRecordItem().GetQBRecordMode() = QBWorkHelper.QBRecordType._NotFound_ Then
            frmPleaseWait.Visible = False
            frmPleaseWait.Close()
            ShowNoticeWindow("This record is not found in QuickBooks." & vbCrLf & _
                                "Please check if this record has been deleted in QuickBooks.")
            UpdateBaseLinkedFilesList(New ListOfLinkedItems())
            UpdateBaseQBRecord(New QBRecordItem())
            UpdateGeminiWindow()
            bolIsConfirmed = True
            Return bolIsConfirmed
        End If

        If frmFrmMainWindow.Visible = True Then
            UpdateGeminiWindow()
            '---[If the user have their own files]---'
            If lstLinkedFiles.GetEverChanged() = False Then
                ' No history push here; the navigating caller moves the stacks itself once it sees
                ' True.
                UpdateBaseLinkedFilesList(objQBRecordAndList.GetListOfLinkedFiles())
                UpdateBaseQBRecord(objQBRecordAndList.GetQBRecordItem())
                bolIsConfirmed = True
            Else
                '---[Show Prompt: Save Changes?]---'
                Dim frmCallee As FrmCallee
                Dim strTempMessage As String

                strTempMessage = "Would you like to discard change(s) in SourceLink?"
                'Show user prompt
                frmCallee = New FrmCallee
                AddOwnedForm(frmCallee)
                frmCallee.TopMost = True
                frmCallee.FormBorderStyle = Windows.Forms.FormBorderStyle.FixedDialog
                frmCallee.StartPosition = FormStartPosition.CenterScreen
                frmCallee.ControlBox = False
                frmCallee.ShowInTaskbar = False
                frmCallee.lblMsg.Text = strTempMessage
                frmCallee.btnYes.Text = "Yes"
                frmCallee.btnNo.Text = "Cancel"

                frmCallee.Activate()
                frmPleaseWait.Visible = False
                '---[Yes: Show Verify Window]---'
                If frmCallee.ShowDialog(Me) = DialogResult.Yes Then
                    'Show the results
                    UpdateBaseLinkedFilesList(objQBRecordAndList.GetListOfLinkedFiles())
                    UpdateBaseQBRecord(objQBRecordAndList.GetQBRecordItem())
                    bolIsConfirmed = True
                Else
                    UpdateGeminiWindow()
                    bolIsConfirmed = False
                End If
            End If
        Else
            '---[If Window is not opened]---'
            UpdateBaseLinkedFilesList(objQBRecordAndList.GetListOfLinkedFiles())
            UpdateBaseQBRecord(objQBRecordAndList.GetQBRecordItem())
            frmFrmMainWindow.UpdateFrmMainWindowDisplay()
            frmFrmMainWindow.Height = objGeminiConfig.SLMainHeight
            frmFrmMainWindow.Width = objGeminiConfig.SLMainWidth
            frmFrmMainWindow.Top = objGeminiConfig.SLMainTop
            frmFrmMainWindow.Left = objGeminiConfig.SLMainLeft
            frmFrmMainWindow.Visible = True
            frmFrmMainWindow.TopMost = True
            frmFrmMainWindow.Activate()
            frmFrmMainWindow.TopMost = objGeminiConfig.GetAlwaysTopMost()
            ' The record is loaded and shown on this path, yet False is returned, so the caller
            ' leaves both stacks unchanged.
            bolIsConfirmed = False
        End If
        frmPleaseWait.Visible = False
        frmPleaseWait.Close()

        Return bolIsConfirmed
    End Function

    ''' <summary>
    ''' Clears the window to no record after confirmation; when the window is hidden it does
    ''' nothing. On Yes the outgoing record is pushed into history.
    ''' </summary>
    Friend Sub ShowGeminiWithEmptyQBRecord()
        If frmFrmMainWindow.Visible = True Then
            '---[Show the Q prompt]---'
            Dim frmCallee As FrmCallee = New FrmCallee
            AddOwnedForm(frmCallee)
            frmCallee.TopMost = True
            frmCallee.FormBorderStyle = Windows.Forms.FormBorderStyle.FixedDialog
            frmCallee.StartPosition = FormStartPosition.CenterScreen
            frmCallee.ControlBox = False
            frmCallee.ShowInTaskbar = False
            frmCallee.lblMsg.Text = "Would you like to clear SourceLink?"
            '---[Yes: To clear all]---'
            If frmCallee.ShowDialog(Me) = DialogResult.Yes Then
                UpdateBaseLinkedFilesList(New ListOfLinkedItems)
                UpdateBaseQBRecordAndPushTheCurrent(New QBRecordItem)
                frmFrmMainWindow.UpdateFrmMainWindowDisplay()
            Else
                ' On cancel the configured always-on-top value is re-applied to the main window.
                frmFrmMainWindow.TopMost = objGeminiConfig.GetAlwaysTopMost()
                Exit Sub
            End If
        End If

    End Sub

    ''' <summary>
    ''' Resets the record, the list and the temporary mode without touching the history stacks or
    ''' any window.
    ''' </summary>
    Friend Sub CloseSimpleWindow()
        lstLinkedFiles = New ListOfLinkedItems()
        objQBRecordItem = New QBRecordItem()
        enmTempQBMode = QBWorkHelper.QBRecordType._Empty_
    End Sub

    Private Sub CloseConfigWindow()
        If frmConfigWindow.Visible Then
            frmConfigWindow.Close()
        End If
    End Sub

    ''' <summary>
    ''' Hides both windows first so nothing stays on screen while they are closed or recreated. The
    ''' record and list are then reset by both CloseFrmMainWindow and CloseSimpleWindow.
    ''' </summary>
    Friend Sub DoHideAllWindow()
        If frmConfigWindow.Visible = True Then
            frmConfigWindow.Visible = False
        End If

        If frmFrmMainWindow.Visible = True Then
            frmFrmMainWindow.Visible = False
        End If
        CloseConfigWindow()
        CloseFrmMainWindow()
        CloseSimpleWindow()
    End Sub

    ''' <summary>
    ''' Saves every stored window geometry and pushes the current record onto the back stack; the
    ''' False argument keeps the forward stack. It then resets the record and list and swaps in a
    ''' new hidden main form owned by this one, so later Show* calls work on a fresh instance.
    ''' </summary>
    Friend Sub CloseFrmMainWindow()
        WriteFormSizeAndLocInReg()

        PushCurrentQBRecordIntoTheStack(False)
        lstLinkedFiles = New ListOfLinkedItems()
        objQBRecordItem = New QBRecordItem()
        enmTempQBMode = QBWorkHelper.QBRecordType._Empty_
        frmFrmMainWindow = New FrmMainWindow()
        frmFrmMainWindow.Visible = False
        AddOwnedForm(frmFrmMainWindow)
    End Sub

    ''' <summary>
    ''' Saves all twelve geometry values, including the hot-note list values currently held in
    ''' objGeminiConfig.
    ''' </summary>
    Friend Sub CloseHotNoteList()
        WriteFormSizeAndLocInReg()
    End Sub

    ''' <summary>
    ''' Both buttons hide this form; Yes also drops its always-on-top state.
    ''' </summary>
    Private Sub btn_Yes_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_Yes.Click
        Me.Visible = False
        Me.TopMost = False
    End Sub

    Private Sub btn_Close_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_No.Click
        Me.Visible = False
    End Sub

#End Region

#Region "Other Windows"

    ''' <summary>
    ''' Reuses the search window while it is visible, restoring it if minimised, and otherwise
    ''' builds a new one, because a closed modeless form cannot be shown again. It is shown
    ''' modeless.
    ''' </summary>
    Friend Sub ShowTxnListSeach()
        If frmTxnListSearchWindow Is Nothing Then
            frmTxnListSearchWindow = New FrmTxnListSearch()
            AddOwnedForm(frmTxnListSearchWindow)
        ElseIf Not frmTxnListSearchWindow.Visible Then
            frmTxnListSearchWindow = New FrmTxnListSearch()
            AddOwnedForm(frmTxnListSearchWindow)
        Else
            If frmTxnListSearchWindow.WindowState = FormWindowState.Minimized Then frmTxnListSearchWindow.WindowState = FormWindowState.Normal
        End If
        frmTxnListSearchWindow.TopMost = True
        frmTxnListSearchWindow.TopMost = objGeminiConfig.GetAlwaysTopMost()
        frmTxnListSearchWindow.Visible = True
        frmTxnListSearchWindow.Activate()
    End Sub

    ''' <summary>
    ''' Runs the save-or-discard prompt first, which leaves the window with no record and an empty
    ''' list unless a save fails. It then opens configuration modally. If the config window is
    ''' already visible, it returns after that prompt without opening a second one.
    ''' </summary>
    Friend Sub ShowConfigWindow()
        DoAskSaveOrNot(True)

        If frmConfigWindow Is Nothing Then
            frmConfigWindow = New FrmConfiguration()
            AddOwnedForm(frmConfigWindow)
        ElseIf Not frmConfigWindow.Visible Then
            frmConfigWindow = New FrmConfiguration()
            AddOwnedForm(frmConfigWindow)
        ElseIf frmConfigWindow.Visible Then
            Exit Sub
        End If

        '---[updating the Turbo Folder]---'
        If GetGeminiConfig().EnableTurboFolder Then
            If GetGeminiConfig().EnableTurboFolderMapping Then
                GetGeminiConfig().ShowTurboFolderMapping = True
            Else
                Dim objTurboFolderHelper As TurboFolderHelper = New TurboFolderHelper
                objTurboFolderHelper.CompanyFileName = Callback.strCompanyFileName
                objTurboFolderHelper.RootOfTurboFolder = GetGeminiConfig().RootOfTurboFolder

                If objTurboFolderHelper.CheckTurboFolderStr() = TurboFolderHelper.enmTFStructureResult.Normal Then
                    GetGeminiConfig().ShowTurboFolderMapping = False
                Else
                    GetGeminiConfig().ShowTurboFolderMapping = True
                End If
            End If
        End If
        '---[updating the Turbo Folder]---'

        frmConfigWindow.SetGeminiConfig(objGeminiConfig)
        frmConfigWindow.TopMost = True
        frmConfigWindow.TopMost = objGeminiConfig.GetAlwaysTopMost()
        frmConfigWindow.ShowDialog(Me)
    End Sub

    Friend Function GetGeminiConfig() As GeminiConfig
        Return objGeminiConfig
    End Function

#End Region

#Region "Configuration"

    ''' <summary>
    ''' Persists settings to the registry and then to the config file; failure of either returns
    ''' False. Afterwards it writes the company-level turbo-folder data extensions when needed,
    ''' rewrites the licence user list and resets the main window's add dialog. The data extensions
    ''' are written when turbo folder is enabled for the first time (history flag still False) or
    ''' when a new turbo folder was created.
    ''' </summary>
    Friend Function SaveUpdatedConfig() As Boolean
        '---[Try to save the config to reg at first]---'
        If WriteConfigInReg() = False Then
            Return False
        End If

        ' On a file write failure the config window receives the config object again and False is
        ' returned. The registry values already written stay written.
        If WriteConfigInFile() = False Then
            ShowNoticeWindow("The configuration is reverted to the previsously saved setting.")
            frmConfigWindow.SetGeminiConfig(GetGeminiConfig())
            Return False
        End If

        '---[Update the CompanyDataExt in QuickBooks if Turbo Folder is enabled]---'
        If objGeminiConfig.EnableTurboFolder And objGeminiConfig.TurboFolderHistory = False Then
            ' The flag is set before the update runs, so in this session a failed update is not
            ' retried by the next save unless a new turbo folder is created.
            objGeminiConfig.TurboFolderHistory = True
            'Save User List set
            UpdateCompanyDataExtForTurboFolder()

        ElseIf objGeminiConfig.HasNewTurboFolderCreated Then
            objGeminiConfig.HasNewTurboFolderCreated = False
            'Save User List set
            UpdateCompanyDataExtForTurboFolder()

        End If
        '---[Update the serverusers]---'
        UpdateValidServerUserList()
        'Reset the lastchecked folder for Add/Modify prompt'
        frmFrmMainWindow.OpenFileDialog_Add.Reset()
        Return True
    End Function

    ''' <summary>
    ''' Reads machine-wide settings from LocalMachine, read-only. Server editions read the
    ''' installation path and scanner choice. The desktop single-user edition also sets the default
    ''' link path to the installation path. Other editions read nothing. The Callback paths are
    ''' derived afterwards even if reading failed.
    ''' </summary>
    Private Sub ReadConfigInReg()
        'Define Registry Key
        Dim Reg_Key As RegistryKey
        Try
            '---[Read the Installation Path from the Registry]---'
            If Callback.enmSourceLinkVersion = Callback.SourceLinkVersion.Server_Personable Or Callback.enmSourceLinkVersion = Callback.SourceLinkVersion.Server_MultiUser Then
                Reg_Key = Registry.LocalMachine.OpenSubKey(strRegLocation, False)
                If Reg_Key Is Nothing = False Then
                    objGeminiConfig.SetInstallationPath(CStr(Reg_Key.GetValue("Installation Path", "")))
                    ' A missing scanner index defaults to -1. A stored value that is not an
                    ' integer throws and lands in the handler, leaving the scanner name unread.
                    objGeminiConfig.SetSelectedScannerIndex(Int32.Parse(CStr(Reg_Key.GetValue("Scanner Index", "-1"))))
                    objGeminiConfig.SetSelectedScannerName(CStr(Reg_Key.GetValue("Scanner Name", "")))

                    Reg_Key.Close()
                End If
            ElseIf Callback.enmSourceLinkVersion = Callback.SourceLinkVersion.Desktop_SingleUser Then
                Reg_Key = Registry.LocalMachine.OpenSubKey(strRegLocation, False)
                If Reg_Key Is Nothing = False Then
                    objGeminiConfig.SetDefaultPath(CStr(Reg_Key.GetValue("Installation Path", "")))
                    objGeminiConfig.SetInstallationPath(CStr(Reg_Key.GetValue("Installation Path", "")))
                    objGeminiConfig.SetSelectedScannerIndex(Int32.Parse(CStr(Reg_Key.GetValue("Scanner Index", "-1"))))
                    objGeminiConfig.SetSelectedScannerName(CStr(Reg_Key.GetValue("Scanner Name", "")))

                    Reg_Key.Close()
                End If
            End If

        Catch ex As Exception
            ShowSmallNoticeWindow("Unexpected error has occurred. [FSLB-261]")
            If Reg_Key Is Nothing = False Then
                Reg_Key.Close()
            End If
        End Try
        ' The install path is concatenated directly, so it must end with a separator: 'C:\App\'
        ' yields 'C:\App\print.tmp'.
        Callback.strPrintFilePath = Me.objGeminiConfig.GetInstalltionPath() & "print.tmp"
        Callback.strInstallPath = Me.objGeminiConfig.GetInstalltionPath()
    End Sub

    ''' <summary>
    ''' Loads window positions and sizes from CurrentUser. Each missing value falls back to a
    ''' default size centred on the primary screen. If the key is absent nothing is set, and
    ''' objGeminiConfig keeps its current values.
    ''' </summary>
    Private Sub ReadFormSizeAndLocInReg()
        Dim Reg_Key As RegistryKey

        Try
            Reg_Key = Registry.CurrentUser.OpenSubKey(strRegLocation, False)

            If Reg_Key Is Nothing = False Then
                ' Centring example for a 1920 by 1080 screen: left = (1920 - 200) / 2 = 860 and
                ' top = (1080 - 384) / 2 = 348 for the 200 by 384 main window.
                objGeminiConfig.SLMainLeft = Int32.Parse(CStr(Reg_Key.GetValue("SLMainLeft", CStr((System.Windows.Forms.Screen.PrimaryScreen.Bounds.Width - 200) / 2).ToString)))
                objGeminiConfig.SLMainTop = Int32.Parse(CStr(Reg_Key.GetValue("SLMainTop", CStr((System.Windows.Forms.Screen.PrimaryScreen.Bounds.Height - 384) / 2).ToString)))
                objGeminiConfig.SLMainWidth = Int32.Parse(CStr(Reg_Key.GetValue("SLMainWidth", "200")))
                objGeminiConfig.SLMainHeight = Int32.Parse(CStr(Reg_Key.GetValue("SLMainHeight", "384")))

                ' The verify window defaults to 500 by 256, centred the same way.
                objGeminiConfig.VerifyLeft = Int32.Parse(CStr(Reg_Key.GetValue("VerifyLeft", CStr((System.Windows.Forms.Screen.PrimaryScreen.Bounds.Width - 500) / 2).ToString)))
                objGeminiConfig.VerifyTop = Int32.Parse(CStr(Reg_Key.GetValue("VerifyTop", CStr((System.Windows.Forms.Screen.PrimaryScreen.Bounds.Height - 256) / 2).ToString)))
                objGeminiConfig.VerifyWidth = Int32.Parse(CStr(Reg_Key.GetValue("VerifyWidth", "500")))
                objGeminiConfig.VerifyHeight = Int32.Parse(CStr(Reg_Key.GetValue("VerifyHeight", "256")))

                ' The hot-note list defaults to 360 by 400, centred the same way.
                objGeminiConfig.HotNoteListLeft = Int32.Parse(CStr(Reg_Key.GetValue("HotNoteListLeft", CStr((System.Windows.Forms.Screen.PrimaryScreen.Bounds.Width - 360) / 2).ToString)))
                objGeminiConfig.HotNoteListTop = Int32.Parse(CStr(Reg_Key.GetValue("HotNoteListTop", CStr((System.Windows.Forms.Screen.PrimaryScreen.Bounds.Height - 400) / 2).ToString)))
                objGeminiConfig.HotNoteListWidth = Int32.Parse(CStr(Reg_Key.GetValue("HotNoteListWidth", "360")))
                objGeminiConfig.HotNoteListHeight = Int32.Parse(CStr(Reg_Key.GetValue("HotNoteListHeight", "400")))

                Reg_Key.Close()
            End If

        Catch ex As Exception
            ShowSmallNoticeWindow("Unexpected error has occurred. [FSLB-266]")
            If Reg_Key Is Nothing = False Then
                Reg_Key.Close()
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Writes only the scanner index and name to LocalMachine, and only for the desktop single-user
    ''' and server multi-user editions; any other edition returns True without writing. CreateSubKey
    ''' under LocalMachine needs write access there, and a failure shows a notice and returns False.
    ''' </summary>
    Private Function WriteConfigInReg() As Boolean
        Dim Reg_Key As RegistryKey

        If Callback.enmSourceLinkVersion = Callback.SourceLinkVersion.Desktop_SingleUser Or Callback.enmSourceLinkVersion = Callback.SourceLinkVersion.Server_MultiUser Then
            Try
                Reg_Key = Registry.LocalMachine.CreateSubKey(strRegLocation)
                If Reg_Key Is Nothing = False Then
                    Reg_Key.SetValue("Scanner Index", objGeminiConfig.GetSelectedScannerIndex().ToString())
                    Reg_Key.SetValue("Scanner Name", objGeminiConfig.GetSelectedScannerName().ToString())
                    Reg_Key.Close()
                End If
            Catch ex As Exception
                ShowSmallNoticeWindow("Unexpected error has occurred. [FSLB-271]")
                If Reg_Key Is Nothing = False Then
                    Reg_Key.Close()
                End If
                Return False
            End Try
        End If
        Return True
    End Function

    ''' <summary>
    ''' Saves the twelve geometry values under CurrentUser as strings, the form
    ''' ReadFormSizeAndLocInReg parses back with Int32.Parse.
    ''' </summary>
    Private Sub WriteFormSizeAndLocInReg()
        Dim Reg_Key As RegistryKey
        Try
            Reg_Key = Registry.CurrentUser.CreateSubKey(strRegLocation)
            If Reg_Key Is Nothing = False Then
                Reg_Key.SetValue("SLMainLeft", objGeminiConfig.SLMainLeft.ToString)
                Reg_Key.SetValue("SLMainTop", objGeminiConfig.SLMainTop.ToString)
                Reg_Key.SetValue("SLMainWidth", objGeminiConfig.SLMainWidth.ToString)
                Reg_Key.SetValue("SLMainHeight", objGeminiConfig.SLMainHeight.ToString)

                Reg_Key.SetValue("VerifyLeft", objGeminiConfig.VerifyLeft.ToString)
                Reg_Key.SetValue("VerifyTop", objGeminiConfig.VerifyTop.ToString)
                Reg_Key.SetValue("VerifyWidth", objGeminiConfig.VerifyWidth.ToString)
                Reg_Key.SetValue("VerifyHeight", objGeminiConfig.VerifyHeight.ToString)

                Reg_Key.SetValue("HotNoteListLeft", objGeminiConfig.HotNoteListLeft.ToString)
                Reg_Key.SetValue("HotNoteListTop", objGeminiConfig.HotNoteListTop.ToString)
                Reg_Key.SetValue("HotNoteListWidth", objGeminiConfig.HotNoteListWidth.ToString)
                Reg_Key.SetValue("HotNoteListHeight", objGeminiConfig.HotNoteListHeight.ToString)

                Reg_Key.Close()
            End If
        Catch ex As Exception
            ShowSmallNoticeWindow("Unexpected error has occurred. [FSLB-271]")
            If Reg_Key Is Nothing = False Then
                Reg_Key.Close()
            End If
        End Try
    End Sub

    Friend Function GetDefaultPath() As String
        Return objGeminiConfig.GetDefaultPath()
    End Function

    ''' <summary>
    ''' Loads the per-company, per-user config file, decrypts it and splits it on '|'. The field
    ''' count decides how much is read: more than 10 fields is the full format, with further blocks
    ''' above 32 and 33 fields. Shorter files are read as one to three path fields. Without a file,
    ''' edition defaults apply. A parse error shows a notice and applies path defaults, keeping any
    ''' fields already read.
    ''' </summary>
    Friend Sub ReadConfigFromFile()
        Try
            Dim strConfigFilePath As String
            ' The file name comes from GetConfigFileName, built from the company file name and the
            ' Windows user, so each pairing has its own settings file.
            strConfigFilePath = Callback.strNewMyNotePath & GetConfigFileName()

            Dim strConfigContent() As String
            If FileManager.FileExist(strConfigFilePath) Then
                Dim strTemp As String = ""
                Encryption.DecryptFile(strConfigFilePath, strTemp, Callback.STR_SKEY)
                strConfigContent = strTemp.Split("|")

                ' More than ten fields are required because index 10 is read in this block.
                If strConfigContent.Length > INT_MAX_NUM Then
                    objGeminiConfig.SetDefaultPath(strConfigContent(0))
                    objGeminiConfig.SetCopyMoveToPath(strConfigContent(1))
                    objGeminiConfig.SetEnableCopyMoveToPath(Boolean.Parse(strConfigContent(2)))

                    ' Enum fields are compared with the enum's ToString text, the form
                    ' WriteConfigInFile stores. Text matching none of the three list prompt modes
                    ' becomes DoNotPrompt.
                    If strConfigContent(3) = GeminiConfig.PromptMode.AlwaysPrompt.ToString Then
                        objGeminiConfig.SetListPromptMode(GeminiConfig.PromptMode.AlwaysPrompt)
                    ElseIf strConfigContent(3) = GeminiConfig.PromptMode.DoNotPrompt.ToString Then
                        objGeminiConfig.SetListPromptMode(GeminiConfig.PromptMode.DoNotPrompt)
                    ElseIf strConfigContent(3) = GeminiConfig.PromptMode.DetailSetting.ToString Then
                        objGeminiConfig.SetListPromptMode(GeminiConfig.PromptMode.DetailSetting)
                    Else
                        objGeminiConfig.SetListPromptMode(GeminiConfig.PromptMode.DoNotPrompt)
                    End If

                    ' Boolean.Parse accepts 'True' or 'False' in any letter case and throws on
                    ' anything else, which ends parsing in the handler.
                    objGeminiConfig.SetAllowPromptAccount(Boolean.Parse(strConfigContent(4)))
                    objGeminiConfig.SetAllowPromptCustomer(Boolean.Parse(strConfigContent(5)))
                    objGeminiConfig.SetAllowPromptEmployee(Boolean.Parse(strConfigContent(6)))
                    objGeminiConfig.SetAllowPromptItem(Boolean.Parse(strConfigContent(7)))
                    objGeminiConfig.SetAllowPromptOtherNames(Boolean.Parse(strConfigContent(8)))
                    objGeminiConfig.SetAllowPromptVendor(Boolean.Parse(strConfigContent(9)))

                    ' The transaction prompt mode accepts only AlwaysPrompt or DoNotPrompt;
                    ' DetailSetting and any other text become DoNotPrompt.
                    If strConfigContent(10) = GeminiConfig.PromptMode.AlwaysPrompt.ToString Then
                        objGeminiConfig.SetTxnPromptMode(GeminiConfig.PromptMode.AlwaysPrompt)
                    ElseIf strConfigContent(10) = GeminiConfig.PromptMode.DoNotPrompt.ToString Then
                        objGeminiConfig.SetTxnPromptMode(GeminiConfig.PromptMode.DoNotPrompt)
                    Else
                        objGeminiConfig.SetTxnPromptMode(GeminiConfig.PromptMode.DoNotPrompt)
                    End If

                    ' Indexes 11 and 12 are not read here. This block reads indexes 13 to 32, so
                    ' it needs at least 33 fields.
                    If strConfigContent.Length > 32 Then
                        objGeminiConfig.EnableTurboFolder = Boolean.Parse(strConfigContent(13))
                        objGeminiConfig.RootOfTurboFolder = strConfigContent(14)
                        objGeminiConfig.EnableTurboFolderMapping = Boolean.Parse(strConfigContent(15))
                        objGeminiConfig.RootOfTurboFolderMapping = strConfigContent(16)
                        ' The mapping section is shown exactly when mapping is enabled;
                        ' ShowConfigWindow recomputes this before opening configuration.
                        objGeminiConfig.ShowTurboFolderMapping = objGeminiConfig.EnableTurboFolderMapping

                        objGeminiConfig.FilesToBeLinkedFromLocation = strConfigContent(17)

                        objGeminiConfig.EnableAfterLinkOption = Boolean.Parse(strConfigContent(18))

                        ' Unknown move/copy method text falls back to MoveTo.
                        If strConfigContent(19).ToString = GeminiConfig.AfterLinkMethodType.CopyTo.ToString Then
                            objGeminiConfig.AfterLinkMethod = GeminiConfig.AfterLinkMethodType.CopyTo
                        ElseIf strConfigContent(19).ToString = GeminiConfig.AfterLinkMethodType.MoveTo.ToString Then
                            objGeminiConfig.AfterLinkMethod = GeminiConfig.AfterLinkMethodType.MoveTo
                        Else
                            objGeminiConfig.AfterLinkMethod = GeminiConfig.AfterLinkMethodType.MoveTo
                        End If

                        objGeminiConfig.AfterLinkLocation = strConfigContent(20)

                        ' Unknown file-selection text falls back to UserSelection.
                        If strConfigContent(21).ToString = GeminiConfig.AfterLinkFileSelectionType.AllLinkedFiles.ToString Then
                            objGeminiConfig.AfterLinkFileSelection = GeminiConfig.AfterLinkFileSelectionType.AllLinkedFiles
                        ElseIf strConfigContent(21).ToString = GeminiConfig.AfterLinkFileSelectionType.UserSelection.ToString Then
                            objGeminiConfig.AfterLinkFileSelection = GeminiConfig.AfterLinkFileSelectionType.UserSelection
                        Else
                            objGeminiConfig.AfterLinkFileSelection = GeminiConfig.AfterLinkFileSelectionType.UserSelection
                        End If

                        ' Unknown rename-mode text falls back to KeepTheSame.
                        If strConfigContent(22).ToString = GeminiConfig.AutoNameChangeType.KeepTheSame.ToString Then
                            objGeminiConfig.AfterLinkAutoChange = GeminiConfig.AutoNameChangeType.KeepTheSame
                        ElseIf strConfigContent(22).ToString = GeminiConfig.AutoNameChangeType.AutoName.ToString Then
                            objGeminiConfig.AfterLinkAutoChange = GeminiConfig.AutoNameChangeType.AutoName
                        ElseIf strConfigContent(22).ToString = GeminiConfig.AutoNameChangeType.CustomizedName.ToString Then
                            objGeminiConfig.AfterLinkAutoChange = GeminiConfig.AutoNameChangeType.CustomizedName
                        Else
                            objGeminiConfig.AfterLinkAutoChange = GeminiConfig.AutoNameChangeType.KeepTheSame
                        End If

                        ' Each of the three name parts maps to a component type, and text matching
                        ' none becomes _Unknown_; the same mapping repeats for the turbo-name
                        ' parts.
                        If strConfigContent(23).ToString = GeminiConfig.AutoNameComponentType.LinkNum.ToString Then
                            objGeminiConfig.AfterLinkMyOwnName1 = GeminiConfig.AutoNameComponentType.LinkNum
                        ElseIf strConfigContent(23).ToString = GeminiConfig.AutoNameComponentType.Blank.ToString Then
                            objGeminiConfig.AfterLinkMyOwnName1 = GeminiConfig.AutoNameComponentType.Blank
                        ElseIf strConfigContent(23).ToString = GeminiConfig.AutoNameComponentType.EntityName.ToString Then
                            objGeminiConfig.AfterLinkMyOwnName1 = GeminiConfig.AutoNameComponentType.EntityName
                        ElseIf strConfigContent(23).ToString = GeminiConfig.AutoNameComponentType.RecordType.ToString Then
                            objGeminiConfig.AfterLinkMyOwnName1 = GeminiConfig.AutoNameComponentType.RecordType
                        ElseIf strConfigContent(23).ToString = GeminiConfig.AutoNameComponentType.RefDate.ToString Then
                            objGeminiConfig.AfterLinkMyOwnName1 = GeminiConfig.AutoNameComponentType.RefDate
                        ElseIf strConfigContent(23).ToString = GeminiConfig.AutoNameComponentType.RefNum.ToString Then
                            objGeminiConfig.AfterLinkMyOwnName1 = GeminiConfig.AutoNameComponentType.RefNum
                        Else
                            objGeminiConfig.AfterLinkMyOwnName1 = GeminiConfig.AutoNameComponentType._Unknown_
                        End If

                        If strConfigContent(24).ToString = GeminiConfig.AutoNameComponentType.LinkNum.ToString Then
                            objGeminiConfig.AfterLinkMyOwnName2 = GeminiConfig.AutoNameComponentType.LinkNum
                        ElseIf strConfigContent(24).ToString = GeminiConfig.AutoNameComponentType.Blank.ToString Then
                            objGeminiConfig.AfterLinkMyOwnName2 = GeminiConfig.AutoNameComponentType.Blank
                        ElseIf strConfigContent(24).ToString = GeminiConfig.AutoNameComponentType.EntityName.ToString Then
                            objGeminiConfig.AfterLinkMyOwnName2 = GeminiConfig.AutoNameComponentType.EntityName
                        ElseIf strConfigContent(24).ToString = GeminiConfig.AutoNameComponentType.RecordType.ToString Then
                            objGeminiConfig.AfterLinkMyOwnName2 = GeminiConfig.AutoNameComponentType.RecordType
                        ElseIf strConfigContent(24).ToString = GeminiConfig.AutoNameComponentType.RefDate.ToString Then
                            objGeminiConfig.AfterLinkMyOwnName2 = GeminiConfig.AutoNameComponentType.RefDate
                        ElseIf strConfigContent(24).ToString = GeminiConfig.AutoNameComponentType.RefNum.ToString Then
                            objGeminiConfig.AfterLinkMyOwnName2 = GeminiConfig.AutoNameComponentType.RefNum
                        Else
                            objGeminiConfig.AfterLinkMyOwnName2 = GeminiConfig.AutoNameComponentType._Unknown_
                        End If

                        If strConfigContent(25).ToString = GeminiConfig.AutoNameComponentType.LinkNum.ToString Then
                            objGeminiConfig.AfterLinkMyOwnName3 = GeminiConfig.AutoNameComponentType.LinkNum
                        ElseIf strConfigContent(25).ToString = GeminiConfig.AutoNameComponentType.Blank.ToString Then
                            objGeminiConfig.AfterLinkMyOwnName3 = GeminiConfig.AutoNameComponentType.Blank
                        ElseIf strConfigContent(25).ToString = GeminiConfig.AutoNameComponentType.EntityName.ToString Then
                            objGeminiConfig.AfterLinkMyOwnName3 = GeminiConfig.AutoNameComponentType.EntityName
                        ElseIf strConfigContent(25).ToString = GeminiConfig.AutoNameComponentType.RecordType.ToString Then
                            objGeminiConfig.AfterLinkMyOwnName3 = GeminiConfig.AutoNameComponentType.RecordType
                        ElseIf strConfigContent(25).ToString = GeminiConfig.AutoNameComponentType.RefDate.ToString Then
                            objGeminiConfig.AfterLinkMyOwnName3 = GeminiConfig.AutoNameComponentType.RefDate
                        ElseIf strConfigContent(25).ToString = GeminiConfig.AutoNameComponentType.RefNum.ToString Then
                            objGeminiConfig.AfterLinkMyOwnName3 = GeminiConfig.AutoNameComponentType.RefNum
                        Else
                            objGeminiConfig.AfterLinkMyOwnName3 = GeminiConfig.AutoNameComponentType._Unknown_
                        End If

                        objGeminiConfig.EnableTurboName = Boolean.Parse(strConfigContent(26))

                        ' The turbo-name rename mode accepts only AutoName or CustomizedName;
                        ' KeepTheSame or unknown text becomes AutoName.
                        If strConfigContent(27).ToString = GeminiConfig.AutoNameChangeType.AutoName.ToString Then
                            objGeminiConfig.TurboNameAutoChange = GeminiConfig.AutoNameChangeType.AutoName
                        ElseIf strConfigContent(27).ToString = GeminiConfig.AutoNameChangeType.CustomizedName.ToString Then
                            objGeminiConfig.TurboNameAutoChange = GeminiConfig.AutoNameChangeType.CustomizedName
                        Else
                            objGeminiConfig.TurboNameAutoChange = GeminiConfig.AutoNameChangeType.AutoName
                        End If

                        If strConfigContent(28).ToString = GeminiConfig.AutoNameComponentType.LinkNum.ToString Then
                            objGeminiConfig.TurboNameMyOwnName1 = GeminiConfig.AutoNameComponentType.LinkNum
                        ElseIf strConfigContent(28).ToString = GeminiConfig.AutoNameComponentType.Blank.ToString Then
                            objGeminiConfig.TurboNameMyOwnName1 = GeminiConfig.AutoNameComponentType.Blank
                        ElseIf strConfigContent(28).ToString = GeminiConfig.AutoNameComponentType.EntityName.ToString Then
                            objGeminiConfig.TurboNameMyOwnName1 = GeminiConfig.AutoNameComponentType.EntityName
                        ElseIf strConfigContent(28).ToString = GeminiConfig.AutoNameComponentType.RecordType.ToString Then
                            objGeminiConfig.TurboNameMyOwnName1 = GeminiConfig.AutoNameComponentType.RecordType
                        ElseIf strConfigContent(28).ToString = GeminiConfig.AutoNameComponentType.RefDate.ToString Then
                            objGeminiConfig.TurboNameMyOwnName1 = GeminiConfig.AutoNameComponentType.RefDate
                        ElseIf strConfigContent(28).ToString = GeminiConfig.AutoNameComponentType.RefNum.ToString Then
                            objGeminiConfig.TurboNameMyOwnName1 = GeminiConfig.AutoNameComponentType.RefNum
                        Else
                            objGeminiConfig.TurboNameMyOwnName1 = GeminiConfig.AutoNameComponentType._Unknown_
                        End If

                        If strConfigContent(29).ToString = GeminiConfig.AutoNameComponentType.LinkNum.ToString Then
                            objGeminiConfig.TurboNameMyOwnName2 = GeminiConfig.AutoNameComponentType.LinkNum
                        ElseIf strConfigContent(29).ToString = GeminiConfig.AutoNameComponentType.Blank.ToString Then
                            objGeminiConfig.TurboNameMyOwnName2 = GeminiConfig.AutoNameComponentType.Blank
                        ElseIf strConfigContent(29).ToString = GeminiConfig.AutoNameComponentType.EntityName.ToString Then
                            objGeminiConfig.TurboNameMyOwnName2 = GeminiConfig.AutoNameComponentType.EntityName
                        ElseIf strConfigContent(29).ToString = GeminiConfig.AutoNameComponentType.RecordType.ToString Then
                            objGeminiConfig.TurboNameMyOwnName2 = GeminiConfig.AutoNameComponentType.RecordType
                        ElseIf strConfigContent(29).ToString = GeminiConfig.AutoNameComponentType.RefDate.ToString Then
                            objGeminiConfig.TurboNameMyOwnName2 = GeminiConfig.AutoNameComponentType.RefDate
                        ElseIf strConfigContent(29).ToString = GeminiConfig.AutoNameComponentType.RefNum.ToString Then
                            objGeminiConfig.TurboNameMyOwnName2 = GeminiConfig.AutoNameComponentType.RefNum
                        Else
                            objGeminiConfig.TurboNameMyOwnName2 = GeminiConfig.AutoNameComponentType._Unknown_
                        End If

                        If strConfigContent(30).ToString = GeminiConfig.AutoNameComponentType.LinkNum.ToString Then
                            objGeminiConfig.TurboNameMyOwnName3 = GeminiConfig.AutoNameComponentType.LinkNum
                        ElseIf strConfigContent(30).ToString = GeminiConfig.AutoNameComponentType.Blank.ToString Then
                            objGeminiConfig.TurboNameMyOwnName3 = GeminiConfig.AutoNameComponentType.Blank
                        ElseIf strConfigContent(30).ToString = GeminiConfig.AutoNameComponentType.EntityName.ToString Then
                            objGeminiConfig.TurboNameMyOwnName3 = GeminiConfig.AutoNameComponentType.EntityName
                        ElseIf strConfigContent(30).ToString = GeminiConfig.AutoNameComponentType.RecordType.ToString Then
                            objGeminiConfig.TurboNameMyOwnName3 = GeminiConfig.AutoNameComponentType.RecordType
                        ElseIf strConfigContent(30).ToString = GeminiConfig.AutoNameComponentType.RefDate.ToString Then
                            objGeminiConfig.TurboNameMyOwnName3 = GeminiConfig.AutoNameComponentType.RefDate
                        ElseIf strConfigContent(30).ToString = GeminiConfig.AutoNameComponentType.RefNum.ToString Then
                            objGeminiConfig.TurboNameMyOwnName3 = GeminiConfig.AutoNameComponentType.RefNum
                        Else
                            objGeminiConfig.TurboNameMyOwnName3 = GeminiConfig.AutoNameComponentType._Unknown_
                        End If

                        objGeminiConfig.EnableAutoDrop = Boolean.Parse(strConfigContent(31))
                        objGeminiConfig.AutoDropLocation = strConfigContent(32)

                        ' The image type is field 33, present only in files of 34 or more fields.
                        ' Unknown text becomes PDF, and files without the field keep the current
                        ' value.
                        If strConfigContent.Length > 33 Then
                            If strConfigContent(33).ToString = GeminiConfig.AutoNameImageType.PDF.ToString Then
                                objGeminiConfig.AutoNameImageFileType = GeminiConfig.AutoNameImageType.PDF
                            ElseIf strConfigContent(33).ToString = GeminiConfig.AutoNameImageType.JPG.ToString Then
                                objGeminiConfig.AutoNameImageFileType = GeminiConfig.AutoNameImageType.JPG
                            ElseIf strConfigContent(33).ToString = GeminiConfig.AutoNameImageType.BMP.ToString Then
                                objGeminiConfig.AutoNameImageFileType = GeminiConfig.AutoNameImageType.BMP
                            ElseIf strConfigContent(33).ToString = GeminiConfig.AutoNameImageType.TIF.ToString Then
                                objGeminiConfig.AutoNameImageFileType = GeminiConfig.AutoNameImageType.TIF
                            Else
                                objGeminiConfig.AutoNameImageFileType = GeminiConfig.AutoNameImageType.PDF
                            End If
                        End If
                    End If

                ElseIf strConfigContent.Length > 2 Then
                    objGeminiConfig.SetDefaultPath(strConfigContent(0))
                    objGeminiConfig.SetCopyMoveToPath(strConfigContent(1))
                    objGeminiConfig.SetEnableCopyMoveToPath(Boolean.Parse(strConfigContent(2)))

                ElseIf strConfigContent.Length > 1 Then
                    objGeminiConfig.SetDefaultPath(strConfigContent(0))
                    objGeminiConfig.SetCopyMoveToPath(strConfigContent(1))
                    objGeminiConfig.SetEnableCopyMoveToPath(True)

                ElseIf strConfigContent.Length = 1 Then
                    objGeminiConfig.SetDefaultPath(strConfigContent(0))
                    objGeminiConfig.SetCopyMoveToPath(strConfigContent(0))
                    objGeminiConfig.SetEnableCopyMoveToPath(False)

                Else
                    objGeminiConfig.SetDefaultPath("")
                    objGeminiConfig.SetCopyMoveToPath("")
                    objGeminiConfig.SetEnableCopyMoveToPath(False)
                End If

            Else
                ' No file yet. The server edition checked here gets the fixed drive root 'P:\';
                ' other editions use Callback.strCompanyFilePath for both paths.
                If Callback.enmSourceLinkVersion = Callback.SourceLinkVersion.Server_Personable Then
                    objGeminiConfig.SetDefaultPath("P:\")
                    objGeminiConfig.SetCopyMoveToPath("P:\")
                    objGeminiConfig.SetEnableCopyMoveToPath(True)
                Else
                    objGeminiConfig.SetDefaultPath(Callback.strCompanyFilePath)
                    objGeminiConfig.SetCopyMoveToPath(Callback.strCompanyFilePath)
                    objGeminiConfig.SetEnableCopyMoveToPath(True)
                End If
            End If

        Catch ex As Exception
            ShowNoticeWindow("Unexpected error has occurred:" & vbCrLf & ex.Message, "[FSLB-241]")
            ' In the handler, that same server edition resets only the default path; the other
            ' editions reset all three path settings.
            If Callback.enmSourceLinkVersion = Callback.SourceLinkVersion.Server_Personable Then
                objGeminiConfig.SetDefaultPath("P:\")
            Else
                objGeminiConfig.SetDefaultPath(Callback.strCompanyFilePath)
                objGeminiConfig.SetCopyMoveToPath(Callback.strCompanyFilePath)
                objGeminiConfig.SetEnableCopyMoveToPath(True)
            End If
        End Try

    End Sub

    ''' <summary>
    ''' Serialises the settings as 34 '|'-separated fields with no trailing separator, in the index
    ''' order ReadConfigFromFile expects, then encrypts the text into the config file. Returns False
    ''' after a notice on any exception.
    ''' </summary>
    Friend Function WriteConfigInFile() As Boolean
        Try
            Dim strConfigFilePath As String
            Dim strConfigInfo As String

            strConfigInfo = objGeminiConfig.GetDefaultPath().ToString & "|"
            strConfigInfo = strConfigInfo & objGeminiConfig.GetCopyMoveToPath().ToString & "|"
            strConfigInfo = strConfigInfo & objGeminiConfig.GetEnableCopyMoveToPath().ToString & "|"

            strConfigInfo = strConfigInfo & objGeminiConfig.GetListPromptMode().ToString() & "|"
            strConfigInfo = strConfigInfo & objGeminiConfig.GetAllowPromptAccount().ToString() & "|"
            strConfigInfo = strConfigInfo & objGeminiConfig.GetAllowPromptCustomer().ToString() & "|"
            strConfigInfo = strConfigInfo & objGeminiConfig.GetAllowPromptEmployee().ToString() & "|"
            strConfigInfo = strConfigInfo & objGeminiConfig.GetAllowPromptItem().ToString() & "|"
            strConfigInfo = strConfigInfo & objGeminiConfig.GetAllowPromptOtherNames().ToString() & "|"
            strConfigInfo = strConfigInfo & objGeminiConfig.GetAllowPromptVendor().ToString() & "|"

            strConfigInfo = strConfigInfo & objGeminiConfig.GetTxnPromptMode().ToString() & "|"
            ' Indexes 11 and 12 hold the auto-transfer settings, which ReadConfigFromFile skips.
            strConfigInfo = strConfigInfo & objGeminiConfig.GetEnableAutoTransfer().ToString() & "|"
            strConfigInfo = strConfigInfo & objGeminiConfig.GetAutoTransferMode().ToString() & "|"

            ' Two separators follow the turbo-folder flag, so index 14 is written as an empty
            ' field and the mapping flag lands at index 15.
            strConfigInfo = strConfigInfo & objGeminiConfig.EnableTurboFolder.ToString() & "|" & "|"
            strConfigInfo = strConfigInfo & objGeminiConfig.EnableTurboFolderMapping.ToString() & "|"
            strConfigInfo = strConfigInfo & objGeminiConfig.RootOfTurboFolderMapping.ToString() & "|"
            strConfigInfo = strConfigInfo & objGeminiConfig.FilesToBeLinkedFromLocation.ToString() & "|"

            strConfigInfo = strConfigInfo & objGeminiConfig.EnableAfterLinkOption.ToString() & "|"
            strConfigInfo = strConfigInfo & objGeminiConfig.AfterLinkMethod.ToString() & "|"
            strConfigInfo = strConfigInfo & objGeminiConfig.AfterLinkLocation.ToString() & "|"
            strConfigInfo = strConfigInfo & objGeminiConfig.AfterLinkFileSelection.ToString() & "|"
            strConfigInfo = strConfigInfo & objGeminiConfig.AfterLinkAutoChange.ToString() & "|"

            strConfigInfo = strConfigInfo & objGeminiConfig.AfterLinkMyOwnName1.ToString() & "|"
            strConfigInfo = strConfigInfo & objGeminiConfig.AfterLinkMyOwnName2.ToString() & "|"
            strConfigInfo = strConfigInfo & objGeminiConfig.AfterLinkMyOwnName3.ToString() & "|"

            strConfigInfo = strConfigInfo & objGeminiConfig.EnableTurboName.ToString() & "|"
            strConfigInfo = strConfigInfo & objGeminiConfig.TurboNameAutoChange.ToString() & "|"

            strConfigInfo = strConfigInfo & objGeminiConfig.TurboNameMyOwnName1.ToString() & "|"
            strConfigInfo = strConfigInfo & objGeminiConfig.TurboNameMyOwnName2.ToString() & "|"
            strConfigInfo = strConfigInfo & objGeminiConfig.TurboNameMyOwnName3.ToString() & "|"

            strConfigInfo = strConfigInfo & objGeminiConfig.EnableAutoDrop.ToString() & "|"
            strConfigInfo = strConfigInfo & objGeminiConfig.AutoDropLocation.ToString() & "|"
            ' The last field has no separator after it, so splitting the text gives exactly 34
            ' fields.
            strConfigInfo = strConfigInfo & objGeminiConfig.AutoNameImageFileType.ToString()

            strConfigFilePath = Callback.strNewMyNotePath & GetConfigFileName()

            Call Encryption.EncryptFile(strConfigInfo, strConfigFilePath, Callback.STR_SKEY)

            Return True
        Catch ex As Exception
            ShowNoticeWindow("Unexpected error has occurred:" & vbCrLf & ex.Message, "[FSLB-251]")
            Return False
        End Try
    End Function

#End Region

#Region "Show Scanner Selection"
    ''' <summary>
    ''' Reuses a visible selection window or builds a new one, then shows it modally, blocking until
    ''' it closes.
    ''' </summary>
    Friend Sub ShowScannerSelection()
        If frmScannerSelectionWindow Is Nothing Then
            frmScannerSelectionWindow = New FrmScannerSelection()
            AddOwnedForm(frmScannerSelectionWindow)
        ElseIf Not frmScannerSelectionWindow.Visible Then
            frmScannerSelectionWindow = New FrmScannerSelection()
            AddOwnedForm(frmScannerSelectionWindow)
        End If
        frmScannerSelectionWindow.TopMost = True
        frmScannerSelectionWindow.TopMost = objGeminiConfig.GetAlwaysTopMost()
        frmScannerSelectionWindow.ShowInTaskbar = False
        frmScannerSelectionWindow.ShowDialog(Me)
    End Sub

    ''' <summary>
    ''' Stores the choice and writes it straight to the registry. The write's Boolean result is not
    ''' checked. For editions that WriteConfigInReg skips, the choice lives only in memory.
    ''' </summary>
    Friend Sub SetScannerSelection(ByVal intIndex As Integer, ByVal strName As String)
        GetGeminiConfig().SetSelectedScannerIndex(intIndex)
        GetGeminiConfig().SetSelectedScannerName(strName)
        WriteConfigInReg()
    End Sub
#End Region

#Region "CompanyQuery and CompanyDatExt"
    ''' <summary>
    ''' Writes two company-level data extensions under the application owner ID in one QBFC batch:
    ''' the turbo folder root, and a TurboFolderHistory flag of 'True'. The batch stops at the first
    ''' failing request (roeStop). A non-zero status on either response shows both codes.
    ''' </summary>
    Friend Sub UpdateCompanyDataExtForTurboFolder()
        Dim bolSessionBegun As Boolean
        Dim objSessionManagerWrite As QBFC5Lib.QBSessionManager
        Dim objDataExtMod As QBFC5Lib.IDataExtMod
        Dim msgSetReq As QBFC5Lib.IMsgSetRequest

        Dim respUserData, respLastLog As QBFC5Lib.IResponse
        Dim respMsgSet As QBFC5Lib.IMsgSetResponse

        Try
            ' The flag is raised before connecting, so the handler tries to end and close the
            ' session for any failure inside the block.
            bolSessionBegun = True
            objSessionManagerWrite = New QBFC5Lib.QBSessionManagerClass
            ' An empty application ID is passed, and BeginSession with an empty path and
            ' omDontCare joins the company file currently open in whatever mode it has.
            objSessionManagerWrite.OpenConnection("", "SourceLink")
            objSessionManagerWrite.BeginSession("", QBFC5Lib.ENOpenMode.omDontCare)

            ' Request set for the US edition at SDK message version 3.0.
            msgSetReq = objSessionManagerWrite.CreateMsgSetRequest("US", 3, 0)
            msgSetReq.ClearRequests()
            msgSetReq.Attributes.OnError = QBFC5Lib.ENRqOnError.roeStop

            objDataExtMod = msgSetReq.AppendDataExtModRq()
            objDataExtMod.OwnerID.SetValue(STR_GUID)
            objDataExtMod.DataExtName.SetValue("RootOfTurboFolder")
            objDataExtMod.DataExtValue.SetValue(objGeminiConfig.RootOfTurboFolder)
            objDataExtMod.ORListTxn.OtherDataExtType.SetValue(QBFC5Lib.ENOtherDataExtType.odetCompany)

            objDataExtMod = msgSetReq.AppendDataExtModRq()
            objDataExtMod.OwnerID.SetValue(STR_GUID)
            objDataExtMod.DataExtName.SetValue("TurboFolderHistory")
            objDataExtMod.DataExtValue.SetValue(Boolean.TrueString)
            objDataExtMod.ORListTxn.OtherDataExtType.SetValue(QBFC5Lib.ENOtherDataExtType.odetCompany)

            ' Responses come back in request order: index 0 for the root value and index 1 for the
            ' history flag.
            respMsgSet = objSessionManagerWrite.DoRequests(msgSetReq)
            respUserData = respMsgSet.ResponseList.GetAt(0)
            respLastLog = respMsgSet.ResponseList.GetAt(1)
            ' The session is closed before the status check, so the connection is not held while a
            ' message dialog waits for the user.
            objSessionManagerWrite.EndSession()
            objSessionManagerWrite.CloseConnection()
            bolSessionBegun = False

            If respUserData.StatusCode <> 0 Or respLastLog.StatusCode <> 0 Then
                ShowNoticeWindow("Unexpected error has occurred." & vbCrLf & _
                                    "Error Code: " & _
                                    respUserData.StatusCode.ToString() & _
                                    ", " & respLastLog.StatusCode.ToString())
            End If
        Catch ex As Exception
            If bolSessionBegun = True Then
                objSessionManagerWrite.EndSession()
                objSessionManagerWrite.CloseConnection()
            End If
            ShowNoticeWindow("Unexpected error has occurred:" & vbCrLf & ex.Message, "Warning [CB-]")
        End Try
    End Sub

    ''' <summary>
    ''' Queries the company record with this owner's data extensions and returns the value stored
    ''' under RootOfTurboFolder. The stored text 'Empty' and every failure return an empty string.
    ''' If several entries carry that name, the last one wins.
    ''' </summary>
    Friend Function ReadCompanyDataExtForTurboFolder() As String
        Dim bolSessionBegun As Boolean
        Dim objSessionManagerRead As QBFC5Lib.QBSessionManager
        Dim strReturnValue As String = ""
        Dim objCompanyQuery As QBFC5Lib.ICompanyQuery
        Dim objCompanyRet As QBFC5Lib.ICompanyRet

        Dim msgSetReq As QBFC5Lib.IMsgSetRequest
        Dim respTurboFolder As QBFC5Lib.IResponse
        Dim respMsgSet As QBFC5Lib.IMsgSetResponse
        Dim i As Integer

        Try
            bolSessionBegun = True
            objSessionManagerRead = New QBFC5Lib.QBSessionManagerClass
            objSessionManagerRead.OpenConnection("", "SourceLink")
            objSessionManagerRead.BeginSession("", QBFC5Lib.ENOpenMode.omDontCare)
            msgSetReq = objSessionManagerRead.CreateMsgSetRequest("US", 3, 0)
            msgSetReq.ClearRequests()
            msgSetReq.Attributes.OnError = QBFC5Lib.ENRqOnError.roeStop

            objCompanyQuery = msgSetReq.AppendCompanyQueryRq()
            ' Adding the owner ID to OwnerIDList makes the company query include this
            ' application's data extensions in DataExtRetList.
            objCompanyQuery.OwnerIDList.Add(STR_GUID)

            respMsgSet = objSessionManagerRead.DoRequests(msgSetReq)
            objSessionManagerRead.EndSession()
            objSessionManagerRead.CloseConnection()
            bolSessionBegun = False

            respTurboFolder = respMsgSet.ResponseList.GetAt(0)
            ' A non-zero status returns an empty string without showing a message.
            If respTurboFolder.StatusCode <> 0 Then
                Return ""
            End If

            objCompanyRet = respTurboFolder.Detail

            If objCompanyRet.DataExtRetList Is Nothing = False Then
                For i = 0 To objCompanyRet.DataExtRetList.Count - 1
                    If objCompanyRet.DataExtRetList.GetAt(i).DataExtName.GetValue().Equals("RootOfTurboFolder") Then
                        Try
                            If objCompanyRet.DataExtRetList.GetAt(i).DataExtValue.GetValue().Equals("Empty") Then
                                strReturnValue = ""
                            Else
                                strReturnValue = objCompanyRet.DataExtRetList.GetAt(i).DataExtValue.GetValue()
                            End If
                        Catch ex As Exception
                            ShowNoticeWindow("Unexpected error has occurred:" & vbCrLf & ex.Message, "Warning [CB-305]")
                            strReturnValue = ""
                        End Try
                    End If
                Next i
            End If

            Return strReturnValue

        Catch ex As Exception
            '---[Something's wrong]---'
            ShowNoticeWindow("Unexpected error has occurred:" & vbCrLf & ex.Message, "Warning [CB-303]")
            If bolSessionBegun = True Then
                objSessionManagerRead.EndSession()
                objSessionManagerRead.CloseConnection()
            End If
        End Try
        Return ""
    End Function

    ''' <summary>
    ''' Replaces the record without touching history. It is used for reloads and navigation, where
    ''' the caller manages the stacks or they must not change.
    ''' </summary>
    Private Sub UpdateBaseQBRecord(ByVal objQBRecord As QBRecordItem)
        objQBRecordItem = objQBRecord
    End Sub

    ''' <summary>
    ''' Replaces the record as a new navigation step: the outgoing record goes onto the back stack
    ''' and the forward stack is emptied.
    ''' </summary>
    Friend Sub UpdateBaseQBRecordAndPushTheCurrent(ByVal objQBRecord As QBRecordItem)
        PushCurrentQBRecordIntoTheStack(True)
        objQBRecordItem = objQBRecord
    End Sub

    Friend Function GetQBRecordItem() As QBRecordItem
        Return objQBRecordItem
    End Function
#End Region

#Region "ShowGemini"

    ''' <summary>
    ''' Replaces the list and refreshes the main window display even when that window is hidden,
    ''' unlike UpdateGeminiWindow.
    ''' </summary>
    Private Sub UpdateBaseLinkedFilesList(ByVal lstNewLinkedList As ListOfLinkedItems)
        lstLinkedFiles = lstNewLinkedList
        frmFrmMainWindow.UpdateFrmMainWindowDisplay()
    End Sub

    Friend Function GetListofLinkedFile() As ListOfLinkedItems
        Return lstLinkedFiles
    End Function

    Private Function SearchDataExt(ByVal qbDataExtRet As QBFC5Lib.IDataExtRet, _
                ByVal strDataExtName As String, _
                ByRef strReturnPath As String) As Boolean

        Dim i As Integer
        Dim bolIsNotFound As Boolean
        i = 0
        bolIsNotFound = True
        Do While (bolIsNotFound And i < INT_MAX_NUM)
            If (qbDataExtRet.DataExtName.GetValue().Equals(strDataExtName)) Then
                strReturnPath = qbDataExtRet.DataExtValue.GetValue()
                bolIsNotFound = False
            End If
            i += 1
        Loop
        Return Not bolIsNotFound
    End Function

#End Region

#Region "Save information to Data Extension in QB"
    ''' <summary>
    ''' Saves the current list onto the current record through QBWorkHelper while a wait form is
    ''' shown. Known QBFC status codes, and any other non-zero code, show a message and return False
    ''' without clearing the window. The known codes are 3120 (not found), 3170 (field cannot be
    ''' modified), 3175 (modified elsewhere) and 3260 (permission). Otherwise the window is
    ''' refreshed. When bolShowNewRecordAfterSave is True it first moves to an empty record, pushing
    ''' the saved record into history.
    ''' </summary>
    Friend Function SaveLinkedFiles(ByVal bolShowNewRecordAfterSave As Boolean) As Boolean
        Dim frmSaving As New FrmPleaseWait()


        AddOwnedForm(frmSaving)

        Try
            '---[Update the display on the owned window]---'
            If frmFrmMainWindow.Visible Then frmFrmMainWindow.Update()

            frmSaving.ShowInTaskbar = False
            frmSaving.Begin("Please wait: Saving the list.")
            frmSaving.Visible = True
            frmSaving.TopMost = objGeminiConfig.GetAlwaysTopMost()
            frmSaving.lbl_Message.TextAlign = ContentAlignment.MiddleLeft
            frmSaving.Update()

            Dim enmTempResult As QBWorkHelper.ResultType
            enmTempResult = QBWorkHelper.SaveLinkedFiles(objGeminiConfig, objQBRecordItem, lstLinkedFiles)
            If enmTempResult = QBWorkHelper.ResultType.ErrorCode3120 Then
                '---[This record is not found]---'
                frmSaving.Close()
                'Popup a notice window 2: Data Extension Only
                Dim strTempMessage As String
                strTempMessage = ""
                strTempMessage += "This record is not found in QuickBooks." & vbCrLf
                strTempMessage += "Please check if this record has been deleted in QuickBooks."

                ShowNoticeWindow(strTempMessage)
                Return False
            ElseIf enmTempResult = QBWorkHelper.ResultType.ErrorCode3170 Then
                '---[Tax Field is left blank]---'
                frmSaving.Close()
                Dim strTempMessage As String

                strTempMessage = ""
                strTempMessage += "QuickBooks cannot modify a field of this record." & vbCrLf
                strTempMessage += vbCrLf
                strTempMessage += "One of possible reasons is because the Tax Field is left blank." & vbCrLf
                strTempMessage += "Please select appropriate Sales Tax item in the Tax field." & vbCrLf

                Show31070ErrorWindow(strTempMessage)
                Return False
            ElseIf enmTempResult = QBWorkHelper.ResultType.ErrorCode3175 Then
                '---[This record has been modified in QB]---'
                frmSaving.Close()
                Dim strTempMessage As String

                strTempMessage = ""
                strTempMessage += "The record has been modified in QuickBooks." & vbCrLf
                strTempMessage += vbCrLf
                strTempMessage += "Please save, close, or re-open the record in QuickBooks, before saving the changes in SourceLink." & vbCrLf

                Show31070ErrorWindow(strTempMessage)
                Return False
            ElseIf enmTempResult = QBWorkHelper.ResultType.ErrorCode3260 Then
                '---[Permission denied]---'
                frmSaving.Close()
                Dim strTempMessage As String

                strTempMessage = ""
                strTempMessage += "Insufficient permission to modify this record in QuickBooks." & vbCrLf
                strTempMessage += vbCrLf
                strTempMessage += "Please contact your QuickBooks admin to verify the permission setting of the current user." & vbCrLf

                Show31070ErrorWindow(strTempMessage)
                Return False
            ElseIf enmTempResult = QBWorkHelper.ResultType.ErrorCodeNoneZero Then
                '---[Unexpected error has occurred.]---'
                frmSaving.Close()
                Dim strTempMessage As String

                strTempMessage = ""
                strTempMessage += "Unexpected error has occurred." & vbCrLf
                strTempMessage += vbCrLf
                strTempMessage += "Please contact Contoso Tech Support." & vbCrLf

                ShowNoticeWindow(strTempMessage)
                Return False
            Else
                If bolShowNewRecordAfterSave Then
                    UpdateBaseQBRecordAndPushTheCurrent(New QBRecordItem())
                    UpdateBaseLinkedFilesList(New ListOfLinkedItems())
                End If

                UpdateGeminiWindow()
            End If

            frmSaving.Close()

            '---Do other checks on the error code.'
            If enmTempResult = QBWorkHelper.ResultType.NoError Then
                Return True
            Else
                Return False
            End If

        Catch ex As Exception
            ' Exceptions are shown in a plain message box and fall through to return False.
            frmSaving.Close()
            MsgBox(ex.Message, vbOKOnly, "SourceLink")
        End Try
        Return False

    End Function

#End Region

#Region "Show QB Records in QB"

    Friend Sub ShowQBRecordInQuickBooks()
        QBWorkHelper.ShowQBRecordInQuickBooks(objQBRecordItem)
    End Sub

#End Region

#Region "Maintain the Previous and Next"

    Friend Function GetNumberOfPrevQBItem() As Integer
        Return stkPrevious.GetNumberOfItem()
    End Function

    Friend Function GetPrevQBRecord() As QBRecordItem
        Return stkPrevious.Peek()
    End Function

    Friend Function GetNumberOfNextQBItem() As Integer
        Return stkNext.GetNumberOfItem()
    End Function

    Friend Function GetNextQBRecord() As QBRecordItem
        Return stkNext.Peek()
    End Function

    ''' <summary>
    ''' Navigates back. It peeks at the top of the back stack and tries to load that record. Only if
    ''' ShowGeminiWithPrevNext confirms is the entry popped, and the record being left goes onto the
    ''' forward stack unless it was _Empty_. Example: back [A, B], current C, forward [] becomes
    ''' back [A], current B, forward [C].
    ''' </summary>
    Friend Sub OpenPreviousQBRecord()
        If GetNumberOfPrevQBItem() > 0 Then
            'Push current thing first'
            Dim objTempQBItem, objCurrentQBItem As QBRecordItem
            objTempQBItem = stkPrevious.Peek()
            ' The current record is captured before the load because ShowGeminiWithPrevNext
            ' replaces objQBRecordItem.
            objCurrentQBItem = objQBRecordItem
            If ShowGeminiWithPrevNext(objTempQBItem.GetListTxnID(), objTempQBItem.GetQBRecordMode()) Then
                stkPrevious.Pop()
                If objCurrentQBItem.GetQBRecordMode() <> QBWorkHelper.QBRecordType._Empty_ Then stkNext.Push(objCurrentQBItem)
            End If

            UpdateGeminiWindow()
        End If
    End Sub

    ''' <summary>
    ''' Mirror of OpenPreviousQBRecord: the top of the forward stack is loaded and popped on
    ''' confirmation, and the record being left goes onto the back stack. Example: back [A], current
    ''' B, forward [C] becomes back [A, B], current C, forward [].
    ''' </summary>
    Friend Sub OpenNextQBRecord()
        If GetNumberOfNextQBItem() > 0 Then
            'Push current thing first'
            Dim objTempQBItem, objCurrentQBItem As QBRecordItem
            objTempQBItem = stkNext.Peek()
            objCurrentQBItem = objQBRecordItem

            If ShowGeminiWithPrevNext(objTempQBItem.GetListTxnID(), objTempQBItem.GetQBRecordMode()) Then
                stkNext.Pop()
                If objCurrentQBItem.GetQBRecordMode() <> QBWorkHelper.QBRecordType._Empty_ Then stkPrevious.Push(objCurrentQBItem)
            End If

            UpdateGeminiWindow()
        End If
    End Sub

    ''' <summary>
    ''' _Empty_ and _NotFound_ records are not stored, so history holds only real records. The
    ''' forward stack is cleared only when requested, and CloseFrmMainWindow asks to keep it.
    ''' </summary>
    Private Sub PushCurrentQBRecordIntoTheStack(ByVal bolClearNext As Boolean)
        If objQBRecordItem.GetQBRecordMode() = QBWorkHelper.QBRecordType._Empty_ Or _
            objQBRecordItem.GetQBRecordMode() = QBWorkHelper.QBRecordType._NotFound_ Then
            '---[Do nothing]---'
        Else
            stkPrevious.Push(objQBRecordItem)
        End If
        If bolClearNext Then
            stkNext.Clear()
        End If
    End Sub

    ''' <summary>
    ''' Drops the top of the back stack when it has the same ID as the current record, so going back
    ''' does not land on the record already shown. Only that one entry is checked.
    ''' </summary>
    Friend Sub PrevQBRecordDuplicateCheck()
        If GetNumberOfPrevQBItem() <= 0 Then
            '---[Do nothing]---'
        ElseIf GetPrevQBRecord().GetListTxnID() = objQBRecordItem.GetListTxnID() Then
            stkPrevious.Pop()
        End If
    End Sub

    ''' <summary>
    ''' The same single-entry duplicate check, applied to the forward stack.
    ''' </summary>
    Friend Sub NextQBRecordDuplicateCheck()
        If GetNumberOfNextQBItem() <= 0 Then
            '---[Do nothing]---'
        ElseIf GetNextQBRecord().GetListTxnID() = objQBRecordItem.GetListTxnID() Then
            stkNext.Pop()
        End If
    End Sub
#End Region

#Region "Options of After Link Option"
    ''' <summary>
    ''' When turbo folder and its mapping are both on, each link under the turbo folder root is
    ''' rewritten to the mapped root. Example: root 'R:\TF\' and mapping root 'M:\' turn
    ''' 'R:\TF\Cust\a.pdf' into 'M:\Cust\a.pdf'. Links outside the root are left alone. The prefix
    ''' test is case-sensitive.
    ''' </summary>
    Private Sub AdjustTheLinkForTFMapping(ByVal objQBRecordAndItsList As QBRecordAndItsList)
        Dim i As Integer
        Dim strTemp As String

        If GetGeminiConfig().EnableTurboFolder() And GetGeminiConfig().EnableTurboFolderMapping() Then
            For i = 0 To objQBRecordAndItsList.GetListOfLinkedFiles().GetNumberofFiles() - 1
                strTemp = objQBRecordAndItsList.GetListOfLinkedFiles().GetFullPath(i)
                If strTemp.StartsWith(GetGeminiConfig().RootOfTurboFolder()) Then
                    strTemp = GetGeminiConfig().RootOfTurboFolderMapping() & strTemp.Substring(GetGeminiConfig().RootOfTurboFolder.Length())
                    objQBRecordAndItsList.GetListOfLinkedFiles().ModifyItemLink(strTemp, i)
                End If
            Next
        End If
    End Sub

    ''' <summary>
    ''' Applies when turbo folder or the after-link option is on and files are chosen per link
    ''' (UserSelection). Each link is tagged to be copied or moved to AfterLinkLocation plus its own
    ''' file name; 'D:\Done\' with 'inv.pdf' gives 'D:\Done\inv.pdf'. The location is concatenated
    ''' directly, so it needs a trailing separator. With AllLinkedFiles nothing is tagged here.
    ''' </summary>
    Private Sub AdjustAfterLinkOption(ByVal objQBRecordAndItsList As QBRecordAndItsList)
        Dim i As Integer
        Dim strDestination As String
        Dim strCopyDestination As String
        If objGeminiConfig.EnableTurboFolder() Or objGeminiConfig.EnableAfterLinkOption() Then
            If objGeminiConfig.AfterLinkFileSelection() = GeminiConfig.AfterLinkFileSelectionType.UserSelection Then
                For i = 0 To objQBRecordAndItsList.GetListOfLinkedFiles().GetNumberofFiles() - 1
                    If objGeminiConfig.AfterLinkMethod() = GeminiConfig.AfterLinkMethodType.CopyTo Then
                        strCopyDestination = objGeminiConfig.AfterLinkLocation() & objQBRecordAndItsList.GetListOfLinkedFiles().GetFileName(i)
                        objQBRecordAndItsList.GetListOfLinkedFiles().SetAfterSaveOption(i, ListOfLinkedItems.AfterSaveOption.CopyTo, strCopyDestination)
                    ElseIf objGeminiConfig.AfterLinkMethod() = GeminiConfig.AfterLinkMethodType.MoveTo Then
                        strDestination = objGeminiConfig.AfterLinkLocation() & objQBRecordAndItsList.GetListOfLinkedFiles().GetFileName(i)
                        objQBRecordAndItsList.GetListOfLinkedFiles().SetAfterSaveOption(i, ListOfLinkedItems.AfterSaveOption.MoveTo, strDestination)
                    End If
                Next
            End If
        End If
    End Sub

#End Region

#Region "Permission Check Before Posting"
    ''' <summary>
    ''' Maps NoError from QBWorkHelper.CheckPermission to FullPermission and every other result to
    ''' NoPermission.
    ''' </summary>
    Friend Function PermissionCheck() As PermissionCheckMode
        Dim enmTempResult As QBWorkHelper.ResultType
        enmTempResult = QBWorkHelper.CheckPermission(objGeminiConfig, objQBRecordItem, lstLinkedFiles)
        If enmTempResult = QBWorkHelper.ResultType.NoError Then
            Return PermissionCheckMode.FullPermission
        Else
            Return PermissionCheckMode.NoPermission
        End If
    End Function
#End Region

#Region "Does it want to save?"
    ''' <summary>
    ''' Closes out the current work. A real record has a mode other than _Empty_, _NotFound_,
    ''' _InsufficientPermission_ or _UnexpectedError_. With unsaved edits on a real record the user
    ''' picks Save or Discard, and Save runs DoSaveLinkedFiles, which moves to an empty record on
    ''' success. Discard and every other case clear the record, pushing it into history, and clear
    ''' the list. Edits on a record in one of those four modes are dropped without asking.
    ''' </summary>
    Friend Sub DoAskSaveOrNot(ByVal bolShowPromptOnUnchangedRecord As Boolean)
        If lstLinkedFiles.GetEverChanged() Then
            If (objQBRecordItem.GetQBRecordMode() <> QBWorkHelper.QBRecordType._Empty_ _
                And objQBRecordItem.GetQBRecordMode() <> QBWorkHelper.QBRecordType._NotFound_ _
                And objQBRecordItem.GetQBRecordMode() <> QBWorkHelper.QBRecordType._InsufficientPermission_ _
                And objQBRecordItem.GetQBRecordMode() <> QBWorkHelper.QBRecordType._UnexpectedError_) Then

                Dim strTempMessage As String
                Dim frmCallee As FrmCallee

                strTempMessage = "Would you like to save change(s) before closing SourceLink?"
                'Show user prompt
                frmCallee = New FrmCallee()
                AddOwnedForm(frmCallee)
                frmCallee.TopMost = True
                frmCallee.FormBorderStyle = Windows.Forms.FormBorderStyle.FixedDialog
                frmCallee.StartPosition = FormStartPosition.CenterScreen
                frmCallee.ControlBox = False
                frmCallee.ShowInTaskbar = False
                frmCallee.lblMsg.Text = strTempMessage
                frmCallee.Activate()
                frmCallee.btnYes.Text = "Save"
                frmCallee.btnNo.Text = "Discard"
                'Show the results
                If frmCallee.ShowDialog(Me) = DialogResult.Yes Then
                    '---[Popup the dlg window]---'
                    DoSaveLinkedFiles()
                Else
                    UpdateBaseQBRecordAndPushTheCurrent(New QBRecordItem())
                    UpdateBaseLinkedFilesList(New ListOfLinkedItems())

                    UpdateGeminiWindow()
                End If
            Else
                UpdateBaseQBRecordAndPushTheCurrent(New QBRecordItem())
                UpdateBaseLinkedFilesList(New ListOfLinkedItems())

                UpdateGeminiWindow()
            End If
        Else
            UpdateBaseQBRecordAndPushTheCurrent(New QBRecordItem())
            UpdateBaseLinkedFilesList(New ListOfLinkedItems())

            UpdateGeminiWindow()
        End If
    End Sub

    ''' <summary>
    ''' Variant used before a permanent link fix. An edited list prompts Save or Cancel, and Cancel
    ''' keeps everything as it is. An unedited list is cleared with a history push.
    ''' </summary>
    Friend Function DoAskSaveOrNotForPermanentLinkFix() As Boolean
        If lstLinkedFiles.GetEverChanged() Then
            Dim strTempMessage As String
            Dim frmCallee As FrmCallee

            strTempMessage = "Would you like to save change(s) in SourceLink?"
            'Show user prompt
            frmCallee = New FrmCallee()
            AddOwnedForm(frmCallee)
            frmCallee.TopMost = True
            frmCallee.FormBorderStyle = Windows.Forms.FormBorderStyle.FixedDialog
            frmCallee.StartPosition = FormStartPosition.CenterScreen
            frmCallee.ControlBox = False
            frmCallee.ShowInTaskbar = False
            frmCallee.lblMsg.Text = strTempMessage
            frmCallee.Activate()
            frmCallee.btnYes.Text = "Save"
            frmCallee.btnNo.Text = "Cancel"
            'Show the results
            If frmCallee.ShowDialog(Me) = DialogResult.Yes Then
                '---[Popup the dlg window]---'
                DoSaveLinkedFiles()
            Else
                UpdateGeminiWindow()
            End If
        Else
            UpdateBaseQBRecordAndPushTheCurrent(New QBRecordItem())
            UpdateBaseLinkedFilesList(New ListOfLinkedItems())
            UpdateGeminiWindow()
        End If
    End Function


#End Region

#Region "Update GeminiWindow"
    ''' <summary>
    ''' Refreshes the display only when the main window is visible.
    ''' </summary>
    Private Sub UpdateGeminiWindow()
        If frmFrmMainWindow.Visible = True Then
            frmFrmMainWindow.UpdateFrmMainWindowDisplay()
        End If
    End Sub

    ''' <summary>
    ''' Re-derives the current record's note flag from MyNoteController before refreshing, so a note
    ''' created or deleted elsewhere is reflected in the window.
    ''' </summary>
    Friend Sub UpdateGeminiWindowForMyNote()
        If objMyNoteController.BolIsThereMyNoteFile(objQBRecordItem) Then
            objQBRecordItem.SetBolMyNote(True)
        Else
            objQBRecordItem.SetBolMyNote(False)
        End If
        If frmFrmMainWindow.Visible = True Then
            frmFrmMainWindow.UpdateFrmMainWindowDisplay()
        End If
    End Sub

    Friend Sub UpdateGeminiWindowForFilePathMapping()
        If frmFrmMainWindow.Visible = True Then
            frmFrmMainWindow.UpdateFrmMainWindowDisplay()
        End If
    End Sub
#End Region

    ''' <summary>
    ''' Opens the turbo folder viewer modeless. It is rooted at the mapped root when mapping is on
    ''' and at the turbo folder root otherwise. A visible viewer is reused and restored from
    ''' minimised. When turbo folder is disabled, only a notice is shown.
    ''' </summary>
    Friend Sub ShowTurboFolderViewer()
        Try
            If objGeminiConfig.EnableTurboFolder Then

                If frmFolderView Is Nothing Then
                    frmFolderView = New FrmTurboFolderViewer()
                    AddOwnedForm(frmFolderView)
                ElseIf Not frmFolderView.Visible Then
                    frmFolderView = New FrmTurboFolderViewer()
                    AddOwnedForm(frmFolderView)
                Else
                    '---[Bring it up to the very front]---'
                    If frmFolderView.WindowState = FormWindowState.Minimized Then frmFolderView.WindowState = FormWindowState.Normal
                End If

                frmFolderView.ShowDetailInSourceLinkOption = True
                If objGeminiConfig.EnableTurboFolderMapping Then
                    frmFolderView.SetRootOfTurboFolder(objGeminiConfig.RootOfTurboFolderMapping, Callback.strCompanyFileName, objGeminiConfig)
                Else
                    frmFolderView.SetRootOfTurboFolder(objGeminiConfig.RootOfTurboFolder, Callback.strCompanyFileName, objGeminiConfig)
                End If

                frmFolderView.StartPosition = FormStartPosition.CenterScreen
                frmFolderView.TopMost = True
                frmFolderView.TopMost = objGeminiConfig.GetAlwaysTopMost()
                frmFolderView.ShowInTaskbar = True
                frmFolderView.Visible = True
                frmFolderView.Activate()
            Else
                ShowNoticeWindow("TurboFolder is not enabled.")
            End If

        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub

#Region "My Note"

    ''' <summary>
    ''' Sets the record's note flag from whether its note file exists in the note folder. When the
    ''' folder is missing, it is created and the flag set to False.
    ''' </summary>
    Private Sub CheckMyNoteDirectory(ByVal objListRecord As QBRecordAndItsList)
        If Directory.Exists(Callback.strNewMyNotePath) = True Then
            '---[Check before opening]---'
            If System.IO.File.Exists(Callback.strNewMyNotePath & objListRecord.GetQBRecordItem().GetMyNoteFileName()) Then
                objListRecord.GetQBRecordItem().SetBolMyNote(True)
            Else
                objListRecord.GetQBRecordItem().SetBolMyNote(False)
            End If
        Else
            objListRecord.GetQBRecordItem().SetBolMyNote(False)
            Directory.CreateDirectory(Callback.strNewMyNotePath)
        End If
    End Sub

    ''' <summary>
    ''' Opens the note for the given ID first, then looks the record up and hands the result to the
    ''' note controller.
    ''' </summary>
    Friend Sub ShowMyNote(ByVal strTxnListID As String, ByVal enmQBRecordType As QBWorkHelper.QBRecordType)
        objMyNoteController.ShowMyNote(strTxnListID)
        Dim objQBRecordAndList As QBRecordAndItsList
        objQBRecordAndList = QBWorkHelper.SearchQBRecordAndItsList(strTxnListID, enmQBRecordType)
        objMyNoteController.AddQBRecordToMyNote(objQBRecordAndList.GetQBRecordItem())

    End Sub

    Friend Sub ShowMyNote()
        objMyNoteController.ShowMyNote(objQBRecordItem)
    End Sub

    Friend Function IsThisHotNote() As Boolean
        Return objMyNoteController.IsThisHotNote(objQBRecordItem.GetListTxnID())
    End Function

    Friend Sub CloseAndSaveAllMyNote()
        objMyNoteController.SaveAndCloseAllMyNote()
    End Sub

    Friend Sub ShowHighPriorityNoteList()
        objMyNoteController.ShowHighPriorityList()
    End Sub

#End Region

#Region "File Path Mapping"
    ''' <summary>
    ''' Reuses a visible mapping window or builds a new one, then shows it modally.
    ''' </summary>
    Friend Sub ShowFilePathMapping()
        If frmFilePathMappingWindow Is Nothing Then
            frmFilePathMappingWindow = New FrmFilePathMapping()
            AddOwnedForm(frmFilePathMappingWindow)
        ElseIf Not frmFilePathMappingWindow.Visible Then
            frmFilePathMappingWindow = New FrmFilePathMapping()
            AddOwnedForm(frmFilePathMappingWindow)
        End If
        frmFilePathMappingWindow.TopMost = True
        frmFilePathMappingWindow.TopMost = objGeminiConfig.GetAlwaysTopMost()
        frmFilePathMappingWindow.Activate()
        frmFilePathMappingWindow.ShowDialog()
    End Sub

    ''' <summary>
    ''' Loads mapping rules from the encrypted per-company, per-user .dat file. Each rule is
    ''' appended to objFileMappingCondition without clearing what it already holds. Items are split
    ''' on '*'. Each CDTN: item is split on '|', with a From part counting 1 and a To part counting
    ''' 10, so only a total of 11 (one of each) adds a rule. Without a file, a new file holding a
    ''' '0' line and an EOF line is created.
    ''' </summary>
    Friend Sub ReadFilePathMappingCondition()
        Dim strTemp As String = Callback.strNewMyNotePath & GetFilePathMappingCNDFileName()

        If FileManager.FileExist(strTemp) Then
            Dim strContent, strItems(), strItem As String
            Dim i As Integer
            Dim strDictionary() As String
            Dim strTempItem As String
            Dim intSwitch As Integer
            Dim intTempResult As Integer
            Dim strFrom As String
            Dim strTo As String

            strContent = ""
            Encryption.DecryptFile(strTemp, strContent, Callback.STR_SKEY)
            strItems = strContent.Split("*")

            For intTempResult = 0 To strItems.Length() - 1
                strItem = strItems(intTempResult)
                ' Empty items, such as the one left after a trailing '*', are skipped.
                If strItem.Length() = 0 Then
                    Continue For

                ElseIf strItem = STR_FPMC_EOF Then
                    Exit For

                ElseIf strItem.StartsWith(STR_FPMC_CONDITION) Then
                    strTempItem = strItem.Substring(STR_FPMC_CONDITION.Length())
                    strDictionary = strTempItem.Split("|")

                    ' Example: From and To give 1 + 10 = 11 and add the rule. A missing To gives
                    ' 1, and two Froms plus a To give 12; neither adds a rule.
                    intSwitch = 0
                    For i = 0 To strDictionary.Length() - 1
                        If strDictionary(i).StartsWith(STR_FPMC_FROM) Then
                            strFrom = strDictionary(i).Substring(STR_FPMC_FROM.Length())
                            intSwitch += 1

                        ElseIf strDictionary(i).StartsWith(STR_FPMC_TO) Then
                            strTo = strDictionary(i).Substring(STR_FPMC_TO.Length())
                            intSwitch += 10

                        End If
                    Next

                    If intSwitch = 11 Then
                        'Finish one MapConfigItem here and add it to the objFileMappingCondition.
                        objFileMappingCondition.AddFilePathMappingCondition(strFrom, strTo)
                    End If
                End If
            Next
        Else
            ' The new file contains no CDTN: item, so reading it later adds no rules.
            Dim strTemp1 As String

            strTemp1 = ""
            strTemp1 = strTemp1 & "0" & vbCrLf
            strTemp1 = strTemp1 & STR_FPMC_EOF & vbCrLf
            Call Encryption.EncryptFile(strTemp1, strTemp, Callback.STR_SKEY)
        End If
    End Sub

    ''' <summary>
    ''' Writes each rule as 'CDTN:From:&lt;from&gt;|To:&lt;to&gt;*' and ends with EOF and a newline,
    ''' the layout ReadFilePathMappingCondition parses. Example: one rule from C:\Old to D:\New
    ''' gives 'CDTN:From:C:\Old|To:D:\New*EOF'.
    ''' </summary>
    Friend Sub SaveFilePathMappingCondition()
        Dim i As Integer
        Dim strTemp As String = Callback.strNewMyNotePath & GetFilePathMappingCNDFileName()
        Dim strContent As String = ""
        Dim objTempMapping As FilePathMappingCondition.FilPathMappingConditionItem

        For i = 0 To objFileMappingCondition.GetNumberOfItmes() - 1
            objTempMapping = objFileMappingCondition.GetFilePathMappingConfitionItem(i)
            strContent = strContent & "CDTN:" & "From:" & objTempMapping.GetReplaceFrom() & "|" & STR_FPMC_TO & objTempMapping.GetReplaceTo() & "*"
        Next

        strContent = strContent & STR_FPMC_EOF & vbCrLf

        Call Encryption.EncryptFile(strContent, strTemp, Callback.STR_SKEY)
    End Sub

    ''' <summary>
    ''' The name is the absolute string hash of '&lt;company file name&gt;-&lt;Windows user&gt;'
    ''' plus '.dat', giving one mapping file per company and user in the note folder.
    ''' </summary>
    Private Function GetFilePathMappingCNDFileName() As String
        Dim strTempResult As String
        Dim strCompanyFileName As String
        Dim strWinUserLogIn As String

        strCompanyFileName = Callback.strCompanyFileName
        strWinUserLogIn = SystemInformation.UserName()
        strTempResult = strCompanyFileName & "-" & strWinUserLogIn
        Return System.Math.Abs(strTempResult.GetHashCode()).ToString() & ".dat"
    End Function

    ''' <summary>
    ''' Same hash key as the mapping file but with the '.dp' suffix; it names the config file.
    ''' </summary>
    Private Function GetConfigFileName() As String
        Dim strTempResult As String
        Dim strCompanyFileName As String
        Dim strWinUserLogIn As String

        strCompanyFileName = Callback.strCompanyFileName
        strWinUserLogIn = SystemInformation.UserName()
        strTempResult = strCompanyFileName & "-" & strWinUserLogIn
        Return System.Math.Abs(strTempResult.GetHashCode()).ToString() & ".dp"
    End Function

    Friend Function GetFilePathMappingCondition() As FilePathMappingCondition
        Return objFileMappingCondition
    End Function

    ''' <summary>
    ''' Replaces the rules and saves them at once, so the file always matches the object in memory.
    ''' </summary>
    Friend Sub SetFilePathMappingCondition(ByVal objNewFPMCondition As FilePathMappingCondition)
        objFileMappingCondition = objNewFPMCondition
        SaveFilePathMappingCondition()
    End Sub

#End Region

#Region "ReLink"
    ''' <summary>
    ''' Resolves unsaved edits first, then opens the ReLink dialog modally.
    ''' </summary>
    Friend Sub ShowReLink()
        DoAskSaveOrNot(True)

        If frmReLinkWindow Is Nothing Then
            frmReLinkWindow = New FrmReLink()
            AddOwnedForm(frmReLinkWindow)
        ElseIf Not frmReLinkWindow.Visible Then
            frmReLinkWindow = New FrmReLink()
            AddOwnedForm(frmReLinkWindow)
        End If
        frmReLinkWindow.TopMost = True
        frmReLinkWindow.TopMost = objGeminiConfig.GetAlwaysTopMost()
        frmReLinkWindow.Activate()
        frmReLinkWindow.ShowDialog()
    End Sub

    ''' <summary>
    ''' Rewrites stored link paths for a set of records in one QBFC session. Phase one writes the
    ''' first record's current links back unchanged, or a no-link entry when it has none, and aborts
    ''' with a message on the first error code. Phase two replaces strReplaceFrom with strReplaceTo
    ''' in every link of every record. It sends a modify request only for paths that change and
    ''' lists its errors after closing the session. Returns True after phase two, and the default
    ''' False after an exception.
    ''' </summary>
    Friend Function PerformReLink(ByVal objArrLstOfQBRecordAndItsList As ArrayList, _
                    ByVal strReplaceFrom As String, ByVal strReplaceTo As String) As Boolean
        Dim frmSaving As FrmPleaseWait
        Dim objQBSessionManager As QBFC5Lib.QBSessionManager
        Try
            frmSaving = New FrmPleaseWait()
            AddOwnedForm(frmSaving)
            frmSaving.ShowInTaskbar = False
            frmSaving.Begin("Please wait: Saving the list.")
            frmSaving.lbl_Message.TextAlign = ContentAlignment.MiddleLeft
            frmSaving.TopMost = True
            frmSaving.Visible = True
            frmSaving.Update()

            '---[Set up the session]---'
            bolConnectionOpen = True
            objQBSessionManager = New QBFC5Lib.QBSessionManagerClass()
            objQBSessionManager.OpenConnection("", "SourceLink")
            objQBSessionManager.BeginSession("", QBFC5Lib.ENOpenMode.omDontCare)

            Dim objMsgSetRequest1 As QBFC5Lib.IMsgSetRequest
            objMsgSetRequest1 = objQBSessionManager.CreateMsgSetRequest("US", 3, 0)
            objMsgSetRequest1.ClearRequests()
            objMsgSetRequest1.Attributes.OnError = QBFC5Lib.ENRqOnError.roeStop

            Dim i As Integer, j As Integer

            '---[Reset the link in the list]---'
            Dim objDummyResponse As QBFC5Lib.IMsgSetResponse
            Dim objTempListItem As ListOfLinkedItems
            Dim objTempQBRecord, objTempQBRecord2 As QBRecordItem
            Dim qbDataExtAdd As QBFC5Lib.IDataExtAdd
            Dim qbDataExtMod As QBFC5Lib.IDataExtMod
            Dim strTempValue As String
            Dim strTempFilePath As String

            ' Phase one uses only element 0 of the list.
            If objArrLstOfQBRecordAndItsList.Count() > 0 Then
                Dim objTempQBReldAndItsList As QBRecordAndItsList
                objTempQBReldAndItsList = objArrLstOfQBRecordAndItsList(0)

                objTempListItem = objTempQBReldAndItsList.GetListOfLinkedFiles()
                objTempQBRecord2 = objTempQBReldAndItsList.GetQBRecordItem()

                ' A record with no links gets one add request under LinkedFile01 with the value
                ' 'N|<max>|'. The record's max link number is used when the record already has
                ' data extensions, otherwise 1.
                If objTempListItem.GetNumberofFiles() = 0 Then
                    qbDataExtAdd = objMsgSetRequest1.AppendDataExtAddRq()
                    qbDataExtAdd.OwnerID.SetValue(STR_GUID)
                    qbDataExtAdd.DataExtName.SetValue(STR_DATAEXT_NAME_LINE(0))
                    If objTempQBRecord2.GetIsThereDataExt() Then
                        strTempValue = STR_NOLINK_PREFIX & "|" & objTempListItem.GetMaxLinkNumber().ToString() & "|"
                    Else
                        strTempValue = STR_NOLINK_PREFIX & "|" & "1" & "|"
                    End If
                    qbDataExtAdd.DataExtValue.SetValue(strTempValue)
                    QBWorkHelper.AppendDataExtAdd(qbDataExtAdd, objTempQBRecord2)

                Else
                    ' Each link j is rewritten under slot j with its current path. Example: three
                    ' links with max 5 give 'C|5|p0', 'C|5|p1' and 'E|5|p2'.
                    For j = 0 To objTempListItem.GetNumberofFiles() - 1
                        strTempFilePath = objTempListItem.GetFullPath(j)

                        qbDataExtMod = objMsgSetRequest1.AppendDataExtModRq()
                        qbDataExtMod.OwnerID.SetValue(STR_GUID)
                        qbDataExtMod.DataExtName.SetValue(STR_DATAEXT_NAME_LINE(j))

                        If j = objTempListItem.GetNumberofFiles() - 1 Then
                            strTempValue = STR_END_PREFIX & "|" & objTempListItem.GetMaxLinkNumber().ToString() & "|" & strTempFilePath
                        Else
                            strTempValue = STR_CONTINUE_PREFIX & "|" & objTempListItem.GetMaxLinkNumber().ToString() & "|" & strTempFilePath
                        End If

                        qbDataExtMod.DataExtValue.SetValue(strTempValue)
                        QBWorkHelper.AppendDataExtMod(qbDataExtMod, objTempQBRecord2.GetQBRecordMode(), objTempQBRecord2.GetListTxnID())
                    Next
                End If

                ' The Callback block flag is raised only for the duration of the QBFC request.
                Callback.ChangeTheBlockStatus(True)
                objDummyResponse = objQBSessionManager.DoRequests(objMsgSetRequest1)
                Callback.ChangeTheBlockStatus(False)

                ' Each of these status codes closes the wait form, shows its message, closes the
                ' session and returns False.
                If objDummyResponse.ResponseList Is Nothing = False Then
                    For i = 0 To objDummyResponse.ResponseList.Count - 1
                        Dim objRsp As QBFC5Lib.IResponse
                        objRsp = objDummyResponse.ResponseList.GetAt(i)
                        If objRsp.StatusCode = 3120 Then
                            frmSaving.Close()
                            'Popup a notice window 2: Data Extension Only
                            Dim strTempMessage As String
                            strTempMessage = ""
                            strTempMessage += "This record is not found in QuickBooks." & vbCrLf
                            strTempMessage += "Please check if this record has been deleted in QuickBooks."

                            ShowNoticeWindow(strTempMessage)
                            objQBSessionManager.EndSession()
                            objQBSessionManager.CloseConnection()
                            bolConnectionOpen = False
                            Return False
                        ElseIf objRsp.StatusCode = 3170 Then
                            frmSaving.Close()

                            Dim strTempMessage As String
                            strTempMessage = ""
                            strTempMessage += "QuickBooks cannot access a specific field of this record type." & vbCrLf
                            strTempMessage += vbCrLf
                            strTempMessage += "One of possible reasons is because the Tax Field is left blank." & vbCrLf
                            strTempMessage += "Please select appropriate Sales Tax item in the Tax field." & vbCrLf

                            Show31070ErrorWindow(strTempMessage)
                            objQBSessionManager.EndSession()
                            objQBSessionManager.CloseConnection()
                            bolConnectionOpen = False
                            Return False
                        ElseIf objRsp.StatusCode = 3175 Then
                            '---[This record has been modified in QB]---'
                            frmSaving.Close()
                            Dim strTempMessage As String

                            strTempMessage = ""
                            strTempMessage += "The record has been modified in QuickBooks." & vbCrLf
                            strTempMessage += vbCrLf
                            strTempMessage += "Please save, close, or re-open the record in QuickBooks, before saving the changes in SourceLink." & vbCrLf

                            Show31070ErrorWindow(strTempMessage)
                            objQBSessionManager.EndSession()
                            objQBSessionManager.CloseConnection()
                            bolConnectionOpen = False
                            Return False

                        ElseIf objRsp.StatusCode = 3260 Then
                            frmSaving.Close()

                            Dim strTempMessage As String
                            strTempMessage = ""
                            strTempMessage += "Insufficient permission to perform ReLink in this record type in QuickBooks." & vbCrLf
                            strTempMessage += vbCrLf
                            strTempMessage += "Please contact your QuickBooks admin to verify the permission setting of the current user." & vbCrLf

                            Show31070ErrorWindow(strTempMessage)
                            objQBSessionManager.EndSession()
                            objQBSessionManager.CloseConnection()
                            bolConnectionOpen = False
                            Return False

                        ElseIf objRsp.StatusCode <> 0 Then
                            frmSaving.Close()
                            Dim strTempMessage As String
                            strTempMessage = ""
                            strTempMessage += "Unexpected error has occurred while processing. (" & objRsp.StatusCode.ToString() & ")" & vbCrLf
                            strTempMessage += vbCrLf
                            strTempMessage += "Please contact Contoso Tech Support." & vbCrLf

                            Show31070ErrorWindow(strTempMessage)
                            objQBSessionManager.EndSession()
                            objQBSessionManager.CloseConnection()
                            bolConnectionOpen = False
                            Return False
                        End If
                    Next i
                End If
            End If

            ' The same request set is reused for phase two after phase one's requests are cleared.
            objMsgSetRequest1.ClearRequests()
            objMsgSetRequest1.Attributes.OnError = QBFC5Lib.ENRqOnError.roeStop

            For i = 0 To objArrLstOfQBRecordAndItsList.Count - 1
                Dim objTempQBReldAndItsList As QBRecordAndItsList
                objTempQBReldAndItsList = objArrLstOfQBRecordAndItsList(i)

                objTempListItem = objTempQBReldAndItsList.GetListOfLinkedFiles()
                objTempQBRecord = objTempQBReldAndItsList.GetQBRecordItem()

                For j = 0 To objTempListItem.GetNumberofFiles() - 1
                    Dim strFromFile, strToSaveFile As String
                    strFromFile = objTempListItem.GetFullPath(j)
                    ' String.Replace changes every occurrence, not only a leading prefix, and is
                    ' case-sensitive. Example: replacing 'C:\Old' with 'D:\New' turns
                    ' 'C:\Old\a.pdf' into 'D:\New\a.pdf'.
                    strToSaveFile = strFromFile.Replace(strReplaceFrom, strReplaceTo)

                    ' Unchanged paths send no request, so a record whose links all miss the
                    ' pattern is left untouched.
                    If String.Compare(strFromFile, strToSaveFile) = 0 Then
                        '---[do nothing]---'
                    Else
                        qbDataExtMod = objMsgSetRequest1.AppendDataExtModRq()
                        qbDataExtMod.OwnerID.SetValue(STR_GUID)
                        qbDataExtMod.DataExtName.SetValue(STR_DATAEXT_NAME_LINE(j))

                        ' The E/C prefix follows the link's position in the full list, so the last
                        ' link keeps E even when only earlier links change.
                        If j = objTempListItem.GetNumberofFiles() - 1 Then
                            strTempValue = STR_END_PREFIX & "|" & objTempListItem.GetMaxLinkNumber().ToString() & "|" & strToSaveFile
                        Else
                            strTempValue = STR_CONTINUE_PREFIX & "|" & objTempListItem.GetMaxLinkNumber().ToString() & "|" & strToSaveFile
                        End If

                        qbDataExtMod.DataExtValue.SetValue(strTempValue)
                        QBWorkHelper.AppendDataExtMod(qbDataExtMod, objTempQBRecord.GetQBRecordMode(), objTempQBRecord.GetListTxnID())
                    End If
                Next j
                frmSaving.Update()
            Next i

            Callback.ChangeTheBlockStatus(True)
            Dim objMsgSetResponse1 As QBFC5Lib.IMsgSetResponse
            objMsgSetResponse1 = objQBSessionManager.DoRequests(objMsgSetRequest1)
            Callback.ChangeTheBlockStatus(False)

            ' The session is closed before reporting, so the per-request notices do not hold the
            ' connection open.
            frmSaving.Visible = False
            frmSaving.Close()
            objQBSessionManager.EndSession()
            objQBSessionManager.CloseConnection()
            bolConnectionOpen = False

            If objMsgSetResponse1.ResponseList Is Nothing = False Then
                For i = 0 To objMsgSetResponse1.ResponseList.Count - 1
                    Dim objRsp As QBFC5Lib.IResponse
                    objRsp = objMsgSetResponse1.ResponseList.GetAt(i)
                    ' Each non-zero status is reported with its index among the modify requests
                    ' sent, not among records or links.
                    If objRsp.StatusCode <> 0 Then
                        ShowNoticeWindow("Request index " & i.ToString() & _
                                            " has error code " & _
                                            objRsp.StatusCode.ToString() & vbCrLf & _
                                            objRsp.StatusMessage)
                    End If
                Next i
            End If
            ShowSmallNoticeWindow("Done.", "SourceLink")
            Return True
        Catch ex As Exception
            '---[Something's wrong]---'
            '---[Popup the dlg window]---'
            If Not frmSaving Is Nothing Then
                frmSaving.Close()
            End If
            ShowNoticeWindow("Unexpected error has occurred:" & vbCrLf & ex.Message, "[FSLB-221]")
            If Not objQBSessionManager Is Nothing Then
                objQBSessionManager.EndSession()
                objQBSessionManager.CloseConnection()
            End If
        End Try
    End Function

#End Region

#Region "Verify Link"
    ''' <summary>
    ''' Shows the verify dialog modally at its saved geometry, adding extra columns when any mapping
    ''' rule exists. Afterwards it stores the dialog's final geometry in the config and the
    ''' registry. The size and position can still be read after ShowDialog returns because a modal
    ''' form is hidden, not disposed, when it closes.
    ''' </summary>
    Friend Sub ShowVerifyWindow()
        If frmVerifyLinkWindow Is Nothing Then
            frmVerifyLinkWindow = New FrmVerifyLink()
            AddOwnedForm(frmVerifyLinkWindow)
        ElseIf Not frmVerifyLinkWindow.Visible Then
            frmVerifyLinkWindow = New FrmVerifyLink()
            AddOwnedForm(frmVerifyLinkWindow)
        End If
        frmVerifyLinkWindow.TopMost = True
        frmVerifyLinkWindow.TopMost = objGeminiConfig.GetAlwaysTopMost()
        frmVerifyLinkWindow.ShowInTaskbar = False

        frmVerifyLinkWindow.Height = objGeminiConfig.VerifyHeight
        frmVerifyLinkWindow.Width = objGeminiConfig.VerifyWidth
        frmVerifyLinkWindow.Top = objGeminiConfig.VerifyTop
        frmVerifyLinkWindow.Left = objGeminiConfig.VerifyLeft

        If objFileMappingCondition.GetNumberOfItmes() = 0 Then
            frmVerifyLinkWindow.SetVerifyColumnsMode(False)
        Else
            frmVerifyLinkWindow.SetVerifyColumnsMode(True)
        End If

        frmVerifyLinkWindow.ShowDialog(Me)

        UpdateGeminiWindow()

        objGeminiConfig.VerifyHeight = frmVerifyLinkWindow.Height
        objGeminiConfig.VerifyWidth = frmVerifyLinkWindow.Width
        objGeminiConfig.VerifyTop = frmVerifyLinkWindow.Top
        objGeminiConfig.VerifyLeft = frmVerifyLinkWindow.Left

        WriteFormSizeAndLocInReg()
    End Sub

    ''' <summary>
    ''' Applies the path-mapping rules permanently to the current record's stored links. Unsaved
    ''' edits must be saved first; Cancel returns False with nothing changed. Each link whose mapped
    ''' path differs gets a modify request in one QBFC batch, and errors are listed per request. The
    ''' record is then reloaded through ShowGeminiWithRevert, so the window shows the stored paths.
    ''' </summary>
    Friend Function PerformPermanentFixForCurrRecord() As Boolean
        Dim objQBSessionManager As QBFC5Lib.QBSessionManager
        Dim frmSaving As FrmPleaseWait
        Try
            Dim objListItem As ListOfLinkedItems
            Dim objQBRecord As QBRecordItem
            ' References are taken before saving because a successful DoSaveLinkedFiles moves the
            ' window to an empty record and list. These locals keep the just-saved ones.
            objListItem = lstLinkedFiles
            objQBRecord = objQBRecordItem

            If lstLinkedFiles.GetEverChanged() Then
                Dim strTempMessage As String
                Dim frmCallee As FrmCallee

                strTempMessage = "Would you like to save change(s) in SourceLink?"
                'Show user prompt
                frmCallee = New FrmCallee()
                AddOwnedForm(frmCallee)
                frmCallee.TopMost = True
                frmCallee.FormBorderStyle = Windows.Forms.FormBorderStyle.FixedDialog
                frmCallee.StartPosition = FormStartPosition.CenterScreen
                frmCallee.ControlBox = False
                frmCallee.ShowInTaskbar = False
                frmCallee.lblMsg.Text = strTempMessage
                frmCallee.Activate()
                frmCallee.btnYes.Text = "Save"
                frmCallee.btnNo.Text = "Cancel"

                'Show the results
                If frmCallee.ShowDialog(Me) = DialogResult.No Then
                    Exit Function
                End If

                If Not frmVerifyLinkWindow Is Nothing Then
                    frmVerifyLinkWindow.Activate()
                    frmVerifyLinkWindow.Update()
                End If
                '---[Popup the dlg window]---'
                DoSaveLinkedFiles()
                ' Puts the saved record back as current, without history, so the reload at the end
                ' targets it.
                UpdateBaseQBRecord(objQBRecord)
            End If

            If Not frmVerifyLinkWindow Is Nothing Then
                frmVerifyLinkWindow.Activate()
                frmVerifyLinkWindow.Update()
            End If

            frmSaving = New FrmPleaseWait()
            AddOwnedForm(frmSaving)
            frmSaving.ShowInTaskbar = False
            frmSaving.Begin("Please wait: Saving the list.")
            frmSaving.lbl_Message.TextAlign = ContentAlignment.MiddleLeft
            frmSaving.TopMost = True
            frmSaving.Visible = True
            frmSaving.Update()

            '---[Set up the session]---'
            bolConnectionOpen = True
            objQBSessionManager = New QBFC5Lib.QBSessionManagerClass()
            objQBSessionManager.OpenConnection("", "SourceLink")
            objQBSessionManager.BeginSession("", QBFC5Lib.ENOpenMode.omDontCare)

            Dim objMsgSetRequest1 As QBFC5Lib.IMsgSetRequest
            objMsgSetRequest1 = objQBSessionManager.CreateMsgSetRequest("US", 3, 0)
            objMsgSetRequest1.ClearRequests()
            objMsgSetRequest1.Attributes.OnError = QBFC5Lib.ENRqOnError.roeStop

            Dim i As Integer

            Dim strFromFile, strToSaveFile As String
            Dim qbDataExtMod As QBFC5Lib.IDataExtMod
            Dim strTempValue As String

            For i = 0 To objListItem.GetNumberofFiles() - 1
                strFromFile = objListItem.GetFullPath(i)
                ' GetReplacedPath applies the mapping rules; an unchanged result sends no request.
                strToSaveFile = objFileMappingCondition.GetReplacedPath(strFromFile)
                If String.Compare(strFromFile, strToSaveFile) = 0 Then
                    '---[do nothing]---'
                Else
                    qbDataExtMod = objMsgSetRequest1.AppendDataExtModRq()
                    qbDataExtMod.OwnerID.SetValue(STR_GUID)
                    qbDataExtMod.DataExtName.SetValue(STR_DATAEXT_NAME_LINE(i))

                    ' The prefix follows the slot's position in the whole list, as in
                    ' PerformReLink.
                    If i = objListItem.GetNumberofFiles() - 1 Then
                        strTempValue = STR_END_PREFIX & "|" & objListItem.GetMaxLinkNumber().ToString() & "|" & strToSaveFile
                    Else
                        strTempValue = STR_CONTINUE_PREFIX & "|" & objListItem.GetMaxLinkNumber().ToString() & "|" & strToSaveFile
                    End If

                    qbDataExtMod.DataExtValue.SetValue(strTempValue)
                    QBWorkHelper.AppendDataExtMod(qbDataExtMod, objQBRecord.GetQBRecordMode(), objQBRecord.GetListTxnID())
                End If
            Next

            Callback.ChangeTheBlockStatus(True)
            Dim objMsgSetResponse1 As QBFC5Lib.IMsgSetResponse
            objMsgSetResponse1 = objQBSessionManager.DoRequests(objMsgSetRequest1)
            Callback.ChangeTheBlockStatus(False)

            objQBSessionManager.EndSession()
            objQBSessionManager.CloseConnection()
            bolConnectionOpen = False

            If objMsgSetResponse1.ResponseList Is Nothing = False Then
                For i = 0 To objMsgSetResponse1.ResponseList.Count - 1
                    Dim objRsp As QBFC5Lib.IResponse
                    objRsp = objMsgSetResponse1.ResponseList.GetAt(i)
                    If objRsp.StatusCode <> 0 Then
                        ShowNoticeWindow("Request index " & i.ToString() & _
                                            " has error code " & objRsp.StatusCode.ToString() & vbCrLf & _
                                            objRsp.StatusMessage)
                    End If
                Next i
            End If

            frmSaving.Visible = False
            frmSaving.Close()

            ' The reload replaces the window's list with what is now stored on the record.
            ShowGeminiWithRevert()

            If Not frmVerifyLinkWindow Is Nothing Then
                frmVerifyLinkWindow.Activate()
                frmVerifyLinkWindow.Update()
            End If

            ShowSmallNoticeWindow("Done.", "SourceLink")
            Return True

        Catch ex As Exception
            If Not frmSaving Is Nothing Then
                frmSaving.Close()
            End If
            ShowNoticeWindow("Unexpected error has occurred:" & vbCrLf & ex.Message, "[FSLB-231]")
            If Not objQBSessionManager Is Nothing Then
                objQBSessionManager.EndSession()
                objQBSessionManager.CloseConnection()
            End If
        End Try
    End Function
#End Region

#Region "Notice Windows"

    ''' <summary>
    ''' The notice helpers show a message modally in a fixed dialog owned by this form and centred
    ''' on screen. The small variants use FrmSmallNotice, and the others use FrmNotice with
    ''' left-aligned text.
    ''' </summary>
    Private Sub ShowSmallNoticeWindow(ByVal strMessage As String)
        Dim frmNotice As FrmSmallNotice
        frmNotice = New FrmSmallNotice()
        AddOwnedForm(frmNotice)
        frmNotice.Text = "Warning"
        frmNotice.TopMost = True
        frmNotice.FormBorderStyle = FormBorderStyle.FixedDialog
        frmNotice.StartPosition = FormStartPosition.CenterScreen
        frmNotice.Label.Text = strMessage
        frmNotice.MinimizeBox = False
        frmNotice.MaximizeBox = False
        frmNotice.ShowDialog(Me)
    End Sub

    ''' <summary>
    ''' The second argument replaces the default 'Warning' caption.
    ''' </summary>
    Private Sub ShowSmallNoticeWindow(ByVal strMessage As String, ByVal strFormText As String)
        Dim frmNotice As FrmSmallNotice
        frmNotice = New FrmSmallNotice()
        AddOwnedForm(frmNotice)
        frmNotice.Text = strFormText
        frmNotice.TopMost = True
        frmNotice.FormBorderStyle = FormBorderStyle.FixedDialog
        frmNotice.StartPosition = FormStartPosition.CenterScreen
        frmNotice.Label.Text = strMessage
        frmNotice.MinimizeBox = False
        frmNotice.MaximizeBox = False
        frmNotice.ShowDialog(Me)
    End Sub

    Private Sub ShowNoticeWindow(ByVal strMessage As String)
        Dim frmNotice As FrmNotice
        frmNotice = New FrmNotice()
        AddOwnedForm(frmNotice)
        frmNotice.Text = "Warning"
        frmNotice.Label.TextAlign = ContentAlignment.MiddleLeft
        frmNotice.TopMost = True
        frmNotice.FormBorderStyle = FormBorderStyle.FixedDialog
        frmNotice.StartPosition = FormStartPosition.CenterScreen
        frmNotice.Label.Text = strMessage
        frmNotice.MinimizeBox = False
        frmNotice.MaximizeBox = False
        frmNotice.ShowDialog(Me)
    End Sub

    ''' <summary>
    ''' The caption becomes 'Warning ' plus the given code, for example 'Warning [FSLB-101]'.
    ''' </summary>
    Private Sub ShowNoticeWindow(ByVal strMessage As String, ByVal strErrorCode As String)
        Dim frmNotice As FrmNotice
        frmNotice = New FrmNotice()
        AddOwnedForm(frmNotice)
        frmNotice.Text = "Warning " & strErrorCode
        frmNotice.Label.TextAlign = ContentAlignment.MiddleLeft
        frmNotice.TopMost = True
        frmNotice.FormBorderStyle = FormBorderStyle.FixedDialog
        frmNotice.StartPosition = FormStartPosition.CenterScreen
        frmNotice.Label.Text = strMessage
        frmNotice.MinimizeBox = False
        frmNotice.MaximizeBox = False
        frmNotice.ShowDialog(Me)
    End Sub

    ''' <summary>
    ''' Shows the given message in Frm3170ErrorNotice. This class uses it for permission,
    ''' modified-record and field errors alike.
    ''' </summary>
    Private Sub Show31070ErrorWindow(ByVal strMessage As String)
        Dim frm3170ErrorNotice As Frm3170ErrorNotice
        frm3170ErrorNotice = New Frm3170ErrorNotice()
        AddOwnedForm(frm3170ErrorNotice)
        frm3170ErrorNotice.Text = "Warning"
        frm3170ErrorNotice.TopMost = True
        frm3170ErrorNotice.FormBorderStyle = FormBorderStyle.FixedDialog
        frm3170ErrorNotice.StartPosition = FormStartPosition.CenterScreen
        frm3170ErrorNotice.lbl_Msg.Text = strMessage
        frm3170ErrorNotice.MinimizeBox = False
        frm3170ErrorNotice.MaximizeBox = False
        frm3170ErrorNotice.ShowDialog(Me)
    End Sub

#End Region

#Region "Valid Server User List"

    ''' <summary>
    ''' Checks the licence file for the current Windows user. The decrypted text is split on '|':
    ''' field 0 names the server edition and the fields after it are user names. The 5-user and
    ''' 10-user editions keep at most 5 or 10 names, the selective unlimited edition keeps all, the
    ''' all-user edition accepts anyone, and an unrecognised edition keeps none. The kept names fill
    ''' ValidUserList and are compared case-insensitively with the Windows user name.
    ''' </summary>
    Friend Function bolIsThisValidServerUser(ByRef strErrMsg As String) As Boolean
        Try
            If FileManager.FileExist(Callback.strLicenseFileLocation & Callback.strLicenseFileName) Then
                Dim strContent As String = ""
                Encryption.DecryptFile(Callback.strLicenseFileLocation & Callback.strLicenseFileName, strContent, Callback.STR_SKEY)

                Dim strTempArray() As String = strContent.Split("|")
                ' A file with only one field skips all of this, and the function ends with the
                ' Boolean default False and strErrMsg unchanged.
                If strTempArray.Length() > 1 Then
                    Dim i As Integer, j As Integer
                    j = strTempArray.Length() - 1
                    If strTempArray(0) = GeminiConfig.ServerVersionType.Server5UserVersion.ToString Then
                        objGeminiConfig.ServerType = GeminiConfig.ServerVersionType.Server5UserVersion
                        ' Example: 'Server5UserVersion|u1|u2|u3|u4|u5|u6' has 7 fields, so j =
                        ' Min(5, 6) = 5, and u6 is neither stored nor accepted.
                        j = Math.Min(5, j)
                    ElseIf strTempArray(0) = GeminiConfig.ServerVersionType.Server10UserVersion.ToString Then
                        objGeminiConfig.ServerType = GeminiConfig.ServerVersionType.Server10UserVersion
                        j = Math.Min(INT_MAX_NUM, j)
                    ElseIf strTempArray(0) = GeminiConfig.ServerVersionType.ServerUnlimitedUserVersionSelectiveUser.ToString Then
                        objGeminiConfig.ServerType = GeminiConfig.ServerVersionType.ServerUnlimitedUserVersionSelectiveUser
                    ElseIf strTempArray(0) = GeminiConfig.ServerVersionType.ServerUnlimitedUserVersionAllUser.ToString Then
                        objGeminiConfig.ServerType = GeminiConfig.ServerVersionType.ServerUnlimitedUserVersionAllUser
                    Else
                        ' Unrecognised edition: j = 0, so the user list stays empty and the name
                        ' check fails.
                        j = 0
                    End If

                    objGeminiConfig.ValidUserList = New ArrayList()
                    For i = 1 To j
                        objGeminiConfig.ValidUserList.Add(strTempArray(i))
                    Next

                    If objGeminiConfig.ServerType = GeminiConfig.ServerVersionType.ServerUnlimitedUserVersionAllUser Then
                        '---[Return True]---'
                        strErrMsg = "No Error"
                        Return True
                    End If

                    For i = 1 To j
                        If strTempArray(i).ToLower() = SystemInformation.UserName.ToLower() Then
                            strErrMsg = "No Error"
                            Return True
                        End If
                    Next i

                    '---[Return False]---'
                    strErrMsg = "No SourceLink subscription available for this user. Please contact your system administrator."
                    Return False
                Else
                    '---[Something's wrong]---'
                End If
            Else
                '---[License file missing]---'
                strErrMsg = "License file does not exist. Please contact to Contoso Tech Support."
                Return False
            End If
        Catch ex As Exception
            ' Exceptions set strErrMsg to 'Error' and also return the default False.
            ShowNoticeWindow("Unexpected error has occurred:" & vbCrLf & ex.Message, "Warning [SLB-]")
            strErrMsg = "Error"
        End Try

    End Function

    ''' <summary>
    ''' Rewrites the licence file for the server multi-user edition as the edition name followed by
    ''' '|user' for each entry of ValidUserList, the layout bolIsThisValidServerUser reads. An
    ''' unrecognised edition writes '_Unknown_|'. Other editions leave the file alone.
    ''' </summary>
    Private Sub UpdateValidServerUserList()
        If Callback.enmSourceLinkVersion = Callback.SourceLinkVersion.Server_MultiUser Then
            Dim strContent As String = ""
            If objGeminiConfig.ServerType() = GeminiConfig.ServerVersionType.Server5UserVersion Or objGeminiConfig.ServerType() = GeminiConfig.ServerVersionType.Server10UserVersion _
                    Or objGeminiConfig.ServerType() = GeminiConfig.ServerVersionType.ServerUnlimitedUserVersionSelectiveUser Or objGeminiConfig.ServerType() = GeminiConfig.ServerVersionType.ServerUnlimitedUserVersionAllUser Then
                strContent += objGeminiConfig.ServerType().ToString()

                Dim i As Integer
                For i = 0 To objGeminiConfig.ValidUserList.Count - 1
                    strContent = strContent & "|" & CStr(objGeminiConfig.ValidUserList.Item(i))
                Next
            Else
                strContent = strContent & GeminiConfig.ServerVersionType._Unknown_.ToString() & "|"
            End If
            Call Encryption.EncryptFile(strContent, Callback.strLicenseFileLocation & Callback.strLicenseFileName, Callback.STR_SKEY)
        End If
    End Sub
#End Region

#Region "Notify the errors"
    ''' <summary>
    ''' Turns the three failure modes a lookup can return into a message and False. Any other mode,
    ''' including every normal record type, passes with True.
    ''' </summary>
    Private Function CheckErrorCode(ByVal objQBRecordItemAndItsList As QBRecordAndItsList) As Boolean
        If objQBRecordItemAndItsList.GetQBRecordItem().GetQBRecordMode() = QBWorkHelper.QBRecordType._InsufficientPermission_ Then
            Dim strTempMessage As String
            strTempMessage = ""
            strTempMessage += "Insufficient permission to link the files into this record in QuickBooks." & vbCrLf
            strTempMessage += vbCrLf
            strTempMessage += "Please contact your QuickBooks admin to verify the permission setting of the current user." & vbCrLf
            Show31070ErrorWindow(strTempMessage)
            Return False

        ElseIf objQBRecordItemAndItsList.GetQBRecordItem().GetQBRecordMode() = QBWorkHelper.QBRecordType._NotFound_ Then
            Dim strTempMessage As String
            strTempMessage = ""
            strTempMessage += "Either insufficient permission to link the files or the record does not exist in QuickBooks." & vbCrLf
            strTempMessage += vbCrLf
            strTempMessage += "Please contact your QuickBooks admin to verify the permission setting of the current user." & vbCrLf
            Show31070ErrorWindow(strTempMessage)
            Return False

        ElseIf objQBRecordItemAndItsList.GetQBRecordItem().GetQBRecordMode() = QBWorkHelper.QBRecordType._UnexpectedError_ Then
            Dim strTempMessage As String
            strTempMessage = ""
            strTempMessage += "Unexpected error has occurred." & vbCrLf
            strTempMessage += vbCrLf
            strTempMessage += "Please contact your QuickBooks admin to verify the permission setting of the current user." & vbCrLf
            Show31070ErrorWindow(strTempMessage)
            Return False

        Else
            Return True
        End If
    End Function

#End Region

#Region "Save Linked Files from TFW"
    ''' <summary>
    ''' Saves the current list, choosing the pre-save action from the config. The order of checks is
    ''' turbo folder, then after-link on all files, then after-link on user-chosen files, else a
    ''' plain save. Each path checks permission through PermissionCheck; on NoPermission it shows a
    ''' message and saves nothing. With permission the action runs, and SaveLinkedFiles(True)
    ''' follows whether the action reports success or not.
    ''' </summary>
    Friend Sub DoSaveLinkedFiles()
        If GetGeminiConfig().EnableTurboFolder() Then
            Select Case PermissionCheck()
                Case PermissionCheckMode.NoPermission
                    Dim strTempMessage As String
                    strTempMessage = ""
                    strTempMessage += "Insufficient permission to modify this record in QuickBooks." & vbCrLf
                    strTempMessage += vbCrLf
                    strTempMessage += "Please contact your QuickBooks admin to verify the permission setting of the current user." & vbCrLf
                    Show31070ErrorWindow(strTempMessage)
                    Exit Sub

                Case PermissionCheckMode.FullPermission
                    If frmFrmMainWindow.DoPerformTurboFolder() Then
                        SaveLinkedFiles(True)
                    Else
                        SaveLinkedFiles(True)
                    End If
                    Exit Sub

                Case PermissionCheckMode._Unknown_
                    MsgBox("Unexpected error has occurred:" & vbCrLf & "Either the user does not have a permission to modify/save the record or SourceLink has failed to save the link.", MsgBoxStyle.Information, "SourceLink")
                    '---[Cancel the exit]---'
                    Exit Sub
            End Select

        ElseIf (GetGeminiConfig().EnableAfterLinkOption() And GetGeminiConfig().AfterLinkFileSelection() = GeminiConfig.AfterLinkFileSelectionType.AllLinkedFiles) Then
            ' All-files mode asks for confirmation of the move or copy only when the list has
            ' files. Declining cancels the save before the permission check.
            If GetGeminiConfig().AfterLinkMethod() = GeminiConfig.AfterLinkMethodType.MoveTo Then
                If lstLinkedFiles.GetNumberofFiles() <> 0 Then
                    If MsgBox("The SourceLink will automatically move the file(s) to the 'Move To' location." & vbCrLf & "Do you want to proceed?", MsgBoxStyle.OkCancel Or MsgBoxStyle.Information, "Save Options Notice - SourceLink") <> MsgBoxResult.Ok Then
                        Exit Sub
                    End If
                End If
            ElseIf GetGeminiConfig().AfterLinkMethod() = GeminiConfig.AfterLinkMethodType.CopyTo Then
                If lstLinkedFiles.GetNumberofFiles() <> 0 Then
                    If MsgBox("The SourceLink will automatically copy the file(s) to the 'Copy To' location." & vbCrLf & "Do you want to proceed?", MsgBoxStyle.OkCancel Or MsgBoxStyle.Information, "Save Options Notice - SourceLink") <> MsgBoxResult.Ok Then
                        Exit Sub
                    End If
                End If
            End If

            Select Case PermissionCheck()
                Case PermissionCheckMode.NoPermission
                    Dim strTempMessage As String

                    strTempMessage = ""
                    strTempMessage += "Insufficient permission to modify this record in QuickBooks." & vbCrLf
                    strTempMessage += vbCrLf
                    strTempMessage += "Please contact your QuickBooks admin to verify the permission setting of the current user." & vbCrLf

                    Show31070ErrorWindow(strTempMessage)
                    Exit Sub
                Case PermissionCheckMode.FullPermission
                    If frmFrmMainWindow.DoPerformAfterLinkAction() Then
                        SaveLinkedFiles(True)
                    Else
                        SaveLinkedFiles(True)
                    End If
                    Exit Sub
                Case PermissionCheckMode._Unknown_
                    MsgBox("Unexpected error has occurred:" & vbCrLf & "Either the user does not have a permission to modify/save the record or SourceLink has failed to save the link.", MsgBoxStyle.Information, "SourceLink")
                    '---[Cancel the exit]---'
                    Exit Sub
            End Select
        ElseIf (GetGeminiConfig().EnableAfterLinkOption() And GetGeminiConfig().AfterLinkFileSelection() = GeminiConfig.AfterLinkFileSelectionType.UserSelection) Then
            ' Per-link mode lists each planned copy or move and needs OK; declining cancels the
            ' save.
            If ShowAfterLinkMoveCopyToNotice() = False Then Exit Sub

            Select Case PermissionCheck()
                Case PermissionCheckMode.NoPermission
                    Dim strTempMessage As String

                    strTempMessage = ""
                    strTempMessage += "Insufficient permission to modify this record in QuickBooks." & vbCrLf
                    strTempMessage += vbCrLf
                    strTempMessage += "Please contact your QuickBooks admin to verify the permission setting of the current user." & vbCrLf

                    Show31070ErrorWindow(strTempMessage)
                    Exit Sub
                Case PermissionCheckMode.FullPermission
                    If frmFrmMainWindow.DoPerformCopyToMoveToAction() Then
                        SaveLinkedFiles(True)
                    Else
                        SaveLinkedFiles(True)
                    End If
                    Exit Sub
                Case PermissionCheckMode._Unknown_
                    MsgBox("Unexpected error has occurred:" & vbCrLf & "Either the user does not have a permission to modify/save the record or SourceLink has failed to save the link.", MsgBoxStyle.Information, "SourceLink")
                    '---[Cancel the exit]---'
                    Exit Sub
            End Select


        Else
            Select Case PermissionCheck()
                Case PermissionCheckMode.NoPermission
                    Dim strTempMessage As String

                    strTempMessage = ""
                    strTempMessage += "Insufficient permission to modify this record in QuickBooks." & vbCrLf
                    strTempMessage += vbCrLf
                    strTempMessage += "Please contact your QuickBooks admin to verify the permission setting of the current user." & vbCrLf

                    Show31070ErrorWindow(strTempMessage)
                    Exit Sub
                Case PermissionCheckMode.FullPermission
                    SaveLinkedFiles(True)
                    Exit Sub
                Case PermissionCheckMode._Unknown_
                    MsgBox("Unexpected error has occurred:" & vbCrLf & "Either the user does not have a permission to modify/save the record or SourceLink has failed to save the link.", MsgBoxStyle.Information, "SourceLink")
                    '---[Cancel the exit]---'
                    Exit Sub
            End Select

        End If

    End Sub

    ''' <summary>
    ''' Builds the final destination of every file link tagged for copy or move, then asks for
    ''' confirmation. The destination folder is the stored after-save path minus its file name. The
    ''' name is replaced by an auto or custom name when configured, keeping the extension, and is
    ''' then passed through FileManager.ReceiveTheAlternateFileName. The result is written back into
    ''' the list before the question, so it stays changed even if the user cancels. With nothing to
    ''' list, it returns True without asking.
    ''' </summary>
    Private Function ShowAfterLinkMoveCopyToNotice() As Boolean
        Dim i As Integer
        Dim strNotice As String
        Dim strPath, strFileName, strDirectoryName, strFileExt, strNewFileName As String

        strNotice = ""
        For i = 0 To lstLinkedFiles.GetNumberofFiles() - 1
            If lstLinkedFiles.GetItemType(i) = ListOfLinkedItems.LinkType.File Then
                strPath = lstLinkedFiles.GetAfterSavePathByIndex(i)
                strFileName = FileManager.GetFileName(strPath)
                ' Example: 'D:\Done\inv.pdf' with the name 'inv.pdf' leaves 'D:\Done\'.
                strDirectoryName = strPath.Substring(0, strPath.Length() - strFileName.Length())
                strFileExt = FileManager.GetFileExtension(strFileName)

                If objGeminiConfig.AfterLinkAutoChange() = GeminiConfig.AutoNameChangeType.AutoName Then
                    strFileName = AutoFileNameHelper.GetTFAutoFileName(objQBRecordItem, i) & "." & strFileExt
                ElseIf objGeminiConfig.AfterLinkAutoChange() = GeminiConfig.AutoNameChangeType.CustomizedName Then
                    strFileName = AfterLinkActionHelper.GetMyOwnFileName(objQBRecordItem, i, _
                                                                            objGeminiConfig.AfterLinkMyOwnName1(), _
                                                                            objGeminiConfig.AfterLinkMyOwnName2(), _
                                                                            objGeminiConfig.AfterLinkMyOwnName3()) & "." & strFileExt
                End If

                strNewFileName = FileManager.ReceiveTheAlternateFileName(strDirectoryName, strFileName)
                lstLinkedFiles.SetAfterSavePath(i, strDirectoryName & strNewFileName)

                If lstLinkedFiles.GetAfterSaveOptionByIndex(i) = ListOfLinkedItems.AfterSaveOption.CopyTo Then
                    ' Notices number links from 1, so index 0 is reported as 'Link 1'.
                    strNotice = strNotice & "Link " & (i + 1).ToString() & " [" & lstLinkedFiles.GetFileName(i) & "] is going to be copied to: " & vbCrLf & _
                                lstLinkedFiles.GetAfterSavePathByIndex(i) & vbCrLf & vbCrLf
                ElseIf lstLinkedFiles.GetAfterSaveOptionByIndex(i) = ListOfLinkedItems.AfterSaveOption.MoveTo Then
                    strNotice = strNotice & "Link " & (i + 1).ToString() & " [" & lstLinkedFiles.GetFileName(i) & "] is going to be moved to: " & vbCrLf & _
                                lstLinkedFiles.GetAfterSavePathByIndex(i) & vbCrLf & vbCrLf
                End If
            End If
        Next i

        If strNotice.Length() = 0 Then
            Return True
        End If

        strNotice = "SourceLink will perform the following Save Action(s): " & vbCrLf & vbCrLf & strNotice & vbCrLf & "Do you want to proceed?"

        If MsgBox(strNotice, MsgBoxStyle.OkCancel Or MsgBoxStyle.Question, "SourceLink") <> MsgBoxResult.Ok Then
            Return False
        End If
        Return True
    End Function
#End Region

End Class
