' Fills the About dialog's labels on load with the product version, host information from Callback
' and, except in the Server_Personable edition, the machine ID. Each link label stores its target
' as link data, which the click handlers hand to FileManager.LaunchShell. Launch errors are shown
' in a modal notice window rather than raised.
Imports System.Data.SqlClient
Imports System.Web.Mail
Partial Friend Class FrmAbout

    Public Sub New()
        MyBase.New()

        InitializeComponent()
    End Sub

    Private Sub About_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Replacing link 0 with one spanning the whole text makes the entire label clickable; this
        ' needs at least one existing link, or Links(0) throws.
        llb_Web.Links.Remove(llb_Web.Links(0))
        llb_Web.Links.Add(0, llb_Web.Text.Length, "http://www.vendor.example")
        llb_Email.Links.Remove(llb_Email.Links(0))
        llb_Email.Links.Add(0, llb_Email.Text.Length, "mailto:support@vendor.example")
        Me.lbl_GeminiVersion.Text = "SourceLink® Version: " & Me.ProductVersion.ToString
        Me.lbl_QuickBooksVersion.Text = Callback.strQuickBooksInfo
        ' The Server_Personable edition hides and disables the System ID label; every other
        ' edition shows it with the machine ID.
        If Callback.enmSourceLinkVersion = Callback.SourceLinkVersion.Server_Personable Then
            Me.lbl_SystemID.Enabled = False
            Me.lbl_SystemID.Visible = False
        Else
            Me.lbl_SystemID.Enabled = True
            Me.lbl_SystemID.Visible = True
            Me.lbl_SystemID.Text = "System ID: " & Callback.strMachineID
        End If
    End Sub

    ''' <summary>
    ''' Close the current form.
    ''' </summary>
    Private Sub btn_Close_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_Close.Click
        Close()
    End Sub

    Private Sub llb_Email_LinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles llb_Email.LinkClicked
        Try
            ' A Win32Exception from the launch is reported as a missing default client; any other
            ' exception shows its full text.
            FileManager.LaunchShell(e.Link.LinkData.ToString)
        Catch ex As System.ComponentModel.Win32Exception
            ShowNoticeWindow("Default Email Client is not properly set.")
        Catch ex2 As Exception
            ShowNoticeWindow("Unexpected error happened: " & ex2.ToString)
        End Try
    End Sub

    Private Sub llb_Web_LinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles llb_Web.LinkClicked
        Try
            FileManager.LaunchShell(e.Link.LinkData.ToString)
        Catch ex As System.ComponentModel.Win32Exception
            ShowNoticeWindow("Default Web Browser is not properly set.")
        Catch ex2 As Exception
            ShowNoticeWindow("Unexpected error happened: " & ex2.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Show Notice Window with strMessage.
    ''' </summary>
    Private Sub ShowNoticeWindow(ByVal strMessage As String)
        Dim frmWarning As New FrmNotice
        ' The notice is owned by this form while it shows, then unowned and disposed, because a
        ' dialog shown with ShowDialog is not disposed on closing.
        Me.AddOwnedForm(frmWarning)
        frmWarning.Text = "Warning"
        frmWarning.TopMost = True
        frmWarning.FormBorderStyle = Windows.Forms.FormBorderStyle.FixedDialog
        frmWarning.StartPosition = FormStartPosition.CenterScreen
        frmWarning.Label.Text = strMessage
        frmWarning.MinimizeBox = False
        frmWarning.MaximizeBox = False
        frmWarning.ShowDialog(Me)
        Me.RemoveOwnedForm(frmWarning)
        frmWarning.Dispose()
    End Sub

End Class
