Partial Public Class OnlineForm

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
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents tbx_FirstName As System.Windows.Forms.TextBox
    Friend WithEvents btn_Activate As System.Windows.Forms.Button
    Friend WithEvents btn_Cancel As System.Windows.Forms.Button
    Friend WithEvents tbx_City As System.Windows.Forms.TextBox
    Friend WithEvents tbx_LastName As System.Windows.Forms.TextBox
    Friend WithEvents tbx_MiddleName As System.Windows.Forms.TextBox
    Friend WithEvents tbx_CDKey As System.Windows.Forms.TextBox
    Friend WithEvents tbx_Address As System.Windows.Forms.TextBox
    Friend WithEvents tbx_HostID As System.Windows.Forms.TextBox
    Friend WithEvents tbx_Fax As System.Windows.Forms.TextBox
    Friend WithEvents tbx_Email As System.Windows.Forms.TextBox
    Friend WithEvents cbx_Salutation As System.Windows.Forms.ComboBox
    Friend WithEvents tbx_State As System.Windows.Forms.TextBox
    Friend WithEvents tbx_Zip As System.Windows.Forms.TextBox
    Friend WithEvents tbx_Phone As System.Windows.Forms.TextBox
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents tbx_ServerCode As System.Windows.Forms.TextBox
    Friend WithEvents lbl_ServerCodeDash As System.Windows.Forms.Label

    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(OnlineForm))
        Me.tbx_Zip = New System.Windows.Forms.TextBox
        Me.tbx_FirstName = New System.Windows.Forms.TextBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.btn_Activate = New System.Windows.Forms.Button
        Me.btn_Cancel = New System.Windows.Forms.Button
        Me.Label4 = New System.Windows.Forms.Label
        Me.Label5 = New System.Windows.Forms.Label
        Me.Label6 = New System.Windows.Forms.Label
        Me.Label7 = New System.Windows.Forms.Label
        Me.Label8 = New System.Windows.Forms.Label
        Me.Label9 = New System.Windows.Forms.Label
        Me.Label10 = New System.Windows.Forms.Label
        Me.Label11 = New System.Windows.Forms.Label
        Me.Label12 = New System.Windows.Forms.Label
        Me.Label13 = New System.Windows.Forms.Label
        Me.Label14 = New System.Windows.Forms.Label
        Me.tbx_City = New System.Windows.Forms.TextBox
        Me.tbx_LastName = New System.Windows.Forms.TextBox
        Me.tbx_MiddleName = New System.Windows.Forms.TextBox
        Me.tbx_CDKey = New System.Windows.Forms.TextBox
        Me.tbx_Address = New System.Windows.Forms.TextBox
        Me.tbx_HostID = New System.Windows.Forms.TextBox
        Me.tbx_Phone = New System.Windows.Forms.TextBox
        Me.tbx_Fax = New System.Windows.Forms.TextBox
        Me.tbx_Email = New System.Windows.Forms.TextBox
        Me.cbx_Salutation = New System.Windows.Forms.ComboBox
        Me.Label15 = New System.Windows.Forms.Label
        Me.tbx_State = New System.Windows.Forms.TextBox
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.Label16 = New System.Windows.Forms.Label
        Me.PictureBox1 = New System.Windows.Forms.PictureBox
        Me.lbl_ServerCodeDash = New System.Windows.Forms.Label
        Me.tbx_ServerCode = New System.Windows.Forms.TextBox
        Me.Panel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'tbx_Zip
        '
        Me.tbx_Zip.Location = New System.Drawing.Point(464, 184)
        Me.tbx_Zip.Name = "tbx_Zip"
        Me.tbx_Zip.Size = New System.Drawing.Size(96, 20)
        Me.tbx_Zip.TabIndex = 8
        Me.tbx_Zip.Text = ""
        '
        'tbx_FirstName
        '
        Me.tbx_FirstName.Location = New System.Drawing.Point(96, 136)
        Me.tbx_FirstName.Name = "tbx_FirstName"
        Me.tbx_FirstName.Size = New System.Drawing.Size(120, 20)
        Me.tbx_FirstName.TabIndex = 2
        Me.tbx_FirstName.Text = ""
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(24, 72)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(536, 16)
        Me.Label1.TabIndex = 2
        Me.Label1.Text = "Registration instructions: Please fill out all information and click Activate bu" & _
        "tton. "
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(32, 112)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(56, 23)
        Me.Label2.TabIndex = 3
        Me.Label2.Text = "Salutation"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(32, 136)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(64, 23)
        Me.Label3.TabIndex = 4
        Me.Label3.Text = "First Name*"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'btn_Activate
        '
        Me.btn_Activate.Location = New System.Drawing.Point(400, 264)
        Me.btn_Activate.Name = "btn_Activate"
        Me.btn_Activate.TabIndex = 14
        Me.btn_Activate.Text = "Activate"
        '
        'btn_Cancel
        '
        Me.btn_Cancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btn_Cancel.Location = New System.Drawing.Point(488, 264)
        Me.btn_Cancel.Name = "btn_Cancel"
        Me.btn_Cancel.TabIndex = 15
        Me.btn_Cancel.Text = "Cancel"
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(328, 136)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(64, 23)
        Me.Label4.TabIndex = 8
        Me.Label4.Text = "Last Name*"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label5
        '
        Me.Label5.Location = New System.Drawing.Point(224, 136)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(72, 23)
        Me.Label5.TabIndex = 9
        Me.Label5.Text = "Middle Initial"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label6
        '
        Me.Label6.Location = New System.Drawing.Point(32, 160)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(64, 23)
        Me.Label6.TabIndex = 10
        Me.Label6.Text = "Address"
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label7
        '
        Me.Label7.Location = New System.Drawing.Point(32, 184)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(64, 23)
        Me.Label7.TabIndex = 11
        Me.Label7.Text = "City"
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label8
        '
        Me.Label8.Location = New System.Drawing.Point(304, 184)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(40, 23)
        Me.Label8.TabIndex = 12
        Me.Label8.Text = "State"
        Me.Label8.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label9
        '
        Me.Label9.Location = New System.Drawing.Point(408, 184)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(56, 23)
        Me.Label9.TabIndex = 13
        Me.Label9.Text = "Zip Code"
        Me.Label9.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label10
        '
        Me.Label10.Location = New System.Drawing.Point(32, 208)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(64, 23)
        Me.Label10.TabIndex = 14
        Me.Label10.Text = "Phone*"
        Me.Label10.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label11
        '
        Me.Label11.Location = New System.Drawing.Point(184, 208)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(32, 23)
        Me.Label11.TabIndex = 15
        Me.Label11.Text = "Fax"
        Me.Label11.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label12
        '
        Me.Label12.Location = New System.Drawing.Point(304, 208)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(40, 23)
        Me.Label12.TabIndex = 16
        Me.Label12.Text = "Email*"
        Me.Label12.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label13
        '
        Me.Label13.Location = New System.Drawing.Point(304, 232)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(48, 23)
        Me.Label13.TabIndex = 17
        Me.Label13.Text = "CD Key*"
        Me.Label13.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label14
        '
        Me.Label14.Location = New System.Drawing.Point(32, 232)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(48, 23)
        Me.Label14.TabIndex = 18
        Me.Label14.Text = "Host ID"
        Me.Label14.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'tbx_City
        '
        Me.tbx_City.Location = New System.Drawing.Point(96, 184)
        Me.tbx_City.Name = "tbx_City"
        Me.tbx_City.Size = New System.Drawing.Size(200, 20)
        Me.tbx_City.TabIndex = 6
        Me.tbx_City.Text = ""
        '
        'tbx_LastName
        '
        Me.tbx_LastName.Location = New System.Drawing.Point(392, 136)
        Me.tbx_LastName.Name = "tbx_LastName"
        Me.tbx_LastName.Size = New System.Drawing.Size(168, 20)
        Me.tbx_LastName.TabIndex = 4
        Me.tbx_LastName.Text = ""
        '
        'tbx_MiddleName
        '
        Me.tbx_MiddleName.Location = New System.Drawing.Point(296, 136)
        Me.tbx_MiddleName.Name = "tbx_MiddleName"
        Me.tbx_MiddleName.Size = New System.Drawing.Size(24, 20)
        Me.tbx_MiddleName.TabIndex = 3
        Me.tbx_MiddleName.Text = ""
        '
        'tbx_CDKey
        '
        Me.tbx_CDKey.Location = New System.Drawing.Point(352, 232)
        Me.tbx_CDKey.Name = "tbx_CDKey"
        Me.tbx_CDKey.Size = New System.Drawing.Size(128, 20)
        Me.tbx_CDKey.TabIndex = 12
        Me.tbx_CDKey.Text = ""
        '
        'tbx_Address
        '
        Me.tbx_Address.Location = New System.Drawing.Point(96, 160)
        Me.tbx_Address.Name = "tbx_Address"
        Me.tbx_Address.Size = New System.Drawing.Size(464, 20)
        Me.tbx_Address.TabIndex = 5
        Me.tbx_Address.Text = ""
        '
        'tbx_HostID
        '
        Me.tbx_HostID.Location = New System.Drawing.Point(96, 232)
        Me.tbx_HostID.Name = "tbx_HostID"
        Me.tbx_HostID.ReadOnly = True
        Me.tbx_HostID.Size = New System.Drawing.Size(200, 20)
        Me.tbx_HostID.TabIndex = 24
        Me.tbx_HostID.Text = ""
        '
        'tbx_Phone
        '
        Me.tbx_Phone.Location = New System.Drawing.Point(96, 208)
        Me.tbx_Phone.Name = "tbx_Phone"
        Me.tbx_Phone.Size = New System.Drawing.Size(80, 20)
        Me.tbx_Phone.TabIndex = 9
        Me.tbx_Phone.Text = ""
        '
        'tbx_Fax
        '
        Me.tbx_Fax.Location = New System.Drawing.Point(216, 208)
        Me.tbx_Fax.Name = "tbx_Fax"
        Me.tbx_Fax.Size = New System.Drawing.Size(80, 20)
        Me.tbx_Fax.TabIndex = 10
        Me.tbx_Fax.Text = ""
        '
        'tbx_Email
        '
        Me.tbx_Email.Location = New System.Drawing.Point(352, 208)
        Me.tbx_Email.Name = "tbx_Email"
        Me.tbx_Email.Size = New System.Drawing.Size(208, 20)
        Me.tbx_Email.TabIndex = 11
        Me.tbx_Email.Text = ""
        '
        'cbx_Salutation
        '
        Me.cbx_Salutation.Items.AddRange(New Object() {"Mr.", "Mrs.", "Ms."})
        Me.cbx_Salutation.Location = New System.Drawing.Point(96, 112)
        Me.cbx_Salutation.Name = "cbx_Salutation"
        Me.cbx_Salutation.Size = New System.Drawing.Size(72, 21)
        Me.cbx_Salutation.TabIndex = 1
        '
        'Label15
        '
        Me.Label15.Location = New System.Drawing.Point(24, 88)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(536, 16)
        Me.Label15.TabIndex = 30
        Me.Label15.Text = "(All starred fields are required)"
        Me.Label15.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'tbx_State
        '
        Me.tbx_State.Location = New System.Drawing.Point(352, 184)
        Me.tbx_State.Name = "tbx_State"
        Me.tbx_State.Size = New System.Drawing.Size(40, 20)
        Me.tbx_State.TabIndex = 7
        Me.tbx_State.Text = ""
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.Color.White
        Me.Panel1.Controls.Add(Me.Label16)
        Me.Panel1.Controls.Add(Me.PictureBox1)
        Me.Panel1.Location = New System.Drawing.Point(0, 0)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(592, 56)
        Me.Panel1.TabIndex = 31
        '
        'Label16
        '
        Me.Label16.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label16.Location = New System.Drawing.Point(16, 16)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(256, 24)
        Me.Label16.TabIndex = 7
        Me.Label16.Text = "Online Registration / Activation"
        Me.Label16.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'PictureBox1
        '
        Me.PictureBox1.Image = CType(resources.GetObject("PictureBox1.Image"), System.Drawing.Image)
        Me.PictureBox1.Location = New System.Drawing.Point(376, 8)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(200, 40)
        Me.PictureBox1.TabIndex = 6
        Me.PictureBox1.TabStop = False
        '
        'lbl_ServerCodeDash
        '
        Me.lbl_ServerCodeDash.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbl_ServerCodeDash.Location = New System.Drawing.Point(480, 232)
        Me.lbl_ServerCodeDash.Name = "lbl_ServerCodeDash"
        Me.lbl_ServerCodeDash.Size = New System.Drawing.Size(8, 23)
        Me.lbl_ServerCodeDash.TabIndex = 32
        Me.lbl_ServerCodeDash.Text = "-"
        Me.lbl_ServerCodeDash.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'tbx_ServerCode
        '
        Me.tbx_ServerCode.Location = New System.Drawing.Point(488, 232)
        Me.tbx_ServerCode.Name = "tbx_ServerCode"
        Me.tbx_ServerCode.Size = New System.Drawing.Size(72, 20)
        Me.tbx_ServerCode.TabIndex = 13
        Me.tbx_ServerCode.Text = ""
        '
        'OnlineForm
        '
        Me.AcceptButton = Me.btn_Activate
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.CancelButton = Me.btn_Cancel
        Me.ClientSize = New System.Drawing.Size(584, 303)
        Me.Controls.Add(Me.tbx_ServerCode)
        Me.Controls.Add(Me.tbx_State)
        Me.Controls.Add(Me.tbx_Email)
        Me.Controls.Add(Me.tbx_Fax)
        Me.Controls.Add(Me.tbx_Phone)
        Me.Controls.Add(Me.tbx_HostID)
        Me.Controls.Add(Me.tbx_Address)
        Me.Controls.Add(Me.tbx_CDKey)
        Me.Controls.Add(Me.tbx_MiddleName)
        Me.Controls.Add(Me.tbx_LastName)
        Me.Controls.Add(Me.tbx_City)
        Me.Controls.Add(Me.tbx_FirstName)
        Me.Controls.Add(Me.tbx_Zip)
        Me.Controls.Add(Me.lbl_ServerCodeDash)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.Label15)
        Me.Controls.Add(Me.cbx_Salutation)
        Me.Controls.Add(Me.Label14)
        Me.Controls.Add(Me.Label13)
        Me.Controls.Add(Me.Label12)
        Me.Controls.Add(Me.Label11)
        Me.Controls.Add(Me.Label10)
        Me.Controls.Add(Me.Label9)
        Me.Controls.Add(Me.Label8)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.btn_Cancel)
        Me.Controls.Add(Me.btn_Activate)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "OnlineForm"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Registration"
        Me.Panel1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
