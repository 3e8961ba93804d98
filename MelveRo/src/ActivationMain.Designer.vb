Option Explicit On 
Option Strict On

Partial Class ActivationMain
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
    Friend WithEvents lbl_DemoCounterNotice As System.Windows.Forms.Label
    Friend WithEvents btn_Activate As System.Windows.Forms.Button
    Friend WithEvents btn_Buy As System.Windows.Forms.Button
    Friend WithEvents btn_ContinueDemo As System.Windows.Forms.Button
    Friend WithEvents btn_Close As System.Windows.Forms.Button
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(ActivationMain))
        Me.lbl_DemoCounterNotice = New System.Windows.Forms.Label
        Me.btn_Activate = New System.Windows.Forms.Button
        Me.btn_Buy = New System.Windows.Forms.Button
        Me.btn_ContinueDemo = New System.Windows.Forms.Button
        Me.btn_Close = New System.Windows.Forms.Button
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.PictureBox1 = New System.Windows.Forms.PictureBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.Panel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'lbl_DemoCounterNotice
        '
        Me.lbl_DemoCounterNotice.Location = New System.Drawing.Point(8, 72)
        Me.lbl_DemoCounterNotice.Name = "lbl_DemoCounterNotice"
        Me.lbl_DemoCounterNotice.Size = New System.Drawing.Size(304, 24)
        Me.lbl_DemoCounterNotice.TabIndex = 0
        Me.lbl_DemoCounterNotice.Text = "There are 10 uses left."
        Me.lbl_DemoCounterNotice.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'btn_Activate
        '
        Me.btn_Activate.Location = New System.Drawing.Point(192, 112)
        Me.btn_Activate.Name = "btn_Activate"
        Me.btn_Activate.Size = New System.Drawing.Size(112, 23)
        Me.btn_Activate.TabIndex = 1
        Me.btn_Activate.Text = "Activate"
        '
        'btn_Buy
        '
        Me.btn_Buy.Location = New System.Drawing.Point(192, 152)
        Me.btn_Buy.Name = "btn_Buy"
        Me.btn_Buy.Size = New System.Drawing.Size(112, 23)
        Me.btn_Buy.TabIndex = 2
        Me.btn_Buy.Text = "Purchase"
        '
        'btn_ContinueDemo
        '
        Me.btn_ContinueDemo.Location = New System.Drawing.Point(192, 192)
        Me.btn_ContinueDemo.Name = "btn_ContinueDemo"
        Me.btn_ContinueDemo.Size = New System.Drawing.Size(112, 23)
        Me.btn_ContinueDemo.TabIndex = 3
        Me.btn_ContinueDemo.Text = "Continue Trial"
        '
        'btn_Close
        '
        Me.btn_Close.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btn_Close.Location = New System.Drawing.Point(120, 232)
        Me.btn_Close.Name = "btn_Close"
        Me.btn_Close.Size = New System.Drawing.Size(80, 23)
        Me.btn_Close.TabIndex = 4
        Me.btn_Close.Text = "Exit"
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.Color.White
        Me.Panel1.Controls.Add(Me.PictureBox1)
        Me.Panel1.Location = New System.Drawing.Point(0, 0)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(336, 56)
        Me.Panel1.TabIndex = 8
        '
        'PictureBox1
        '
        Me.PictureBox1.Image = CType(resources.GetObject("PictureBox1.Image"), System.Drawing.Image)
        Me.PictureBox1.Location = New System.Drawing.Point(64, 8)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(200, 40)
        Me.PictureBox1.TabIndex = 6
        Me.PictureBox1.TabStop = False
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(24, 112)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(152, 24)
        Me.Label1.TabIndex = 9
        Me.Label1.Text = "I have purchased SourceLink and want to activate."
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(24, 152)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(160, 24)
        Me.Label2.TabIndex = 10
        Me.Label2.Text = "I want to purhcase SourceLink."
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(24, 192)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(160, 24)
        Me.Label3.TabIndex = 11
        Me.Label3.Text = "I want to try more..."
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'ActivationMain
        '
        Me.AcceptButton = Me.btn_Activate
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.CancelButton = Me.btn_Close
        Me.ClientSize = New System.Drawing.Size(322, 271)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.btn_Close)
        Me.Controls.Add(Me.btn_ContinueDemo)
        Me.Controls.Add(Me.btn_Buy)
        Me.Controls.Add(Me.btn_Activate)
        Me.Controls.Add(Me.lbl_DemoCounterNotice)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "ActivationMain"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Trial Notification - Registration"
        Me.Panel1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
