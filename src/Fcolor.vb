Option Strict Off
Option Explicit On

''' <summary>
''' Palette dialog: shows the shared palette decl.colobj and applies decl's colour operations to
''' it, with the numbers, flag and two colours that colorcl's methods take.
''' </summary>
Public Class Fcolor
	' decl's operation codes, in the order that ComboBox1 lists their names
	Private ReadOnly operations() As Integer = {decl.redimcolor8, decl.redimcolor16, decl.redimcolor35, decl.redimcolor1, decl.redimcolors, decl.adddelcolors, decl.colorgrad, decl.savecolorsset, decl.addsavedcolorsset, decl.sumsavedcolorsset, decl.clonecolors, decl.segment, decl.beginrotation, decl.rotatecolorset, decl.doublecolor, decl.coloramountn}

	''' <summary>
	''' Selecting entry 0 on load gives Button1_Click a valid index into operations; with no
	''' selection the index would be -1.
	''' </summary>
	Private Sub Fcolor_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
		ComboBox1.SelectedIndex = 0
		showcolors()
	End Sub

	Private Sub showcolors()
		' showcolors runs on load and after each Apply, so both the count label and the bands
		' always follow the current state of decl.colobj.
		Label1.Text = "Colors: " & decl.colobj.numberofcolors
		PictureBox1.Invalidate()
	End Sub

	' One band per colour across the picture.
	Private Sub PictureBox1_Paint(ByVal sender As Object, ByVal e As PaintEventArgs) Handles PictureBox1.Paint
		Dim i, n As Integer
		Dim w As Single
		n = decl.colobj.numberofcolors
		' Each colour gets an equal share of the width, as a Single, so the bands fill the whole
		' picture; for example, 200 pixels with 8 colours gives bands 25 pixels wide.
		w = PictureBox1.ClientSize.Width / n
		For i = 0 To n - 1
			' coli holds Win32-packed values (red in the low byte), so FromWin32 is needed;
			' reading them as ARGB would swap red and blue.
			Using brush As New SolidBrush(ColorTranslator.FromWin32(decl.colobj.coli(i)))
				' Widening each band by one pixel covers the gaps that fractional band edges would
				' otherwise leave between neighbours.
				e.Graphics.FillRectangle(brush, i * w, 0, w + 1, PictureBox1.ClientSize.Height)
			End Using
		Next
	End Sub

	''' <summary>
	''' Label13 and Label14 share this handler; each label's BackColor is where its chosen colour is
	''' stored, and Button1_Click reads it from there. Cancelling the dialog keeps the old colour.
	''' </summary>
	Private Sub Label13_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Label13.Click, Label14.Click
		Dim lbl As Label = sender
		ColorDialog1.Color = lbl.BackColor
		If ColorDialog1.ShowDialog() = DialogResult.OK Then lbl.BackColor = ColorDialog1.Color
	End Sub

	' Apply
	Private Sub Button1_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Button1.Click
		Dim first, second, flag, firstcolor, secondcolor As Integer
		' NumericUpDown.Value is a Decimal; Option Strict Off lets it narrow to Integer here.
		first = NumericUpDown1.Value
		second = NumericUpDown2.Value
		flag = NumericUpDown3.Value
		' ToWin32 packs the colours the same way coli stores them, so colours the operations write
		' match the palette.
		firstcolor = ColorTranslator.ToWin32(Label13.BackColor)
		secondcolor = ColorTranslator.ToWin32(Label14.BackColor)
		With decl.colobj
			' ComboBox1's index maps through operations to decl's code, so the two lists must stay
			' in the same order.
			Select Case operations(ComboBox1.SelectedIndex)
				Case decl.redimcolor8 : .redimcolor8()
				Case decl.redimcolor16 : .redimcolor16()
				Case decl.redimcolor35 : .redimcolor35()
				Case decl.redimcolor1 : .redimcolor1(firstcolor)
				Case decl.redimcolors : .redimcolors(first, flag)
				Case decl.adddelcolors : .adddelcolors(firstcolor, first, flag)
				Case decl.colorgrad : .colorgrad(firstcolor, secondcolor, flag, first, second)
				Case decl.savecolorsset : .savecolorsset()
				Case decl.addsavedcolorsset : .addsavedcolorsset()
				Case decl.sumsavedcolorsset : .sumsavedcolorsset()
				Case decl.clonecolors : .clonecolors(first)
				Case decl.segment : .segment(first, second)
				Case decl.beginrotation : .beginrotation()
				Case decl.rotatecolorset : .rotatecolorset(first)
				Case decl.doublecolor : .doublecolor()
				Case decl.coloramountn : .coloramountn(first)
			End Select
		End With
		showcolors()
	End Sub

	' OK
	Private Sub Button2_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Button2.Click
		Me.DialogResult = DialogResult.OK
		Me.Close()
	End Sub
End Class
