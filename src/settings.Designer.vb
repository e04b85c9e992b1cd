<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class settings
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
        Me.udpportlabel = New System.Windows.Forms.Label()
        Me.udpport = New System.Windows.Forms.NumericUpDown()
        Me.controlportlabel = New System.Windows.Forms.Label()
        Me.controlport = New System.Windows.Forms.NumericUpDown()
        Me.waveoutlabel = New System.Windows.Forms.Label()
        Me.waveoutcombo = New System.Windows.Forms.ComboBox()
        Me.minbufferlabel = New System.Windows.Forms.Label()
        Me.minbuffer = New System.Windows.Forms.NumericUpDown()
        Me.requireminbuffer = New System.Windows.Forms.CheckBox()
        Me.savebtn = New System.Windows.Forms.Button()
        Me.cancelbtn = New System.Windows.Forms.Button()
        CType(Me.udpport, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.controlport, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.minbuffer, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'udpportlabel
        '
        Me.udpportlabel.AutoSize = True
        Me.udpportlabel.Location = New System.Drawing.Point(12, 15)
        Me.udpportlabel.Name = "udpportlabel"
        Me.udpportlabel.Size = New System.Drawing.Size(94, 13)
        Me.udpportlabel.TabIndex = 0
        Me.udpportlabel.Text = "UDP receive port:"
        '
        'udpport
        '
        Me.udpport.Location = New System.Drawing.Point(130, 12)
        Me.udpport.Maximum = New Decimal(New Integer() {65535, 0, 0, 0})
        Me.udpport.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.udpport.Name = "udpport"
        Me.udpport.Size = New System.Drawing.Size(80, 20)
        Me.udpport.TabIndex = 1
        Me.udpport.Value = New Decimal(New Integer() {9001, 0, 0, 0})
        '
        'controlportlabel
        '
        Me.controlportlabel.AutoSize = True
        Me.controlportlabel.Location = New System.Drawing.Point(12, 41)
        Me.controlportlabel.Name = "controlportlabel"
        Me.controlportlabel.Size = New System.Drawing.Size(98, 13)
        Me.controlportlabel.TabIndex = 2
        Me.controlportlabel.Text = "Server control port:"
        '
        'controlport
        '
        Me.controlport.Location = New System.Drawing.Point(130, 38)
        Me.controlport.Maximum = New Decimal(New Integer() {65535, 0, 0, 0})
        Me.controlport.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.controlport.Name = "controlport"
        Me.controlport.Size = New System.Drawing.Size(80, 20)
        Me.controlport.TabIndex = 3
        Me.controlport.Value = New Decimal(New Integer() {9000, 0, 0, 0})
        '
        'waveoutlabel
        '
        Me.waveoutlabel.AutoSize = True
        Me.waveoutlabel.Location = New System.Drawing.Point(12, 67)
        Me.waveoutlabel.Name = "waveoutlabel"
        Me.waveoutlabel.Size = New System.Drawing.Size(74, 13)
        Me.waveoutlabel.TabIndex = 4
        Me.waveoutlabel.Text = "Output device:"
        '
        'waveoutcombo
        '
        Me.waveoutcombo.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.waveoutcombo.FormattingEnabled = True
        Me.waveoutcombo.Location = New System.Drawing.Point(130, 64)
        Me.waveoutcombo.Name = "waveoutcombo"
        Me.waveoutcombo.Size = New System.Drawing.Size(170, 21)
        Me.waveoutcombo.TabIndex = 5
        '
        'minbufferlabel
        '
        Me.minbufferlabel.AutoSize = True
        Me.minbufferlabel.Location = New System.Drawing.Point(12, 94)
        Me.minbufferlabel.Name = "minbufferlabel"
        Me.minbufferlabel.Size = New System.Drawing.Size(104, 13)
        Me.minbufferlabel.TabIndex = 6
        Me.minbufferlabel.Text = "Minimum buffer (ms):"
        '
        'minbuffer
        '
        Me.minbuffer.Increment = New Decimal(New Integer() {100, 0, 0, 0})
        Me.minbuffer.Location = New System.Drawing.Point(130, 91)
        Me.minbuffer.Maximum = New Decimal(New Integer() {20000, 0, 0, 0})
        Me.minbuffer.Name = "minbuffer"
        Me.minbuffer.Size = New System.Drawing.Size(80, 20)
        Me.minbuffer.TabIndex = 7
        Me.minbuffer.Value = New Decimal(New Integer() {500, 0, 0, 0})
        '
        'requireminbuffer
        '
        Me.requireminbuffer.AutoSize = True
        Me.requireminbuffer.Location = New System.Drawing.Point(15, 119)
        Me.requireminbuffer.Name = "requireminbuffer"
        Me.requireminbuffer.Size = New System.Drawing.Size(138, 17)
        Me.requireminbuffer.TabIndex = 8
        Me.requireminbuffer.Text = "Require minimum buffer"
        Me.requireminbuffer.UseVisualStyleBackColor = True
        '
        'savebtn
        '
        Me.savebtn.Location = New System.Drawing.Point(144, 148)
        Me.savebtn.Name = "savebtn"
        Me.savebtn.Size = New System.Drawing.Size(75, 23)
        Me.savebtn.TabIndex = 9
        Me.savebtn.Text = "Save"
        Me.savebtn.UseVisualStyleBackColor = True
        '
        'cancelbtn
        '
        Me.cancelbtn.Location = New System.Drawing.Point(225, 148)
        Me.cancelbtn.Name = "cancelbtn"
        Me.cancelbtn.Size = New System.Drawing.Size(75, 23)
        Me.cancelbtn.TabIndex = 10
        Me.cancelbtn.Text = "Cancel"
        Me.cancelbtn.UseVisualStyleBackColor = True
        '
        'settings
        '
        Me.AcceptButton = Me.savebtn
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.cancelbtn
        Me.ClientSize = New System.Drawing.Size(312, 183)
        Me.Controls.Add(Me.cancelbtn)
        Me.Controls.Add(Me.savebtn)
        Me.Controls.Add(Me.requireminbuffer)
        Me.Controls.Add(Me.minbuffer)
        Me.Controls.Add(Me.minbufferlabel)
        Me.Controls.Add(Me.waveoutcombo)
        Me.Controls.Add(Me.waveoutlabel)
        Me.Controls.Add(Me.controlport)
        Me.Controls.Add(Me.controlportlabel)
        Me.Controls.Add(Me.udpport)
        Me.Controls.Add(Me.udpportlabel)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "settings"
        Me.Text = "Audio Receive Settings"
        CType(Me.udpport, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.controlport, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.minbuffer, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents udpportlabel As System.Windows.Forms.Label
    Friend WithEvents udpport As System.Windows.Forms.NumericUpDown
    Friend WithEvents controlportlabel As System.Windows.Forms.Label
    Friend WithEvents controlport As System.Windows.Forms.NumericUpDown
    Friend WithEvents waveoutlabel As System.Windows.Forms.Label
    Friend WithEvents waveoutcombo As System.Windows.Forms.ComboBox
    Friend WithEvents minbufferlabel As System.Windows.Forms.Label
    Friend WithEvents minbuffer As System.Windows.Forms.NumericUpDown
    Friend WithEvents requireminbuffer As System.Windows.Forms.CheckBox
    Friend WithEvents savebtn As System.Windows.Forms.Button
    Friend WithEvents cancelbtn As System.Windows.Forms.Button
End Class
