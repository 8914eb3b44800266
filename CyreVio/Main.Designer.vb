<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Main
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
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Main))
        Dim TreeNode1 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Node1")
        Dim TreeNode2 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Node2")
        Dim TreeNode3 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Media Players", 1, 1, New System.Windows.Forms.TreeNode() {TreeNode1, TreeNode2})
        Me.ContextMenuStrip2 = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.EditToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.DeleteToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ContextMenuStrip1 = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.ToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.DeleteAllPlayersToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.DataSet1 = New System.Data.DataSet()
        Me.DataTable1 = New System.Data.DataTable()
        Me.DataColumn1 = New System.Data.DataColumn()
        Me.DataColumn2 = New System.Data.DataColumn()
        Me.DataColumn7 = New System.Data.DataColumn()
        Me.DataColumn8 = New System.Data.DataColumn()
        Me.DataColumn9 = New System.Data.DataColumn()
        Me.DataColumn10 = New System.Data.DataColumn()
        Me.DataColumn11 = New System.Data.DataColumn()
        Me.DataColumn12 = New System.Data.DataColumn()
        Me.DataTable2 = New System.Data.DataTable()
        Me.DataColumn4 = New System.Data.DataColumn()
        Me.DataColumn5 = New System.Data.DataColumn()
        Me.DataColumn6 = New System.Data.DataColumn()
        Me.DataColumn3 = New System.Data.DataColumn()
        Me.MenuStrip1 = New System.Windows.Forms.MenuStrip()
        Me.ToolStripMenuItem3 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem5 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ExitToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.PlayersToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.AddRemoveToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.LoadAllPlayersToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.EditToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.DeleteToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.DelateAllPlayersToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ConfigurationToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.PlayerSearchToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.AboutToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.HelpToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.AboutCyreVioToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.DefaultSetupToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ImageList1 = New System.Windows.Forms.ImageList(Me.components)
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.lblIPAddress = New System.Windows.Forms.Label()
        Me.lblPlayerName = New System.Windows.Forms.Label()
        Me.cbFullPath = New System.Windows.Forms.CheckBox()
        Me.btnFilemanager = New System.Windows.Forms.Button()
        Me.btnPlayerStatus = New System.Windows.Forms.Button()
        Me.btnLoadPlayer = New System.Windows.Forms.Button()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.lbPlayList = New System.Windows.Forms.ListBox()
        Me.btnEditPlayList = New System.Windows.Forms.Button()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.HelpProvider1 = New System.Windows.Forms.HelpProvider()
        Me.Splitter1 = New System.Windows.Forms.Splitter()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.TreeView1 = New System.Windows.Forms.TreeView()
        Me.Splitter2 = New System.Windows.Forms.Splitter()
        Me.PanelLegend = New System.Windows.Forms.Panel()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.PictureBox2 = New System.Windows.Forms.PictureBox()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.CheckForUpdatesToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ContextMenuStrip2.SuspendLayout()
        Me.ContextMenuStrip1.SuspendLayout()
        CType(Me.DataSet1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DataTable1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DataTable2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.MenuStrip1.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.PanelLegend.SuspendLayout()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'ContextMenuStrip2
        '
        Me.ContextMenuStrip2.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.EditToolStripMenuItem, Me.DeleteToolStripMenuItem})
        Me.ContextMenuStrip2.Name = "ContextMenuStrip2"
        Me.ContextMenuStrip2.Size = New System.Drawing.Size(126, 48)
        '
        'EditToolStripMenuItem
        '
        Me.EditToolStripMenuItem.Name = "EditToolStripMenuItem"
        Me.EditToolStripMenuItem.Size = New System.Drawing.Size(125, 22)
        Me.EditToolStripMenuItem.Text = "Edit"
        '
        'DeleteToolStripMenuItem
        '
        Me.DeleteToolStripMenuItem.Name = "DeleteToolStripMenuItem"
        Me.DeleteToolStripMenuItem.Size = New System.Drawing.Size(125, 22)
        Me.DeleteToolStripMenuItem.Text = "Delete"
        '
        'ContextMenuStrip1
        '
        Me.ContextMenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripMenuItem1, Me.DeleteAllPlayersToolStripMenuItem})
        Me.ContextMenuStrip1.Name = "ContextMenuStrip1"
        Me.ContextMenuStrip1.Size = New System.Drawing.Size(189, 48)
        '
        'ToolStripMenuItem1
        '
        Me.ToolStripMenuItem1.Name = "ToolStripMenuItem1"
        Me.ToolStripMenuItem1.Size = New System.Drawing.Size(188, 22)
        Me.ToolStripMenuItem1.Text = "Add Players"
        '
        'DeleteAllPlayersToolStripMenuItem
        '
        Me.DeleteAllPlayersToolStripMenuItem.Name = "DeleteAllPlayersToolStripMenuItem"
        Me.DeleteAllPlayersToolStripMenuItem.Size = New System.Drawing.Size(188, 22)
        Me.DeleteAllPlayersToolStripMenuItem.Text = "Delete All Players"
        '
        'DataSet1
        '
        Me.DataSet1.DataSetName = "NewDataSet"
        Me.DataSet1.Tables.AddRange(New System.Data.DataTable() {Me.DataTable1, Me.DataTable2})
        '
        'DataTable1
        '
        Me.DataTable1.Columns.AddRange(New System.Data.DataColumn() {Me.DataColumn1, Me.DataColumn2, Me.DataColumn7, Me.DataColumn8, Me.DataColumn9, Me.DataColumn10, Me.DataColumn11, Me.DataColumn12})
        Me.DataTable1.Constraints.AddRange(New System.Data.Constraint() {New System.Data.UniqueConstraint("Constraint1", New String() {"IP Address"}, True)})
        Me.DataTable1.PrimaryKey = New System.Data.DataColumn() {Me.DataColumn1}
        Me.DataTable1.TableName = "tbl_player"
        '
        'DataColumn1
        '
        Me.DataColumn1.AllowDBNull = False
        Me.DataColumn1.Caption = "IP Address"
        Me.DataColumn1.ColumnName = "IP Address"
        '
        'DataColumn2
        '
        Me.DataColumn2.Caption = "Player Name"
        Me.DataColumn2.ColumnName = "Player Name"
        '
        'DataColumn7
        '
        Me.DataColumn7.AutoIncrement = True
        Me.DataColumn7.ColumnName = "Player ID"
        Me.DataColumn7.DataType = GetType(System.Int32)
        '
        'DataColumn8
        '
        Me.DataColumn8.ColumnName = "Play List ID"
        Me.DataColumn8.DataType = GetType(System.Int32)
        '
        'DataColumn9
        '
        Me.DataColumn9.ColumnName = "Play List"
        '
        'DataColumn10
        '
        Me.DataColumn10.ColumnName = "Last Play List"
        '
        'DataColumn11
        '
        Me.DataColumn11.ColumnName = "Disk Size"
        Me.DataColumn11.DataType = GetType(System.Int32)
        Me.DataColumn11.DefaultValue = -1
        '
        'DataColumn12
        '
        Me.DataColumn12.ColumnName = "Disk Unit"
        Me.DataColumn12.DefaultValue = "GB"
        '
        'DataTable2
        '
        Me.DataTable2.Columns.AddRange(New System.Data.DataColumn() {Me.DataColumn4, Me.DataColumn5, Me.DataColumn6, Me.DataColumn3})
        Me.DataTable2.TableName = "tbl_playlist"
        '
        'DataColumn4
        '
        Me.DataColumn4.ColumnName = "IP Address"
        '
        'DataColumn5
        '
        Me.DataColumn5.ColumnName = "FileName"
        '
        'DataColumn6
        '
        Me.DataColumn6.ColumnName = "Position"
        Me.DataColumn6.DataType = GetType(Short)
        '
        'DataColumn3
        '
        Me.DataColumn3.ColumnName = "FileSize"
        '
        'MenuStrip1
        '
        Me.MenuStrip1.BackColor = System.Drawing.SystemColors.Control
        Me.MenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripMenuItem3, Me.PlayersToolStripMenuItem, Me.ToolsToolStripMenuItem, Me.AboutToolStripMenuItem})
        Me.MenuStrip1.Location = New System.Drawing.Point(0, 0)
        Me.MenuStrip1.Name = "MenuStrip1"
        Me.MenuStrip1.Size = New System.Drawing.Size(608, 24)
        Me.MenuStrip1.TabIndex = 1
        Me.MenuStrip1.Text = "MenuStrip1"
        '
        'ToolStripMenuItem3
        '
        Me.ToolStripMenuItem3.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripMenuItem5, Me.ExitToolStripMenuItem})
        Me.ToolStripMenuItem3.Name = "ToolStripMenuItem3"
        Me.ToolStripMenuItem3.Size = New System.Drawing.Size(47, 20)
        Me.ToolStripMenuItem3.Text = "Main"
        '
        'ToolStripMenuItem5
        '
        Me.ToolStripMenuItem5.Name = "ToolStripMenuItem5"
        Me.ToolStripMenuItem5.Size = New System.Drawing.Size(152, 22)
        Me.ToolStripMenuItem5.Text = "Setup"
        '
        'ExitToolStripMenuItem
        '
        Me.ExitToolStripMenuItem.Name = "ExitToolStripMenuItem"
        Me.ExitToolStripMenuItem.Size = New System.Drawing.Size(152, 22)
        Me.ExitToolStripMenuItem.Text = "Exit"
        '
        'PlayersToolStripMenuItem
        '
        Me.PlayersToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.AddRemoveToolStripMenuItem, Me.LoadAllPlayersToolStripMenuItem, Me.EditToolStripMenuItem1, Me.DeleteToolStripMenuItem1, Me.DelateAllPlayersToolStripMenuItem})
        Me.PlayersToolStripMenuItem.Name = "PlayersToolStripMenuItem"
        Me.PlayersToolStripMenuItem.Size = New System.Drawing.Size(61, 20)
        Me.PlayersToolStripMenuItem.Text = "Players"
        '
        'AddRemoveToolStripMenuItem
        '
        Me.AddRemoveToolStripMenuItem.Name = "AddRemoveToolStripMenuItem"
        Me.AddRemoveToolStripMenuItem.Size = New System.Drawing.Size(188, 22)
        Me.AddRemoveToolStripMenuItem.Text = "Add"
        '
        'LoadAllPlayersToolStripMenuItem
        '
        Me.LoadAllPlayersToolStripMenuItem.Name = "LoadAllPlayersToolStripMenuItem"
        Me.LoadAllPlayersToolStripMenuItem.Size = New System.Drawing.Size(188, 22)
        Me.LoadAllPlayersToolStripMenuItem.Text = "Multi-Player"
        '
        'EditToolStripMenuItem1
        '
        Me.EditToolStripMenuItem1.Name = "EditToolStripMenuItem1"
        Me.EditToolStripMenuItem1.Size = New System.Drawing.Size(188, 22)
        Me.EditToolStripMenuItem1.Text = "Edit"
        '
        'DeleteToolStripMenuItem1
        '
        Me.DeleteToolStripMenuItem1.Name = "DeleteToolStripMenuItem1"
        Me.DeleteToolStripMenuItem1.Size = New System.Drawing.Size(188, 22)
        Me.DeleteToolStripMenuItem1.Text = "Delete"
        '
        'DelateAllPlayersToolStripMenuItem
        '
        Me.DelateAllPlayersToolStripMenuItem.Name = "DelateAllPlayersToolStripMenuItem"
        Me.DelateAllPlayersToolStripMenuItem.Size = New System.Drawing.Size(188, 22)
        Me.DelateAllPlayersToolStripMenuItem.Text = "Delete All Players"
        '
        'ToolsToolStripMenuItem
        '
        Me.ToolsToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ConfigurationToolStripMenuItem, Me.PlayerSearchToolStripMenuItem})
        Me.ToolsToolStripMenuItem.Name = "ToolsToolStripMenuItem"
        Me.ToolsToolStripMenuItem.Size = New System.Drawing.Size(51, 20)
        Me.ToolsToolStripMenuItem.Text = "Tools"
        '
        'ConfigurationToolStripMenuItem
        '
        Me.ConfigurationToolStripMenuItem.Name = "ConfigurationToolStripMenuItem"
        Me.ConfigurationToolStripMenuItem.Size = New System.Drawing.Size(219, 22)
        Me.ConfigurationToolStripMenuItem.Text = "Configuration Manager"
        '
        'PlayerSearchToolStripMenuItem
        '
        Me.PlayerSearchToolStripMenuItem.Name = "PlayerSearchToolStripMenuItem"
        Me.PlayerSearchToolStripMenuItem.Size = New System.Drawing.Size(219, 22)
        Me.PlayerSearchToolStripMenuItem.Text = "Player Search"
        '
        'AboutToolStripMenuItem
        '
        Me.AboutToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.HelpToolStripMenuItem, Me.AboutCyreVioToolStripMenuItem, Me.CheckForUpdatesToolStripMenuItem, Me.DefaultSetupToolStripMenuItem})
        Me.AboutToolStripMenuItem.Name = "AboutToolStripMenuItem"
        Me.AboutToolStripMenuItem.Size = New System.Drawing.Size(45, 20)
        Me.AboutToolStripMenuItem.Text = "Help"
        '
        'HelpToolStripMenuItem
        '
        Me.HelpToolStripMenuItem.Name = "HelpToolStripMenuItem"
        Me.HelpToolStripMenuItem.Size = New System.Drawing.Size(211, 22)
        Me.HelpToolStripMenuItem.Text = "Help"
        '
        'AboutCyreVioToolStripMenuItem
        '
        Me.AboutCyreVioToolStripMenuItem.Name = "AboutCyreVioToolStripMenuItem"
        Me.AboutCyreVioToolStripMenuItem.Size = New System.Drawing.Size(211, 22)
        Me.AboutCyreVioToolStripMenuItem.Text = "About Quick Sign 300"
        '
        'DefaultSetupToolStripMenuItem
        '
        Me.DefaultSetupToolStripMenuItem.Name = "DefaultSetupToolStripMenuItem"
        Me.DefaultSetupToolStripMenuItem.Size = New System.Drawing.Size(211, 22)
        Me.DefaultSetupToolStripMenuItem.Text = "Register"
        '
        'ImageList1
        '
        Me.ImageList1.ImageStream = CType(resources.GetObject("ImageList1.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageList1.TransparentColor = System.Drawing.Color.Transparent
        Me.ImageList1.Images.SetKeyName(0, "BD14691_.GIF")
        Me.ImageList1.Images.SetKeyName(1, "Folderclosed.gif")
        Me.ImageList1.Images.SetKeyName(2, "Folderopen.gif")
        Me.ImageList1.Images.SetKeyName(3, "warn16_1.gif")
        Me.ImageList1.Images.SetKeyName(4, "blck16_1.gif")
        Me.ImageList1.Images.SetKeyName(5, "alrt16_1.gif")
        Me.ImageList1.Images.SetKeyName(6, "blck16_1.gif")
        Me.ImageList1.Images.SetKeyName(7, "close12_1.gif")
        Me.ImageList1.Images.SetKeyName(8, "hlp16_1.gif")
        Me.ImageList1.Images.SetKeyName(9, "info16_1.gif")
        Me.ImageList1.Images.SetKeyName(10, "tip16_1.gif")
        Me.ImageList1.Images.SetKeyName(11, "smallGreenBall.gif")
        '
        'Panel1
        '
        Me.Panel1.AutoScroll = True
        Me.Panel1.BackColor = System.Drawing.SystemColors.Window
        Me.Panel1.Controls.Add(Me.lblIPAddress)
        Me.Panel1.Controls.Add(Me.lblPlayerName)
        Me.Panel1.Controls.Add(Me.cbFullPath)
        Me.Panel1.Controls.Add(Me.btnFilemanager)
        Me.Panel1.Controls.Add(Me.btnPlayerStatus)
        Me.Panel1.Controls.Add(Me.btnLoadPlayer)
        Me.Panel1.Controls.Add(Me.Label3)
        Me.Panel1.Controls.Add(Me.lbPlayList)
        Me.Panel1.Controls.Add(Me.btnEditPlayList)
        Me.Panel1.Controls.Add(Me.Label2)
        Me.Panel1.Controls.Add(Me.Label1)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel1.Location = New System.Drawing.Point(133, 24)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(475, 322)
        Me.Panel1.TabIndex = 2
        '
        'lblIPAddress
        '
        Me.lblIPAddress.AutoSize = True
        Me.lblIPAddress.BackColor = System.Drawing.SystemColors.Control
        Me.lblIPAddress.Location = New System.Drawing.Point(289, 29)
        Me.lblIPAddress.MaximumSize = New System.Drawing.Size(124, 20)
        Me.lblIPAddress.MinimumSize = New System.Drawing.Size(124, 20)
        Me.lblIPAddress.Name = "lblIPAddress"
        Me.lblIPAddress.Size = New System.Drawing.Size(124, 20)
        Me.lblIPAddress.TabIndex = 17
        Me.lblIPAddress.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblPlayerName
        '
        Me.lblPlayerName.AutoSize = True
        Me.lblPlayerName.BackColor = System.Drawing.SystemColors.Control
        Me.lblPlayerName.Location = New System.Drawing.Point(26, 29)
        Me.lblPlayerName.MaximumSize = New System.Drawing.Size(240, 20)
        Me.lblPlayerName.MinimumSize = New System.Drawing.Size(240, 20)
        Me.lblPlayerName.Name = "lblPlayerName"
        Me.lblPlayerName.Size = New System.Drawing.Size(240, 20)
        Me.lblPlayerName.TabIndex = 16
        Me.lblPlayerName.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'cbFullPath
        '
        Me.cbFullPath.AutoSize = True
        Me.cbFullPath.Location = New System.Drawing.Point(316, 67)
        Me.cbFullPath.Name = "cbFullPath"
        Me.cbFullPath.Size = New System.Drawing.Size(97, 17)
        Me.cbFullPath.TabIndex = 2
        Me.cbFullPath.Text = "Show Full Path"
        Me.cbFullPath.UseVisualStyleBackColor = True
        '
        'btnFilemanager
        '
        Me.btnFilemanager.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnFilemanager.AutoSize = True
        Me.btnFilemanager.Location = New System.Drawing.Point(360, 268)
        Me.btnFilemanager.Name = "btnFilemanager"
        Me.btnFilemanager.Size = New System.Drawing.Size(84, 34)
        Me.btnFilemanager.TabIndex = 6
        Me.btnFilemanager.Text = "File Manager"
        Me.btnFilemanager.UseVisualStyleBackColor = True
        '
        'btnPlayerStatus
        '
        Me.btnPlayerStatus.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnPlayerStatus.AutoSize = True
        Me.btnPlayerStatus.Location = New System.Drawing.Point(130, 268)
        Me.btnPlayerStatus.Name = "btnPlayerStatus"
        Me.btnPlayerStatus.Size = New System.Drawing.Size(84, 34)
        Me.btnPlayerStatus.TabIndex = 4
        Me.btnPlayerStatus.Text = "Get Status"
        Me.btnPlayerStatus.UseVisualStyleBackColor = True
        '
        'btnLoadPlayer
        '
        Me.btnLoadPlayer.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnLoadPlayer.AutoSize = True
        Me.btnLoadPlayer.Image = CType(resources.GetObject("btnLoadPlayer.Image"), System.Drawing.Image)
        Me.btnLoadPlayer.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btnLoadPlayer.Location = New System.Drawing.Point(29, 268)
        Me.btnLoadPlayer.Name = "btnLoadPlayer"
        Me.HelpProvider1.SetShowHelp(Me.btnLoadPlayer, False)
        Me.btnLoadPlayer.Size = New System.Drawing.Size(86, 34)
        Me.btnLoadPlayer.TabIndex = 3
        Me.btnLoadPlayer.Text = "Load/Play"
        Me.btnLoadPlayer.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnLoadPlayer.TextImageRelation = System.Windows.Forms.TextImageRelation.TextBeforeImage
        Me.btnLoadPlayer.UseVisualStyleBackColor = True
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(26, 68)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(46, 13)
        Me.Label3.TabIndex = 10
        Me.Label3.Text = "Play List"
        '
        'lbPlayList
        '
        Me.lbPlayList.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.lbPlayList.BackColor = System.Drawing.SystemColors.Control
        Me.lbPlayList.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.lbPlayList.FormattingEnabled = True
        Me.lbPlayList.HorizontalScrollbar = True
        Me.lbPlayList.Location = New System.Drawing.Point(29, 84)
        Me.lbPlayList.Name = "lbPlayList"
        Me.lbPlayList.SelectionMode = System.Windows.Forms.SelectionMode.None
        Me.lbPlayList.Size = New System.Drawing.Size(415, 169)
        Me.lbPlayList.TabIndex = 8
        Me.lbPlayList.TabStop = False
        Me.lbPlayList.UseTabStops = False
        '
        'btnEditPlayList
        '
        Me.btnEditPlayList.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnEditPlayList.AutoSize = True
        Me.btnEditPlayList.Location = New System.Drawing.Point(229, 268)
        Me.btnEditPlayList.Name = "btnEditPlayList"
        Me.btnEditPlayList.Size = New System.Drawing.Size(116, 34)
        Me.btnEditPlayList.TabIndex = 5
        Me.btnEditPlayList.Text = "Create/Edit Play List"
        Me.btnEditPlayList.UseVisualStyleBackColor = True
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(289, 13)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(58, 13)
        Me.Label2.TabIndex = 7
        Me.Label2.Text = "IP Address"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(24, 13)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(67, 13)
        Me.Label1.TabIndex = 5
        Me.Label1.Text = "Player Name"
        '
        'HelpProvider1
        '
        Me.HelpProvider1.HelpNamespace = "HelpFiles\CCMQSHelp.chm"
        '
        'Splitter1
        '
        Me.Splitter1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Splitter1.Location = New System.Drawing.Point(133, 24)
        Me.Splitter1.Name = "Splitter1"
        Me.Splitter1.Size = New System.Drawing.Size(5, 322)
        Me.Splitter1.TabIndex = 5
        Me.Splitter1.TabStop = False
        '
        'Panel2
        '
        Me.Panel2.BackColor = System.Drawing.SystemColors.Window
        Me.Panel2.Controls.Add(Me.TreeView1)
        Me.Panel2.Controls.Add(Me.Splitter2)
        Me.Panel2.Controls.Add(Me.PanelLegend)
        Me.Panel2.DataBindings.Add(New System.Windows.Forms.Binding("Size", Global.CyreVio.My.MySettings.Default, "LeftPanelSize", True, System.Windows.Forms.DataSourceUpdateMode.OnPropertyChanged))
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Left
        Me.Panel2.Location = New System.Drawing.Point(0, 24)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Padding = New System.Windows.Forms.Padding(0, 8, 0, 0)
        Me.Panel2.Size = Global.CyreVio.My.MySettings.Default.LeftPanelSize
        Me.Panel2.TabIndex = 4
        '
        'TreeView1
        '
        Me.TreeView1.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TreeView1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TreeView1.DrawMode = System.Windows.Forms.TreeViewDrawMode.OwnerDrawText
        Me.TreeView1.HideSelection = False
        Me.TreeView1.ImageIndex = 0
        Me.TreeView1.ImageList = Me.ImageList1
        Me.TreeView1.Indent = 19
        Me.TreeView1.ItemHeight = 16
        Me.TreeView1.Location = New System.Drawing.Point(0, 8)
        Me.TreeView1.Name = "TreeView1"
        TreeNode1.ContextMenuStrip = Me.ContextMenuStrip2
        TreeNode1.Name = "Node1"
        TreeNode1.Text = "Node1"
        TreeNode2.Name = "Node2"
        TreeNode2.Text = "Node2"
        TreeNode3.ContextMenuStrip = Me.ContextMenuStrip1
        TreeNode3.ImageIndex = 1
        TreeNode3.Name = "Node0"
        TreeNode3.SelectedImageIndex = 1
        TreeNode3.Text = "Media Players"
        Me.TreeView1.Nodes.AddRange(New System.Windows.Forms.TreeNode() {TreeNode3})
        Me.TreeView1.SelectedImageIndex = 0
        Me.TreeView1.Size = New System.Drawing.Size(133, 240)
        Me.TreeView1.TabIndex = 1
        '
        'Splitter2
        '
        Me.Splitter2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Splitter2.Cursor = System.Windows.Forms.Cursors.Arrow
        Me.Splitter2.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Splitter2.Location = New System.Drawing.Point(0, 248)
        Me.Splitter2.Name = "Splitter2"
        Me.Splitter2.Size = New System.Drawing.Size(133, 3)
        Me.Splitter2.TabIndex = 2
        Me.Splitter2.TabStop = False
        '
        'PanelLegend
        '
        Me.PanelLegend.BackColor = System.Drawing.SystemColors.Control
        Me.PanelLegend.Controls.Add(Me.Label5)
        Me.PanelLegend.Controls.Add(Me.Label4)
        Me.PanelLegend.Controls.Add(Me.PictureBox2)
        Me.PanelLegend.Controls.Add(Me.PictureBox1)
        Me.PanelLegend.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.PanelLegend.Location = New System.Drawing.Point(0, 251)
        Me.PanelLegend.MaximumSize = New System.Drawing.Size(0, 71)
        Me.PanelLegend.MinimumSize = New System.Drawing.Size(0, 71)
        Me.PanelLegend.Name = "PanelLegend"
        Me.PanelLegend.Size = New System.Drawing.Size(133, 71)
        Me.PanelLegend.TabIndex = 1
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(34, 41)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(93, 13)
        Me.Label5.TabIndex = 3
        Me.Label5.Text = "no communication"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(34, 19)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(65, 13)
        Me.Label4.TabIndex = 2
        Me.Label4.Text = "player found"
        '
        'PictureBox2
        '
        Me.PictureBox2.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.PictureBox2.Image = CType(resources.GetObject("PictureBox2.Image"), System.Drawing.Image)
        Me.PictureBox2.Location = New System.Drawing.Point(13, 17)
        Me.PictureBox2.Name = "PictureBox2"
        Me.PictureBox2.Size = New System.Drawing.Size(17, 18)
        Me.PictureBox2.TabIndex = 1
        Me.PictureBox2.TabStop = False
        '
        'PictureBox1
        '
        Me.PictureBox1.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.PictureBox1.Image = CType(resources.GetObject("PictureBox1.Image"), System.Drawing.Image)
        Me.PictureBox1.Location = New System.Drawing.Point(13, 41)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(17, 18)
        Me.PictureBox1.TabIndex = 0
        Me.PictureBox1.TabStop = False
        '
        'CheckForUpdatesToolStripMenuItem
        '
        Me.CheckForUpdatesToolStripMenuItem.Name = "CheckForUpdatesToolStripMenuItem"
        Me.CheckForUpdatesToolStripMenuItem.Size = New System.Drawing.Size(211, 22)
        Me.CheckForUpdatesToolStripMenuItem.Text = "Check For Updates"
        '
        'Main
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(608, 346)
        Me.Controls.Add(Me.Splitter1)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.Panel2)
        Me.Controls.Add(Me.MenuStrip1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MainMenuStrip = Me.MenuStrip1
        Me.MinimumSize = New System.Drawing.Size(200, 100)
        Me.Name = "Main"
        Me.Text = "Quick Sign for HD300ZX"
        Me.ContextMenuStrip2.ResumeLayout(False)
        Me.ContextMenuStrip1.ResumeLayout(False)
        CType(Me.DataSet1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DataTable1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DataTable2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.MenuStrip1.ResumeLayout(False)
        Me.MenuStrip1.PerformLayout()
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.Panel2.ResumeLayout(False)
        Me.PanelLegend.ResumeLayout(False)
        Me.PanelLegend.PerformLayout()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents DataSet1 As System.Data.DataSet
    Friend WithEvents DataTable1 As System.Data.DataTable
    Friend WithEvents DataColumn1 As System.Data.DataColumn
    Friend WithEvents DataColumn2 As System.Data.DataColumn
    Friend WithEvents ContextMenuStrip1 As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents ToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuStrip1 As System.Windows.Forms.MenuStrip
    Friend WithEvents ToolStripMenuItem3 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TreeView1 As System.Windows.Forms.TreeView
    Friend WithEvents ToolStripMenuItem5 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents ImageList1 As System.Windows.Forms.ImageList
    Friend WithEvents AboutToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents AboutCyreVioToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents lbPlayList As System.Windows.Forms.ListBox
    Friend WithEvents btnEditPlayList As System.Windows.Forms.Button
    Friend WithEvents DataTable2 As System.Data.DataTable
    Friend WithEvents DataColumn4 As System.Data.DataColumn
    Friend WithEvents DataColumn5 As System.Data.DataColumn
    Friend WithEvents DataColumn6 As System.Data.DataColumn
    Friend WithEvents btnLoadPlayer As System.Windows.Forms.Button
    Friend WithEvents btnPlayerStatus As System.Windows.Forms.Button
    Friend WithEvents ExitToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents PlayersToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents AddRemoveToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents HelpToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents HelpProvider1 As System.Windows.Forms.HelpProvider
    Friend WithEvents DataColumn3 As System.Data.DataColumn
    Friend WithEvents LoadAllPlayersToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents btnFilemanager As System.Windows.Forms.Button
    Friend WithEvents ContextMenuStrip2 As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents EditToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents DeleteToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cbFullPath As System.Windows.Forms.CheckBox
    Friend WithEvents PanelLegend As System.Windows.Forms.Panel
    Friend WithEvents Splitter1 As System.Windows.Forms.Splitter
    Friend WithEvents Splitter2 As System.Windows.Forms.Splitter
    Friend WithEvents PictureBox2 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents DataColumn7 As System.Data.DataColumn
    Friend WithEvents DataColumn8 As System.Data.DataColumn
    Friend WithEvents DataColumn9 As System.Data.DataColumn
    Friend WithEvents DataColumn10 As System.Data.DataColumn
    Friend WithEvents lblPlayerName As System.Windows.Forms.Label
    Friend WithEvents lblIPAddress As System.Windows.Forms.Label
    Friend WithEvents EditToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents DeleteToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents DataColumn11 As System.Data.DataColumn
    Friend WithEvents DataColumn12 As System.Data.DataColumn
    Friend WithEvents DeleteAllPlayersToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents DelateAllPlayersToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ConfigurationToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents PlayerSearchToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents DefaultSetupToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CheckForUpdatesToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem

End Class
