' Scans pages through the TWAIN object held by the owner's GeminiConfig, saves them as a file and
' links that file to the current QB record's list of linked items; the other methods mostly hand
' menu actions to the owning FrmSLBase. Every method reaches shared state through Owner cast to
' FrmSLBase, so this form must be owned by an FrmSLBase before any of them runs. A scan goes
' through these steps: acquire, choose a proposed name from the TurboFolder or TurboName settings,
' save either straight into a configured folder or through a save dialog, add the link, mark the
' list as changed, enable the save controls and refresh the display. A debug trace is built along
' the way and is written to log.txt under the install path only when an exception reaches the
' Catch block.
Imports QBFC5Lib

Imports System.Data.SqlClient

Partial Friend Class FrmMainWindow
    Inherits Form

#Region "Declare Const and Variables"
    'About window
#End Region

#Region "Controls"
#End Region


#Region "operation"

    ''' <summary>
    ''' Takes one of three paths based on the scan result. No images means the pending PDF is
    ''' cleared. PageCount = 1 means a single image that can be saved as JPG, BMP, TIF or PDF.
    ''' PageCount &gt; 1 means one multi-page PDF or TIF. In both save paths, EnableTurboFolder wins
    ''' over EnableTurboName, and a silent save is tried first. The save dialog opens when no silent
    ''' save applies or when the target folder does not exist.
    ''' </summary>
    Private Sub AcquireAndAddLink()
        ' The trace only grows during a normal run and is thrown away when the method ends; it
        ' reaches disk only from the Catch block below.
        Dim DebugMessage As String = "Debug Mode: " & Now.ToLongDateString & vbCrLf
        DebugMessage = DebugMessage & vbCrLf

        Try

            ' All three objects come from the owner form, so the link list updated below is the
            ' same instance the owner later saves.
            Dim MyQBRecord As QBRecordItem = CType(Owner, FrmSLBase).GetQBRecordItem
            Dim ListofLinkedFile As ListOfLinkedItems = CType(Owner, FrmSLBase).GetListofLinkedFile
            Dim GeminiConfig As GeminiConfig = CType(Owner, FrmSLBase).GetGeminiConfig

            DebugMessage = DebugMessage & Now.ToShortTimeString & ": QuickBooks record and link data has been loaded successfully." & vbCrLf

            ' Uses a non-short-circuit And, so both Connected and Busy are read. If the scanner is
            ' disconnected or busy, a notice is shown and the driver reset at the end still runs.
            If (GeminiConfig.GetTwain.Connected And Not GeminiConfig.GetTwain.Busy) Then
                DebugMessage = DebugMessage & Now.ToShortTimeString & ": The scanner is connected and in a normal mode." & vbCrLf

                GeminiConfig.GetTwain.Acquire()

                DebugMessage = DebugMessage & Now.ToShortTimeString & ": Image has been acquired successfully." & vbCrLf


                ' ImageCount and PageCount, read after Acquire, are the only inputs that choose
                ' the branch below.
                DebugMessage = DebugMessage & "Image count: " & GeminiConfig.GetTwain.ImageCount.ToString & vbCrLf
                DebugMessage = DebugMessage & "Page count: " & GeminiConfig.GetTwain.PageCount.ToString & vbCrLf
                DebugMessage = DebugMessage & vbCrLf


                If GeminiConfig.GetTwain.ImageCount > 0 Then
                    ' If ImageCount > 0 but PageCount is zero or negative, neither branch runs, so
                    ' nothing is saved or linked and only the driver reset follows.
                    If GeminiConfig.GetTwain.PageCount = 1 Then 'Multiple Single Page Job
                        DebugMessage = DebugMessage & Now.ToShortTimeString & ": Single page job." & vbCrLf


                        ' Stays empty when neither TurboFolder nor TurboName is on, or when
                        ' TurboName has a change type other than AutoName or CustomizedName. The
                        ' dialog then opens with an empty file name.
                        Dim strTmpFileName As String = ""

                        If GeminiConfig.EnableTurboFolder Then
                            DebugMessage = DebugMessage & Now.ToShortTimeString & ": TurboFolder is enabled." & vbCrLf

                            If GeminiConfig.AutoNameImageFileType = GeminiConfig.AutoNameImageType.PDF Then
                                ' The base name depends on the record and the current number of
                                ' linked files, so a name made before this scan's link is added
                                ' uses the old count. The extension comes from
                                ' AutoNameImageFileType, and any unlisted type falls back to
                                ' ".PDF". For example, a JPG setting turns base name B into
                                ' "B.JPG".
                                strTmpFileName = AutoFileNameHelper.GetTFAutoFileName(MyQBRecord, ListofLinkedFile.GetNumberofFiles) & ".PDF"
                            ElseIf GeminiConfig.AutoNameImageFileType = GeminiConfig.AutoNameImageType.JPG Then
                                strTmpFileName = AutoFileNameHelper.GetTFAutoFileName(MyQBRecord, ListofLinkedFile.GetNumberofFiles) & ".JPG"
                            ElseIf GeminiConfig.AutoNameImageFileType = GeminiConfig.AutoNameImageType.BMP Then
                                strTmpFileName = AutoFileNameHelper.GetTFAutoFileName(MyQBRecord, ListofLinkedFile.GetNumberofFiles) & ".BMP"
                            ElseIf GeminiConfig.AutoNameImageFileType = GeminiConfig.AutoNameImageType.TIF Then
                                strTmpFileName = AutoFileNameHelper.GetTFAutoFileName(MyQBRecord, ListofLinkedFile.GetNumberofFiles) & ".TIF"
                            Else 'PDF Default
                                strTmpFileName = AutoFileNameHelper.GetTFAutoFileName(MyQBRecord, ListofLinkedFile.GetNumberofFiles) & ".PDF"
                            End If

                            DebugMessage = DebugMessage & Now.ToShortTimeString & ": AutoName is generated. (" & strTmpFileName & ")" & vbCrLf
                        ElseIf GeminiConfig.EnableTurboName Then
                            DebugMessage = DebugMessage & Now.ToShortTimeString & ": AutoName is enabled." & vbCrLf

                            ' AutoName builds the name from the link count and the current time
                            ' only, with no record. CustomizedName also uses the record and the
                            ' three TurboNameMyOwnName settings.
                            If GeminiConfig.TurboNameAutoChange = GeminiConfig.AutoNameChangeType.AutoName Then
                                If GeminiConfig.AutoNameImageFileType = GeminiConfig.AutoNameImageType.PDF Then
                                    strTmpFileName = AutoFileNameHelper.GetTNAutoFileName(ListofLinkedFile.GetNumberofFiles, Date.Now) & ".PDF"
                                ElseIf GeminiConfig.AutoNameImageFileType = GeminiConfig.AutoNameImageType.JPG Then
                                    strTmpFileName = AutoFileNameHelper.GetTNAutoFileName(ListofLinkedFile.GetNumberofFiles, Date.Now) & ".JPG"
                                ElseIf GeminiConfig.AutoNameImageFileType = GeminiConfig.AutoNameImageType.BMP Then
                                    strTmpFileName = AutoFileNameHelper.GetTNAutoFileName(ListofLinkedFile.GetNumberofFiles, Date.Now) & ".BMP"
                                ElseIf GeminiConfig.AutoNameImageFileType = GeminiConfig.AutoNameImageType.TIF Then
                                    strTmpFileName = AutoFileNameHelper.GetTNAutoFileName(ListofLinkedFile.GetNumberofFiles, Date.Now) & ".TIF"
                                Else 'PDF Default
                                    strTmpFileName = AutoFileNameHelper.GetTNAutoFileName(ListofLinkedFile.GetNumberofFiles, Date.Now) & ".PDF"
                                End If

                                DebugMessage = DebugMessage & Now.ToShortTimeString & ": AutoName is generated. (" & strTmpFileName & ")" & vbCrLf
                            ElseIf GeminiConfig.TurboNameAutoChange = GeminiConfig.AutoNameChangeType.CustomizedName Then
                                If GeminiConfig.AutoNameImageFileType = GeminiConfig.AutoNameImageType.PDF Then
                                    strTmpFileName = AfterLinkActionHelper.GetMyOwnFileName(MyQBRecord, ListofLinkedFile.GetNumberofFiles, GeminiConfig.TurboNameMyOwnName1, GeminiConfig.TurboNameMyOwnName2, GeminiConfig.TurboNameMyOwnName3) & ".PDF"
                                ElseIf GeminiConfig.AutoNameImageFileType = GeminiConfig.AutoNameImageType.JPG Then
                                    strTmpFileName = AfterLinkActionHelper.GetMyOwnFileName(MyQBRecord, ListofLinkedFile.GetNumberofFiles, GeminiConfig.TurboNameMyOwnName1, GeminiConfig.TurboNameMyOwnName2, GeminiConfig.TurboNameMyOwnName3) & ".JPG"
                                ElseIf GeminiConfig.AutoNameImageFileType = GeminiConfig.AutoNameImageType.BMP Then
                                    strTmpFileName = AfterLinkActionHelper.GetMyOwnFileName(MyQBRecord, ListofLinkedFile.GetNumberofFiles, GeminiConfig.TurboNameMyOwnName1, GeminiConfig.TurboNameMyOwnName2, GeminiConfig.TurboNameMyOwnName3) & ".BMP"
                                ElseIf GeminiConfig.AutoNameImageFileType = GeminiConfig.AutoNameImageType.TIF Then
                                    strTmpFileName = AfterLinkActionHelper.GetMyOwnFileName(MyQBRecord, ListofLinkedFile.GetNumberofFiles, GeminiConfig.TurboNameMyOwnName1, GeminiConfig.TurboNameMyOwnName2, GeminiConfig.TurboNameMyOwnName3) & ".TIF"
                                Else 'PDF Default
                                    strTmpFileName = AfterLinkActionHelper.GetMyOwnFileName(MyQBRecord, ListofLinkedFile.GetNumberofFiles, GeminiConfig.TurboNameMyOwnName1, GeminiConfig.TurboNameMyOwnName2, GeminiConfig.TurboNameMyOwnName3) & ".PDF"
                                End If

                                DebugMessage = DebugMessage & Now.ToShortTimeString & ": CustomizedName is generated. (" & strTmpFileName & ")" & vbCrLf
                            End If
                        End If

                        ' Starts True and is set False only after a silent save has saved and
                        ' linked the file. A missing target folder shows a message and then falls
                        ' through to the dialog with the proposed name.
                        Dim bolOpenDialog As Boolean = True


                        ' A silent save under TurboName also needs EnableAutoDrop. Without it, a
                        ' TurboName scan always goes through the dialog, with its generated name
                        ' filled in.
                        If GeminiConfig.EnableTurboFolder Then

                            Dim strTurboFolderPath As String = ""
                            If GeminiConfig.EnableTurboFolderMapping Then
                                ' EnableTurboFolderMapping chooses which configured root is
                                ' combined with the form's company file name to find the
                                ' to-be-processed folder.
                                strTurboFolderPath = TurboFolderHelper.GetToBeProcessedFolderPath(GeminiConfig.RootOfTurboFolderMapping, strCompanyFileName)
                            Else
                                strTurboFolderPath = TurboFolderHelper.GetToBeProcessedFolderPath(GeminiConfig.RootOfTurboFolder, strCompanyFileName)
                            End If

                            DebugMessage = DebugMessage & Now.ToShortTimeString & ": ToBeProcessedFolder is loaded." & vbCrLf


                            If IO.Directory.Exists(strTurboFolderPath) Then
                                ' The folder and file name are joined by plain string
                                ' concatenation, so a separator must sit between them. For
                                ' example, "D:\Scans" and "a.PDF" would otherwise give
                                ' "D:\Scansa.PDF", a file outside the folder.
                                If Not strTurboFolderPath.EndsWith("\") Then
                                    strTurboFolderPath = strTurboFolderPath & "\"
                                End If

                                ' The returned name replaces the proposed one. The same string is
                                ' then used for both saving and linking, so the link points at the
                                ' file actually written.
                                strTmpFileName = FileManager.ReceiveTheAlternateFileName(strTurboFolderPath, strTmpFileName)

                                DebugMessage = DebugMessage & Now.ToShortTimeString & ": AltAutoName is generated. (" & strTmpFileName & ")" & vbCrLf


                                ' Saving comes before linking. If SaveToFile throws, control jumps
                                ' to Catch with nothing linked and the changed flag untouched.
                                GeminiConfig.GetTwain.SaveToFile(strTurboFolderPath & strTmpFileName)
                                DebugMessage = DebugMessage & Now.ToShortTimeString & ": The file has been saved successfully." & vbCrLf


                                ListofLinkedFile.AddFileLink(strTurboFolderPath & strTmpFileName)
                                DebugMessage = DebugMessage & Now.ToShortTimeString & ": The file has been linked successfully." & vbCrLf

                                ' Marks the link list as modified, so the pending links count as
                                ' unsaved changes.
                                ListofLinkedFile.SetEverChanged(True)

                                ' Save controls are enabled only when a record is loaded (mode not
                                ' _Empty_). With no record, the file is still linked but the
                                ' controls keep their state.
                                If MyQBRecord.GetQBRecordMode <> QBWorkHelper.QBRecordType._Empty_ Then
                                    pbx_Save.Enabled = True
                                    menuItem_Link_SaveAndClear.Enabled = True
                                End If
                                ' Redraws the form so the new link appears in the list.
                                UpdateFrmMainWindowDisplay()

                                bolOpenDialog = False

                                DebugMessage = DebugMessage & Now.ToShortTimeString & ": SaveFile is Done." & vbCrLf
                            Else
                                MsgBox("To Be Processed Location is not a valid. Please check the location at the Configuration.", , "SourceLink")
                                DebugMessage = DebugMessage & Now.ToShortTimeString & ": Msg displayed 'To Be Processed Location is not a valid. Please check the location at the Configuration.'" & vbCrLf
                            End If
                        ElseIf GeminiConfig.EnableTurboName And GeminiConfig.EnableAutoDrop Then
                            ' Unlike the turbo folder, no separator is added here.
                            ' AutoDropLocation must already end with a backslash for the joined
                            ' path to fall inside that folder.
                            If IO.Directory.Exists(GeminiConfig.AutoDropLocation) Then
                                strTmpFileName = FileManager.ReceiveTheAlternateFileName(GeminiConfig.AutoDropLocation, strTmpFileName)

                                DebugMessage = DebugMessage & Now.ToShortTimeString & ": AltAutoName is generated. (" & strTmpFileName & ")" & vbCrLf

                                GeminiConfig.GetTwain.SaveToFile(GeminiConfig.AutoDropLocation & strTmpFileName)
                                DebugMessage = DebugMessage & Now.ToShortTimeString & ": The file has been saved successfully." & vbCrLf


                                ListofLinkedFile.AddFileLink(GeminiConfig.AutoDropLocation & strTmpFileName)
                                DebugMessage = DebugMessage & Now.ToShortTimeString & ": The file has been linked successfully." & vbCrLf

                                ListofLinkedFile.SetEverChanged(True)

                                If MyQBRecord.GetQBRecordMode <> QBWorkHelper.QBRecordType._Empty_ Then
                                    pbx_Save.Enabled = True
                                    menuItem_Link_SaveAndClear.Enabled = True
                                End If
                                UpdateFrmMainWindowDisplay()
                                bolOpenDialog = False

                                DebugMessage = DebugMessage & Now.ToShortTimeString & ": SaveFile is Done." & vbCrLf
                            Else
                                MsgBox("Auto Drop Location is not a valid. Please check the location at the Configuration.", , "SourceLink")
                                DebugMessage = DebugMessage & Now.ToShortTimeString & ": Msg displayed 'Auto Drop Location is not a valid. Please check the location at the Configuration.'" & vbCrLf
                            End If
                        End If

                        If bolOpenDialog Then
                            ' A save dialog, despite the variable name. FilterIndex is 1-based in
                            ' this filter order: JPG = 1, BMP = 2, TIF = 3, PDF = 4.
                            Dim OpenFileDialog As New SaveFileDialog

                            OpenFileDialog.Filter = "JPEG Image File(*.JPG)|*.JPG|Bitmap Image File(*.BMP)|*.BMP|TIFF Image File(*.TIF)|*.TIF|PDF Format(*.PDF)|*.PDF"
                            ' The proposed name's extension preselects the matching filter. For
                            ' example, "B.PDF" selects index 4 and "B.TIF" selects index 3. The
                            ' check is case-insensitive through ToUpper.
                            If strTmpFileName.ToUpper.EndsWith(".JPG") Then
                                OpenFileDialog.FilterIndex = 1
                            ElseIf strTmpFileName.ToUpper.EndsWith(".PDF") Then
                                OpenFileDialog.FilterIndex = 4
                            ElseIf strTmpFileName.ToUpper.EndsWith(".BMP") Then
                                OpenFileDialog.FilterIndex = 2
                            ElseIf strTmpFileName.ToUpper.EndsWith(".TIF") Then
                                OpenFileDialog.FilterIndex = 3
                            Else
                                OpenFileDialog.FilterIndex = 0
                            End If
                            OpenFileDialog.FileName = strTmpFileName
                            DebugMessage = DebugMessage & Now.ToShortTimeString & ": The file name is passed." & vbCrLf


                            ' The dialog opens in the configured FilesToBeLinkedFromLocation
                            ' folder, whatever folder a silent save would have used.
                            OpenFileDialog.InitialDirectory = GeminiConfig.FilesToBeLinkedFromLocation
                            OpenFileDialog.Title = "Save the image as..."

                            ' Shown modally with this form as owner, so the main window is blocked
                            ' until the user picks a file or cancels.
                            If (OpenFileDialog.ShowDialog(Me) = DialogResult.OK) Then
                                Dim strFileName As String = OpenFileDialog.FileName

                                If OpenFileDialog.FilterIndex = 1 Then 'JPG
                                    If Not strFileName.ToUpper.EndsWith(".JPG") Then
                                        strFileName = strFileName & ".JPG"
                                    End If
                                ElseIf OpenFileDialog.FilterIndex = 2 Then 'BMP
                                    If Not strFileName.ToUpper.EndsWith(".BMP") Then
                                        strFileName = strFileName & ".BMP"
                                    End If
                                ElseIf OpenFileDialog.FilterIndex = 3 Then 'TIF
                                    If Not strFileName.ToUpper.EndsWith(".TIF") Then
                                        strFileName = strFileName & ".TIF"
                                    End If
                                ElseIf OpenFileDialog.FilterIndex = 4 Then 'PDF
                                    If Not strFileName.ToUpper.EndsWith(".PDF") Then
                                        strFileName = strFileName & ".PDF"
                                    End If
                                End If

                                ' The image is saved before the link is added, so a failed save
                                ' leaves the link list unchanged.
                                GeminiConfig.GetTwain.SaveToFile(OpenFileDialog.FileName)
                                DebugMessage = DebugMessage & Now.ToShortTimeString & ": The file has been saved successfully." & vbCrLf


                                ListofLinkedFile.AddFileLink(OpenFileDialog.FileName)
                                DebugMessage = DebugMessage & Now.ToShortTimeString & ": The file has been linked successfully." & vbCrLf

                                ListofLinkedFile.SetEverChanged(True)

                                If MyQBRecord.GetQBRecordMode <> QBWorkHelper.QBRecordType._Empty_ Then
                                    pbx_Save.Enabled = True
                                    menuItem_Link_SaveAndClear.Enabled = True
                                End If

                                UpdateFrmMainWindowDisplay()

                                DebugMessage = DebugMessage & Now.ToShortTimeString & ": SaveFile is Done." & vbCrLf
                            Else
                                ' On cancel, TopMost is set back to the configured value. Nothing
                                ' is saved or linked.
                                Me.TopMost = GeminiConfig.GetAlwaysTopMost
                                DebugMessage = DebugMessage & Now.ToShortTimeString & ": SaveFile is canceled." & vbCrLf
                            End If
                        End If
                    ElseIf GeminiConfig.GetTwain.PageCount > 1 Then 'Multiple Page Job
                        ' In the multi-page path, auto-names always get a lowercase ".pdf"
                        ' extension, because only PDF and TIF can hold more than one page here.
                        DebugMessage = DebugMessage & Now.ToShortTimeString & ": Multiple pages job." & vbCrLf

                        Dim strTmpFileName As String = ""

                        If GeminiConfig.EnableTurboFolder Then
                            strTmpFileName = AutoFileNameHelper.GetTFAutoFileName(MyQBRecord, ListofLinkedFile.GetNumberofFiles) & ".pdf"

                            DebugMessage = DebugMessage & Now.ToShortTimeString & ": TurboFolder is enabled." & vbCrLf
                        ElseIf GeminiConfig.EnableTurboName Then
                            DebugMessage = DebugMessage & Now.ToShortTimeString & ": AutoName is enabled." & vbCrLf

                            ' As in the single-page path, a change type other than AutoName or
                            ' CustomizedName leaves the name empty.
                            If GeminiConfig.TurboNameAutoChange = GeminiConfig.AutoNameChangeType.AutoName Then
                                strTmpFileName = AutoFileNameHelper.GetTNAutoFileName(ListofLinkedFile.GetNumberofFiles, Date.Now) & ".pdf"
                            ElseIf GeminiConfig.TurboNameAutoChange = GeminiConfig.AutoNameChangeType.CustomizedName Then
                                strTmpFileName = AfterLinkActionHelper.GetMyOwnFileName(MyQBRecord, ListofLinkedFile.GetNumberofFiles, GeminiConfig.TurboNameMyOwnName1, GeminiConfig.TurboNameMyOwnName2, GeminiConfig.TurboNameMyOwnName3) & ".pdf"
                            End If

                            DebugMessage = DebugMessage & Now.ToShortTimeString & ": AutoName is generated. (" & strTmpFileName & ")" & vbCrLf
                        End If

                        ' Same rule as the single-page path: cleared only after a silent save
                        ' succeeds.
                        Dim bolOpenDialog As Boolean = True


                        If GeminiConfig.EnableTurboFolder Then

                            Dim strTurboFolderPath As String = ""
                            If GeminiConfig.EnableTurboFolderMapping Then
                                strTurboFolderPath = TurboFolderHelper.GetToBeProcessedFolderPath(GeminiConfig.RootOfTurboFolderMapping, strCompanyFileName)
                            Else
                                strTurboFolderPath = TurboFolderHelper.GetToBeProcessedFolderPath(GeminiConfig.RootOfTurboFolder, strCompanyFileName)
                            End If

                            DebugMessage = DebugMessage & Now.ToShortTimeString & ": ToBeProcessedFolder is loaded." & vbCrLf


                            If IO.Directory.Exists(strTurboFolderPath) Then
                                If Not strTurboFolderPath.EndsWith("\") Then
                                    strTurboFolderPath = strTurboFolderPath & "\"
                                End If

                                ' The adjusted name is used for both saving and linking, so both
                                ' refer to the same file.
                                strTmpFileName = FileManager.ReceiveTheAlternateFileName(strTurboFolderPath, strTmpFileName)

                                DebugMessage = DebugMessage & Now.ToShortTimeString & ": AltAutoName is generated. (" & strTmpFileName & ")" & vbCrLf

                                ' Writes every acquired page into one PDF at the joined path.
                                GeminiConfig.GetTwain.SaveMultiPagePDF(strTurboFolderPath & strTmpFileName)
                                DebugMessage = DebugMessage & Now.ToShortTimeString & ": The file has been saved successfully." & vbCrLf


                                ListofLinkedFile.AddFileLink(strTurboFolderPath & strTmpFileName)
                                DebugMessage = DebugMessage & Now.ToShortTimeString & ": The file has been linked successfully." & vbCrLf

                                ListofLinkedFile.SetEverChanged(True)

                                If MyQBRecord.GetQBRecordMode <> QBWorkHelper.QBRecordType._Empty_ Then

                                    pbx_Save.Enabled = True
                                    menuItem_Link_SaveAndClear.Enabled = True
                                End If

                                UpdateFrmMainWindowDisplay()

                                bolOpenDialog = False

                                DebugMessage = DebugMessage & Now.ToShortTimeString & ": SaveFile is Done." & vbCrLf
                            Else
                                MsgBox("To Be Processed Location is not a valid. Please check the location at the configuration.", , "SourceLink")
                                DebugMessage = DebugMessage & Now.ToShortTimeString & ": Msg displayed 'To Be Processed Location is not a valid. Please check the location at the Configuration.'" & vbCrLf
                            End If
                        ElseIf GeminiConfig.EnableTurboName And GeminiConfig.EnableAutoDrop Then

                            ' As above, AutoDropLocation is joined directly with the file name, so
                            ' it must already end with a separator.
                            If IO.Directory.Exists(GeminiConfig.AutoDropLocation) Then
                                strTmpFileName = FileManager.ReceiveTheAlternateFileName(GeminiConfig.AutoDropLocation, strTmpFileName)

                                DebugMessage = DebugMessage & Now.ToShortTimeString & ": AltAutoName is generated. (" & strTmpFileName & ")" & vbCrLf


                                GeminiConfig.GetTwain.SaveMultiPagePDF(GeminiConfig.AutoDropLocation & strTmpFileName)
                                DebugMessage = DebugMessage & Now.ToShortTimeString & ": The file has been saved successfully." & vbCrLf


                                ListofLinkedFile.AddFileLink(GeminiConfig.AutoDropLocation & strTmpFileName)
                                DebugMessage = DebugMessage & Now.ToShortTimeString & ": The file has been linked successfully." & vbCrLf

                                ListofLinkedFile.SetEverChanged(True)

                                If MyQBRecord.GetQBRecordMode <> QBWorkHelper.QBRecordType._Empty_ Then
                                    pbx_Save.Enabled = True
                                    menuItem_Link_SaveAndClear.Enabled = True
                                End If
                                UpdateFrmMainWindowDisplay()

                                bolOpenDialog = False

                                DebugMessage = DebugMessage & Now.ToShortTimeString & ": SaveFile is Done." & vbCrLf
                            Else
                                MsgBox("Auto Drop Location is not a valid. Please check the location at the Configuration.", , "SourceLink")
                                DebugMessage = DebugMessage & Now.ToShortTimeString & ": Msg displayed 'Auto Drop Location is not a valid. Please check the location at the Configuration.'" & vbCrLf
                            End If
                        End If

                        If bolOpenDialog Then
                            Dim OpenFileDialog As New SaveFileDialog

                            ' Only PDF (index 1) and TIF (index 2) are offered, and PDF is
                            ' preselected.
                            OpenFileDialog.Filter = "PDF Format(*.PDF)|*.PDF|TIFF Image File(*.TIF)|*.TIF"
                            OpenFileDialog.FilterIndex = 1
                            OpenFileDialog.FileName = strTmpFileName

                            DebugMessage = DebugMessage & Now.ToShortTimeString & ": The file name is passed." & vbCrLf

                            OpenFileDialog.InitialDirectory = GeminiConfig.FilesToBeLinkedFromLocation
                            OpenFileDialog.Title = "Save the image as..."

                            If (OpenFileDialog.ShowDialog(Me) = DialogResult.OK) Then
                                Dim strFileName As String = OpenFileDialog.FileName

                                ' The typed extension is checked first, and the chosen filter is
                                ' used only when the name has neither extension. For example,
                                ' "scan.tif" with the PDF filter is saved as TIF, and "scan" with
                                ' filter 2 becomes "scan.tif".
                                If strFileName.ToUpper.EndsWith(".TIF") Then
                                    GeminiConfig.GetTwain.SaveMultiPageTIF(strFileName)
                                ElseIf strFileName.ToUpper.EndsWith(".PDF") Then
                                    GeminiConfig.GetTwain.SaveMultiPagePDF(strFileName)
                                ElseIf OpenFileDialog.FilterIndex = 1 Then
                                    strFileName = strFileName & ".pdf"
                                    GeminiConfig.GetTwain.SaveMultiPagePDF(strFileName)
                                ElseIf OpenFileDialog.FilterIndex = 2 Then
                                    strFileName = strFileName & ".tif"
                                    GeminiConfig.GetTwain.SaveMultiPageTIF(strFileName)
                                Else
                                    ' This path returns at once, so nothing is linked and the
                                    ' driver reset at the end of the Try block is skipped.
                                    ShowSmallNoticeWindow("Scan failed.")
                                    Exit Sub
                                End If


                                DebugMessage = DebugMessage & Now.ToShortTimeString & ": The file has been saved successfully." & vbCrLf


                                ' strFileName includes any extension added above, so the link
                                ' matches the path that was written.
                                ListofLinkedFile.AddFileLink(strFileName)
                                DebugMessage = DebugMessage & Now.ToShortTimeString & ": The file has been linked successfully." & vbCrLf

                                ListofLinkedFile.SetEverChanged(True)

                                If MyQBRecord.GetQBRecordMode <> QBWorkHelper.QBRecordType._Empty_ Then
                                    pbx_Save.Enabled = True
                                    menuItem_Link_SaveAndClear.Enabled = True
                                End If

                                UpdateFrmMainWindowDisplay()

                                DebugMessage = DebugMessage & Now.ToShortTimeString & ": SaveFile is Done." & vbCrLf
                            Else
                                ' Cancel restores the configured TopMost value and adds no trace
                                ' entry.
                                Me.TopMost = GeminiConfig.GetAlwaysTopMost
                            End If
                        End If
                    End If

                Else
                    ' No images were acquired, so the pending PDF state is cleared and nothing is
                    ' saved or linked.
                    GeminiConfig.GetTwain.ClearPDF()
                End If
            Else
                ShowSmallNoticeWindow("Scanner is not properly configured or busy.")
                DebugMessage = DebugMessage & Now.ToShortTimeString & ": Scanner is not properly configured or busy." & vbCrLf
            End If

            ' Runs after every path that reaches the end of the Try block, including the
            ' scanner-busy case.
            GeminiConfig.ResetTwainDriver()

        Catch ex As Exception

            ' Exceptions whose message starts with this acquisition text are not reported to the
            ' user. All other exceptions show a generic notice with code FMW-221. The log is
            ' written in both cases.
            If Not ex.Message.StartsWith("Error while acquiring image from") Then
                ShowSmallNoticeWindow("Unexpected error has occurred. [FMW-221]")
            End If

            Try
                ' The file name is appended by plain concatenation, so strInstallPath must end
                ' with a separator. This StreamWriter constructor overwrites an existing file, so
                ' the log holds only the trace of the latest failure.
                Dim strFileName As String = strInstallPath & "log.txt"
                Dim s As New IO.StreamWriter(strFileName)
                s.Write(DebugMessage)
                s.Close()
            Catch ex2 As Exception
                ' If the log cannot be written, its error is shown, and the driver is still reset
                ' afterwards.
                MsgBox("Error in creating log: " & vbCrLf & ex2.Message)
            End Try

            ' The locals from the Try block are out of scope here, so the config is fetched from
            ' the owner again before resetting the driver.
            CType(Owner, FrmSLBase).GetGeminiConfig.ResetTwainDriver()
        End Try
    End Sub

    ''' <summary>
    ''' Like the other Do methods below, this only forwards to the owning FrmSLBase, which does the
    ''' work.
    ''' </summary>
    Private Sub DoVerify()
        CType(Owner, FrmSLBase).ShowVerifyWindow()
    End Sub

    ''' <summary>
    ''' Reuses an About form that is still visible. A hidden one is removed from this form's owned
    ''' forms, disposed and replaced, so at most one About form stays owned. TopMost ends at the
    ''' configured value, and the form is shown modally and kept out of the taskbar.
    ''' </summary>
    Private Sub DoShowAbout()
        If frmAbt Is Nothing Then
            frmAbt = New FrmAbout
            Me.AddOwnedForm(frmAbt)
        ElseIf Not frmAbt.Visible Then
            Me.RemoveOwnedForm(frmAbt)
            frmAbt.Dispose()
            frmAbt = New FrmAbout
            Me.AddOwnedForm(frmAbt)
        End If
        frmAbt.TopMost = True
        frmAbt.TopMost = CType(Owner, FrmSLBase).GetGeminiConfig.GetAlwaysTopMost
        frmAbt.ShowInTaskbar = False
        frmAbt.ShowDialog(Me)
    End Sub

    ''' <summary>
    ''' The display is refreshed after the call returns, so it reflects any configuration change
    ''' that call made.
    ''' </summary>
    Private Sub DoShowConfig()
        CType(Owner, FrmSLBase).ShowConfigWindow()
        UpdateFrmMainWindowDisplay()
    End Sub

    ''' <summary>
    ''' Friend, unlike the other forwarders, so code elsewhere in the assembly can start a save of
    ''' the linked files through this form.
    ''' </summary>
    Friend Sub DoSaveLinkedFiles()
        CType(Owner, FrmSLBase).DoSaveLinkedFiles()
    End Sub

    Private Sub DoReLink()
        CType(Owner, FrmSLBase).ShowReLink()
    End Sub

    Private Sub DoFilePathMapping()
        CType(Owner, FrmSLBase).ShowFilePathMapping()
    End Sub

    Private Sub DoShowQBRecord()
        CType(Owner, FrmSLBase).ShowQBRecordInQuickBooks()
    End Sub

    Private Sub DoRevert()
        CType(Owner, FrmSLBase).ShowGeminiWithRevert()
    End Sub

    Private Sub DoShowMyNote()
        CType(Owner, FrmSLBase).ShowMyNote()
    End Sub

    ''' <summary>
    ''' Returns True for any version other than Server_Personable. For that version, a value with a
    ''' colon as its second character is treated as a drive path and passes only for drive p or P.
    ''' Examples: "P:\Docs" gives True, "c:\Data" gives False, "\\host\share" gives True, and "" or
    ''' "x" give True.
    ''' </summary>
    Private Function BolCheckReplaceToStr(ByVal strReplaceTo As String) As Boolean
        If Callback.enmSourceLinkVersion <> Callback.SourceLinkVersion.Server_Personable Then
            Return True
        Else
            If strReplaceTo.Length = 0 Then
                Return True
            ElseIf strReplaceTo.Length > 1 Then
                Dim chrArray() As Char = strReplaceTo.ToCharArray
                If chrArray(1) = ":" Then
                    If Char.ToLower(chrArray(0)) <> "p" Then
                        Return False
                    End If
                End If
            End If
        End If

        Return True
    End Function

    ''' <summary>
    ''' Acts only when exactly one row is selected. The row index is used directly as the index into
    ''' the linked-item list, so the list view rows must stay in the same order as that list. The
    ''' stored path is passed through the file path mapping before the existence check, so the check
    ''' and the launch use the mapped location. Items that are neither files nor folders are
    ''' ignored.
    ''' </summary>
    Private Sub DoLaunchSelectedItem()
        If Not (lvw_List.SelectedIndices Is Nothing) AndAlso lvw_List.SelectedIndices.Count = 1 Then
            Dim ListofLinkedFile As ListOfLinkedItems = CType(Owner, FrmSLBase).GetListofLinkedFile
            Dim index As Integer = lvw_List.SelectedIndices.Item(0)
            Dim strFullPath As String = CType(Owner, FrmSLBase).GetFilePathMappingCondition.GetReplacedPath(ListofLinkedFile.GetFullPath(index))

            If ListofLinkedFile.GetItemType(index) = ListOfLinkedItems.LinkType.File Then
                If FileManager.FileExist(strFullPath) Then
                    FileManager.LaunchShell(strFullPath)
                Else
                    ShowNoticeWindow(vbCrLf & "Unable to open this item" & vbCrLf & "This file does not exist.")
                End If
            ElseIf ListofLinkedFile.GetItemType(index) = ListOfLinkedItems.LinkType.Folder Then
                If FileManager.DirectoryExist(strFullPath) Then
                    FileManager.OpenDirectory(strFullPath)
                Else
                    ShowNoticeWindow(vbCrLf & "Unable to open this item" & vbCrLf & "This folder does not exist.")
                End If
            End If
        End If
    End Sub

#End Region
End Class
