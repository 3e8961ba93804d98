' Validates the licence as ElneDor's Callback does and prints the outcome.
' Argument "Server" validates the server edition (Server_Valid), otherwise the desktop one.
Module Program
    <STAThread()> _
    Sub Main(ByVal args() As String)
        Dim objLicCheck As New MelveRo.MelveRo
        objLicCheck.SetTopMost(True)
        If args.Length > 0 AndAlso args(0) = "Server" Then
            objLicCheck.SetSoftwareType(MelveRo.MelveRo.SoftwareType.Server_Valid)
        Else
            objLicCheck.SetSoftwareType(MelveRo.MelveRo.SoftwareType.Desktop_Valid)
        End If
        Console.WriteLine("Host ID: " & objLicCheck.GetHostID())
        Console.WriteLine("Licence valid: " & objLicCheck.StartValidation().ToString())
    End Sub
End Module
