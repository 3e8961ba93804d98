Partial Public Class FrmItemProperties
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

    Friend WithEvents lbl_FileName_Label As System.Windows.Forms.Label
    Friend WithEvents lbl_FileName As System.Windows.Forms.Label
    Friend WithEvents gbx_Properties As System.Windows.Forms.GroupBox
    Friend WithEvents lbl_ItemType As System.Windows.Forms.Label
    Friend WithEvents lbl_ItemType_Label As System.Windows.Forms.Label
    Friend WithEvents btn_Close As System.Windows.Forms.Button
    Friend WithEvents lbl_Path As System.Windows.Forms.Label
    Friend WithEvents lbl_Path_Label As System.Windows.Forms.Label
    Friend WithEvents lbl_Created As System.Windows.Forms.Label
    Friend WithEvents lbl_Created_Label As System.Windows.Forms.Label
    Friend WithEvents lbl_Modified As System.Windows.Forms.Label
    Friend WithEvents ToolTip_Info As System.Windows.Forms.ToolTip
    Friend WithEvents lbl_AfterPathMapping_Label As System.Windows.Forms.Label
    Friend WithEvents lbl_Modified_Label As System.Windows.Forms.Label
    Friend WithEvents lbl_AfterPathMapping As System.Windows.Forms.Label
    Friend WithEvents pbx_Icon As System.Windows.Forms.PictureBox
    Friend WithEvents pbx_Question As System.Windows.Forms.PictureBox
    Friend WithEvents lbl_PathValidation As System.Windows.Forms.Label
    Friend WithEvents lbl_AfterPathMappingValidation As System.Windows.Forms.Label

    ' NOTE: The following procedure is required by the Windows Form Designer
    ' It can be modified using the Windows Form Designer.  
    ' Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(FrmItemProperties))
        Me.lbl_FileName_Label = New System.Windows.Forms.Label
        Me.lbl_FileName = New System.Windows.Forms.Label
        Me.gbx_Properties = New System.Windows.Forms.GroupBox
        Me.pbx_Icon = New System.Windows.Forms.PictureBox
        Me.lbl_Modified = New System.Windows.Forms.Label
        Me.lbl_Modified_Label = New System.Windows.Forms.Label
        Me.lbl_Created = New System.Windows.Forms.Label
        Me.lbl_Created_Label = New System.Windows.Forms.Label
        Me.lbl_AfterPathMapping = New System.Windows.Forms.Label
        Me.lbl_AfterPathMapping_Label = New System.Windows.Forms.Label
        Me.lbl_Path = New System.Windows.Forms.Label
        Me.lbl_Path_Label = New System.Windows.Forms.Label
        Me.lbl_ItemType = New System.Windows.Forms.Label
        Me.lbl_ItemType_Label = New System.Windows.Forms.Label
        Me.btn_Close = New System.Windows.Forms.Button
        Me.ToolTip_Info = New System.Windows.Forms.ToolTip(Me.components)
        Me.pbx_Question = New System.Windows.Forms.PictureBox
        Me.lbl_PathValidation = New System.Windows.Forms.Label
        Me.lbl_AfterPathMappingValidation = New System.Windows.Forms.Label
        Me.gbx_Properties.SuspendLayout()
        Me.SuspendLayout()
        '
        'lbl_FileName_Label
        '
        Me.lbl_FileName_Label.Location = New System.Drawing.Point(16, 24)
        Me.lbl_FileName_Label.Name = "lbl_FileName_Label"
        Me.lbl_FileName_Label.Size = New System.Drawing.Size(64, 16)
        Me.lbl_FileName_Label.TabIndex = 0
        Me.lbl_FileName_Label.Text = "Item Name:"
        '
        'lbl_FileName
        '
        Me.lbl_FileName.Anchor = System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right
        Me.lbl_FileName.Location = New System.Drawing.Point(88, 24)
        Me.lbl_FileName.Name = "lbl_FileName"
        Me.lbl_FileName.Size = New System.Drawing.Size(200, 16)
        Me.lbl_FileName.TabIndex = 1
        Me.lbl_FileName.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'gbx_Properties
        '
        Me.gbx_Properties.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.gbx_Properties.Controls.Add(Me.lbl_AfterPathMappingValidation)
        Me.gbx_Properties.Controls.Add(Me.lbl_PathValidation)
        Me.gbx_Properties.Controls.Add(Me.lbl_Modified)
        Me.gbx_Properties.Controls.Add(Me.lbl_Modified_Label)
        Me.gbx_Properties.Controls.Add(Me.lbl_Created)
        Me.gbx_Properties.Controls.Add(Me.lbl_Created_Label)
        Me.gbx_Properties.Controls.Add(Me.lbl_AfterPathMapping)
        Me.gbx_Properties.Controls.Add(Me.lbl_AfterPathMapping_Label)
        Me.gbx_Properties.Controls.Add(Me.lbl_Path)
        Me.gbx_Properties.Controls.Add(Me.lbl_Path_Label)
        Me.gbx_Properties.Controls.Add(Me.lbl_ItemType)
        Me.gbx_Properties.Controls.Add(Me.lbl_ItemType_Label)
        Me.gbx_Properties.Controls.Add(Me.lbl_FileName)
        Me.gbx_Properties.Controls.Add(Me.lbl_FileName_Label)
        Me.gbx_Properties.Controls.Add(Me.pbx_Question)
        Me.gbx_Properties.Controls.Add(Me.pbx_Icon)
        Me.gbx_Properties.Location = New System.Drawing.Point(8, 8)
        Me.gbx_Properties.Name = "gbx_Properties"
        Me.gbx_Properties.Size = New System.Drawing.Size(304, 248)
        Me.gbx_Properties.TabIndex = 2
        Me.gbx_Properties.TabStop = False
        Me.gbx_Properties.Text = "Item Properties"
        '
        'pbx_Icon
        '
        Me.pbx_Icon.Location = New System.Drawing.Point(88, 48)
        Me.pbx_Icon.Name = "pbx_Icon"
        Me.pbx_Icon.Size = New System.Drawing.Size(16, 16)
        Me.pbx_Icon.SizeMode = System.Windows.Forms.PictureBoxSizeMode.CenterImage
        Me.pbx_Icon.TabIndex = 12
        Me.pbx_Icon.TabStop = False
        '
        'lbl_Modified
        '
        Me.lbl_Modified.Anchor = System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right
        Me.lbl_Modified.Location = New System.Drawing.Point(88, 208)
        Me.lbl_Modified.Name = "lbl_Modified"
        Me.lbl_Modified.Size = New System.Drawing.Size(200, 16)
        Me.lbl_Modified.TabIndex = 11
        Me.lbl_Modified.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lbl_Modified_Label
        '
        Me.lbl_Modified_Label.Location = New System.Drawing.Point(16, 200)
        Me.lbl_Modified_Label.Name = "lbl_Modified_Label"
        Me.lbl_Modified_Label.Size = New System.Drawing.Size(64, 24)
        Me.lbl_Modified_Label.TabIndex = 10
        Me.lbl_Modified_Label.Text = "Last Modified:"
        '
        'lbl_Created
        '
        Me.lbl_Created.Anchor = System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right
        Me.lbl_Created.Location = New System.Drawing.Point(88, 176)
        Me.lbl_Created.Name = "lbl_Created"
        Me.lbl_Created.Size = New System.Drawing.Size(200, 16)
        Me.lbl_Created.TabIndex = 9
        Me.lbl_Created.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lbl_Created_Label
        '
        Me.lbl_Created_Label.Location = New System.Drawing.Point(16, 168)
        Me.lbl_Created_Label.Name = "lbl_Created_Label"
        Me.lbl_Created_Label.Size = New System.Drawing.Size(64, 24)
        Me.lbl_Created_Label.TabIndex = 8
        Me.lbl_Created_Label.Text = "Time Created:"
        '
        'lbl_AfterPathMapping
        '
        Me.lbl_AfterPathMapping.Anchor = System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right
        Me.lbl_AfterPathMapping.Location = New System.Drawing.Point(88, 128)
        Me.lbl_AfterPathMapping.Name = "lbl_AfterPathMapping"
        Me.lbl_AfterPathMapping.Size = New System.Drawing.Size(200, 16)
        Me.lbl_AfterPathMapping.TabIndex = 7
        Me.lbl_AfterPathMapping.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lbl_AfterPathMapping_Label
        '
        Me.lbl_AfterPathMapping_Label.Location = New System.Drawing.Point(16, 120)
        Me.lbl_AfterPathMapping_Label.Name = "lbl_AfterPathMapping_Label"
        Me.lbl_AfterPathMapping_Label.Size = New System.Drawing.Size(64, 24)
        Me.lbl_AfterPathMapping_Label.TabIndex = 6
        Me.lbl_AfterPathMapping_Label.Text = "Adjusted Path:"
        '
        'lbl_Path
        '
        Me.lbl_Path.Anchor = System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right
        Me.lbl_Path.Location = New System.Drawing.Point(88, 88)
        Me.lbl_Path.Name = "lbl_Path"
        Me.lbl_Path.Size = New System.Drawing.Size(200, 16)
        Me.lbl_Path.TabIndex = 5
        Me.lbl_Path.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lbl_Path_Label
        '
        Me.lbl_Path_Label.Location = New System.Drawing.Point(16, 88)
        Me.lbl_Path_Label.Name = "lbl_Path_Label"
        Me.lbl_Path_Label.Size = New System.Drawing.Size(64, 16)
        Me.lbl_Path_Label.TabIndex = 4
        Me.lbl_Path_Label.Text = "Path:"
        '
        'lbl_ItemType
        '
        Me.lbl_ItemType.Anchor = System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right
        Me.lbl_ItemType.Location = New System.Drawing.Point(112, 48)
        Me.lbl_ItemType.Name = "lbl_ItemType"
        Me.lbl_ItemType.Size = New System.Drawing.Size(176, 16)
        Me.lbl_ItemType.TabIndex = 3
        Me.lbl_ItemType.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lbl_ItemType_Label
        '
        Me.lbl_ItemType_Label.Location = New System.Drawing.Point(16, 48)
        Me.lbl_ItemType_Label.Name = "lbl_ItemType_Label"
        Me.lbl_ItemType_Label.Size = New System.Drawing.Size(64, 16)
        Me.lbl_ItemType_Label.TabIndex = 2
        Me.lbl_ItemType_Label.Text = "Item Type:"
        '
        'btn_Close
        '
        Me.btn_Close.Anchor = System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left
        Me.btn_Close.BackColor = System.Drawing.SystemColors.Control
        Me.btn_Close.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btn_Close.Location = New System.Drawing.Point(112, 272)
        Me.btn_Close.Name = "btn_Close"
        Me.btn_Close.Size = New System.Drawing.Size(96, 24)
        Me.btn_Close.TabIndex = 3
        Me.btn_Close.Text = "Close"
        '
        'pbx_Question
        '
        Me.pbx_Question.Image = CType(resources.GetObject("pbx_Question.Image"), System.Drawing.Image)
        Me.pbx_Question.Location = New System.Drawing.Point(88, 48)
        Me.pbx_Question.Name = "pbx_Question"
        Me.pbx_Question.Size = New System.Drawing.Size(16, 16)
        Me.pbx_Question.SizeMode = System.Windows.Forms.PictureBoxSizeMode.CenterImage
        Me.pbx_Question.TabIndex = 13
        Me.pbx_Question.TabStop = False
        '
        'lbl_PathValidation
        '
        Me.lbl_PathValidation.Anchor = System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right
        Me.lbl_PathValidation.Location = New System.Drawing.Point(88, 104)
        Me.lbl_PathValidation.Name = "lbl_PathValidation"
        Me.lbl_PathValidation.Size = New System.Drawing.Size(200, 16)
        Me.lbl_PathValidation.TabIndex = 14
        Me.lbl_PathValidation.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lbl_AfterPathMappingValidation
        '
        Me.lbl_AfterPathMappingValidation.Anchor = System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right
        Me.lbl_AfterPathMappingValidation.Location = New System.Drawing.Point(88, 144)
        Me.lbl_AfterPathMappingValidation.Name = "lbl_AfterPathMappingValidation"
        Me.lbl_AfterPathMappingValidation.Size = New System.Drawing.Size(200, 16)
        Me.lbl_AfterPathMappingValidation.TabIndex = 15
        Me.lbl_AfterPathMappingValidation.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'FrmItemProperties
        '
        Me.AcceptButton = Me.btn_Close
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.BackColor = System.Drawing.Color.WhiteSmoke
        Me.CancelButton = Me.btn_Close
        Me.ClientSize = New System.Drawing.Size(322, 303)
        Me.Controls.Add(Me.btn_Close)
        Me.Controls.Add(Me.gbx_Properties)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.MinimumSize = New System.Drawing.Size(328, 312)
        Me.Name = "FrmItemProperties"
        Me.Text = "Properties"
        Me.gbx_Properties.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
