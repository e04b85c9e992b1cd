<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class decodersettings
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
        Me.bitratelabel = New System.Windows.Forms.Label()
        Me.bitrate = New System.Windows.Forms.NumericUpDown()
        Me.fec = New System.Windows.Forms.CheckBox()
        Me.savebtn = New System.Windows.Forms.Button()
        Me.cancelbtn = New System.Windows.Forms.Button()
        CType(Me.bitrate, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'bitratelabel
        '
        Me.bitratelabel.AutoSize = True
        Me.bitratelabel.Location = New System.Drawing.Point(12, 15)
        Me.bitratelabel.Name = "bitratelabel"
        Me.bitratelabel.Size = New System.Drawing.Size(84, 13)
        Me.bitratelabel.TabIndex = 0
        Me.bitratelabel.Text = "Bitrate (kbit/s):"
        '
        'bitrate
        '
        Me.bitrate.Location = New System.Drawing.Point(110, 12)
        Me.bitrate.Maximum = New Decimal(New Integer() {510, 0, 0, 0})
        Me.bitrate.Minimum = New Decimal(New Integer() {6, 0, 0, 0})
        Me.bitrate.Name = "bitrate"
        Me.bitrate.Size = New System.Drawing.Size(70, 20)
        Me.bitrate.TabIndex = 1
        Me.bitrate.Value = New Decimal(New Integer() {64, 0, 0, 0})
        '
        'fec
        '
        Me.fec.AutoSize = True
        Me.fec.Location = New System.Drawing.Point(15, 42)
        Me.fec.Name = "fec"
        Me.fec.Size = New System.Drawing.Size(152, 17)
        Me.fec.TabIndex = 2
        Me.fec.Text = "Forward error correction"
        Me.fec.UseVisualStyleBackColor = True
        '
        'savebtn
        '
        Me.savebtn.Location = New System.Drawing.Point(44, 72)
        Me.savebtn.Name = "savebtn"
        Me.savebtn.Size = New System.Drawing.Size(75, 23)
        Me.savebtn.TabIndex = 3
        Me.savebtn.Text = "Save"
        Me.savebtn.UseVisualStyleBackColor = True
        '
        'cancelbtn
        '
        Me.cancelbtn.Location = New System.Drawing.Point(125, 72)
        Me.cancelbtn.Name = "cancelbtn"
        Me.cancelbtn.Size = New System.Drawing.Size(75, 23)
        Me.cancelbtn.TabIndex = 4
        Me.cancelbtn.Text = "Cancel"
        Me.cancelbtn.UseVisualStyleBackColor = True
        '
        'decodersettings
        '
        Me.AcceptButton = Me.savebtn
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.cancelbtn
        Me.ClientSize = New System.Drawing.Size(212, 107)
        Me.Controls.Add(Me.cancelbtn)
        Me.Controls.Add(Me.savebtn)
        Me.Controls.Add(Me.fec)
        Me.Controls.Add(Me.bitrate)
        Me.Controls.Add(Me.bitratelabel)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "decodersettings"
        Me.Text = "Decoding Settings"
        CType(Me.bitrate, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents bitratelabel As System.Windows.Forms.Label
    Friend WithEvents bitrate As System.Windows.Forms.NumericUpDown
    Friend WithEvents fec As System.Windows.Forms.CheckBox
    Friend WithEvents savebtn As System.Windows.Forms.Button
    Friend WithEvents cancelbtn As System.Windows.Forms.Button
End Class
