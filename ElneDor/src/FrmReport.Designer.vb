Partial Class FrmReport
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

    Friend WithEvents tbx_Report As System.Windows.Forms.TextBox
    Friend WithEvents btn_Close As System.Windows.Forms.Button
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.tbx_Report = New System.Windows.Forms.TextBox
        Me.btn_Close = New System.Windows.Forms.Button
        Me.SuspendLayout()
        '
        'tbx_Report
        '
        Me.tbx_Report.BackColor = System.Drawing.SystemColors.Window
        Me.tbx_Report.Font = New System.Drawing.Font("Courier New", 8.25!)
        Me.tbx_Report.Location = New System.Drawing.Point(8, 8)
        Me.tbx_Report.Multiline = True
        Me.tbx_Report.Name = "tbx_Report"
        Me.tbx_Report.ReadOnly = True
        Me.tbx_Report.ScrollBars = System.Windows.Forms.ScrollBars.Both
        Me.tbx_Report.Size = New System.Drawing.Size(504, 392)
        Me.tbx_Report.TabIndex = 0
        Me.tbx_Report.WordWrap = False
        '
        'btn_Close
        '
        Me.btn_Close.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btn_Close.Location = New System.Drawing.Point(440, 408)
        Me.btn_Close.Name = "btn_Close"
        Me.btn_Close.Size = New System.Drawing.Size(72, 24)
        Me.btn_Close.TabIndex = 1
        Me.btn_Close.Text = "Close"
        '
        'FrmReport
        '
        Me.AcceptButton = Me.btn_Close
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.BackColor = System.Drawing.Color.WhiteSmoke
        Me.CancelButton = Me.btn_Close
        Me.ClientSize = New System.Drawing.Size(520, 440)
        Me.Controls.Add(Me.btn_Close)
        Me.Controls.Add(Me.tbx_Report)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FrmReport"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Report - SourceLink"
        Me.ResumeLayout(False)

    End Sub

End Class
