' Plays QuickBooks for the add-in and no more: it creates the add-in's Callback, as QuickBooks does
' through its COM wrapper, hands inform() the event XML of each file named on the command line, in
' order, and keeps the add-in's windows running until the last one is closed. The company file
' that QuickBooks "has open" is the one the QBFC5Lib stand-in is pointed at ($QB_COMPANY_FILE, see
' the README), and QuickBooks names it in each event it sends.
Imports System.Text.RegularExpressions

Module Host

    <STAThread()>
    Sub Main(ByVal strArgs() As String)
        Dim objCallback As New ElneDor.Callback
        Dim strCompanyFile As String = Environment.GetEnvironmentVariable("QB_COMPANY_FILE")
        For Each strEventFile As String In strArgs
            Dim strXML As String = IO.File.ReadAllText(strEventFile)
            If strCompanyFile IsNot Nothing Then
                strXML = Regex.Replace(strXML, "<CompanyFilePath>[^<]*</CompanyFilePath>", "<CompanyFilePath>" & strCompanyFile.Replace("/", "\") & "</CompanyFilePath>")
            End If
            objCallback.inform(strXML)
        Next

        Dim objTimer As New Timer With {.Interval = 500}
        AddHandler objTimer.Tick, Sub()
                                      For Each objForm As Form In Application.OpenForms
                                          If objForm.Visible Then Return
                                      Next
                                      Application.ExitThread()
                                  End Sub
        objTimer.Start()
        Application.Run()
    End Sub

End Module
