Option Explicit On

Imports System.IO
Imports System.Runtime.InteropServices
Imports System.Security.Cryptography

Module Encryption
    <DllImport("kernel32.dll", EntryPoint:="ZeroMemory")> _
    Public Sub ZeroMemory(ByVal addr As IntPtr, ByVal size As Integer)
    End Sub

    Public Function GenerateKey() As String
        ' Create an Instance of the Data Encryption Standard (DES)
        ' algorithm from within the .NET Framework. This object has a
        ' method called GenerateKey() which creates a random key.
        Dim objDESalg As DESCryptoServiceProvider = CType(DESCryptoServiceProvider.Create(), DESCryptoServiceProvider)

        ' Since the Key value is a byte array, convert it
        ' into a more user friendly format before returning.
        Dim sKey As String = System.Text.ASCIIEncoding.ASCII.GetString(objDESalg.Key)
        Return sKey
    End Function


    ' This function takes a string key and builds a CryptoTransform.
    ' The key will ALWAYS be 8 characters in length.
    Public Sub EncryptFile(ByVal inputString As String, ByVal sOutputFilename As String, ByVal sKey As String)
        Dim fsEncrypted As FileStream = New FileStream(sOutputFilename, FileMode.Create, FileAccess.Write)
        Dim DES As DESCryptoServiceProvider = New DESCryptoServiceProvider
        Dim encKey As Byte()

        ' A 64-bit key and IV is required for this provider

        ' Set secret key
        DES.Key = System.Text.ASCIIEncoding.ASCII.GetBytes(sKey)
        DES.IV = System.Text.ASCIIEncoding.ASCII.GetBytes(sKey)

        ' Create a DES encryptor from the object
        Dim desencrypt As ICryptoTransform = DES.CreateEncryptor()
        Dim Encrypt As CryptoStream = New CryptoStream(fsEncrypted, desencrypt, CryptoStreamMode.Write)

        ' Write the encrypted data to disk
        Dim encChars() As Char
        encChars = inputString.ToCharArray

        encKey = System.Text.ASCIIEncoding.ASCII.GetBytes(encChars)

        Encrypt.Write(encKey, 0, encKey.Length)

        ' Close the file
        Encrypt.Close()

    End Sub

    ' will decrypt the bytes into a human readable string
    Public Sub DecryptFile(ByVal sInputFilename As String, ByRef outputString As String, ByVal sKey As String)

        Dim fsread As FileStream = Nothing

        Try
            If sKey.Length <> 8 Then
                Throw New Exception()
            End If

            Dim DESalg As DESCryptoServiceProvider = New DESCryptoServiceProvider()

            DESalg.Key = System.Text.ASCIIEncoding.ASCII.GetBytes(sKey)
            DESalg.IV = System.Text.ASCIIEncoding.ASCII.GetBytes(sKey)
            fsread = New FileStream(sInputFilename, FileMode.Open, FileAccess.Read)
            Dim desdecrypt As ICryptoTransform = DESalg.CreateDecryptor()
            Dim cryptostreamDecr As CryptoStream = New CryptoStream(fsread, desdecrypt, CryptoStreamMode.Read)

            Dim fr As StreamReader = New StreamReader(cryptostreamDecr)
            outputString = fr.ReadToEnd
            Return
        Catch e As CryptographicException
            MsgBox("The license file has been damaged." & ControlChars.Cr & _
                    "Please re-enter your account information")
        Catch e As IOException
            MsgBox("The license file could not be opened.")
        Catch e As Exception
            MsgBox(e.ToString()) ' a serious problem has occurred.
        Finally
            If fsread IsNot Nothing Then
                fsread.Close()
            End If
        End Try
    End Sub

    Friend Sub DeleteThisFile(ByVal strFilePath As String)
        File.Delete(strFilePath)
    End Sub
End Module
