<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class DialogPlayListEditor
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(DialogPlayListEditor))
        Me.btnCFCard = New System.Windows.Forms.Button
        Me.btnSortAsc = New System.Windows.Forms.Button
        Me.btnSort = New System.Windows.Forms.Button
        Me.cboxImageDuration = New System.Windows.Forms.ComboBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.btnBrowse = New System.Windows.Forms.Button
        Me.txtPlayer = New System.Windows.Forms.TextBox
        Me.cbFullPath = New System.Windows.Forms.CheckBox
        Me.lblINFO = New System.Windows.Forms.Label
        Me.btnClearAll = New System.Windows.Forms.Button
        Me.btnClearSelected = New System.Windows.Forms.Button
        Me.btnUp = New System.Windows.Forms.Button
        Me.btnDown = New System.Windows.Forms.Button
        Me.btnCancel = New System.Windows.Forms.Button
        Me.lstFiles = New System.Windows.Forms.ListBox
        Me.ContextMenuStrip1 = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.CopyToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.CutToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.DeleteToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.PasteToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.btnSaveChanges = New System.Windows.Forms.Button
        Me.btnOPEN = New System.Windows.Forms.Button
        Me.btnSAVE = New System.Windows.Forms.Button
        Me.dlgSAVE = New System.Windows.Forms.SaveFileDialog
        Me.ContextMenuStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'btnCFCard
        '
        Me.btnCFCard.Location = New System.Drawing.Point(388, 369)
        Me.btnCFCard.Name = "btnCFCard"
        Me.btnCFCard.Size = New System.Drawing.Size(96, 28)
        Me.btnCFCard.TabIndex = 28
        Me.btnCFCard.Text = "Write to CF Card"
        Me.btnCFCard.UseVisualStyleBackColor = True
        '
        'btnSortAsc
        '
        Me.btnSortAsc.AutoSize = True
        Me.btnSortAsc.Image = CType(resources.GetObject("btnSortAsc.Image"), System.Drawing.Image)
        Me.btnSortAsc.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnSortAsc.Location = New System.Drawing.Point(282, 271)
        Me.btnSortAsc.Name = "btnSortAsc"
        Me.btnSortAsc.Size = New System.Drawing.Size(56, 28)
        Me.btnSortAsc.TabIndex = 20
        Me.btnSortAsc.Text = "Sort"
        Me.btnSortAsc.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btnSortAsc.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.btnSortAsc.UseVisualStyleBackColor = True
        '
        'btnSort
        '
        Me.btnSort.AutoSize = True
        Me.btnSort.Image = CType(resources.GetObject("btnSort.Image"), System.Drawing.Image)
        Me.btnSort.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnSort.Location = New System.Drawing.Point(212, 271)
        Me.btnSort.Name = "btnSort"
        Me.btnSort.Size = New System.Drawing.Size(56, 28)
        Me.btnSort.TabIndex = 19
        Me.btnSort.Text = "Sort"
        Me.btnSort.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btnSort.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.btnSort.UseVisualStyleBackColor = True
        '
        'cboxImageDuration
        '
        Me.cboxImageDuration.FormattingEnabled = True
        Me.cboxImageDuration.Items.AddRange(New Object() {"10", "15", "20", "25", "30", "40", "50", "60", "120"})
        Me.cboxImageDuration.Location = New System.Drawing.Point(143, 310)
        Me.cboxImageDuration.Name = "cboxImageDuration"
        Me.cboxImageDuration.Size = New System.Drawing.Size(59, 21)
        Me.cboxImageDuration.TabIndex = 23
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(9, 313)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(128, 13)
        Me.Label1.TabIndex = 32
        Me.Label1.Text = "Image Duration (seconds)"
        '
        'btnBrowse
        '
        Me.btnBrowse.AutoSize = True
        Me.btnBrowse.Image = CType(resources.GetObject("btnBrowse.Image"), System.Drawing.Image)
        Me.btnBrowse.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnBrowse.Location = New System.Drawing.Point(229, 32)
        Me.btnBrowse.Name = "btnBrowse"
        Me.btnBrowse.Size = New System.Drawing.Size(76, 32)
        Me.btnBrowse.TabIndex = 30
        Me.btnBrowse.Text = "Add Files"
        Me.btnBrowse.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btnBrowse.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.btnBrowse.UseVisualStyleBackColor = True
        '
        'txtPlayer
        '
        Me.txtPlayer.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txtPlayer.Location = New System.Drawing.Point(12, 13)
        Me.txtPlayer.Name = "txtPlayer"
        Me.txtPlayer.ReadOnly = True
        Me.txtPlayer.Size = New System.Drawing.Size(421, 13)
        Me.txtPlayer.TabIndex = 29
        Me.txtPlayer.TabStop = False
        Me.txtPlayer.Text = "Playlist for Player ,IP"
        '
        'cbFullPath
        '
        Me.cbFullPath.AutoSize = True
        Me.cbFullPath.Location = New System.Drawing.Point(364, 45)
        Me.cbFullPath.Name = "cbFullPath"
        Me.cbFullPath.Size = New System.Drawing.Size(97, 17)
        Me.cbFullPath.TabIndex = 31
        Me.cbFullPath.Text = "Show Full Path"
        Me.cbFullPath.UseVisualStyleBackColor = True
        '
        'lblINFO
        '
        Me.lblINFO.Location = New System.Drawing.Point(9, 45)
        Me.lblINFO.Name = "lblINFO"
        Me.lblINFO.Size = New System.Drawing.Size(312, 17)
        Me.lblINFO.TabIndex = 18
        Me.lblINFO.Text = "Drag and drop video files into box below or"
        Me.lblINFO.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'btnClearAll
        '
        Me.btnClearAll.AutoSize = True
        Me.btnClearAll.Image = CType(resources.GetObject("btnClearAll.Image"), System.Drawing.Image)
        Me.btnClearAll.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnClearAll.Location = New System.Drawing.Point(443, 271)
        Me.btnClearAll.Name = "btnClearAll"
        Me.btnClearAll.Size = New System.Drawing.Size(45, 28)
        Me.btnClearAll.TabIndex = 22
        Me.btnClearAll.Text = "All"
        Me.btnClearAll.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btnClearAll.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.btnClearAll.UseVisualStyleBackColor = True
        '
        'btnClearSelected
        '
        Me.btnClearSelected.AutoSize = True
        Me.btnClearSelected.Image = CType(resources.GetObject("btnClearSelected.Image"), System.Drawing.Image)
        Me.btnClearSelected.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnClearSelected.Location = New System.Drawing.Point(352, 271)
        Me.btnClearSelected.Name = "btnClearSelected"
        Me.btnClearSelected.Size = New System.Drawing.Size(77, 28)
        Me.btnClearSelected.TabIndex = 21
        Me.btnClearSelected.Text = "Selected"
        Me.btnClearSelected.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btnClearSelected.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.btnClearSelected.UseVisualStyleBackColor = True
        '
        'btnUp
        '
        Me.btnUp.AutoSize = True
        Me.btnUp.Image = CType(resources.GetObject("btnUp.Image"), System.Drawing.Image)
        Me.btnUp.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnUp.Location = New System.Drawing.Point(8, 271)
        Me.btnUp.Name = "btnUp"
        Me.btnUp.Size = New System.Drawing.Size(81, 28)
        Me.btnUp.TabIndex = 16
        Me.btnUp.Text = "Move Up"
        Me.btnUp.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btnUp.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.btnUp.UseVisualStyleBackColor = True
        '
        'btnDown
        '
        Me.btnDown.AutoSize = True
        Me.btnDown.Image = CType(resources.GetObject("btnDown.Image"), System.Drawing.Image)
        Me.btnDown.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnDown.Location = New System.Drawing.Point(103, 271)
        Me.btnDown.Name = "btnDown"
        Me.btnDown.Size = New System.Drawing.Size(95, 28)
        Me.btnDown.TabIndex = 17
        Me.btnDown.Text = "Move Down"
        Me.btnDown.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btnDown.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.btnDown.UseVisualStyleBackColor = True
        '
        'btnCancel
        '
        Me.btnCancel.Location = New System.Drawing.Point(78, 369)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(59, 28)
        Me.btnCancel.TabIndex = 25
        Me.btnCancel.Text = "Cancel"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'lstFiles
        '
        Me.lstFiles.AllowDrop = True
        Me.lstFiles.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lstFiles.ContextMenuStrip = Me.ContextMenuStrip1
        Me.lstFiles.HorizontalScrollbar = True
        Me.lstFiles.Location = New System.Drawing.Point(9, 68)
        Me.lstFiles.Name = "lstFiles"
        Me.lstFiles.SelectionMode = System.Windows.Forms.SelectionMode.MultiExtended
        Me.lstFiles.Size = New System.Drawing.Size(482, 197)
        Me.lstFiles.TabIndex = 15
        '
        'ContextMenuStrip1
        '
        Me.ContextMenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.CopyToolStripMenuItem, Me.CutToolStripMenuItem, Me.DeleteToolStripMenuItem, Me.PasteToolStripMenuItem})
        Me.ContextMenuStrip1.Name = "ContextMenuStrip1"
        Me.ContextMenuStrip1.Size = New System.Drawing.Size(126, 92)
        '
        'CopyToolStripMenuItem
        '
        Me.CopyToolStripMenuItem.Name = "CopyToolStripMenuItem"
        Me.CopyToolStripMenuItem.Size = New System.Drawing.Size(125, 22)
        Me.CopyToolStripMenuItem.Text = "Copy"
        '
        'CutToolStripMenuItem
        '
        Me.CutToolStripMenuItem.Name = "CutToolStripMenuItem"
        Me.CutToolStripMenuItem.Size = New System.Drawing.Size(125, 22)
        Me.CutToolStripMenuItem.Text = "Cut"
        '
        'DeleteToolStripMenuItem
        '
        Me.DeleteToolStripMenuItem.Name = "DeleteToolStripMenuItem"
        Me.DeleteToolStripMenuItem.Size = New System.Drawing.Size(125, 22)
        Me.DeleteToolStripMenuItem.Text = "Delete"
        '
        'PasteToolStripMenuItem
        '
        Me.PasteToolStripMenuItem.Name = "PasteToolStripMenuItem"
        Me.PasteToolStripMenuItem.Size = New System.Drawing.Size(125, 22)
        Me.PasteToolStripMenuItem.Text = "Paste"
        '
        'btnSaveChanges
        '
        Me.btnSaveChanges.Location = New System.Drawing.Point(8, 369)
        Me.btnSaveChanges.Name = "btnSaveChanges"
        Me.btnSaveChanges.Size = New System.Drawing.Size(64, 28)
        Me.btnSaveChanges.TabIndex = 24
        Me.btnSaveChanges.Text = "Save"
        Me.btnSaveChanges.UseVisualStyleBackColor = True
        '
        'btnOPEN
        '
        Me.btnOPEN.Location = New System.Drawing.Point(163, 369)
        Me.btnOPEN.Name = "btnOPEN"
        Me.btnOPEN.Size = New System.Drawing.Size(91, 28)
        Me.btnOPEN.TabIndex = 26
        Me.btnOPEN.Text = "Import from File"
        '
        'btnSAVE
        '
        Me.btnSAVE.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnSAVE.Location = New System.Drawing.Point(264, 369)
        Me.btnSAVE.Name = "btnSAVE"
        Me.btnSAVE.Size = New System.Drawing.Size(95, 28)
        Me.btnSAVE.TabIndex = 27
        Me.btnSAVE.Text = "Export to File"
        '
        'dlgSAVE
        '
        Me.dlgSAVE.DefaultExt = "lst"
        Me.dlgSAVE.Filter = "List File (*.lst)|*.lst"
        Me.dlgSAVE.RestoreDirectory = True
        Me.dlgSAVE.Title = "Save File List"
        '
        'DialogPlayListEditor
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.AutoSize = True
        Me.ClientSize = New System.Drawing.Size(496, 410)
        Me.ControlBox = False
        Me.Controls.Add(Me.btnSortAsc)
        Me.Controls.Add(Me.btnSort)
        Me.Controls.Add(Me.cboxImageDuration)
        Me.Controls.Add(Me.btnCFCard)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.txtPlayer)
        Me.Controls.Add(Me.btnBrowse)
        Me.Controls.Add(Me.cbFullPath)
        Me.Controls.Add(Me.lblINFO)
        Me.Controls.Add(Me.btnClearSelected)
        Me.Controls.Add(Me.btnClearAll)
        Me.Controls.Add(Me.btnUp)
        Me.Controls.Add(Me.btnDown)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.lstFiles)
        Me.Controls.Add(Me.btnSaveChanges)
        Me.Controls.Add(Me.btnOPEN)
        Me.Controls.Add(Me.btnSAVE)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "DialogPlayListEditor"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Play List Editor"
        Me.ContextMenuStrip1.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents btnCFCard As System.Windows.Forms.Button
    Friend WithEvents btnSortAsc As System.Windows.Forms.Button
    Friend WithEvents btnSort As System.Windows.Forms.Button
    Friend WithEvents cboxImageDuration As System.Windows.Forms.ComboBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents btnBrowse As System.Windows.Forms.Button
    Friend WithEvents txtPlayer As System.Windows.Forms.TextBox
    Friend WithEvents cbFullPath As System.Windows.Forms.CheckBox
    Friend WithEvents lblINFO As System.Windows.Forms.Label
    Friend WithEvents btnClearAll As System.Windows.Forms.Button
    Friend WithEvents btnClearSelected As System.Windows.Forms.Button
    Friend WithEvents btnUp As System.Windows.Forms.Button
    Friend WithEvents btnDown As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents lstFiles As System.Windows.Forms.ListBox
    Friend WithEvents btnSaveChanges As System.Windows.Forms.Button
    Friend WithEvents btnOPEN As System.Windows.Forms.Button
    Friend WithEvents btnSAVE As System.Windows.Forms.Button
    Friend WithEvents dlgSAVE As System.Windows.Forms.SaveFileDialog
    Friend WithEvents ContextMenuStrip1 As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents CopyToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CutToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents DeleteToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents PasteToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem

End Class
