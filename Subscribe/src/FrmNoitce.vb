''' <summary>
''' The notice window: FrmMain fills lbl_Msg and shows it modal; OK, Enter or Escape closes it.
''' </summary>
Public Class FrmNoitce

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

End Class
