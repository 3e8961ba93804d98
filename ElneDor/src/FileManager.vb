Imports System
Imports Microsoft.Win32


Module FileManager

    ''' <summary>
    ''' On Unix, backslashes become forward slashes and the path is wrapped in quotes so spaces stay
    ''' within one xdg-open argument. Elsewhere, Process.Start hands the path to the shell, which
    ''' opens it with the application registered for its type.
    ''' </summary>
    Friend Sub LaunchShell(ByVal strFullFilePath As String)
        ' Launch any kind of app, just by looking what application should open it.
        ' Mono's shell execute opens no document: on Unix the desktop's opener (xdg-open) does.
        If Environment.OSVersion.Platform = PlatformID.Unix Then
            System.Diagnostics.Process.Start("xdg-open", """" & strFullFilePath.Replace("\", "/") & """")
        Else
            System.Diagnostics.Process.Start(strFullFilePath)
        End If

    End Sub

    ''' <summary>
    ''' Splits the name on dots and treats the last piece as the extension, so "photo.jpg" looks up
    ''' the ".jpg" key under the machine's Software\Classes. That key's default value names a file
    ''' type, and the default value of that type's own key is returned as the description. A missing
    ''' key at either step gives "Unknown file type".
    ''' </summary>
    Friend Function GetFileType(ByVal strFileName As String) As String
        ' Purpose: Retrieve the needed information on how to display or explain file
        '          to user with respect to type of file it is

        Dim strType As String
        Dim keyTemp As RegistryKey
        Dim sProgram As String

        Dim s2() As String
        Dim strFilePath As String = strFileName
        Dim lenE As Integer

        Dim strExtention As String

        s2 = strFilePath.Split(".")
        lenE = s2.Length() - 1

        If s2.Length < 1 Then
            Return "Unknown file type"

        End If

        strExtention = s2(lenE)
        'Try 2 find from
        'HKEY_CLASSES_ROOT\.jpg = jpegfile' 
        keyTemp = Registry.LocalMachine.OpenSubKey("Software\\Classes\\." + strExtention, False)

        If keyTemp Is Nothing Then
            Return "Unknown file type"
        End If

        ' When the key has no default value, the literal text "Nothing" comes back and is used as
        ' the type key name in the second lookup.
        strType = keyTemp.GetValue("", "Nothing")

        keyTemp.Close()

        keyTemp = Registry.LocalMachine.OpenSubKey("SOFTWARE\\Classes\\" + strType, False)

        If keyTemp Is Nothing Then
            Return "Unknown file type"
        End If

        sProgram = keyTemp.GetValue("", "Nothing")

        keyTemp.Close()

        Return sProgram



    End Function

    ''' <summary>
    ''' On Windows, explorer.exe is located one folder above the system directory and the path is
    ''' appended after a space. On Unix, LaunchShell opens the folder instead.
    ''' </summary>
    Friend Sub OpenDirectory(ByVal strPath As String)
        Dim strExplorePath As String

        ' Unix has no explorer.exe: the desktop's opener shows the folder.
        If Environment.OSVersion.Platform = PlatformID.Unix Then
            LaunchShell(strPath)
            Exit Sub
        End If
        strExplorePath = Environment.SystemDirectory & "\..\explorer.exe "

        Shell(strExplorePath & strPath, AppWinStyle.NormalFocus)
    End Sub


    Friend Function FileExist(ByVal strFilePath As String) As Boolean
        Return System.IO.File.Exists(strFilePath)

    End Function

    Friend Function DirectoryExist(ByVal strDirectoryPath As String) As Boolean
        Return System.IO.Directory.Exists(strDirectoryPath)
    End Function
    ''' <summary>
    ''' Directory.CreateDirectory reports failure by throwing, so any DirectoryInfo it returns gives
    ''' True. An already existing directory also returns its info, giving True.
    ''' </summary>
    Friend Function CreateDirectory(ByVal strDirectoryPath As String) As Boolean
        Dim objCreatedDirectoryInfo As System.IO.DirectoryInfo

        objCreatedDirectoryInfo = System.IO.Directory.CreateDirectory(strDirectoryPath)

        If objCreatedDirectoryInfo Is Nothing = False Then
            Return True
        End If

        Return False


    End Function

    ''' <summary>
    ''' Counts upward until no file of that name exists in the folder. For "a.txt" where "a.txt" and
    ''' "a (1).txt" exist, it returns "a (2).txt". A name without an extension is returned unchanged
    ''' and is not checked at all.
    ''' </summary>
    Friend Function ReceiveTheAlternateFileName(ByVal strFileFolderPath As String, ByVal strFileName As String) As String

        If strFileFolderPath.EndsWith("\") = False Then
            strFileFolderPath = strFileFolderPath & "\"
        End If

        Dim strExt As String = GetFileExtension(strFileName)
        If strExt.Length > 0 Then
            Dim strAltName As String
            Dim intSuccession As Integer
            ' Cuts the dot and the extension off the end, so "report.v2.doc" (13 chars, extension
            ' "doc") keeps 13-1-3=9 chars and gives "report.v2".
            Dim strExtNoName As String = strFileName.Substring(0, strFileName.Length - ".".Length - strExt.Length)
            strAltName = strExtNoName & "." & strExt

            intSuccession = 1

            While System.IO.File.Exists(strFileFolderPath & strAltName)
                strAltName = strExtNoName & " (" & intSuccession.ToString() & ")" & "." & strExt
                intSuccession = intSuccession + 1
            End While

            Return strAltName
        Else
            Return strFileName
        End If
    End Function

    ''' <summary>
    ''' Uses the same numbering as the file version, with no extension handling, so "Data" becomes
    ''' "Data (1)", then "Data (2)" while those names exist.
    ''' </summary>
    Friend Function ReceiveTheAlternateFolderName(ByVal strParentFolderPath As String, ByVal strFolderName As String) As String
        If strParentFolderPath.EndsWith("\") = False Then
            strParentFolderPath = strParentFolderPath & "\"
        End If

        Dim strAltName As String
        Dim intSuccession As Integer

        strAltName = strFolderName
        intSuccession = 1
        While System.IO.Directory.Exists(strParentFolderPath & strAltName)
            strAltName = strFolderName & " (" & intSuccession.ToString() & ")"
            intSuccession = intSuccession + 1
        End While

        Return strAltName

    End Function

    ''' <summary>
    ''' Splits on either separator and takes the last piece, so a path ending with a separator
    ''' yields an empty string.
    ''' </summary>
    Friend Function GetFileName(ByVal strFullPath As String) As String
        Dim strFilePath As String = strFullPath
        Dim s2() As String

        Dim lenF As Integer


        s2 = strFilePath.Split("\"c, "/"c)
        lenF = s2.Length() - 1

        Return s2(lenF)

    End Function

    ''' <summary>
    ''' Returns only the text after the last dot, so "archive.tar.gz" gives "gz" and a name without
    ''' a dot gives "".
    ''' </summary>
    Friend Function GetFileExtension(ByVal strFileName As String) As String
        Dim strFilePath As String = strFileName
        Dim s2() As String

        Dim lenE As Integer
        Dim strExt As String

        s2 = strFilePath.Split(".")
        lenE = s2.Length() - 1
        If s2.Length > 1 Then
            strExt = s2(lenE)

            Return strExt
        Else
            Return ""
        End If
    End Function

    ''' <summary>
    ''' A trailing backslash is added so the last split piece is empty and the one before it is the
    ''' folder. "C:\a\b" becomes "C:\a\b\", which splits into "C:", "a", "b", "" and returns "b".
    ''' </summary>
    Friend Function GetFolderName(ByVal strFullPath As String) As String


        If strFullPath.EndsWith("\") = False Then
            strFullPath = strFullPath & "\"
        End If

        Dim s2() As String


        Dim lenD As Integer

        Dim strDir As String

        s2 = strFullPath.Split("\"c, "/"c)
        lenD = s2.Length() - 1


        'Get the directory name from file name
        If s2.Length > 1 Then
            strDir = s2(lenD - 1)
            Return strDir
        Else
            Return ""
        End If


    End Function

End Module
