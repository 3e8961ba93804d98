' Stand-in for Microsoft Outlook's automation objects ("Outlook.Application"), with the members the
' add-in's e-mail calls. Each mail it is asked to display is written as a .eml file (the
' attachments base64, read when added, as Outlook does) into the folder $OUTLOOK_OUTBOX (default
' ~/outlook-outbox), so the mail can be looked at.
Imports System.IO
Imports System.Runtime.InteropServices
Imports System.Text

Namespace Microsoft.Office.Interop.Outlook

    Public Enum OlItemType
        olMailItem = 0
    End Enum

    Public Interface Application
        Function CreateItem(ByVal ItemType As OlItemType) As Object
    End Interface

    Public Interface MailItem
        ReadOnly Property Attachments As Attachments
        Sub Display(Optional ByVal Modal As Object = Nothing)
    End Interface

    Public Interface Attachments
        Function Add(ByVal Source As Object) As Object
    End Interface

    <ProgId("Outlook.Application")> Public Class OutlookApplication
        Implements Application
        ''' <summary>
        ''' ItemType is ignored: a mail item comes back for any value, unlike Outlook.
        ''' </summary>
        Public Function CreateItem(ByVal ItemType As OlItemType) As Object Implements Application.CreateItem
            Return New OutlookMailItem
        End Function
    End Class

    Public Class OutlookMailItem
        Implements MailItem, Attachments
        Private lstAttachments As New List(Of KeyValuePair(Of String, Byte()))

        Public ReadOnly Property Attachments As Attachments Implements MailItem.Attachments
            Get
                Return Me
            End Get
        End Property

        ''' <summary>
        ''' Returns the source path, not an Attachment object as Outlook does.
        ''' </summary>
        Public Function Add(ByVal Source As Object) As Object Implements Attachments.Add
            lstAttachments.Add(New KeyValuePair(Of String, Byte())(Path.GetFileName(CStr(Source)), File.ReadAllBytes(CStr(Source))))
            Return Source
        End Function

        ''' <summary>
        ''' Modal is ignored and no window opens, unlike Outlook, whose Display shows the mail.
        ''' </summary>
        Public Sub Display(Optional ByVal Modal As Object = Nothing) Implements MailItem.Display
            Dim strFolder As String = Environment.GetEnvironmentVariable("OUTLOOK_OUTBOX")
            If String.IsNullOrEmpty(strFolder) Then strFolder = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.UserProfile), "outlook-outbox")
            Directory.CreateDirectory(strFolder)
            Dim sb As New StringBuilder
            sb.Append("MIME-Version: 1.0" & vbCrLf & "Content-Type: multipart/mixed; boundary=""part""" & vbCrLf & vbCrLf)
            For Each kv As KeyValuePair(Of String, Byte()) In lstAttachments
                sb.Append("--part" & vbCrLf & "Content-Type: application/octet-stream" & vbCrLf)
                sb.Append("Content-Disposition: attachment; filename=""" & kv.Key & """" & vbCrLf)
                sb.Append("Content-Transfer-Encoding: base64" & vbCrLf & vbCrLf & Convert.ToBase64String(kv.Value, Base64FormattingOptions.InsertLineBreaks) & vbCrLf)
            Next
            sb.Append("--part--" & vbCrLf)
            File.WriteAllText(Path.Combine(strFolder, "mail-" & DateTime.Now.ToString("yyyyMMdd-HHmmss-fffffff") & ".eml"), sb.ToString())
        End Sub
    End Class

End Namespace
