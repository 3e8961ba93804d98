' Plays QuickBooks for the add-in and no more: it creates the add-in's Callback, as QuickBooks does
' through its COM wrapper, hands inform() the event XML of each file named on the command line, in
' order, and keeps the add-in's windows running until the last one is closed. The company file
' that QuickBooks "has open" is the one the QBFC5Lib stand-in is pointed at (see the README).
Module Host

    <STAThread()>
    Sub Main(ByVal strArgs() As String)
        Dim objCallback As New ElneDor.Callback
        For Each strEventFile As String In strArgs
            objCallback.inform(IO.File.ReadAllText(strEventFile))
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
