Imports System.IO
Imports System.Xml

Class HighPriorityList
    Private objXmlTextWriter As XmlTextWriter
    Private objXmlTextReader As XmlTextReader

    Private lstMyNoteList As ArrayList      ' The ArrayList to store HighPriorityMyNoteItem objects.
    Private strFileName As String           ' The file name for this list object
    Private blnReadFailed As Boolean        ' True when the last read did not finish, so the list is partial

    ' The Constructor
    Public Sub New()
        Try
            lstMyNoteList = New ArrayList(10)

        Catch objException As Exception
            ShowLargeNoticeWindow("Unexpected error has occurred. [HPL-101]" & Chr(13) & Chr(10) & objException.Message)
        End Try
    End Sub

    Private Sub SetFileName(ByVal FileName As String)
        strFileName = FileName
    End Sub

    ' Add the HighPriorityMyNoteItem object into the arraylist.
    ' It will write the new arraylist into the HotList.xml file immediately
    Public Sub AddMyNoteIntoTheList(ByVal objMyNote As HighPriorityMyNoteItem)
        ' Get the arraylist from the existing file
        ReadMyNoteListFromXmlFile()
        ' Duplicates are judged by TxnORListID alone. Adding an existing ID keeps the stored note
        ' and does not write.
        Dim index As Integer = SearchIndexFromList(objMyNote.getTxnListID())
        If index < 0 AndAlso Not blnReadFailed Then             ' Item doesn's exist yet in the list. Add it in.
            lstMyNoteList.Add(objMyNote)
            WriteMyNoteListIntoXmlFile()
        End If

    End Sub

    ' Remove the HighPriorityMyNoteItem object from the arraylist.
    Public Function RemoveMyNoteFromTheList(ByVal TxnORListID As String) As Boolean
        ' Get the arraylist from the existing file
        ReadMyNoteListFromXmlFile()
        Dim index As Integer = SearchIndexFromList(TxnORListID)
        If index >= 0 AndAlso Not blnReadFailed Then
            lstMyNoteList.RemoveAt(index)
            WriteMyNoteListIntoXmlFile()
            Return True
        End If


        Return False
    End Function

    Public Function Contains(ByVal TxnORListID As String) As Boolean
        ' Get the arraylist from the existing file
        ReadMyNoteListFromXmlFile()
        Dim index As Integer = SearchIndexFromList(TxnORListID)
        If index < 0 Then
            Return False
        End If

        Return True
    End Function

    ''' <summary>
    ''' The returned ArrayList is replaced by the next read, and changes made to it are never saved.
    ''' </summary>
    Public Function GetMyNoteList() As ArrayList
        ReadMyNoteListFromXmlFile()
        Return (lstMyNoteList)
    End Function

    ' Search the HighPriorityMyNoteItem in the arraylist by TxnORListID
    ' Return -1 if not found one. Otherwise, return index
    Private Function SearchIndexFromList(ByVal TxnORListID As String) As Integer
        Dim objItem As HighPriorityMyNoteItem
        Dim i As Integer
        Dim index As Integer

        For i = 0 To lstMyNoteList.Count - 1
            objItem = lstMyNoteList(i)
            ' Returns the first match. Adding never creates a second entry with the same ID.
            If objItem.getTxnListID = TxnORListID Then
                index = i
                Return index
            End If
        Next i

        Return -1
    End Function

    Private Sub WriteMyNoteListIntoXmlFile()
        Dim objMyNote As HighPriorityMyNoteItem

        Dim i As Integer
        Dim ioe As System.IO.IOException
        Dim exp As System.Exception

        Try
            ' This creates or overwrites the file. A Nothing encoding writes UTF-8. The path is
            ' joined without a separator, so strNewMyNotePath must end with one.
            objXmlTextWriter = New Xml.XmlTextWriter(Callback.strNewMyNotePath & "HotList.xml", Nothing)
            ' Use indenting for readability.
            objXmlTextWriter.Formatting = System.Xml.Formatting.Indented

            ' Start document
            objXmlTextWriter.WriteStartDocument()

            objXmlTextWriter.WriteStartElement("HighPriorityMyNoteList")
            For i = 0 To lstMyNoteList.Count - 1
                ' Retrieve an item from the arraylist
                objMyNote = lstMyNoteList(i)

                ' Write data into new xml file
                objXmlTextWriter.WriteStartElement("HighPriorityMyNote")
                    objXmlTextWriter.WriteElementString("TxnORListID", objMyNote.getTxnListID)
                    ' ToString output here must stay readable by
                    ' QBWorkHelper.QBRecordTypeConverter on the read side.
                    objXmlTextWriter.WriteElementString("QBRecordType", objMyNote.getQBRecordType.ToString)
                    objXmlTextWriter.WriteElementString("Preview", objMyNote.getPreview)
                    ' Stored as raw ticks, where one second is 10,000,000 ticks. DateTimeKind is
                    ' not kept, so a value read back has Kind Unspecified.
                    objXmlTextWriter.WriteElementString("TimeAdded", objMyNote.getTimeAdded.Ticks.ToString)
                objXmlTextWriter.WriteEndElement()

            Next i

            objXmlTextWriter.WriteEndElement() ' </HighPriorityMyNoteList>

            ' Close the XmlTextWriter
            objXmlTextWriter.Close()

            ' After a write the list is empty until the next read. Every public method reads the
            ' file first, so the file is the only lasting copy.
            lstMyNoteList = New ArrayList(10)   ' Wipe the arraylist object to maintain clsaa-level data consistency
        Catch ioe
            ' Errors are shown and not rethrown, so callers carry on as if the write finished.
            ShowNoticeWindow("Cannot access the file. Please try again. [HPL-201]")
            If Not objXmlTextWriter Is Nothing Then
                ' Closing here releases the file handle so the next attempt can open the file.
                objXmlTextWriter.Close()
            End If
            Exit Sub
        Catch exp
            ShowLargeNoticeWindow("Unexpected error occurred. [HPL-202]" & Chr(13) & Chr(10) & exp.Message)
            If Not objXmlTextWriter Is Nothing Then
                objXmlTextWriter.Close()
            End If
            Exit Sub
        End Try

    End Sub

    Private Sub ReadMyNoteListFromXmlFile()
        Dim objMyNote As HighPriorityMyNoteItem

        Dim strTemp As String
        Dim ioe As System.IO.IOException
        Dim exp As System.Exception

        Try
            lstMyNoteList = New ArrayList(10)
            blnReadFailed = False

            ' A missing file means an empty list, not an error.
            If Not File.Exists(Callback.strNewMyNotePath & "HotList.xml") Then
                Exit Sub
            End If

            ' Create an XmlTextReader to parse XML
            objXmlTextReader = New Xml.XmlTextReader(Callback.strNewMyNotePath & "HotList.xml")
            ' A DOCTYPE in the file makes reading throw, which shows HPL-212.
            objXmlTextReader.DtdProcessing = DtdProcessing.Prohibit
            ' The file is written indented. Without this, the whitespace after each entry would
            ' become the current node and end the loop after the first item.
            objXmlTextReader.WhitespaceHandling = WhitespaceHandling.None
            objXmlTextReader.MoveToContent()

            ' Check to see if the current node is empty.
            If objXmlTextReader.IsEmptyElement = False Then
                objXmlTextReader.ReadStartElement("HighPriorityMyNoteList")

                ' The loop ends at the closing root tag or at any element not named
                ' HighPriorityMyNote, so entries after an unknown element are not loaded.
                Do While Not (objXmlTextReader.NodeType = XmlNodeType.EndElement Or objXmlTextReader.Name <> "HighPriorityMyNote")

                    ' Create new MyNote object each time
                    objMyNote = New HighPriorityMyNoteItem()

                    ' Child elements must appear in the order the writer emits them. Any other
                    ' order makes ReadStartElement throw, which shows HPL-212. The list then holds
                    ' only the entries read before the failure.
                    objXmlTextReader.ReadStartElement("HighPriorityMyNote")
                    objXmlTextReader.ReadStartElement("TxnORListID")
                    ' An element with no text leaves the item's default value in place.
                    If objXmlTextReader.HasValue = True Then
                        objMyNote.setTxnListID(objXmlTextReader.ReadString)
                    End If
                    objXmlTextReader.ReadEndElement()
                    objXmlTextReader.ReadStartElement("QBRecordType")
                    If objXmlTextReader.HasValue = True Then

                        strTemp = objXmlTextReader.ReadString
                        objMyNote.setQBRecordType(QBWorkHelper.QBRecordTypeConverter(strTemp))

                    End If
                    objXmlTextReader.ReadEndElement()
                    objXmlTextReader.ReadStartElement("Preview")
                    If objXmlTextReader.HasValue = True Then
                        objMyNote.setPreview(objXmlTextReader.ReadString)
                    End If
                    objXmlTextReader.ReadEndElement()
                    objXmlTextReader.ReadStartElement("TimeAdded")
                    If objXmlTextReader.HasValue = True Then
                        ' Long.Parse throws on non-numeric text, which ends the read with HPL-212.
                        objMyNote.setTimeAdded(New Date(Long.Parse(objXmlTextReader.ReadString())))
                    End If
                    objXmlTextReader.ReadEndElement()
                    objXmlTextReader.ReadEndElement()

                    ' Add the new object into the arraylist
                    lstMyNoteList.Add(objMyNote)

                Loop
            End If

            ' Close the XmlTextReader
            objXmlTextReader.Close()
        Catch ioe
            blnReadFailed = True
            ShowNoticeWindow("Cannot access the file. Please try again. [HPL-211]")
            If Not objXmlTextReader Is Nothing Then
                objXmlTextReader.Close()
            End If
            Exit Sub
        Catch exp
            blnReadFailed = True
            ShowLargeNoticeWindow("Unexpected error occurred. [HPL-212]" & Chr(13) & Chr(10) & exp.Message)
            If Not objXmlTextReader Is Nothing Then
                objXmlTextReader.Close()
            End If
            Exit Sub
        End Try
    End Sub

    ' Show the warning message in a modal dialog.
    Private Sub ShowNoticeWindow(ByVal strMessage As String)
        ' We need to declare a new instance of FrmNotice form to display strMessage property for each call
        Dim objNotice As New FrmNotice
        objNotice.Text = "Warning"
        objNotice.TopMost = True
        objNotice.FormBorderStyle = FormBorderStyle.FixedDialog
        objNotice.StartPosition = FormStartPosition.CenterScreen
        objNotice.Label.Text = strMessage
        objNotice.Label.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        objNotice.MinimizeBox = False
        objNotice.MaximizeBox = False
        objNotice.ShowDialog()
    End Sub

    ' Show the warning message in a modal lagre dialog.
    Private Sub ShowLargeNoticeWindow(ByVal strMessage As String)
        ' We need to declare a new instance of FrmLargeNotice form to display strMessage property for each call
        Dim objLargeNotice As New FrmLargeNotice
        objLargeNotice.Text = "SourceLink"
        objLargeNotice.TopMost = True
        objLargeNotice.FormBorderStyle = FormBorderStyle.FixedDialog
        objLargeNotice.StartPosition = FormStartPosition.CenterScreen
        objLargeNotice.Label.Text = strMessage
        objLargeNotice.Label.TextAlign = System.Drawing.ContentAlignment.TopLeft

        objLargeNotice.MinimizeBox = False
        objLargeNotice.MaximizeBox = False
        objLargeNotice.ShowDialog()
    End Sub

End Class
