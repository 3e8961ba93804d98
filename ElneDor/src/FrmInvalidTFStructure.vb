''' <summary>
''' Tells that the TurboFolder location is not valid (the caller fills the labels) and asks whether
''' to open the configuration: Yes answers DialogResult.Yes, No answers DialogResult.No.
''' </summary>
Public Class FrmInvalidTFStructure

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

End Class
