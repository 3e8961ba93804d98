Partial Class FrmDefaultPrinterWarning
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents btn_Continue As System.Windows.Forms.Button
    Friend WithEvents btn_Abort As System.Windows.Forms.Button
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(FrmDefaultPrinterWarning))
        Me.Label1 = New System.Windows.Forms.Label
        Me.btn_Continue = New System.Windows.Forms.Button
        Me.btn_Abort = New System.Windows.Forms.Button
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(16, 24)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(256, 40)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Warning: Batch printing will use the default printer selected in the Printers and" & _
        " Faxes window located in the Control Panel."
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'btn_Continue
        '
        Me.btn_Continue.Location = New System.Drawing.Point(40, 88)
        Me.btn_Continue.Name = "btn_Continue"
        Me.btn_Continue.TabIndex = 1
        Me.btn_Continue.Text = "Continue"
        '
        'btn_Abort
        '
        Me.btn_Abort.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btn_Abort.Location = New System.Drawing.Point(160, 88)
        Me.btn_Abort.Name = "btn_Abort"
        Me.btn_Abort.TabIndex = 2
        Me.btn_Abort.Text = "Abort"
        '
        'FrmDefaultPrinterWarning
        '
        Me.AcceptButton = Me.btn_Continue
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.CancelButton = Me.btn_Abort
        Me.ClientSize = New System.Drawing.Size(280, 132)
        Me.Controls.Add(Me.btn_Abort)
        Me.Controls.Add(Me.btn_Continue)
        Me.Controls.Add(Me.Label1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FrmDefaultPrinterWarning"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Warning"
        Me.ResumeLayout(False)

    End Sub

End Class
