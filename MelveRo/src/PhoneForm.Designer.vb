<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class PhoneForm
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents tbx_HostID As System.Windows.Forms.TextBox
    Friend WithEvents btn_Activate As System.Windows.Forms.Button
    Friend WithEvents btn_Cancel As System.Windows.Forms.Button
    Friend WithEvents tbx_CDKey As System.Windows.Forms.TextBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents tbx_AC1 As System.Windows.Forms.TextBox
    Friend WithEvents tbx_AC2 As System.Windows.Forms.TextBox
    Friend WithEvents tbx_AC3 As System.Windows.Forms.TextBox
    Friend WithEvents tbx_AC4 As System.Windows.Forms.TextBox
    Friend WithEvents tbx_AC5 As System.Windows.Forms.TextBox
    Friend WithEvents tbx_AC6 As System.Windows.Forms.TextBox
    Friend WithEvents tbx_AC7 As System.Windows.Forms.TextBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents tbx_ServerCode As System.Windows.Forms.TextBox
    Friend WithEvents lbl_ServerCodeDash As System.Windows.Forms.Label

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(PhoneForm))
        Me.tbx_HostID = New System.Windows.Forms.TextBox
        Me.tbx_AC1 = New System.Windows.Forms.TextBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.btn_Activate = New System.Windows.Forms.Button
        Me.btn_Cancel = New System.Windows.Forms.Button
        Me.Label3 = New System.Windows.Forms.Label
        Me.tbx_CDKey = New System.Windows.Forms.TextBox
        Me.Label4 = New System.Windows.Forms.Label
        Me.tbx_AC2 = New System.Windows.Forms.TextBox
        Me.tbx_AC3 = New System.Windows.Forms.TextBox
        Me.tbx_AC4 = New System.Windows.Forms.TextBox
        Me.tbx_AC5 = New System.Windows.Forms.TextBox
        Me.tbx_AC6 = New System.Windows.Forms.TextBox
        Me.tbx_AC7 = New System.Windows.Forms.TextBox
        Me.Label6 = New System.Windows.Forms.Label
        Me.Label7 = New System.Windows.Forms.Label
        Me.Label8 = New System.Windows.Forms.Label
        Me.Label9 = New System.Windows.Forms.Label
        Me.Label10 = New System.Windows.Forms.Label
        Me.Label11 = New System.Windows.Forms.Label
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.Label16 = New System.Windows.Forms.Label
        Me.PictureBox1 = New System.Windows.Forms.PictureBox
        Me.tbx_ServerCode = New System.Windows.Forms.TextBox
        Me.lbl_ServerCodeDash = New System.Windows.Forms.Label
        Me.Panel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'tbx_HostID
        '
        Me.tbx_HostID.Location = New System.Drawing.Point(112, 128)
        Me.tbx_HostID.Name = "tbx_HostID"
        Me.tbx_HostID.ReadOnly = True
        Me.tbx_HostID.Size = New System.Drawing.Size(272, 20)
        Me.tbx_HostID.TabIndex = 0
        Me.tbx_HostID.Text = ""
        '
        'tbx_AC1
        '
        Me.tbx_AC1.Location = New System.Drawing.Point(112, 160)
        Me.tbx_AC1.MaxLength = 4
        Me.tbx_AC1.Name = "tbx_AC1"
        Me.tbx_AC1.Size = New System.Drawing.Size(32, 20)
        Me.tbx_AC1.TabIndex = 3
        Me.tbx_AC1.Text = ""
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(16, 128)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(88, 23)
        Me.Label1.TabIndex = 2
        Me.Label1.Text = "Host ID"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(16, 160)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(88, 23)
        Me.Label2.TabIndex = 3
        Me.Label2.Text = "Activation Code"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'btn_Activate
        '
        Me.btn_Activate.Location = New System.Drawing.Point(248, 200)
        Me.btn_Activate.Name = "btn_Activate"
        Me.btn_Activate.TabIndex = 10
        Me.btn_Activate.Text = "Activate"
        '
        'btn_Cancel
        '
        Me.btn_Cancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btn_Cancel.Location = New System.Drawing.Point(336, 200)
        Me.btn_Cancel.Name = "btn_Cancel"
        Me.btn_Cancel.TabIndex = 11
        Me.btn_Cancel.Text = "Cancel"
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(16, 64)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(408, 24)
        Me.Label3.TabIndex = 6
        Me.Label3.Text = "Please contact Fabrikam Software, Inc. at 1-800-555-0199 to obtain an Activation Code."
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'tbx_CDKey
        '
        Me.tbx_CDKey.Location = New System.Drawing.Point(112, 96)
        Me.tbx_CDKey.Name = "tbx_CDKey"
        Me.tbx_CDKey.Size = New System.Drawing.Size(168, 20)
        Me.tbx_CDKey.TabIndex = 1
        Me.tbx_CDKey.Text = ""
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(16, 96)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(88, 23)
        Me.Label4.TabIndex = 16
        Me.Label4.Text = "CD Key"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'tbx_AC2
        '
        Me.tbx_AC2.Location = New System.Drawing.Point(152, 160)
        Me.tbx_AC2.MaxLength = 4
        Me.tbx_AC2.Name = "tbx_AC2"
        Me.tbx_AC2.Size = New System.Drawing.Size(32, 20)
        Me.tbx_AC2.TabIndex = 4
        Me.tbx_AC2.Text = ""
        '
        'tbx_AC3
        '
        Me.tbx_AC3.Location = New System.Drawing.Point(192, 160)
        Me.tbx_AC3.MaxLength = 4
        Me.tbx_AC3.Name = "tbx_AC3"
        Me.tbx_AC3.Size = New System.Drawing.Size(32, 20)
        Me.tbx_AC3.TabIndex = 5
        Me.tbx_AC3.Text = ""
        '
        'tbx_AC4
        '
        Me.tbx_AC4.Location = New System.Drawing.Point(232, 160)
        Me.tbx_AC4.MaxLength = 4
        Me.tbx_AC4.Name = "tbx_AC4"
        Me.tbx_AC4.Size = New System.Drawing.Size(32, 20)
        Me.tbx_AC4.TabIndex = 6
        Me.tbx_AC4.Text = ""
        '
        'tbx_AC5
        '
        Me.tbx_AC5.Location = New System.Drawing.Point(272, 160)
        Me.tbx_AC5.MaxLength = 4
        Me.tbx_AC5.Name = "tbx_AC5"
        Me.tbx_AC5.Size = New System.Drawing.Size(32, 20)
        Me.tbx_AC5.TabIndex = 7
        Me.tbx_AC5.Text = ""
        '
        'tbx_AC6
        '
        Me.tbx_AC6.Location = New System.Drawing.Point(312, 160)
        Me.tbx_AC6.MaxLength = 4
        Me.tbx_AC6.Name = "tbx_AC6"
        Me.tbx_AC6.Size = New System.Drawing.Size(32, 20)
        Me.tbx_AC6.TabIndex = 8
        Me.tbx_AC6.Text = ""
        '
        'tbx_AC7
        '
        Me.tbx_AC7.Location = New System.Drawing.Point(352, 160)
        Me.tbx_AC7.MaxLength = 4
        Me.tbx_AC7.Name = "tbx_AC7"
        Me.tbx_AC7.Size = New System.Drawing.Size(32, 20)
        Me.tbx_AC7.TabIndex = 9
        Me.tbx_AC7.Text = ""
        '
        'Label6
        '
        Me.Label6.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label6.Location = New System.Drawing.Point(144, 160)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(8, 23)
        Me.Label6.TabIndex = 25
        Me.Label6.Text = "-"
        '
        'Label7
        '
        Me.Label7.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label7.Location = New System.Drawing.Point(184, 160)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(8, 23)
        Me.Label7.TabIndex = 26
        Me.Label7.Text = "-"
        '
        'Label8
        '
        Me.Label8.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label8.Location = New System.Drawing.Point(224, 160)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(8, 23)
        Me.Label8.TabIndex = 27
        Me.Label8.Text = "-"
        '
        'Label9
        '
        Me.Label9.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label9.Location = New System.Drawing.Point(264, 160)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(8, 23)
        Me.Label9.TabIndex = 28
        Me.Label9.Text = "-"
        '
        'Label10
        '
        Me.Label10.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label10.Location = New System.Drawing.Point(304, 160)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(8, 23)
        Me.Label10.TabIndex = 29
        Me.Label10.Text = "-"
        '
        'Label11
        '
        Me.Label11.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label11.Location = New System.Drawing.Point(344, 160)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(8, 23)
        Me.Label11.TabIndex = 30
        Me.Label11.Text = "-"
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.Color.White
        Me.Panel1.Controls.Add(Me.Label16)
        Me.Panel1.Controls.Add(Me.PictureBox1)
        Me.Panel1.Location = New System.Drawing.Point(0, 0)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(440, 56)
        Me.Panel1.TabIndex = 32
        '
        'Label16
        '
        Me.Label16.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label16.Location = New System.Drawing.Point(16, 16)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(192, 24)
        Me.Label16.TabIndex = 7
        Me.Label16.Text = "Phone Registration / Activation"
        Me.Label16.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'PictureBox1
        '
        Me.PictureBox1.Image = CType(resources.GetObject("PictureBox1.Image"), System.Drawing.Image)
        Me.PictureBox1.Location = New System.Drawing.Point(224, 8)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(200, 40)
        Me.PictureBox1.TabIndex = 6
        Me.PictureBox1.TabStop = False
        '
        'tbx_ServerCode
        '
        Me.tbx_ServerCode.Location = New System.Drawing.Point(288, 96)
        Me.tbx_ServerCode.Name = "tbx_ServerCode"
        Me.tbx_ServerCode.Size = New System.Drawing.Size(96, 20)
        Me.tbx_ServerCode.TabIndex = 2
        Me.tbx_ServerCode.Text = ""
        '
        'lbl_ServerCodeDash
        '
        Me.lbl_ServerCodeDash.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbl_ServerCodeDash.Location = New System.Drawing.Point(280, 96)
        Me.lbl_ServerCodeDash.Name = "lbl_ServerCodeDash"
        Me.lbl_ServerCodeDash.Size = New System.Drawing.Size(8, 23)
        Me.lbl_ServerCodeDash.TabIndex = 34
        Me.lbl_ServerCodeDash.Text = "-"
        Me.lbl_ServerCodeDash.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'PhoneForm
        '
        Me.AcceptButton = Me.btn_Activate
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.CancelButton = Me.btn_Cancel
        Me.ClientSize = New System.Drawing.Size(434, 239)
        Me.Controls.Add(Me.tbx_ServerCode)
        Me.Controls.Add(Me.lbl_ServerCodeDash)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.Label11)
        Me.Controls.Add(Me.Label10)
        Me.Controls.Add(Me.Label9)
        Me.Controls.Add(Me.Label8)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.tbx_AC7)
        Me.Controls.Add(Me.tbx_AC6)
        Me.Controls.Add(Me.tbx_AC5)
        Me.Controls.Add(Me.tbx_AC4)
        Me.Controls.Add(Me.tbx_AC3)
        Me.Controls.Add(Me.tbx_AC2)
        Me.Controls.Add(Me.tbx_CDKey)
        Me.Controls.Add(Me.tbx_AC1)
        Me.Controls.Add(Me.tbx_HostID)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.btn_Cancel)
        Me.Controls.Add(Me.btn_Activate)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "PhoneForm"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Registration"
        Me.Panel1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
End Class
