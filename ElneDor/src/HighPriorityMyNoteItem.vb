' Holds one note entry: a transaction-or-list ID string, a record type from QBWorkHelper, preview
' text and the time it was added. Each value is set and read through its own set and get method.
' ToString returns the preview, so anything that shows the object as text shows the preview.
Imports ElneDor.QBWorkHelper

Friend Class HighPriorityMyNoteItem

    Private strTxnListID As String
    Private enmQBRecordType As QBWorkHelper.QBRecordType
    Private strPreview As String
    Private dtTimeAdded As Date


#Region "Constructor"

    Public Sub New()

        'Set default value
        strTxnListID = ""
        ' The time added is not set here, so until setTimeAdded is called it keeps the default
        ' Date value, DateTime.MinValue.
        enmQBRecordType = QBWorkHelper.QBRecordType._Empty_
        strPreview = ""


    End Sub

#End Region

#Region "Set methods"

    Public Sub setTxnListID(ByVal TxnORListID As String)
        strTxnListID = TxnORListID
    End Sub

    Public Sub setQBRecordType(ByVal QBRecordType As QBWorkHelper.QBRecordType)
        enmQBRecordType = QBRecordType
    End Sub

    Public Sub setPreview(ByVal Preview As String)
        strPreview = Preview
    End Sub

    Public Sub setTimeAdded(ByVal TimeAdded As Date)
        dtTimeAdded = TimeAdded
    End Sub

#End Region

#Region "Get methods"

    Public Function getTxnListID() As String
        getTxnListID = strTxnListID
    End Function

    Public Function getQBRecordType() As QBWorkHelper.QBRecordType
        getQBRecordType = enmQBRecordType
    End Function

    Public Function getPreview() As String
        getPreview = strPreview
    End Function

    Public Function getTimeAdded() As Date
        getTimeAdded = dtTimeAdded
    End Function

#End Region

    Public Overrides Function ToString() As String
        ToString = getPreview()
    End Function


End Class
