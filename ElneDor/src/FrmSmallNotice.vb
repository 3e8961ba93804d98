''' <summary>
''' The small notice, for one-line messages.
''' </summary>
Public Class FrmSmallNotice
    Inherits FrmNotice

    Public Sub New()
        MyBase.New()
        Me.ClientSize = New System.Drawing.Size(288, 97)
        Me.Name = "FrmSmallNotice"
    End Sub

End Class
