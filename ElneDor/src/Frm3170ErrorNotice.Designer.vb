Partial Public Class Frm3170ErrorNotice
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

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    Friend WithEvents lbl_Msg As System.Windows.Forms.Label
    Friend WithEvents btn_Close As System.Windows.Forms.Button
    Friend WithEvents pbx_Warning As System.Windows.Forms.PictureBox
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(Frm3170ErrorNotice))
        Me.lbl_Msg = New System.Windows.Forms.Label
        Me.btn_Close = New System.Windows.Forms.Button
        Me.pbx_Warning = New System.Windows.Forms.PictureBox
        Me.SuspendLayout()
        '
        'lbl_Msg
        '
        Me.lbl_Msg.Location = New System.Drawing.Point(32, 8)
        Me.lbl_Msg.Name = "lbl_Msg"
        Me.lbl_Msg.Size = New System.Drawing.Size(336, 80)
        Me.lbl_Msg.TabIndex = 0
        Me.lbl_Msg.Text = "QuickBooks cannot modify a field of this record."
        '
        'btn_Close
        '
        Me.btn_Close.BackColor = System.Drawing.SystemColors.Control
        Me.btn_Close.Location = New System.Drawing.Point(144, 88)
        Me.btn_Close.Name = "btn_Close"
        Me.btn_Close.Size = New System.Drawing.Size(80, 24)
        Me.btn_Close.TabIndex = 1
        Me.btn_Close.Text = "Close"
        '
        'pbx_Warning
        '
        Me.pbx_Warning.Image = CType(resources.GetObject("pbx_Warning.Image"), System.Drawing.Image)
        Me.pbx_Warning.Location = New System.Drawing.Point(4, 6)
        Me.pbx_Warning.Name = "pbx_Warning"
        Me.pbx_Warning.Size = New System.Drawing.Size(24, 24)
        Me.pbx_Warning.TabIndex = 2
        Me.pbx_Warning.TabStop = False
        '
        'Frm3170ErrorNotice
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.BackColor = System.Drawing.Color.WhiteSmoke
        Me.ClientSize = New System.Drawing.Size(376, 125)
        Me.Controls.Add(Me.pbx_Warning)
        Me.Controls.Add(Me.btn_Close)
        Me.Controls.Add(Me.lbl_Msg)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "Frm3170ErrorNotice"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "SourceLink"
        Me.ResumeLayout(False)

    End Sub

End Class
