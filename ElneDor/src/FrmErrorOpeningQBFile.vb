''' <summary>
''' The large notice shown when QuickBooks refuses the session, for instance while one of its own dialogs is open.
''' </summary>
Public Class FrmErrorOpeningQBFile
    Inherits FrmNotice

    Public Sub New()
        MyBase.New()
        Me.ClientSize = New System.Drawing.Size(448, 233)
        Me.Name = "FrmErrorOpeningQBFile"
    End Sub

End Class
