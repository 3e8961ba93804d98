''' <summary>
''' Shown modeless while MultiFilePrint prints a batch: it counts the files left down, one per
''' UpdateFilesLeft, and Abort stops the batch before its next file.
''' </summary>
Public Class FrmPrintProgressDiaglog

    Private intFilesLeft As Integer

    Public Sub New(ByVal intNumberOfFiles As Integer)
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        intFilesLeft = intNumberOfFiles
        lbl_FilesLeft.Text = "Files left to print: " & intFilesLeft.ToString
    End Sub

    ''' <summary>
    ''' Called as each file starts. The batch runs on the window's own thread, so DoEvents lets a
    ''' click on Abort through between files.
    ''' </summary>
    Friend Sub UpdateFilesLeft()
        lbl_FilesLeft.Text = "Printing... Files left: " & intFilesLeft.ToString
        intFilesLeft -= 1
        Me.Update()
        Application.DoEvents()
    End Sub

    Private Sub btn_Abort_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_Abort.Click
        MultiFilePrint.bolAborted = True
        Me.Close()
    End Sub

End Class
