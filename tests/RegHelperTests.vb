Imports System.IO
Imports Xunit

Public Class RegHelperTests

    ' R1: Main hands "regsvr32 TwainControlX.ocx /s" to the shell; the regsvr32 stand-in on PATH
    ' records what it was asked to register.
    <Fact>
    Public Sub Main_RegistersTheScannerControlSilently()
        Dim strLog As String = TestHost.UseStubLog("regsvr32", "REGSVR32_LOG")
        RegHelper.RegHelper.Main()
        Assert.Equal("TwainControlX.ocx /s", TestHost.WaitForLine(strLog))
    End Sub

End Class
