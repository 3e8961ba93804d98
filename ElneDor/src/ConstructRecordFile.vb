' Builds fixed-width plain-text layouts of six business records (purchase order, credit memo,
' sales receipt, sales order, estimate and invoice) and writes each one to its own text file in
' the install folder. Each public method takes a reference number, a date, address lines and a set
' of parallel ArrayLists indexed by line item. It appends a title, the address block, a padded
' column header between two 108-dash rules, one row per non-empty item followed by its wrapped
' description, and footer lines that place the totals near the right edge. The methods share only
' the two constants and the output-folder field, never call each other, and can run in any order;
' each overwrites its own fixed file name. If building the text fails, a message box shows the
' error and whatever text was built so far is still written out.
Option Explicit On
Imports Microsoft.VisualBasic.ControlChars
Imports System.Object
Imports System.DBNull
Imports System.IO
Imports System.Globalization

''' <summary>
''' An instance keeps only the output folder chosen when it is created. Every method builds its text
''' in a local string, so calls share no per-call state.
''' </summary>
Public Class ConstructRecordFile

    ''' <summary>
    ''' Width of the dashed rule above and below the item table. In every layout the data-row column
    ''' widths add up to this 108, and the footer loops, which run from 0 to the literal 107, pad
    ''' their lines to the same width when the footer text is short enough.
    ''' </summary>
    Const INT_MAXNUMOFCHAR As Integer = 108
    ''' <summary>
    ''' Spaces placed before every description line. This includes the first line, lines started by
    ''' wrapping, and lines started by a control character in the text.
    ''' </summary>
    Const INT_DESC_START As Integer = 3
    Private bolTesting As Boolean = True
    ''' <summary>
    ''' Read once when the instance is constructed. File names are joined to it with no separator,
    ''' so the value must end with its own path separator for the files to land inside that folder.
    ''' </summary>
    Private STR_TEMP_ATTACHFILE_LOC As String = Callback.strInstallPath

    ''' <summary>
    ''' Renders a purchase order. The item, customer, description, rate, quantity, amount, received
    ''' and closed lists are read by the same index j. Each entry produces an optional item row,
    ''' optional Customer/Job lines, an optional description block and a blank line. The result is
    ''' written to PurchaseOrder.txt.
    ''' </summary>
    Public Sub ConstructPurchaseOrderFile(ByVal refNum As String, ByVal recordDate As String, _
            ByVal addrList As ArrayList, ByVal itemList As ArrayList, ByVal custList As ArrayList, _
            ByVal descList As ArrayList, ByVal rateList As ArrayList, ByVal quantList As ArrayList, _
            ByVal amountList As ArrayList, ByVal rcvdList As ArrayList, ByVal clsdList As ArrayList, _
            ByVal total As String)
        ' Wrap width for descriptions. A 130-character description with no control characters
        ' prints characters 0 to 64 on one line and 65 to 129 on the next, each line indented by
        ' INT_DESC_START.
        Dim intITEM_COL_SIZE As Integer = 65 '- Number of characters in description before indenting new line
        Dim intADDITION As Integer
        ' Column widths for the header: 60 + 7 + 14 + 14 + 8 + 5 = 108. This matches the dashed
        ' rule.
        Dim intITEM_ADD As Integer = 60
        Dim intQTY_ADD As Integer = 7
        Dim intPRICE_ADD As Integer = 14
        Dim intAMT_ADD As Integer = 14
        Dim intRCV_ADD As Integer = 8
        Dim intCLSD_ADD As Integer = 5
        ' Indentation for each part of a colon-separated customer path, chosen by the part's
        ' position. Positions 0 and 1 both get 3 spaces, and positions 2, 3 and 4 get 4, 5 and 6.
        Dim intCUST_LEVEL As Integer = 3  'offset from 0
        Dim intJOB_LEVEL As Integer = 3
        Dim intITEM_LEVEL As Integer = 4
        Dim intSUBJOB_LEVEL As Integer = 5
        Dim intSUBJOB2_LEVEL As Integer = 6
        ' Column where the "Total: " text begins on the last line of the file.
        Dim intTOTAL_START As Integer = 87
        Dim strCustADD As String = ""
        Dim i As Integer
        Dim j As Integer
        Dim intCount As Integer
        Dim strDesc As String
        Dim arrDesc() As Char
        Dim strItem, strQty, strRate, strAmount, strRcvd, strClsd As String
        Dim arrCustJob() As String
        Dim boolClosed As Boolean
        Dim k As Integer
        Dim l As Integer
        Dim m As Integer
        Dim strTotal As String
        Try

            ' The title line is followed by the date and a blank line. Both the reference number
            ' and the date are used as given, with no formatting.
            strCustADD = strCustADD & "Purchase Order " & refNum & vbCrLf
            strCustADD = strCustADD & recordDate & vbCrLf & vbCrLf

            ' Each address entry goes on its own line in list order. An empty list leaves just the
            ' blank line added next.
            For i = 0 To addrList.Count - 1 Step 1
                strCustADD = strCustADD + (addrList(i) + vbCrLf)
            Next
            strCustADD = strCustADD & vbCrLf

            ' PadRight only widens, so a heading or value longer than its width pushes every later
            ' column to the right instead of being cut off.
            strCustADD = strCustADD & "Item".PadRight(intITEM_ADD, " "c)
            strCustADD = strCustADD & "Qty.".PadRight(intQTY_ADD, " "c)
            strCustADD = strCustADD & "Rate".PadRight(intPRICE_ADD, " "c)
            strCustADD = strCustADD & "Amount".PadRight(intAMT_ADD, " "c)
            strCustADD = strCustADD & "Rcv'd".PadRight(intRCV_ADD, " "c)
            strCustADD = strCustADD & "Clsd".PadRight(intCLSD_ADD, " "c)
            strCustADD = strCustADD & vbCrLf

            'print dashed line
            For i = 0 To INT_MAXNUMOFCHAR - 1 Step 1
                strCustADD = strCustADD & "-"
            Next
            strCustADD = strCustADD & vbCrLf

            ' Every parallel list is indexed by j up to itemList.Count - 1, so each must hold at
            ' least that many elements. A shorter list throws at this index, the Catch below
            ' reports it, and the file then holds only the text built before that entry.
            For j = 0 To itemList.Count - 1 Step 1
                ' An empty item name skips only the table row. The customer lines, the description
                ' and the trailing blank line for this index are still produced, so an entry can
                ' consist of a description alone.
                If itemList(j) <> "" Then
                    strItem = itemList(j)
                    strRate = rateList(j)
                    strQty = quantList(j)
                    strAmount = amountList(j)
                    strRcvd = rcvdList(j)
                    ' The closed flag is converted from the list element to Boolean and printed as
                    ' a one-letter "Y" or "N" in the last column.
                    boolClosed = clsdList(j)
                    If boolClosed = True Then
                        strClsd = "Y"
                    Else
                        strClsd = "N"
                    End If

                    ' Data rows use a Qty width one narrower (6) and an Amount width one wider
                    ' (15) than the header. The values therefore start one column left of their
                    ' headings, and from Rcv'd on they line up again at offset 95. The row also
                    ' totals 108.
                    strCustADD = strCustADD & strItem.PadRight(intITEM_ADD, " "c)
                    strCustADD = strCustADD & strQty.PadRight(intQTY_ADD - 1, " "c)
                    strCustADD = strCustADD & strRate.PadRight(intPRICE_ADD, " "c)
                    strCustADD = strCustADD & strAmount.PadRight(intAMT_ADD + 1, " "c)
                    strCustADD = strCustADD & strRcvd.PadRight(intRCV_ADD, " "c)
                    strCustADD = strCustADD & strClsd.PadRight(intCLSD_ADD, " "c)
                    strCustADD = strCustADD & vbCrLf
                End If

                ' A non-empty customer entry is split on ":" into a path. For example "A:B:C"
                ' prints "Customer: A" and "Job: B", each after 3 spaces, then "Job: C" after 4
                ' spaces, each on its own line.
                If custList(j) <> "" Then
                    arrCustJob = CStr(custList(j)).Split(":")

                    ' Parts past the fifth have no branch of their own, so intADDITION keeps its
                    ' last value of 6 and every deeper part is indented like the fifth.
                    For k = 0 To arrCustJob.Length - 1 Step 1
                        If k = 0 Then
                            intADDITION = intCUST_LEVEL
                        ElseIf k = 1 Then
                            intADDITION = intJOB_LEVEL
                        ElseIf k = 2 Then
                            intADDITION = intITEM_LEVEL
                        ElseIf k = 3 Then
                            intADDITION = intSUBJOB_LEVEL
                        ElseIf k = 4 Then
                            intADDITION = intSUBJOB2_LEVEL
                        End If
                        For l = 0 To intADDITION - 1 Step 1
                            strCustADD = strCustADD & " "
                        Next
                        ' Only the first part of the path is labeled Customer; every later part is
                        ' labeled Job regardless of depth.
                        If k = 0 Then
                            strCustADD = strCustADD + "Customer: " & arrCustJob(k) & vbCrLf
                        Else
                            strCustADD = strCustADD + "Job: " & arrCustJob(k) & vbCrLf
                        End If
                    Next
                End If

                ' Only trailing spaces are trimmed. Trailing tabs or line-break characters survive
                ' and still produce indented line breaks below.
                strDesc = descList(j)
                strDesc = strDesc.TrimEnd(" "c)
                arrDesc = strDesc.ToCharArray()

                ' An empty or all-space description prints nothing here. Only the blank separator
                ' line after the entry remains.
                If strDesc <> "" Then
                    intCount = 0
                    ' Debug.WriteLine is compiled only into debug builds and does not touch the
                    ' output text.
                    System.Diagnostics.Debug.WriteLine("Add desc lines")

                    For k = 0 To INT_DESC_START - 1 Step 1
                        strCustADD = strCustADD & " "
                    Next

                    ' The loop counter l and intCount advance together, so arrDesc(intCount) is
                    ' the same character as arrDesc(l). intCount is the position in the trimmed
                    ' description.
                    For l = 0 To arrDesc.Length - 1 Step 1
                        ' Any control character, such as a carriage return, line feed or tab, is
                        ' not copied. It starts a new indented line instead. A CR LF pair
                        ' therefore produces two breaks, leaving a line holding only the three
                        ' indent spaces.
                        If (Char.GetUnicodeCategory(arrDesc(intCount)) = UnicodeCategory.Control) Then
                            strCustADD = strCustADD + vbCrLf
                            For k = 0 To INT_DESC_START - 1 Step 1
                                strCustADD = strCustADD & " "
                            Next
                        Else

                            ' Wrapping is by position in the whole description, not by characters
                            ' since the last break. With a line feed at index 10, the next wrap
                            ' still comes before index 65, so the line after the feed holds 54
                            ' characters. A control character at a multiple of 65 suppresses that
                            ' wrap entirely.
                            If (intCount Mod intITEM_COL_SIZE = 0) And (intCount > 0) Then
                                strCustADD = strCustADD + vbCrLf
                                For k = 0 To INT_DESC_START - 1 Step 1
                                    strCustADD = strCustADD & " "
                                Next
                            End If
                            ' The character is appended after any wrap break, so the character at
                            ' each multiple of 65 begins the new line.
                            strCustADD = strCustADD + arrDesc(intCount)
                        End If
                        intCount = intCount + 1
                    Next
                    ' Closes the last description line. The line added after the If then separates
                    ' this entry from the next.
                    strCustADD = strCustADD + vbCrLf
                End If

                ' Runs for every index, including ones with an empty item, empty customer and
                ' empty description. Such an index adds just a blank line.
                strCustADD = strCustADD + vbCrLf
            Next

            'print dashed line
            For i = 0 To INT_MAXNUMOFCHAR - 1 Step 1
                strCustADD = strCustADD & "-"
            Next
            strCustADD = strCustADD & vbCrLf

            ' Builds the total line. When m reaches 87, the text is appended, m jumps ahead by its
            ' length, one space is added, and Next adds one more. With a 13-character "Total:
            ' 100.00", m becomes 100, 1 + 7 trailing spaces follow, and the line is 87 + 13 + 8 =
            ' 108 wide. Text of 20 or more characters leaves only one trailing space, so the line
            ' runs past 108. No line break follows, so the file ends in spaces.
            For m = 0 To 107 Step 1
                If m = intTOTAL_START Then
                    strTotal = "Total: " + total
                    strCustADD = strCustADD + strTotal
                    m = m + strTotal.Length
                End If
                strCustADD = strCustADD + " "
            Next

        Catch ex As Exception
            ' After this message, execution falls through to the write below. The file receives
            ' the partial text, or an empty string if the failure came first.
            MsgBox("Contruct string error: Error in test sub: " + ex.ToString())
        End Try


        Try
            ' The default StreamWriter constructor replaces any existing file of this name. A
            ' missing folder or a locked file is reported in the second message box, and nothing
            ' is written.
            Dim outfile As StreamWriter = New StreamWriter(STR_TEMP_ATTACHFILE_LOC & "PurchaseOrder.txt")
            outfile.Write(strCustADD)
            outfile.Close()
        Catch ex As Exception
            MsgBox("Write to file error: " + ex.ToString)
        End Try

    End Sub
    'END STRING BUILDING METHOD****************************************

    Public Sub ConstructCreditMemoFile(ByVal refNum As String, ByVal recordDate As String, _
            ByVal addrList As ArrayList, ByVal itemList As ArrayList, ByVal descList As ArrayList, _
            ByVal rateList As ArrayList, ByVal quantList As ArrayList, ByVal amountList As ArrayList, _
            ByVal subTotal As String, ByVal taxTotal As String, ByVal total As String)
        Dim intITEM_COL_SIZE As Integer = 65 '- Number of characters in description before indenting new line
        ' Header widths are 76 + 12 + 7 + 13 = 108. Note that Rate comes before Qty. in this
        ' layout, unlike the purchase order.
        Dim intITEM_ADD As Integer = 76
        Dim intQTY_ADD As Integer = 7
        Dim intPRICE_ADD As Integer = 12
        Dim intAMT_ADD As Integer = 13
        ' Starting columns of the three footer texts. Each footer line is padded to 108 only while
        ' its text stays within 108 minus the start minus one characters: 23 for the subtotal, 17
        ' for tax and 20 for the total.
        Dim intSUBTOTAL_START As Integer = 84
        Dim intTAX_START As Integer = 89
        Dim intTOTAL_START As Integer = 87
        Dim strCustADD As String = ""
        Dim i As Integer
        Dim j As Integer
        Dim intCount As Integer
        Dim strDesc As String
        Dim arrDesc() As Char
        Dim strItem, strQty, strRate, strAmount As String
        Dim k As Integer
        Dim l As Integer
        Dim m As Integer
        Dim strSubTotal, strTax, strTotal As String
        Try

            strCustADD = strCustADD & "Credit Memo " & refNum & vbCrLf
            strCustADD = strCustADD & recordDate & vbCrLf & vbCrLf

            ' Each address entry is written on its own line, exactly as in the purchase order.
            For i = 0 To addrList.Count - 1 Step 1
                strCustADD = strCustADD + (addrList(i) + vbCrLf)
            Next
            strCustADD = strCustADD & vbCrLf

            strCustADD = strCustADD & "Item".PadRight(intITEM_ADD, " "c)
            strCustADD = strCustADD & "Rate".PadRight(intPRICE_ADD, " "c)
            strCustADD = strCustADD & "Qty.".PadRight(intQTY_ADD, " "c)
            strCustADD = strCustADD & "Amount".PadRight(intAMT_ADD, " "c)
            strCustADD = strCustADD & vbCrLf

            'print dashed line
            For i = 0 To INT_MAXNUMOFCHAR - 1 Step 1
                strCustADD = strCustADD & "-"
            Next
            strCustADD = strCustADD & vbCrLf

            ' The same parallel-list requirement applies. rateList, quantList, amountList and
            ' descList must each hold at least itemList.Count elements, or the Catch fires and
            ' only partial text is written.
            For j = 0 To itemList.Count - 1 Step 1
                ' An empty item name skips only the row. The description and the blank line for
                ' this index are still written. This layout has no customer or job lines.
                If itemList(j) <> "" Then
                    strItem = itemList(j)
                    strRate = rateList(j)
                    strQty = quantList(j)
                    strAmount = amountList(j)

                    ' Row widths are 75 + 13 + 6 + 14 = 108. Rate values start one column left of
                    ' the "Rate" heading, quantities start under "Qty.", and amounts start one
                    ' column left of "Amount".
                    strCustADD = strCustADD & strItem.PadRight(intITEM_ADD - 1, " "c)
                    strCustADD = strCustADD & strRate.PadRight(intPRICE_ADD + 1, " "c)
                    strCustADD = strCustADD & strQty.PadRight(intQTY_ADD - 1, " "c)
                    strCustADD = strCustADD & strAmount.PadRight(intAMT_ADD + 1, " "c)
                    strCustADD = strCustADD & vbCrLf
                End If

                ' Descriptions are wrapped exactly as in the purchase order: every 65 characters
                ' by position, with a fresh indented line for each control character.
                strDesc = descList(j)
                strDesc = strDesc.TrimEnd(" "c)
                arrDesc = strDesc.ToCharArray()

                If strDesc <> "" Then
                    intCount = 0
                    For k = 0 To INT_DESC_START - 1 Step 1
                        strCustADD = strCustADD & " "
                    Next

                    For l = 0 To arrDesc.Length - 1 Step 1
                        If (Char.GetUnicodeCategory(arrDesc(intCount)) = UnicodeCategory.Control) Then
                            strCustADD = strCustADD + vbCrLf
                            For k = 0 To INT_DESC_START - 1 Step 1
                                strCustADD = strCustADD & " "
                            Next
                        Else

                            If (intCount Mod intITEM_COL_SIZE = 0) And (intCount > 0) Then
                                strCustADD = strCustADD + vbCrLf
                                For k = 0 To INT_DESC_START - 1 Step 1
                                    strCustADD = strCustADD & " "
                                Next
                            End If
                            strCustADD = strCustADD + arrDesc(intCount)
                        End If
                        intCount = intCount + 1
                    Next
                    strCustADD = strCustADD + vbCrLf
                End If

                strCustADD = strCustADD + vbCrLf
            Next

            'print dashed line
            For i = 0 To INT_MAXNUMOFCHAR - 1 Step 1
                strCustADD = strCustADD & "-"
            Next
            strCustADD = strCustADD & vbCrLf

            ' Subtotal line. For example, "Subtotal: 50.00" is 15 characters, so m jumps from 84
            ' to 99. One space is added, then spaces for m 100 to 107. That gives 84 + 15 + 1 + 8
            ' = 108 characters, followed by a line break.
            For m = 0 To 107 Step 1
                If m = intSUBTOTAL_START Then
                    strSubTotal = "Subtotal: " & subTotal
                    strCustADD = strCustADD + strSubTotal
                    m = m + strSubTotal.Length
                End If
                strCustADD = strCustADD + " "
            Next

            strCustADD = strCustADD + vbCrLf

            ' Tax line. "Tax: 4.00" (9 characters) starts at column 89. m jumps to 98, then 1 + 9
            ' spaces follow, totaling 89 + 9 + 10 = 108.
            For m = 0 To 107 Step 1
                If m = intTAX_START Then
                    strTax = "Tax: " & taxTotal
                    strCustADD = strCustADD + strTax
                    m = m + strTax.Length
                End If
                strCustADD = strCustADD + " "
            Next
            strCustADD = strCustADD + vbCrLf

            ' Total line, as in the purchase order. It starts at column 87, sits between the
            ' subtotal at 84 and the tax at 89, and has no line break after it.
            For m = 0 To 107 Step 1
                If m = intTOTAL_START Then
                    strTotal = "Total: " + total
                    strCustADD = strCustADD + strTotal
                    m = m + strTotal.Length
                End If
                strCustADD = strCustADD + " "
            Next

        Catch ex As Exception
            ' The partially built text is still written to CreditMemo.txt after this message.
            MsgBox("Contruct string error: Error in test sub: " + ex.ToString())
        End Try


        Try
            ' This overwrites CreditMemo.txt in the output folder on every call.
            Dim outfile As StreamWriter = New StreamWriter(STR_TEMP_ATTACHFILE_LOC & "CreditMemo.txt")
            outfile.Write(strCustADD)
            outfile.Close()
        Catch ex As Exception
            MsgBox("Write to file error: " + ex.ToString)
        End Try
    End Sub
    'END STRING BUILDING METHOD****************************************

    Public Sub ConstructSalesReceiptFile(ByVal refNum As String, ByVal recordDate As String, _
            ByVal addrList As ArrayList, ByVal itemList As ArrayList, ByVal descList As ArrayList, _
            ByVal rateList As ArrayList, ByVal quantList As ArrayList, ByVal amountList As ArrayList, _
            ByVal subTotal As String, ByVal taxTotal As String, ByVal total As String)
        Dim intITEM_COL_SIZE As Integer = 65 '- Number of characters in description before indenting new line
        Dim intITEM_ADD As Integer = 76
        Dim intQTY_ADD As Integer = 7
        Dim intPRICE_ADD As Integer = 12
        Dim intAMT_ADD As Integer = 13
        Dim intSUBTOTAL_START As Integer = 84
        Dim intTAX_START As Integer = 89
        Dim intTOTAL_START As Integer = 87
        Dim strCustADD As String = ""
        Dim i As Integer
        Dim j As Integer
        Dim intCount As Integer
        Dim strDesc As String
        Dim arrDesc() As Char
        Dim strItem, strQty, strRate, strAmount As String
        Dim k As Integer
        Dim l As Integer
        Dim m As Integer
        Dim strSubTotal, strTax, strTotal As String

        Try

            strCustADD = strCustADD & "Sales Receipt " & refNum & vbCrLf
            strCustADD = strCustADD & recordDate & vbCrLf & vbCrLf

            For i = 0 To addrList.Count - 1 Step 1
                strCustADD = strCustADD + (addrList(i) + vbCrLf)
            Next
            strCustADD = strCustADD & vbCrLf

            strCustADD = strCustADD & "Item".PadRight(intITEM_ADD, " "c)
            strCustADD = strCustADD & "Rate".PadRight(intPRICE_ADD, " "c)
            strCustADD = strCustADD & "Qty.".PadRight(intQTY_ADD, " "c)
            strCustADD = strCustADD & "Amount".PadRight(intAMT_ADD, " "c)
            strCustADD = strCustADD & vbCrLf

            'print dashed line
            For i = 0 To INT_MAXNUMOFCHAR - 1 Step 1
                strCustADD = strCustADD & "-"
            Next
            strCustADD = strCustADD & vbCrLf

            ' Each index needs matching elements in every parallel list. An empty item still
            ' yields its description and a blank line.
            For j = 0 To itemList.Count - 1 Step 1
                If itemList(j) <> "" Then
                    strItem = itemList(j)
                    strRate = rateList(j)
                    strQty = quantList(j)
                    strAmount = amountList(j)

                    strCustADD = strCustADD & strItem.PadRight(intITEM_ADD - 1, " "c)
                    strCustADD = strCustADD & strRate.PadRight(intPRICE_ADD + 1, " "c)
                    strCustADD = strCustADD & strQty.PadRight(intQTY_ADD - 1, " "c)
                    strCustADD = strCustADD & strAmount.PadRight(intAMT_ADD + 1, " "c)
                    strCustADD = strCustADD & vbCrLf
                End If

                strDesc = descList(j)
                strDesc = strDesc.TrimEnd(" "c)
                arrDesc = strDesc.ToCharArray()

                ' Blank descriptions are skipped. Others are wrapped at each nonzero multiple of
                ' 65 positions, and each control character is turned into a fresh line indented by
                ' three spaces.
                If strDesc <> "" Then
                    intCount = 0
                    For k = 0 To INT_DESC_START - 1 Step 1
                        strCustADD = strCustADD & " "
                    Next

                    For l = 0 To arrDesc.Length - 1 Step 1
                        If (Char.GetUnicodeCategory(arrDesc(intCount)) = UnicodeCategory.Control) Then
                            strCustADD = strCustADD + vbCrLf
                            For k = 0 To INT_DESC_START - 1 Step 1
                                strCustADD = strCustADD & " "
                            Next
                        Else

                            If (intCount Mod intITEM_COL_SIZE = 0) And (intCount > 0) Then
                                strCustADD = strCustADD + vbCrLf
                                For k = 0 To INT_DESC_START - 1 Step 1
                                    strCustADD = strCustADD & " "
                                Next
                            End If
                            strCustADD = strCustADD + arrDesc(intCount)
                        End If
                        intCount = intCount + 1
                    Next
                    strCustADD = strCustADD + vbCrLf
                End If

                strCustADD = strCustADD + vbCrLf
            Next

            'print dashed line
            For i = 0 To INT_MAXNUMOFCHAR - 1 Step 1
                strCustADD = strCustADD & "-"
            Next
            strCustADD = strCustADD & vbCrLf

            ' The three footer loops place the subtotal at column 84, tax at 89 and total at 87.
            ' Each line is padded to 108 when its text is short enough. Only the total line lacks
            ' a trailing line break.
            For m = 0 To 107 Step 1
                If m = intSUBTOTAL_START Then
                    strSubTotal = "Subtotal: " & subTotal
                    strCustADD = strCustADD + strSubTotal
                    m = m + strSubTotal.Length
                End If
                strCustADD = strCustADD + " "
            Next

            strCustADD = strCustADD + vbCrLf

            For m = 0 To 107 Step 1
                If m = intTAX_START Then
                    strTax = "Tax: " & taxTotal
                    strCustADD = strCustADD + strTax
                    m = m + strTax.Length
                End If
                strCustADD = strCustADD + " "
            Next
            strCustADD = strCustADD + vbCrLf

            For m = 0 To 107 Step 1
                If m = intTOTAL_START Then
                    strTotal = "Total: " + total
                    strCustADD = strCustADD + strTotal
                    m = m + strTotal.Length
                End If
                strCustADD = strCustADD + " "
            Next

        Catch ex As Exception
            ' The message box is modal and waits for the user before the write below proceeds with
            ' the partial text.
            MsgBox("Contruct string error: Error in test sub: " + ex.ToString())
        End Try


        Try
            ' This overwrites SalesReceipt.txt on each call.
            Dim outfile As StreamWriter = New StreamWriter(STR_TEMP_ATTACHFILE_LOC & "SalesReceipt.txt")
            outfile.Write(strCustADD)
            outfile.Close()
        Catch ex As Exception
            MsgBox("Write to file error: " + ex.ToString)
        End Try

    End Sub
    'END STRING BUILDING METHOD****************************************

    Public Sub ConstructSalesOrderFile(ByVal refNum As String, ByVal recordDate As String, _
            ByVal addrList As ArrayList, ByVal itemList As ArrayList, ByVal descList As ArrayList, _
            ByVal rateList As ArrayList, ByVal quantList As ArrayList, ByVal amountList As ArrayList, _
            ByVal subTotal As String, ByVal taxTotal As String, ByVal total As String)
        Dim intITEM_COL_SIZE As Integer = 65 '- Number of characters in description before indenting new line
        Dim intITEM_ADD As Integer = 76
        Dim intQTY_ADD As Integer = 7
        Dim intPRICE_ADD As Integer = 12
        Dim intAMT_ADD As Integer = 13
        Dim intSUBTOTAL_START As Integer = 84
        Dim intTAX_START As Integer = 89
        Dim intTOTAL_START As Integer = 87
        Dim strCustADD As String = ""
        Dim i As Integer
        Dim j As Integer
        Dim intCount As Integer
        Dim strDesc As String
        Dim arrDesc() As Char
        Dim strItem, strQty, strRate, strAmount As String
        Dim k As Integer
        Dim l As Integer
        Dim m As Integer
        Dim strSubTotal, strTax, strTotal As String
        Try

            strCustADD = strCustADD & "Sales Order " & refNum & vbCrLf
            strCustADD = strCustADD & recordDate & vbCrLf & vbCrLf

            For i = 0 To addrList.Count - 1 Step 1
                strCustADD = strCustADD + (addrList(i) + vbCrLf)
            Next
            strCustADD = strCustADD & vbCrLf

            strCustADD = strCustADD & "Item".PadRight(intITEM_ADD, " "c)
            strCustADD = strCustADD & "Rate".PadRight(intPRICE_ADD, " "c)
            strCustADD = strCustADD & "Qty.".PadRight(intQTY_ADD, " "c)
            strCustADD = strCustADD & "Amount".PadRight(intAMT_ADD, " "c)
            strCustADD = strCustADD & vbCrLf

            'print dashed line
            For i = 0 To INT_MAXNUMOFCHAR - 1 Step 1
                strCustADD = strCustADD & "-"
            Next
            strCustADD = strCustADD & vbCrLf

            ' Each index needs matching elements in every parallel list. An out-of-range index
            ' ends construction early through the Catch.
            For j = 0 To itemList.Count - 1 Step 1
                If itemList(j) <> "" Then
                    strItem = itemList(j)
                    strRate = rateList(j)
                    strQty = quantList(j)
                    strAmount = amountList(j)

                    strCustADD = strCustADD & strItem.PadRight(intITEM_ADD - 1, " "c)
                    strCustADD = strCustADD & strRate.PadRight(intPRICE_ADD + 1, " "c)
                    strCustADD = strCustADD & strQty.PadRight(intQTY_ADD - 1, " "c)
                    strCustADD = strCustADD & strAmount.PadRight(intAMT_ADD + 1, " "c)
                    strCustADD = strCustADD & vbCrLf
                End If

                strDesc = descList(j)
                strDesc = strDesc.TrimEnd(" "c)
                arrDesc = strDesc.ToCharArray()

                If strDesc <> "" Then
                    intCount = 0
                    For k = 0 To INT_DESC_START - 1 Step 1
                        strCustADD = strCustADD & " "
                    Next

                    ' Wrapping counts position in the trimmed description, so control characters
                    ' also count toward the 65-character wrap points.
                    For l = 0 To arrDesc.Length - 1 Step 1
                        If (Char.GetUnicodeCategory(arrDesc(intCount)) = UnicodeCategory.Control) Then
                            strCustADD = strCustADD + vbCrLf
                            For k = 0 To INT_DESC_START - 1 Step 1
                                strCustADD = strCustADD & " "
                            Next
                        Else

                            If (intCount Mod intITEM_COL_SIZE = 0) And (intCount > 0) Then
                                strCustADD = strCustADD + vbCrLf
                                For k = 0 To INT_DESC_START - 1 Step 1
                                    strCustADD = strCustADD & " "
                                Next
                            End If
                            strCustADD = strCustADD + arrDesc(intCount)
                        End If
                        intCount = intCount + 1
                    Next
                    strCustADD = strCustADD + vbCrLf
                End If

                strCustADD = strCustADD + vbCrLf
            Next

            'print dashed line
            For i = 0 To INT_MAXNUMOFCHAR - 1 Step 1
                strCustADD = strCustADD & "-"
            Next
            strCustADD = strCustADD & vbCrLf

            ' Subtotal, tax and total are placed at columns 84, 89 and 87. Text longer than 22, 17
            ' or 20 characters respectively makes its line wider than the dashed rule.
            For m = 0 To 107 Step 1
                If m = intSUBTOTAL_START Then
                    strSubTotal = "Subtotal: " & subTotal
                    strCustADD = strCustADD + strSubTotal
                    m = m + strSubTotal.Length
                End If
                strCustADD = strCustADD + " "
            Next

            strCustADD = strCustADD + vbCrLf

            For m = 0 To 107 Step 1
                If m = intTAX_START Then
                    strTax = "Tax: " & taxTotal
                    strCustADD = strCustADD + strTax
                    m = m + strTax.Length
                End If
                strCustADD = strCustADD + " "
            Next
            strCustADD = strCustADD + vbCrLf

            For m = 0 To 107 Step 1
                If m = intTOTAL_START Then
                    strTotal = "Total: " + total
                    strCustADD = strCustADD + strTotal
                    m = m + strTotal.Length
                End If
                strCustADD = strCustADD + " "
            Next

        Catch ex As Exception
            MsgBox("Contruct string error: Error in test sub: " + ex.ToString())
        End Try


        Try
            ' This replaces any existing SalesOrder.txt in the output folder.
            Dim outfile As StreamWriter = New StreamWriter(STR_TEMP_ATTACHFILE_LOC & "SalesOrder.txt")
            outfile.Write(strCustADD)
            outfile.Close()
        Catch ex As Exception
            MsgBox("Write to file error: " + ex.ToString)
        End Try
    End Sub
    'END STRING BUILDING METHOD****************************************

    Public Sub ConstructEstimateFile(ByVal refNum As String, ByVal recordDate As String, _
            ByVal addrList As ArrayList, ByVal itemList As ArrayList, ByVal descList As ArrayList, _
            ByVal quantList As ArrayList, ByVal amountList As ArrayList, ByVal rateList As ArrayList, _
            ByVal markList As ArrayList, ByVal totalList As ArrayList, _
            ByVal subTotal As String, ByVal taxTotal As String, ByVal total As String)
        ' Descriptions in this layout wrap after 43 characters instead of 65. A 100-character
        ' description prints as lines of 43, 43 and 14 characters.
        Dim intITEM_COL_SIZE As Integer = 43 '- Number of characters in description before indenting new line
        ' Header widths are 47 + 6 + 14 + 14 + 14 + 14 = 109, one more than the dashed rule. Data
        ' rows use a Qty width of 5 and total 108.
        Dim intITEM_ADD As Integer = 47
        Dim intQTY_ADD As Integer = 6
        Dim intPRICE_ADD As Integer = 14
        Dim intAMT_ADD As Integer = 14
        Dim intMARK_ADD As Integer = 14
        Dim intTOTAL_ADD As Integer = 14
        Dim intSUBTOTAL_START As Integer = 84
        Dim intTAX_START As Integer = 89
        Dim intTOTAL_START As Integer = 87
        Dim strCustADD As String = ""
        Dim i As Integer
        Dim j As Integer
        Dim intCount As Integer
        Dim strDesc As String
        Dim arrDesc() As Char
        Dim strItem, strQty, strRate, strAmount As String
        Dim strMark, strTot As String
        Dim k As Integer
        Dim l As Integer
        Dim m As Integer

        Dim strSubTotal, strTax, strTotal As String
        Try

            strCustADD = strCustADD & "Estimate " & refNum & vbCrLf
            strCustADD = strCustADD & recordDate & vbCrLf & vbCrLf

            For i = 0 To addrList.Count - 1 Step 1
                strCustADD = strCustADD + (addrList(i) + vbCrLf)
            Next
            strCustADD = strCustADD & vbCrLf

            strCustADD = strCustADD & "Item".PadRight(intITEM_ADD, " "c)
            strCustADD = strCustADD & "Qty.".PadRight(intQTY_ADD, " "c)
            strCustADD = strCustADD & "Rate".PadRight(intPRICE_ADD, " "c)
            strCustADD = strCustADD & "Amount".PadRight(intAMT_ADD, " "c)
            strCustADD = strCustADD & "Markup".PadRight(intMARK_ADD, " "c)
            strCustADD = strCustADD & "Total".PadRight(intTOTAL_ADD, " "c)
            strCustADD = strCustADD & vbCrLf

            'print dashed line
            For i = 0 To INT_MAXNUMOFCHAR - 1 Step 1
                strCustADD = strCustADD & "-"
            Next
            strCustADD = strCustADD & vbCrLf

            ' Six parallel lists plus descList are read at each j, and all must reach
            ' itemList.Count elements.
            For j = 0 To itemList.Count - 1 Step 1
                If itemList(j) <> "" Then
                    strItem = itemList(j)
                    strQty = quantList(j)
                    strRate = rateList(j)
                    strAmount = amountList(j)
                    strMark = markList(j)
                    strTot = totalList(j)

                    ' Because the row Qty width is 5 against the header's 6, every column from
                    ' Rate onward starts one position left of its heading.
                    strCustADD = strCustADD & strItem.PadRight(intITEM_ADD, " "c)
                    strCustADD = strCustADD & strQty.PadRight(intQTY_ADD - 1, " "c)
                    strCustADD = strCustADD & strRate.PadRight(intPRICE_ADD, " "c)
                    strCustADD = strCustADD & strAmount.PadRight(intAMT_ADD, " "c)
                    strCustADD = strCustADD & strMark.PadRight(intMARK_ADD, " "c)
                    strCustADD = strCustADD & strTot.PadRight(intTOTAL_ADD, " "c)
                    strCustADD = strCustADD & vbCrLf
                End If

                strDesc = descList(j)
                strDesc = strDesc.TrimEnd(" "c)
                arrDesc = strDesc.ToCharArray()

                If strDesc <> "" Then
                    intCount = 0
                    For k = 0 To INT_DESC_START - 1 Step 1
                        strCustADD = strCustADD & " "
                    Next

                    ' Same wrapping as the other methods, but a break is inserted before each
                    ' nonzero multiple of 43 positions.
                    For l = 0 To arrDesc.Length - 1 Step 1
                        If (Char.GetUnicodeCategory(arrDesc(intCount)) = UnicodeCategory.Control) Then
                            strCustADD = strCustADD + vbCrLf
                            For k = 0 To INT_DESC_START - 1 Step 1
                                strCustADD = strCustADD & " "
                            Next
                        Else

                            If (intCount Mod intITEM_COL_SIZE = 0) And (intCount > 0) Then
                                strCustADD = strCustADD + vbCrLf
                                For k = 0 To INT_DESC_START - 1 Step 1
                                    strCustADD = strCustADD & " "
                                Next
                            End If
                            strCustADD = strCustADD + arrDesc(intCount)
                        End If
                        intCount = intCount + 1
                    Next
                    strCustADD = strCustADD + vbCrLf
                End If

                strCustADD = strCustADD + vbCrLf
            Next

            'print dashed line
            For i = 0 To INT_MAXNUMOFCHAR - 1 Step 1
                strCustADD = strCustADD & "-"
            Next
            strCustADD = strCustADD & vbCrLf

            ' The footer logic matches the credit memo: subtotal at 84, tax at 89 and total at 87,
            ' each padded to 108 when short enough.
            For m = 0 To 107 Step 1
                If m = intSUBTOTAL_START Then
                    strSubTotal = "Subtotal: " & subTotal
                    strCustADD = strCustADD + strSubTotal
                    m = m + strSubTotal.Length
                End If
                strCustADD = strCustADD + " "
            Next

            strCustADD = strCustADD + vbCrLf

            For m = 0 To 107 Step 1
                If m = intTAX_START Then
                    strTax = "Tax: " & taxTotal
                    strCustADD = strCustADD + strTax
                    m = m + strTax.Length
                End If
                strCustADD = strCustADD + " "
            Next
            strCustADD = strCustADD + vbCrLf

            For m = 0 To 107 Step 1
                If m = intTOTAL_START Then
                    strTotal = "Total: " + total
                    strCustADD = strCustADD + strTotal
                    m = m + strTotal.Length
                End If
                strCustADD = strCustADD + " "
            Next

        Catch ex As Exception
            ' This message wording differs from the other methods, but the behavior is the same:
            ' the partial text is still written below.
            MsgBox("Error constructing string: " + ex.ToString())
        End Try

        Try
            ' This overwrites Estimate.txt on every call.
            Dim outfile As StreamWriter = New StreamWriter(STR_TEMP_ATTACHFILE_LOC & "Estimate.txt")
            outfile.Write(strCustADD)
            outfile.Close()
        Catch ex As Exception
            MsgBox("Write to file error: " + ex.ToString)
        End Try
    End Sub
    'END STRING BUILDING METHOD****************************************

    Public Sub ConstructInvoiceFile(ByVal refNum As String, ByVal recordDate As String, _
            ByVal addrList As ArrayList, ByVal itemList As ArrayList, ByVal descList As ArrayList, _
            ByVal rateList As ArrayList, ByVal quantList As ArrayList, ByVal amountList As ArrayList, _
            ByVal subTotal As String, ByVal taxTotal As String, ByVal total As String)
        Dim intITEM_COL_SIZE As Integer = 65 '- Number of characters in description before indenting new line
        Dim intITEM_ADD As Integer = 76
        Dim intQTY_ADD As Integer = 7
        Dim intPRICE_ADD As Integer = 12
        Dim intAMT_ADD As Integer = 13
        Dim intSUBTOTAL_START As Integer = 84
        Dim intTAX_START As Integer = 89
        Dim intTOTAL_START As Integer = 87
        Dim strCustADD As String = ""
        Dim i As Integer
        Dim j As Integer
        Dim intCount As Integer
        Dim strDesc As String
        Dim arrDesc() As Char
        Dim strItem, strQty, strRate, strAmount As String
        Dim k As Integer
        Dim l As Integer
        Dim m As Integer
        Dim strSubTotal, strTax, strTotal As String

        Try

            strCustADD = strCustADD & "Invoice " & refNum & vbCrLf
            strCustADD = strCustADD & recordDate & vbCrLf & vbCrLf

            For i = 0 To addrList.Count - 1 Step 1
                strCustADD = strCustADD + (addrList(i) + vbCrLf)
            Next
            strCustADD = strCustADD & vbCrLf

            strCustADD = strCustADD & "Item".PadRight(intITEM_ADD, " "c)
            strCustADD = strCustADD & "Rate".PadRight(intPRICE_ADD, " "c)
            strCustADD = strCustADD & "Qty.".PadRight(intQTY_ADD, " "c)
            strCustADD = strCustADD & "Amount".PadRight(intAMT_ADD, " "c)
            strCustADD = strCustADD & vbCrLf

            'print dashed line
            For i = 0 To INT_MAXNUMOFCHAR - 1 Step 1
                strCustADD = strCustADD & "-"
            Next
            strCustADD = strCustADD & vbCrLf

            ' Each index needs elements in every parallel list. An empty item name still prints
            ' its description and a blank line.
            For j = 0 To itemList.Count - 1 Step 1
                If itemList(j) <> "" Then
                    strItem = itemList(j)
                    strRate = rateList(j)
                    strQty = quantList(j)
                    strAmount = amountList(j)

                    strCustADD = strCustADD & strItem.PadRight(intITEM_ADD - 1, " "c)
                    strCustADD = strCustADD & strRate.PadRight(intPRICE_ADD + 1, " "c)
                    strCustADD = strCustADD & strQty.PadRight(intQTY_ADD - 1, " "c)
                    strCustADD = strCustADD & strAmount.PadRight(intAMT_ADD + 1, " "c)
                    strCustADD = strCustADD & vbCrLf
                End If

                strDesc = descList(j)
                strDesc = strDesc.TrimEnd(" "c)
                arrDesc = strDesc.ToCharArray()

                If strDesc <> "" Then
                    intCount = 0
                    For k = 0 To INT_DESC_START - 1 Step 1
                        strCustADD = strCustADD & " "
                    Next

                    ' Wrapping works as elsewhere: break before each nonzero multiple of 65
                    ' positions, and start a fresh indented line for each control character.
                    For l = 0 To arrDesc.Length - 1 Step 1
                        If (Char.GetUnicodeCategory(arrDesc(intCount)) = UnicodeCategory.Control) Then
                            strCustADD = strCustADD + vbCrLf
                            For k = 0 To INT_DESC_START - 1 Step 1
                                strCustADD = strCustADD & " "
                            Next
                        Else

                            If (intCount Mod intITEM_COL_SIZE = 0) And (intCount > 0) Then
                                strCustADD = strCustADD + vbCrLf
                                For k = 0 To INT_DESC_START - 1 Step 1
                                    strCustADD = strCustADD & " "
                                Next
                            End If
                            strCustADD = strCustADD + arrDesc(intCount)
                        End If
                        intCount = intCount + 1
                    Next
                    strCustADD = strCustADD + vbCrLf
                End If

                strCustADD = strCustADD + vbCrLf
            Next

            'print dashed line
            For i = 0 To INT_MAXNUMOFCHAR - 1 Step 1
                strCustADD = strCustADD & "-"
            Next
            strCustADD = strCustADD & vbCrLf

            ' The subtotal, tax and total lines start at columns 84, 89 and 87. The total line
            ' ends the file without a line break.
            For m = 0 To 107 Step 1
                If m = intSUBTOTAL_START Then
                    strSubTotal = "Subtotal: " & subTotal
                    strCustADD = strCustADD + strSubTotal
                    m = m + strSubTotal.Length
                End If
                strCustADD = strCustADD + " "
            Next

            strCustADD = strCustADD + vbCrLf

            For m = 0 To 107 Step 1
                If m = intTAX_START Then
                    strTax = "Tax: " & taxTotal
                    strCustADD = strCustADD + strTax
                    m = m + strTax.Length
                End If
                strCustADD = strCustADD + " "
            Next
            strCustADD = strCustADD + vbCrLf

            For m = 0 To 107 Step 1
                If m = intTOTAL_START Then
                    strTotal = "Total: " + total
                    strCustADD = strCustADD + strTotal
                    m = m + strTotal.Length
                End If
                strCustADD = strCustADD + " "
            Next

        Catch ex As Exception
            MsgBox("Contruct string error: Error in test sub: " + ex.ToString())
        End Try


        Try
            ' This replaces any existing Invoice.txt in the output folder. An error while opening
            ' or writing is shown in a message box.
            Dim outfile As StreamWriter = New StreamWriter(STR_TEMP_ATTACHFILE_LOC & "Invoice.txt")
            outfile.Write(strCustADD)
            outfile.Close()
        Catch ex As Exception
            MsgBox("Write to file error: " + ex.ToString)
        End Try
    End Sub
    'END STRING BUILDING METHOD****************************************

End Class
