Imports System.Security.Cryptography
Imports System.IO
Imports Microsoft.VisualBasic
Imports System.Runtime.InteropServices

Module Encryption

    '=========
    '== API ==
    '=========
    Public Declare Sub ZeroMemory Lib "kernel32.dll" ( _
        ByVal addr As IntPtr, _
        ByVal size As Integer)

    Public Function GenerateKey() As String
        Dim myDES As DESCryptoServiceProvider  'Create an instance of DESCryptoServiceProvider object to generate a new (random)key.
        myDES = DES.Create()  'Use the Create method to create an instance of an implementation of the System.Security.Cryptography.DES algorithm.

        Dim keyBytes() As Byte = myDES.Key
        For i As Integer = 0 To keyBytes.Length - 1
            keyBytes(i) = CByte(keyBytes(i) And &H7F)
        Next
        Return System.Text.Encoding.ASCII.GetString(keyBytes)  ' Return the key to hand it over to the upper layer
    End Function

    Public Function EncryptFileStep1(ByVal sOutputFilename As String, ByVal sKey As String) As Security.Cryptography.CryptoStream
        Dim objCryptoStream As CryptoStream '        Declare a Cryptostream Object
        Dim fsOutput As New FileStream(sOutputFilename, FileMode.Create, FileAccess.Write)

        Dim myDES As DESCryptoServiceProvider  'Create an instance of DESCryptoServiceProvider object to encrypt the data.
        myDES = New DESCryptoServiceProvider

        Try
            myDES.Key = System.Text.Encoding.ASCII.GetBytes(sKey)   ' Set the secret key for the DES algorithm.
            myDES.IV = System.Text.Encoding.ASCII.GetBytes(sKey)    ' Set the initialization vector for the DES algorithm.
            Dim encryptor As ICryptoTransform = myDES.CreateEncryptor() 'Create a DES encryptor from this instance
            objCryptoStream = New CryptoStream(fsOutput, encryptor, CryptoStreamMode.Write)         ' Create the crypto stream
        Catch
            fsOutput.Close()
            Throw
        End Try

        Return objCryptoStream
    End Function

    Public Sub EncryptFileStep2(ByVal inputString As String, ByVal cryptostream As Security.Cryptography.CryptoStream)
        Try
            If cryptostream Is Nothing = False Then

                Dim parisedByte() As Char = inputString.ToCharArray() 'Convert string to char array
                Dim bytes() As Byte = System.Text.Encoding.UTF8.GetBytes(parisedByte) 'Convert parisedByte array to byte array
                cryptostream.Write(bytes, 0, bytes.Length)  ' Write the contents of the input string

                cryptostream.Close()    ' Sever the file connections
            End If
        Catch myException As Exception

            MsgBox(myException.Message)
            If cryptostream Is Nothing = False Then
                cryptostream.Close()    ' Sever the file connections
            End If
        End Try
    End Sub
    Public Sub EncryptFile(ByVal inputString As String, ByVal sOutputFilename As String, ByVal sKey As String)
        Dim objCryptoStream As CryptoStream '        Declare a Cryptostream Object
        Dim fsOutput As New FileStream(sOutputFilename, FileMode.Create, FileAccess.Write)

        Dim myDES As DESCryptoServiceProvider  'Create an instance of DESCryptoServiceProvider object to encrypt the data.
        myDES = New DESCryptoServiceProvider

        Try
            'A 64 bit key and IV is required for this provider.
            'Set the secret key for the DES algorithm.
            myDES.Key = System.Text.Encoding.ASCII.GetBytes(sKey)
            'Set the initialization vector for the DES algorithm.
            myDES.IV = System.Text.Encoding.ASCII.GetBytes(sKey)

            Dim encryptor As ICryptoTransform = myDES.CreateEncryptor()
            objCryptoStream = New CryptoStream(fsOutput, encryptor, CryptoStreamMode.Write)

            Dim parisedByte() As Char = inputString.ToCharArray() 'Convert string to char array
            Dim bytes() As Byte = System.Text.Encoding.UTF8.GetBytes(parisedByte) 'Convert parisedByte array to byte array
            objCryptoStream.Write(bytes, 0, bytes.Length)  ' Write the contents of the input string

            objCryptoStream.Close()    ' Sever the file connections
        Catch
            fsOutput.Close()
            Throw
        End Try

    End Sub

    Public Function IsThisFileReadable(ByVal sInputFileName As String) As Boolean
        Dim fsInput As FileStream = Nothing
        Try
            If CheckTheExistance(sInputFileName) = False Then
                Return True
            End If
            fsInput = New FileStream(sInputFileName, FileMode.Open, FileAccess.Read)
            If fsInput Is Nothing = False Then
                fsInput.Close()
            End If

            Return True


        Catch ex As IOException
            If fsInput Is Nothing = False Then
                fsInput.Close()
            End If

            Return False
        Catch myException As Exception
            If fsInput Is Nothing = False Then
                fsInput.Close()
            End If
            Return False

        End Try
    End Function

    Public Sub DecryptFile(ByVal sInputFilename As String, ByRef outputString As String, ByVal sKey As String)
        Dim fsInput As FileStream = Nothing

        Try
            ' Check the key length. An 8 character (64 bit) key is required.
            If sKey.Length <> 8 Then
                Throw New Exception
            End If

            Dim myDES As DESCryptoServiceProvider  'Create an instance of DESCryptoServiceProvider object to decrypt the data.
            myDES = New DESCryptoServiceProvider()

            'A 64 bit key and IV is required for this provider.
            'Set the secret key for the DES algorithm.
            myDES.Key = System.Text.Encoding.ASCII.GetBytes(sKey)
            'Set the initialization vector for the DES algorithm.
            myDES.IV = System.Text.Encoding.ASCII.GetBytes(sKey)

            'Create the file streams to handle the input and output files.
            fsInput = New FileStream(sInputFilename, FileMode.Open, FileAccess.Read)

            'Create DES decryptor from this instance
            Dim decryptor As ICryptoTransform = myDES.CreateDecryptor()

            'Create crypto stream set to read and do a DES decryption transform on incoming bytes.
            Dim objCryptoStream As New CryptoStream(fsInput, decryptor, CryptoStreamMode.Read)
            Dim streamReader As StreamReader = New StreamReader(objCryptoStream)
            outputString = streamReader.ReadToEnd


            Exit Sub
        Catch myException As System.Security.Cryptography.CryptographicException
            MsgBox("The key is not valid...")

        Catch myException As IOException
            MsgBox("Cannot read the file. Possibly somebody else opened this file already.")
        Catch myException As Exception
            MsgBox(myException.ToString)
        Finally
            If fsInput Is Nothing = False Then
                fsInput.Close()
            End If

        End Try

    End Sub
    Friend Function CheckTheExistance(ByVal strFilePath As String) As Boolean
        Return System.IO.File.Exists(strFilePath)

    End Function
    Friend Function CheckIfThereIsDirectory(ByVal strDirectoryPath As String) As Boolean
        Return System.IO.Directory.Exists(strDirectoryPath)
    End Function
    Friend Sub CreateThisDirectory(ByVal strDirectoryPath As String)
        Dim objCreatedDirectoryInfo As System.IO.DirectoryInfo

        objCreatedDirectoryInfo = System.IO.Directory.CreateDirectory(strDirectoryPath)

        With objCreatedDirectoryInfo
            .Attributes = (.Attributes Or IO.FileAttributes.Hidden)
        End With

    End Sub
    Friend Sub DeleteMyNote(ByVal strFilePath As String)
        System.IO.File.Delete(strFilePath)
    End Sub

End Module
