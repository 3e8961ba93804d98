Imports System.IO
Imports System.Linq
Imports System.Reflection

' The host's side of the add-in (ElneDor) for its tests: a Callback created as QuickBooks creates it, put past
' the licence gate, and the event XML QuickBooks hands it for the company file the stand-in has open.
Friend Module AddInHost

    ''' <summary>A Callback in the state the licence gate in inform leaves after a valid licence: the gate's own
    ''' fields set from the test. QuickBooks (2005) is installed with the add-in subscribed (the mode Subscribe leaves),
    ''' and a fresh copy of the sample company file is open.</summary>
    Friend Function NewAddInPastTheGate() As ElneDor.Callback
        UseSubscribedQuickBooks()
        Return PastTheGate(New ElneDor.Callback)
    End Function

    ''' <summary>QuickBooks 2005 with the add-in subscribed (the mode Subscribe leaves) and the scanner control
    ''' registered through the regsvr32 stand-in; returns the fresh company file.</summary>
    Friend Function UseSubscribedQuickBooks() As String
        Dim strFile As String = TestHost.UseQuickBooks("15.0")
        ' The add-in's values are set under its own spelling of its key, and the key closed: Mono keeps each
        ' spelling's values apart in memory until they are written out (on Close, or seconds later), so the
        ' add-in could miss them (QuickBooks 2005 mode, an installation path).
        Using objKey As Microsoft.Win32.RegistryKey = Microsoft.Win32.Registry.LocalMachine.CreateSubKey("Software\\Personable\\SourceLink")
            For Each strName As String In objKey.GetValueNames()
                objKey.DeleteValue(strName)
            Next
            objKey.SetValue("Subscription Mode", "QuickBooks2005Mode")
        End Using
        ' Mono re-applies a window's auto-scaling each time it is shown, so the sizes the add-in remembers
        ' (HKCU) grow at each close: every test starts from the defaults.
        Microsoft.Win32.Registry.CurrentUser.DeleteSubKeyTree("Software\Personable\SourceLink", False)
        TestHost.UseStubLog("regsvr32", "REGSVR32_LOG")
        Return strFile
    End Function

    Friend Function PastTheGate(ByVal objCallback As ElneDor.Callback) As ElneDor.Callback
        For Each strField As String In {"bolLicenseCheck", "bolValidLicense"}
            GetType(ElneDor.Callback).GetField(strField, BindingFlags.NonPublic Or BindingFlags.Instance).SetValue(objCallback, True)
        Next
        Return objCallback
    End Function

    ''' <summary>Closes the windows the add-in left open (its main window and the like are modeless).</summary>
    Friend Sub CloseForms()
        For Each objForm As Form In Application.OpenForms.Cast(Of Form)().ToArray()
            objForm.Close()
        Next
    End Sub

    ''' <summary>The open company file as QuickBooks names it in its events (a Windows path).</summary>
    Friend Function CompanyFilePath() As String
        Return Environment.GetEnvironmentVariable("QB_COMPANY_FILE").Replace("/", "\")
    End Function

    ''' <summary>A menu event of the add-in's File submenu; strWindow is the CurrentWindow element, if any.</summary>
    Friend Function MenuEvent(ByVal strTag As String, Optional ByVal strWindow As String = "") As String
        Return "<QBXMLEvents><UIExtensionEvent><CompanyFilePath>" & CompanyFilePath() & "</CompanyFilePath>" & _
               "<HostInfo><ProductName>QuickBooks Pro 2005</ProductName></HostInfo><EventTag>" & strTag & "</EventTag>" & _
               strWindow & "</UIExtensionEvent></QBXMLEvents>"
    End Function

    ''' <summary>The folder of the open company file, where the add-in keeps its notes and settings.</summary>
    Friend Function CompanyFolder() As String
        Return Path.GetDirectoryName(Environment.GetEnvironmentVariable("QB_COMPANY_FILE"))
    End Function

End Module
