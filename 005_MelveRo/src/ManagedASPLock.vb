Option Explicit On

Imports System.Runtime.InteropServices

Public Class ManagedASPLock

    Public Structure CompanyInformation
        <MarshalAs(UnmanagedType.BStr)> Public Name As String
        <MarshalAs(UnmanagedType.BStr)> Public MainPhoneNumber As String
        <MarshalAs(UnmanagedType.BStr)> Public SupportPhoneNumber As String
        <MarshalAs(UnmanagedType.BStr)> Public SupportEmail As String
        <MarshalAs(UnmanagedType.BStr)> Public WebsiteURL As String
    End Structure

    Public Structure LicenseInformation
        <MarshalAs(UnmanagedType.Struct)> Public CompanyInformation As CompanyInformation
        <MarshalAs(UnmanagedType.BStr)> Public ProductWebsiteURL As String
        <MarshalAs(UnmanagedType.BStr)> Public ProgramName As String
        <MarshalAs(UnmanagedType.BStr)> Public ProgramDisplayName As String
        <MarshalAs(UnmanagedType.BStr)> Public VersionNumber As String
        <MarshalAs(UnmanagedType.BStr)> Public LicenseFileName As String
        <MarshalAs(UnmanagedType.BStr)> Public ProductPassword As String
        Public ProductID As Integer
        Public NumberOfDemoDays As Integer
    End Structure

    Public Structure UserInformation
        <MarshalAs(UnmanagedType.BStr)> Public Username As String
        <MarshalAs(UnmanagedType.BStr)> Public Password As String
        <MarshalAs(UnmanagedType.BStr)> Public ActivationCode As String
    End Structure

    Public Structure AdditionalOptions
        <MarshalAs(UnmanagedType.BStr)> Public ResourceDLL As String
        Public RegistrationType As Integer
    End Structure

    Public Structure WebProxyInfo
        <MarshalAs(UnmanagedType.LPTStr)> Public IPAddress As String
        Public PortNumber As Integer
        <MarshalAs(UnmanagedType.LPTStr)> Public DomainName As String
        <MarshalAs(UnmanagedType.LPTStr)> Public Username As String
        <MarshalAs(UnmanagedType.LPTStr)> Public Password As String
    End Structure

    Public Structure ManualRegistration
        Public productID As Integer
        <MarshalAs(UnmanagedType.BStr)> Public productPassword As String
        <MarshalAs(UnmanagedType.BStr)> Public salutation As String
        <MarshalAs(UnmanagedType.BStr)> Public firstName As String
        <MarshalAs(UnmanagedType.BStr)> Public middleInitial As String
        <MarshalAs(UnmanagedType.BStr)> Public lastName As String
        <MarshalAs(UnmanagedType.BStr)> Public streetAddress As String
        <MarshalAs(UnmanagedType.BStr)> Public city As String
        <MarshalAs(UnmanagedType.BStr)> Public state As String
        <MarshalAs(UnmanagedType.BStr)> Public country As String
        <MarshalAs(UnmanagedType.BStr)> Public zipCode As String
        <MarshalAs(UnmanagedType.BStr)> Public phoneNumber As String
        <MarshalAs(UnmanagedType.BStr)> Public faxNumber As String
        <MarshalAs(UnmanagedType.BStr)> Public email As String
        Public hostID As UInteger
        <MarshalAs(UnmanagedType.BStr)> Public CDKey As String
        <MarshalAs(UnmanagedType.BStr)> Public promotionCode As String
    End Structure

    Public Structure ActivateLicenseResult
        Public AuthenticationStatus As Boolean
        Public ErrorCode As Integer
        <MarshalAs(UnmanagedType.BStr)> Public ErrorReason As String
    End Structure


    Declare Auto Function CheckLicense_Full Lib "ASPLock.dll" _
    (ByRef inLicenseInformation As LicenseInformation, _
    ByRef addOptions As AdditionalOptions) As Boolean

    <DllImport("ASPLock.dll", EntryPoint:="Shutdown", CharSet:=CharSet.Auto)> _
    Public Shared Sub Shutdown()
    End Sub

    Declare Auto Function CheckLicense Lib "ASPLock.dll" _
    (ByRef inLicenseInformation As LicenseInformation, _
    ByVal inRegistrationType As Integer, _
    ByRef outNumberOfDaysLeft As Integer, _
    ByRef outTotalNumberOfDays As Integer, _
    ByRef inWebProxyInfo As WebProxyInfo) As Integer

    Declare Auto Function CheckLicense Lib "ASPLock.dll" _
    (ByRef inLicenseInformation As LicenseInformation, _
    ByVal inRegistrationType As Integer, _
    ByRef outNumberOfDaysLeft As Integer, _
    ByRef outTotalNumberOfDays As Integer, _
    <MarshalAs(UnmanagedType.I4)> ByVal inWebProxyInfo As Integer) As Integer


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

    <DllImport("ASPLock.dll", EntryPoint:="ActivateLicenseManually", CharSet:=CharSet.Auto)> _
    Public Shared Sub ActivateLicenseManually(ByRef inLicenseInformation As LicenseInformation, ByRef inManualRegistration As ManualRegistration, ByRef activateLicRes As ActivateLicenseResult, <MarshalAs(UnmanagedType.I4)> ByVal inWebProxyInfo As Integer)
    End Sub

    <DllImport("ASPLock.dll", EntryPoint:="ActivateLicenseManually", CharSet:=CharSet.Auto)> _
    Public Shared Sub ActivateLicenseManually(ByRef inLicenseInformation As LicenseInformation, ByRef inManualRegistration As ManualRegistration, ByRef activateLicRes As ActivateLicenseResult, ByRef inWebProxyInfo As WebProxyInfo)
    End Sub

    Public Declare Auto Function ActivateLicenseManuallyFromPhone Lib "ASPLock.dll" (ByRef inLicenseInformation As LicenseInformation, <MarshalAs(UnmanagedType.BStr)> ByVal inLicenseString As String) As Integer

    Public Declare Auto Function GetHostID Lib "ASPLock.dll" () As UInteger

    Public Declare Auto Function CompareHashCode Lib "ASPLock.dll" (ByVal inHostID As UInteger, ByVal inProgramID As UInteger, <MarshalAs(UnmanagedType.LPStr)> ByVal inHashCode As String, ByRef outNumberOfDaysLeft As Integer, ByRef outTotalNumberOfDays As Integer) As Integer
End Class
