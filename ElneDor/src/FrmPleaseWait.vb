''' <summary>
''' A wait window with no buttons: the caller sets the message, shows it modeless while it works on
''' the same thread (Update paints it), and closes it.
''' </summary>
Public Class FrmPleaseWait

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

    Friend Sub Begin(ByVal strMessage As String)
        lbl_Message.Text = strMessage
    End Sub

End Class
