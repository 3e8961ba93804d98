' Partial form class: the constructor sets up its controls, and the close button's click handler
' closes the form.
Partial Public Class FrmItemProperties

    Public Sub New()
        Me.InitializeComponent()
    End Sub

    Private Sub btn_Close_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_Close.Click
        Me.Close()
    End Sub

End Class
