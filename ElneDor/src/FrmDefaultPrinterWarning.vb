Public Class FrmDefaultPrinterWarning

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

    Private Sub btn_Continue_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_Continue.Click
        Me.DialogResult = DialogResult.OK
    End Sub

    Private Sub btn_Abort_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_Abort.Click
        ' Replaces the button's designer Cancel with Abort; the title-bar close box still returns
        ' Cancel.
        Me.DialogResult = DialogResult.Abort
    End Sub

End Class
