Imports TwainControlX
Public Class FrmScannerSelection
    Inherits System.Windows.Forms.Form

#Region " Windows Form Designer generated code "

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub


#End Region

    Private Sub FrmScannerSelection_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.ScannerListUpdate()
        ' This runs after the list is filled, so OK is disabled even when no SelectedIndexChanged
        ' fires.
        Me.UpdateSelection()
    End Sub

    ''' <summary>
    ''' Owner must be a FrmSLBase; the dialog has to be shown with that owner.
    ''' </summary>
    Private Sub ScannerListUpdate()
        'Update the scanner selection dropdown and highlight the last selected-scanner.  Disable
        'the dropdown if no scanner is detected.
        Dim mTwain As Twain = CType(Me.Owner, FrmSLBase).GetGeminiConfig.GetTwain()

        If mTwain.DeviceCount = 0 Then
            'No scanner is recognized by the system.
            CType(Me.Owner, FrmSLBase).GetGeminiConfig.SetSelectedScannerIndex(CType(-1, Integer))
            Me.lbx_ScannerList.Items.Clear()
            Me.lbx_ScannerList.Items.Add("(No scanner detected)")
            ' With selection disabled, SelectedIndex stays -1, so OK stays disabled for the
            ' placeholder.
            Me.lbx_ScannerList.SelectionMode = System.Windows.Forms.SelectionMode.None
        ElseIf mTwain.DeviceCount > 0 Then
            'One or more scanners are recognized.
            Me.lbx_ScannerList.Items.Clear()
            ' SelectionMode is switched back to One before SelectedIndex is assigned, because
            ' assigning SelectedIndex while the mode is None throws.
            Me.lbx_ScannerList.SelectionMode = CType(System.Windows.Forms.SelectionMode.One, System.Windows.Forms.SelectionMode)
            Dim index As Integer
            For index = 0 To mTwain.DeviceCount - 1
                ' List positions must match TWAIN device indexes, since OK passes SelectedIndex
                ' straight to CurrentDevice.
                Me.lbx_ScannerList.Items.Add(mTwain.DeviceName(index))
            Next index

            'Update/synchronize the scanner selection stored in frmSLBase
            Dim lastSelectedScannerIndex As Integer
            lastSelectedScannerIndex = CType(Me.Owner, FrmSLBase).GetGeminiConfig.GetSelectedScannerIndex

            ' A stored index past the current device count falls back to the first scanner.
            If (lastSelectedScannerIndex <> -1) And (lastSelectedScannerIndex < mTwain.DeviceCount) Then
                'The last selected scanner is (still) among the list of installed scanners.
                Me.lbx_ScannerList.SelectedIndex = lastSelectedScannerIndex
            Else
                'Either no scanner was ever selected, or the last selected scanner has
                'subsequently been uninstalled or is no longer available.
                Me.lbx_ScannerList.SelectedIndex = 0
            End If
        End If
    End Sub

    Private Sub btn_OK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_OK.Click
        'Make sure that the scanners list contains something; apply and dismiss the form.
        Try
            If Me.lbx_ScannerList.SelectedIndex = -1 Then
                'user has clicked on an empty list, do nothing
            Else
                Dim index As Integer
                Dim Name As String
                Dim gTwain As Twain
                gTwain = CType(Me.Owner, FrmSLBase).GetGeminiConfig.GetTwain
                index = Me.lbx_ScannerList.SelectedIndex
                Name = CStr(Me.lbx_ScannerList.SelectedItem)
                ' If this throws, the selection is not saved, but the message is shown and the
                ' form still closes.
                gTwain.CurrentDevice = index
                CType(Me.Owner, FrmSLBase).SetScannerSelection(index, Name)
            End If
        Catch exception_e As System.Exception
            MsgBox(exception_e.Message)
        End Try
        Me.Close()
    End Sub

    Private Sub btn_Cancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_Cancel.Click
        Me.Close()
    End Sub

    Private Sub lbx_ScannerList_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lbx_ScannerList.SelectedIndexChanged
        Me.UpdateSelection()
    End Sub

    Private Sub UpdateSelection()
        If Me.lbx_ScannerList.SelectedIndex = -1 Then
            Me.btn_OK.Enabled = False
        Else
            Me.btn_OK.Enabled = True
        End If
    End Sub

End Class
