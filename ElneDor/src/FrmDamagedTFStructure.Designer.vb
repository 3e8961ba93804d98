Partial Class FrmDamagedTFStructure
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

    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents btn_OK As System.Windows.Forms.Button
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(FrmDamagedTFStructure))
        Me.PictureBox1 = New System.Windows.Forms.PictureBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.Label4 = New System.Windows.Forms.Label
        Me.btn_OK = New System.Windows.Forms.Button
        Me.SuspendLayout()
        '
        'PictureBox1
        '
        Me.PictureBox1.Image = CType(resources.GetObject("PictureBox1.Image"), System.Drawing.Image)
        Me.PictureBox1.Location = New System.Drawing.Point(8, 16)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(40, 40)
        Me.PictureBox1.TabIndex = 0
        Me.PictureBox1.TabStop = False
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(64, 16)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(296, 16)
        Me.Label1.TabIndex = 1
        Me.Label1.Text = "Invalid and/or damaged TurboFolder structure."
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(64, 40)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(328, 32)
        Me.Label2.TabIndex = 2
        Me.Label2.Text = "Please correct this issue before using TurboFolder feature in the SourceLink."
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(64, 80)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(328, 32)
        Me.Label3.TabIndex = 3
        Me.Label3.Text = "For the damaged TurboFolder structure, please contact Contoso Tech Support for" & _
        " more information."
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(64, 120)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(280, 32)
        Me.Label4.TabIndex = 4
        Me.Label4.Text = "Any changes made in this record will not be saved. Please try again later."
        '
        'btn_OK
        '
        Me.btn_OK.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btn_OK.Location = New System.Drawing.Point(160, 160)
        Me.btn_OK.Name = "btn_OK"
        Me.btn_OK.TabIndex = 5
        Me.btn_OK.Text = "OK"
        '
        'FrmDamagedTFStructure
        '
        Me.AcceptButton = Me.btn_OK
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.CancelButton = Me.btn_OK
        Me.ClientSize = New System.Drawing.Size(408, 197)
        Me.Controls.Add(Me.btn_OK)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.PictureBox1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FrmDamagedTFStructure"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Invalid TurboFolder - SourceLink"
        Me.ResumeLayout(False)

    End Sub

End Class
