<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class AboutBox1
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
		Me.LabelTitle = New System.Windows.Forms.Label()
		Me.LabelVersion = New System.Windows.Forms.Label()
		Me.LabelCopyright = New System.Windows.Forms.Label()
		Me.LabelDescription = New System.Windows.Forms.Label()
		Me.OKButton = New System.Windows.Forms.Button()
		Me.SuspendLayout()
		'
		'LabelTitle
		'
		Me.LabelTitle.Location = New System.Drawing.Point(12, 12)
		Me.LabelTitle.Name = "LabelTitle"
		Me.LabelTitle.Size = New System.Drawing.Size(300, 20)
		'
		'LabelVersion
		'
		Me.LabelVersion.Location = New System.Drawing.Point(12, 36)
		Me.LabelVersion.Name = "LabelVersion"
		Me.LabelVersion.Size = New System.Drawing.Size(300, 20)
		'
		'LabelCopyright
		'
		Me.LabelCopyright.Location = New System.Drawing.Point(12, 60)
		Me.LabelCopyright.Name = "LabelCopyright"
		Me.LabelCopyright.Size = New System.Drawing.Size(300, 20)
		'
		'LabelDescription
		'
		Me.LabelDescription.Location = New System.Drawing.Point(12, 84)
		Me.LabelDescription.Name = "LabelDescription"
		Me.LabelDescription.Size = New System.Drawing.Size(300, 60)
		'
		'OKButton
		'
		Me.OKButton.Location = New System.Drawing.Point(237, 152)
		Me.OKButton.Name = "OKButton"
		Me.OKButton.Size = New System.Drawing.Size(75, 23)
		Me.OKButton.Text = "OK"
		'
		'AboutBox1
		'
		Me.AcceptButton = Me.OKButton
		Me.ClientSize = New System.Drawing.Size(324, 187)
		Me.Controls.AddRange(New System.Windows.Forms.Control() {Me.LabelTitle, Me.LabelVersion, Me.LabelCopyright, Me.LabelDescription, Me.OKButton})
		Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
		Me.MaximizeBox = False
		Me.MinimizeBox = False
		Me.Name = "AboutBox1"
		Me.ResumeLayout(False)
	End Sub

	Friend WithEvents LabelTitle As System.Windows.Forms.Label
	Friend WithEvents LabelVersion As System.Windows.Forms.Label
	Friend WithEvents LabelCopyright As System.Windows.Forms.Label
	Friend WithEvents LabelDescription As System.Windows.Forms.Label
	Friend WithEvents OKButton As System.Windows.Forms.Button
End Class
