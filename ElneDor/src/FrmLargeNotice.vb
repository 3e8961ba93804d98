''' <summary>
''' The large notice, for long messages.
''' </summary>
Public Class FrmLargeNotice
    Inherits FrmNotice

    Public Sub New()
        MyBase.New()
        Me.ClientSize = New System.Drawing.Size(448, 233)
        Me.Name = "FrmLargeNotice"
    End Sub

End Class
