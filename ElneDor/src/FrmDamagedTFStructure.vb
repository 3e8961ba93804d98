Public Class FrmDamagedTFStructure

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

    Private Sub btn_OK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_OK.Click
        ' Overrides the designer's Cancel; Enter and Escape also click this button.
        Me.DialogResult = DialogResult.OK
        Me.Close()
    End Sub

End Class
