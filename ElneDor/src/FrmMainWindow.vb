' Builds the main window's user interface: the menus, picture-box buttons, list view, dialogs,
' tooltips and labels declared here are the controls that InitializeComponent creates and lays
' out. Two constructors both run InitializeComponent first, and the second then sets the window's
' size and position from its arguments. Dispose releases the component container that owns the
' tooltips and other non-control components. Two shell32 and user32 imports, with their flag
' constants, let the form fetch a file's shell icon and then free that icon handle.
Partial Friend Class FrmMainWindow
    Inherits System.Windows.Forms.Form

#Region " Windows Form Designer generated code "

    ''' <summary>
    ''' Keeps whatever size and position InitializeComponent gives the form.
    ''' </summary>
    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Components are released only on an explicit Dispose, where disposing is True, and not
        ' during finalization, when managed objects may already have been collected.
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        ' The base call runs in both cases, so the form's own window handle and controls are
        ' always released.
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Declaring the controls WithEvents lets Handles clauses elsewhere in the class bind to their
    ''' events, and Friend access makes them reachable from the rest of the assembly.
    ''' </summary>
    Friend WithEvents OpenFileDialog_Add As System.Windows.Forms.OpenFileDialog
    Friend WithEvents lbl_QBRecord2ndLine As System.Windows.Forms.Label
    Friend WithEvents lbl_QBRecord1stLine As System.Windows.Forms.Label
    Friend WithEvents menuItem_File As System.Windows.Forms.MenuItem
    Friend WithEvents menuItem_File_New_WithQBRecord As System.Windows.Forms.MenuItem
    Friend WithEvents menuItem_File_New_WithExistingQBRecord As System.Windows.Forms.MenuItem
    Friend WithEvents menuItem_File_ShowInQB As System.Windows.Forms.MenuItem
    Friend WithEvents menuItem_File_Exit As System.Windows.Forms.MenuItem
    Friend WithEvents menuItem_Link As System.Windows.Forms.MenuItem
    Friend WithEvents menuItem_Link_AddLink As System.Windows.Forms.MenuItem
    Friend WithEvents menuItem_Link_ScanIn As System.Windows.Forms.MenuItem
    Friend WithEvents menuItem_Link_DelLink As System.Windows.Forms.MenuItem
    Friend WithEvents menuItem_Link_Verify As System.Windows.Forms.MenuItem
    Friend WithEvents menuItem_Link_SaveAndClear As System.Windows.Forms.MenuItem
    Friend WithEvents lbl_QBRecordMain As System.Windows.Forms.Label
    Friend WithEvents pbx_Save As PictureBox
    Friend WithEvents pbx_Scan As PictureBox
    Friend WithEvents pbx_Add As PictureBox
    Friend WithEvents pbx_Del As PictureBox
    Friend WithEvents pbx_Verify As System.Windows.Forms.PictureBox
    Friend WithEvents menuItem_Option_Configuration As System.Windows.Forms.MenuItem
    Friend WithEvents menuItem_Option As System.Windows.Forms.MenuItem
    Friend WithEvents menuItem_Help As System.Windows.Forms.MenuItem
    Friend WithEvents menuItem_Option_Seperator1 As System.Windows.Forms.MenuItem
    Friend WithEvents menuItem_Option_AlwaysOnTop As System.Windows.Forms.MenuItem
    Friend WithEvents menuItem_Help_Sp As System.Windows.Forms.MenuItem
    Friend WithEvents menuItem_Help_GeminiHelp As System.Windows.Forms.MenuItem
    Friend WithEvents menuItem_Help_AboutGemini As System.Windows.Forms.MenuItem
    Friend WithEvents menuItem_Help_QuickGuide As System.Windows.Forms.MenuItem
    Friend WithEvents gbx_Info As System.Windows.Forms.GroupBox
    Friend WithEvents menuItem_File_Print As System.Windows.Forms.MenuItem
    Friend WithEvents ToolTip_Menu_SaveClear As System.Windows.Forms.ToolTip
    Friend WithEvents ToolTip_Info As System.Windows.Forms.ToolTip
    Friend WithEvents ToolTip_btnAdd As System.Windows.Forms.ToolTip
    Friend WithEvents pbx_Show As System.Windows.Forms.PictureBox
    Friend WithEvents pbx_MyNote_Off As System.Windows.Forms.PictureBox
    Friend WithEvents pbx_MyNote_On As PictureBox
    Friend WithEvents ToolTip_cbxTop As ToolTip
    Friend WithEvents GroupBox3 As GroupBox

    ''' <summary>
    ''' Holds a FrmAbout instance, so a caller can reuse one about window instead of building a new
    ''' one each time.
    ''' </summary>
    Private frmAbt As FrmAbout
    Friend WithEvents menuItem_File_DisplayMyNote As MenuItem
    Friend WithEvents menuItem_File_ShowHotList As MenuItem
    Friend WithEvents pbx_MyNote_Hot As PictureBox

    'help file names

    'bolScanInProgress is required and used to workaround the list index changing problem of ListBox
    Private bolScanInProgress As Boolean
    ''' <summary>
    ''' Both flags start as False until something in the class sets them.
    ''' </summary>
    Private bolQuickGuide As Boolean = False
    Private bolDebugMode As Boolean = False

    ''' <summary>
    ''' Because the import is declared Ansi, pszPath is marshalled as an ANSI string, which can lose
    ''' characters that the current code page cannot represent. The call fills psfi in place, and
    ''' cbFileInfo is expected to hold the size of SHFILEINFO.
    ''' </summary>
    Private Declare Ansi Function SHGetFileInfo Lib "shell32.dll" (ByVal pszPath As String, ByVal dwFileAttributes As Integer, ByRef psfi As SHFILEINFO, ByVal cbFileInfo As Integer, ByVal uFlags As Integer) As IntPtr
    ''' <summary>
    ''' Frees an icon handle that SHGetFileInfo returned when asked for SHGFI_ICON, because the
    ''' caller owns that handle.
    ''' </summary>
    Private Declare Function DestroyIcon Lib "user32.dll" (ByVal hIcon As IntPtr) As Boolean

    ''' <summary>
    ''' The arguments are typed Object, so each assignment relies on late-bound conversion to
    ''' Integer, and a value that cannot be converted throws at run time. For example, New(800, 600,
    ''' 10, 20) opens an 800 by 600 window whose top-left corner is at 20, 10.
    ''' </summary>
    Public Sub New(intWidth As Object, intHeight As Object, intTop As Object, intLeft As Object)
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()
        ' These values are applied after InitializeComponent so they replace the designer's size
        ' and location.
        Me.Width = intWidth
        Me.Height = intHeight
        Me.Top = intTop
        Me.Left = intLeft
    End Sub
    Friend WithEvents btnPrev As Button
    Friend WithEvents btnRefresh As Button
    Friend WithEvents btnNext As Button
    Friend WithEvents menuItem_Option_Seperator2 As MenuItem
    Friend WithEvents menuItem_Option_FilePathMapping As MenuItem
    Friend WithEvents menuItem_Option_ReLink As MenuItem
    Friend WithEvents ToolTip_lnkSlot As ToolTip
    Friend WithEvents menuItem_Link_Refresh As MenuItem
    Friend WithEvents menuItem_Link_DebugMode As MenuItem
    ''' <summary>
    ''' OR-ing SHGFI_ICON with SHGFI_SMALLICON gives &amp;H101, which asks SHGetFileInfo for the
    ''' small-size icon handle rather than the large one.
    ''' </summary>
    Private Const SHGFI_ICON As Integer = &H100
    Private Const SHGFI_SMALLICON As Integer = &H1
    Friend WithEvents lblNumberOfLinkedFile As Label
    Friend WithEvents lvw_List As ListView
    Friend WithEvents MainMenu_SL As MainMenu
    Friend WithEvents pbx_FolderAdd As PictureBox
    ''' <summary>
    ''' A legacy Windows Forms context menu whose items are declared in the fields below it.
    ''' </summary>
    Friend WithEvents ContextMenu_SL As ContextMenu
    Friend WithEvents MenuItem_Context_Delete As MenuItem
    Friend WithEvents MenuItem_Context_MoveTo As MenuItem
    Friend WithEvents MenuItem_Context_SP1 As MenuItem
    Friend WithEvents MenuItem_Context_SP2 As MenuItem
    Friend WithEvents MenuItem_Context_Properties As MenuItem
    Friend WithEvents MenuItem_Context_Email As MenuItem
    Friend WithEvents MenuItem_Context_CopyTo As MenuItem
    Friend WithEvents MenuItem_Context_OpenItem As MenuItem
    Friend WithEvents FolderBrowserDialog_SL As FolderBrowserDialog
    Friend WithEvents menuItem_Link_AddFolderLink As MenuItem
    Friend WithEvents SaveFileDialog_SL As SaveFileDialog
    Friend WithEvents menuItem_Link_Seperator1 As MenuItem
    Friend WithEvents menuItem_Link_Seperator2 As MenuItem
    Friend WithEvents menuItem_File_Seperator2 As MenuItem
    Friend WithEvents menuItem_File_TurboFolder As MenuItem
    Friend WithEvents menuItem_File_TurboFolder_Viewer As MenuItem
    Friend WithEvents menuItem_File_Seperator1 As MenuItem
    Friend WithEvents menuItem_File_Print_PrintSummary As MenuItem
    Friend WithEvents menuItem_File_Print_PrintALL As MenuItem
    Friend WithEvents MenuItem_Context_CopyToFinalLoc As MenuItem
    Friend WithEvents MenuItem_Context_MoveToFinalLoc As MenuItem
    Friend WithEvents MenuItem_Context_LeaveTheFileAsIs As MenuItem
    Friend WithEvents MenuItem_Context_SP3 As MenuItem
    Friend WithEvents menuItem_File_EmailAllWithRecord As MenuItem
    Friend WithEvents MenuItem_Context_Email_WithRecord As MenuItem
    Friend WithEvents MenuItem_Context_Email_WithoutRecord As MenuItem
    Friend WithEvents gbx_LinkedFiles As GroupBox

#End Region
End Class
