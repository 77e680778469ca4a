Option Strict Off
Option Explicit On

''' <summary>
''' About box: the title, version, copyright and description that My.Application.Info gives.
''' </summary>
Public Class AboutBox1
	Private Sub AboutBox1_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
		With My.Application.Info
			Me.Text = "About " & .Title
			LabelTitle.Text = .Title
			LabelVersion.Text = "Version " & .Version.ToString
			LabelCopyright.Text = .Copyright
			LabelDescription.Text = .Description
		End With
	End Sub

	Private Sub OKButton_Click(ByVal sender As Object, ByVal e As EventArgs) Handles OKButton.Click
		Me.Close()
	End Sub
End Class
