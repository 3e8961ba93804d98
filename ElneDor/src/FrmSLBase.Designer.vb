Partial Class FrmSLBase
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not components Is Nothing Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    Friend WithEvents btn_No As System.Windows.Forms.Button
    Friend WithEvents lbl_Msg As System.Windows.Forms.Label
    Friend WithEvents btn_Yes As System.Windows.Forms.Button
    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(FrmSLBase))
        Me.btn_No = New System.Windows.Forms.Button
        Me.lbl_Msg = New System.Windows.Forms.Label
        Me.btn_Yes = New System.Windows.Forms.Button
        Me.SuspendLayout()
        '
        'btn_No
        '
        Me.btn_No.BackColor = System.Drawing.SystemColors.Control
        Me.btn_No.Location = New System.Drawing.Point(144, 48)
        Me.btn_No.Name = "btn_No"
        Me.btn_No.Size = New System.Drawing.Size(80, 24)
        Me.btn_No.TabIndex = 2
        Me.btn_No.Text = "No"
        '
        'lbl_Msg
        '
        Me.lbl_Msg.Location = New System.Drawing.Point(16, 8)
        Me.lbl_Msg.Name = "lbl_Msg"
        Me.lbl_Msg.Size = New System.Drawing.Size(216, 24)
        Me.lbl_Msg.TabIndex = 0
        Me.lbl_Msg.Text = "Would you like to link files into this QuickBooks Record?"
        Me.lbl_Msg.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'btn_Yes
        '
        Me.btn_Yes.BackColor = System.Drawing.SystemColors.Control
        Me.btn_Yes.Location = New System.Drawing.Point(32, 48)
        Me.btn_Yes.Name = "btn_Yes"
        Me.btn_Yes.Size = New System.Drawing.Size(80, 24)
        Me.btn_Yes.TabIndex = 1
        Me.btn_Yes.Text = "Yes"
        '
        'FrmSLBase
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.BackColor = System.Drawing.Color.WhiteSmoke
        Me.ClientSize = New System.Drawing.Size(258, 79)
        Me.ControlBox = False
        Me.Controls.Add(Me.btn_Yes)
        Me.Controls.Add(Me.btn_No)
        Me.Controls.Add(Me.lbl_Msg)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "FrmSLBase"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "SourceLink"
        Me.ResumeLayout(False)

    End Sub

End Class
