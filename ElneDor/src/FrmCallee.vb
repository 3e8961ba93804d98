''' <summary>
''' The question window: the caller sets lblMsg (and may rename the buttons); Yes answers
''' DialogResult.Yes, No (or Escape) answers DialogResult.No.
''' </summary>
Public Class FrmCallee

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

End Class
