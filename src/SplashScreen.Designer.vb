<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class SplashScreen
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
        Me.titlelabel = New System.Windows.Forms.Label()
        Me.descriptionlabel = New System.Windows.Forms.Label()
        Me.versionlabel = New System.Windows.Forms.Label()
        Me.copyrightlabel = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'titlelabel
        '
        Me.titlelabel.AutoSize = True
        Me.titlelabel.Font = New System.Drawing.Font("Segoe UI", 24.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.titlelabel.ForeColor = System.Drawing.Color.White
        Me.titlelabel.Location = New System.Drawing.Point(20, 30)
        Me.titlelabel.Name = "titlelabel"
        Me.titlelabel.Size = New System.Drawing.Size(162, 45)
        Me.titlelabel.TabIndex = 0
        Me.titlelabel.Text = "Application"
        '
        'descriptionlabel
        '
        Me.descriptionlabel.AutoSize = True
        Me.descriptionlabel.ForeColor = System.Drawing.Color.White
        Me.descriptionlabel.Location = New System.Drawing.Point(25, 85)
        Me.descriptionlabel.Name = "descriptionlabel"
        Me.descriptionlabel.Size = New System.Drawing.Size(60, 13)
        Me.descriptionlabel.TabIndex = 1
        Me.descriptionlabel.Text = "Description"
        '
        'versionlabel
        '
        Me.versionlabel.AutoSize = True
        Me.versionlabel.ForeColor = System.Drawing.Color.White
        Me.versionlabel.Location = New System.Drawing.Point(25, 150)
        Me.versionlabel.Name = "versionlabel"
        Me.versionlabel.Size = New System.Drawing.Size(42, 13)
        Me.versionlabel.TabIndex = 2
        Me.versionlabel.Text = "Version"
        '
        'copyrightlabel
        '
        Me.copyrightlabel.AutoSize = True
        Me.copyrightlabel.ForeColor = System.Drawing.Color.White
        Me.copyrightlabel.Location = New System.Drawing.Point(25, 170)
        Me.copyrightlabel.Name = "copyrightlabel"
        Me.copyrightlabel.Size = New System.Drawing.Size(51, 13)
        Me.copyrightlabel.TabIndex = 3
        Me.copyrightlabel.Text = "Copyright"
        '
        'SplashScreen
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(91, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(222, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(420, 200)
        Me.ControlBox = False
        Me.Controls.Add(Me.copyrightlabel)
        Me.Controls.Add(Me.versionlabel)
        Me.Controls.Add(Me.descriptionlabel)
        Me.Controls.Add(Me.titlelabel)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "SplashScreen"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "SplashScreen"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents titlelabel As System.Windows.Forms.Label
    Friend WithEvents descriptionlabel As System.Windows.Forms.Label
    Friend WithEvents versionlabel As System.Windows.Forms.Label
    Friend WithEvents copyrightlabel As System.Windows.Forms.Label
End Class
