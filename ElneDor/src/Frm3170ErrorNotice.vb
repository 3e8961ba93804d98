Partial Public Class Frm3170ErrorNotice

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

    Private Sub btn_Close_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_Close.Click
        ' Setting DialogResult closes a modal dialog and returns OK to the caller.
        Me.DialogResult = Windows.Forms.DialogResult.OK
    End Sub
End Class
