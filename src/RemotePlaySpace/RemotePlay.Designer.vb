Namespace RemotePlaySpace
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class RemotePlay
    Inherits System.Windows.Forms.Form

    Friend WithEvents StatusStrip1 As System.Windows.Forms.StatusStrip
    Friend WithEvents leftdbmeter As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents rightdbmeter As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents MenuStrip1 As System.Windows.Forms.MenuStrip
    Friend WithEvents FileToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents OptionsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents AboutToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents HelpToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents AudioReceiveToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ClientPanel As System.Windows.Forms.Panel
    Friend WithEvents livewiresourcenumber As System.Windows.Forms.NumericUpDown
    Friend WithEvents WaveformPainter2 As NAudio.Gui.WaveformPainter
    Friend WithEvents WaveformPainter3 As NAudio.Gui.WaveformPainter
    Friend WithEvents ProgressBarGradient1 As User.Windows.Forms.ProgressBarGradient
    Friend WithEvents ProgressBarGradient2 As User.Windows.Forms.ProgressBarGradient
    Friend WithEvents ColumnHeader1 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader2 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader3 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader4 As System.Windows.Forms.ColumnHeader
    Friend WithEvents NotifyIcon1 As System.Windows.Forms.NotifyIcon
    Friend WithEvents AboutRemotePlayToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents DecodingToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents sourcename As System.Windows.Forms.ColumnHeader
    Friend WithEvents sourcenumber As System.Windows.Forms.ColumnHeader
    Friend WithEvents terminalname As System.Windows.Forms.ColumnHeader
    Friend WithEvents terminaladdr As System.Windows.Forms.ColumnHeader
    Friend WithEvents ConnectToServerToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents server_ip As System.Windows.Forms.ToolStripTextBox
    Friend WithEvents playlabelbutton As System.Windows.Forms.Label
    Friend WithEvents ShapeContainer1 As Microsoft.VisualBasic.PowerPacks.ShapeContainer
    Friend WithEvents playbutton As Microsoft.VisualBasic.PowerPacks.RectangleShape
    Friend WithEvents playicon As System.Windows.Forms.PictureBox
    Friend WithEvents stopicon As System.Windows.Forms.PictureBox
    Friend WithEvents stopbuttonlabel As System.Windows.Forms.Label
    Friend WithEvents stopbutton As Microsoft.VisualBasic.PowerPacks.RectangleShape
    Friend WithEvents Button10 As PresetButton
    Friend WithEvents Button2 As PresetButton
    Friend WithEvents Button1 As PresetButton
    Friend WithEvents Button3 As PresetButton
    Friend WithEvents Button4 As PresetButton
    Friend WithEvents Button5 As PresetButton
    Friend WithEvents Button6 As PresetButton
    Friend WithEvents Button7 As PresetButton
    Friend WithEvents Button8 As PresetButton
    Friend WithEvents Button9 As PresetButton
    Friend WithEvents EditNodeIconToolStripMenuItem2 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents DeleteNodeToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents RenameNameToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents showsourcebutton As Microsoft.VisualBasic.PowerPacks.RectangleShape
    Friend WithEvents showuserbutton As Microsoft.VisualBasic.PowerPacks.RectangleShape
    Friend WithEvents showsourcelabel As System.Windows.Forms.Label
    Friend WithEvents showuserlabel As System.Windows.Forms.Label
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.MenuStrip1 = New System.Windows.Forms.MenuStrip()
        Me.FileToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ConnectToServerToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.server_ip = New System.Windows.Forms.ToolStripTextBox()
        Me.ToolStripMenuItem11 = New System.Windows.Forms.ToolStripSeparator()
        Me.serverlist1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.serverlist2 = New System.Windows.Forms.ToolStripMenuItem()
        Me.serverlist3 = New System.Windows.Forms.ToolStripMenuItem()
        Me.serverlist4 = New System.Windows.Forms.ToolStripMenuItem()
        Me.serverlist5 = New System.Windows.Forms.ToolStripMenuItem()
        Me.serverlist6 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem12 = New System.Windows.Forms.ToolStripSeparator()
        Me.SaveUserSourcesToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ExportToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ImportToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.OptionsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.AudioReceiveToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.DecodingToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.BasicToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.AdvancedToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ViewToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ShowBufferToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ShowDBToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.HelpToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.AboutRemotePlayToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.StatusStrip1 = New System.Windows.Forms.StatusStrip()
        Me.connect_status = New System.Windows.Forms.ToolStripStatusLabel()
        Me.ToolStripStatusLabel1 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.leftdbmeter = New System.Windows.Forms.ToolStripStatusLabel()
        Me.rightdbmeter = New System.Windows.Forms.ToolStripStatusLabel()
        Me.progressBarBuffer = New System.Windows.Forms.ToolStripProgressBar()
        Me.buffersize = New System.Windows.Forms.ToolStripStatusLabel()
        Me.ClientPanel = New System.Windows.Forms.Panel()
        Me.livewiresourcenumber = New System.Windows.Forms.NumericUpDown()
        Me.PresetButton1 = New RemotePlayClient.RemotePlaySpace.PresetButton()
        Me.fromsource = New System.Windows.Forms.RadioButton()
        Me.tosource = New System.Windows.Forms.RadioButton()
        Me.source_name = New System.Windows.Forms.Label()
        Me.playicon = New System.Windows.Forms.PictureBox()
        Me.playlabelbutton = New System.Windows.Forms.Label()
        Me.stopicon = New System.Windows.Forms.PictureBox()
        Me.stopbuttonlabel = New System.Windows.Forms.Label()
        Me.TrackBar1 = New gTrackBar.gTrackBar()
        Me.WaveformPainter2 = New NAudio.Gui.WaveformPainter()
        Me.WaveformPainter3 = New NAudio.Gui.WaveformPainter()
        Me.ProgressBarGradient1 = New User.Windows.Forms.ProgressBarGradient()
        Me.ProgressBarGradient2 = New User.Windows.Forms.ProgressBarGradient()
        Me.Button1 = New RemotePlayClient.RemotePlaySpace.PresetButton()
        Me.Button2 = New RemotePlayClient.RemotePlaySpace.PresetButton()
        Me.Button3 = New RemotePlayClient.RemotePlaySpace.PresetButton()
        Me.Button4 = New RemotePlayClient.RemotePlaySpace.PresetButton()
        Me.Button5 = New RemotePlayClient.RemotePlaySpace.PresetButton()
        Me.Button6 = New RemotePlayClient.RemotePlaySpace.PresetButton()
        Me.Button7 = New RemotePlayClient.RemotePlaySpace.PresetButton()
        Me.Button8 = New RemotePlayClient.RemotePlaySpace.PresetButton()
        Me.Button9 = New RemotePlayClient.RemotePlaySpace.PresetButton()
        Me.Button10 = New RemotePlayClient.RemotePlaySpace.PresetButton()
        Me.ContextMenuStrip1 = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.ClearPresetToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.RenamePresetToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.showsourcelabel = New System.Windows.Forms.Label()
        Me.showuserlabel = New System.Windows.Forms.Label()
        Me.ShapeContainer1 = New Microsoft.VisualBasic.PowerPacks.ShapeContainer()
        Me.playbutton = New Microsoft.VisualBasic.PowerPacks.RectangleShape()
        Me.stopbutton = New Microsoft.VisualBasic.PowerPacks.RectangleShape()
        Me.showsourcebutton = New Microsoft.VisualBasic.PowerPacks.RectangleShape()
        Me.showuserbutton = New Microsoft.VisualBasic.PowerPacks.RectangleShape()
        Me.TreeView1 = New RemotePlayClient.RemotePlaySpace.DragAndDropTreeView()
        Me.UpdateDevice = New RemotePlayClient.RemotePlaySpace.CCContextMenu()
        Me.GetServerSourcesToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.LauchBrowserToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.TreeView2 = New RemotePlayClient.RemotePlaySpace.DragAndDropTreeView()
        Me.CCMulti = New RemotePlayClient.RemotePlaySpace.CCContextMenu()
        Me.AddNewGroupToolStripMenuItem3 = New System.Windows.Forms.ToolStripMenuItem()
        Me.EditNodeIconToolStripMenuItem2 = New System.Windows.Forms.ToolStripMenuItem()
        Me.CutToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.CopyToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.PasteToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.DeleteNodeToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.RenameNameToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.CollapseAllToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ExpandAllToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem5 = New System.Windows.Forms.ToolStripSeparator()
        Me.LaunchBrowserToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.minimizebox1 = New System.Windows.Forms.PictureBox()
        Me.closebox = New System.Windows.Forms.PictureBox()
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.AutoSave = New System.Windows.Forms.Timer(Me.components)
        Me.saveuserconfig = New System.Windows.Forms.SaveFileDialog()
        Me.loaduserconfig = New System.Windows.Forms.OpenFileDialog()
        Me.NotifyIcon1 = New System.Windows.Forms.NotifyIcon(Me.components)
        Me.MenuStrip1.SuspendLayout()
        Me.StatusStrip1.SuspendLayout()
        Me.ClientPanel.SuspendLayout()
        CType(Me.livewiresourcenumber, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.playicon, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.stopicon, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.minimizebox1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.closebox, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ContextMenuStrip1.SuspendLayout()
        Me.UpdateDevice.SuspendLayout()
        Me.CCMulti.SuspendLayout()
        Me.SuspendLayout()
        '
        'MenuStrip1
        '
        Me.MenuStrip1.BackColor = System.Drawing.Color.FromArgb(CType(CType(245, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(245, Byte), Integer))
        Me.MenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.FileToolStripMenuItem, Me.OptionsToolStripMenuItem, Me.ViewToolStripMenuItem, Me.HelpToolStripMenuItem})
        Me.MenuStrip1.Location = New System.Drawing.Point(0, 0)
        Me.MenuStrip1.Name = "MenuStrip1"
        Me.MenuStrip1.Size = New System.Drawing.Size(485, 24)
        Me.MenuStrip1.TabIndex = 0
        Me.MenuStrip1.Text = "MenuStrip1"
        '
        'FileToolStripMenuItem
        '
        Me.FileToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ConnectToServerToolStripMenuItem, Me.ToolStripMenuItem12, Me.SaveUserSourcesToolStripMenuItem, Me.ExportToolStripMenuItem, Me.ImportToolStripMenuItem})
        Me.FileToolStripMenuItem.Name = "FileToolStripMenuItem"
        Me.FileToolStripMenuItem.Size = New System.Drawing.Size(37, 20)
        Me.FileToolStripMenuItem.Text = "File"
        '
        'ConnectToServerToolStripMenuItem
        '
        Me.ConnectToServerToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.server_ip, Me.ToolStripMenuItem11, Me.serverlist1, Me.serverlist2, Me.serverlist3, Me.serverlist4, Me.serverlist5, Me.serverlist6})
        Me.ConnectToServerToolStripMenuItem.Name = "ConnectToServerToolStripMenuItem"
        Me.ConnectToServerToolStripMenuItem.Size = New System.Drawing.Size(180, 22)
        Me.ConnectToServerToolStripMenuItem.Text = "Connect to Server"
        '
        'server_ip
        '
        Me.server_ip.Name = "server_ip"
        Me.server_ip.Size = New System.Drawing.Size(150, 23)
        '
        'ToolStripMenuItem11
        '
        Me.ToolStripMenuItem11.Name = "ToolStripMenuItem11"
        Me.ToolStripMenuItem11.Size = New System.Drawing.Size(177, 6)
        '
        'serverlist1
        '
        Me.serverlist1.Name = "serverlist1"
        Me.serverlist1.Size = New System.Drawing.Size(180, 22)
        Me.serverlist1.Text = ""
        Me.serverlist1.Visible = False
        '
        'serverlist2
        '
        Me.serverlist2.Name = "serverlist2"
        Me.serverlist2.Size = New System.Drawing.Size(180, 22)
        Me.serverlist2.Text = ""
        Me.serverlist2.Visible = False
        '
        'serverlist3
        '
        Me.serverlist3.Name = "serverlist3"
        Me.serverlist3.Size = New System.Drawing.Size(180, 22)
        Me.serverlist3.Text = ""
        Me.serverlist3.Visible = False
        '
        'serverlist4
        '
        Me.serverlist4.Name = "serverlist4"
        Me.serverlist4.Size = New System.Drawing.Size(180, 22)
        Me.serverlist4.Text = ""
        Me.serverlist4.Visible = False
        '
        'serverlist5
        '
        Me.serverlist5.Name = "serverlist5"
        Me.serverlist5.Size = New System.Drawing.Size(180, 22)
        Me.serverlist5.Text = ""
        Me.serverlist5.Visible = False
        '
        'serverlist6
        '
        Me.serverlist6.Name = "serverlist6"
        Me.serverlist6.Size = New System.Drawing.Size(180, 22)
        Me.serverlist6.Text = ""
        Me.serverlist6.Visible = False
        '
        'ToolStripMenuItem12
        '
        Me.ToolStripMenuItem12.Name = "ToolStripMenuItem12"
        Me.ToolStripMenuItem12.Size = New System.Drawing.Size(177, 6)
        '
        'SaveUserSourcesToolStripMenuItem
        '
        Me.SaveUserSourcesToolStripMenuItem.Name = "SaveUserSourcesToolStripMenuItem"
        Me.SaveUserSourcesToolStripMenuItem.Size = New System.Drawing.Size(180, 22)
        Me.SaveUserSourcesToolStripMenuItem.Text = "Save User Sources"
        '
        'ExportToolStripMenuItem
        '
        Me.ExportToolStripMenuItem.Name = "ExportToolStripMenuItem"
        Me.ExportToolStripMenuItem.Size = New System.Drawing.Size(180, 22)
        Me.ExportToolStripMenuItem.Text = "Export User Sources..."
        '
        'ImportToolStripMenuItem
        '
        Me.ImportToolStripMenuItem.Name = "ImportToolStripMenuItem"
        Me.ImportToolStripMenuItem.Size = New System.Drawing.Size(180, 22)
        Me.ImportToolStripMenuItem.Text = "Import User Sources..."
        '
        'OptionsToolStripMenuItem
        '
        Me.OptionsToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.AudioReceiveToolStripMenuItem, Me.DecodingToolStripMenuItem, Me.BasicToolStripMenuItem, Me.AdvancedToolStripMenuItem})
        Me.OptionsToolStripMenuItem.Name = "OptionsToolStripMenuItem"
        Me.OptionsToolStripMenuItem.Size = New System.Drawing.Size(61, 20)
        Me.OptionsToolStripMenuItem.Text = "Options"
        '
        'AudioReceiveToolStripMenuItem
        '
        Me.AudioReceiveToolStripMenuItem.Name = "AudioReceiveToolStripMenuItem"
        Me.AudioReceiveToolStripMenuItem.Size = New System.Drawing.Size(180, 22)
        Me.AudioReceiveToolStripMenuItem.Text = "Audio Receive"
        '
        'DecodingToolStripMenuItem
        '
        Me.DecodingToolStripMenuItem.Name = "DecodingToolStripMenuItem"
        Me.DecodingToolStripMenuItem.Size = New System.Drawing.Size(180, 22)
        Me.DecodingToolStripMenuItem.Text = "Decoding"
        '
        'BasicToolStripMenuItem
        '
        Me.BasicToolStripMenuItem.Name = "BasicToolStripMenuItem"
        Me.BasicToolStripMenuItem.Size = New System.Drawing.Size(180, 22)
        Me.BasicToolStripMenuItem.Text = "Basic"
        '
        'AdvancedToolStripMenuItem
        '
        Me.AdvancedToolStripMenuItem.Name = "AdvancedToolStripMenuItem"
        Me.AdvancedToolStripMenuItem.Size = New System.Drawing.Size(180, 22)
        Me.AdvancedToolStripMenuItem.Text = "Advanced"
        '
        'ViewToolStripMenuItem
        '
        Me.ViewToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ShowBufferToolStripMenuItem, Me.ShowDBToolStripMenuItem})
        Me.ViewToolStripMenuItem.Name = "ViewToolStripMenuItem"
        Me.ViewToolStripMenuItem.Size = New System.Drawing.Size(44, 20)
        Me.ViewToolStripMenuItem.Text = "View"
        '
        'ShowBufferToolStripMenuItem
        '
        Me.ShowBufferToolStripMenuItem.Checked = True
        Me.ShowBufferToolStripMenuItem.CheckState = System.Windows.Forms.CheckState.Checked
        Me.ShowBufferToolStripMenuItem.Name = "ShowBufferToolStripMenuItem"
        Me.ShowBufferToolStripMenuItem.Size = New System.Drawing.Size(180, 22)
        Me.ShowBufferToolStripMenuItem.Text = "Show Buffer"
        '
        'ShowDBToolStripMenuItem
        '
        Me.ShowDBToolStripMenuItem.Checked = True
        Me.ShowDBToolStripMenuItem.CheckState = System.Windows.Forms.CheckState.Checked
        Me.ShowDBToolStripMenuItem.Name = "ShowDBToolStripMenuItem"
        Me.ShowDBToolStripMenuItem.Size = New System.Drawing.Size(180, 22)
        Me.ShowDBToolStripMenuItem.Text = "Show dB meters"
        '
        'HelpToolStripMenuItem
        '
        Me.HelpToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.AboutRemotePlayToolStripMenuItem})
        Me.HelpToolStripMenuItem.Name = "HelpToolStripMenuItem"
        Me.HelpToolStripMenuItem.Size = New System.Drawing.Size(44, 20)
        Me.HelpToolStripMenuItem.Text = "Help"
        '
        'AboutRemotePlayToolStripMenuItem
        '
        Me.AboutRemotePlayToolStripMenuItem.Name = "AboutRemotePlayToolStripMenuItem"
        Me.AboutRemotePlayToolStripMenuItem.Size = New System.Drawing.Size(180, 22)
        Me.AboutRemotePlayToolStripMenuItem.Text = "About RemotePlayClient"
        '
        'StatusStrip1
        '
        Me.StatusStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.connect_status, Me.ToolStripStatusLabel1, Me.leftdbmeter, Me.rightdbmeter, Me.progressBarBuffer, Me.buffersize})
        Me.StatusStrip1.Location = New System.Drawing.Point(0, 618)
        Me.StatusStrip1.Name = "StatusStrip1"
        Me.StatusStrip1.Size = New System.Drawing.Size(485, 22)
        Me.StatusStrip1.SizingGrip = False
        Me.StatusStrip1.TabIndex = 1
        Me.StatusStrip1.Text = "StatusStrip1"
        '
        'connect_status
        '
        Me.connect_status.Image = Global.RemotePlayClient.My.Resources.Resources.idle
        Me.connect_status.Name = "connect_status"
        Me.connect_status.Size = New System.Drawing.Size(101, 17)
        Me.connect_status.Text = "Not Connected"
        '
        'ToolStripStatusLabel1
        '
        Me.ToolStripStatusLabel1.Name = "playing_status"
        Me.ToolStripStatusLabel1.Size = New System.Drawing.Size(51, 17)
        Me.ToolStripStatusLabel1.Text = "Stopped"
        '
        'leftdbmeter
        '
        Me.leftdbmeter.Name = "leftdbmeter"
        Me.leftdbmeter.Size = New System.Drawing.Size(72, 17)
        Me.leftdbmeter.Text = "L: -50.00 dB"
        '
        'rightdbmeter
        '
        Me.rightdbmeter.Name = "rightdbmeter"
        Me.rightdbmeter.Size = New System.Drawing.Size(72, 17)
        Me.rightdbmeter.Text = "R: -50.00 dB"
        '
        'progressBarBuffer
        '
        Me.progressBarBuffer.Name = "progressBarBuffer"
        Me.progressBarBuffer.Size = New System.Drawing.Size(60, 16)
        '
        'buffersize
        '
        Me.buffersize.Name = "buffersize"
        Me.buffersize.Size = New System.Drawing.Size(32, 17)
        Me.buffersize.Text = "0.0 s"
        '
        'ClientPanel
        '
        Me.ClientPanel.Controls.Add(Me.livewiresourcenumber)
        Me.ClientPanel.Controls.Add(Me.PresetButton1)
        Me.ClientPanel.Controls.Add(Me.fromsource)
        Me.ClientPanel.Controls.Add(Me.tosource)
        Me.ClientPanel.Controls.Add(Me.source_name)
        Me.ClientPanel.Controls.Add(Me.playicon)
        Me.ClientPanel.Controls.Add(Me.playlabelbutton)
        Me.ClientPanel.Controls.Add(Me.stopicon)
        Me.ClientPanel.Controls.Add(Me.stopbuttonlabel)
        Me.ClientPanel.Controls.Add(Me.TrackBar1)
        Me.ClientPanel.Controls.Add(Me.WaveformPainter2)
        Me.ClientPanel.Controls.Add(Me.WaveformPainter3)
        Me.ClientPanel.Controls.Add(Me.ProgressBarGradient1)
        Me.ClientPanel.Controls.Add(Me.ProgressBarGradient2)
        Me.ClientPanel.Controls.Add(Me.Button1)
        Me.ClientPanel.Controls.Add(Me.Button2)
        Me.ClientPanel.Controls.Add(Me.Button3)
        Me.ClientPanel.Controls.Add(Me.Button4)
        Me.ClientPanel.Controls.Add(Me.Button5)
        Me.ClientPanel.Controls.Add(Me.Button6)
        Me.ClientPanel.Controls.Add(Me.Button7)
        Me.ClientPanel.Controls.Add(Me.Button8)
        Me.ClientPanel.Controls.Add(Me.Button9)
        Me.ClientPanel.Controls.Add(Me.Button10)
        Me.ClientPanel.Controls.Add(Me.showsourcelabel)
        Me.ClientPanel.Controls.Add(Me.showuserlabel)
        Me.ClientPanel.Controls.Add(Me.ShapeContainer1)
        Me.ClientPanel.Location = New System.Drawing.Point(0, 24)
        Me.ClientPanel.Name = "ClientPanel"
        Me.ClientPanel.Size = New System.Drawing.Size(485, 326)
        Me.ClientPanel.TabIndex = 2
        '
        'livewiresourcenumber
        '
        Me.livewiresourcenumber.AllowDrop = True
        Me.livewiresourcenumber.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.livewiresourcenumber.Maximum = New Decimal(New Integer() {65535, 0, 0, 0})
        Me.livewiresourcenumber.Value = New Decimal(New Integer() {1, 0, 0, 0})
        Me.livewiresourcenumber.Location = New System.Drawing.Point(12, 10)
        Me.livewiresourcenumber.Name = "livewiresourcenumber"
        Me.livewiresourcenumber.Size = New System.Drawing.Size(90, 29)
        Me.livewiresourcenumber.TabIndex = 1
        '
        'PresetButton1
        '
        Me.PresetButton1.Text = "Set"
        Me.PresetButton1.UseVisualStyleBackColor = True
        Me.PresetButton1.Location = New System.Drawing.Point(108, 10)
        Me.PresetButton1.Name = "PresetButton1"
        Me.PresetButton1.Size = New System.Drawing.Size(50, 29)
        Me.PresetButton1.TabIndex = 2
        '
        'fromsource
        '
        Me.fromsource.AutoSize = True
        Me.fromsource.Checked = True
        Me.fromsource.Text = "From Source"
        Me.fromsource.TabStop = True
        Me.fromsource.Location = New System.Drawing.Point(166, 6)
        Me.fromsource.Name = "fromsource"
        Me.fromsource.Size = New System.Drawing.Size(110, 20)
        Me.fromsource.TabIndex = 3
        '
        'tosource
        '
        Me.tosource.AutoSize = True
        Me.tosource.Text = "To Source"
        Me.tosource.Location = New System.Drawing.Point(166, 26)
        Me.tosource.Name = "tosource"
        Me.tosource.Size = New System.Drawing.Size(110, 20)
        Me.tosource.TabIndex = 4
        '
        'source_name
        '
        Me.source_name.Font = New System.Drawing.Font("Segoe UI", 10.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.source_name.Text = ""
        Me.source_name.Location = New System.Drawing.Point(12, 46)
        Me.source_name.Name = "source_name"
        Me.source_name.Size = New System.Drawing.Size(455, 20)
        Me.source_name.TabIndex = 5
        '
        'playicon
        '
        Me.playicon.BackColor = System.Drawing.Color.FromArgb(CType(CType(92, Byte), Integer), CType(CType(184, Byte), Integer), CType(CType(92, Byte), Integer))
        Me.playicon.Image = Global.RemotePlayClient.My.Resources.Resources.glyphicons_174_play_white
        Me.playicon.SizeMode = System.Windows.Forms.PictureBoxSizeMode.CenterImage
        Me.playicon.TabStop = False
        Me.playicon.Location = New System.Drawing.Point(296, 14)
        Me.playicon.Name = "playicon"
        Me.playicon.Size = New System.Drawing.Size(20, 20)
        Me.playicon.TabIndex = 6
        '
        'playlabelbutton
        '
        Me.playlabelbutton.BackColor = System.Drawing.Color.FromArgb(CType(CType(92, Byte), Integer), CType(CType(184, Byte), Integer), CType(CType(92, Byte), Integer))
        Me.playlabelbutton.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.playlabelbutton.ForeColor = System.Drawing.Color.White
        Me.playlabelbutton.Text = "PLAY"
        Me.playlabelbutton.Location = New System.Drawing.Point(320, 14)
        Me.playlabelbutton.Name = "playlabelbutton"
        Me.playlabelbutton.Size = New System.Drawing.Size(52, 21)
        Me.playlabelbutton.TabIndex = 7
        '
        'stopicon
        '
        Me.stopicon.BackColor = System.Drawing.Color.FromArgb(CType(CType(217, Byte), Integer), CType(CType(83, Byte), Integer), CType(CType(79, Byte), Integer))
        Me.stopicon.Image = Global.RemotePlayClient.My.Resources.Resources.cross_red_16x16
        Me.stopicon.SizeMode = System.Windows.Forms.PictureBoxSizeMode.CenterImage
        Me.stopicon.TabStop = False
        Me.stopicon.Location = New System.Drawing.Point(388, 14)
        Me.stopicon.Name = "stopicon"
        Me.stopicon.Size = New System.Drawing.Size(20, 20)
        Me.stopicon.TabIndex = 8
        '
        'stopbuttonlabel
        '
        Me.stopbuttonlabel.BackColor = System.Drawing.Color.FromArgb(CType(CType(217, Byte), Integer), CType(CType(83, Byte), Integer), CType(CType(79, Byte), Integer))
        Me.stopbuttonlabel.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.stopbuttonlabel.ForeColor = System.Drawing.Color.White
        Me.stopbuttonlabel.Text = "STOP"
        Me.stopbuttonlabel.Location = New System.Drawing.Point(412, 14)
        Me.stopbuttonlabel.Name = "stopbuttonlabel"
        Me.stopbuttonlabel.Size = New System.Drawing.Size(52, 21)
        Me.stopbuttonlabel.TabIndex = 9
        '
        'TrackBar1
        '
        Me.TrackBar1.MaxValue = 100
        Me.TrackBar1.Value = 100
        Me.TrackBar1.Location = New System.Drawing.Point(12, 72)
        Me.TrackBar1.Name = "TrackBar1"
        Me.TrackBar1.Size = New System.Drawing.Size(455, 24)
        Me.TrackBar1.TabIndex = 10
        '
        'WaveformPainter2
        '
        Me.WaveformPainter2.AllowDrop = True
        Me.WaveformPainter2.BackColor = System.Drawing.Color.FromArgb(CType(CType(235, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.WaveformPainter2.ForeColor = System.Drawing.Color.FromArgb(CType(CType(38, Byte), Integer), CType(CType(154, Byte), Integer), CType(CType(188, Byte), Integer))
        Me.WaveformPainter2.Location = New System.Drawing.Point(12, 100)
        Me.WaveformPainter2.Name = "WaveformPainter2"
        Me.WaveformPainter2.Size = New System.Drawing.Size(455, 45)
        Me.WaveformPainter2.TabIndex = 11
        '
        'WaveformPainter3
        '
        Me.WaveformPainter3.AllowDrop = True
        Me.WaveformPainter3.BackColor = System.Drawing.Color.FromArgb(CType(CType(235, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.WaveformPainter3.ForeColor = System.Drawing.Color.FromArgb(CType(CType(38, Byte), Integer), CType(CType(154, Byte), Integer), CType(CType(188, Byte), Integer))
        Me.WaveformPainter3.Location = New System.Drawing.Point(12, 148)
        Me.WaveformPainter3.Name = "WaveformPainter3"
        Me.WaveformPainter3.Size = New System.Drawing.Size(455, 45)
        Me.WaveformPainter3.TabIndex = 12
        '
        'ProgressBarGradient1
        '
        Me.ProgressBarGradient1.Location = New System.Drawing.Point(12, 197)
        Me.ProgressBarGradient1.Name = "ProgressBarGradient1"
        Me.ProgressBarGradient1.Size = New System.Drawing.Size(455, 9)
        Me.ProgressBarGradient1.TabIndex = 13
        '
        'ProgressBarGradient2
        '
        Me.ProgressBarGradient2.Location = New System.Drawing.Point(12, 208)
        Me.ProgressBarGradient2.Name = "ProgressBarGradient2"
        Me.ProgressBarGradient2.Size = New System.Drawing.Size(455, 9)
        Me.ProgressBarGradient2.TabIndex = 14
        '
        'Button1
        '
        Me.Button1.AllowDrop = True
        Me.Button1.ContextMenuStrip = Me.ContextMenuStrip1
        Me.Button1.UseVisualStyleBackColor = True
        Me.Button1.Location = New System.Drawing.Point(12, 224)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(87, 28)
        Me.Button1.TabIndex = 15
        '
        'Button2
        '
        Me.Button2.AllowDrop = True
        Me.Button2.ContextMenuStrip = Me.ContextMenuStrip1
        Me.Button2.UseVisualStyleBackColor = True
        Me.Button2.Location = New System.Drawing.Point(104, 224)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(87, 28)
        Me.Button2.TabIndex = 16
        '
        'Button3
        '
        Me.Button3.AllowDrop = True
        Me.Button3.ContextMenuStrip = Me.ContextMenuStrip1
        Me.Button3.UseVisualStyleBackColor = True
        Me.Button3.Location = New System.Drawing.Point(196, 224)
        Me.Button3.Name = "Button3"
        Me.Button3.Size = New System.Drawing.Size(87, 28)
        Me.Button3.TabIndex = 17
        '
        'Button4
        '
        Me.Button4.AllowDrop = True
        Me.Button4.ContextMenuStrip = Me.ContextMenuStrip1
        Me.Button4.UseVisualStyleBackColor = True
        Me.Button4.Location = New System.Drawing.Point(288, 224)
        Me.Button4.Name = "Button4"
        Me.Button4.Size = New System.Drawing.Size(87, 28)
        Me.Button4.TabIndex = 18
        '
        'Button5
        '
        Me.Button5.AllowDrop = True
        Me.Button5.ContextMenuStrip = Me.ContextMenuStrip1
        Me.Button5.UseVisualStyleBackColor = True
        Me.Button5.Location = New System.Drawing.Point(380, 224)
        Me.Button5.Name = "Button5"
        Me.Button5.Size = New System.Drawing.Size(87, 28)
        Me.Button5.TabIndex = 19
        '
        'Button6
        '
        Me.Button6.AllowDrop = True
        Me.Button6.ContextMenuStrip = Me.ContextMenuStrip1
        Me.Button6.UseVisualStyleBackColor = True
        Me.Button6.Location = New System.Drawing.Point(12, 255)
        Me.Button6.Name = "Button6"
        Me.Button6.Size = New System.Drawing.Size(87, 28)
        Me.Button6.TabIndex = 20
        '
        'Button7
        '
        Me.Button7.AllowDrop = True
        Me.Button7.ContextMenuStrip = Me.ContextMenuStrip1
        Me.Button7.UseVisualStyleBackColor = True
        Me.Button7.Location = New System.Drawing.Point(104, 255)
        Me.Button7.Name = "Button7"
        Me.Button7.Size = New System.Drawing.Size(87, 28)
        Me.Button7.TabIndex = 21
        '
        'Button8
        '
        Me.Button8.AllowDrop = True
        Me.Button8.ContextMenuStrip = Me.ContextMenuStrip1
        Me.Button8.UseVisualStyleBackColor = True
        Me.Button8.Location = New System.Drawing.Point(196, 255)
        Me.Button8.Name = "Button8"
        Me.Button8.Size = New System.Drawing.Size(87, 28)
        Me.Button8.TabIndex = 22
        '
        'Button9
        '
        Me.Button9.AllowDrop = True
        Me.Button9.ContextMenuStrip = Me.ContextMenuStrip1
        Me.Button9.UseVisualStyleBackColor = True
        Me.Button9.Location = New System.Drawing.Point(288, 255)
        Me.Button9.Name = "Button9"
        Me.Button9.Size = New System.Drawing.Size(87, 28)
        Me.Button9.TabIndex = 23
        '
        'Button10
        '
        Me.Button10.AllowDrop = True
        Me.Button10.ContextMenuStrip = Me.ContextMenuStrip1
        Me.Button10.UseVisualStyleBackColor = True
        Me.Button10.Location = New System.Drawing.Point(380, 255)
        Me.Button10.Name = "Button10"
        Me.Button10.Size = New System.Drawing.Size(87, 28)
        Me.Button10.TabIndex = 24
        '
        'showsourcelabel
        '
        Me.showsourcelabel.BackColor = System.Drawing.Color.FromArgb(CType(CType(91, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(222, Byte), Integer))
        Me.showsourcelabel.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.showsourcelabel.AutoSize = True
        Me.showsourcelabel.ForeColor = System.Drawing.Color.White
        Me.showsourcelabel.Text = "Show Server Sources"
        Me.showsourcelabel.Location = New System.Drawing.Point(40, 297)
        Me.showsourcelabel.Name = "showsourcelabel"
        Me.showsourcelabel.Size = New System.Drawing.Size(160, 21)
        Me.showsourcelabel.TabIndex = 25
        '
        'showuserlabel
        '
        Me.showuserlabel.BackColor = System.Drawing.Color.FromArgb(CType(CType(91, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(222, Byte), Integer))
        Me.showuserlabel.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.showuserlabel.AutoSize = True
        Me.showuserlabel.ForeColor = System.Drawing.Color.White
        Me.showuserlabel.Text = "Hide User Sources"
        Me.showuserlabel.Location = New System.Drawing.Point(280, 297)
        Me.showuserlabel.Name = "showuserlabel"
        Me.showuserlabel.Size = New System.Drawing.Size(150, 21)
        Me.showuserlabel.TabIndex = 26
        '
        'ShapeContainer1
        '
        Me.ShapeContainer1.Location = New System.Drawing.Point(0, 0)
        Me.ShapeContainer1.Margin = New System.Windows.Forms.Padding(0)
        Me.ShapeContainer1.Name = "ShapeContainer1"
        Me.ShapeContainer1.Shapes.AddRange(New Microsoft.VisualBasic.PowerPacks.Shape() {Me.playbutton, Me.stopbutton, Me.showsourcebutton, Me.showuserbutton})
        Me.ShapeContainer1.Size = New System.Drawing.Size(485, 326)
        Me.ShapeContainer1.TabIndex = 27
        Me.ShapeContainer1.TabStop = False
        '
        'playbutton
        '
        Me.playbutton.BackColor = System.Drawing.Color.FromArgb(CType(CType(92, Byte), Integer), CType(CType(184, Byte), Integer), CType(CType(92, Byte), Integer))
        Me.playbutton.BackStyle = Microsoft.VisualBasic.PowerPacks.BackStyle.Opaque
        Me.playbutton.BorderColor = System.Drawing.Color.FromArgb(CType(CType(92, Byte), Integer), CType(CType(184, Byte), Integer), CType(CType(92, Byte), Integer))
        Me.playbutton.CornerRadius = 5
        Me.playbutton.FillColor = System.Drawing.Color.FromArgb(CType(CType(92, Byte), Integer), CType(CType(184, Byte), Integer), CType(CType(92, Byte), Integer))
        Me.playbutton.Location = New System.Drawing.Point(288, 8)
        Me.playbutton.Name = "playbutton"
        Me.playbutton.Size = New System.Drawing.Size(88, 32)
        '
        'stopbutton
        '
        Me.stopbutton.BackColor = System.Drawing.Color.FromArgb(CType(CType(217, Byte), Integer), CType(CType(83, Byte), Integer), CType(CType(79, Byte), Integer))
        Me.stopbutton.BackStyle = Microsoft.VisualBasic.PowerPacks.BackStyle.Opaque
        Me.stopbutton.BorderColor = System.Drawing.Color.FromArgb(CType(CType(217, Byte), Integer), CType(CType(83, Byte), Integer), CType(CType(79, Byte), Integer))
        Me.stopbutton.CornerRadius = 5
        Me.stopbutton.FillColor = System.Drawing.Color.FromArgb(CType(CType(217, Byte), Integer), CType(CType(83, Byte), Integer), CType(CType(79, Byte), Integer))
        Me.stopbutton.Location = New System.Drawing.Point(380, 8)
        Me.stopbutton.Name = "stopbutton"
        Me.stopbutton.Size = New System.Drawing.Size(88, 32)
        '
        'showsourcebutton
        '
        Me.showsourcebutton.BackColor = System.Drawing.Color.FromArgb(CType(CType(91, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(222, Byte), Integer))
        Me.showsourcebutton.BackStyle = Microsoft.VisualBasic.PowerPacks.BackStyle.Opaque
        Me.showsourcebutton.BorderColor = System.Drawing.Color.FromArgb(CType(CType(91, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(222, Byte), Integer))
        Me.showsourcebutton.CornerRadius = 5
        Me.showsourcebutton.FillColor = System.Drawing.Color.FromArgb(CType(CType(91, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(222, Byte), Integer))
        Me.showsourcebutton.Location = New System.Drawing.Point(12, 292)
        Me.showsourcebutton.Name = "showsourcebutton"
        Me.showsourcebutton.Size = New System.Drawing.Size(220, 30)
        '
        'showuserbutton
        '
        Me.showuserbutton.BackColor = System.Drawing.Color.FromArgb(CType(CType(91, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(222, Byte), Integer))
        Me.showuserbutton.BackStyle = Microsoft.VisualBasic.PowerPacks.BackStyle.Opaque
        Me.showuserbutton.BorderColor = System.Drawing.Color.FromArgb(CType(CType(91, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(222, Byte), Integer))
        Me.showuserbutton.CornerRadius = 5
        Me.showuserbutton.FillColor = System.Drawing.Color.FromArgb(CType(CType(91, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(222, Byte), Integer))
        Me.showuserbutton.Location = New System.Drawing.Point(247, 292)
        Me.showuserbutton.Name = "showuserbutton"
        Me.showuserbutton.Size = New System.Drawing.Size(220, 30)
        '
        'ContextMenuStrip1
        '
        Me.ContextMenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ClearPresetToolStripMenuItem, Me.RenamePresetToolStripMenuItem})
        Me.ContextMenuStrip1.Name = "ContextMenuStrip1"
        Me.ContextMenuStrip1.Size = New System.Drawing.Size(118, 48)
        '
        'ClearPresetToolStripMenuItem
        '
        Me.ClearPresetToolStripMenuItem.Name = "ClearPresetToolStripMenuItem"
        Me.ClearPresetToolStripMenuItem.Size = New System.Drawing.Size(117, 22)
        Me.ClearPresetToolStripMenuItem.Text = "Clear"
        '
        'RenamePresetToolStripMenuItem
        '
        Me.RenamePresetToolStripMenuItem.Name = "RenamePresetToolStripMenuItem"
        Me.RenamePresetToolStripMenuItem.Size = New System.Drawing.Size(117, 22)
        Me.RenamePresetToolStripMenuItem.Text = "Rename"
        '
        'TreeView1
        '
        Me.TreeView1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.TreeView1.Location = New System.Drawing.Point(485, 24)
        Me.TreeView1.Name = "TreeView1"
        Me.TreeView1.Size = New System.Drawing.Size(230, 594)
        Me.TreeView1.TabIndex = 28
        '
        'UpdateDevice
        '
        Me.UpdateDevice.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.GetServerSourcesToolStripMenuItem, Me.LauchBrowserToolStripMenuItem})
        Me.UpdateDevice.Name = "UpdateDevice"
        Me.UpdateDevice.Size = New System.Drawing.Size(180, 48)
        '
        'GetServerSourcesToolStripMenuItem
        '
        Me.GetServerSourcesToolStripMenuItem.Name = "GetServerSourcesToolStripMenuItem"
        Me.GetServerSourcesToolStripMenuItem.Size = New System.Drawing.Size(180, 22)
        Me.GetServerSourcesToolStripMenuItem.Text = "Get Server Sources"
        '
        'LauchBrowserToolStripMenuItem
        '
        Me.LauchBrowserToolStripMenuItem.Name = "LauchBrowserToolStripMenuItem"
        Me.LauchBrowserToolStripMenuItem.Size = New System.Drawing.Size(180, 22)
        Me.LauchBrowserToolStripMenuItem.Text = "Launch Browser"
        '
        'TreeView2
        '
        Me.TreeView2.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.TreeView2.AllowDrop = True
        Me.TreeView2.LabelEdit = True
        Me.TreeView2.Location = New System.Drawing.Point(0, 350)
        Me.TreeView2.Name = "TreeView2"
        Me.TreeView2.Size = New System.Drawing.Size(485, 268)
        Me.TreeView2.TabIndex = 29
        '
        'CCMulti
        '
        Me.CCMulti.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.AddNewGroupToolStripMenuItem3, Me.EditNodeIconToolStripMenuItem2, Me.CutToolStripMenuItem, Me.CopyToolStripMenuItem, Me.PasteToolStripMenuItem, Me.DeleteNodeToolStripMenuItem1, Me.RenameNameToolStripMenuItem, Me.CollapseAllToolStripMenuItem, Me.ExpandAllToolStripMenuItem, Me.ToolStripMenuItem5, Me.LaunchBrowserToolStripMenuItem})
        Me.CCMulti.Name = "CCMulti"
        Me.CCMulti.Size = New System.Drawing.Size(181, 230)
        '
        'AddNewGroupToolStripMenuItem3
        '
        Me.AddNewGroupToolStripMenuItem3.Image = Global.RemotePlayClient.My.Resources.Resources.glyphicons_703_file_plus
        Me.AddNewGroupToolStripMenuItem3.Name = "AddNewGroupToolStripMenuItem3"
        Me.AddNewGroupToolStripMenuItem3.ShortcutKeyDisplayString = "Ctrl+N"
        Me.AddNewGroupToolStripMenuItem3.Size = New System.Drawing.Size(180, 22)
        Me.AddNewGroupToolStripMenuItem3.Text = "Add Group"
        '
        'EditNodeIconToolStripMenuItem2
        '
        Me.EditNodeIconToolStripMenuItem2.Image = Global.RemotePlayClient.My.Resources.Resources.glyphicons_606_text_color
        Me.EditNodeIconToolStripMenuItem2.Name = "EditNodeIconToolStripMenuItem2"
        Me.EditNodeIconToolStripMenuItem2.Size = New System.Drawing.Size(180, 22)
        Me.EditNodeIconToolStripMenuItem2.Text = "Edit Node Icon"
        '
        'CutToolStripMenuItem
        '
        Me.CutToolStripMenuItem.Image = Global.RemotePlayClient.My.Resources.Resources.glyphicons_599_scissors_alt
        Me.CutToolStripMenuItem.Name = "CutToolStripMenuItem"
        Me.CutToolStripMenuItem.ShortcutKeyDisplayString = "Ctrl+X"
        Me.CutToolStripMenuItem.Size = New System.Drawing.Size(180, 22)
        Me.CutToolStripMenuItem.Text = "Cut"
        '
        'CopyToolStripMenuItem
        '
        Me.CopyToolStripMenuItem.Image = Global.RemotePlayClient.My.Resources.Resources.glyphicons_512_copy
        Me.CopyToolStripMenuItem.Name = "CopyToolStripMenuItem"
        Me.CopyToolStripMenuItem.ShortcutKeyDisplayString = "Ctrl+C"
        Me.CopyToolStripMenuItem.Size = New System.Drawing.Size(180, 22)
        Me.CopyToolStripMenuItem.Text = "Copy"
        '
        'PasteToolStripMenuItem
        '
        Me.PasteToolStripMenuItem.Image = Global.RemotePlayClient.My.Resources.Resources.glyphicons_513_paste
        Me.PasteToolStripMenuItem.Name = "PasteToolStripMenuItem"
        Me.PasteToolStripMenuItem.ShortcutKeyDisplayString = "Ctrl+V"
        Me.PasteToolStripMenuItem.Size = New System.Drawing.Size(180, 22)
        Me.PasteToolStripMenuItem.Text = "Paste"
        '
        'DeleteNodeToolStripMenuItem1
        '
        Me.DeleteNodeToolStripMenuItem1.Image = Global.RemotePlayClient.My.Resources.Resources.glyphicons_704_file_minus
        Me.DeleteNodeToolStripMenuItem1.Name = "DeleteNodeToolStripMenuItem1"
        Me.DeleteNodeToolStripMenuItem1.Size = New System.Drawing.Size(180, 22)
        Me.DeleteNodeToolStripMenuItem1.Text = "Delete"
        '
        'RenameNameToolStripMenuItem
        '
        Me.RenameNameToolStripMenuItem.Name = "RenameNameToolStripMenuItem"
        Me.RenameNameToolStripMenuItem.Size = New System.Drawing.Size(180, 22)
        Me.RenameNameToolStripMenuItem.Text = "Rename"
        '
        'CollapseAllToolStripMenuItem
        '
        Me.CollapseAllToolStripMenuItem.Image = Global.RemotePlayClient.My.Resources.Resources.glyphicons_192_minus_sign
        Me.CollapseAllToolStripMenuItem.Name = "CollapseAllToolStripMenuItem"
        Me.CollapseAllToolStripMenuItem.Size = New System.Drawing.Size(180, 22)
        Me.CollapseAllToolStripMenuItem.Text = "Collapse All"
        '
        'ExpandAllToolStripMenuItem
        '
        Me.ExpandAllToolStripMenuItem.Image = Global.RemotePlayClient.My.Resources.Resources.glyphicons_191_plus_sign
        Me.ExpandAllToolStripMenuItem.Name = "ExpandAllToolStripMenuItem"
        Me.ExpandAllToolStripMenuItem.Size = New System.Drawing.Size(180, 22)
        Me.ExpandAllToolStripMenuItem.Text = "Expand All"
        '
        'ToolStripMenuItem5
        '
        Me.ToolStripMenuItem5.Name = "ToolStripMenuItem5"
        Me.ToolStripMenuItem5.Size = New System.Drawing.Size(177, 6)
        Me.ToolStripMenuItem5.Visible = False
        '
        'LaunchBrowserToolStripMenuItem
        '
        Me.LaunchBrowserToolStripMenuItem.Name = "LaunchBrowserToolStripMenuItem"
        Me.LaunchBrowserToolStripMenuItem.Size = New System.Drawing.Size(180, 22)
        Me.LaunchBrowserToolStripMenuItem.Text = "Launch Browser"
        Me.LaunchBrowserToolStripMenuItem.Visible = False
        '
        'minimizebox1
        '
        Me.minimizebox1.Image = Global.RemotePlayClient.My.Resources.Resources.glyphicons_215_resize_small
        Me.minimizebox1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.minimizebox1.TabStop = False
        Me.minimizebox1.Location = New System.Drawing.Point(405, 4)
        Me.minimizebox1.Name = "minimizebox1"
        Me.minimizebox1.Size = New System.Drawing.Size(16, 16)
        Me.minimizebox1.TabIndex = 30
        '
        'closebox
        '
        Me.closebox.Image = Global.RemotePlayClient.My.Resources.Resources.cross_red_16x16
        Me.closebox.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.closebox.TabStop = False
        Me.closebox.Location = New System.Drawing.Point(437, 4)
        Me.closebox.Name = "closebox"
        Me.closebox.Size = New System.Drawing.Size(16, 16)
        Me.closebox.TabIndex = 31
        '
        'Timer1
        '
        Me.Timer1.Interval = 100
        '
        'AutoSave
        '
        Me.AutoSave.Enabled = True
        Me.AutoSave.Interval = 60000
        '
        'saveuserconfig
        '
        Me.saveuserconfig.DefaultExt = "xml"
        '
        'loaduserconfig
        '
        Me.loaduserconfig.Filter = "User List Config (*.xml*)|*.xml"
        '
        'NotifyIcon1
        '
        Me.NotifyIcon1.Icon = Global.RemotePlayClient.My.Resources.Resources._64
        Me.NotifyIcon1.Text = "RemotePlayClient"
        '
        'RemotePlay
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(485, 640)
        Me.Controls.Add(Me.minimizebox1)
        Me.Controls.Add(Me.closebox)
        Me.Controls.Add(Me.TreeView2)
        Me.Controls.Add(Me.TreeView1)
        Me.Controls.Add(Me.ClientPanel)
        Me.Controls.Add(Me.StatusStrip1)
        Me.Controls.Add(Me.MenuStrip1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Icon = Global.RemotePlayClient.My.Resources.Resources._64
        Me.MainMenuStrip = Me.MenuStrip1
        Me.Name = "RemotePlay"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "RemotePlayClient"
        Me.MenuStrip1.ResumeLayout(False)
        Me.MenuStrip1.PerformLayout()
        Me.StatusStrip1.ResumeLayout(False)
        Me.StatusStrip1.PerformLayout()
        Me.ClientPanel.ResumeLayout(False)
        Me.ClientPanel.PerformLayout()
        CType(Me.livewiresourcenumber, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.playicon, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.stopicon, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.minimizebox1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.closebox, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ContextMenuStrip1.ResumeLayout(False)
        Me.UpdateDevice.ResumeLayout(False)
        Me.CCMulti.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
End Class
End Namespace
