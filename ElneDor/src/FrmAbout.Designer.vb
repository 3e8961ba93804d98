Partial Class FrmAbout
    Inherits System.Windows.Forms.Form

    Protected Overloads Overrides Sub Dispose(ByVal disposing As [Boolean])
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents lbl_GeminiVersion As System.Windows.Forms.Label
    Friend WithEvents lbl_Email As System.Windows.Forms.Label
    Friend WithEvents llb_Web As System.Windows.Forms.LinkLabel
    Friend WithEvents lbl_About2 As System.Windows.Forms.Label
    Friend WithEvents lbl_About1 As System.Windows.Forms.Label
    Friend WithEvents llb_Email As System.Windows.Forms.LinkLabel
    Friend WithEvents lbl_Web As System.Windows.Forms.Label
    Friend WithEvents btn_Close As System.Windows.Forms.Button
    Friend WithEvents lbl_TechSupport As System.Windows.Forms.Label
    Friend WithEvents lbl_QuickBooksVersion As System.Windows.Forms.Label
    Friend WithEvents pbx_SourceLink As System.Windows.Forms.PictureBox
    Friend WithEvents lbl_SystemID As System.Windows.Forms.Label
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(FrmAbout))
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.lbl_SystemID = New System.Windows.Forms.Label
        Me.lbl_QuickBooksVersion = New System.Windows.Forms.Label
        Me.lbl_GeminiVersion = New System.Windows.Forms.Label
        Me.lbl_Email = New System.Windows.Forms.Label
        Me.llb_Web = New System.Windows.Forms.LinkLabel
        Me.lbl_About2 = New System.Windows.Forms.Label
        Me.lbl_About1 = New System.Windows.Forms.Label
        Me.llb_Email = New System.Windows.Forms.LinkLabel
        Me.lbl_Web = New System.Windows.Forms.Label
        Me.lbl_TechSupport = New System.Windows.Forms.Label
        Me.btn_Close = New System.Windows.Forms.Button
        Me.pbx_SourceLink = New System.Windows.Forms.PictureBox
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'GroupBox1
        '
        Me.GroupBox1.BackColor = System.Drawing.Color.Transparent
        Me.GroupBox1.Controls.Add(Me.lbl_SystemID)
        Me.GroupBox1.Controls.Add(Me.lbl_QuickBooksVersion)
        Me.GroupBox1.Controls.Add(Me.lbl_GeminiVersion)
        Me.GroupBox1.Controls.Add(Me.lbl_Email)
        Me.GroupBox1.Controls.Add(Me.llb_Web)
        Me.GroupBox1.Controls.Add(Me.lbl_About2)
        Me.GroupBox1.Controls.Add(Me.lbl_About1)
        Me.GroupBox1.Controls.Add(Me.llb_Email)
        Me.GroupBox1.Controls.Add(Me.lbl_Web)
        Me.GroupBox1.Controls.Add(Me.lbl_TechSupport)
        Me.GroupBox1.Location = New System.Drawing.Point(64, 8)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(224, 200)
        Me.GroupBox1.TabIndex = 110
        Me.GroupBox1.TabStop = False
        '
        'lbl_SystemID
        '
        Me.lbl_SystemID.Location = New System.Drawing.Point(8, 176)
        Me.lbl_SystemID.Name = "lbl_SystemID"
        Me.lbl_SystemID.Size = New System.Drawing.Size(208, 16)
        Me.lbl_SystemID.TabIndex = 112
        Me.lbl_SystemID.Text = "System ID: "
        '
        'lbl_QuickBooksVersion
        '
        Me.lbl_QuickBooksVersion.Location = New System.Drawing.Point(8, 128)
        Me.lbl_QuickBooksVersion.Name = "lbl_QuickBooksVersion"
        Me.lbl_QuickBooksVersion.Size = New System.Drawing.Size(208, 48)
        Me.lbl_QuickBooksVersion.TabIndex = 111
        '
        'lbl_GeminiVersion
        '
        Me.lbl_GeminiVersion.Location = New System.Drawing.Point(8, 112)
        Me.lbl_GeminiVersion.Name = "lbl_GeminiVersion"
        Me.lbl_GeminiVersion.Size = New System.Drawing.Size(208, 16)
        Me.lbl_GeminiVersion.TabIndex = 110
        Me.lbl_GeminiVersion.Text = "SourceLink® Version: "
        '
        'lbl_Email
        '
        Me.lbl_Email.Location = New System.Drawing.Point(8, 72)
        Me.lbl_Email.Name = "lbl_Email"
        Me.lbl_Email.Size = New System.Drawing.Size(40, 16)
        Me.lbl_Email.TabIndex = 110
        Me.lbl_Email.Text = "Email:"
        '
        'llb_Web
        '
        Me.llb_Web.Location = New System.Drawing.Point(48, 88)
        Me.llb_Web.Name = "llb_Web"
        Me.llb_Web.Size = New System.Drawing.Size(144, 16)
        Me.llb_Web.TabIndex = 2
        Me.llb_Web.TabStop = True
        Me.llb_Web.Text = "http://www.vendor.example"
        '
        'lbl_About2
        '
        Me.lbl_About2.Location = New System.Drawing.Point(8, 32)
        Me.lbl_About2.Name = "lbl_About2"
        Me.lbl_About2.Size = New System.Drawing.Size(104, 16)
        Me.lbl_About2.TabIndex = 110
        Me.lbl_About2.Text = "All rights reserved."
        '
        'lbl_About1
        '
        Me.lbl_About1.Location = New System.Drawing.Point(8, 16)
        Me.lbl_About1.Name = "lbl_About1"
        Me.lbl_About1.Size = New System.Drawing.Size(208, 16)
        Me.lbl_About1.TabIndex = 110
        Me.lbl_About1.Text = "Copyright (c) 2005-06 Vendor, Inc."
        '
        'llb_Email
        '
        Me.llb_Email.Location = New System.Drawing.Point(48, 72)
        Me.llb_Email.Name = "llb_Email"
        Me.llb_Email.Size = New System.Drawing.Size(136, 16)
        Me.llb_Email.TabIndex = 1
        Me.llb_Email.TabStop = True
        Me.llb_Email.Text = "support@vendor.example"
        '
        'lbl_Web
        '
        Me.lbl_Web.Location = New System.Drawing.Point(8, 88)
        Me.lbl_Web.Name = "lbl_Web"
        Me.lbl_Web.Size = New System.Drawing.Size(40, 16)
        Me.lbl_Web.TabIndex = 110
        Me.lbl_Web.Text = "Web:"
        '
        'lbl_TechSupport
        '
        Me.lbl_TechSupport.Location = New System.Drawing.Point(8, 56)
        Me.lbl_TechSupport.Name = "lbl_TechSupport"
        Me.lbl_TechSupport.Size = New System.Drawing.Size(128, 16)
        Me.lbl_TechSupport.TabIndex = 110
        Me.lbl_TechSupport.Text = "For Techinical Support:"
        '
        'btn_Close
        '
        Me.btn_Close.BackColor = System.Drawing.SystemColors.Control
        Me.btn_Close.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btn_Close.Location = New System.Drawing.Point(128, 216)
        Me.btn_Close.Name = "btn_Close"
        Me.btn_Close.Size = New System.Drawing.Size(96, 24)
        Me.btn_Close.TabIndex = 0
        Me.btn_Close.Text = "Close"
        '
        'pbx_SourceLink
        '
        Me.pbx_SourceLink.BackColor = System.Drawing.Color.Transparent
        Me.pbx_SourceLink.Image = CType(resources.GetObject("pbx_SourceLink.Image"), System.Drawing.Image)
        Me.pbx_SourceLink.Location = New System.Drawing.Point(8, 16)
        Me.pbx_SourceLink.Name = "pbx_SourceLink"
        Me.pbx_SourceLink.Size = New System.Drawing.Size(48, 216)
        Me.pbx_SourceLink.TabIndex = 111
        Me.pbx_SourceLink.TabStop = False
        '
        'FrmAbout
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.BackColor = System.Drawing.Color.WhiteSmoke
        Me.ClientSize = New System.Drawing.Size(298, 255)
        Me.Controls.Add(Me.pbx_SourceLink)
        Me.Controls.Add(Me.btn_Close)
        Me.Controls.Add(Me.GroupBox1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FrmAbout"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "About SourceLink"
        Me.GroupBox1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
