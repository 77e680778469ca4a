Imports System.IO

' artclasscompon as a paint program calls it. The shared palette is shared with FormTests, so
' the runner goes with -parallel none.
Public Class ArtClassComponTests
    Private ReadOnly comp As New artclasscompon

    ' A straight path from (0,0) to (10,0) gives the 11 unit steps (0,0) ... (10,0).
    Private Sub stroke(ByVal mode As Integer, ByVal widthstart As Integer, ByVal widthend As Integer, ByVal colorshift As Integer, ByRef colors() As Integer, ByRef widths() As Integer)
        Dim shortlines() As Point = Nothing
        ' The stroke starts red and ends blue; shortlines is thrown away because these tests check
        ' only colours and widths.
        comp.setpoints({New Point(0, 0), New Point(10, 0)}, shortlines, colors, widths, mode, widthstart, widthend, Color.FromArgb(255, 0, 0), Color.FromArgb(0, 0, 255), colorshift)
    End Sub

    <Fact>
    Public Sub SetcolorsPaletteIsStretchedOrShrunkOverTheStepsInModes10To19()
        Dim colors(), widths() As Integer
        ' In mode 10, two palette colours stretch over 11 steps: the first colour covers steps 0
        ' to 5 and the second covers steps 6 to 10.
        comp.setcolors({RGB(255, 0, 0), RGB(0, 255, 0)})
        stroke(10, 4, 4, 100, colors, widths)
        Assert.Equal({RGB(255, 0, 0), RGB(255, 0, 0), RGB(255, 0, 0), RGB(255, 0, 0), RGB(255, 0, 0), RGB(255, 0, 0), RGB(0, 255, 0), RGB(0, 255, 0), RGB(0, 255, 0), RGB(0, 255, 0), RGB(0, 255, 0)}, colors)
        ' 22 colours over 11 steps: each step averages a pair.
        Dim palette(21) As Integer
        ' Black alternates with (200,100,50), so every pair that mode 19 averages gives
        ' (100,50,25).
        For i As Integer = 0 To 21
            palette(i) = If(i Mod 2 = 0, RGB(0, 0, 0), RGB(200, 100, 50))
        Next
        comp.setcolors(palette)
        stroke(19, 4, 4, 100, colors, widths)
        Assert.All(colors, Sub(c) Assert.Equal(RGB(100, 50, 25), c))
    End Sub

    <Fact>
    Public Sub SetpointsGivesStepsGradientAndWidths()
        Dim shortlines() As Point = Nothing, colors() As Integer = Nothing, widths() As Integer = Nothing
        ' The repeated point (3,2) appears once among the steps, which gives 7 steps. Red fades to
        ' blue in sixths: 255×5/6 ≈ 212. Mode 0 keeps widthstart, 5, for every step.
        comp.setpoints({New Point(0, 0), New Point(3, 2), New Point(3, 2), New Point(3, 5)}, shortlines, colors, widths, 0, 5, 1, Color.FromArgb(255, 0, 0), Color.FromArgb(0, 0, 255), 100)
        Assert.Equal({New Point(0, 0), New Point(1, 1), New Point(2, 1), New Point(3, 2), New Point(3, 3), New Point(3, 4), New Point(3, 5)}, shortlines)
        Assert.Equal({RGB(255, 0, 0), RGB(212, 0, 42), RGB(170, 0, 85), RGB(128, 0, 128), RGB(85, 0, 170), RGB(42, 0, 212), RGB(0, 0, 255)}, colors)
        Assert.Equal({5, 5, 5, 5, 5, 5, 5}, widths)
    End Sub

    <Fact>
    Public Sub SetpointsMirrorsModes4And5And7AndRepeatsColoursBelowColorshift100()
        Dim colors(), widths() As Integer
        stroke(4, 10, 2, 100, colors, widths)
        ' In mode 4 the middle step, step 5, takes the end colour, and the colours mirror around
        ' it, so step 2 matches step 8.
        Assert.Equal(RGB(0, 0, 255), colors(5))
        Assert.Equal(colors(2), colors(8))
        ' The widths climb from the smaller width, 2, to the larger, 10, at the middle and fall
        ' back again.
        Assert.Equal({2, 4, 7, 8, 10, 10, 10, 8, 7, 4, 2}, widths)
        ' 50% of 11 steps: a cycle of 6 colours.
        stroke(0, 4, 4, 50, colors, widths)
        Assert.Equal(colors(0), colors(6))
        Assert.Equal(colors(4), colors(10))
        Assert.NotEqual(colors(0), colors(5))
    End Sub

    <Fact>
    Public Sub SetpointsWidthsGoEitherWayRound()
        Dim colors(), widths() As Integer
        ' Modes -2, -1, 0 and 10 keep widthstart on every step.
        For Each mode As Integer In {-2, -1, 0, 10}
            stroke(mode, 2, 10, 100, colors, widths)
            Assert.All(widths, Sub(w) Assert.Equal(2, w))
        Next
        ' The palette modes keep the widths of their plain modes.
        For Each mode As Integer In {2, 12}
            ' The first step takes widthend and the last takes widthstart, whichever of the two is
            ' larger.
            stroke(mode, 10, 2, 100, colors, widths)
            Assert.Equal({2, 3, 4, 4, 5, 6, 7, 8, 8, 9, 10}, widths)
            stroke(mode, 2, 10, 100, colors, widths)
            Assert.Equal({10, 9, 8, 8, 7, 6, 5, 4, 4, 3, 2}, widths)
        Next
        stroke(11, 2, 10, 100, colors, widths)
        ' Mode 11 runs from widthend to widthstart faster than mode 2 and reaches 2 three steps
        ' early.
        Assert.Equal({10, 9, 8, 6, 5, 4, 4, 3, 2, 2, 2}, widths)
        ' Leaf from the narrower to the wider width: the middle reaches widthend and no further.
        stroke(4, 2, 10, 100, colors, widths)
        Assert.Equal({2, 4, 7, 8, 10, 10, 10, 8, 7, 4, 2}, widths)
    End Sub

    <Fact>
    Public Sub SetpointsLeavesTheOutputsOfAPathShorterThanFourSteps()
        ' The path (0,0) to (2,0) gives only three steps, so the outputs that were filled in
        ' beforehand must stay untouched.
        Dim shortlines() As Point = Nothing, colors() As Integer = {7}, widths() As Integer = {9}
        comp.setpoints({New Point(0, 0), New Point(2, 0)}, shortlines, colors, widths, 0, 5, 1, Color.Red, Color.Blue, 100)
        Assert.Equal({7}, colors)
        Assert.Equal({9}, widths)
    End Sub

    <Fact>
    Public Sub DrawlineDrawsEachStepWithItsPenAndSkipsTheTransparentColour()
        Dim trace As String = Path.GetTempFileName()
        ' The trace file is named through GDI32_TRACE; the Finally block clears it so that later
        ' drawing writes no trace.
        Environment.SetEnvironmentVariable("GDI32_TRACE", trace)
        Try
            Using bmp As New Bitmap(10, 10)
                ' The step coloured &H123456 equals transparentcolor and gets no LineTo, so
                ' drawing starts again with MoveToEx at (2,0). The trace prints &HFF as 0000FF.
                comp.drawline(bmp, {New Point(0, 0), New Point(1, 0), New Point(2, 0), New Point(3, 0)}, {&HFF, &H123456, &HFF0000, 0}, {3, 4}, &H123456)
                ' With -1 no colour is skipped, not even &H123456.
                comp.drawline(bmp, {New Point(0, 0), New Point(1, 0)}, {&H123456, 0}, {2}, -1)
            End Using
            Assert.Equal({"MoveToEx 0,0", "LineTo 0,0 1,0 width 3 color 0000FF", "MoveToEx 2,0", "LineTo 2,0 3,0 width 4 color FF0000",
                          "MoveToEx 0,0", "LineTo 0,0 1,0 width 2 color 123456"}, File.ReadAllLines(trace))
        Finally
            Environment.SetEnvironmentVariable("GDI32_TRACE", Nothing)
            File.Delete(trace)
        End Try
    End Sub

    <Fact>
    Public Sub ColorsSequenceHandsOnACopyOfTheSharedPalette()
        Dim colors() As Integer = Nothing
        ' This expects the eight starting colours, which holds while FormTests leaves the shared
        ' palette at eight colours.
        comp.ColorsSequence(colors)
        Assert.Equal({&HFF, &HFF0000, &HFF00, &HFFFF, &H80FF, &HFF00FF, &HFFFF00, &HC08080}, colors)
        ' Changing the copy must not reach the shared palette.
        colors(0) = 0
        comp.ColorsSequence(colors)
        Assert.Equal(&HFF, colors(0))
    End Sub
End Class
