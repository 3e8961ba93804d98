Imports System.IO
Imports System.Threading

' What the tests share: the stand-ins on PATH, temporary folders and waiting for a child process.
Friend Module TestHost

    Friend ReadOnly strRoot As String = FindRoot()

    Private Function FindRoot() As String
        Dim strDir As String = AppDomain.CurrentDomain.BaseDirectory
        Do Until File.Exists(Path.Combine(strDir, "README.md"))
            strDir = Path.GetDirectoryName(strDir.TrimEnd(Path.DirectorySeparatorChar))
        Loop
        Return strDir
    End Function

    ''' <summary>Puts the regsvr32 stand-in on PATH and gives it a fresh log file.</summary>
    Friend Function UseRegsvr32Log() As String
        Dim strStub As String = Path.Combine(strRoot, "stubs", "regsvr32")
        Dim strPath As String = Environment.GetEnvironmentVariable("PATH")
        If Not strPath.StartsWith(strStub) Then Environment.SetEnvironmentVariable("PATH", strStub & ":" & strPath)
        Dim strLog As String = Path.Combine(Path.GetTempPath(), "regsvr32-" & Guid.NewGuid().ToString("N") & ".log")
        Environment.SetEnvironmentVariable("REGSVR32_LOG", strLog)
        Return strLog
    End Function

    ''' <summary>The first line of a file another process writes, or Nothing after ten seconds.</summary>
    Friend Function WaitForLine(ByVal strFile As String) As String
        For i As Integer = 1 To 100
            If File.Exists(strFile) Then
                Dim strLines() As String = File.ReadAllLines(strFile)
                If strLines.Length > 0 Then Return strLines(0)
            End If
            Thread.Sleep(100)
        Next
        Return Nothing
    End Function

End Module
