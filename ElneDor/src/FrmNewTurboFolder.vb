''' <summary>
''' Asks where the new TurboFolder goes. It starts at InitialLocation; OK answers
''' DialogResult.OK with the chosen root, ending in "\", in tbx_RootOfTurboFolder.
''' </summary>
Public Class FrmNewTurboFolder

    Private strInitialLocation As String = ""

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

    Public Property InitialLocation() As String
        Get
            Return strInitialLocation
        End Get
        Set(ByVal Value As String)
            strInitialLocation = Value
            tbx_RootOfTurboFolder.Text = Value
        End Set
    End Property

    Private Sub btn_Browse_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_Browse.Click
        FolderBrowserDialog_RootOfTurboFolder.Description = "Select Root of the new TurboFolder."
        FolderBrowserDialog_RootOfTurboFolder.SelectedPath = strInitialLocation
        If FolderBrowserDialog_RootOfTurboFolder.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
            tbx_RootOfTurboFolder.Text = FolderBrowserDialog_RootOfTurboFolder.SelectedPath
        End If
    End Sub

    Private Sub btn_OK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_OK.Click
        If Not tbx_RootOfTurboFolder.Text.EndsWith("\") Then
            tbx_RootOfTurboFolder.Text &= "\"
        End If
        Me.DialogResult = Windows.Forms.DialogResult.OK
    End Sub

End Class
