''' <summary>
''' Asks how to activate. StartDemoWindow reads Yes as online, OK as phone and Cancel as back.
''' </summary>
Public Class ActivateProduct
    Inherits System.Windows.Forms.Form

    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

    Private Sub btn_Online_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_Online.Click
        Me.DialogResult = DialogResult.Yes
        Me.Visible = False
    End Sub

    Private Sub btn_Phone_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_Phone.Click
        Me.DialogResult = DialogResult.OK
        Me.Visible = False
    End Sub

    Private Sub btn_Cancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_Cancel.Click
        Me.DialogResult = DialogResult.Cancel
        Me.Close()
    End Sub
End Class
