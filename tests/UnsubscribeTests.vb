Imports System.IO
Imports Microsoft.Win32
Imports Xunit

' Unsubscribe runs from its own Main in a child process, against the QuickBooks stand-in.
Public Class UnsubscribeTests

    ' U1: after Subscribe subscribed the add-in, Main takes the three subscriptions off and resets the
    ' mode to None, with no message.
    <Fact>
    Public Sub Main_TakesTheSubscriptionsOff()
        Dim strFile As String = TestHost.UseQuickBooks("15.0")
        TestHost.RunProgram("Subscribe.exe")
        Assert.Equal("", TestHost.RunProgram("Unsubscribe.exe").Trim())
        Assert.DoesNotContain("SubscriptionRet", File.ReadAllText(strFile))
        Assert.Equal("None", TestHost.SubscriptionMode())
    End Sub

#Region "Nothing to take off, QuickBooks out of reach"

    <Fact>
    Public Sub Main_WhenAlreadyUnsubscribed_SaysSo()
        TestHost.UseQuickBooks("15.0")
        SetSubscriptionMode("QuickBooks2005Mode")
        Assert.StartsWith("MsgBox: SourceLink was already unsubscribed.", TestHost.RunProgram("Unsubscribe.exe"))
        Assert.Equal("None", TestHost.SubscriptionMode())
    End Sub

    ' No company file open: the requests never reach QuickBooks; the mode is reset all the same.
    <Fact>
    Public Sub Main_WhenQuickBooksCannotBeReached_SaysItWasNotCompletelyTakenOff()
        TestHost.UseQuickBooks("15.0")
        SetSubscriptionMode("QuickBooks2005Mode")
        Environment.SetEnvironmentVariable("QB_COMPANY_FILE", Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString("N")))
        Assert.Equal("MsgBox: Unexpected error:" & vbCrLf & "SourceLink was not completely taken off.", TestHost.RunProgram("Unsubscribe.exe").Trim())
        Assert.Equal("None", TestHost.SubscriptionMode())
    End Sub

#End Region

    Private Sub SetSubscriptionMode(ByVal strMode As String)
        Using objKey As RegistryKey = Registry.LocalMachine.CreateSubKey("Software\Personable\SourceLink")
            objKey.SetValue("Subscription Mode", strMode)
        End Using
    End Sub

End Class
