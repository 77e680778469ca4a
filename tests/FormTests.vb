' The palette dialog and the about box, shown and driven as a person would.
Public Class FormTests
    Private ReadOnly comp As New artclasscompon

    Private Shared Function find(Of T As Control)(ByVal form As Form, ByVal name As String) As T
        ' Find searches nested controls too; (0) throws if no control has that name.
        Return CType(form.Controls.Find(name, True)(0), T)
    End Function

    ' Picks the operation by its constant's name, sets the inputs and presses Apply.
    Private Function apply(ByVal form As Fcolor, ByVal operation As String, Optional ByVal first As Integer = 0, Optional ByVal second As Integer = 0, Optional ByVal flag As Integer = 0) As Integer()
        Dim colors() As Integer = Nothing
        ' SelectedItem takes the operation's name as a string, which works because ComboBox1 lists
        ' the constants' names.
        find(Of ComboBox)(form, "ComboBox1").SelectedItem = operation
        find(Of NumericUpDown)(form, "NumericUpDown1").Value = first
        find(Of NumericUpDown)(form, "NumericUpDown2").Value = second
        find(Of NumericUpDown)(form, "NumericUpDown3").Value = flag
        find(Of Button)(form, "Button1").PerformClick()
        ' The palette is read back after Apply, so each result shows the shared state at that
        ' moment.
        comp.ColorsSequence(colors)
        Return colors
    End Function

    <Fact>
    Public Sub FcolorAppliesOperationsToTheSharedPalette()
        Using form As New Fcolor
            ' Show runs Fcolor_Load, which selects index 0 and paints, before anything is applied.
            form.Show()
            ' The label colours are set directly, which skips the modal ColorDialog that clicking
            ' a label would open.
            find(Of Label)(form, "Label13").BackColor = Color.FromArgb(255, 0, 0)
            find(Of Label)(form, "Label14").BackColor = Color.FromArgb(0, 0, 255)
            Dim colors() As Integer = apply(form, "redimcolor16")
            Assert.Equal(16, colors.Length)
            Assert.Equal(RGB(128, 0, 0), colors(1))
            ' clonecolors with 32 gives 32 entries in which each colour is repeated, as the first
            ' four show.
            colors = apply(form, "clonecolors", 32)
            Assert.Equal({&HFF, &HFF, RGB(128, 0, 0), RGB(128, 0, 0)}, colors.Take(4))
            ' A gradient from red to blue in quarters (255×3/4 ≈ 191) fills the first five
            ' entries; the sixth keeps its earlier value.
            colors = apply(form, "colorgrad", 1, 5, 4)
            Assert.Equal({RGB(255, 0, 0), RGB(191, 0, 64), RGB(128, 0, 128), RGB(64, 0, 191), RGB(0, 0, 255), RGB(64, 0, 0)}, colors.Take(6))
            ' first 0 gives the same palette as first 1.
            Assert.Equal(colors, apply(form, "colorgrad", 0, 5, 4))
            Assert.Equal("Colors: 32", find(Of Label)(form, "Label1").Text)
            ' Ending with redimcolor8 puts the shared palette back to eight colours for the other
            ' tests.
            Assert.Equal(8, apply(form, "redimcolor8").Length)
            find(Of Button)(form, "Button2").PerformClick()
            Assert.Equal(DialogResult.OK, form.DialogResult)
            ' Close on a form opened with Show hides it.
            Assert.False(form.Visible)
        End Using
    End Sub

    <Fact>
    Public Sub FcolorEditsPositionsOfThePalette()
        Using form As New Fcolor
            form.Show()
            find(Of Label)(form, "Label13").BackColor = Color.FromArgb(0, 0, 0)
            ' flag 1 inserts black at the second position; flag 0 with the same position then
            ' removes it.
            Assert.Equal({&HFF, 0, &HFF0000}, apply(form, "adddelcolors", 1, 0, 1).Take(3))
            Assert.Equal({&HFF, &HFF0000, &HFF00}, apply(form, "adddelcolors", 1, 0, 0).Take(3))
            apply(form, "savecolorsset")
            apply(form, "beginrotation")
            ' Rotating by -1 moves the last entry, &HC08080, to the front.
            Assert.Equal({&HC08080, &HFF, &HFF0000}, apply(form, "rotatecolorset", -1).Take(3))
            ' The first three entries match the set saved before the rotation.
            Assert.Equal({&HFF, &HFF0000, &HFF00}, apply(form, "addsavedcolorsset").Take(3))
            Dim colors() As Integer = apply(form, "doublecolor")
            ' doublecolor turns 8 colours into 16 that read the same backwards.
            Assert.Equal(16, colors.Length)
            Assert.Equal(colors.Reverse(), colors)
            Assert.Equal(8, apply(form, "redimcolor8").Length)
        End Using
    End Sub

    <Fact>
    Public Sub AboutBox1ShowsTheLibraryAndOKClosesIt()
        ' The runner's test domain has no entry assembly, so My.Application.Info describes the library.
        Dim library As Reflection.Assembly = GetType(AboutBox1).Assembly
        Using box As New AboutBox1
            box.Show()
            Assert.Equal("ArtLinesToolBars", find(Of Label)(box, "LabelTitle").Text)
            Assert.Equal("Version " & library.GetName().Version.ToString(), find(Of Label)(box, "LabelVersion").Text)
            Assert.StartsWith("Turns a mouse path into an art line", find(Of Label)(box, "LabelDescription").Text)
            ' A form opened with Show is disposed when it closes.
            find(Of Button)(box, "OKButton").PerformClick()
            Assert.True(box.IsDisposed)
        End Using
    End Sub
End Class
