''' <summary>
''' Asks before a new TurboFolder is created at another location: the same Yes / No window as
''' FrmCallee with its own message. Yes answers DialogResult.Yes.
''' </summary>
Public Class FrmTFRecreationConfirmation
    Inherits FrmCallee

    Public Sub New()
        MyBase.New()
        Me.Name = "FrmTFRecreationConfirmation"
        Me.Text = "New TurboFolder - SourceLink"
        Me.lblMsg.Text = "A new, empty TurboFolder will be created at the location you select next." & vbNewLine & _
                         "Files in the current TurboFolder stay where they are." & vbNewLine & _
                         "Do you want to create a new TurboFolder?"
    End Sub

End Class
