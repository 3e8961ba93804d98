Partial Class FrmMode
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

    Friend WithEvents lbl_Msg As System.Windows.Forms.Label
    Friend WithEvents btn_2004 As System.Windows.Forms.Button
    Friend WithEvents btn_2005 As System.Windows.Forms.Button
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.lbl_Msg = New System.Windows.Forms.Label
        Me.btn_2004 = New System.Windows.Forms.Button
        Me.btn_2005 = New System.Windows.Forms.Button
        Me.SuspendLayout()
        '
        'lbl_Msg
        '
        Me.lbl_Msg.Location = New System.Drawing.Point(16, 16)
        Me.lbl_Msg.Name = "lbl_Msg"
        Me.lbl_Msg.Size = New System.Drawing.Size(296, 48)
        Me.lbl_Msg.TabIndex = 0
        Me.lbl_Msg.Text = "QuickBooks 2004 and QuickBooks 2005 are both installed." & Microsoft.VisualBasic.ChrW(13) & Microsoft.VisualBasic.ChrW(10) & "Which one will SourceLink work with?"
        Me.lbl_Msg.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'btn_2004
        '
        Me.btn_2004.Location = New System.Drawing.Point(40, 72)
        Me.btn_2004.Name = "btn_2004"
        Me.btn_2004.Size = New System.Drawing.Size(112, 23)
        Me.btn_2004.TabIndex = 1
        Me.btn_2004.Text = "QuickBooks 2004"
        '
        'btn_2005
        '
        Me.btn_2005.Location = New System.Drawing.Point(176, 72)
        Me.btn_2005.Name = "btn_2005"
        Me.btn_2005.Size = New System.Drawing.Size(112, 23)
        Me.btn_2005.TabIndex = 2
        Me.btn_2005.Text = "QuickBooks 2005"
        '
        'FrmMode
        '
        Me.AcceptButton = Me.btn_2005
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(328, 109)
        Me.ControlBox = False
        Me.Controls.Add(Me.btn_2005)
        Me.Controls.Add(Me.btn_2004)
        Me.Controls.Add(Me.lbl_Msg)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Name = "FrmMode"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "SourceLink"
        Me.ResumeLayout(False)

    End Sub

End Class
