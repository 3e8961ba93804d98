Imports System.IO

''' <summary>
''' Opens a new Outlook mail with the given files attached, and with attachRecord the record's text
''' (QBWorkHelper.ConstructTextEmailBody writes it to the install folder as "Type.txt", for invoices,
''' sales orders, purchase orders, estimates, sales receipts and credit memos) as well. The mail is
''' displayed for the user to address and send.
''' </summary>
Friend Class SendOutlookEmail

    Dim arlstFiles As ArrayList
    Dim strListTxnID As String
    Dim enmQBRecordType As QBWorkHelper.QBRecordType
    Dim bolAttachRecord As Boolean

    Public Sub New(ByVal arlstFiles As ArrayList, ByVal strListTxnID As String, ByVal enmQBRecordType As QBWorkHelper.QBRecordType, ByVal bolAttachRecord As Boolean)
        Me.arlstFiles = arlstFiles
        Me.strListTxnID = strListTxnID
        Me.enmQBRecordType = enmQBRecordType
        Me.bolAttachRecord = bolAttachRecord
    End Sub

    ''' <summary>
    ''' Errors reach the caller; a failed cast of what CreateObject answers ("Specified cast is not
    ''' valid.") is shown there as Outlook Busy.
    ''' </summary>
    Public Sub SendEmail()
        Dim objOutlook As Microsoft.Office.Interop.Outlook.Application = CType(CreateObject("Outlook.Application"), Microsoft.Office.Interop.Outlook.Application)
        Dim objMail As Microsoft.Office.Interop.Outlook.MailItem = CType(objOutlook.CreateItem(Microsoft.Office.Interop.Outlook.OlItemType.olMailItem), Microsoft.Office.Interop.Outlook.MailItem)

        For Each strFile As String In arlstFiles
            objMail.Attachments.Add(strFile)
        Next

        If bolAttachRecord Then
            ' An earlier record's file of the same type is removed first, so only this record's
            ' text can be attached; other record types have no text and attach nothing.
            Dim strRecordFile As String = Callback.strInstallPath & enmQBRecordType.ToString & ".txt"
            If File.Exists(strRecordFile) Then File.Delete(strRecordFile)
            QBWorkHelper.ConstructTextEmailBody(strListTxnID, enmQBRecordType)
            If File.Exists(strRecordFile) Then objMail.Attachments.Add(strRecordFile)
        End If

        objMail.Display()
    End Sub

End Class
