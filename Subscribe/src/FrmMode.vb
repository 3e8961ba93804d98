''' <summary>
''' Shown modeless by FrmMain, its owner, when QuickBooks 2004 and 2005 are both installed: the
''' user picks the version SourceLink subscribes for, and FrmMain does the rest (2004 mode is
''' version 3, 2005 mode version 4).
''' </summary>
Public Class FrmMode

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

    Private Sub btn_2004_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btn_2004.Click
        CType(Owner, FrmMain).ReceiveTheResult(3)
    End Sub

    Private Sub btn_2005_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btn_2005.Click
        CType(Owner, FrmMain).ReceiveTheResult(4)
    End Sub

End Class
