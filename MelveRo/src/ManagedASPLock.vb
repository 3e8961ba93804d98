Option Explicit On

Imports System.Runtime.InteropServices

' Structure strings are LPWStr, not BStr: Mono marshals no BStr field ("marshaling conversion 3 not implemented").
Public Class ManagedASPLock

    ''' <summary>
    ''' Nested by value inside LicenseInformation; like every Structure here it uses VB's default
    ''' sequential layout, so field order and types must match the layout ASPLock.dll expects or the
    ''' DLL reads the wrong offsets.
    ''' </summary>
    Public Structure CompanyInformation
        <MarshalAs(UnmanagedType.LPWStr)> Public Name As String
        <MarshalAs(UnmanagedType.LPWStr)> Public MainPhoneNumber As String
        <MarshalAs(UnmanagedType.LPWStr)> Public SupportPhoneNumber As String
        <MarshalAs(UnmanagedType.LPWStr)> Public SupportEmail As String
        <MarshalAs(UnmanagedType.LPWStr)> Public WebsiteURL As String
    End Structure

    Public Structure LicenseInformation
        ''' <summary>
        ''' The company block is the first member, so adding, removing or retyping a
        ''' CompanyInformation field shifts the offset of every LicenseInformation field below it.
        ''' </summary>
        <MarshalAs(UnmanagedType.Struct)> Public CompanyInformation As CompanyInformation
        <MarshalAs(UnmanagedType.LPWStr)> Public ProductWebsiteURL As String
        <MarshalAs(UnmanagedType.LPWStr)> Public ProgramName As String
        <MarshalAs(UnmanagedType.LPWStr)> Public ProgramDisplayName As String
        <MarshalAs(UnmanagedType.LPWStr)> Public VersionNumber As String
        <MarshalAs(UnmanagedType.LPWStr)> Public LicenseFileName As String
        <MarshalAs(UnmanagedType.LPWStr)> Public ProductPassword As String
        ''' <summary>
        ''' These plain Integers marshal as 32-bit values and follow the six string fields.
        ''' </summary>
        Public ProductID As Integer
        Public NumberOfDemoDays As Integer
    End Structure

    Public Structure UserInformation
        <MarshalAs(UnmanagedType.LPWStr)> Public Username As String
        <MarshalAs(UnmanagedType.LPWStr)> Public Password As String
        <MarshalAs(UnmanagedType.LPWStr)> Public ActivationCode As String
    End Structure

    Public Structure AdditionalOptions
        <MarshalAs(UnmanagedType.LPWStr)> Public ResourceDLL As String
        ''' <summary>
        ''' Same integer kind as the inRegistrationType argument of CheckLicense, which passes it by
        ''' value as its own argument.
        ''' </summary>
        Public RegistrationType As Integer
    End Structure

    ''' <summary>
    ''' Unlike the other structures, these strings are LPTStr, so their width follows the platform's
    ''' default character set instead of being fixed to UTF-16.
    ''' </summary>
    Public Structure WebProxyInfo
        <MarshalAs(UnmanagedType.LPTStr)> Public IPAddress As String
        Public PortNumber As Integer
        <MarshalAs(UnmanagedType.LPTStr)> Public DomainName As String
        <MarshalAs(UnmanagedType.LPTStr)> Public Username As String
        <MarshalAs(UnmanagedType.LPTStr)> Public Password As String
    End Structure

    Public Structure ManualRegistration
        Public productID As Integer
        <MarshalAs(UnmanagedType.LPWStr)> Public productPassword As String
        <MarshalAs(UnmanagedType.LPWStr)> Public salutation As String
        <MarshalAs(UnmanagedType.LPWStr)> Public firstName As String
        <MarshalAs(UnmanagedType.LPWStr)> Public middleInitial As String
        <MarshalAs(UnmanagedType.LPWStr)> Public lastName As String
        <MarshalAs(UnmanagedType.LPWStr)> Public streetAddress As String
        <MarshalAs(UnmanagedType.LPWStr)> Public city As String
        <MarshalAs(UnmanagedType.LPWStr)> Public state As String
        <MarshalAs(UnmanagedType.LPWStr)> Public country As String
        <MarshalAs(UnmanagedType.LPWStr)> Public zipCode As String
        <MarshalAs(UnmanagedType.LPWStr)> Public phoneNumber As String
        <MarshalAs(UnmanagedType.LPWStr)> Public faxNumber As String
        <MarshalAs(UnmanagedType.LPWStr)> Public email As String
        ''' <summary>
        ''' Unsigned 32-bit, the same type GetHostID returns and CompareHashCode takes as inHostID.
        ''' </summary>
        Public hostID As UInteger
        <MarshalAs(UnmanagedType.LPWStr)> Public CDKey As String
        <MarshalAs(UnmanagedType.LPWStr)> Public promotionCode As String
    End Structure

    ''' <summary>
    ''' Only zero is named here; any nonzero code has no member and stays a raw integer.
    ''' </summary>
    Public Enum RegistryValidation
        Success = 0
    End Enum

    Public Enum LicensingActivationCodes
        Success = 0
    End Enum

    ''' <summary>
    ''' Filled in by the native ActivateLicense and ActivateLicenseManually calls through their
    ''' ByRef activateLicRes argument, since those are declared as Subs with no return value; the
    ''' Boolean marshals as a four-byte BOOL.
    ''' </summary>
    Public Structure ActivateLicenseResult
        Public AuthenticationStatus As Boolean
        Public ErrorCode As Integer
        <MarshalAs(UnmanagedType.LPWStr)> Public ErrorReason As String
    End Structure


    ''' <summary>
    ''' Declare Auto picks the character set from the platform, which on Windows means the wide
    ''' form.
    ''' </summary>
    Declare Auto Function CheckLicense_Full Lib "ASPLock.dll" _
    (ByRef inLicenseInformation As LicenseInformation, _
    ByRef addOptions As AdditionalOptions) As Boolean

    ''' <summary>
    ''' The empty body never runs; DllImport sends the call to the native Shutdown entry point.
    ''' </summary>
    <DllImport("ASPLock.dll", EntryPoint:="Shutdown", CharSet:=CharSet.Auto)> _
    Public Shared Sub Shutdown()
    End Sub

    ''' <summary>
    ''' Takes the proxy structure by reference, so the DLL receives its address; the days-left and
    ''' total-days values are written back through the ByRef integers.
    ''' </summary>
    Declare Auto Function CheckLicense Lib "ASPLock.dll" _
    (ByRef inLicenseInformation As LicenseInformation, _
    ByVal inRegistrationType As Integer, _
    ByRef outNumberOfDaysLeft As Integer, _
    ByRef outTotalNumberOfDays As Integer, _
    ByRef inWebProxyInfo As WebProxyInfo) As Integer

    ''' <summary>
    ''' Same entry point, but puts a plain 32-bit value in the slot where the other overload passes
    ''' the proxy structure's address; VB picks the overload from the type of the last argument.
    ''' </summary>
    Declare Auto Function CheckLicense Lib "ASPLock.dll" _
    (ByRef inLicenseInformation As LicenseInformation, _
    ByVal inRegistrationType As Integer, _
    ByRef outNumberOfDaysLeft As Integer, _
    ByRef outTotalNumberOfDays As Integer, _
    <MarshalAs(UnmanagedType.I4)> ByVal inWebProxyInfo As Integer) As Integer


    ''' <summary>
    ''' Same structure-or-integer overload pair as CheckLicense for the proxy argument.
    ''' </summary>
    Declare Auto Function TransferLicense Lib "ASPLock.dll" _
    (ByRef inLicenseInformation As LicenseInformation, _
    ByVal inNotifyServer As Boolean, _
    ByVal inPromptForProxyInformation As Boolean, _
    <MarshalAs(UnmanagedType.I4)> ByVal inWebProxyInfo As Integer) As Integer

    Declare Auto Function TransferLicense Lib "ASPLock.dll" _
        (ByRef inLicenseInformation As LicenseInformation, _
         ByVal inNotifyServer As Boolean, _
         ByVal inPromptForProxyInformation As Boolean, _
         ByRef inWebProxyInfo As WebProxyInfo) As Integer

    ''' <summary>
    ''' The outcome comes back only through activateLicRes, and inAllowDemoLicense is passed by
    ''' value.
    ''' </summary>
    <DllImport("ASPLock.dll", EntryPoint:="ActivateLicense", CharSet:=CharSet.Auto)> _
    Public Shared Sub ActivateLicense _
        (ByRef inLicenseInformation As LicenseInformation, _
         ByRef inUserInformation As UserInformation, _
         ByVal inAllowDemoLicense As Boolean, _
         ByRef activateLicRes As ActivateLicenseResult, _
         <MarshalAs(UnmanagedType.I4)> ByVal inWebProxyInfo As Integer)
    End Sub

    <DllImport("ASPLock.dll", EntryPoint:="ActivateLicense", CharSet:=CharSet.Auto)> _
    Public Shared Sub ActivateLicense _
    (ByRef inLicenseInformation As LicenseInformation, _
     ByRef inUserInformation As UserInformation, _
     ByVal inAllowDemoLicense As Boolean, _
     ByRef activateLicRes As ActivateLicenseResult, _
     ByRef inWebProxyInfo As WebProxyInfo)
    End Sub

    ''' <summary>
    ''' ManualRegistration carries the user's details together with a hostID, which can come from
    ''' GetHostID.
    ''' </summary>
    <DllImport("ASPLock.dll", EntryPoint:="ActivateLicenseManually", CharSet:=CharSet.Auto)> _
    Public Shared Sub ActivateLicenseManually(ByRef inLicenseInformation As LicenseInformation, ByRef inManualRegistration As ManualRegistration, ByRef activateLicRes As ActivateLicenseResult, <MarshalAs(UnmanagedType.I4)> ByVal inWebProxyInfo As Integer)
    End Sub

    <DllImport("ASPLock.dll", EntryPoint:="ActivateLicenseManually", CharSet:=CharSet.Auto)> _
    Public Shared Sub ActivateLicenseManually(ByRef inLicenseInformation As LicenseInformation, ByRef inManualRegistration As ManualRegistration, ByRef activateLicRes As ActivateLicenseResult, ByRef inWebProxyInfo As WebProxyInfo)
    End Sub

    ''' <summary>
    ''' Unlike the structure fields, the license string travels as a BSTR parameter, and the Integer
    ''' return carries the result.
    ''' </summary>
    Public Declare Auto Function ActivateLicenseManuallyFromPhone Lib "ASPLock.dll" (ByRef inLicenseInformation As LicenseInformation, <MarshalAs(UnmanagedType.BStr)> ByVal inLicenseString As String) As Integer

    Public Declare Auto Function GetHostID Lib "ASPLock.dll" () As UInteger

    ''' <summary>
    ''' The hash code goes as a narrow LPStr string, the only ANSI string in the class; days left
    ''' and total days come back through the ByRef integers.
    ''' </summary>
    Public Declare Auto Function CompareHashCode Lib "ASPLock.dll" (ByVal inHostID As UInteger, ByVal inProgramID As UInteger, <MarshalAs(UnmanagedType.LPStr)> ByVal inHashCode As String, ByRef outNumberOfDaysLeft As Integer, ByRef outTotalNumberOfDays As Integer) As Integer
End Class
