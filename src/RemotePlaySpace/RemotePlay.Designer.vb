Namespace RemotePlaySpace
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
    Friend WithEvents AudioRecieveToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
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
End Class
End Namespace
