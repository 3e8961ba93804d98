Imports System.IO
Imports System.Linq
Imports Microsoft.Win32
Imports System.Threading

' What the tests share: the stand-ins on PATH, temporary folders and waiting for a child process.
Friend Module TestHost

    Friend ReadOnly strRoot As String = FindRoot()
    Private ReadOnly strBin As String = AppDomain.CurrentDomain.BaseDirectory

    ''' <summary>Mono's HKLM for this test run (a temporary folder), set before the registry is first used.</summary>
    Private ReadOnly strRegistry As String = UseTemporaryRegistry()

    Private Function UseTemporaryRegistry() As String
        Dim strDir As String = Path.Combine(Path.GetTempPath(), "registry-" & Guid.NewGuid().ToString("N"))
        Environment.SetEnvironmentVariable("MONO_REGISTRY_PATH", strDir)
        Return strDir
    End Function

    ''' <summary>The QuickBooks stand-in: a fresh copy of the sample company file (QB_COMPANY_FILE), QuickBooks
    ''' installed in the versions given, and no "Subscription Mode" yet. Returns the company file.</summary>
    Friend Function UseQuickBooks(ByVal ParamArray strVersions() As String) As String
        Dim strFile As String = Path.Combine(Directory.CreateDirectory(Path.Combine(Path.GetTempPath(), "qb-" & Guid.NewGuid().ToString("N"))).FullName, "company.xml")
        File.Copy(Path.Combine(strRoot, "stubs", "QBFC5Lib", "samples", "company.xml"), strFile)
        Environment.SetEnvironmentVariable("QB_COMPANY_FILE", strFile)
        QBFC5Lib.QuickBooksInstall.SetVersions(strVersions)
        Registry.LocalMachine.DeleteSubKeyTree("Software\Personable", False)
        Return strFile
    End Function

    ''' <summary>The add-in's "Subscription Mode" in the registry, Nothing if unset.</summary>
    Friend Function SubscriptionMode() As String
        Using objKey As RegistryKey = Registry.LocalMachine.OpenSubKey("Software\Personable\SourceLink")
            If objKey Is Nothing Then Return Nothing
            Return CStr(objKey.GetValue("Subscription Mode"))
        End Using
    End Function

    ''' <summary>Runs a program's Main in a child process (mono, through the Launcher helper, which answers
    ''' its windows) and returns what it saw: a line per message box ("MsgBox: text") and per form answered.</summary>
    Friend Function RunProgram(ByVal strExe As String, ByVal ParamArray strAnswers() As String) As String
        Dim strArgs As String = ""
        For Each strArg As String In New String() {Path.Combine(strBin, "Launcher.exe"), Path.Combine(strBin, strExe)}.Concat(strAnswers)
            strArgs &= " """ & strArg & """"
        Next
        Dim objInfo As New ProcessStartInfo("mono", strArgs) With {.UseShellExecute = False, .RedirectStandardOutput = True}
        Using objProcess As Process = Process.Start(objInfo)
            If Not objProcess.WaitForExit(60000) Then objProcess.Kill()
            Return objProcess.StandardOutput.ReadToEnd()
        End Using
    End Function

    Private Function FindRoot() As String
        Dim strDir As String = AppDomain.CurrentDomain.BaseDirectory
        Do Until File.Exists(Path.Combine(strDir, "README.md"))
            strDir = Path.GetDirectoryName(strDir.TrimEnd(Path.DirectorySeparatorChar))
        Loop
        Return strDir
    End Function

    ''' <summary>Puts the stand-in stubs/strStub (regsvr32, xdg-open) on PATH and gives it a fresh log file, named in strVariable.</summary>
    Friend Function UseStubLog(ByVal strStub As String, ByVal strVariable As String) As String
        Dim strFolder As String = Path.Combine(strRoot, "stubs", strStub)
        Dim strPath As String = Environment.GetEnvironmentVariable("PATH")
        If Not strPath.StartsWith(strFolder) Then Environment.SetEnvironmentVariable("PATH", strFolder & ":" & strPath)
        Dim strLog As String = Path.Combine(Path.GetTempPath(), strStub & "-" & Guid.NewGuid().ToString("N") & ".log")
        Environment.SetEnvironmentVariable(strVariable, strLog)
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
