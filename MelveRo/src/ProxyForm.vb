''' <summary>
''' Collects proxy settings typed by the user into webProxy, which the caller reads through GetProxy
''' after ShowDialog returns. OK copies each text box into a field and then into webProxy, while
''' Cancel closes the form and leaves webProxy untouched.
''' </summary>
Public Class ProxyForm
    Inherits System.Windows.Forms.Form

    Dim strIPAddress As String
    Dim intPort As Integer
    Dim strDomain As String
    Dim strUser As String
    Dim strPass As String
    Dim webProxy As ManagedASPLock.WebProxyInfo


    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

    Private Sub btn_OK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_OK.Click
        Me.strIPAddress = Me.tbx_IP.Text
        ' An empty port box becomes 0; any other text goes through CInt, which throws
        ' InvalidCastException for non-numeric text such as "80a".
        If tbx_Port.Text = "" Then
            intPort = 0
        Else
            intPort = CInt(tbx_Port.Text)
        End If
        Me.strDomain = Me.tbx_Domain.Text
        Me.strUser = Me.tbx_User.Text
        Me.strPass = tbx_Pass.Text

        Me.webProxy.DomainName = strDomain
        webProxy.IPAddress = strIPAddress
        webProxy.Password = strPass
        webProxy.PortNumber = intPort
        webProxy.Username = strUser

        ' The form is hidden rather than closed, so GetProxy can still read webProxy after
        ' ShowDialog returns OK.
        Me.DialogResult = DialogResult.OK
        Me.Visible = False
    End Sub

    Private Sub btn_Cancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_Cancel.Click
        Me.DialogResult = DialogResult.Cancel
        Me.Close()
    End Sub

    Public Function GetProxy() As ManagedASPLock.WebProxyInfo
        Return Me.webProxy
    End Function
End Class
