Imports System.IO
Imports System.Linq
Imports System.Reflection
Imports Xunit

' ElneDor's main window: E13 scan a page in (the TwainControlX stand-in: one flatbed, blank pages,
' $SCANNER_SHEETS a scan) and E18 print the summary and print all (CUPS's PDF printer: pages land in ~/PDF).
Public Class ScanPrintTests

    ''' <summary>Invoice 1001 open in the main window (Linked2005 from its window), past the licence gate.</summary>
    Private Function OpenInvoice() As ElneDor.FrmMainWindow
        AddInHost.NewAddInPastTheGate().inform(AddInHost.MenuEvent("Linked2005", "<CurrentWindow><TxnTypeID><TxnType>Invoice</TxnType><TxnID>1A-1</TxnID></TxnTypeID></CurrentWindow>"))
        Return Application.OpenForms.OfType(Of ElneDor.FrmMainWindow)().Single()
    End Function

    Private Shared Function Base(ByVal frmMain As ElneDor.FrmMainWindow) As ElneDor.FrmSLBase
        Return CType(frmMain.Owner, ElneDor.FrmSLBase)
    End Function

    ''' <summary>Lays the sheets on the scanner and clicks Link > Scan in.</summary>
    Private Shared Sub ScanIn(ByVal frmMain As ElneDor.FrmMainWindow, ByVal intSheets As Integer)
        Environment.SetEnvironmentVariable("SCANNER_SHEETS", intSheets.ToString())
        frmMain.menuItem_Link_ScanIn.PerformClick()
        Environment.SetEnvironmentVariable("SCANNER_SHEETS", Nothing)
    End Sub

    Private Shared Function Links(ByVal frmMain As ElneDor.FrmMainWindow) As String()
        Dim objList As ElneDor.ListOfLinkedItems = Base(frmMain).GetListofLinkedFile()
        Return Enumerable.Range(0, objList.GetNumberofFiles()).Select(Function(i) objList.GetFullPath(i)).ToArray()
    End Function

    ''' <summary>Types the path into Mono's save dialog and clicks Save.</summary>
    Private Shared Sub SaveAs(ByVal f As Form, ByVal strFile As String)
        f.Controls.OfType(Of ComboBox)().Where(Function(c) c.GetType() Is GetType(ComboBox)).ElementAt(1).Text = strFile
        CType(DialogDriver.FindControl(f, "Save"), Button).PerformClick()
    End Sub

    ''' <summary>Closes the windows; the links scanned in are not saved.</summary>
    Private Shared Sub CloseDiscarding(ByVal objDriver As DialogDriver)
        objDriver.Click("FrmCallee", "Discard")
        AddInHost.CloseForms()
        Assert.Equal(0, objDriver.Pending)
    End Sub

    Private Shared ReadOnly strPdfDir As String = Path.Combine(Environment.GetEnvironmentVariable("HOME"), "PDF")

    Private Shared Function Printed() As String()
        Return If(Directory.Exists(strPdfDir), Directory.GetFiles(strPdfDir), New String() {})
    End Function

    ''' <summary>The PDFs the printer wrote since strBefore, oldest job first, once CUPS has no job left (cups-pdf
    ''' writes them after the jobs are queued).</summary>
    Private Shared Function PrintedSince(ByVal strBefore() As String, Optional ByVal intAtLeast As Integer = 0) As String()
        For i As Integer = 1 To 600
            If Run("lpstat", "-o") = "" AndAlso Printed().Except(strBefore).Count() >= intAtLeast Then Exit For
            Threading.Thread.Sleep(100)
        Next
        Return Printed().Except(strBefore).OrderBy(Function(f) CInt(Text.RegularExpressions.Regex.Match(f, "job_(\d+)").Groups(1).Value)).Select(Function(f) Path.GetFileName(f)).ToArray()
    End Function

    Private Shared Function Run(ByVal strExe As String, ByVal strArgs As String) As String
        Using objRun As Process = Process.Start(New ProcessStartInfo(strExe, strArgs) With {.UseShellExecute = False, .RedirectStandardOutput = True})
            Return objRun.StandardOutput.ReadToEnd().Trim()
        End Using
    End Function

    ''' <summary>Invoice 1001 open with these files of its folder linked, unsaved (as adding links leaves them).</summary>
    Private Function OpenInvoiceWith(ByVal ParamArray strFiles() As String) As ElneDor.FrmMainWindow
        Dim frmMain As ElneDor.FrmMainWindow = OpenInvoice()
        For Each strFile As String In strFiles
            Dim strPath As String = Path.Combine(AddInHost.CompanyFolder(), strFile)
            If strFile.StartsWith("gone") Then
            ElseIf strFile.EndsWith(".pdf") Then
                Using objPdf As New PdfSharp.Pdf.PdfDocument()
                    objPdf.AddPage()
                    objPdf.Save(strPath)
                End Using
            ElseIf strFile.EndsWith(".png") Then
                Using objImage As New Drawing.Bitmap(300, 200)
                    objImage.Save(strPath)
                End Using
            Else
                File.WriteAllText(strPath, "Pavers for " & strFile & vbLf)
            End If
            Base(frmMain).GetListofLinkedFile().AddFileLink(strPath)
        Next
        Base(frmMain).GetListofLinkedFile().SetEverChanged(True)
        frmMain.UpdateFrmMainWindowDisplay()
        Return frmMain
    End Function

    Private Shared Function PdfPages(ByVal strFile As String) As Integer
        Return CInt(Run("pdfinfo", """" & strFile & """").Split({vbLf}, StringSplitOptions.None).Single(Function(l) l.StartsWith("Pages:")).Substring(6).Trim())
    End Function

    ' E13: with TurboName's auto-name and its drop folder set (as the Settings window leaves them), Scan in
    ' saves the page as a PDF in the drop folder under the auto-name, lists it, and Save links it to the invoice.
    <Fact>
    Public Sub ScanIn_OnePage_SavedAutoNamedAndLinkedToTheRecord()
        Dim objDriver As New DialogDriver
        Dim frmMain As ElneDor.FrmMainWindow = OpenInvoice()
        Dim strDrop As String = Directory.CreateDirectory(Path.Combine(AddInHost.CompanyFolder(), "Scans")).FullName & "/"
        With Base(frmMain).GetGeminiConfig()
            .EnableTurboName = True : .TurboNameAutoChange = ElneDor.GeminiConfig.AutoNameChangeType.AutoName
            .EnableAutoDrop = True : .AutoDropLocation = strDrop
        End With
        ScanIn(frmMain, 1)
        Dim strScan As String = Directory.GetFiles(strDrop).Single()
        Assert.Matches("^Img1\.\w{3}\d{4}\.\d{4}[AP]M\.PDF$", Path.GetFileName(strScan))
        Assert.Equal(1, PdfPages(strScan))
        Assert.Equal({strScan}, Links(frmMain))
        frmMain.menuItem_Link_SaveAndClear.PerformClick()
        AddInHost.CloseForms()
        Assert.Empty(objDriver.Seen)
        Assert.Contains("|" & strScan, File.ReadAllText(Environment.GetEnvironmentVariable("QB_COMPANY_FILE")))
    End Sub

    ' TurboFolder naming and saving: the page goes into the company's To Be Processed folder under the record's
    ' name, in the image type set (JPG), a second scan numbered on. Without that folder: the message, then the
    ' save dialog with the name; cancelled, nothing is linked. A page that can't be written (a folder stands
    ' under its name): the code's notice, and the scan's steps in log.txt.
    <Fact>
    Public Sub ScanIn_TurboFolder_SavesInToBeProcessedOrSaysTheFolderIsMissing()
        Dim objDriver As New DialogDriver
        Dim frmMain As ElneDor.FrmMainWindow = OpenInvoice()
        Dim strRoot As String = Path.Combine(AddInHost.CompanyFolder(), "TF")
        Dim strToBeProcessed As String = ElneDor.TurboFolderHelper.GetToBeProcessedFolderPath(strRoot, ElneDor.Callback.strCompanyFileName).Replace("\", "/")
        With Base(frmMain).GetGeminiConfig()
            .EnableTurboFolder = True : .RootOfTurboFolder = strRoot : .AutoNameImageFileType = ElneDor.GeminiConfig.AutoNameImageType.JPG
        End With
        Directory.CreateDirectory(strToBeProcessed)
        ScanIn(frmMain, 1)
        ScanIn(frmMain, 1)
        Assert.Equal({"Mar0105.Invoice1001.$1250.Link1.JPG", "Mar0105.Invoice1001.$1250.Link2.JPG"}, Links(frmMain).Select(Function(s) Path.GetFileName(s)))
        Assert.Equal(Links(frmMain).Select(Function(s) s.Replace("\", "/")), Directory.GetFiles(strToBeProcessed).OrderBy(Function(s) s))
        Assert.Equal({&HFF, &HD8}, File.ReadAllBytes(Links(frmMain)(0)).Take(2).Select(Function(b) CInt(b)))

        Directory.Delete(strToBeProcessed, True)
        objDriver.Click("SourceLink", "OK").Click("Save the image as...", "Cancel")
        ScanIn(frmMain, 1)
        Assert.Equal({"SourceLink: To Be Processed Location is not a valid. Please check the location at the Configuration.", "Save the image as...: "}, objDriver.Seen)
        Assert.Equal(2, Links(frmMain).Length)

        Directory.CreateDirectory(Path.Combine(strToBeProcessed, "Mar0105.Invoice1001.$1250.Link3.JPG"))
        ElneDor.Callback.strInstallPath = AddInHost.CompanyFolder() & "/"
        Dim lstNotices As List(Of String) = objDriver.Notice("FrmSmallNotice")
        ScanIn(frmMain, 1)
        Assert.Equal({"Unexpected error has occurred. [FMW-221]"}, lstNotices)
        Assert.Contains("(Mar0105.Invoice1001.$1250.Link3.JPG)", File.ReadAllText(Path.Combine(AddInHost.CompanyFolder(), "log.txt")))
        Assert.Equal(2, Links(frmMain).Length)
        CloseDiscarding(objDriver)
    End Sub

    ' Several pages make one multi-page file: a PDF in the drop folder; without an auto-save folder the save
    ' dialog, where a typed .TIF name gives a TIFF of every page. One page through the dialog is saved as the
    ' typed image type (BMP).
    <Fact>
    Public Sub ScanIn_SeveralPagesOneFile_AndTheSaveDialog()
        Dim objDriver As New DialogDriver
        Dim frmMain As ElneDor.FrmMainWindow = OpenInvoice()
        Dim strDir As String = Directory.CreateDirectory(Path.Combine(AddInHost.CompanyFolder(), "Scans")).FullName & "/"
        With Base(frmMain).GetGeminiConfig()
            .EnableTurboName = True : .TurboNameAutoChange = ElneDor.GeminiConfig.AutoNameChangeType.AutoName
            .EnableAutoDrop = True : .AutoDropLocation = strDir
            ScanIn(frmMain, 3)
            .EnableTurboName = False : .EnableAutoDrop = False
        End With
        objDriver.On("Save the image as...", Sub(f) SaveAs(f, strDir & "pages.tif")).On("Save the image as...", Sub(f) SaveAs(f, strDir & "page.bmp"))
        ScanIn(frmMain, 2)
        ScanIn(frmMain, 1)
        Dim strLinks() As String = Links(frmMain)
        Assert.Equal({".pdf", ".tif", ".bmp"}, strLinks.Select(Function(l) Path.GetExtension(l)))
        Assert.Equal(3, PdfPages(strLinks(0)))
        Using objTiff As Drawing.Image = Drawing.Image.FromStream(New MemoryStream(File.ReadAllBytes(strLinks(1))))
            Assert.Equal(2, objTiff.GetFrameCount(Drawing.Imaging.FrameDimension.Page))
        End Using
        Assert.Equal("BM", Text.Encoding.ASCII.GetString(File.ReadAllBytes(strLinks(2)), 0, 2))
        CloseDiscarding(objDriver)
    End Sub

    ' No sheet on the glass: nothing is saved or linked, and nothing said. A scanner no one has chosen (the
    ' driver as it is reset with no saved choice; DoScanIn picks the only scanner itself): the scan stops with
    ' "not properly configured".
    <Fact>
    Public Sub ScanIn_NoPageOrNoScannerChosen_LinksNothing()
        Dim objDriver As New DialogDriver
        Dim frmMain As ElneDor.FrmMainWindow = OpenInvoice()
        ScanIn(frmMain, 0)
        Assert.Empty(objDriver.Seen)
        Dim lstNotices As List(Of String) = objDriver.Notice("FrmSmallNotice")
        Base(frmMain).GetGeminiConfig().ResetTwainDriver()
        GetType(ElneDor.FrmMainWindow).GetMethod("AcquireAndAddLink", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(frmMain, Nothing)
        Assert.Equal({"Scanner is not properly configured or busy."}, lstNotices)
        Assert.Empty(Links(frmMain))
        AddInHost.CloseForms()
    End Sub

    ' E18: Print ALL, past the default-printer warning, prints the record's summary (a text file, through Word)
    ' and each linked file: the image through the page handler, the Word document through Word. The pages come
    ' out of the PDF printer in that order, and the summary's temporary file is gone.
    <Fact>
    Public Sub PrintAll_PrintsTheSummaryAndEveryLinkedFile()
        Dim objDriver As New DialogDriver
        Dim frmMain As ElneDor.FrmMainWindow = OpenInvoiceWith("plan.png", "letter.doc")
        Dim strBefore() As String = Printed()
        objDriver.Click("FrmDefaultPrinterWarning", "Continue")
        frmMain.menuItem_File_Print_PrintALL.PerformClick()
        CloseDiscarding(objDriver)
        Dim strPrinted() As String = PrintedSince(strBefore)
        Assert.Equal(3, strPrinted.Length)
        Assert.StartsWith("Temp-Print.txt", strPrinted(0))
        Assert.StartsWith("Untitled", strPrinted(1))
        Assert.StartsWith("letter.doc", strPrinted(2))
        Assert.False(File.Exists(Path.Combine(Path.GetTempPath(), "Temp-Print.txt")))
    End Sub

    ' Print Summary: OK in the print dialog prints the record and its links (TextFilePrintDocument); Cancel
    ' prints nothing. The temporary print file is removed either way.
    <Fact>
    Public Sub PrintSummary_OkPrintsTheRecordAndItsLinks_CancelNothing()
        Dim objDriver As New DialogDriver
        Dim frmMain As ElneDor.FrmMainWindow = OpenInvoiceWith("plan.png")
        Dim strBefore() As String = Printed()
        objDriver.Click("Print", "OK").Click("Print", "Cancel")
        frmMain.menuItem_File_Print_PrintSummary.PerformClick()
        frmMain.menuItem_File_Print_PrintSummary.PerformClick()
        CloseDiscarding(objDriver)
        Dim strPrinted As String = Path.Combine(strPdfDir, PrintedSince(strBefore).Single())
        Dim strText As String = Run("pdftotext", """" & strPrinted & """ -")
        Assert.Contains("Invoice Number: 1001", strText)
        Assert.Contains("1. Linked File: ", strText)
        Assert.False(File.Exists(ElneDor.Callback.strPrintFilePath))
    End Sub

    ' Files that can't be printed (gone, or of a type not printed) are listed: Abort prints nothing, Continue
    ' prints the others: PDFs and spreadsheets through the print spooler (Mono's shell has no "print" verb).
    <Fact>
    Public Sub PrintAll_FilesThatCantBePrinted_AbortOrContinue()
        Dim objDriver As New DialogDriver
        Dim frmMain As ElneDor.FrmMainWindow = OpenInvoiceWith("plan.png", "gone.png", "photos.zip", "quote.pdf", "rates.csv")
        Dim strBefore() As String = Printed()
        Dim strListed() As String = Nothing
        objDriver.Click("FrmDefaultPrinterWarning", "Continue").On("FrmInvalidFileDialog", Sub(f) strListed = CType(f, ElneDor.FrmInvalidFileDialog).lbx_InvalidFiles.Items.Cast(Of String).ToArray()).Click("FrmInvalidFileDialog", "Abort")
        frmMain.menuItem_File_Print_PrintALL.PerformClick()
        Assert.Equal({"gone.png", "photos.zip"}, strListed.Select(Function(f) Path.GetFileName(f)))
        Assert.Empty(PrintedSince(strBefore))

        objDriver.Click("FrmDefaultPrinterWarning", "Continue").Click("FrmInvalidFileDialog", "Continue")
        frmMain.menuItem_File_Print_PrintALL.PerformClick()
        CloseDiscarding(objDriver)
        Dim strPrinted() As String = PrintedSince(strBefore, 4)
        Assert.Equal(4, strPrinted.Length)
        Assert.Single(strPrinted, Function(f) f.StartsWith("quote.pdf"))
        Assert.Single(strPrinted, Function(f) f.StartsWith("rates.csv"))
    End Sub

    ' Abort in the default-printer warning prints nothing; Abort in the progress window stops the batch before
    ' its next file and closes the window.
    <Fact>
    Public Sub PrintAll_Abort_StopsBeforeTheNextFile()
        Dim objDriver As New DialogDriver
        Dim frmMain As ElneDor.FrmMainWindow = OpenInvoiceWith("a.png", "b.png", "c.png", "d.png", "e.png", "f.png")
        Dim strBefore() As String = Printed()
        objDriver.Click("FrmDefaultPrinterWarning", "Abort")
        frmMain.menuItem_File_Print_PrintALL.PerformClick()
        objDriver.Click("FrmDefaultPrinterWarning", "Continue").Click("FrmPrintProgressDiaglog", "btn_Abort")
        frmMain.menuItem_File_Print_PrintALL.PerformClick()
        Assert.Empty(Application.OpenForms.OfType(Of ElneDor.FrmPrintProgressDiaglog)())
        CloseDiscarding(objDriver)
        Assert.InRange(PrintedSince(strBefore).Length, 0, 6)
    End Sub

End Class
