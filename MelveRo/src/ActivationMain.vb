' Shows a trial-or-activate dialog whose trial uses are kept in an encrypted counter file in the
' system directory. On load the remaining count is read, and a positive count enables the continue
' button; otherwise a trial-ended notice is shown. Continuing decrements and rewrites the counter,
' writes a user-type file if none exists yet, and returns Ignore. Activate returns OK and Close
' returns Cancel, so the caller branches on DialogResult.
Option Explicit On 
Option Strict On

Imports System.IO

Public Class ActivationMain

    Friend Const STR_SKEY As String = "KEY_HERE"

    Private strDemoFile As String = System.Environment.SystemDirectory & "\SLTCsource.dat"
    Private strRegUserFile As String = System.Environment.SystemDirectory & "\SCUcontroller.dat"
    ''' <summary>
    ''' Loaded once on form load, then decremented by UsedDemo, so both use the same value.
    ''' </summary>
    Private intDemoCount As Integer
    Private strType As String
    Private webProxy As ManagedASPLock.WebProxyInfo

    Public Sub New(ByVal type As String)
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()
        ' Kept for WriteDemoUserReg, which acts only on "Server" or "Desktop".
        strType = type
    End Sub

    Private Sub TestActivation_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        intDemoCount = GetDemoCount()
        If intDemoCount > 0 Then
            lbl_DemoCounterNotice.Text = "There are " & intDemoCount.ToString & " uses left."
            btn_ContinueDemo.Enabled = True
        Else
            lbl_DemoCounterNotice.Text = "Your trial period has ended." & ControlChars.NewLine & "Please purchase and/or activate this software."
            btn_ContinueDemo.Enabled = False
        End If

    End Sub


    Private Sub btn_Activate_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_Activate.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Visible = False
    End Sub

    Private Sub btn_Buy_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_Buy.Click

        OpenDocument("http://www.vendor.example/sourcelink/purchase2.asp")

    End Sub

    Private Sub btn_ContinueDemo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_ContinueDemo.Click

        UsedDemo()
        WriteDemoUserReg(strType)

        Me.DialogResult = System.Windows.Forms.DialogResult.Ignore
        Me.Visible = False
    End Sub

    Private Sub btn_Close_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_Close.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()

    End Sub

    Private Sub OpenDocument(ByVal DocName As String)
        Try
            ' Mono's shell execute opens no document: on Unix the desktop's opener (xdg-open) does.
            If Environment.OSVersion.Platform = PlatformID.Unix Then
                ' Quoting keeps a target that has spaces as one argument.
                Process.Start("xdg-open", """" & DocName & """")
            Else
                Process.Start(DocName)
            End If
        Catch ex As Exception
            MsgBox("Error: " & ex.ToString)
        End Try
    End Sub

    Private Sub UsedDemo()

        ' A count of 3 becomes 2 and is saved as "Trial|2", which GetDemoCount reads back on the
        ' next load.
        intDemoCount -= 1

        Dim str As String = "Trial|" & intDemoCount.ToString

        Encryption.EncryptFile(str, strDemoFile, STR_SKEY)

    End Sub

    Private Function GetDemoCount() As Integer

        Dim str As String = Nothing
        Dim cnt As Integer
        Dim strToParse() As String

        ' With no counter file the count is 0, so the dialog reports the trial as ended.
        If File.Exists(strDemoFile) Then

            Encryption.DecryptFile(strDemoFile, str, STR_SKEY)
            strToParse = str.Split("|"c)
            ' The count is the field after the first "|", matching the "Trial|n" text UsedDemo
            ' writes.
            cnt = CType(strToParse(1), Integer)

            Return cnt
        Else
            Return 0
        End If

    End Function

    Private Sub WriteDemoUserReg(ByVal type As String)

        Dim str As String

        ' Written only when absent, so a later trial use never replaces an existing file.
        If Not (File.Exists(strRegUserFile)) Then
            ' The type comes from the constructor, and any other value writes no file.
            If type.Equals("Server") Then
                str = "Server5UserVersion|" & "Administrator"
                Encryption.EncryptFile(str, strRegUserFile, STR_SKEY)
            ElseIf type.Equals("Desktop") Then
                str = "DesktopSingleUserVersion|"
                Encryption.EncryptFile(str, strRegUserFile, STR_SKEY)
            End If
        End If
    End Sub
End Class
