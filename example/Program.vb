''' <summary>
''' The caller's part, as a paint program would do it. Arguments: mode widthstart widthend
''' colorstart colorend (#RRGGBB) colorshift transparentcolor (-1 for none) output.png, then two
''' or more points x,y. --palette shows the palette dialog first and hands its palette on;
''' --about shows the about box first.
''' </summary>
Module Program
    Sub Main(ByVal args() As String)
        Dim comp As New artclasscompon
        Dim palette() As Integer = Nothing, colors() As Integer = Nothing, widths() As Integer = Nothing
        Dim shortlines() As Point = Nothing
        Dim a As New List(Of String)
        For Each arg As String In args
            If arg = "--about" Then
                Using about As New AboutBox1
                    about.ShowDialog()
                End Using
            ElseIf arg = "--palette" Then
                Using dialog As New Fcolor
                    dialog.ShowDialog()
                End Using
                comp.ColorsSequence(palette)
                comp.setcolors(palette)
                Console.WriteLine("palette: " & String.Join(" ", Array.ConvertAll(palette, AddressOf hex)))
            Else
                a.Add(arg)
            End If
        Next
        Dim points(a.Count - 9) As Point
        For i As Integer = 8 To a.Count - 1
            Dim xy() As String = a(i).Split(","c)
            points(i - 8) = New Point(CInt(xy(0)), CInt(xy(1)))
        Next
        comp.setpoints(points, shortlines, colors, widths, CInt(a(0)), CInt(a(1)), CInt(a(2)), ColorTranslator.FromHtml(a(3)), ColorTranslator.FromHtml(a(4)), CInt(a(5)))
        If colors Is Nothing Then
            Console.WriteLine("the path is too short: setpoints needs four steps or more")
            Return
        End If
        Console.WriteLine("steps: " & shortlines.Length)
        Console.WriteLine("colors: " & String.Join(" ", Array.ConvertAll(colors, AddressOf hex)))
        Console.WriteLine("widths: " & String.Join(" ", widths))
        Dim size As Integer = 0
        For Each p As Point In points
            size = Math.Max(size, Math.Max(p.X, p.Y))
        Next
        size += Math.Max(CInt(a(1)), CInt(a(2))) + 1
        Using bmp As New Bitmap(size, size)
            Using gr As Graphics = Graphics.FromImage(bmp)
                gr.Clear(Color.White)
            End Using
            comp.drawline(bmp, shortlines, colors, widths, CInt(a(6)))
            bmp.Save(a(7), Imaging.ImageFormat.Png)
        End Using
    End Sub

    ' A packed colour as #RRGGBB.
    Private Function hex(ByVal color As Integer) As String
        Return String.Format("#{0:X2}{1:X2}{2:X2}", color And &HFF, (color >> 8) And &HFF, (color >> 16) And &HFF)
    End Function
End Module
