Partial Class FrmMain
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Clean up any resources being used.
    ''' </summary>
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents pnl_Top As System.Windows.Forms.Panel
    Friend WithEvents pbx_SL As System.Windows.Forms.PictureBox

    ''' <summary>
    ''' Required designer variable.
    ''' </summary>
    Private components As System.ComponentModel.IContainer

#Region "Windows Form Designer generated code"
    ''' <summary>
    ''' Required method for Designer support - do not modify
    ''' the contents of this method with the code editor.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(FrmMain))
        Me.Label1 = New System.Windows.Forms.Label
        Me.pnl_Top = New System.Windows.Forms.Panel
        Me.pbx_SL = New System.Windows.Forms.PictureBox
        Me.pnl_Top.SuspendLayout()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(8, 8)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(176, 32)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Please wait for SourceLink setup."
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'pnl_Top
        '
        Me.pnl_Top.BackColor = System.Drawing.Color.White
        Me.pnl_Top.Controls.Add(Me.pbx_SL)
        Me.pnl_Top.Controls.Add(Me.Label1)
        Me.pnl_Top.Location = New System.Drawing.Point(0, 0)
        Me.pnl_Top.Name = "pnl_Top"
        Me.pnl_Top.Size = New System.Drawing.Size(328, 40)
        Me.pnl_Top.TabIndex = 103
        '
        'pbx_SL
        '
        Me.pbx_SL.Image = CType(resources.GetObject("pbx_SL.Image"), System.Drawing.Image)
        Me.pbx_SL.Location = New System.Drawing.Point(208, 8)
        Me.pbx_SL.Name = "pbx_SL"
        Me.pbx_SL.Size = New System.Drawing.Size(100, 30)
        Me.pbx_SL.TabIndex = 18
        Me.pbx_SL.TabStop = False
        '
        'FrmMain
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(322, 39)
        Me.ControlBox = False
        Me.Controls.Add(Me.pnl_Top)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "FrmMain"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "SourceLink"
        Me.WindowState = System.Windows.Forms.FormWindowState.Minimized
        Me.pnl_Top.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

#End Region

End Class
