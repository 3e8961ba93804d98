''' <summary>
''' A wait window with no buttons: FrmMain shows it modeless while it reads the registry and
''' talks to QuickBooks, and closes it.
''' </summary>
Public Class FrmPleaseWait

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

End Class
