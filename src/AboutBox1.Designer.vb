<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class AboutBox1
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
        Me.versionlabel = New System.Windows.Forms.Label()
        Me.copyrightlabel = New System.Windows.Forms.Label()
        Me.companylabel = New System.Windows.Forms.Label()
        Me.descriptiontext = New System.Windows.Forms.TextBox()
        Me.okbtn = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'titlelabel
        '
        Me.titlelabel.AutoSize = True
        Me.titlelabel.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.titlelabel.Location = New System.Drawing.Point(12, 9)
        Me.titlelabel.Name = "titlelabel"
        Me.titlelabel.Size = New System.Drawing.Size(92, 21)
        Me.titlelabel.TabIndex = 0
        Me.titlelabel.Text = "Application"
        '
        'versionlabel
        '
        Me.versionlabel.AutoSize = True
        Me.versionlabel.Location = New System.Drawing.Point(13, 38)
        Me.versionlabel.Name = "versionlabel"
        Me.versionlabel.Size = New System.Drawing.Size(42, 13)
        Me.versionlabel.TabIndex = 1
        Me.versionlabel.Text = "Version"
        '
        'copyrightlabel
        '
        Me.copyrightlabel.AutoSize = True
        Me.copyrightlabel.Location = New System.Drawing.Point(13, 58)
        Me.copyrightlabel.Name = "copyrightlabel"
        Me.copyrightlabel.Size = New System.Drawing.Size(51, 13)
        Me.copyrightlabel.TabIndex = 2
        Me.copyrightlabel.Text = "Copyright"
        '
        'companylabel
        '
        Me.companylabel.AutoSize = True
        Me.companylabel.Location = New System.Drawing.Point(13, 78)
        Me.companylabel.Name = "companylabel"
        Me.companylabel.Size = New System.Drawing.Size(51, 13)
        Me.companylabel.TabIndex = 3
        Me.companylabel.Text = "Company"
        '
        'descriptiontext
        '
        Me.descriptiontext.Location = New System.Drawing.Point(16, 100)
        Me.descriptiontext.Multiline = True
        Me.descriptiontext.Name = "descriptiontext"
        Me.descriptiontext.ReadOnly = True
        Me.descriptiontext.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.descriptiontext.Size = New System.Drawing.Size(300, 80)
        Me.descriptiontext.TabIndex = 4
        Me.descriptiontext.TabStop = False
        '
        'okbtn
        '
        Me.okbtn.Location = New System.Drawing.Point(241, 190)
        Me.okbtn.Name = "okbtn"
        Me.okbtn.Size = New System.Drawing.Size(75, 23)
        Me.okbtn.TabIndex = 0
        Me.okbtn.Text = "OK"
        Me.okbtn.UseVisualStyleBackColor = True
        '
        'AboutBox1
        '
        Me.AcceptButton = Me.okbtn
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.okbtn
        Me.ClientSize = New System.Drawing.Size(328, 225)
        Me.Controls.Add(Me.okbtn)
        Me.Controls.Add(Me.descriptiontext)
        Me.Controls.Add(Me.companylabel)
        Me.Controls.Add(Me.copyrightlabel)
        Me.Controls.Add(Me.versionlabel)
        Me.Controls.Add(Me.titlelabel)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "AboutBox1"
        Me.ShowInTaskbar = False
        Me.Text = "About"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents titlelabel As System.Windows.Forms.Label
    Friend WithEvents versionlabel As System.Windows.Forms.Label
    Friend WithEvents copyrightlabel As System.Windows.Forms.Label
    Friend WithEvents companylabel As System.Windows.Forms.Label
    Friend WithEvents descriptiontext As System.Windows.Forms.TextBox
    Friend WithEvents okbtn As System.Windows.Forms.Button
End Class
