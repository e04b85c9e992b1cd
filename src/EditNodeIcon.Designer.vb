<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class EditNodeIcon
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(EditNodeIcon))
        Me.closebox = New System.Windows.Forms.PictureBox()
        Me.ShapeContainer1 = New Microsoft.VisualBasic.PowerPacks.ShapeContainer()
        Me.showsourcebutton = New Microsoft.VisualBasic.PowerPacks.RectangleShape()
        Me.RectangleShape1 = New Microsoft.VisualBasic.PowerPacks.RectangleShape()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.showsourcelabel = New System.Windows.Forms.Label()
        Me.ListView1 = New System.Windows.Forms.ListView()
        CType(Me.closebox, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'closebox
        '
        Me.closebox.Image = CType(resources.GetObject("closebox.Image"), System.Drawing.Image)
        Me.closebox.Location = New System.Drawing.Point(170, 6)
        Me.closebox.Name = "closebox"
        Me.closebox.Size = New System.Drawing.Size(26, 26)
        Me.closebox.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.closebox.TabIndex = 103
        Me.closebox.TabStop = False
        '
        'ShapeContainer1
        '
        Me.ShapeContainer1.Location = New System.Drawing.Point(0, 0)
        Me.ShapeContainer1.Margin = New System.Windows.Forms.Padding(0)
        Me.ShapeContainer1.Name = "ShapeContainer1"
        Me.ShapeContainer1.Shapes.AddRange(New Microsoft.VisualBasic.PowerPacks.Shape() {Me.showsourcebutton, Me.RectangleShape1})
        Me.ShapeContainer1.Size = New System.Drawing.Size(204, 325)
        Me.ShapeContainer1.TabIndex = 105
        Me.ShapeContainer1.TabStop = False
        '
        'showsourcebutton
        '
        Me.showsourcebutton.BackColor = System.Drawing.Color.FromArgb(CType(CType(91, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(222, Byte), Integer))
        Me.showsourcebutton.BackStyle = Microsoft.VisualBasic.PowerPacks.BackStyle.Opaque
        Me.showsourcebutton.BorderColor = System.Drawing.Color.FromArgb(CType(CType(91, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(222, Byte), Integer))
        Me.showsourcebutton.CornerRadius = 5
        Me.showsourcebutton.FillColor = System.Drawing.Color.FromArgb(CType(CType(91, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(222, Byte), Integer))
        Me.showsourcebutton.Location = New System.Drawing.Point(11, 284)
        Me.showsourcebutton.Name = "showsourcebutton"
        Me.showsourcebutton.Size = New System.Drawing.Size(185, 29)
        '
        'RectangleShape1
        '
        Me.RectangleShape1.CornerRadius = 5
        Me.RectangleShape1.Location = New System.Drawing.Point(1, 1)
        Me.RectangleShape1.Name = "RectangleShape1"
        Me.RectangleShape1.Size = New System.Drawing.Size(199, 36)
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(38, 9)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(111, 21)
        Me.Label1.TabIndex = 106
        Me.Label1.Text = "Edit Node Icon"
        '
        'showsourcelabel
        '
        Me.showsourcelabel.AutoSize = True
        Me.showsourcelabel.BackColor = System.Drawing.Color.FromArgb(CType(CType(91, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(222, Byte), Integer))
        Me.showsourcelabel.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.showsourcelabel.ForeColor = System.Drawing.Color.White
        Me.showsourcelabel.Location = New System.Drawing.Point(49, 288)
        Me.showsourcelabel.Name = "showsourcelabel"
        Me.showsourcelabel.Size = New System.Drawing.Size(111, 21)
        Me.showsourcelabel.TabIndex = 107
        Me.showsourcelabel.Text = "Edit Node Icon"
        '
        'ListView1
        '
        Me.ListView1.Location = New System.Drawing.Point(11, 49)
        Me.ListView1.MultiSelect = False
        Me.ListView1.Name = "ListView1"
        Me.ListView1.Size = New System.Drawing.Size(185, 229)
        Me.ListView1.TabIndex = 108
        Me.ListView1.UseCompatibleStateImageBehavior = False
        Me.ListView1.View = System.Windows.Forms.View.SmallIcon
        '
        'EditNodeIcon
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(204, 325)
        Me.Controls.Add(Me.ListView1)
        Me.Controls.Add(Me.showsourcelabel)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.closebox)
        Me.Controls.Add(Me.ShapeContainer1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "EditNodeIcon"
        Me.Text = "AddNewNode"
        CType(Me.closebox, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents closebox As System.Windows.Forms.PictureBox
    Friend WithEvents ShapeContainer1 As Microsoft.VisualBasic.PowerPacks.ShapeContainer
    Friend WithEvents RectangleShape1 As Microsoft.VisualBasic.PowerPacks.RectangleShape
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents showsourcebutton As Microsoft.VisualBasic.PowerPacks.RectangleShape
    Friend WithEvents showsourcelabel As System.Windows.Forms.Label
    Friend WithEvents ListView1 As System.Windows.Forms.ListView
End Class
