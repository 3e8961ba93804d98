Partial Class FrmHotNoteList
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
    Friend WithEvents Button_Close As System.Windows.Forms.Button
    Friend WithEvents Button_Show As System.Windows.Forms.Button
    Friend WithEvents Button_Delete As System.Windows.Forms.Button
    Friend WithEvents lvw_HotList As System.Windows.Forms.ListView
    Friend WithEvents Button_Refresh As System.Windows.Forms.Button
    Friend WithEvents gbx_HotNoteList As System.Windows.Forms.GroupBox
    Friend WithEvents ContextMenu_HotNote As System.Windows.Forms.ContextMenu
    Friend WithEvents MenuItem_ShowMyNote As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem_Remove As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem_SP As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem_Refresh As System.Windows.Forms.MenuItem
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(FrmHotNoteList))
        Me.Button_Close = New System.Windows.Forms.Button
        Me.Button_Show = New System.Windows.Forms.Button
        Me.Button_Delete = New System.Windows.Forms.Button
        Me.lvw_HotList = New System.Windows.Forms.ListView
        Me.Button_Refresh = New System.Windows.Forms.Button
        Me.gbx_HotNoteList = New System.Windows.Forms.GroupBox
        Me.ContextMenu_HotNote = New System.Windows.Forms.ContextMenu
        Me.MenuItem_ShowMyNote = New System.Windows.Forms.MenuItem
        Me.MenuItem_Remove = New System.Windows.Forms.MenuItem
        Me.MenuItem_SP = New System.Windows.Forms.MenuItem
        Me.MenuItem_Refresh = New System.Windows.Forms.MenuItem
        Me.gbx_HotNoteList.SuspendLayout()
        Me.SuspendLayout()
        '
        'Button_Close
        '
        Me.Button_Close.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Button_Close.BackColor = System.Drawing.SystemColors.Control
        Me.Button_Close.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Button_Close.Location = New System.Drawing.Point(264, 336)
        Me.Button_Close.Name = "Button_Close"
        Me.Button_Close.Size = New System.Drawing.Size(60, 24)
        Me.Button_Close.TabIndex = 1
        Me.Button_Close.Text = "Close"
        '
        'Button_Show
        '
        Me.Button_Show.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Button_Show.BackColor = System.Drawing.SystemColors.Control
        Me.Button_Show.Location = New System.Drawing.Point(24, 280)
        Me.Button_Show.Name = "Button_Show"
        Me.Button_Show.Size = New System.Drawing.Size(56, 24)
        Me.Button_Show.TabIndex = 2
        Me.Button_Show.Text = "Show"
        '
        'Button_Delete
        '
        Me.Button_Delete.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Button_Delete.BackColor = System.Drawing.SystemColors.Control
        Me.Button_Delete.Location = New System.Drawing.Point(256, 280)
        Me.Button_Delete.Name = "Button_Delete"
        Me.Button_Delete.Size = New System.Drawing.Size(56, 24)
        Me.Button_Delete.TabIndex = 3
        Me.Button_Delete.Text = "Remove"
        '
        'lvw_HotList
        '
        Me.lvw_HotList.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                        Or System.Windows.Forms.AnchorStyles.Left) _
                        Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lvw_HotList.FullRowSelect = True
        Me.lvw_HotList.GridLines = True
        Me.lvw_HotList.Location = New System.Drawing.Point(16, 24)
        Me.lvw_HotList.MultiSelect = False
        Me.lvw_HotList.Name = "lvw_HotList"
        Me.lvw_HotList.Size = New System.Drawing.Size(304, 248)
        Me.lvw_HotList.TabIndex = 4
        Me.lvw_HotList.View = System.Windows.Forms.View.Details
        '
        'Button_Refresh
        '
        Me.Button_Refresh.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Button_Refresh.BackColor = System.Drawing.SystemColors.Control
        Me.Button_Refresh.Location = New System.Drawing.Point(88, 280)
        Me.Button_Refresh.Name = "Button_Refresh"
        Me.Button_Refresh.Size = New System.Drawing.Size(56, 24)
        Me.Button_Refresh.TabIndex = 5
        Me.Button_Refresh.Text = "Refresh"
        '
        'gbx_HotNoteList
        '
        Me.gbx_HotNoteList.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                        Or System.Windows.Forms.AnchorStyles.Left) _
                        Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.gbx_HotNoteList.Controls.Add(Me.lvw_HotList)
        Me.gbx_HotNoteList.Controls.Add(Me.Button_Delete)
        Me.gbx_HotNoteList.Controls.Add(Me.Button_Show)
        Me.gbx_HotNoteList.Controls.Add(Me.Button_Refresh)
        Me.gbx_HotNoteList.Location = New System.Drawing.Point(8, 8)
        Me.gbx_HotNoteList.Name = "gbx_HotNoteList"
        Me.gbx_HotNoteList.Size = New System.Drawing.Size(336, 320)
        Me.gbx_HotNoteList.TabIndex = 6
        Me.gbx_HotNoteList.TabStop = False
        Me.gbx_HotNoteList.Text = "Hot Note List"
        '
        'ContextMenu_HotNote
        '
        Me.ContextMenu_HotNote.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MenuItem_ShowMyNote, Me.MenuItem_Remove, Me.MenuItem_SP, Me.MenuItem_Refresh})
        '
        'MenuItem_ShowMyNote
        '
        Me.MenuItem_ShowMyNote.Index = 0
        Me.MenuItem_ShowMyNote.Text = "Show MyNote"
        '
        'MenuItem_Remove
        '
        Me.MenuItem_Remove.Index = 1
        Me.MenuItem_Remove.Text = "Remove"
        '
        'MenuItem_SP
        '
        Me.MenuItem_SP.Index = 2
        Me.MenuItem_SP.Text = "-"
        '
        'MenuItem_Refresh
        '
        Me.MenuItem_Refresh.Index = 3
        Me.MenuItem_Refresh.Text = "Refresh"
        '
        'FrmHotNoteList
        '
        Me.AcceptButton = Me.Button_Close
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.BackColor = System.Drawing.Color.WhiteSmoke
        Me.CancelButton = Me.Button_Close
        Me.ClientSize = New System.Drawing.Size(352, 373)
        Me.Controls.Add(Me.gbx_HotNoteList)
        Me.Controls.Add(Me.Button_Close)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimumSize = New System.Drawing.Size(360, 256)
        Me.Name = "FrmHotNoteList"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "MyNote - SourceLink"
        Me.gbx_HotNoteList.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
