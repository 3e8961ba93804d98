<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ActivateProduct
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents btn_Online As System.Windows.Forms.Button
    Friend WithEvents btn_Phone As System.Windows.Forms.Button
    Friend WithEvents btn_Cancel As System.Windows.Forms.Button

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.Label1 = New System.Windows.Forms.Label
        Me.btn_Online = New System.Windows.Forms.Button
        Me.btn_Phone = New System.Windows.Forms.Button
        Me.btn_Cancel = New System.Windows.Forms.Button
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(16, 16)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(288, 32)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "How would you like to activate SourceLink?"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'btn_Online
        '
        Me.btn_Online.Location = New System.Drawing.Point(104, 64)
        Me.btn_Online.Name = "btn_Online"
        Me.btn_Online.Size = New System.Drawing.Size(112, 23)
        Me.btn_Online.TabIndex = 1
        Me.btn_Online.Text = "Online"
        '
        'btn_Phone
        '
        Me.btn_Phone.Location = New System.Drawing.Point(104, 96)
        Me.btn_Phone.Name = "btn_Phone"
        Me.btn_Phone.Size = New System.Drawing.Size(112, 23)
        Me.btn_Phone.TabIndex = 2
        Me.btn_Phone.Text = "Phone"
        '
        'btn_Cancel
        '
        Me.btn_Cancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btn_Cancel.Location = New System.Drawing.Point(120, 136)
        Me.btn_Cancel.Name = "btn_Cancel"
        Me.btn_Cancel.Size = New System.Drawing.Size(80, 23)
        Me.btn_Cancel.TabIndex = 3
        Me.btn_Cancel.Text = "Back"
        '
        'ActivateProduct
        '
        Me.AcceptButton = Me.btn_Online
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.CancelButton = Me.btn_Cancel
        Me.ClientSize = New System.Drawing.Size(322, 175)
        Me.Controls.Add(Me.btn_Cancel)
        Me.Controls.Add(Me.btn_Phone)
        Me.Controls.Add(Me.btn_Online)
        Me.Controls.Add(Me.Label1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "ActivateProduct"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Activation - Registration"
        Me.ResumeLayout(False)

    End Sub

End Class
