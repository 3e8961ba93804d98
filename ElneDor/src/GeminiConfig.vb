' Holds one in-memory set of program settings: default and copy/move paths, prompt modes,
' TurboFolder, after-link and TurboName options, server user data, remembered window sizes and
' positions, and the chosen scanner. The parameterless constructor fills every group with
' defaults, centring the windows on the primary screen and choosing paths from
' Callback.enmSourceLinkVersion, while the two overloaded constructors set only the paths,
' top-most flag and prompt modes. Values are then read and written through paired Get/Set methods
' or plain properties, none of which validates or transforms its value. ConfigSummary renders many
' of the TurboFolder, after-link, TurboName and server settings as text, and ResetTwainDriver
' builds a fresh TwainControlX.Twain and reselects the remembered scanner only when it still
' matches.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports TwainControlX

''' <summary>
''' Values are stored exactly as given, including Nothing, empty strings or out-of-range numbers.
''' Enum fields that no constructor assigns hold their zero member, which is _Nothing_ for most
''' enums here, _Unknown_ for PromptMode and PDF for AutoNameImageType.
''' </summary>
Class GeminiConfig

	'--Private Variables
    Private strDefaultPath As String
    ''' <summary>
    ''' No constructor assigns this, so it stays Nothing until SetInstallationPath is called.
    ''' </summary>
    Private strInstallationPath As String
    Private strCopyMoveToPath As String
    ''' <summary>
    ''' Becomes True in the parameterless constructor only for the Server_Personable version.
    ''' Otherwise it stays False unless a caller or the second overloaded constructor sets it.
    ''' </summary>
    Private bolEnableCopyMoveToPath As Boolean
	Private bolAlwaysTopMost As Boolean
    ''' <summary>
    ''' The six per-list flags below are never assigned by any constructor, so they start False and
    ''' change only through their SetAllowPrompt methods.
    ''' </summary>
    Private enmAllowPromptList As PromptMode
	Private bolAllowPromptListAccount As Boolean
	Private bolAllowPromptListCustomer As Boolean
	Private bolAllowPromptListEmployee As Boolean
	Private bolAllowPromptListItem As Boolean
	Private bolAllowPromptListOtherNames As Boolean
	Private bolAllowPromptListVendor As Boolean
    Private enmAllowPromptTxn As PromptMode

    Private bolEnableAutoTransfer As Boolean
    ''' <summary>
    ''' Shares AfterLinkMethodType with enmAfterLinkMethod. Its default is _Unknown_ rather than
    ''' MoveTo or CopyTo, so auto-transfer starts with no method chosen.
    ''' </summary>
    Private enmAutoTransferMode As AfterLinkMethodType
    Private bolEnableTurboFolder As Boolean
    Private strRootOfTurboFolder As String
    Private strFilesToBeLinkedFromLocation As String
    Private bolEnableAfterLinkOption As Boolean
    Private enmAfterLinkMethod As AfterLinkMethodType
    Private strAfterLinkLocation As String
    Private enmAfterLinkFileSelection As AfterLinkFileSelectionType
    Private enmAfterLinkAutoChange As AutoNameChangeType
    ''' <summary>
    ''' The three name slots are kept in order 1, 2 and 3 and default to RecordType, RefNum and
    ''' LinkNum in the parameterless constructor. TurboName keeps its own separate three slots with
    ''' the same defaults.
    ''' </summary>
    Private enmAfterLinkMyOwnName1 As AutoNameComponentType
    Private enmAfterLinkMyOwnName2 As AutoNameComponentType
    Private enmAfterLinkMyOwnName3 As AutoNameComponentType
    Private bolEnableTurboName As Boolean
    Private enmTurboNameAutoChange As AutoNameChangeType
    Private enmTurboNameMyOwnName1 As AutoNameComponentType
    Private enmTurboNameMyOwnName2 As AutoNameComponentType
    Private enmTurboNameMyOwnName3 As AutoNameComponentType

    Private bolEnableAutoDrop As Boolean
    Private strAutoDropLocation As String
    Private bolTurboFolderHistory As Boolean
    Private bolEnableTurboFolderMapping As Boolean
    Private strRootOfTurboFolderMapping As String
    Private bolNewTurboFolderCreated As Boolean

    Private enmServerVersion As ServerVersionType
    Private bolAllowAllUsers As Boolean
    ''' <summary>
    ''' Created in the parameterless constructor only. ConfigSummary reads its Count, so it must be
    ''' non-Nothing before that call.
    ''' </summary>
    Private lstValidUserList As ArrayList
    Private bolShowTurboFolderMapping As Boolean

    Private enmAutoNameImageType As AutoNameImageType

    ''' <summary>
    ''' The window sizes and positions below are in screen pixels. The Left and Top values are
    ''' derived from the primary screen's bounds at construction time.
    ''' </summary>
    Private intSLMainWidth As Integer
    Private intSLMainHeight As Integer
    Private intSLMainTop As Integer
    Private intSLMainLeft As Integer

    Private intVerifyWidth As Integer
    Private intVerifyHeight As Integer
    Private intVerifyTop As Integer
    Private intVerifyLeft As Integer

    Private intHotNoteListWidth As Integer
    Private intHotNoteListHeight As Integer
    Private intHotNoteListTop As Integer
    Private intHotNoteListLeft As Integer

    ''' <summary>
    ''' -1 means no scanner has been chosen. ResetTwainDriver uses this index together with
    ''' strSelectedScanner, and restores the device only when both still match.
    ''' </summary>
    Private intSelectedScanner As Integer
    Private strSelectedScanner As String
    ''' <summary>
    ''' Stays Nothing until ResetTwainDriver runs. Each call to ResetTwainDriver replaces it with a
    ''' new instance.
    ''' </summary>
    Private objTwain As TwainControlX.Twain

	'--Default Constructor
    Public Sub New()
        ' Any exception shows a message box and is swallowed, so the object is still created.
        ' Fields not yet reached keep their type defaults.
        Try
            '--Initialize default variables

            If Callback.enmSourceLinkVersion = Callback.SourceLinkVersion.Server_Personable Then
                strDefaultPath = "P:\"
                strCopyMoveToPath = "P:\"
                bolEnableCopyMoveToPath = True
            Else
                strDefaultPath = ""
                strCopyMoveToPath = ""
            End If

            ' List prompting is off by default while transaction prompting always asks.
            enmAllowPromptList = PromptMode.DoNotPrompt
            enmAllowPromptTxn = PromptMode.AlwaysPrompt
            bolAlwaysTopMost = True
            ' Uses the no-scanner sentinel, so ResetTwainDriver leaves the driver's own current
            ' device in place until a scanner is saved.
            intSelectedScanner = -1

            bolEnableAutoTransfer = False
            enmAutoTransferMode = AfterLinkMethodType._Unknown_
            bolEnableTurboFolder = False
            strRootOfTurboFolder = ""
            strFilesToBeLinkedFromLocation = ""
            bolEnableAfterLinkOption = False
            enmAfterLinkMethod = AfterLinkMethodType.MoveTo
            strAfterLinkLocation = ""
            enmAfterLinkFileSelection = AfterLinkFileSelectionType.AllLinkedFiles
            enmAfterLinkAutoChange = AutoNameChangeType.KeepTheSame
            enmAfterLinkMyOwnName1 = AutoNameComponentType.RecordType
            enmAfterLinkMyOwnName2 = AutoNameComponentType.RefNum
            enmAfterLinkMyOwnName3 = AutoNameComponentType.LinkNum
            bolEnableTurboName = False
            enmTurboNameAutoChange = AutoNameChangeType.AutoName
            enmTurboNameMyOwnName1 = AutoNameComponentType.RecordType
            enmTurboNameMyOwnName2 = AutoNameComponentType.RefNum
            enmTurboNameMyOwnName3 = AutoNameComponentType.LinkNum

            bolEnableAutoDrop = False
            strAutoDropLocation = ""
            bolTurboFolderHistory = False
            bolEnableTurboFolderMapping = False
            strRootOfTurboFolderMapping = ""
            bolNewTurboFolderCreated = False
            enmServerVersion = ServerVersionType._Unknown_
            bolAllowAllUsers = False
            ' The argument 10 is only the initial capacity. The list starts with Count 0 and grows
            ' past 10 as needed.
            lstValidUserList = New ArrayList(10)
            bolShowTurboFolderMapping = False

            enmAutoNameImageType = AutoNameImageType.PDF

            intSLMainWidth = 200
            intSLMainHeight = 384
            ' The "/" operator yields a Double, and Option Strict Off lets it be converted to
            ' Integer with banker's rounding. On a 1366x768 screen this gives Left 583 and Top
            ' 192. A width of 1365 gives 582.5, which rounds to 582.
            intSLMainLeft = (Screen.PrimaryScreen.Bounds.Width - 200) / 2         'subtract SL main form width (if not visible) from screen
            intSLMainTop = (Screen.PrimaryScreen.Bounds.Height - 384) / 2           'subtract SL main form height (if not visible) from screen

            intVerifyWidth = 500
            intVerifyHeight = 256
            ' On a 1366x768 screen this gives Left 433 and Top 256. The same centring formula is
            ' used for all three windows.
            intVerifyLeft = (Screen.PrimaryScreen.Bounds.Width - 500) / 2       'subtract verify form width from screen
            intVerifyTop = (Screen.PrimaryScreen.Bounds.Height - 256) / 2       'subtract verify form height from screen

            intHotNoteListWidth = 360
            intHotNoteListHeight = 400
            ' On a 1366x768 screen this gives Left 503 and Top 184. A screen smaller than the
            ' window makes the value negative.
            intHotNoteListLeft = (Screen.PrimaryScreen.Bounds.Width - 360) / 2  'subtract HotNoteList form width from screen
            intHotNoteListTop = (Screen.PrimaryScreen.Bounds.Height - 400) / 2  'subtract HotNoteList form height from screen

        Catch ex As Exception
            ' The error code CFG-101 identifies this constructor in the message box.
            VB.MsgBox(ex.ToString & " [CFG-101]" & vbNewLine & ex.Message, MsgBoxStyle.Critical, "SourceLink")
        End Try
    End Sub

	'--Overloaded Constructor
    Public Sub New(ByVal defaultPath As String, ByVal alwaysTopMost As Boolean, ByVal ListPromptMode As PromptMode, ByVal TxnPromptMode As PromptMode)
        ' Only these four fields are set here. The user list, TurboFolder strings and window
        ' geometry stay Nothing or 0. intSelectedScanner stays 0 rather than -1, so
        ' ResetTwainDriver will try to restore device 0.
        strDefaultPath = defaultPath
        enmAllowPromptList = ListPromptMode
        enmAllowPromptTxn = TxnPromptMode
        bolAlwaysTopMost = alwaysTopMost
    End Sub

	'--Second Overloaded Constructor
    Public Sub New( _
    ByVal defaultPath As String, _
    ByVal copyMoveToPath As String, _
    ByVal enableCopyMoveToPath As Boolean, _
    ByVal alwaysTopMost As Boolean, _
    ByVal ListPromptMode As PromptMode, _
    ByVal TxnPromptMode As PromptMode)

        ' Like the first overload, this leaves all other fields at their type defaults.
        ' ValidUserList and the string properties must be assigned before ConfigSummary is called.
        strDefaultPath = defaultPath
        strCopyMoveToPath = copyMoveToPath
        bolEnableCopyMoveToPath = enableCopyMoveToPath
        enmAllowPromptList = ListPromptMode
        enmAllowPromptTxn = TxnPromptMode
        bolAlwaysTopMost = alwaysTopMost

    End Sub

	'--SET METHODS
    Public Sub SetDefaultPath(ByVal defaultPath As String)
        ' Each Set method below stores its argument unchanged. There is no check for empty paths
        ' or for the existence of a folder.
        strDefaultPath = defaultPath
    End Sub

    Public Sub SetInstallationPath(ByVal installPath As String)
        strInstallationPath = installPath
    End Sub

    Public Sub SetAlwaysTopMost(ByVal alwaysTopMost As Boolean)
        bolAlwaysTopMost = alwaysTopMost
    End Sub

    Public Sub SetListPromptMode(ByVal ListPromptMode As PromptMode)
        enmAllowPromptList = ListPromptMode
    End Sub

    Public Sub SetTxnPromptMode(ByVal TxnPromptMode As PromptMode)
        enmAllowPromptTxn = TxnPromptMode
    End Sub

    Public Sub SetAllowPromptAccount(ByVal bolAllow As Boolean)
        bolAllowPromptListAccount = bolAllow
    End Sub

    Public Sub SetAllowPromptCustomer(ByVal bolAllow As Boolean)
        bolAllowPromptListCustomer = bolAllow
    End Sub

    Public Sub SetAllowPromptEmployee(ByVal bolAllow As Boolean)
        bolAllowPromptListEmployee = bolAllow
    End Sub

    Public Sub SetAllowPromptItem(ByVal bolAllow As Boolean)
        bolAllowPromptListItem = bolAllow
    End Sub

    Public Sub SetAllowPromptOtherNames(ByVal bolAllow As Boolean)
        bolAllowPromptListOtherNames = bolAllow
    End Sub

    Public Sub SetAllowPromptVendor(ByVal bolAllow As Boolean)
        bolAllowPromptListVendor = bolAllow
    End Sub

    ''' <summary>
    ''' Set this together with SetSelectedScannerName. ResetTwainDriver restores a scanner only when
    ''' the device at this index carries that name.
    ''' </summary>
    Public Sub SetSelectedScannerIndex(ByVal intIndex As Integer)
        intSelectedScanner = intIndex
    End Sub

    Public Sub SetSelectedScannerName(ByVal strName As String)
        strSelectedScanner = strName
    End Sub

    Public Sub SetCopyMoveToPath(ByVal copyMoveToPath As String)
        strCopyMoveToPath = copyMoveToPath
    End Sub

    Public Sub SetEnableCopyMoveToPath(ByVal enableCopyMoveToPath As Boolean)
        bolEnableCopyMoveToPath = enableCopyMoveToPath
    End Sub

    Public Sub SetEnableAutoTransfer(ByVal enableAutoTransfer As Boolean)
        bolEnableAutoTransfer = enableAutoTransfer
    End Sub

    Public Sub SetAutoTransferMode(ByVal autoTransferMode As AfterLinkMethodType)
        enmAutoTransferMode = autoTransferMode
    End Sub

	'--GET METHODS
    Public Function GetDefaultPath() As String
        Return strDefaultPath
    End Function

    ''' <summary>
    ''' Returns Nothing until SetInstallationPath has been called.
    ''' </summary>
    Public Function GetInstalltionPath() As String
        Return strInstallationPath
    End Function

    Public Function GetAlwaysTopMost() As Boolean
        Return bolAlwaysTopMost
    End Function

    Public Function GetListPromptMode() As PromptMode
        Return enmAllowPromptList
    End Function

    Public Function GetTxnPromptMode() As PromptMode
        Return enmAllowPromptTxn
    End Function

    Public Function GetAllowPromptAccount() As Boolean
        Return bolAllowPromptListAccount
    End Function

    Public Function GetAllowPromptCustomer() As Boolean
        Return bolAllowPromptListCustomer
    End Function

    Public Function GetAllowPromptEmployee() As Boolean
        Return bolAllowPromptListEmployee
    End Function

    Public Function GetAllowPromptItem() As Boolean
        Return bolAllowPromptListItem
    End Function

    Public Function GetAllowPromptOtherNames() As Boolean
        Return bolAllowPromptListOtherNames
    End Function

    Public Function GetAllowPromptVendor() As Boolean
        Return bolAllowPromptListVendor
    End Function

    ''' <summary>
    ''' Returns Nothing before the first ResetTwainDriver call. After a reset, callers holding an
    ''' earlier instance keep the old object, not the new one.
    ''' </summary>
    Public Function GetTwain() As TwainControlX.Twain
        Return objTwain
    End Function

    ''' <summary>
    ''' A value of -1 means no scanner has been saved.
    ''' </summary>
    Public Function GetSelectedScannerIndex() As Integer
        Return intSelectedScanner
    End Function

    Public Function GetSelectedScannerName() As String
        Return strSelectedScanner
    End Function

    Public Function GetCopyMoveToPath() As String
        Return strCopyMoveToPath
    End Function

    Public Function GetEnableCopyMoveToPath() As Boolean
        Return bolEnableCopyMoveToPath
    End Function

    Public Function GetEnableAutoTransfer() As Boolean
        Return bolEnableAutoTransfer
    End Function

    Public Function GetAutoTransferMode() As AfterLinkMethodType
        Return enmAutoTransferMode
    End Function

    '--SIMPLE INPUT / OUTPUT METHODS
    Public Property EnableTurboFolder() As Boolean
        Get
            ' The properties from here on are plain get/set pairs over their fields, kept
            ' alongside the Get/Set methods above. Neither style copies or checks values.
            Return bolEnableTurboFolder
        End Get
        Set(ByVal Value As Boolean)
            bolEnableTurboFolder = Value
        End Set
    End Property
    Public Property RootOfTurboFolder() As String
        Get
            Return strRootOfTurboFolder
        End Get
        Set(ByVal Value As String)
            strRootOfTurboFolder = Value
        End Set
    End Property

    Public Property FilesToBeLinkedFromLocation() As String
        Get
            Return strFilesToBeLinkedFromLocation
        End Get
        Set(ByVal Value As String)
            strFilesToBeLinkedFromLocation = Value
        End Set
    End Property

    Public Property EnableAfterLinkOption() As Boolean
        Get
            Return bolEnableAfterLinkOption
        End Get
        Set(ByVal Value As Boolean)
            bolEnableAfterLinkOption = Value
        End Set
    End Property

    ''' <summary>
    ''' The parameterless constructor defaults this to MoveTo. Under the overloaded constructors it
    ''' holds _Nothing_.
    ''' </summary>
    Public Property AfterLinkMethod() As AfterLinkMethodType
        Get
            Return enmAfterLinkMethod
        End Get
        Set(ByVal Value As AfterLinkMethodType)
            enmAfterLinkMethod = Value
        End Set
    End Property
    Public Property AfterLinkLocation() As String
        Get
            Return strAfterLinkLocation
        End Get
        Set(ByVal Value As String)
            strAfterLinkLocation = Value
        End Set
    End Property
    Public Property AfterLinkFileSelection() As AfterLinkFileSelectionType
        Get
            Return enmAfterLinkFileSelection
        End Get
        Set(ByVal Value As AfterLinkFileSelectionType)
            enmAfterLinkFileSelection = Value
        End Set
    End Property
    Public Property AfterLinkAutoChange() As AutoNameChangeType
        Get
            Return enmAfterLinkAutoChange
        End Get
        Set(ByVal Value As AutoNameChangeType)
            enmAfterLinkAutoChange = Value
        End Set
    End Property
    ''' <summary>
    ''' ConfigSummary prints the three after-link slots in order, using each member's name.
    ''' </summary>
    Public Property AfterLinkMyOwnName1() As AutoNameComponentType
        Get
            Return enmAfterLinkMyOwnName1
        End Get
        Set(ByVal Value As AutoNameComponentType)
            enmAfterLinkMyOwnName1 = Value
        End Set
    End Property
    Public Property AfterLinkMyOwnName2() As AutoNameComponentType
        Get
            Return enmAfterLinkMyOwnName2
        End Get
        Set(ByVal Value As AutoNameComponentType)
            enmAfterLinkMyOwnName2 = Value
        End Set
    End Property
    Public Property AfterLinkMyOwnName3() As AutoNameComponentType
        Get
            Return enmAfterLinkMyOwnName3
        End Get
        Set(ByVal Value As AutoNameComponentType)
            enmAfterLinkMyOwnName3 = Value
        End Set
    End Property

    Public Property EnableTurboName() As Boolean
        Get
            Return bolEnableTurboName
        End Get
        Set(ByVal Value As Boolean)
            bolEnableTurboName = Value
        End Set
    End Property
    Public Property TurboNameAutoChange() As AutoNameChangeType
        Get
            Return enmTurboNameAutoChange
        End Get
        Set(ByVal Value As AutoNameChangeType)
            enmTurboNameAutoChange = Value
        End Set
    End Property
    Public Property TurboNameMyOwnName1() As AutoNameComponentType
        Get
            Return enmTurboNameMyOwnName1
        End Get
        Set(ByVal Value As AutoNameComponentType)
            enmTurboNameMyOwnName1 = Value
        End Set
    End Property
    Public Property TurboNameMyOwnName2() As AutoNameComponentType
        Get
            Return enmTurboNameMyOwnName2
        End Get
        Set(ByVal Value As AutoNameComponentType)
            enmTurboNameMyOwnName2 = Value
        End Set
    End Property
    Public Property TurboNameMyOwnName3() As AutoNameComponentType
        Get
            Return enmTurboNameMyOwnName3
        End Get
        Set(ByVal Value As AutoNameComponentType)
            enmTurboNameMyOwnName3 = Value
        End Set
    End Property

    Public Property EnableAutoDrop() As Boolean
        Get
            Return bolEnableAutoDrop
        End Get
        Set(ByVal Value As Boolean)
            bolEnableAutoDrop = Value
        End Set
    End Property
    Public Property AutoDropLocation() As String
        Get
            Return strAutoDropLocation
        End Get
        Set(ByVal Value As String)
            strAutoDropLocation = Value
        End Set
    End Property

    Public Property TurboFolderHistory() As Boolean
        Get
            Return bolTurboFolderHistory
        End Get
        Set(ByVal vNewValue As Boolean)
            bolTurboFolderHistory = vNewValue
        End Set
    End Property

    Public Property EnableTurboFolderMapping() As Boolean
        Get
            Return bolEnableTurboFolderMapping
        End Get
        Set(ByVal Value As Boolean)
            bolEnableTurboFolderMapping = Value
        End Set
    End Property

    Public Property RootOfTurboFolderMapping() As String
        Get
            Return strRootOfTurboFolderMapping
        End Get
        Set(ByVal Value As String)
            strRootOfTurboFolderMapping = Value
        End Set
    End Property

    ''' <summary>
    ''' This flag is only stored here. No method in this class sets it to True.
    ''' </summary>
    Public Property HasNewTurboFolderCreated() As Boolean
        Get
            Return bolNewTurboFolderCreated
        End Get
        Set(ByVal Value As Boolean)
            bolNewTurboFolderCreated = Value
        End Set
    End Property

    Public Property ServerType() As ServerVersionType
        Get
            Return enmServerVersion
        End Get
        Set(ByVal Value As ServerVersionType)
            enmServerVersion = Value
        End Set
    End Property

    Public Property AllowAllUsers() As Boolean
        Get
            Return bolAllowAllUsers
        End Get
        Set(ByVal Value As Boolean)
            bolAllowAllUsers = Value
        End Set
    End Property

    ''' <summary>
    ''' The getter returns the stored ArrayList itself, so adding or removing users through it
    ''' changes this configuration directly. The setter can replace the list with Nothing.
    ''' </summary>
    Public Property ValidUserList() As ArrayList
        Get
            Return lstValidUserList
        End Get
        Set(ByVal Value As ArrayList)
            lstValidUserList = Value
        End Set
    End Property

    Public Property ShowTurboFolderMapping() As Boolean
        Get
            Return bolShowTurboFolderMapping
        End Get
        Set(ByVal vNewValue As Boolean)
            bolShowTurboFolderMapping = vNewValue
        End Set
    End Property

    ''' <summary>
    ''' PDF is both the explicit default and the enum's zero value, so every constructor starts with
    ''' PDF.
    ''' </summary>
    Public Property AutoNameImageFileType() As AutoNameImageType
        Get
            Return enmAutoNameImageType
        End Get
        Set(ByVal vNewValue As AutoNameImageType)
            enmAutoNameImageType = vNewValue
        End Set
    End Property


    ''' <summary>
    ''' Sizes and positions are not clamped to the screen. Callers may store values that place a
    ''' window off-screen.
    ''' </summary>
    Public Property SLMainWidth() As Integer
        Get
            Return intSLMainWidth
        End Get
        Set(ByVal Value As Integer)
            intSLMainWidth = Value
        End Set
    End Property
    Public Property SLMainHeight() As Integer
        Get
            Return intSLMainHeight
        End Get
        Set(ByVal Value As Integer)
            intSLMainHeight = Value
        End Set
    End Property

    Public Property SLMainTop() As Integer
        Get
            Return intSLMainTop
        End Get
        Set(ByVal Value As Integer)
            intSLMainTop = Value
        End Set
    End Property

    Public Property SLMainLeft() As Integer
        Get
            Return intSLMainLeft
        End Get
        Set(ByVal Value As Integer)
            intSLMainLeft = Value
        End Set
    End Property

    Public Property VerifyWidth() As Integer
        Get
            Return intVerifyWidth
        End Get
        Set(ByVal Value As Integer)
            intVerifyWidth = Value
        End Set
    End Property

    Public Property VerifyHeight() As Integer
        Get
            Return intVerifyHeight
        End Get
        Set(ByVal Value As Integer)
            intVerifyHeight = Value
        End Set
    End Property

    Public Property VerifyTop() As Integer
        Get
            Return intVerifyTop
        End Get
        Set(ByVal Value As Integer)
            intVerifyTop = Value
        End Set
    End Property

    Public Property VerifyLeft() As Integer
        Get
            Return intVerifyLeft
        End Get
        Set(ByVal Value As Integer)
            intVerifyLeft = Value
        End Set
    End Property

    Public Property HotNoteListWidth() As Integer
        Get
            Return intHotNoteListWidth
        End Get
        Set(ByVal Value As Integer)
            intHotNoteListWidth = Value
        End Set
    End Property

    Public Property HotNoteListHeight() As Integer
        Get
            Return intHotNoteListHeight
        End Get
        Set(ByVal Value As Integer)
            intHotNoteListHeight = Value
        End Set
    End Property

    Public Property HotNoteListTop() As Integer
        Get
            Return intHotNoteListTop
        End Get
        Set(ByVal Value As Integer)
            intHotNoteListTop = Value
        End Set
    End Property

    Public Property HotNoteListLeft() As Integer
        Get
            Return intHotNoteListLeft
        End Get
        Set(ByVal Value As Integer)
            intHotNoteListLeft = Value
        End Set
    End Property


    '--Miscellaneous Methods
    Public Function ConfigSummary() As String
        ' The function name serves as the accumulator, and each line is appended with vbNewLine.
        ' An empty vbNewLine separates the TurboFolder, files-to-link, after-link, TurboName and
        ' server groups.
        ConfigSummary = ""

        ConfigSummary = ConfigSummary & "TurboFolder History: " & TurboFolderHistory.ToString & vbNewLine
        ConfigSummary = ConfigSummary & "Enable TurboFolder: " & EnableTurboFolder.ToString & vbNewLine
        ' Calling ToString on a string property requires it to be non-Nothing. The parameterless
        ' constructor guarantees this with empty strings, but the overloaded constructors do not.
        ConfigSummary = ConfigSummary & "Root of TurboFolder: " & RootOfTurboFolder.ToString & vbNewLine
        ConfigSummary = ConfigSummary & "Enable TurboFolder Mapping: " & EnableTurboFolderMapping.ToString & vbNewLine
        ConfigSummary = ConfigSummary & "Root of TurboFolder Mapping: " & RootOfTurboFolderMapping.ToString & vbNewLine
        ConfigSummary = ConfigSummary & vbNewLine

        ConfigSummary = ConfigSummary & "FilesToBeLinkedFromLocation: " & FilesToBeLinkedFromLocation & vbNewLine
        ConfigSummary = ConfigSummary & vbNewLine

        ConfigSummary = ConfigSummary & "Enable AfterLink Option: " & EnableAfterLinkOption.ToString & vbNewLine
        ' Enum ToString yields the member name, so with defaults this line reads "AfterLink
        ' Method: MoveTo".
        ConfigSummary = ConfigSummary & "AfterLink Method: " & AfterLinkMethod.ToString & vbNewLine
        ConfigSummary = ConfigSummary & "AfterLink Location: " & AfterLinkLocation.ToString & vbNewLine
        ConfigSummary = ConfigSummary & "AfterLink File Selection: " & AfterLinkFileSelection.ToString & vbNewLine
        ConfigSummary = ConfigSummary & "AfterLink Auto Rename: " & AfterLinkAutoChange.ToString & vbNewLine
        ConfigSummary = ConfigSummary & "AFterLink Own Name 1: " & AfterLinkMyOwnName1.ToString & vbNewLine
        ConfigSummary = ConfigSummary & "AFterLink Own Name 2: " & AfterLinkMyOwnName2.ToString & vbNewLine
        ConfigSummary = ConfigSummary & "AFterLink Own Name 3: " & AfterLinkMyOwnName3.ToString & vbNewLine
        ConfigSummary = ConfigSummary & vbNewLine

        ConfigSummary = ConfigSummary & "Enable TurboName: " & EnableTurboName.ToString & vbNewLine
        ConfigSummary = ConfigSummary & "AutoName File Type: " & AutoNameImageFileType.ToString & vbNewLine
        ConfigSummary = ConfigSummary & "TurboName Auto Rename: " & TurboNameAutoChange.ToString & vbNewLine
        ConfigSummary = ConfigSummary & "TurboName Own Name 1: " & TurboNameMyOwnName1.ToString & vbNewLine
        ConfigSummary = ConfigSummary & "TurboName Own Name 2: " & TurboNameMyOwnName2.ToString & vbNewLine
        ConfigSummary = ConfigSummary & "TurboName Own Name 3: " & TurboNameMyOwnName3.ToString & vbNewLine
        ConfigSummary = ConfigSummary & "Enable Auto Drop: " & EnableAutoDrop.ToString & vbNewLine
        ConfigSummary = ConfigSummary & "Auto Drop Location: " & AutoDropLocation.ToString & vbNewLine
        ConfigSummary = ConfigSummary & vbNewLine

        ConfigSummary = ConfigSummary & "Server Type: " & ServerType.ToString & vbNewLine
        ' Only the count of users is reported, not their names. With the default empty list this
        ' prints 0.
        ConfigSummary = ConfigSummary & "Number of Valid User: " & ValidUserList.Count.ToString & vbNewLine
        ConfigSummary = ConfigSummary & "Allow All Users: " & AllowAllUsers.ToString & vbNewLine
    End Function

    ''' <summary>
    ''' Each call builds a new driver object and then tries to reselect the saved scanner. Callers
    ''' must call this before GetTwain returns a usable object.
    ''' </summary>
    Public Function ResetTwainDriver() As Integer
        'Reset twain driver
        objTwain = New TwainControlX.Twain
        With objTwain
            .InitiateAction()
            .AppName = "Personable SourceLink"
            .UseInterface = True
            .MultiImage = True
            .KeepImages = True
            ' HasADF is read here, before the saved scanner is selected below. If that
            ' selection changes the device, UseADF is read again for it.
            .UseADF = .HasADF
        End With

        'Need to set the currentDevice to default 
        If intSelectedScanner <> -1 Then
            'check if scanner still exist
            Dim intPosition As Integer = GetSelectedScannerIndex()
            Dim strTempName As String = GetSelectedScannerName()
            ' Guards against a saved index that is now past the end of the device list. For
            ' example, with index 2 and only two devices (DeviceCount 2), 2 < 2 is False and the
            ' driver's default device is kept.
            If intPosition < objTwain.DeviceCount Then
                ' Matching the name as well as the index keeps a different scanner from being
                ' selected after devices are added, removed or reordered.
                If strTempName = objTwain.DeviceName(intPosition) Then
                    ' After switching devices, UseADF is read again from the newly selected
                    ' scanner.
                    objTwain.CurrentDevice = GetSelectedScannerIndex()
                    objTwain.UseADF = objTwain.HasADF
                End If
            End If
        End If

    End Function

    ''' <summary>
    ''' Like the other enums here, _Nothing_ is the zero member, so an unassigned field of this type
    ''' reads _Nothing_. The constructor sets _Unknown_ explicitly instead.
    ''' </summary>
    Friend Enum ServerVersionType
        _Nothing_
        Server5UserVersion
        Server10UserVersion
        ServerUnlimitedUserVersionAllUser
        ServerUnlimitedUserVersionSelectiveUser
        _Unknown_
    End Enum

    ''' <summary>
    ''' Here _Unknown_ is the zero member, so prompt modes that no constructor assigns read
    ''' _Unknown_.
    ''' </summary>
    Friend Enum PromptMode
        _Unknown_
        AlwaysPrompt
        DoNotPrompt
        DetailSetting
        _Error_
    End Enum

    ''' <summary>
    ''' Used both for the after-link action and for the auto-transfer mode.
    ''' </summary>
    Friend Enum AfterLinkMethodType
        _Nothing_
        MoveTo
        CopyTo
        _Unknown_
    End Enum

    Friend Enum AutoNameChangeType
        _Nothing_
        KeepTheSame
        AutoName
        CustomizedName
        _Unknown_
    End Enum
    Friend Enum AutoNameComponentType
        _Nothing_
        Blank
        RecordType
        EntityName
        RefNum
        RefDate
        LinkNum
        _Unknown_
    End Enum
    Friend Enum AfterLinkFileSelectionType
        _Nothing_
        AllLinkedFiles
        UserSelection
        _Unknown_
    End Enum
    ''' <summary>
    ''' This enum has no _Nothing_ or _Unknown_ member, so its zero value PDF is always a real file
    ''' type.
    ''' </summary>
    Friend Enum AutoNameImageType
        PDF
        JPG
        BMP
        TIF
    End Enum

End Class
