<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class DialogConfigure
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(DialogConfigure))
        Me.Label7 = New System.Windows.Forms.Label
        Me.TabControl1 = New System.Windows.Forms.TabControl
        Me.TabPage1 = New System.Windows.Forms.TabPage
        Me.TextBox1 = New System.Windows.Forms.TextBox
        Me.btnConfigureNow = New System.Windows.Forms.Button
        Me.TabPage2 = New System.Windows.Forms.TabPage
        Me.Label1 = New System.Windows.Forms.Label
        Me.btnTManager = New System.Windows.Forms.Button
        Me.btnSaveTemplate = New System.Windows.Forms.Button
        Me.btnReadTemplate = New System.Windows.Forms.Button
        Me.btnSendIP = New System.Windows.Forms.Button
        Me.tabConfig_txtStatus = New System.Windows.Forms.TextBox
        Me.btnSaveFile = New System.Windows.Forms.Button
        Me.btnReadFile = New System.Windows.Forms.Button
        Me.btnReadIP = New System.Windows.Forms.Button
        Me.PropertyGrid1 = New System.Windows.Forms.PropertyGrid
        Me.OK_Button = New System.Windows.Forms.Button
        Me.clbPlayers = New System.Windows.Forms.CheckedListBox
        Me.btnCheckAll = New System.Windows.Forms.Button
        Me.btnCheckNone = New System.Windows.Forms.Button
        Me.btnHelp = New System.Windows.Forms.Button
        Me.TabControl1.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        Me.TabPage2.SuspendLayout()
        Me.SuspendLayout()
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(7, 9)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(50, 13)
        Me.Label7.TabIndex = 17
        Me.Label7.Text = "Player(s) "
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.TabPage1)
        Me.TabControl1.Controls.Add(Me.TabPage2)
        Me.TabControl1.Location = New System.Drawing.Point(6, 118)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(583, 321)
        Me.TabControl1.TabIndex = 27
        '
        'TabPage1
        '
        Me.TabPage1.Controls.Add(Me.TextBox1)
        Me.TabPage1.Controls.Add(Me.btnConfigureNow)
        Me.TabPage1.Location = New System.Drawing.Point(4, 22)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage1.Size = New System.Drawing.Size(575, 295)
        Me.TabPage1.TabIndex = 0
        Me.TabPage1.Text = "Quick Sign Configuration"
        Me.TabPage1.UseVisualStyleBackColor = True
        '
        'TextBox1
        '
        Me.TextBox1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TextBox1.Location = New System.Drawing.Point(7, 20)
        Me.TextBox1.Multiline = True
        Me.TextBox1.Name = "TextBox1"
        Me.TextBox1.ReadOnly = True
        Me.TextBox1.Size = New System.Drawing.Size(562, 183)
        Me.TextBox1.TabIndex = 1
        Me.TextBox1.Text = resources.GetString("TextBox1.Text")
        '
        'btnConfigureNow
        '
        Me.btnConfigureNow.Location = New System.Drawing.Point(7, 209)
        Me.btnConfigureNow.Name = "btnConfigureNow"
        Me.btnConfigureNow.Size = New System.Drawing.Size(121, 23)
        Me.btnConfigureNow.TabIndex = 0
        Me.btnConfigureNow.Text = "Configure Now"
        Me.btnConfigureNow.UseVisualStyleBackColor = True
        '
        'TabPage2
        '
        Me.TabPage2.Controls.Add(Me.Label1)
        Me.TabPage2.Controls.Add(Me.btnTManager)
        Me.TabPage2.Controls.Add(Me.btnSaveTemplate)
        Me.TabPage2.Controls.Add(Me.btnReadTemplate)
        Me.TabPage2.Controls.Add(Me.btnSendIP)
        Me.TabPage2.Controls.Add(Me.tabConfig_txtStatus)
        Me.TabPage2.Controls.Add(Me.btnSaveFile)
        Me.TabPage2.Controls.Add(Me.btnReadFile)
        Me.TabPage2.Controls.Add(Me.btnReadIP)
        Me.TabPage2.Controls.Add(Me.PropertyGrid1)
        Me.TabPage2.Location = New System.Drawing.Point(4, 22)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage2.Size = New System.Drawing.Size(575, 295)
        Me.TabPage2.TabIndex = 1
        Me.TabPage2.Text = "Advanced"
        Me.TabPage2.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(6, 7)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(319, 13)
        Me.Label1.TabIndex = 37
        Me.Label1.Text = "Configuration utility for editing all parameters (advanced users only)"
        '
        'btnTManager
        '
        Me.btnTManager.Location = New System.Drawing.Point(437, 165)
        Me.btnTManager.Name = "btnTManager"
        Me.btnTManager.Size = New System.Drawing.Size(121, 23)
        Me.btnTManager.TabIndex = 36
        Me.btnTManager.Text = "Template Manager"
        Me.btnTManager.UseVisualStyleBackColor = True
        '
        'btnSaveTemplate
        '
        Me.btnSaveTemplate.Location = New System.Drawing.Point(437, 136)
        Me.btnSaveTemplate.Name = "btnSaveTemplate"
        Me.btnSaveTemplate.Size = New System.Drawing.Size(121, 23)
        Me.btnSaveTemplate.TabIndex = 35
        Me.btnSaveTemplate.Text = "Save To Template"
        Me.btnSaveTemplate.UseVisualStyleBackColor = True
        '
        'btnReadTemplate
        '
        Me.btnReadTemplate.Location = New System.Drawing.Point(437, 107)
        Me.btnReadTemplate.Name = "btnReadTemplate"
        Me.btnReadTemplate.Size = New System.Drawing.Size(121, 23)
        Me.btnReadTemplate.TabIndex = 34
        Me.btnReadTemplate.Text = "Read From Template"
        Me.btnReadTemplate.UseVisualStyleBackColor = True
        '
        'btnSendIP
        '
        Me.btnSendIP.Location = New System.Drawing.Point(437, 56)
        Me.btnSendIP.Name = "btnSendIP"
        Me.btnSendIP.Size = New System.Drawing.Size(121, 23)
        Me.btnSendIP.TabIndex = 33
        Me.btnSendIP.Text = "Send To Player(s)"
        Me.btnSendIP.UseVisualStyleBackColor = True
        '
        'tabConfig_txtStatus
        '
        Me.tabConfig_txtStatus.Location = New System.Drawing.Point(6, 28)
        Me.tabConfig_txtStatus.Name = "tabConfig_txtStatus"
        Me.tabConfig_txtStatus.ReadOnly = True
        Me.tabConfig_txtStatus.Size = New System.Drawing.Size(406, 20)
        Me.tabConfig_txtStatus.TabIndex = 32
        '
        'btnSaveFile
        '
        Me.btnSaveFile.Location = New System.Drawing.Point(437, 254)
        Me.btnSaveFile.Name = "btnSaveFile"
        Me.btnSaveFile.Size = New System.Drawing.Size(121, 23)
        Me.btnSaveFile.TabIndex = 31
        Me.btnSaveFile.Text = "Save To File"
        Me.btnSaveFile.UseVisualStyleBackColor = True
        '
        'btnReadFile
        '
        Me.btnReadFile.Location = New System.Drawing.Point(437, 225)
        Me.btnReadFile.Name = "btnReadFile"
        Me.btnReadFile.Size = New System.Drawing.Size(121, 23)
        Me.btnReadFile.TabIndex = 30
        Me.btnReadFile.Text = "Read From File"
        Me.btnReadFile.UseVisualStyleBackColor = True
        '
        'btnReadIP
        '
        Me.btnReadIP.Location = New System.Drawing.Point(437, 27)
        Me.btnReadIP.Name = "btnReadIP"
        Me.btnReadIP.Size = New System.Drawing.Size(121, 23)
        Me.btnReadIP.TabIndex = 29
        Me.btnReadIP.Text = "Read From Player"
        Me.btnReadIP.UseVisualStyleBackColor = True
        '
        'PropertyGrid1
        '
        Me.PropertyGrid1.Location = New System.Drawing.Point(6, 57)
        Me.PropertyGrid1.Name = "PropertyGrid1"
        Me.PropertyGrid1.Size = New System.Drawing.Size(406, 220)
        Me.PropertyGrid1.TabIndex = 28
        '
        'OK_Button
        '
        Me.OK_Button.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.OK_Button.Location = New System.Drawing.Point(223, 449)
        Me.OK_Button.Name = "OK_Button"
        Me.OK_Button.Size = New System.Drawing.Size(67, 23)
        Me.OK_Button.TabIndex = 27
        Me.OK_Button.Text = "Exit"
        '
        'clbPlayers
        '
        Me.clbPlayers.CheckOnClick = True
        Me.clbPlayers.FormattingEnabled = True
        Me.clbPlayers.Location = New System.Drawing.Point(6, 25)
        Me.clbPlayers.Name = "clbPlayers"
        Me.clbPlayers.Size = New System.Drawing.Size(486, 79)
        Me.clbPlayers.Sorted = True
        Me.clbPlayers.TabIndex = 29
        '
        'btnCheckAll
        '
        Me.btnCheckAll.Location = New System.Drawing.Point(513, 25)
        Me.btnCheckAll.Name = "btnCheckAll"
        Me.btnCheckAll.Size = New System.Drawing.Size(76, 23)
        Me.btnCheckAll.TabIndex = 30
        Me.btnCheckAll.Text = "Check All"
        Me.btnCheckAll.UseVisualStyleBackColor = True
        '
        'btnCheckNone
        '
        Me.btnCheckNone.Location = New System.Drawing.Point(513, 54)
        Me.btnCheckNone.Name = "btnCheckNone"
        Me.btnCheckNone.Size = New System.Drawing.Size(76, 23)
        Me.btnCheckNone.TabIndex = 31
        Me.btnCheckNone.Text = "Check None"
        Me.btnCheckNone.UseVisualStyleBackColor = True
        '
        'btnHelp
        '
        Me.btnHelp.Location = New System.Drawing.Point(296, 449)
        Me.btnHelp.Name = "btnHelp"
        Me.btnHelp.Size = New System.Drawing.Size(75, 23)
        Me.btnHelp.TabIndex = 32
        Me.btnHelp.Text = "Help"
        Me.btnHelp.UseVisualStyleBackColor = True
        '
        'DialogConfigure
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.AutoSize = True
        Me.ClientSize = New System.Drawing.Size(595, 475)
        Me.Controls.Add(Me.btnHelp)
        Me.Controls.Add(Me.btnCheckNone)
        Me.Controls.Add(Me.btnCheckAll)
        Me.Controls.Add(Me.clbPlayers)
        Me.Controls.Add(Me.OK_Button)
        Me.Controls.Add(Me.TabControl1)
        Me.Controls.Add(Me.Label7)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "DialogConfigure"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Media Player Configure"
        Me.TabControl1.ResumeLayout(False)
        Me.TabPage1.ResumeLayout(False)
        Me.TabPage1.PerformLayout()
        Me.TabPage2.ResumeLayout(False)
        Me.TabPage2.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents TabPage1 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage2 As System.Windows.Forms.TabPage
    Friend WithEvents OK_Button As System.Windows.Forms.Button
    Friend WithEvents btnTManager As System.Windows.Forms.Button
    Friend WithEvents btnSaveTemplate As System.Windows.Forms.Button
    Friend WithEvents btnReadTemplate As System.Windows.Forms.Button
    Friend WithEvents btnSendIP As System.Windows.Forms.Button
    Friend WithEvents tabConfig_txtStatus As System.Windows.Forms.TextBox
    Friend WithEvents btnSaveFile As System.Windows.Forms.Button
    Friend WithEvents btnReadFile As System.Windows.Forms.Button
    Friend WithEvents btnReadIP As System.Windows.Forms.Button
    Friend WithEvents PropertyGrid1 As System.Windows.Forms.PropertyGrid
    Friend WithEvents TextBox1 As System.Windows.Forms.TextBox
    Friend WithEvents btnConfigureNow As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents clbPlayers As System.Windows.Forms.CheckedListBox
    Friend WithEvents btnCheckAll As System.Windows.Forms.Button
    Friend WithEvents btnCheckNone As System.Windows.Forms.Button
    Friend WithEvents btnHelp As System.Windows.Forms.Button

End Class
