''' <summary>
''' Lists the files of a print batch that cannot be printed. Continue answers DialogResult.OK and
''' the rest are printed; Abort answers DialogResult.Abort.
''' </summary>
Public Class FrmInvalidFileDialog

    Public Sub New(ByVal arrInvalidFiles As ArrayList)
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        lbx_InvalidFiles.Items.AddRange(arrInvalidFiles.ToArray())
    End Sub

End Class
