''' <summary>
''' The question asked when a record is added or changed in QuickBooks: the same Yes / No window as
''' FrmCallee, with a tooltip the caller sets on its buttons.
''' </summary>
Public Class FrmQuestion
    Inherits FrmCallee

    Friend MyToolTip As System.Windows.Forms.ToolTip

    Public Sub New()
        MyBase.New()
        Me.components = New System.ComponentModel.Container
        Me.MyToolTip = New System.Windows.Forms.ToolTip(Me.components)
        Me.Name = "FrmQuestion"
    End Sub

End Class
