Imports ElneDor.OperationHelper
Imports ElneDor.Common
Imports ElneDor.Connection
Imports System.Windows.Forms.ListViewItem
Imports System.Runtime.InteropServices
Imports QuickAccess

Partial Public Class FrmTurboFolderViewer
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Flags are combined with Or; SHGFI_ICON Or SHGFI_SMALLICON gives &amp;H101, which asks for a
    ''' small icon handle.
    ''' </summary>
    Private Const SHGFI_ICON As Integer = &H100
    Private Const SHGFI_SMALLICON As Integer = &H1

    ''' <summary>
    ''' Declared Ansi, so the path is marshalled as ANSI and SHFILEINFO must use the ANSI layout;
    ''' cbFileInfo should be Marshal.SizeOf of that structure. An icon handle returned through psfi
    ''' belongs to the caller and must be released with DestroyIcon.
    ''' </summary>
    Private Declare Ansi Function SHGetFileInfo Lib "shell32.dll" (ByVal pszPath As String, ByVal dwFileAttributes As Integer, ByRef psfi As FrmMainWindow.SHFILEINFO, ByVal cbFileInfo As Integer, ByVal uFlags As Integer) As IntPtr
    Private Declare Function DestroyIcon Lib "user32.dll" (ByVal hIcon As IntPtr) As Boolean

#Region "Variables"
    'Variable to hold the Column Sorter
    Private objLVWQBRecrodColumnSorter As ListViewColumnSorter
    ''' <summary>
    ''' Each list keeps its own sorter, so sorting one list never changes the sort column or order
    ''' of the other.
    ''' </summary>
    Private objLVWLinkedFileColumnSorter As ListViewColumnSorter

    'Variable to be turbofolder helper, this class contain all the functionalities to be used with
    'the turbofolder
    Private objTFHelper As TurboFolderHelper

    'Variable to hold Gemini Configuration
    Private objGeminiConfig As GeminiConfig

    'Variable that hold the option for show in source link option in the quick books record view
    Private bolShowInSourceLinkOption As Boolean

    'Variable holding connection to QB, as we will use it in several places
    Private qbSessionManager As QBFC5Lib.IQBSessionManager

    'Boolean flag identify if we have a connection to quickbooks
    Private bolConnectionOpen As Boolean = False

    'Array holding the amount comp list item
    Dim objAmountCompList() As String = New String(4) {"<", "<=", "=", ">=", ">"}

    'Array holding the is paid list item
    Dim objIsPaidList() As String = New String(1) {"Yes", "No"}

#End Region

    ''' <summary>
    ''' InitializeComponent creates the controls; until it runs, every WithEvents field below is
    ''' Nothing.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

    'Form overrides dispose to clean up the component list.
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Managed components are released only on an explicit Dispose, not during finalization.
        If disposing Then
            ' components stays Nothing when the designer added no components.
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        ' The base call runs on both paths so the window handle is always released.
        MyBase.Dispose(disposing)
    End Sub
    ''' <summary>
    ''' Assigning a WithEvents field re-attaches any handler declared with a Handles clause for it.
    ''' </summary>
    Friend WithEvents btn_Close As System.Windows.Forms.Button
    Friend WithEvents tvw_Folder As System.Windows.Forms.TreeView
    Friend WithEvents gbx_TurboFolder As System.Windows.Forms.GroupBox
    Friend WithEvents gbx_QBRecords As System.Windows.Forms.GroupBox
    Friend WithEvents gbx_LinkedFiles As System.Windows.Forms.GroupBox
    Friend WithEvents lvw_LinkedFile As System.Windows.Forms.ListView
    Friend WithEvents lvw_QBRecord As System.Windows.Forms.ListView
    Friend WithEvents ContextMenu_LinkedFiles As System.Windows.Forms.ContextMenu
    Friend WithEvents MenuItem_LinkedFiles_CopyTo As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem_LinkedFiles_MoveTo As System.Windows.Forms.MenuItem
    Friend WithEvents SaveFileDialog_TFV As System.Windows.Forms.SaveFileDialog
    Friend WithEvents MenuItem_LinkedFiles_Open As System.Windows.Forms.MenuItem
    Friend WithEvents ContextMenu_QuickBooksRecord As System.Windows.Forms.ContextMenu
    Friend WithEvents MenuItem_ShowInSourceLink As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem_LinkedFiles_SP1 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem_LinkedFiles_SP2 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem_LinkedFiles_Delete As System.Windows.Forms.MenuItem
    Friend WithEvents btn_Refresh As System.Windows.Forms.Button
    Friend WithEvents MenuItem_ShowInQuickBooks As System.Windows.Forms.MenuItem
    Friend WithEvents gbx_Filter As System.Windows.Forms.GroupBox
    Friend WithEvents lbl_Filter_AmountSign As System.Windows.Forms.Label
    Friend WithEvents dtp_Filter_To As System.Windows.Forms.DateTimePicker
    Friend WithEvents cbb_Filter_IsPaid As System.Windows.Forms.ComboBox
    Friend WithEvents tbx_Filter_Amount As System.Windows.Forms.TextBox
    Friend WithEvents dtp_Filter_From As System.Windows.Forms.DateTimePicker
    Friend WithEvents cbx_Filter_IsPaid As System.Windows.Forms.CheckBox
    Friend WithEvents cbx_Filter_Amount As System.Windows.Forms.CheckBox
    Friend WithEvents cbx_Filter_TxnDate As System.Windows.Forms.CheckBox
    Friend WithEvents cbb_Filter_AmountComp As System.Windows.Forms.ComboBox
    Friend WithEvents btn_Clear As System.Windows.Forms.Button
    Friend WithEvents lbl_Filter_From As System.Windows.Forms.Label
    Friend WithEvents lbl_Filter_To As System.Windows.Forms.Label

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

#Region "QuickBooks Connection"
    ''' <summary>
    ''' Opens the one connection the viewer keeps while it is shown; each read begins and ends its
    ''' own session on it. Closing clears the field again.
    ''' </summary>
    Private Sub OpenQBFCConnection()
        qbSessionManager = New QBFC5Lib.QBSessionManager
        qbSessionManager.OpenConnection("", STR_APP_NAME)
        bolConnectionOpen = True
    End Sub

    Private Sub CloseQBFCConnection()
        If bolConnectionOpen Then
            qbSessionManager.CloseConnection()
            bolConnectionOpen = False
        End If
        qbSessionManager = Nothing
    End Sub
#End Region

#Region "Notice Windows"
    Private Sub ShowNoticeWindow(ByVal strMessage As String, _
                             ByVal LabelAlignment As Drawing.ContentAlignment)
        Dim objNotice As FrmNotice = New FrmNotice

        objNotice.Text = "Warning"
        objNotice.TopMost = True
        objNotice.FormBorderStyle = FormBorderStyle.FixedDialog
        objNotice.StartPosition = FormStartPosition.CenterScreen

        objNotice.Label.Text = strMessage
        objNotice.Label.TextAlign = LabelAlignment

        objNotice.ShowInTaskbar = False
        objNotice.MinimizeBox = False
        objNotice.MaximizeBox = False

        objNotice.ShowDialog(Me)
    End Sub
#End Region

End Class
