<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Fcolor
	Inherits System.Windows.Forms.Form

	'Form overrides dispose to clean up the component list.
	<System.Diagnostics.DebuggerNonUserCode()> _
	Protected Overrides Sub Dispose(ByVal disposing As Boolean)
		If disposing AndAlso components IsNot Nothing Then
			components.Dispose()
		End If
		MyBase.Dispose(disposing)
	End Sub

	'Required by the Windows Form Designer
	Private components As System.ComponentModel.IContainer

	<System.Diagnostics.DebuggerStepThrough()> _
	Private Sub InitializeComponent()
		Me.PictureBox1 = New System.Windows.Forms.PictureBox()
		Me.Label1 = New System.Windows.Forms.Label()
		Me.ComboBox1 = New System.Windows.Forms.ComboBox()
		Me.Label2 = New System.Windows.Forms.Label()
		Me.NumericUpDown1 = New System.Windows.Forms.NumericUpDown()
		Me.Label3 = New System.Windows.Forms.Label()
		Me.NumericUpDown2 = New System.Windows.Forms.NumericUpDown()
		Me.Label4 = New System.Windows.Forms.Label()
		Me.NumericUpDown3 = New System.Windows.Forms.NumericUpDown()
		Me.Label13 = New System.Windows.Forms.Label()
		Me.Label14 = New System.Windows.Forms.Label()
		Me.Button1 = New System.Windows.Forms.Button()
		Me.Button2 = New System.Windows.Forms.Button()
		Me.ColorDialog1 = New System.Windows.Forms.ColorDialog()
		CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.NumericUpDown1, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.NumericUpDown2, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.NumericUpDown3, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.SuspendLayout()
		'
		'PictureBox1
		'
		Me.PictureBox1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
		Me.PictureBox1.Location = New System.Drawing.Point(12, 12)
		Me.PictureBox1.Name = "PictureBox1"
		Me.PictureBox1.Size = New System.Drawing.Size(360, 40)
		'
		'Label1
		'
		Me.Label1.AutoSize = True
		Me.Label1.Location = New System.Drawing.Point(12, 60)
		Me.Label1.Name = "Label1"
		'
		'ComboBox1
		'
		Me.ComboBox1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
		Me.ComboBox1.Items.AddRange(New Object() {"redimcolor8", "redimcolor16", "redimcolor35", "redimcolor1", "redimcolors", "adddelcolors", "colorgrad", "savecolorsset", "addsavedcolorsset", "sumsavedcolorsset", "clonecolors", "segment", "beginrotation", "rotatecolorset", "doublecolor", "coloramountn"})
		Me.ComboBox1.Location = New System.Drawing.Point(12, 84)
		Me.ComboBox1.Name = "ComboBox1"
		Me.ComboBox1.Size = New System.Drawing.Size(160, 21)
		'
		'Label2
		'
		Me.Label2.AutoSize = True
		Me.Label2.Location = New System.Drawing.Point(12, 116)
		Me.Label2.Name = "Label2"
		Me.Label2.Text = "First number"
		'
		'NumericUpDown1
		'
		Me.NumericUpDown1.Location = New System.Drawing.Point(110, 114)
		Me.NumericUpDown1.Maximum = maxamountofcolors
		Me.NumericUpDown1.Minimum = -maxamountofcolors
		Me.NumericUpDown1.Name = "NumericUpDown1"
		Me.NumericUpDown1.Size = New System.Drawing.Size(80, 20)
		'
		'Label3
		'
		Me.Label3.AutoSize = True
		Me.Label3.Location = New System.Drawing.Point(12, 142)
		Me.Label3.Name = "Label3"
		Me.Label3.Text = "Second number"
		'
		'NumericUpDown2
		'
		Me.NumericUpDown2.Location = New System.Drawing.Point(110, 140)
		Me.NumericUpDown2.Maximum = maxamountofcolors
		Me.NumericUpDown2.Name = "NumericUpDown2"
		Me.NumericUpDown2.Size = New System.Drawing.Size(80, 20)
		'
		'Label4
		'
		Me.Label4.AutoSize = True
		Me.Label4.Location = New System.Drawing.Point(12, 168)
		Me.Label4.Name = "Label4"
		Me.Label4.Text = "Flag"
		'
		'NumericUpDown3
		'
		Me.NumericUpDown3.Location = New System.Drawing.Point(110, 166)
		Me.NumericUpDown3.Maximum = 5
		Me.NumericUpDown3.Name = "NumericUpDown3"
		Me.NumericUpDown3.Size = New System.Drawing.Size(80, 20)
		'
		'Label13
		'
		Me.Label13.BackColor = System.Drawing.Color.Red
		Me.Label13.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
		Me.Label13.Location = New System.Drawing.Point(220, 114)
		Me.Label13.Name = "Label13"
		Me.Label13.Size = New System.Drawing.Size(60, 20)
		'
		'Label14
		'
		Me.Label14.BackColor = System.Drawing.Color.Blue
		Me.Label14.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
		Me.Label14.Location = New System.Drawing.Point(220, 140)
		Me.Label14.Name = "Label14"
		Me.Label14.Size = New System.Drawing.Size(60, 20)
		'
		'Button1
		'
		Me.Button1.Location = New System.Drawing.Point(216, 200)
		Me.Button1.Name = "Button1"
		Me.Button1.Size = New System.Drawing.Size(75, 23)
		Me.Button1.Text = "Apply"
		'
		'Button2
		'
		Me.Button2.Location = New System.Drawing.Point(297, 200)
		Me.Button2.Name = "Button2"
		Me.Button2.Size = New System.Drawing.Size(75, 23)
		Me.Button2.Text = "OK"
		'
		'Fcolor
		'
		Me.ClientSize = New System.Drawing.Size(384, 235)
		Me.Controls.AddRange(New System.Windows.Forms.Control() {Me.PictureBox1, Me.Label1, Me.ComboBox1, Me.Label2, Me.NumericUpDown1, Me.Label3, Me.NumericUpDown2, Me.Label4, Me.NumericUpDown3, Me.Label13, Me.Label14, Me.Button1, Me.Button2})
		Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
		Me.MaximizeBox = False
		Me.MinimizeBox = False
		Me.Name = "Fcolor"
		Me.Text = "Colors"
		CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.NumericUpDown1, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.NumericUpDown2, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.NumericUpDown3, System.ComponentModel.ISupportInitialize).EndInit()
		Me.ResumeLayout(False)
		Me.PerformLayout()
	End Sub

	Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
	Friend WithEvents Label1 As System.Windows.Forms.Label
	Friend WithEvents ComboBox1 As System.Windows.Forms.ComboBox
	Friend WithEvents Label2 As System.Windows.Forms.Label
	Friend WithEvents NumericUpDown1 As System.Windows.Forms.NumericUpDown
	Friend WithEvents Label3 As System.Windows.Forms.Label
	Friend WithEvents NumericUpDown2 As System.Windows.Forms.NumericUpDown
	Friend WithEvents Label4 As System.Windows.Forms.Label
	Friend WithEvents NumericUpDown3 As System.Windows.Forms.NumericUpDown
	Friend WithEvents Label13 As System.Windows.Forms.Label
	Friend WithEvents Label14 As System.Windows.Forms.Label
	Friend WithEvents Button1 As System.Windows.Forms.Button
	Friend WithEvents Button2 As System.Windows.Forms.Button
	Friend WithEvents ColorDialog1 As System.Windows.Forms.ColorDialog
End Class
