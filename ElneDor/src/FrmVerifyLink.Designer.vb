Partial Class FrmVerifyLink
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

    Friend WithEvents lvw_Result As System.Windows.Forms.ListView
    Friend WithEvents btn_Close As System.Windows.Forms.Button
    Friend WithEvents btn_LinkFix As System.Windows.Forms.Button

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(FrmVerifyLink))
        Me.btn_Close = New System.Windows.Forms.Button
        Me.lvw_Result = New System.Windows.Forms.ListView
        Me.btn_LinkFix = New System.Windows.Forms.Button
        Me.SuspendLayout()
        '
        'btn_Close
        '
        Me.btn_Close.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btn_Close.BackColor = System.Drawing.SystemColors.Control
        Me.btn_Close.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btn_Close.Location = New System.Drawing.Point(520, 192)
        Me.btn_Close.Name = "btn_Close"
        Me.btn_Close.Size = New System.Drawing.Size(64, 24)
        Me.btn_Close.TabIndex = 2
        Me.btn_Close.Text = "Close"
        '
        'lvw_Result
        '
        Me.lvw_Result.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lvw_Result.AutoArrange = False
        Me.lvw_Result.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lvw_Result.GridLines = True
        Me.lvw_Result.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.Clickable
        Me.lvw_Result.HideSelection = False
        Me.lvw_Result.Location = New System.Drawing.Point(8, 8)
        Me.lvw_Result.MultiSelect = False
        Me.lvw_Result.Name = "lvw_Result"
        Me.lvw_Result.Size = New System.Drawing.Size(576, 176)
        Me.lvw_Result.TabIndex = 100
        Me.lvw_Result.TabStop = False
        Me.lvw_Result.View = System.Windows.Forms.View.Details
        '
        'btn_LinkFix
        '
        Me.btn_LinkFix.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btn_LinkFix.BackColor = System.Drawing.SystemColors.Control
        Me.btn_LinkFix.Location = New System.Drawing.Point(8, 192)
        Me.btn_LinkFix.Name = "btn_LinkFix"
        Me.btn_LinkFix.Size = New System.Drawing.Size(136, 24)
        Me.btn_LinkFix.TabIndex = 102
        Me.btn_LinkFix.Text = "Permanent Link Fix"
        '
        'FrmVerifyLink
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.BackColor = System.Drawing.Color.WhiteSmoke
        Me.CancelButton = Me.btn_Close
        Me.ClientSize = New System.Drawing.Size(592, 229)
        Me.Controls.Add(Me.btn_LinkFix)
        Me.Controls.Add(Me.lvw_Result)
        Me.Controls.Add(Me.btn_Close)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MinimumSize = New System.Drawing.Size(600, 256)
        Me.Name = "FrmVerifyLink"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Verify - SourceLink"
        Me.ResumeLayout(False)

    End Sub

End Class
