' Prints a batch of files one after another, choosing the method by file extension. Images are
' drawn onto a PrintDocument page, Word documents go through Word automation, and PDF and
' spreadsheet files go to the shell print verb or lp. [do] drives the run: an optional printer
' warning, then CheckInvalidExt moves unknown or missing files out of the list, then an optional
' dialog lists them before the rest print. A progress form counts the files, and the shared
' bolAborted flag, set through Aborted, stops the loop before the next file. Print errors appear
' in modal notice windows and the batch carries on.
Imports System.IO
Imports System.Drawing
Imports System.Runtime.InteropServices
Imports System.Drawing.Printing

Partial Public Class MultiFilePrint
    Dim arrFileList As ArrayList     'List of images, docs, excel files in SourceLink to be print
    Dim arrNotPrintable As ArrayList    ' List of invalid file types
    Private strCurrFile As String
    ''' <summary>
    ''' Extensions are lowercased before comparison, so these entries must stay lowercase to match.
    ''' </summary>
    Private listImageType() As String = {"jpg", "jpeg", "jfif", "jpe", "jfif", "gif", "bmp", "dib", "tif", "tiff", "png"}
    Private listDocType() As String = {"doc", "txt", "rtf", "wps"}
    Private listExcelType() As String = {"xls", "xml", "csv"}
    ''' <summary>
    ''' Shared, so one flag serves every instance; the constructor resets it and Aborted sets it.
    ''' </summary>
    Friend Shared bolAborted As Boolean
    Public Sub New(ByVal fileList As ArrayList)
        arrFileList = New ArrayList()
        ' Keeps the caller's list itself, not a copy, so files that CheckInvalidExt moves out are
        ' also gone from the caller's list.
        arrFileList = fileList      'Accept List of images, docs, excel files
        arrNotPrintable = New ArrayList()
        strCurrFile = ""
        bolAborted = False
    End Sub

    ''' <summary>
    ''' Returns without printing if the printer warning is not confirmed with OK; otherwise it
    ''' prints at once when every file passed CheckInvalidExt, or asks first about the rejected
    ''' ones.
    ''' </summary>
    Public Sub [do](ByVal bolShowWarningMsg As Boolean, ByVal bolShowAbortButton As Boolean)
        Dim diagResult As DialogResult

        If bolShowWarningMsg Then
            Dim printerWarning As New FrmDefaultPrinterWarning()
            printerWarning.TopMost = True
            'Check if Default Printer meets Requirements
            If (printerWarning.ShowDialog() <> DialogResult.OK) Then
                Exit Sub
            End If
        End If

        ' Must run before the loops: it leaves only existing files of known types in arrFileList,
        ' so SelectPrintProg does not yield "None" inside them.
        CheckInvalidExt()
        Dim printProgress As FrmPrintProgressDiaglog
        Dim invalidFilesInfo As FrmInvalidFileDialog

        If arrNotPrintable.Count = 0 Then
            printProgress = New FrmPrintProgressDiaglog(arrFileList.Count())
            printProgress.btn_Abort.Visible = bolShowAbortButton
            ' Setting TopMost on and then off raises the progress form above other windows once
            ' without pinning it there.
            printProgress.TopMost = True
            printProgress.TopMost = False
            printProgress.Visible = True
            For i As Integer = 0 To arrFileList.Count - 1
                printProgress.UpdateFilesLeft()
                ' The flag is checked once per file, so a file already sent to print finishes
                ' before the loop stops.
                If (bolAborted) Then
                    Exit Sub
                End If
                Select Case SelectPrintProg(CStr(arrFileList.Item(i)))
                    Case "Image"
                        ImagePrint(CStr(arrFileList.Item(i)))
                    Case "Doc"
                        PrintDoc(CStr(arrFileList.Item(i)))
                    Case "Excel"
                        PrintExcel(CStr(arrFileList.Item(i)))
                    Case "PDF"
                        PrintPDF(CStr(arrFileList.Item(i)))
                End Select
            Next
            printProgress.Close()
        ElseIf arrNotPrintable.Count > 0 Then
            invalidFilesInfo = New FrmInvalidFileDialog(Me.arrNotPrintable)
            invalidFilesInfo.TopMost = True
            diagResult = invalidFilesInfo.ShowDialog()

            ' Only OK continues with the valid files; Abort returns, and any other result ends the
            ' method with nothing printed.
            If diagResult = DialogResult.OK Then
                printProgress = New FrmPrintProgressDiaglog(arrFileList.Count())
                printProgress.btn_Abort.Visible = bolShowAbortButton
                printProgress.TopMost = True
                printProgress.TopMost = False
                printProgress.Visible = True
                For i As Integer = 0 To arrFileList.Count - 1
                    printProgress.UpdateFilesLeft()
                    If (bolAborted) Then
                        Exit Sub
                    End If
                    Select Case SelectPrintProg(CStr(arrFileList.Item(i)))
                        Case "Image"
                            ImagePrint(CStr(arrFileList.Item(i)))
                        Case "Doc"
                            PrintDoc(CStr(arrFileList.Item(i)))
                        Case "Excel"
                            PrintExcel(CStr(arrFileList.Item(i)))
                        Case "PDF"
                            PrintPDF(CStr(arrFileList.Item(i)))
                    End Select
                Next
                printProgress.Close()
            ElseIf diagResult = DialogResult.Abort Then
                Exit Sub
            End If
        End If
    End Sub

    Private Sub ImagePrint(ByVal imageLoc As String)
        ' The PrintPage handler only receives event arguments, so the path reaches it through
        ' strCurrFile.
        strCurrFile = imageLoc
        Dim pd As New PrintDocument()
        Try
            AddHandler pd.PrintPage, AddressOf ImagePrint_Handler
            ' Print raises PrintPage for each page; the handler ends the job after the first page.
            pd.Print()
        Catch Ex As Exception
            ShowNoticeWindow("[MFP-211]" & vbCrLf & _
                             "Document Print Error: " & Ex.Message & vbCrLf & _
                             "The file " & imageLoc & " cannot be printed.", _
                             "Print Error")
        End Try
    End Sub

    Private Sub ImagePrint_Handler(ByVal sender As Object, ByVal ev As PrintPageEventArgs)
        Try
            ' Using disposes the image after drawing so the file is not held open; the image is
            ' drawn at the page origin at its own size, with no scaling to fit.
            Using img As Image = Image.FromFile(strCurrFile)
                ev.Graphics.DrawImage(img, 0, 0)
            End Using
            ev.HasMorePages = False
        Catch Ex As Exception
            ' Errors while drawing are caught here, so they show this notice instead of reaching
            ' ImagePrint's catch.
            ShowNoticeWindow("[MFP-221]" & vbCrLf & _
            "Error in Print event handler: " & Ex.Message & vbCrLf & Ex.ToString)
        End Try

    End Sub

    Private Sub PrintExcel(ByVal filename As String)
        Try
            ' Spreadsheets go to the shell "print" verb, like PDFs, so the program registered for
            ' the file prints it.
            ShellPrint(filename)
        Catch E As Exception
            ShowNoticeWindow("[MFP-231]" & vbCrLf & _
                             "Excel Print Error: " & E.Message & vbCrLf & _
                             "The file " & filename & " cannot be printed.", _
                             "Print Error")
        End Try
    End Sub

    Private Sub PrintDoc(ByVal filename As String)
        Dim appWord As Microsoft.Office.Interop.Word.Application
        Dim oDoc As Microsoft.Office.Interop.Word.Document
        ' Declared before the Try so the Catch clause can reuse it; appWord is likewise declared
        ' outside so the cleanup can reach it.
        Dim E As Exception
        Try
            ' Late-bound CreateObject starts a Word instance for each document; if it fails,
            ' appWord stays Nothing and the cleanup skips Word.
            appWord = CType(CreateObject("Word.Application"), Microsoft.Office.Interop.Word.Application)

            oDoc = appWord.Documents.Open(filename)

            ' Background:=False makes PrintOut return only after Word has finished spooling, so
            ' closing the document and quitting next do not cut the job short.
            appWord.ActiveDocument.PrintOut(Background:=False, Copies:=1)

            appWord.ActiveDocument.Close()
            appWord.Quit()

            appWord = Nothing
            ' Dropping the reference and forcing a collection lets the COM wrapper for Word be
            ' released now rather than at some later collection.
            GC.Collect()
        Catch E
            ShowNoticeWindow("[MFP-241]" & vbCrLf & _
                             "Document Print Error: " & E.Message & vbCrLf & _
                             "The file " & filename & " cannot be printed.", "Print Error")
            ' The failure can come before Word starts or after a document opened, so documents are
            ' closed and Word quit only when an instance exists.
            If Not appWord Is Nothing Then
                If appWord.Documents.Count > 0 Then
                    appWord.ActiveDocument.Close()
                End If
                appWord.Quit()
            End If

            appWord = Nothing
            GC.Collect()
        End Try

    End Sub

    Private Sub PrintPDF(ByVal filename As String)
        Try
            ShellPrint(filename)
        Catch E As Exception
            ShowNoticeWindow("[MFP-251]" & vbCrLf & _
                             "PDF Print Error: " & E.Message & vbCrLf & _
                             "The file " & filename & " cannot be printed.", _
                             "Print Error")
        End Try
    End Sub

    Private Sub ShellPrint(ByVal filename As String)
        ' Uses the shell "print" verb, so whatever program is registered for the file
        ' prints it. Process.Start does not wait, so a file may still be printing after the
        ' batch ends.
        Dim startinfo As New ProcessStartInfo()
        startinfo.Verb = "print"
        startinfo.WindowStyle = ProcessWindowStyle.Hidden
        startinfo.FileName = filename
        startinfo.UseShellExecute = True
        ' Mono's shell execute has no "print" verb: on Unix the print spooler (lp) prints the
        ' file on the default printer.
        If Environment.OSVersion.Platform = PlatformID.Unix Then
            ' Backslashes become forward slashes and the path is quoted so spaces survive; for
            ' example C:\docs\a b.pdf becomes the argument "C:/docs/a b.pdf".
            startinfo = New ProcessStartInfo("lp", """" & filename.Replace("\", "/") & """")
        End If
        ' Errors from starting the process, such as no program registered for the file type,
        ' propagate to the calling method's catch and its notice.
        Process.Start(startinfo)
    End Sub

    Private Sub CheckInvalidExt()
        Dim i As Integer = 0
        ' The index advances only past a kept file; removing a file shifts the next one into slot
        ' i. For existing files [a.pdf, b.zip, c.png]: a.pdf is kept (i=1), b.zip is moved out,
        ' c.png is checked at slot 1 and kept (i=2), and the loop stops because i equals Count 2.
        While arrFileList.Count > 0 And i <> arrFileList.Count
            Dim foundType As Boolean
            Dim ext As String = GetExtension(CStr(arrFileList(i))).ToLower
            foundType = False
            'Check for PDF
            If ext = "pdf" Then
                foundType = True
            Else
                'Checkfor image
                For history As Integer = 0 To listImageType.Length - 1
                    If ext = listImageType(history) Then
                        foundType = True
                    End If
                Next
                'Checkfor Doc
                For history As Integer = 0 To listDocType.Length - 1
                    If ext = listDocType(history) Then
                        foundType = True
                    End If
                Next
                'Checkfor Excel
                For history As Integer = 0 To listExcelType.Length - 1
                    If ext = listExcelType(history) Then
                        foundType = True
                    End If
                Next
            End If

            ' A file of a known type that no longer exists on disk is rejected as well.
            If System.IO.File.Exists(CStr(arrFileList.Item(i))) = False Then
                foundType = False
            End If

            If foundType = False Then
                ' unsupported type, or file doesn't exist anymore (probably deleted somewhere).
                arrNotPrintable.Add(arrFileList.Item(i))
                arrFileList.RemoveAt(i)
            Else
                i += 1
            End If
        End While
    End Sub

    ''' <summary>
    ''' Returns "Image", "Doc", "Excel", "PDF" or "None"; the flags are tested in that order, so xml
    ''' counts as Excel and any unlisted extension as None.
    ''' </summary>
    Private Function SelectPrintProg(ByVal filename As String) As String
        Dim ext As String = GetExtension(filename).ToLower
        Dim bolIsImage As Boolean = False
        Dim bolIsDoc As Boolean = False
        Dim bolIsExcel As Boolean = False
        Dim bolIsPDF As Boolean = False
        Dim typeOfFile As String
        'Check for PDF
        If ext = "pdf" Then
            bolIsPDF = True
        Else
            'Checkfor image
            For loopCounter As Integer = 0 To listImageType.Length - 1
                If ext = listImageType(loopCounter) Then
                    bolIsImage = True
                End If
            Next
            'Checkfor Doc
            For loopCounter As Integer = 0 To listDocType.Length - 1
                If ext = listDocType(loopCounter) Then
                    bolIsDoc = True
                End If
            Next
            'Checkfor Excel
            For loopCounter As Integer = 0 To listExcelType.Length - 1
                If ext = listExcelType(loopCounter) Then
                    bolIsExcel = True
                End If
            Next
        End If
        If bolIsImage Then
            typeOfFile = "Image"
        ElseIf bolIsDoc Then
            typeOfFile = "Doc"
        ElseIf bolIsExcel Then
            typeOfFile = "Excel"
        ElseIf bolIsPDF Then
            typeOfFile = "PDF"
        Else
            typeOfFile = "None"
        End If

        Return typeOfFile
    End Function

    Private Function GetExtension(ByVal filename As String) As String
        ' Returns the text after the last dot, e.g. report.final.PDF gives PDF; a name with no dot
        ' returns the whole string, which matches no list and so is treated as unprintable.
        Dim strFilename() As String = filename.Split("."c)
        Dim ext As String = strFilename(strFilename.Length - 1)

        Return ext
    End Function

    ''' <summary>
    ''' Sets the shared flag that [do] reads before each file; a print already in progress is not
    ''' interrupted.
    ''' </summary>
    Friend Sub Aborted()
        bolAborted = True
    End Sub

#Region "Notice Windows"
    ''' <summary>
    ''' Modal, so the print loop waits until the user closes it; this overload is captioned Warning
    ''' with text aligned top-left, while the captioned overload centres the text vertically.
    ''' </summary>
    Private Sub ShowNoticeWindow(ByVal strMessage As String)

        Dim frmNotice As New FrmNotice
        frmNotice.Text = "Warning"
        frmNotice.TopMost = True
        frmNotice.FormBorderStyle = Windows.Forms.FormBorderStyle.FixedDialog
        frmNotice.StartPosition = FormStartPosition.CenterScreen
        frmNotice.Label.Text = strMessage
        frmNotice.Label.TextAlign = ContentAlignment.TopLeft
        frmNotice.ShowInTaskbar = False
        frmNotice.MinimizeBox = False
        frmNotice.MaximizeBox = False

        frmNotice.ShowDialog()

    End Sub

    Private Sub ShowNoticeWindow(ByVal strMessage As String, ByVal strWindowsCaption As String)

        Dim frmNotice As New FrmNotice
        frmNotice.Text = strWindowsCaption
        frmNotice.TopMost = True
        frmNotice.FormBorderStyle = Windows.Forms.FormBorderStyle.FixedDialog
        frmNotice.StartPosition = FormStartPosition.CenterScreen
        frmNotice.Label.Text = strMessage
        frmNotice.Label.TextAlign = ContentAlignment.MiddleLeft
        frmNotice.ShowInTaskbar = False
        frmNotice.MinimizeBox = False
        frmNotice.MaximizeBox = False

        frmNotice.ShowDialog()

    End Sub

    ''' <summary>
    ''' Same pattern with the small notice form, leaving its label alignment as the form defines it.
    ''' </summary>
    Private Sub ShowSmallNoticeWindow(ByVal strMessage As String)

        Dim frmSmallNotice As New FrmSmallNotice
        frmSmallNotice.Text = "Warning"
        frmSmallNotice.TopMost = True
        frmSmallNotice.FormBorderStyle = Windows.Forms.FormBorderStyle.FixedDialog
        frmSmallNotice.StartPosition = FormStartPosition.CenterScreen
        frmSmallNotice.Label.Text = strMessage
        frmSmallNotice.ShowInTaskbar = False
        frmSmallNotice.MinimizeBox = False
        frmSmallNotice.MaximizeBox = False

        frmSmallNotice.ShowDialog()

    End Sub

    Private Sub ShowLargeNoticeWindow(ByVal strMessage As String)

        Dim frmNotice As New FrmLargeNotice
        frmNotice.Text = "SourceLink"
        frmNotice.TopMost = True
        frmNotice.FormBorderStyle = Windows.Forms.FormBorderStyle.FixedDialog
        frmNotice.StartPosition = FormStartPosition.CenterScreen
        frmNotice.Label.Text = strMessage
        frmNotice.Label.TextAlign = ContentAlignment.TopLeft
        frmNotice.MinimizeBox = False
        frmNotice.MaximizeBox = False

        frmNotice.ShowDialog()

    End Sub

    Private Sub ShowLargeNoticeWindow(ByVal strMessage As String, ByVal strWindowsCaption As String)

        Dim frmNotice As New FrmLargeNotice
        frmNotice.Text = strWindowsCaption
        frmNotice.TopMost = True
        frmNotice.FormBorderStyle = Windows.Forms.FormBorderStyle.FixedDialog
        frmNotice.StartPosition = FormStartPosition.CenterScreen
        frmNotice.Label.Text = strMessage
        frmNotice.Label.TextAlign = ContentAlignment.TopLeft
        frmNotice.MinimizeBox = False
        frmNotice.MaximizeBox = False

        frmNotice.ShowDialog()

    End Sub

#End Region
End Class
