Partial Class FrmMyNote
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

    Friend WithEvents lbl_QBRecord As System.Windows.Forms.Label
    Friend WithEvents tbx_MyNote As System.Windows.Forms.TextBox
    Friend WithEvents MainMenu_MyNote As System.Windows.Forms.MainMenu
    Friend WithEvents MenuItem_MyNote As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem_SetAsHotNote As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem_ShowSourceLink As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem_SP As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem_Close As System.Windows.Forms.MenuItem
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.lbl_QBRecord = New System.Windows.Forms.Label
        Me.tbx_MyNote = New System.Windows.Forms.TextBox
        Me.MainMenu_MyNote = New System.Windows.Forms.MainMenu
        Me.MenuItem_MyNote = New System.Windows.Forms.MenuItem
        Me.MenuItem_SetAsHotNote = New System.Windows.Forms.MenuItem
        Me.MenuItem_ShowSourceLink = New System.Windows.Forms.MenuItem
        Me.MenuItem_SP = New System.Windows.Forms.MenuItem
        Me.MenuItem_Close = New System.Windows.Forms.MenuItem
        Me.SuspendLayout()
        '
        'lbl_QBRecord
        '
        Me.lbl_QBRecord.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lbl_QBRecord.Location = New System.Drawing.Point(8, 8)
        Me.lbl_QBRecord.Name = "lbl_QBRecord"
        Me.lbl_QBRecord.Size = New System.Drawing.Size(320, 20)
        Me.lbl_QBRecord.TabIndex = 0
        Me.lbl_QBRecord.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'tbx_MyNote
        '
        Me.tbx_MyNote.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.tbx_MyNote.AcceptsReturn = True
        Me.tbx_MyNote.Location = New System.Drawing.Point(8, 32)
        Me.tbx_MyNote.Multiline = True
        Me.tbx_MyNote.Name = "tbx_MyNote"
        Me.tbx_MyNote.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.tbx_MyNote.Size = New System.Drawing.Size(320, 224)
        Me.tbx_MyNote.TabIndex = 1
        '
        'MainMenu_MyNote
        '
        Me.MainMenu_MyNote.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MenuItem_MyNote})
        '
        'MenuItem_MyNote
        '
        Me.MenuItem_MyNote.Index = 0
        Me.MenuItem_MyNote.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MenuItem_SetAsHotNote, Me.MenuItem_ShowSourceLink, Me.MenuItem_SP, Me.MenuItem_Close})
        Me.MenuItem_MyNote.Text = "MyNote"
        '
        'MenuItem_SetAsHotNote
        '
        Me.MenuItem_SetAsHotNote.Index = 0
        Me.MenuItem_SetAsHotNote.Text = "Hot Note"
        '
        'MenuItem_ShowSourceLink
        '
        Me.MenuItem_ShowSourceLink.Index = 1
        Me.MenuItem_ShowSourceLink.Text = "Show Linked Files..."
        '
        'MenuItem_SP
        '
        Me.MenuItem_SP.Index = 2
        Me.MenuItem_SP.Text = "-"
        '
        'MenuItem_Close
        '
        Me.MenuItem_Close.Index = 3
        Me.MenuItem_Close.Text = "Save and Close"
        '
        'FrmMyNote
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.BackColor = System.Drawing.Color.WhiteSmoke
        Me.ClientSize = New System.Drawing.Size(336, 264)
        Me.Controls.Add(Me.tbx_MyNote)
        Me.Controls.Add(Me.lbl_QBRecord)
        Me.Menu = Me.MainMenu_MyNote
        Me.MinimumSize = New System.Drawing.Size(240, 160)
        Me.Name = "FrmMyNote"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "MyNote - SourceLink"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
