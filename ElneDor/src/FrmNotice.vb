''' <summary>
''' The notice window: the caller fills Label and shows it modal; OK, Enter or Escape closes it.
''' FrmLargeNotice, FrmSmallNotice and FrmErrorOpeningQBFile are the same window in other sizes.
''' </summary>
Public Class FrmNotice

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

End Class
