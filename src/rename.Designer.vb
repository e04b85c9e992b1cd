<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class rename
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
        Me.namelabel = New System.Windows.Forms.Label()
        Me.nametext = New System.Windows.Forms.TextBox()
        Me.sourcelabel = New System.Windows.Forms.Label()
        Me.sourcebox = New System.Windows.Forms.NumericUpDown()
        Me.multicastlabel = New System.Windows.Forms.Label()
        Me.okbtn = New System.Windows.Forms.Button()
        Me.cancelbtn = New System.Windows.Forms.Button()
        CType(Me.sourcebox, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'namelabel
        '
        Me.namelabel.AutoSize = True
        Me.namelabel.Location = New System.Drawing.Point(12, 15)
        Me.namelabel.Name = "namelabel"
        Me.namelabel.Size = New System.Drawing.Size(38, 13)
        Me.namelabel.TabIndex = 0
        Me.namelabel.Text = "Name:"
        '
        'nametext
        '
        Me.nametext.Location = New System.Drawing.Point(100, 12)
        Me.nametext.Name = "nametext"
        Me.nametext.Size = New System.Drawing.Size(160, 20)
        Me.nametext.TabIndex = 1
        '
        'sourcelabel
        '
        Me.sourcelabel.AutoSize = True
        Me.sourcelabel.Location = New System.Drawing.Point(12, 41)
        Me.sourcelabel.Name = "sourcelabel"
        Me.sourcelabel.Size = New System.Drawing.Size(84, 13)
        Me.sourcelabel.TabIndex = 2
        Me.sourcelabel.Text = "Source number:"
        '
        'sourcebox
        '
        Me.sourcebox.Location = New System.Drawing.Point(100, 38)
        Me.sourcebox.Maximum = New Decimal(New Integer() {32767, 0, 0, 0})
        Me.sourcebox.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.sourcebox.Name = "sourcebox"
        Me.sourcebox.Size = New System.Drawing.Size(80, 20)
        Me.sourcebox.TabIndex = 3
        Me.sourcebox.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'multicastlabel
        '
        Me.multicastlabel.AutoSize = True
        Me.multicastlabel.Location = New System.Drawing.Point(97, 64)
        Me.multicastlabel.Name = "multicastlabel"
        Me.multicastlabel.Size = New System.Drawing.Size(0, 13)
        Me.multicastlabel.TabIndex = 4
        '
        'okbtn
        '
        Me.okbtn.Location = New System.Drawing.Point(104, 88)
        Me.okbtn.Name = "okbtn"
        Me.okbtn.Size = New System.Drawing.Size(75, 23)
        Me.okbtn.TabIndex = 5
        Me.okbtn.Text = "OK"
        Me.okbtn.UseVisualStyleBackColor = True
        '
        'cancelbtn
        '
        Me.cancelbtn.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cancelbtn.Location = New System.Drawing.Point(185, 88)
        Me.cancelbtn.Name = "cancelbtn"
        Me.cancelbtn.Size = New System.Drawing.Size(75, 23)
        Me.cancelbtn.TabIndex = 6
        Me.cancelbtn.Text = "Cancel"
        Me.cancelbtn.UseVisualStyleBackColor = True
        '
        'rename
        '
        Me.AcceptButton = Me.okbtn
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.cancelbtn
        Me.ClientSize = New System.Drawing.Size(272, 123)
        Me.Controls.Add(Me.cancelbtn)
        Me.Controls.Add(Me.okbtn)
        Me.Controls.Add(Me.multicastlabel)
        Me.Controls.Add(Me.sourcebox)
        Me.Controls.Add(Me.sourcelabel)
        Me.Controls.Add(Me.nametext)
        Me.Controls.Add(Me.namelabel)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "rename"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Preset"
        CType(Me.sourcebox, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents namelabel As System.Windows.Forms.Label
    Friend WithEvents nametext As System.Windows.Forms.TextBox
    Friend WithEvents sourcelabel As System.Windows.Forms.Label
    Friend WithEvents sourcebox As System.Windows.Forms.NumericUpDown
    Friend WithEvents multicastlabel As System.Windows.Forms.Label
    Friend WithEvents okbtn As System.Windows.Forms.Button
    Friend WithEvents cancelbtn As System.Windows.Forms.Button
End Class
