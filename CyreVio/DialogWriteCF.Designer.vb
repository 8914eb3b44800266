<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class DialogWriteCF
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
    Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(DialogWriteCF))
    Me.tbMessage = New System.Windows.Forms.TextBox
    Me.btnBrowse = New System.Windows.Forms.Button
    Me.Label1 = New System.Windows.Forms.Label
    Me.btnWriteCFCard = New System.Windows.Forms.Button
    Me.btnExit = New System.Windows.Forms.Button
    Me.tbMessages = New System.Windows.Forms.TextBox
    Me.Label2 = New System.Windows.Forms.Label
    Me.btnCancel = New System.Windows.Forms.Button
    Me.tbFolder = New System.Windows.Forms.TextBox
    Me.SuspendLayout()
    '
    'tbMessage
    '
    Me.tbMessage.Location = New System.Drawing.Point(13, 12)
    Me.tbMessage.Multiline = True
    Me.tbMessage.Name = "tbMessage"
    Me.tbMessage.ReadOnly = True
    Me.tbMessage.Size = New System.Drawing.Size(540, 101)
    Me.tbMessage.TabIndex = 2
    Me.tbMessage.TabStop = False
    Me.tbMessage.Text = resources.GetString("tbMessage.Text")
    '
    'btnBrowse
    '
    Me.btnBrowse.Location = New System.Drawing.Point(478, 144)
    Me.btnBrowse.Name = "btnBrowse"
    Me.btnBrowse.Size = New System.Drawing.Size(75, 23)
    Me.btnBrowse.TabIndex = 1
    Me.btnBrowse.Text = "Browse"
    Me.btnBrowse.UseVisualStyleBackColor = True
    '
    'Label1
    '
    Me.Label1.AutoSize = True
    Me.Label1.Location = New System.Drawing.Point(12, 127)
    Me.Label1.Name = "Label1"
    Me.Label1.Size = New System.Drawing.Size(121, 13)
    Me.Label1.TabIndex = 5
    Me.Label1.Text = "Compact Flash or Folder"
    '
    'btnWriteCFCard
    '
    Me.btnWriteCFCard.Location = New System.Drawing.Point(12, 324)
    Me.btnWriteCFCard.Name = "btnWriteCFCard"
    Me.btnWriteCFCard.Size = New System.Drawing.Size(145, 23)
    Me.btnWriteCFCard.TabIndex = 3
    Me.btnWriteCFCard.Text = "Write to CF Card or Folder"
    Me.btnWriteCFCard.UseVisualStyleBackColor = True
    '
    'btnExit
    '
    Me.btnExit.Location = New System.Drawing.Point(479, 324)
    Me.btnExit.Name = "btnExit"
    Me.btnExit.Size = New System.Drawing.Size(75, 23)
    Me.btnExit.TabIndex = 5
    Me.btnExit.Text = "Exit"
    Me.btnExit.UseVisualStyleBackColor = True
    '
    'tbMessages
    '
    Me.tbMessages.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                Or System.Windows.Forms.AnchorStyles.Left) _
                Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
    Me.tbMessages.Location = New System.Drawing.Point(13, 194)
    Me.tbMessages.Multiline = True
    Me.tbMessages.Name = "tbMessages"
    Me.tbMessages.ReadOnly = True
    Me.tbMessages.ScrollBars = System.Windows.Forms.ScrollBars.Both
    Me.tbMessages.Size = New System.Drawing.Size(541, 115)
    Me.tbMessages.TabIndex = 2
    Me.tbMessages.WordWrap = False
    '
    'Label2
    '
    Me.Label2.AutoSize = True
    Me.Label2.Location = New System.Drawing.Point(12, 178)
    Me.Label2.Name = "Label2"
    Me.Label2.Size = New System.Drawing.Size(25, 13)
    Me.Label2.TabIndex = 9
    Me.Label2.Text = "Log"
    '
    'btnCancel
    '
    Me.btnCancel.Location = New System.Drawing.Point(163, 324)
    Me.btnCancel.Name = "btnCancel"
    Me.btnCancel.Size = New System.Drawing.Size(75, 23)
    Me.btnCancel.TabIndex = 4
    Me.btnCancel.Text = "Cancel"
    Me.btnCancel.UseVisualStyleBackColor = True
    '
    'tbFolder
    '
    Me.tbFolder.DataBindings.Add(New System.Windows.Forms.Binding("Text", My.MySettings.Default, "PLCopyPath", True, System.Windows.Forms.DataSourceUpdateMode.OnPropertyChanged))
    Me.tbFolder.Location = New System.Drawing.Point(12, 146)
    Me.tbFolder.Name = "tbFolder"
    Me.tbFolder.Size = New System.Drawing.Size(460, 20)
    Me.tbFolder.TabIndex = 0
    Me.tbFolder.Text = My.MySettings.Default.PLCopyPath
    '
    'DialogWriteCF
    '
    Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
    Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
    Me.AutoSize = True
    Me.ClientSize = New System.Drawing.Size(565, 359)
    Me.ControlBox = False
    Me.Controls.Add(Me.btnCancel)
    Me.Controls.Add(Me.Label2)
    Me.Controls.Add(Me.tbMessages)
    Me.Controls.Add(Me.btnExit)
    Me.Controls.Add(Me.btnWriteCFCard)
    Me.Controls.Add(Me.Label1)
    Me.Controls.Add(Me.tbFolder)
    Me.Controls.Add(Me.btnBrowse)
    Me.Controls.Add(Me.tbMessage)
    Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
    Me.MaximizeBox = False
    Me.MinimizeBox = False
    Me.Name = "DialogWriteCF"
    Me.ShowInTaskbar = False
    Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
    Me.Text = "Write Play List to Compact Flash or Folder"
    Me.ResumeLayout(False)
    Me.PerformLayout()

  End Sub
  Friend WithEvents tbMessage As System.Windows.Forms.TextBox
  Friend WithEvents btnBrowse As System.Windows.Forms.Button
  Friend WithEvents tbFolder As System.Windows.Forms.TextBox
  Friend WithEvents Label1 As System.Windows.Forms.Label
  Friend WithEvents btnWriteCFCard As System.Windows.Forms.Button
  Friend WithEvents btnExit As System.Windows.Forms.Button
  Friend WithEvents tbMessages As System.Windows.Forms.TextBox
  Friend WithEvents Label2 As System.Windows.Forms.Label
  Friend WithEvents btnCancel As System.Windows.Forms.Button
End Class
