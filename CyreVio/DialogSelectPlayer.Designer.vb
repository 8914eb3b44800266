<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class DialogSelectPlayer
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(DialogSelectPlayer))
        Me.OK_Button = New System.Windows.Forms.Button()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.clbPlayers = New System.Windows.Forms.CheckedListBox()
        Me.btnLoad = New System.Windows.Forms.Button()
        Me.btnStatus = New System.Windows.Forms.Button()
        Me.btnAssignPlaylist = New System.Windows.Forms.Button()
        Me.btnConfigure = New System.Windows.Forms.Button()
        Me.btnCheckNone = New System.Windows.Forms.Button()
        Me.btnCheckAll = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'OK_Button
        '
        Me.OK_Button.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.OK_Button.Location = New System.Drawing.Point(182, 308)
        Me.OK_Button.Name = "OK_Button"
        Me.OK_Button.Size = New System.Drawing.Size(67, 34)
        Me.OK_Button.TabIndex = 0
        Me.OK_Button.Text = "Exit"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(12, 9)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(133, 13)
        Me.Label1.TabIndex = 7
        Me.Label1.Text = "Check one or more players"
        '
        'clbPlayers
        '
        Me.clbPlayers.CheckOnClick = True
        Me.clbPlayers.ColumnWidth = 150
        Me.clbPlayers.FormattingEnabled = True
        Me.clbPlayers.Location = New System.Drawing.Point(12, 30)
        Me.clbPlayers.Name = "clbPlayers"
        Me.clbPlayers.Size = New System.Drawing.Size(406, 214)
        Me.clbPlayers.Sorted = True
        Me.clbPlayers.TabIndex = 5
        Me.clbPlayers.ThreeDCheckBoxes = True
        '
        'btnLoad
        '
        Me.btnLoad.AutoSize = True
        Me.btnLoad.Image = CType(resources.GetObject("btnLoad.Image"), System.Drawing.Image)
        Me.btnLoad.Location = New System.Drawing.Point(11, 256)
        Me.btnLoad.Name = "btnLoad"
        Me.btnLoad.Size = New System.Drawing.Size(88, 34)
        Me.btnLoad.TabIndex = 10
        Me.btnLoad.Text = "Load/Play"
        Me.btnLoad.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnLoad.TextImageRelation = System.Windows.Forms.TextImageRelation.TextBeforeImage
        Me.btnLoad.UseVisualStyleBackColor = True
        '
        'btnStatus
        '
        Me.btnStatus.Location = New System.Drawing.Point(112, 256)
        Me.btnStatus.Name = "btnStatus"
        Me.btnStatus.Size = New System.Drawing.Size(89, 34)
        Me.btnStatus.TabIndex = 11
        Me.btnStatus.Text = "Get Status"
        Me.btnStatus.UseVisualStyleBackColor = True
        '
        'btnAssignPlaylist
        '
        Me.btnAssignPlaylist.Location = New System.Drawing.Point(214, 256)
        Me.btnAssignPlaylist.Name = "btnAssignPlaylist"
        Me.btnAssignPlaylist.Size = New System.Drawing.Size(113, 34)
        Me.btnAssignPlaylist.TabIndex = 12
        Me.btnAssignPlaylist.Text = "Create/Edit Play List"
        Me.btnAssignPlaylist.UseVisualStyleBackColor = True
        '
        'btnConfigure
        '
        Me.btnConfigure.Location = New System.Drawing.Point(334, 256)
        Me.btnConfigure.Name = "btnConfigure"
        Me.btnConfigure.Size = New System.Drawing.Size(90, 34)
        Me.btnConfigure.TabIndex = 13
        Me.btnConfigure.Text = "Configure"
        Me.btnConfigure.UseVisualStyleBackColor = True
        '
        'btnCheckNone
        '
        Me.btnCheckNone.Location = New System.Drawing.Point(334, 4)
        Me.btnCheckNone.Name = "btnCheckNone"
        Me.btnCheckNone.Size = New System.Drawing.Size(76, 23)
        Me.btnCheckNone.TabIndex = 33
        Me.btnCheckNone.Text = "Check None"
        Me.btnCheckNone.UseVisualStyleBackColor = True
        '
        'btnCheckAll
        '
        Me.btnCheckAll.Location = New System.Drawing.Point(252, 4)
        Me.btnCheckAll.Name = "btnCheckAll"
        Me.btnCheckAll.Size = New System.Drawing.Size(76, 23)
        Me.btnCheckAll.TabIndex = 32
        Me.btnCheckAll.Text = "Check All"
        Me.btnCheckAll.UseVisualStyleBackColor = True
        '
        'DialogSelectPlayer
        '
        Me.AcceptButton = Me.OK_Button
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.AutoSize = True
        Me.ClientSize = New System.Drawing.Size(430, 349)
        Me.ControlBox = False
        Me.Controls.Add(Me.btnCheckNone)
        Me.Controls.Add(Me.btnCheckAll)
        Me.Controls.Add(Me.OK_Button)
        Me.Controls.Add(Me.btnConfigure)
        Me.Controls.Add(Me.btnAssignPlaylist)
        Me.Controls.Add(Me.btnStatus)
        Me.Controls.Add(Me.btnLoad)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.clbPlayers)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "DialogSelectPlayer"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Multi-Player Operations"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents OK_Button As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents clbPlayers As System.Windows.Forms.CheckedListBox
    Friend WithEvents btnLoad As System.Windows.Forms.Button
    Friend WithEvents btnStatus As System.Windows.Forms.Button
    Friend WithEvents btnAssignPlaylist As System.Windows.Forms.Button
    Friend WithEvents btnConfigure As System.Windows.Forms.Button
    Friend WithEvents btnCheckNone As System.Windows.Forms.Button
    Friend WithEvents btnCheckAll As System.Windows.Forms.Button

End Class
